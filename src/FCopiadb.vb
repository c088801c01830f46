' Compares the tables and columns of two Access databases and copies row data from the first into
' the second for columns that match. Once both files are chosen, AnalizzaDatabase opens both
' connections and fills the shared DataTable tabella with one row per column pairing. It also
' builds the three name collections, and the grid shows tabella so the user can edit its rows. The
' mapping can be saved to a JSON text file and loaded back. The copy reads tabella, tabellecopia
' and tabelleto and uses the connections the analysis leaves open, so an analysis must have run
' first.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports System.IO
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.Data
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Utils
Imports System.Data.OleDb

Public Class FCopiadb
    ''' <summary>
    ''' Source connection (first file); it is opened by AnalizzaDatabase and stays open for the
    ''' copy.
    ''' </summary>
    Dim CNA As OleDbConnection = Nothing
    ''' <summary>
    ''' Destination connection (second file), also left open after the analysis; every DELETE and
    ''' INSERT runs on it.
    ''' </summary>
    Dim CNB As OleDbConnection = Nothing
    ''' <summary>
    ''' One row per column pairing, which serves both as the grid source and as the copy plan.
    ''' </summary>
    Dim tabella As DataTable = Nothing
    ''' <summary>
    ''' Distinct table names found in the source database.
    ''' </summary>
    Private tabellefrom As New List(Of String)
    ''' <summary>
    ''' Tables whose name exists in both databases; these are the only tables the copy visits.
    ''' </summary>
    Private tabellecopia As New List(Of String)
    ''' <summary>
    ''' Destination table name mapped to all of its column names, used to decide whether so_tables
    ''' and so_fields rows are inserted.
    ''' </summary>
    Private tabelleto As New Dictionary(Of String, List(Of String))

    Public Sub New()
        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        tabella = New DataTable
        ' Type columns hold OLE DB DATA_TYPE codes from the schema, and -1 marks the side that has
        ' no column.
        Dim tcol As DataColumn = New DataColumn
        tcol.ColumnName = "tabellafrom"
        tcol.DataType = System.Type.GetType("System.String")
        tabella.Columns.Add(tcol)

        tcol = New DataColumn
        tcol.ColumnName = "campofrom"
        tcol.DataType = System.Type.GetType("System.String")
        tabella.Columns.Add(tcol)

        tcol = New DataColumn
        tcol.ColumnName = "tipofrom"
        tcol.DataType = System.Type.GetType("System.Int32")
        tabella.Columns.Add(tcol)

        tcol = New DataColumn
        tcol.ColumnName = "tipoto"
        tcol.DataType = System.Type.GetType("System.Int32")
        tabella.Columns.Add(tcol)

        tcol = New DataColumn
        tcol.ColumnName = "tabellato"
        tcol.DataType = System.Type.GetType("System.String")
        tabella.Columns.Add(tcol)

        tcol = New DataColumn
        tcol.ColumnName = "campoto"
        tcol.DataType = System.Type.GetType("System.String")
        tabella.Columns.Add(tcol)

        tcol = New DataColumn
        tcol.ColumnName = "trovato"
        tcol.DataType = System.Type.GetType("System.String")
        tabella.Columns.Add(tcol)

        ' These are the three status values that the analysis writes to trovato.
        RepositoryItemComboBox1.Items.Add("no matches")
        RepositoryItemComboBox1.Items.Add("different")
        RepositoryItemComboBox1.Items.Add("same")
    End Sub

    ''' <summary>
    ''' Choosing the source file; if the dialog is cancelled the path is cleared, so a stale path is
    ''' never analysed.
    ''' </summary>
    Private Sub ButtonEdit1_ButtonPressed(sender As Object, e As ButtonPressedEventArgs) Handles ButtonEdit1.ButtonPressed
        Dim fdlg As OpenFileDialog = New OpenFileDialog()
        fdlg.Filter = "Microsoft Acces (*.mdb)|*.mdb"
        fdlg.Title = "Select database"
        fdlg.FileName = ""
        If fdlg.ShowDialog() = Windows.Forms.DialogResult.OK And fdlg.FileName <> "" Then
            ButtonEdit1.Text = fdlg.FileName
        Else
            ButtonEdit1.Text = ""
        End If
        ' The analysis runs only when both paths are set, so the user may pick the two files in
        ' either order.
        If ButtonEdit1.Text <> "" And ButtonEdit2.Text <> "" Then
            AnalizzaDatabase()
        End If
    End Sub

    Private Sub ButtonEdit2_ButtonPressed(sender As Object, e As ButtonPressedEventArgs) Handles ButtonEdit2.ButtonPressed
        Dim fdlg As OpenFileDialog = New OpenFileDialog()
        fdlg.Filter = "Microsoft Acces (*.mdb)|*.mdb"
        fdlg.Title = "Select database"
        fdlg.FileName = ""
        If fdlg.ShowDialog() = Windows.Forms.DialogResult.OK And fdlg.FileName <> "" Then
            ButtonEdit2.Text = fdlg.FileName
        Else
            ButtonEdit2.Text = ""
        End If
        If ButtonEdit1.Text <> "" And ButtonEdit2.Text <> "" Then
            AnalizzaDatabase()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds tabella and the name collections from the live schemas of both files. Source
    ''' columns go in first with status "no matches". Each destination column then either completes
    ''' the source row with the same table and column name, or adds a destination-only row.
    ''' </summary>
    Private Sub AnalizzaDatabase()
        Try
            ' All state is cleared before the same-file check, so a rejected pair leaves an empty
            ' grid rather than the old analysis.
            tabella.Rows.Clear()
            tabellefrom.Clear()
            tabellecopia.Clear()
            tabelleto.Clear()
            If ButtonEdit1.Text = ButtonEdit2.Text Then
                FM.VisualizzaErrore("Stesso database")
                Exit Sub
            End If
            ' Old connections are closed before reopening, so picking new files does not leave the
            ' previous files open.
            If Not IsNothing(CNA) Then CNA.Close()
            If Not IsNothing(CNB) Then CNB.Close()
            CNA = New OleDbConnection
            CNA.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ButtonEdit1.Text & ";Persist Security Info=False;Jet OLEDB:Database Password=YOUR_DB_PASSWORD"
            CNA.Open()
            CNB = New OleDbConnection
            CNB.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ButtonEdit2.Text & ";Persist Security Info=False;Jet OLEDB:Database Password=YOUR_DB_PASSWORD"
            CNB.Open()
            Dim tt As DataTable, tc As DataTable
            ' The restriction array is catalog, schema, table name and table type; "TABLE" keeps
            ' only user tables, leaving out views and system tables.
            tt = CNA.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
            For xt As Integer = 0 To tt.Rows.Count - 1
                If Not tabellefrom.Contains(tt.Rows(xt).Item("TABLE_NAME").ToString) Then
                    tabellefrom.Add(tt.Rows(xt).Item("TABLE_NAME").ToString)
                End If
                ' The third restriction limits the column schema to this one table.
                tc = CNA.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, tt.Rows(xt).Item("TABLE_NAME").ToString, Nothing})
                For xc As Integer = 0 To tc.Rows.Count - 1
                    Dim trow As DataRow
                    trow = tabella.NewRow
                    trow("tabellafrom") = tt.Rows(xt).Item("TABLE_NAME").ToString
                    trow("campofrom") = tc.Rows(xc).Item("COLUMN_NAME").ToString
                    trow("tipofrom") = tc.Rows(xc).Item("DATA_TYPE").ToString
                    trow("tabellato") = ""
                    trow("campoto") = ""
                    ' -1 marks the destination side as empty until a destination column of the
                    ' same name fills it.
                    trow("tipoto") = -1
                    trow("trovato") = "no matches"
                    tabella.Rows.Add(trow)
                Next
            Next
            ' Second pass over the destination. For example, source Clienti(Nome 130) and
            ' destination Clienti(Nome 130, Eta 3) give the pair Nome with "same" and the row Eta
            ' with an empty source table and "no matches".
            tt = CNB.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
            For xt As Integer = 0 To tt.Rows.Count - 1
                tc = CNB.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, tt.Rows(xt).Item("TABLE_NAME").ToString, Nothing})
                For xc As Integer = 0 To tc.Rows.Count - 1
                    If Not tabelleto.ContainsKey(tt.Rows(xt).Item("TABLE_NAME").ToString) Then
                        tabelleto.Add(tt.Rows(xt).Item("TABLE_NAME").ToString, New List(Of String))
                    End If
                    Dim trow As DataRow = Nothing
                    ' The matching source row must have the same table name and the same column
                    ' name.
                    For Each trw As DataRow In tabella.Select("tabellafrom='" & tt.Rows(xt).Item("TABLE_NAME").ToString & "'")
                        If trw("campofrom") = tc.Rows(xc).Item("COLUMN_NAME").ToString Then
                            trow = trw
                            Exit For
                        End If
                    Next
                    ' This sits inside the column loop, so a destination table is marked for
                    ' copying only if it has at least one column.
                    If tabellefrom.Contains(tt.Rows(xt).Item("TABLE_NAME").ToString) And Not tabellecopia.Contains(tt.Rows(xt).Item("TABLE_NAME").ToString) Then
                        tabellecopia.Add(tt.Rows(xt).Item("TABLE_NAME").ToString)
                    End If
                    If Not IsNothing(trow) Then
                        trow("tabellato") = tt.Rows(xt).Item("TABLE_NAME").ToString
                        trow("campoto") = tc.Rows(xc).Item("COLUMN_NAME").ToString
                        trow("tipoto") = tc.Rows(xc).Item("DATA_TYPE").ToString
                        ' Both values are Int32 codes, so "same" means the DATA_TYPE codes are
                        ' equal, not only the names.
                        If trow("tipofrom") = trow("tipoto") Then
                            trow("trovato") = "same"
                        Else
                            trow("trovato") = "different"
                        End If
                    Else
                        ' A destination column with no source counterpart still gets a row so that
                        ' it appears in the grid.
                        trow = tabella.NewRow
                        trow("tabellafrom") = ""
                        trow("campofrom") = ""
                        trow("tipofrom") = -1
                        trow("tabellato") = tt.Rows(xt).Item("TABLE_NAME").ToString
                        trow("campoto") = tc.Rows(xc).Item("COLUMN_NAME").ToString
                        trow("tipoto") = tc.Rows(xc).Item("DATA_TYPE").ToString
                        trow("trovato") = "no matches"
                        tabella.Rows.Add(trow)
                    End If
                    ' Every destination column is recorded, whether it was matched or not.
                    tabelleto(trow("tabellato")).Add(trow("campoto"))
                Next
            Next
            ' Binding happens after the rows are built; later loads rebind the same tabella
            ' instance.
            GridControl3.DataSource = tabella
        Catch ex As Exception
            FM.VisualizzaErrore(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Serialises the current mapping, including any status edits made in the grid, together with
    ''' both file paths.
    ''' </summary>
    Private Sub BarButtonItem2_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem2.ItemClick
        Try
            ' Commits a cell that is still being edited so that its value reaches tabella before
            ' the rows are read.
            GridView3.PostEditor()
            GridView3.CloseEditor()
            Dim datisalva As New Dictionary(Of String, Object)
            datisalva.Add("from", ButtonEdit1.Text)
            datisalva.Add("to", ButtonEdit2.Text)
            Dim tstr As New List(Of Dictionary(Of String, Object))
            Dim tb As DataTable = CType(GridControl3.DataSource, DataTable)
            For Each trow As DataRow In tb.Rows
                ' Fields of a deleted row cannot be read, so deleted rows are skipped.
                If trow.RowState <> DataRowState.Deleted Then
                    Dim t As New Dictionary(Of String, Object)
                    t.Add("tfrom", trow("tabellafrom"))
                    t.Add("cfrom", trow("campofrom"))
                    t.Add("tyfrom", trow("tipofrom"))
                    t.Add("tto", trow("tabellato"))
                    t.Add("cto", trow("campoto"))
                    t.Add("tyto", trow("tipoto"))
                    t.Add("trovato", trow("trovato"))
                    tstr.Add(t)
                End If
            Next
            datisalva.Add("str", tstr)
            Dim fdlg As SaveFileDialog = New SaveFileDialog
            fdlg.Filter = "File json (*.txt)|*.txt"
            fdlg.Title = "Save structure"
            fdlg.CheckPathExists = True
            Dim result = fdlg.ShowDialog()
            If (fdlg.FileName = "" Or result <> Windows.Forms.DialogResult.OK) Then
                Exit Sub
            End If
            ' The file holds "from", "to" and "str", a list of {tfrom, cfrom, tyfrom, tto, cto, tyto, trovato}.
            System.IO.File.WriteAllText(fdlg.FileName, Newtonsoft.Json.JsonConvert.SerializeObject(datisalva))
            FM.VisualizzaConferma("Salvataggio eseguito")
        Catch ex As Exception
            FM.VisualizzaErrore(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Restores a saved mapping. It rebuilds connections and name collections from the saved paths,
    ''' then replaces the analysed rows with the saved ones.
    ''' </summary>
    Private Sub BarButtonItem3_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem3.ItemClick
        Try
            Dim fdlg As OpenFileDialog = New OpenFileDialog
            fdlg.Filter = "File json (*.txt)|*.txt"
            fdlg.Title = "Save structure"
            fdlg.CheckPathExists = True
            Dim result = fdlg.ShowDialog()
            If (fdlg.FileName = "" Or result <> Windows.Forms.DialogResult.OK) Then
                Exit Sub
            End If
            ' With Object as the value type, Newtonsoft keeps strings as strings and turns the
            ' "str" array into a JArray of JObject, which the loop below walks.
            Dim datisalva As Dictionary(Of String, Object) = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(System.IO.File.ReadAllText(fdlg.FileName))
            ButtonEdit1.Text = datisalva.Item("from")
            ButtonEdit2.Text = datisalva.Item("to")
            ' Opens the two databases and lists their tables, which Start walks; the rows then come from the file.
            AnalizzaDatabase()
            ' The fresh analysis is kept as a lookup for rows whose saved entry lacks a type or a
            ' status.
            Dim analisi As DataTable = tabella.Copy()
            tabella.Rows.Clear()
            ' A missing JSON property makes the JObject indexer return Nothing, and that is what
            ' the two If expressions below test for.
            For Each trow As Newtonsoft.Json.Linq.JObject In datisalva.Item("str")
                Dim t As DataRow = tabella.NewRow
                t("tabellafrom") = trow("tfrom").ToString
                t("campofrom") = trow("cfrom").ToString
                t("tipofrom") = CInt(trow("tyfrom"))
                t("tabellato") = trow("tto").ToString
                t("campoto") = trow("cto").ToString
                ' A file saved as {tfrom, cfrom, tyfrom, tto, cto} takes the type and status that the analysis gives the row.
                Dim a As DataRow = analisi.Rows.Cast(Of DataRow).FirstOrDefault(Function(r) r("tabellafrom") = t("tabellafrom") AndAlso r("campofrom") = t("campofrom") AndAlso r("tabellato") = t("tabellato") AndAlso r("campoto") = t("campoto"))
                t("tipoto") = If(trow("tyto") Is Nothing, a("tipoto"), CInt(trow("tyto")))
                t("trovato") = If(trow("trovato") Is Nothing, a("trovato"), trow("trovato").ToString)
                tabella.Rows.Add(t)
            Next
            GridControl3.DataSource = tabella
        Catch ex As Exception
            FM.VisualizzaErrore(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies data from the source into the destination, table by table, for columns whose status
    ''' is "same". It empties most of the destination tables first. The so_tables, so_fields and
    ''' so_forms tables are handled by key, row by row.
    ''' </summary>
    Private Sub BarButtonItem1_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem1.ItemClick
        If MsgBox("Il database di arrivo verrà svuotato! Procedere", MsgBoxStyle.YesNo + MsgBoxStyle.Question, NomeProgramma) = MsgBoxResult.No Then
            Exit Sub
        End If
        Try
            ' Pending grid edits are pushed into tabella so that status changes made by hand
            ' decide which columns are copied.
            GridView3.CloseEditor()
            GridView3.PostEditor()
            Dim tb As DataTable = Nothing
            Dim stb As String = "", scp As String = "", stp As Integer = 0
            ' If no analysis has run, this list is empty and the loop does nothing, and the
            ' success message is still shown.
            For Each U As String In tabellecopia
                ' info, so_tables and so_fields are not emptied, so destination rows whose keys
                ' are absent from the source survive.
                If U <> "info" And U <> "so_tables" And U <> "so_fields" Then
                    If Not NT.EseguiSQL("DELETE FROM " & U, CNB) Then
                        FM.VisualizzaErrore(Errore.MessaggioErrore)
                        Exit Sub
                    End If
                End If
                Dim tc As New List(Of Object())
                ' Only columns marked "same" are copied, each with its source type code, which
                ' chooses how the value is written into the SQL.
                For Each trow As DataRow In tabella.Select("tabellafrom='" & U & "'")
                    If trow("trovato") = "same" Then
                        tc.Add({trow("campofrom"), trow("tipofrom")})
                    End If
                Next
                ' Every source row is read, then each one is turned into an INSERT of the selected
                ' columns.
                tb = NT.Tabella("SELECT * FROM " & U, CNA)
                For Each trw As DataRow In tb.Rows
                    stb = ""
                    scp = ""
                    stp = 0
                    ' Each so_tables row replaces the destination row with the same tablename; stb
                    ' is kept for the insert check further down.
                    If U = "so_tables" Then
                        stb = trw("tablename")
                        If Not NT.EseguiSQL("DELETE FROM so_tables WHERE tablename='" & Replace(stb, "'", "''") & "'", CNB) Then
                            FM.VisualizzaErrore(Errore.MessaggioErrore)
                            Exit Sub
                        End If
                    End If
                    ' so_fields rows are replaced by tablename and fieldname; fieldtype is kept
                    ' for the insert check further down.
                    If U = "so_fields" Then
                        stb = trw("tablename")
                        scp = trw("fieldname")
                        stp = trw("fieldtype")
                        If Not NT.EseguiSQL("DELETE FROM so_fields WHERE tablename='" & Replace(stb, "'", "''") & "' AND fieldname='" & Replace(scp, "'", "''") & "'", CNB) Then
                            FM.VisualizzaErrore(Errore.MessaggioErrore)
                            Exit Sub
                        End If
                    End If
                    ' so_forms rows are replaced by formlabel.
                    If U = "so_forms" Then
                        If Not NT.EseguiSQL("DELETE FROM so_forms WHERE formlabel='" & Replace(trw("formlabel"), "'", "''") & "'", CNB) Then
                            FM.VisualizzaErrore(Errore.MessaggioErrore)
                            Exit Sub
                        End If
                    End If
                    ' The column list and the VALUES list are built together with a trailing comma
                    ' each. A column whose type code matches none of the branches is left out of
                    ' both.
                    Dim sqlst As String = "INSERT INTO " & U & "("
                    Dim str1 As String = ") VALUES ("
                    Dim tv As New List(Of Object())
                    For Each itm As Object() In tc
                        Dim tipo As Object = itm(1)
                        ' A DBNull text value is written as an empty string, and quotes are
                        ' doubled for the SQL literal.
                        If tipo = 130 Then 'text
                            If IsDBNull(trw.Item(itm(0))) Then
                                trw.Item(itm(0)) = ""
                            End If
                            sqlst = sqlst & "[" & itm(0) & "],"
                            str1 = str1 & "'" & Replace(trw.Item(itm(0)), "'", "''") & "',"
                        ElseIf tipo = 4 OrElse tipo = 3 OrElse tipo = 5 OrElse tipo = 11 Then 'num, yes/no
                            If IsDBNull(trw.Item(itm(0))) Then
                                trw.Item(itm(0)) = 0
                            End If
                            sqlst = sqlst & "[" & itm(0) & "],"
                            ' A decimal comma becomes a point, so a value that prints as 3,5 under
                            ' the current culture is written as 3.5.
                            str1 = str1 & Replace(trw.Item(itm(0)).ToString, ",", ".") & ","
                        ElseIf tipo = 7 Then ' date
                            sqlst = sqlst & "[" & itm(0) & "],"
                            If Not IsDBNull(trw.Item(itm(0))) Then
                                ' Dates are written as quoted yyyy-MM-dd HH:mm:ss text, and DBNull
                                ' becomes NULL.
                                str1 = str1 & "'" & Format(CDate(trw.Item(itm(0))), "yyyy-MM-dd HH:mm:ss") & "',"
                            Else
                                str1 = str1 & "NULL,"
                            End If
                        ElseIf tipo = 128 Then 'image
                            sqlst = sqlst & "[" & itm(0) & "],"
                            If Not IsDBNull(trw.Item(itm(0))) Then
                                ' Binary values go in as parameters @im0, @im1 and so on, added in
                                ' the same order as their placeholders because OLE DB binds
                                ' parameters by position.
                                Dim qq As String = "@im" + tv.Count.ToString
                                Dim im As Byte() = CType(trw.Item(itm(0)), Byte())
                                tv.Add({qq, im})
                                str1 = str1 & qq & ","
                            Else
                                str1 = str1 & "NULL,"
                            End If
                        End If
                    Next
                    ' so_tables rows are inserted only for tables that exist in the destination.
                    ' so_fields rows need both the table and the column there, except that
                    ' fieldtypes 11 and 33 are inserted even when the column is missing.
                    Dim okins As Boolean = True
                    If U = "so_tables" Then
                        If Not tabelleto.ContainsKey(stb) Then
                            okins = False
                        End If
                    End If
                    If U = "so_fields" Then
                        If Not tabelleto.ContainsKey(stb) Then
                            okins = False
                        ElseIf Not tabelleto(stb).Contains(scp) Then
                            If stp <> 11 And stp <> 33 Then
                                okins = False
                            End If
                        End If
                    End If
                    ' The info table is never written.
                    If U = "info" Then
                        okins = False
                    End If
                    ' A table with no "same" column has nothing to insert.
                    If okins And tc.Count > 0 Then
                        Try
                            ' Removes the trailing commas from both lists; for example "INSERT
                            ' INTO T([a],[b]," and ") VALUES ('x',1," become "INSERT INTO
                            ' T([a],[b]) VALUES ('x',1)".
                            sqlst = Mid(sqlst, 1, Len(sqlst) - 1) & Mid(str1, 1, Len(str1) - 1) & ")"
                            Dim cmd As New OleDbCommand(sqlst, CNB)
                            For Each j As Object() In tv
                                Dim parm As New OleDbParameter(j(0), SqlDbType.Image)
                                parm.Value = j(1)
                                cmd.Parameters.Add(parm)
                            Next
                            ' The first failed insert stops the copy and is reported, as a failed
                            ' DELETE does.
                            cmd.ExecuteNonQuery()
                        Catch ex As Exception
                            FM.VisualizzaErrore(ex.Message)
                            Exit Sub
                        End Try
                    End If
                Next
            Next
        Catch ex As Exception
            FM.VisualizzaErrore(ex.Message)
            Exit Sub
        End Try
        ' This is reached only when no DELETE or INSERT failed.
        FM.VisualizzaConferma("Copia eseguita")
    End Sub
End Class
