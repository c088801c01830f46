' Merges rows from a start Access database into an end one, for the tables that the user ticks in
' both lists. Picking a file through either button edit opens its connection and fills a grid with
' its tables that have both gguid and tid columns. The merge rebuilds both connections from the
' chosen paths. It then records, in copia, the shared columns of each table. Source rows whose tid
' falls in the chosen date range are matched to target rows by gguid. Each such row is inserted or
' updated through CNB.
Imports System.Data.OleDb
Class FFusioneDB
    ''' <summary>
    ''' Connection to the start (source) database; it is reopened each time a file is picked and
    ''' again at the start of each merge.
    ''' </summary>
    Dim CNA As New OleDbConnection
    ''' <summary>
    ''' Connection to the end (target) database; every write in the merge goes through it.
    ''' </summary>
    Dim CNB As New OleDbConnection
    ''' <summary>
    ''' Merge plan rebuilt by Procedi: the key is a table name ticked in both grids, and the value
    ''' maps each shared column name to its type name. AggiornaRiga reads it to choose which target
    ''' columns to overwrite.
    ''' </summary>
    Dim copia As Dictionary(Of String, Dictionary(Of String, String)) = New Dictionary(Of String, Dictionary(Of String, String))
    ''' <summary>
    ''' Builds two identical lists, one per grid, each with a Boolean tick column and a table-name
    ''' column. It also sets the date range to the current year, from 1 January 00:00 to 31 December
    ''' 23:59:59.
    ''' </summary>
    Private Sub FFusioneDB_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'profiletto comboxdb
        Dim colun As New DataColumn
        Dim tabelle As New DataTable
        colun.ColumnName = "seleziona"
        colun.DataType = System.Type.GetType("System.Boolean")
        tabelle.Columns.Add(colun)
        colun = New DataColumn
        colun.ColumnName = "nometabella"
        colun.DataType = System.Type.GetType("System.String")
        tabelle.Columns.Add(colun)

        GridControl1.DataSource = tabelle

        'profiletto comboxdb
        Dim colunb As New DataColumn
        Dim tabelleb As New DataTable
        colunb.ColumnName = "seleziona"
        colunb.DataType = System.Type.GetType("System.Boolean")
        tabelleb.Columns.Add(colunb)
        colunb = New DataColumn
        colunb.ColumnName = "nometabella"
        colunb.DataType = System.Type.GetType("System.String")
        tabelleb.Columns.Add(colunb)

        GridControl3.DataSource = tabelleb


        Dim DataDa As Date = New Date(Now.Year, 1, 1)
        Dim DataA As Date = New Date(Now.Year, 12, 31, 23, 59, 59)
        BarEditItem1.EditValue = DataDa
        BarEditItem2.EditValue = DataA

    End Sub

    ''' <summary>
    ''' The three Visualizza methods differ only in the label colour; each starts Timer1, whose tick
    ''' puts the label back to "Ready".
    ''' </summary>
    Public Sub VisualizzaNormale(ByVal Messaggio As String)
        Label1.BackColor = Color.DimGray
        Label1.Text = Messaggio
        Timer1.Start()
    End Sub
    Public Sub VisualizzaConferma(ByVal Messaggio As String)
        Label1.BackColor = Color.ForestGreen
        Label1.Text = Messaggio
        Timer1.Start()
    End Sub
    Public Sub VisualizzaErrore(ByVal Messaggio As String)

        Label1.BackColor = Color.IndianRed
        Label1.Text = Messaggio
        Timer1.Start()

    End Sub
    ''' <summary>
    ''' Stopping the timer here makes each message stay for a single timer interval, then revert
    ''' once.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        VisualizzaNormale("Ready")
        Timer1.Stop()
    End Sub

    ''' <summary>
    ''' Chooses the start database; its compatible tables go into the list bound to GridControl3,
    ''' which Procedi treats as the source.
    ''' </summary>
    Private Sub ButtonEdit1_ButtonPressed(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles ButtonEdit1.ButtonPressed


        'apro file
        Dim openFileDialog1 As New OpenFileDialog
        openFileDialog1.Filter = "Microsoft Acces (*.mdb)|*.mdb"
        openFileDialog1.Title = "Select database to compact"
        openFileDialog1.FileName = ""
        If openFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK And openFileDialog1.FileName <> "" Then
            ButtonEdit1.Text = openFileDialog1.FileName

        Else
            ButtonEdit1.Text = ""
        End If

        'apro connessione
        Try
            ' The previous connection is closed before being replaced, so the earlier file is
            ' released before the new path is opened.
            CNA.Close()
            CNA = New OleDbConnection
            CNA.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + ButtonEdit1.Text + ";Persist Security Info=False;Jet OLEDB:Database Password=YOUR_DB_PASSWORD"
            CNA.Open()
            'leggo le tabelle compatibili 
            Dim elencoTabelle As DataTable
            elencoTabelle = CType(GridControl3.DataSource, DataTable)
            ' The existing DataTable is emptied and refilled, so picking another file replaces the
            ' list instead of adding to it.
            elencoTabelle.Rows.Clear()

            Dim schema As DataTable
            ' The restriction array filters on the fourth schema field, table type, so only user
            ' tables are listed.
            schema = CNA.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
            For I As Integer = 0 To schema.Rows.Count - 1
                Dim nometabella As String
                ' Names are lowercased, so the list and the later "info" check compare against
                ' lowercase text.
                nometabella = LCase(schema.Rows(I).Item("TABLE_NAME").ToString)

                Dim tabella As DataTable
                ' Each table is read in full only to inspect its columns; a Nothing result leaves
                ' the table off the list.
                tabella = MMain.NT.Tabella("SELECT * FROM [" & nometabella & "]", CNA)
                If Not IsNothing(tabella) AndAlso tabella.Columns.Contains("gguid") And tabella.Columns.Contains("tid") Then
                    ' A table qualifies only if it has both gguid and tid and its name does not
                    ' begin with so_ or lo_; qualifying tables start ticked.
                    If Mid(nometabella, 1, 3) <> "so_" And Mid(nometabella, 1, 3) <> "lo_" Then
                        Dim nr As DataRow = elencoTabelle.NewRow
                        nr.Item("seleziona") = True
                        nr.Item("nometabella") = nometabella
                        elencoTabelle.Rows.Add(nr)

                    End If
                End If
            Next
            GridControl3.DataSource = elencoTabelle


        Catch ex As Exception
            VisualizzaErrore(ex.Message)
            Exit Sub

        End Try

    End Sub

    ''' <summary>
    ''' Mirror of ButtonEdit1_ButtonPressed for the end database: it uses CNB and fills the list
    ''' bound to GridControl1, which Procedi uses as the target.
    ''' </summary>
    Private Sub ButtonEdit2_ButtonPressed(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles ButtonEdit2.ButtonPressed
        'apro file
        Dim openFileDialog1 As New OpenFileDialog
        openFileDialog1.Filter = "Microsoft Acces (*.mdb)|*.mdb"
        openFileDialog1.Title = "Select database to compact"
        openFileDialog1.FileName = ""
        If openFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK And openFileDialog1.FileName <> "" Then
            ButtonEdit2.Text = openFileDialog1.FileName

        Else
            ButtonEdit2.Text = ""
        End If

        'apro connessione
        Try
            CNB.Close()
            CNB = New OleDbConnection
            CNB.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + ButtonEdit2.Text + ";Persist Security Info=False;Jet OLEDB:Database Password=YOUR_DB_PASSWORD"
            CNB.Open()
            'leggo le tabelle compatibili 
            Dim elencoTabelle As DataTable
            elencoTabelle = CType(GridControl1.DataSource, DataTable)
            elencoTabelle.Rows.Clear()
            Dim schema As DataTable
            schema = CNB.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
            For I As Integer = 0 To schema.Rows.Count - 1
                Dim nometabella As String
                nometabella = LCase(schema.Rows(I).Item("TABLE_NAME").ToString)

                Dim tabella As DataTable
                tabella = MMain.NT.Tabella("SELECT * FROM [" & nometabella & "]", CNB)
                If Not IsNothing(tabella) Then
                    If tabella.Columns.Contains("gguid") And tabella.Columns.Contains("tid") Then
                        If Mid(nometabella, 1, 3) <> "so_" And Mid(nometabella, 1, 3) <> "lo_" Then
                            Dim nr As DataRow = elencoTabelle.NewRow
                            nr.Item("seleziona") = True
                            nr.Item("nometabella") = nometabella
                            elencoTabelle.Rows.Add(nr)

                        End If
                    End If
                End If
            Next
            GridControl1.DataSource = elencoTabelle


        Catch ex As Exception
            VisualizzaErrore(ex.Message)
            Exit Sub

        End Try
    End Sub

    Private Sub GridView3_RowCellStyle(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles GridView3.RowCellStyle
        ' Paints only the grid's auto-filter row, so it stands apart from the data rows.
        If GridView3.IsFilterRow(e.RowHandle) Then e.Appearance.BackColor = Color.MintCream
    End Sub

    Private Sub GridView1_RowCellStyle(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles GridView1.RowCellStyle
        If GridView1.IsFilterRow(e.RowHandle) Then e.Appearance.BackColor = Color.MintCream
    End Sub

    ''' <summary>
    ''' Checks that both paths are set and asks for confirmation; only a Yes reaches Procedi.
    ''' </summary>
    Private Sub BarButtonItem1_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem1.ItemClick

        If ButtonEdit1.Text = "" Then
            VisualizzaErrore("Select start db")
            Exit Sub

        End If
        If ButtonEdit2.Text = "" Then
            VisualizzaErrore("Select end db")
            Exit Sub

        End If

        If (MsgBox("Start merge?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, MMain.NomeProgramma)) = MsgBoxResult.No Then
            Exit Sub

        End If

        Procedi()


    End Sub
    Public Sub Procedi()
        Try
            ' Closing and posting the editors commits any tick still being edited into the
            ' DataTables before Procedi reads them.
            GridView1.CloseEditor()
            GridView1.PostEditor()

            GridView3.CloseEditor()
            GridView3.PostEditor()
            Dim dal, al As Double
            dal = 0.0
            ' Both bounds are overwritten by TidToNum below before any comparison, so these
            ' initial values are never used.
            al = 30000502102423
            Dim DataDa As Date
            DataDa = CDate(BarEditItem1.EditValue)
            Dim DataA As Date
            DataA = CDate(BarEditItem2.EditValue)
            ' The range is widened to whole days: picking 3 March for both dates covers 3 March
            ' 00:00:00 to 23:59:59.
            DataDa = New Date(DataDa.Year, DataDa.Month, DataDa.Day, 0, 0, 0)
            DataA = New Date(DataA.Year, DataA.Month, DataA.Day, 23, 59, 59)

            dal = MMain.NT.TidToNum(DataDa)
            al = MMain.NT.TidToNum(DataA)



            ' copia is emptied first, so a merge never reuses the plan of an earlier run.
            copia.Clear()
            'apro connessione database
            CNA.Close()
            CNA = New OleDbConnection
            CNA.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + ButtonEdit1.Text + ";Persist Security Info=False;Jet OLEDB:Database Password=YOUR_DB_PASSWORD"
            CNA.Open()
            CNB.Close()
            CNB = New OleDbConnection
            CNB.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + ButtonEdit2.Text + ";Persist Security Info=False;Jet OLEDB:Database Password=YOUR_DB_PASSWORD"
            CNB.Open()

            'costruisco schema di copia
            Dim tabellea, tabelleb As DataTable
            tabellea = CType(GridControl3.DataSource, DataTable) 'sorgente
            tabelleb = CType(GridControl1.DataSource, DataTable) 'destinazione


            For Each riga As DataRow In tabellea.Rows
                ' Rows marked Deleted are skipped because reading their items throws.
                If riga.RowState = DataRowState.Deleted Then Continue For
                If riga.Item("seleziona") = True Then
                    For Each rigad As DataRow In tabelleb.Rows
                        If rigad.RowState = DataRowState.Deleted Then Continue For
                        ' A table enters copia only when it is ticked in both grids under the same
                        ' lowercased name; ticked on one side only, it is ignored.
                        If rigad.Item("seleziona") = True And rigad.Item("nometabella") = riga.Item("nometabella") Then
                            If Not copia.ContainsKey(riga.Item("nometabella")) Then copia.Add(riga.Item("nometabella"), New Dictionary(Of String, String))
                        End If
                    Next
                End If
            Next

            ' The keys are copied to a list so the loops below iterate a snapshot while copia's
            ' inner dictionaries are filled.
            Dim listchiavi As List(Of String) = New List(Of String)(copia.Keys)
            'costruisco ogni tabella
            For Each chiave As String In listchiavi
                ' Only the column structure of these results is used, to compare the two sides of
                ' the table.
                tabellea = MMain.NT.Tabella("SELECT * FROM [" & chiave & "] WHERE gguid='X'", CNA)
                tabelleb = MMain.NT.Tabella("SELECT * FROM [" & chiave & "] WHERE gguid='X'", CNB)


                'copio campi
                For Each cola As DataColumn In tabellea.Columns

                    If tabelleb.Columns.Contains(cola.ColumnName) Then
                        ' Columns are matched by name and by type name: for example, a Double
                        ' "prezzo" in the source and a Decimal "prezzo" in the target is left out
                        ' of copia, so the target value is kept.
                        If tabelleb.Columns(cola.ColumnName).DataType.ToString = cola.DataType.ToString Then
                            If Not copia(chiave).ContainsKey(cola.ColumnName) Then
                                'aggiunta campo a dictionary
                                copia(chiave).Add(cola.ColumnName, cola.DataType.ToString)
                            End If
                        End If
                    End If

                Next
            Next

            'copio righe dalla prima tabella 
            For Each chiave1 As String In listchiavi
                tabellea = MMain.NT.Tabella("SELECT * FROM [" & chiave1 & "]", CNA)
                tabelleb = MMain.NT.Tabella("SELECT * FROM [" & chiave1 & "]", CNB)
                ' The table name is set so that AggiornaRiga and AggiungiRigaNuova can build their
                ' SQL and look up copia from the DataTable alone.
                tabelleb.TableName = chiave1
                Dim ok As Boolean = False
                Dim okdata As Boolean = False
                For Each rigab As DataRow In tabellea.Rows
                    okdata = False

                    ' tid is compared against the TidToNum bounds, so only rows inside the chosen
                    ' date range are considered.
                    If rigab.Item("tid") >= dal And rigab.Item("tid") <= al Then
                        okdata = True
                    End If
                    ' The "info" table skips the date filter: all its rows are merged.
                    If chiave1 = "info" Then okdata = True
                    If okdata = True Then
                        ok = False
                        Dim riga1 As DataRow()
                        ' Single quotes in the gguid are doubled so the value stays a valid
                        ' literal in the Select filter.
                        riga1 = tabelleb.Select("gguid='" & Replace(rigab.Item("gguid").ToString, "'", "''") & "'")
                        ' With no target match, a row of default values is inserted first, and
                        ' then always updated from the source row.
                        If riga1.Count = 0 Then
                            'inserisco riga ex novo
                            AggiungiRigaNuova(rigab.Item("gguid"), CDbl(rigab.Item("tid")), tabelleb)
                            ok = True
                        Else
                            'verifico che tid più grande
                            Try
                                ' With a match, the target row is overwritten only if the source
                                ' tid is strictly greater: source 5 against target 3 updates,
                                ' while equal values do not. A failed comparison leaves ok False,
                                ' so the row is skipped.
                                If rigab.Item("tid") > riga1(0).Item("tid") Then
                                    ok = True
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                        If ok Then
                            'update riga 
                            AggiornaRiga(rigab, tabelleb)
                        End If
                    End If

                Next
            Next
            VisualizzaConferma("Merge completed")

        Catch ex As Exception
            VisualizzaErrore(ex.Message)
            Exit Sub
        End Try
    End Sub
    Private Sub AggiornaRiga(ByVal Riga As DataRow, ByVal Tabella As DataTable)
        ' Every target column except gguid that copia lists for the table (same name and type in
        ' the source) is written from the source row; the others keep their value.
        Dim sql As String = "UPDATE [" & Tabella.TableName & "] SET "
        ' Each parameter is added in the same iteration that appends its "?", so the positional
        ' order matches the SET list.
        Dim cmd As New OleDbCommand("", CNB)
        For Each colonna As DataColumn In Tabella.Columns
            If Not copia(Tabella.TableName).ContainsKey(colonna.ColumnName) Then Continue For
            If LCase(colonna.ColumnName) <> "gguid" And colonna.DataType Is GetType(Byte()) Then
                ' A blob has no SQL literal: it goes as a parameter, bound by position.
                sql += colonna.ColumnName & "=?,"
                cmd.Parameters.AddWithValue("?", Riga.Item(colonna.ColumnName))
            ElseIf LCase(colonna.ColumnName) <> "gguid" Then
                ' Non-blob values go into the SQL as literals built by PreparaCampoXSQL from the
                ' column and the value.
                sql += colonna.ColumnName & "=" & MMain.NT.PreparaCampoXSQL(colonna, Riga.Item(colonna.ColumnName)) & ","
            End If

        Next

        'loop finito
        cmd.CommandText = Mid(sql, 1, Len(sql) - 1) & " WHERE gguid='" & Replace(Riga.Item("gguid").ToString, "'", "''") & "'"
        cmd.ExecuteNonQuery()

    End Sub

    ''' <summary>
    ''' Creates a target row holding only the given gguid and tid plus a default for every other
    ''' column. AggiornaRiga then fills in the real values from the source.
    ''' </summary>
    Private Sub AggiungiRigaNuova(ByVal GGUID As String, ByVal TID As Double, ByVal Tabella As DataTable)
        Dim sql As String = "INSERT INTO [" & Tabella.TableName & "](gguid,tid,"
        Dim values As String = " VALUES ('" & Replace(GGUID, "'", "''") & "'," & TID.ToString & ","

        For Each colonna As DataColumn In Tabella.Columns
            ' gguid and tid are already at the head of both lists, so they are excluded here to
            ' avoid naming them twice.
            If LCase(colonna.ColumnName) <> "gguid" And LCase(colonna.ColumnName) <> "tid" Then
                sql += colonna.ColumnName & ","
                values += MMain.NT.ValoreDefaultRigaSQL(colonna) & ","

            End If
        Next
        'loop finito
        sql = Mid(sql, 1, Len(sql) - 1) & ")" & Mid(values, 1, Len(values) - 1) & ")"
        MMain.NT.EseguiSQL(sql, CNB)
    End Sub

    Private Sub ButtonEdit1_EditValueChanged(sender As Object, e As EventArgs) Handles ButtonEdit1.EditValueChanged

    End Sub
End Class
