' Event handlers of the form build per-table tabs from the JSON rows in GridControl5, export the
' selected tab's grid to a file, and keep the permission grid GridControl7 in step with a category
' dialog and with table-level choices. BarButtonItem26 fills paginedati and the tabs.
' BarButtonItem27 reads those tabs, so it is enabled only after a build that found at least one
' table. The two permission routines apply a Table row's value to each non-table row whose nome
' contains the table name in parentheses. TipoBlocco numbers report sections.
Imports System.Data.OleDb
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraTab
Imports Newtonsoft

Partial Class FTemplate
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Rebuilds from scratch, so paginedati always matches the tabs. Each non-deleted row becomes
    ''' one row in the CTabella of its "tabella"; for example, rows A, B, A give two tabs, and A
    ''' holds two rows.
    ''' </summary>
    Private Sub BarButtonItem26_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem26.ItemClick
        XtraTabControl2.TabPages.Clear()
        paginedati.Clear()

        ' Commits any cell still being edited so the DataTable holds it before it is read.
        GridView5.CloseEditor()
        GridView5.PostEditor()

        Dim dati As DataTable = GridControl5.DataSource

        For Each r As DataRow In dati.Rows
            ' Fields of a deleted DataRow cannot be read, so these rows are skipped.
            If r.RowState <> DataRowState.Deleted Then
                If Not paginedati.ContainsKey(r.Item("tabella")) Then
                    paginedati.Add(r.Item("tabella"), XtraTabControl2.TabPages.Add(r.Item("tabella")))
                    Dim t As New CTabella
                    paginedati(r.Item("tabella")).Controls.Add(t)
                    t.Margin = New Padding(0, 10, 0, 10)
                    t.Dock = DockStyle.Fill
                End If

                Dim v As Dictionary(Of String, Object)

                v = json.JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(r.Item("valori"))
                ' Controls(0) is the CTabella added when the page was created.
                CType(paginedati(r.Item("tabella")).Controls(0), CTabella).AggiungiRiga(v)
            End If
        Next

        Dim keys As New List(Of String)(paginedati.Keys)
        For Each k As String In keys
            ' Aggiorna runs once per table, after all of its rows are in.
            Dim it As CTabella = paginedati(k).Controls(0)

            it.Aggiorna()
        Next

        If paginedati.Count = 0 Then
            BarButtonItem27.Enabled = False
        Else
            BarButtonItem27.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Exports the selected tab's grid. It quietly exits if no tab is selected or the dialog is
    ''' cancelled.
    ''' </summary>
    Private Sub BarButtonItem27_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem27.ItemClick
        Try
            Dim t = XtraTabControl2.SelectedTabPage

            If IsNothing(t) Then
                Exit Sub
            End If

            Dim gv As GridControl = CType(t.Controls(0), CTabella).GridControl9

            Errore.reset()

            Dim Risposta As DialogResult
            Dim SaveDia As SaveFileDialog = New SaveFileDialog()

            SaveDia.Filter = "Excel Workbook (*.xlsx)|*.xlsx|Excel Workbook 97-2003 (*.xls)|*.xls|Web Page (*.html)|*.html|PDF (*.pdf)|*.pdf|CSV File (*.csv)|*.csv"
            SaveDia.Title = "Select file name"
            SaveDia.CheckPathExists = True
            SaveDia.FileName = t.Text

            Risposta = SaveDia.ShowDialog()

            If SaveDia.FileName = "" Or Risposta <> DialogResult.OK Then
                Exit Sub
            End If

            ' The format comes from the typed extension, not the chosen filter. For example,
            ' "x.PDF" becomes "PDF" and goes to ExportToPdf. An unknown extension writes no file.
            Select Case UCase(SmontaPercorso(SaveDia.FileName).EstensioneFile)
                Case "XLSX"
                    gv.ExportToXlsx(SaveDia.FileName)
                Case "XLS"
                    gv.ExportToXls(SaveDia.FileName)
                Case "HTML"
                    gv.ExportToHtml(SaveDia.FileName)
                Case "PDF"
                    gv.ExportToPdf(SaveDia.FileName)
                Case "CSV"
                    ' The CSV export uses a semicolon as its separator.
                    gv.ExportToText(SaveDia.FileName, ";")
                Case Else
                    FM.VisualizzaErrore("Exporting format not recognized!")
            End Select
        Catch ex As Exception
            FM.VisualizzaErrore(ex.Message)
        End Try
    End Sub

    Private Sub BarButtonItem28_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem28.ItemClick
        Dim frmcat As FCategorie

        Try
            frmcat = New FCategorie

            frmcat.FormTemplate = Me
            frmcat.ShowDialog()

            ' Closing the dialog with X leaves both the grid and Permessi unchanged.
            If frmcat.ChiusoConX Then
                Exit Sub
            End If
            'Il close editor e il post devono essere richiamati in ordine inverso altrimenti non funzionano in maniere corretta
            GridView7.CloseEditor()
            GridView7.PostEditor()

            GridView7.BeginDataUpdate()

            Dim datir As DataTable = GridControl7.DataSource
            ' Item(1) of each category is matched against stored values, and Item(0) is written in
            ' its place. Key 0 must exist, because it is the fallback.
            Dim chiavi As New List(Of Double)(frmcat.Categorie.Keys)

            For Each r As DataRow In datir.Rows()
                ' An empty value takes the name the dialog gave the 0 category.
                If r.Item("valore") = "" Then
                    r.Item("valore") = frmcat.Categorie(0).Item(0)
                Else
                    Dim nvl As String = ""
                    For Each it As String In Split(r.Item("valore"), ",")
                        it = Trim(it)

                        For Each k As Double In chiavi
                            If frmcat.Categorie(k).Item(1) = it Then
                                nvl = nvl & frmcat.Categorie(k).Item(0) & ", "
                            End If
                        Next

                    Next

                    If nvl <> "" Then
                        nvl = Mid(nvl, 1, Len(nvl) - 2)
                        r.Item("valore") = nvl
                    Else
                        ' When no name matched, the row takes category 0's name.
                        r.Item("valore") = frmcat.Categorie(0).Item(0)
                    End If
                End If
            Next

            'Codice per aggiornare le Categorie
            For Each k As Double In chiavi
                ' Every dialog key is updated or added. Entries missing from the dialog keep their
                ' old value.
                If Permessi.ContainsKey(k) Then
                    Permessi(k) = frmcat.Categorie(k).Item(0)
                Else
                    Permessi.Add(k, frmcat.Categorie(k).Item(0))
                End If
            Next

            CaricaPermessi()

            GridView7.EndDataUpdate()

            GridControl7.DataSource = datir
        Catch ex As Exception
            FM.VisualizzaErrore(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the focused Table row's value to its elements. For example, a Table row "Clienti"
    ''' updates rows named "Nome (Clienti)" that have the same tipopermesso.
    ''' </summary>
    Private Sub BarButtonItem29_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem29.ItemClick
        GridView7.CloseEditor()
        GridView7.PostEditor()


        Dim r As DataRow = GridView7.GetDataRow(GridView7.FocusedRowHandle)

        If IsNothing(r) Then
            FM.VisualizzaErrore("Select a table to apply the permission to all its elements")
            Exit Sub
        End If

        If r.Item("tipooggetto") <> "Table" Then
            FM.VisualizzaErrore("Select a table to apply the permission to all its elements")
            Exit Sub
        End If
        Dim dati As DataTable = GridControl7.DataSource

        For Each rr As DataRow In dati.Rows
            If rr.Item("tipooggetto") <> "Table" Then
                ' Both tests compare against the focused row, so rows of other permission types
                ' stay as they are.
                If rr.Item("tipopermesso") = r.Item("tipopermesso") And InStr(rr.Item("nome"), "(" & r.Item("nome") & ")") > 0 Then
                    rr.Item("valore") = r.Item("valore")
                End If
            End If
        Next

        GridControl7.DataSource = dati
    End Sub

    ''' <summary>
    ''' Performs the same propagation as BarButtonItem29 as soon as the checked combo changes on a
    ''' Table row. Non-table rows only update themselves.
    ''' </summary>
    Private Sub RepositoryItemCheckedComboBoxEdit1_EditValueChanged(sender As Object, e As EventArgs) Handles RepositoryItemCheckedComboBoxEdit1.EditValueChanged
        Dim i As String = CType(sender, CheckedComboBoxEdit).EditValue

        Dim r As DataRow = GridView7.GetDataRow(GridView7.FocusedRowHandle)
        If Not IsNothing(r) Then
            r.Item("valore") = i

            If r.Item("tipooggetto") = "Table" Then
                ' Wrapping the bulk change makes the grid refresh once, not once per row.
                GridView7.BeginDataUpdate()

                Dim dati As DataTable = GridControl7.DataSource

                For Each rr As DataRow In dati.Rows
                    If rr.Item("tipooggetto") <> "Table" Then
                        If rr.Item("tipopermesso") = r.Item("tipopermesso") And InStr(rr.Item("nome"), "(" & r.Item("nome") & ")") > 0 Then
                            rr.Item("valore") = r.Item("valore")
                        End If
                    End If
                Next

                GridView7.EndDataUpdate()
            End If
        End If
    End Sub

    Private Sub BarButtonItem30_ItemClick(sender As Object, e As ItemClickEventArgs)

    End Sub

    ''' <summary>
    ''' Values run from 1 to 5 in declared order. No member equals 0, so an unassigned TipoBlocco
    ''' matches no named value.
    ''' </summary>
    Public Enum TipoBlocco
        InizioReport = 1
        InizioPagina = 2
        Dettagli = 3
        FinePagina = 4
        FineReport = 5
    End Enum
End Class
