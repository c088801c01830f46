' Stand-in for the SyncNios4V2 sync client: DB.SetSQL runs a statement on the program's database; Synchronize exchanges,
' both ways, the rows newer than a tid between that database and a stand-in server, a database file whose path is the
' SYNCSERVER key of data\data.json (default data\syncserver.mdb next to the exe).
Imports System.Data.OleDb
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports TemplateBuilderN4.MMain

Namespace Global.SyncNios4V2

    Public Class CErrorN
        Public ErrorMessage As String = ""
    End Class

    Public Class CDB
        Public ErrorN As New CErrorN

        ' Runs SQL on CON (the program's database when Nothing). An INSERT into a table with gguid and tid that sets
        ' no gguid gets a new gguid and the current tid, so the row takes part in the next Synchronize.
        Public Function SetSQL(SQL As String, CON As OleDbConnection, Flag As Boolean) As Boolean
            ErrorN.ErrorMessage = ""
            Try
                If CON Is Nothing Then CON = CN
                Dim m = Regex.Match(SQL, "^\s*INSERT\s+INTO\s+\[?(\w+)\]?\s*\(([^)]*)\)\s*VALUES\s*\((.*)\)\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                If m.Success AndAlso Not Regex.IsMatch(m.Groups(2).Value, "\bgguid\b", RegexOptions.IgnoreCase) Then
                    Dim c = Leggi(CON, "SELECT * FROM [" & m.Groups(1).Value & "] WHERE 1=0").Columns
                    If c.Contains("gguid") AndAlso c.Contains("tid") Then SQL = "INSERT INTO [" & m.Groups(1).Value & "] (" & m.Groups(2).Value & ",gguid,tid) VALUES (" & m.Groups(3).Value & ",'" & Guid.NewGuid.ToString & "'," & Num(OraTid) & ")"
                End If
                Dim CMD As OleDbCommand = CON.CreateCommand
                CMD.CommandText = SQL
                CMD.ExecuteNonQuery()
                Return True
            Catch ex As Exception
                ErrorN.ErrorMessage = ex.Message
                Return False
            End Try
        End Function

        Friend Shared Function Leggi(C As OleDbConnection, SQL As String) As DataTable
            Dim T As New DataTable
            Dim A As New OleDbDataAdapter(New OleDbCommand(SQL, C))
            A.MissingSchemaAction = MissingSchemaAction.AddWithKey
            A.Fill(T)
            Return T
        End Function

        Friend Shared Function Num(V As Double) As String
            Return V.ToString(CultureInfo.InvariantCulture)
        End Function

        Friend Shared Function OraTid() As Double
            Return CDbl(Date.UtcNow.ToString("yyyyMMddHHmmss"))
        End Function
    End Class

    Public Class CSyncNios4
        Public DB As New CDB

        ' The server is the database file named by SYNCSERVER. For every table that both sides hold with gguid and tid,
        ' the rows with a tid above tid go to the other side (matched by gguid, the newer tid wins); tid becomes the
        ' newest tid seen. User, Database and Password are not needed by a local file.
        Public Function Synchronize(User As String, Database As String, Password As String, CN As OleDbConnection, ByRef tid As Double) As Boolean
            DB.ErrorN.ErrorMessage = ""
            If CN Is Nothing Then CN = TemplateBuilderN4.MMain.CN
            Dim P As String = If(Settaggi.ContainsKey("SYNCSERVER"), Settaggi("SYNCSERVER"), PercorsoProgramma & "data\syncserver.mdb")
            If Not IO.File.Exists(P) Then
                DB.ErrorN.ErrorMessage = "Synchronization server not found: " & P
                Return False
            End If
            Dim SV As New OleDbConnection
            Try
                SV.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & P
                SV.Open()
                Dim Nuovo As Double = tid
                Dim TS = TabelleSync(SV)
                For Each T As String In TabelleSync(CN)
                    If Not TS.Contains(T, StringComparer.OrdinalIgnoreCase) Then Continue For
                    Dim Q As String = "SELECT * FROM [" & T & "] WHERE tid>" & CDB.Num(tid)
                    Dim L = CDB.Leggi(CN, Q), S = CDB.Leggi(SV, Q)
                    ' Auto-numbered keys (languages.id) belong to each database: they are not exchanged.
                    Dim Colonne = (From c As DataColumn In L.Columns Where S.Columns.Contains(c.ColumnName) AndAlso Not L.PrimaryKey.Concat(S.PrimaryKey).Any(Function(k) LCase(k.ColumnName) = LCase(c.ColumnName) AndAlso LCase(k.ColumnName) <> "gguid") Select c.ColumnName).ToList
                    Nuovo = Math.Max(Nuovo, Applica(L, SV, T, Colonne))
                    Nuovo = Math.Max(Nuovo, Applica(S, CN, T, Colonne))
                Next
                tid = Nuovo
                Return True
            Catch ex As Exception
                DB.ErrorN.ErrorMessage = ex.Message
                Return False
            Finally
                SV.Close()
            End Try
        End Function

        Private Function TabelleSync(C As OleDbConnection) As List(Of String)
            Dim Nomi As New List(Of String)
            For Each r As DataRow In C.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"}).Rows
                Dim Col = CDB.Leggi(C, "SELECT * FROM [" & r("TABLE_NAME") & "] WHERE 1=0").Columns
                If Col.Contains("gguid") AndAlso Col.Contains("tid") Then Nomi.Add(r("TABLE_NAME"))
            Next
            Return Nomi
        End Function

        ' Writes the rows of Righe into table T of C where C has no row with that gguid or an older one; returns the newest tid.
        Private Function Applica(Righe As DataTable, C As OleDbConnection, T As String, Colonne As List(Of String)) As Double
            Dim Max As Double = 0
            Dim Esistenti As New Dictionary(Of String, Double)
            For Each r As DataRow In CDB.Leggi(C, "SELECT gguid,tid FROM [" & T & "]").Rows
                If Not IsDBNull(r("gguid")) Then Esistenti(r("gguid")) = If(IsDBNull(r("tid")), 0, r("tid"))
            Next
            For Each r As DataRow In Righe.Rows
                If IsDBNull(r("gguid")) OrElse r("gguid") = "" Then Continue For
                Max = Math.Max(Max, CDbl(r("tid")))
                Dim CMD As OleDbCommand = C.CreateCommand
                If Not Esistenti.ContainsKey(r("gguid")) Then
                    CMD.CommandText = "INSERT INTO [" & T & "] ([" & String.Join("],[", Colonne) & "]) VALUES (" & String.Join(",", Colonne.Select(Function(x) "?")) & ")"
                ElseIf Esistenti(r("gguid")) < r("tid") Then
                    CMD.CommandText = "UPDATE [" & T & "] SET " & String.Join(",", Colonne.Select(Function(x) "[" & x & "]=?")) & " WHERE gguid=?"
                Else
                    Continue For
                End If
                For Each x In Colonne
                    CMD.Parameters.AddWithValue("?", r(x))
                Next
                If Esistenti.ContainsKey(r("gguid")) Then CMD.Parameters.AddWithValue("?", r("gguid"))
                CMD.ExecuteNonQuery()
            Next
            Return Max
        End Function
    End Class
End Namespace
