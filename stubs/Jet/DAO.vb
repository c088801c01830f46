' Stand-in for DAO (Data Access Objects) as the program uses it: DBEngine.OpenDatabase / CompactDatabase and
' Database.NewPassword / Close, on the SQLite files that stand in for .mdb databases (see OleDb.vb: password in MSysPassword).
Imports System.Data.OleDb
Imports Mono.Data.Sqlite

Namespace Global.DAO

    Public Class DBEngine
        ' Connect carries the database password as ";PWD=...".
        Public Function OpenDatabase(Name As String, Optional Options As Object = Nothing, Optional [ReadOnly] As Object = Nothing, Optional Connect As Object = Nothing) As Database
            Return New Database(JetFile.Apri(Name, JetFile.Valore(CStr(Connect), "pwd")))
        End Function

        ' Writes SrcName compacted into the new file DstName (VACUUM INTO): data and database password come along.
        ' SrcLocale carries the source's password as ";pwd=...".
        Public Sub CompactDatabase(SrcName As String, DstName As String, Optional DstLocale As Object = Nothing, Optional Options As Object = Nothing, Optional SrcLocale As Object = Nothing)
            If IO.File.Exists(JetFile.Nativo(DstName)) Then Throw New Exception("Database already exists.")
            Using C = JetFile.Apri(SrcName, JetFile.Valore(CStr(SrcLocale), "pwd")), Cmd As New SqliteCommand("VACUUM INTO @d", C)
                Cmd.Parameters.AddWithValue("@d", JetFile.Nativo(DstName))
                Cmd.ExecuteNonQuery()
            End Using
        End Sub
    End Class

    Public Class Database
        Private C As SqliteConnection

        Friend Sub New(Connessione As SqliteConnection)
            C = Connessione
        End Sub

        ' As Jet: the old password must be the current one ("" for none); an empty new one removes the password.
        Public Sub NewPassword(bstrOld As String, bstrNew As String)
            If If(bstrOld, "") <> JetFile.PasswordDi(C) Then Throw New Exception("Not a valid password.")
            Using Cmd As New SqliteCommand("DROP TABLE IF EXISTS MSysPassword", C)
                Cmd.ExecuteNonQuery()
                If bstrNew = "" Then Return
                Cmd.CommandText = "CREATE TABLE MSysPassword (pwd TEXT)"
                Cmd.ExecuteNonQuery()
                Cmd.CommandText = "INSERT INTO MSysPassword VALUES (@p)"
                Cmd.Parameters.AddWithValue("@p", bstrNew)
                Cmd.ExecuteNonQuery()
            End Using
        End Sub

        Public Sub Close()
            C.Dispose()
        End Sub
    End Class

End Namespace
