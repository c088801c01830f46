' Stand-in for the Jet database engine's OLE DB provider (System.Data.OleDb): an ".mdb" is a SQLite file reached
' through Mono.Data.Sqlite. What Jet does and SQLite doesn't is done here: Jet's column types in readers and DataTables,
' the Tables/Columns schema rows, parameters bound by position, and the database password (hidden table MSysPassword).
Imports System.Data.Common
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Friend Module JetFile
        ' The file path as the native SQLite library wants it (the program writes Windows paths).
        Function Nativo(Percorso As String) As String
            Return If(Path.DirectorySeparatorChar = "/"c, Percorso.Replace("\", "/"), Percorso)
        End Function

        ' Opens an .mdb as Jet would: a missing file, a foreign format and a wrong database password are errors;
        ' a database without password opens with any.
        Function Apri(Percorso As String, Password As String) As SqliteConnection
            If Not File.Exists(Nativo(Percorso)) Then Throw New Exception("Could not find file '" & Percorso & "'.")
            Dim C As New SqliteConnection(New SqliteConnectionStringBuilder With {.DataSource = Nativo(Percorso)}.ToString)
            Dim Attuale As String
            Try
                C.Open()
                Attuale = PasswordDi(C)
            Catch ex As SqliteException
                C.Dispose()
                Throw New Exception("Unrecognized database format '" & Percorso & "'.")
            End Try
            If Attuale <> "" AndAlso Attuale <> Password Then C.Dispose() : Throw New Exception("Not a valid password.")
            Return C
        End Function

        Function PasswordDi(C As SqliteConnection) As String
            Using Cmd As New SqliteCommand("SELECT count(*) FROM sqlite_master WHERE name='MSysPassword'", C)
                If CLng(Cmd.ExecuteScalar()) = 0 Then Return ""
                Cmd.CommandText = "SELECT pwd FROM MSysPassword"
                Return If(TryCast(Cmd.ExecuteScalar(), String), "")
            End Using
        End Function

        ' Value of the first of Chiavi (lower case) found in a "key=value;..." string.
        Function Valore(Stringa As String, ParamArray Chiavi() As String) As String
            For Each Parte As String In If(Stringa, "").Split(";"c)
                Dim I As Integer = Parte.IndexOf("="c)
                If I > 0 AndAlso Array.IndexOf(Chiavi, Parte.Substring(0, I).Trim.ToLowerInvariant) >= 0 Then Return Parte.Substring(I + 1).Trim
            Next
            Return ""
        End Function

        ' The .NET type Jet gives a column of this declared type (Nothing: undeclared, e.g. an expression).
        Function TipoJet(Dichiarato As String) As Type
            Dim T As String = UCase(Dichiarato)
            Dim Ha As Func(Of String(), Boolean) = Function(Parole) Parole.Any(Function(P) T.Contains(P))
            If T = "" Then Return Nothing
            ' GUID columns read as String here, where the Jet provider returns System.Guid;
            ' GetGuid further down parses that text back.
            If Ha({"CHAR", "TEXT", "MEMO", "NOTE", "STRING", "GUID"}) Then Return GetType(String)
            If Ha({"BIT", "YESNO", "BOOL", "LOGICAL"}) Then Return GetType(Boolean)
            If Ha({"BINARY", "OLE", "BLOB", "IMAGE", "GENERAL"}) Then Return GetType(Byte())
            If Ha({"DATE", "TIME"}) Then Return GetType(DateTime)
            If Ha({"SINGLE", "REAL"}) Then Return GetType(Single)
            ' CURRENCY, MONEY, NUMERIC and DECIMAL columns come back as Double here, whereas the
            ' Jet provider returns Decimal for Currency and Decimal columns.
            If Ha({"DOUBLE", "FLOAT", "NUM", "CURRENCY", "MONEY", "DEC"}) Then Return GetType(Double)
            ' BYTE and SHORT fold into Integer too, while the Jet provider gives Byte and Int16
            ' for them.
            If Ha({"INT", "LONG", "COUNTER", "AUTOINCREMENT", "SHORT", "BYTE", "IDENTITY"}) Then Return GetType(Integer)
            Return Nothing
        End Function

        ' OLE DB DATA_TYPE code of a Jet column type.
        Function CodiceOleDb(T As Type) As Integer
            Dim I As Integer = Array.IndexOf({GetType(Integer), GetType(Single), GetType(Double), GetType(DateTime), GetType(Boolean), GetType(Byte())}, T)
            ' Every Jet type folds into one of seven codes here, so Byte, Short, Currency and
            ' Decimal columns don't report the separate DATA_TYPE codes the real provider gives
            ' them.
            Return If(I < 0, 130, {3, 4, 5, 7, 11, 128}(I))
        End Function

        ' A stored SQLite value as Jet's type T gives it.
        Function Converti(V As Object, T As Type) As Object
            If V Is DBNull.Value OrElse T Is Nothing Then Return V
            If T Is GetType(DateTime) AndAlso Not TypeOf V Is DateTime Then
                If TypeOf V Is String Then Return DateTime.Parse(V, CultureInfo.InvariantCulture)
                Return DateTime.FromOADate(Convert.ToDouble(V))
            End If
            If T Is GetType(Byte()) Then Return If(TypeOf V Is String, Text.Encoding.UTF8.GetBytes(V), V)
            If T Is GetType(Boolean) AndAlso TypeOf V Is String Then Return V = "1" OrElse V = "-1" OrElse String.Equals(V, "true", StringComparison.OrdinalIgnoreCase)
            Return Convert.ChangeType(V, T, CultureInfo.InvariantCulture)
        End Function
    End Module

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
        Public Shared ReadOnly Columns As New Guid("c8b52214-5cf3-11ce-ade5-00aa0044773d")
    End Class

    Public Class OleDbConnection
        Implements IDisposable
        Public Property ConnectionString As String = ""
        Friend Sqlite As SqliteConnection

        Public Sub New()
        End Sub
        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return If(Sqlite Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        Public Sub Open()
            If Sqlite IsNot Nothing Then Throw New InvalidOperationException("The connection was not closed. The connection's current state is open.")
            ' Only the Data Source and password keys are read, and Provider and any other key are
            ' ignored, whereas the real OleDbConnection refuses a connection string with no
            ' Provider.
            Sqlite = Apri(Valore(ConnectionString, "data source"), Valore(ConnectionString, "jet oledb:database password", "pwd"))
        End Sub

        Public Sub Close()
            If Sqlite IsNot Nothing Then Sqlite.Dispose() : Sqlite = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        Public Function CreateCommand() As OleDbCommand
            Return New OleDbCommand("", Me)
        End Function

        ' Tables: TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME, TABLE_TYPE (TABLE or VIEW; MSys and sqlite_ tables left out).
        ' Columns: ... TABLE_NAME, COLUMN_NAME, ORDINAL_POSITION, IS_NULLABLE, DATA_TYPE (OLE DB code).
        ' Restrictions as OLE DB gives them: {catalog, schema, table, table type / column name}.
        Public Function GetOleDbSchemaTable(schema As Guid, restrictions As Object()) As DataTable
            Dim Vale = Function(K As Integer, V As String) restrictions Is Nothing OrElse restrictions.Length <= K OrElse restrictions(K) Is Nothing OrElse String.Equals(CStr(restrictions(K)), V, StringComparison.OrdinalIgnoreCase)
            Dim Colonne As Boolean = schema = OleDbSchemaGuid.Columns
            Dim Tabelle As New DataTable("Tables")
            ' The provider's Tables rowset has further columns (TABLE_GUID, DESCRIPTION,
            ' TABLE_PROPID, DATE_CREATED, DATE_MODIFIED); this stub builds only these four.
            For Each Nome In {"TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE"} : Tabelle.Columns.Add(Nome) : Next
            Using Cmd As New SqliteCommand("SELECT name, type FROM sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite!_%' ESCAPE '!' AND name NOT LIKE 'MSys%' ORDER BY name", Sqlite), L = Cmd.ExecuteReader()
                While L.Read()
                    Dim Tipo As String = If(L.GetString(1) = "view", "VIEW", "TABLE")
                    If Vale(2, L.GetString(0)) AndAlso (Colonne OrElse Vale(3, Tipo)) Then Tabelle.Rows.Add(Nothing, Nothing, L.GetString(0), Tipo)
                End While
            End Using
            If Not Colonne Then Return Tabelle
            Dim Ris As New DataTable("Columns")
            ' Likewise the Columns rowset here lacks the provider's other columns, such as
            ' COLUMN_HASDEFAULT, COLUMN_DEFAULT, CHARACTER_MAXIMUM_LENGTH, NUMERIC_PRECISION and
            ' DESCRIPTION.
            For Each Nome In {"TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "COLUMN_NAME"} : Ris.Columns.Add(Nome) : Next
            Ris.Columns.Add("ORDINAL_POSITION", GetType(Long))
            Ris.Columns.Add("IS_NULLABLE", GetType(Boolean))
            Ris.Columns.Add("DATA_TYPE", GetType(Integer))
            For Each T As DataRow In Tabelle.Rows
                Using Cmd As New SqliteCommand("PRAGMA table_info([" & T(2) & "])", Sqlite), L = Cmd.ExecuteReader()
                    While L.Read()
                        If Vale(3, L("name")) Then Ris.Rows.Add(Nothing, Nothing, T(2), L("name"), CLng(L("cid")) + 1, CLng(L("notnull")) = 0, CodiceOleDb(TipoJet(CStr(L("type")))))
                    End While
                End Using
            Next
            Return Ris
        End Function
    End Class

    Public Class OleDbParameter
        Public Property ParameterName As String = ""
        Public Property Value As Object
        Public Sub New()
        End Sub
        Public Sub New(name As String, value As Object)
            ParameterName = name
            Me.Value = value
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Inherits List(Of OleDbParameter)
        Public Shadows Function Add(value As OleDbParameter) As OleDbParameter
            MyBase.Add(value)
            Return value
        End Function
        Public Function AddWithValue(parameterName As String, value As Object) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, value))
        End Function
    End Class

    Public Class OleDbCommand
        Public Property CommandText As String = ""
        Public Property Connection As OleDbConnection
        ''' <summary>
        ''' Kept but never read: Prepara always runs CommandText as SQL, where the real provider
        ''' treats it as a table name under TableDirect and as a stored query under StoredProcedure.
        ''' </summary>
        Public Property CommandType As CommandType = CommandType.Text
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub
        Public Sub New(cmdText As String, Optional connection As OleDbConnection = Nothing)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        ' The SQLite command for CommandText: "?" and "@name" placeholders become @p0, @p1... bound by position
        ' (as OLE DB does); in DDL the Jet type MEMO becomes its synonym LONGTEXT, which SQLite stores as text.
        Private Function Prepara() As SqliteCommand
            If Connection Is Nothing OrElse Connection.Sqlite Is Nothing Then Throw New InvalidOperationException("The command requires an open and available Connection. The connection's current state is closed.")
            Dim T As String = CommandText
            If Regex.IsMatch(T, "^\s*(CREATE|ALTER)\s+TABLE", RegexOptions.IgnoreCase) Then T = Regex.Replace(T, "(?<![\w\[])MEMO(?![\w\]])", "LONGTEXT", RegexOptions.IgnoreCase)
            Dim C As SqliteCommand = Connection.Sqlite.CreateCommand()
            Dim S As New Text.StringBuilder, Q As Char = ChrW(0), N As Integer = 0, I As Integer = 0
            While I < T.Length
                Dim Ch As Char = T(I)
                If Q <> ChrW(0) Then
                    If Ch = Q Then Q = ChrW(0)
                ElseIf Ch = "'"c OrElse Ch = """"c Then
                    Q = Ch
                ElseIf Ch = "["c Then
                    Q = "]"c
                ElseIf Ch = "?"c OrElse Ch = "@"c Then
                    If N >= Parameters.Count Then C.Dispose() : Throw New Exception("No value given for one or more required parameters.")
                    If Ch = "@"c Then
                        While I + 1 < T.Length AndAlso (Char.IsLetterOrDigit(T(I + 1)) OrElse T(I + 1) = "_"c) : I += 1 : End While
                    End If
                    Dim V As Object = Parameters(N).Value
                    If V Is Nothing Then V = DBNull.Value
                    ' True goes in as 1, whereas Jet stores a Yes/No True as -1, so SQL that
                    ' compares such a column with -1 matches no row written through this stub.
                    If TypeOf V Is Boolean Then V = If(V, 1, 0)
                    If TypeOf V Is DateTime Then V = CDate(V).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
                    ' Decimal values are bound as Double here, whereas Jet's Currency and Decimal
                    ' columns keep them as exact decimals.
                    If TypeOf V Is Decimal Then V = CDbl(V)
                    C.Parameters.Add(New SqliteParameter("@p" & N, V))
                    S.Append("@p" & N)
                    N += 1 : I += 1
                    Continue While
                End If
                S.Append(Ch)
                I += 1
            End While
            C.CommandText = S.ToString
            Return C
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using C = Prepara()
                Return C.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Dim C = Prepara()
            Try
                Return New OleDbDataReader(C.ExecuteReader(), C)
            Catch
                C.Dispose()
                Throw
            End Try
        End Function

        Public Function ExecuteScalar() As Object
            Using L = ExecuteReader()
                Return If(L.Read(), L.GetValue(0), Nothing)
            End Using
        End Function
    End Class

    ' Rows of a statement, each column in the type Jet gives its declared type (NULL as DBNull). A statement without
    ' rows (INSERT/UPDATE/DELETE/DDL) is finished at once and keeps only RecordsAffected.
    Public Class OleDbDataReader
        Inherits DbDataReader
        Private R As SqliteDataReader, Cmd As SqliteCommand, Tipi() As Type, Righe As Integer

        Friend Sub New(Lettore As SqliteDataReader, Comando As SqliteCommand)
            R = Lettore : Cmd = Comando : Righe = R.RecordsAffected
            ReDim Tipi(R.FieldCount - 1)
            For I = 0 To Tipi.Length - 1
                Tipi(I) = TipoJet(R.GetDataTypeName(I))
                If Tipi(I) Is Nothing Then Tipi(I) = R.GetFieldType(I)
                If Tipi(I) Is GetType(Long) Then Tipi(I) = GetType(Integer)
            Next
            If Tipi.Length = 0 Then Close()
        End Sub

        Private Function Grezzo(I As Integer) As Object
            Try
                Return R.GetValue(I)
            Catch ' e.g. DATETIME text that SQLite's own parser refuses
                Try
                    Return R.GetString(I)
                Catch
                    Return R.GetDouble(I)
                End Try
            End Try
        End Function

        Public Overrides Function GetValue(ordinal As Integer) As Object
            Return If(R.IsDBNull(ordinal), DBNull.Value, Converti(Grezzo(ordinal), Tipi(ordinal)))
        End Function
        Public Overrides Function GetValues(values() As Object) As Integer
            Dim N As Integer = Math.Min(values.Length, Tipi.Length)
            For I = 0 To N - 1 : values(I) = GetValue(I) : Next
            Return N
        End Function
        Public Overrides Function GetFieldType(ordinal As Integer) As Type
            Return Tipi(ordinal)
        End Function
        Public Overrides Function GetSchemaTable() As DataTable
            Dim S As DataTable = R.GetSchemaTable()
            For Each Riga As DataRow In S.Rows : Riga("DataType") = Tipi(CInt(Riga("ColumnOrdinal"))) : Next
            ' Without BaseTableName System.Data's Fill leaves DataTable.TableName as it was, as with Jet.
            S.Columns.Remove("BaseTableName")
            Return S
        End Function
        Public Overrides Function Read() As Boolean
            Return Not R.IsClosed AndAlso R.Read()
        End Function
        Public Overrides Function NextResult() As Boolean
            Return False
        End Function
        Public Overrides Sub Close()
            If Not R.IsClosed Then R.Close()
            Cmd.Dispose()
        End Sub
        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return Righe
            End Get
        End Property
        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return Tipi.Length
            End Get
        End Property
        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return R.IsClosed
            End Get
        End Property
        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return Not R.IsClosed AndAlso R.HasRows
            End Get
        End Property
        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return 0
            End Get
        End Property
        Default Public Overrides ReadOnly Property Item(ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property
        Default Public Overrides ReadOnly Property Item(name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property
        Public Overrides Function GetName(ordinal As Integer) As String
            Return R.GetName(ordinal)
        End Function
        Public Overrides Function GetOrdinal(name As String) As Integer
            Return R.GetOrdinal(name)
        End Function
        Public Overrides Function GetDataTypeName(ordinal As Integer) As String
            Return R.GetDataTypeName(ordinal)
        End Function
        Public Overrides Function IsDBNull(ordinal As Integer) As Boolean
            Return R.IsDBNull(ordinal)
        End Function
        Public Overrides Function GetEnumerator() As IEnumerator
            Return New DbEnumerator(Me)
        End Function
        Public Overrides Function GetBoolean(ordinal As Integer) As Boolean
            Return GetValue(ordinal)
        End Function
        Public Overrides Function GetByte(ordinal As Integer) As Byte
            Return GetValue(ordinal)
        End Function
        Public Overrides Function GetChar(ordinal As Integer) As Char
            Return GetString(ordinal)(0)
        End Function
        Public Overrides Function GetDateTime(ordinal As Integer) As DateTime
            Return GetValue(ordinal)
        End Function
        Public Overrides Function GetDecimal(ordinal As Integer) As Decimal
            Return GetValue(ordinal)
        End Function
        Public Overrides Function GetDouble(ordinal As Integer) As Double
            Return GetValue(ordinal)
        End Function
        Public Overrides Function GetFloat(ordinal As Integer) As Single
            Return GetValue(ordinal)
        End Function
        Public Overrides Function GetGuid(ordinal As Integer) As Guid
            Return New Guid(GetString(ordinal))
        End Function
        Public Overrides Function GetInt16(ordinal As Integer) As Short
            Return GetValue(ordinal)
        End Function
        Public Overrides Function GetInt32(ordinal As Integer) As Integer
            Return GetValue(ordinal)
        End Function
        Public Overrides Function GetInt64(ordinal As Integer) As Long
            Return GetValue(ordinal)
        End Function
        Public Overrides Function GetString(ordinal As Integer) As String
            Return GetValue(ordinal)
        End Function
        Public Overrides Function GetBytes(ordinal As Integer, dataOffset As Long, buffer() As Byte, bufferOffset As Integer, length As Integer) As Long
            Dim V() As Byte = GetValue(ordinal)
            If buffer Is Nothing Then Return V.Length
            length = CInt(Math.Max(0, Math.Min(length, V.Length - dataOffset)))
            Array.Copy(V, dataOffset, buffer, bufferOffset, length)
            Return length
        End Function
        Public Overrides Function GetChars(ordinal As Integer, dataOffset As Long, buffer() As Char, bufferOffset As Integer, length As Integer) As Long
            Dim V As String = GetString(ordinal)
            If buffer Is Nothing Then Return V.Length
            length = CInt(Math.Max(0, Math.Min(length, V.Length - dataOffset)))
            V.CopyTo(CInt(dataOffset), buffer, bufferOffset, length)
            Return length
        End Function
    End Class

    ' Fill works through System.Data's own DataAdapter on the reader above, so columns and keys (AddWithKey)
    ' come out as System.Data makes them from the reader's schema; the DataTable keeps its own name.
    Public Class OleDbDataAdapter
        Inherits DataAdapter
        Public Property SelectCommand As OleDbCommand

        Public Sub New()
        End Sub
        Public Sub New(selectCommand As OleDbCommand)
            Me.SelectCommand = selectCommand
        End Sub
        Public Sub New(selectCommandText As String, selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        Public Overloads Function Fill(dataTable As DataTable) As Integer
            Dim Cn As OleDbConnection = SelectCommand.Connection
            Dim Chiudi As Boolean = Cn IsNot Nothing AndAlso Cn.State = ConnectionState.Closed
            If Chiudi Then Cn.Open()
            Try
                Using L = SelectCommand.ExecuteReader()
                    Return MyBase.Fill(New DataTable() {dataTable}, L, 0, 0)
                End Using
            Finally
                If Chiudi Then Cn.Close()
            End Try
        End Function
    End Class

End Namespace
