' Handles a group of actions on the template form: word-by-word translation of the script text, a
' right-click menu offering stored translations for the selected text, and restoring the print
' blocks and script from the Tag values of StampaAttuale and ScriptAttuale. It also covers JSON
' views for double-clicked rows in three grids, bulk marking of grid rows for deletion, editing
' the seed label, and comparing local tables, fields and sync rows with the official template for
' that seed. The translation, the popup and the comparison all read the local database through
' MMain.NT.Tabella, with CONVAP applied to every value placed inside a quoted SQL literal. The
' comparison first clears the ccompa, compa and scompa columns of the DataTables behind
' GridControl3, 4 and 5. It then fills them for rows whose gguid matches an entry in the
' template's zip, and finally rebinds the tables.
Imports TXTextControl
Imports DevExpress.XtraEditors
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Text.RegularExpressions
Imports Newtonsoft
Imports Ionic.Zip
Imports System.Security.Cryptography
Imports System.Drawing.Imaging
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo

Partial Friend Class FTemplate
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Asks for a Yes/No confirmation, then replaces each dictionary word in the RC text with its
    ''' translation for the language chosen in ComboBoxEdit1. All work is done on the copy r, and RC
    ''' is assigned only after every row is processed, so an exception leaves RC untouched.
    ''' </summary>
    Private Sub BarButtonItem18_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem18.ItemClick
        'traduci
        Try
            ' Without a language there is nothing to filter the translations table by, so the
            ' action stops before the confirmation.
            If ComboBoxEdit1.Text = "" Then
                MMain.FM.VisualizzaErrore("Select language")
                Exit Sub
            End If
            If MsgBox("Translate script?", vbQuestion + vbYesNo, NomeProgramma) = vbNo Then
                Exit Sub
            End If
            Dim r As String = RC.Text
            ' Entries come in descending word order, which puts a longer entry before any entry
            ' that is its prefix. For example, "Tot amount" is translated before "Tot" could
            ' replace part of it.
            For Each riga As DataRow In MMain.NT.Tabella("SELECT * FROM translations WHERE [language]='" & MMain.NT.CONVAP(ComboBoxEdit1.Text) & "' order by [word] DESC", Nothing).Rows
                ' Rows with an empty word or translation are skipped.
                If riga("word") <> "" And riga("translation") <> "" Then
                    ' Only whole words followed by a space or a period, or wrapped in double
                    ' quotes, are replaced, so a word at the very end of the text stays
                    ' untranslated.
                    r = Regex.Replace(r, "(?<!\w)" & Regex.Escape(riga("word") & " "), Replace(riga("translation") & " ", "$", "$$"))
                    r = Regex.Replace(r, "(?<!\w)" & Regex.Escape(riga("word") & "."), Replace(riga("translation") & ".", "$", "$$"))
                    r = Replace(r, " " & riga("word") & " ", " " & riga("translation") & " ")
                    ' The quoted form uses a literal Replace and catches a word enclosed in double
                    ' quotes, which the space and period patterns miss because a quote follows the
                    ' word.
                    r = Replace(r, """" & riga("word") & """", """" & riga("translation") & """")
                End If
            Next
            RC.Text = r
        Catch ex As Exception
            ' The confirmation message is skipped on error.
            MMain.FM.VisualizzaErrore(ex.Message)
            Exit Sub
        End Try
        MMain.FM.VisualizzaConferma("Script translated")
    End Sub

    ''' <summary>
    ''' A right-click on RC builds a popup from the selected text. It adds one "Translate -&gt;"
    ''' item per stored translation of that text in the chosen language, or a single "New
    ''' Translation" item when none is found. The item tags pass "TRADUZIONES" or "NTRADUZIONES",
    ''' this form and, for existing entries, the translation to MMain.PremoBottonePOP.
    ''' </summary>
    Private Sub RC_MouseClick(sender As Object, e As MouseEventArgs) Handles RC.MouseClick
        If e.Button = MouseButtons.Right Then
            ' Old popup entries are cleared first, even when the check below then stops for a
            ' missing language.
            MMain.FM.ResettaPopMenu()
            If ComboBoxEdit1.Text = "" Then
                MMain.FM.VisualizzaErrore("Select language")
                Exit Sub
            End If
            If RC.Selection.Text <> "" Then
                Dim trovato As Boolean = False
                For Each riga As DataRow In MMain.NT.Tabella("SELECT * FROM translations WHERE [language]='" & MMain.NT.CONVAP(ComboBoxEdit1.Text) & "' and [word]='" & MMain.NT.CONVAP(RC.Selection.Text) & "'", Nothing).Rows
                    ' Only rows whose word equals the selection under VB string comparison add an
                    ' item, whatever the SQL filter returned.
                    If riga("word") = RC.Selection.Text Then
                        AddHandler MMain.FM.AggiungiVocePopMenu("Translate -> " & riga("translation"), {"TRADUZIONES", Me, riga("translation")}, My.Resources.Resources.scissors32, True).ItemClick, AddressOf MMain.PremoBottonePOP
                        trovato = True
                    End If
                Next
                If Not trovato Then
                    AddHandler MMain.FM.AggiungiVocePopMenu("New Translation", {"NTRADUZIONES", Me}, My.Resources.Resources.scissors32, True).ItemClick, AddressOf MMain.PremoBottonePOP
                End If
                ' The popup opens at the cursor's screen position only if at least one item was
                ' added.
                If MMain.FM.BottoniMenuPop.Count > 0 Then
                    MMain.FM.PM.AddItems(MMain.FM.BottoniMenuPop.ToArray)
                    MMain.FM.PM.ShowPopup(Control.MousePosition)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, reloads every editor block from the saved print in StampaAttuale.Tag(1)
    ''' and re-enables the print toolbar buttons, including this one.
    ''' </summary>
    Private Sub BarButtonItem19_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem19.ItemClick
        If MsgBox("Restore Print?", vbQuestion + vbYesNo, NomeProgramma) = vbNo Then
            Exit Sub
        End If
        Try
            ' Tag(1) holds the saved print as a dictionary whose "blocchi" list carries base64 bytes
            ' in the editor's internal format in "corpo", as selection and save use them.
            Dim nc = CType(StampaAttuale.Tag(1), Dictionary(Of String, Object))
            ' The n-th entry of "blocchi" goes into Blocchi(n), so the saved order must match the
            ' block order on the form.
            Dim blocchicont As Integer = 0
            For Each s As Newtonsoft.Json.Linq.JObject In nc("blocchi")
                Dim doc As Byte() = Convert.FromBase64String(s("corpo").ToString)
                ' Clearing before Load makes the saved content replace the block instead of adding
                ' to it.
                Blocchi(blocchicont).Testo.ResetContents()
                Blocchi(blocchicont).Testo.Load(doc, BinaryStreamType.InternalFormat)
                Blocchi(blocchicont).Testo.Enabled = True
                blocchicont += 1
            Next
            BarButtonItem6.Enabled = True
            BarButtonItem2.Enabled = True
            BarButtonItem11.Enabled = True
            BarButtonItem17.Enabled = True
            BarButtonItem19.Enabled = True
        Catch ex As Exception
            ' The failure is recorded in the shared Errore fields with code "1" before it is
            ' shown.
            Errore.CodiceErrore = "1"
            Errore.MessaggioErrore = ex.Message
            MMain.FM.VisualizzaErrore(Errore.MessaggioErrore)
            Exit Sub
        End Try
        MMain.FM.VisualizzaConferma("Print restore")
    End Sub

    ''' <summary>
    ''' Puts the saved script text from ScriptAttuale.Tag(1) back into RC and re-enables the script
    ''' buttons, including translate (BarButtonItem18) and this one.
    ''' </summary>
    Private Sub BarButtonItem20_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem20.ItemClick
        If MsgBox("Restore script?", vbQuestion + vbYesNo, NomeProgramma) = vbNo Then
            Exit Sub
        End If
        Try
            RC.Enabled = True
            RC.Text = ScriptAttuale.Tag(1)
            BarButtonItem15.Enabled = True
            BarButtonItem16.Enabled = True
            BarButtonItem18.Enabled = True
            BarButtonItem20.Enabled = True
        Catch ex As Exception
            Errore.CodiceErrore = "1"
            Errore.MessaggioErrore = ex.Message
            MMain.FM.VisualizzaErrore(Errore.MessaggioErrore)
            Exit Sub
        End Try
        MMain.FM.VisualizzaConferma("Script restored")
    End Sub

    ''' <summary>
    ''' A left double-click on a data cell opens the row's JSON through VisualizzaJSONTabella.
    ''' Clicks on headers, empty space or the filter row do nothing.
    ''' </summary>
    Private Sub GridView3_DoubleClick(sender As Object, e As EventArgs) Handles GridView3.DoubleClick
        Dim ea = CType(e, DXMouseEventArgs)
        Dim gv = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)
        Dim info As GridHitInfo = gv.CalcHitInfo(ea.Location)
        If info.InRowCell AndAlso ea.Button = MouseButtons.Left Then
            ' The auto filter row has a handle but no data row to show.
            If GridView3.IsFilterRow(info.RowHandle) Then
                Exit Sub
            End If
            Dim riga As DataRow = gv.GetDataRow(info.RowHandle)
            ' A handle with no DataRow behind it, such as a group row, is ignored.
            If IsNothing(riga) Then
                Exit Sub
            End If
            VisualizzaJSONTabella(riga)
        End If
        info = Nothing
    End Sub

    ''' <summary>
    ''' Same hit test as GridView3, but the row goes to VisualizzaJSONCampo.
    ''' </summary>
    Private Sub GridView4_DoubleClick(sender As Object, e As EventArgs) Handles GridView4.DoubleClick
        Dim ea = CType(e, DXMouseEventArgs)
        Dim gv = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)
        Dim info As GridHitInfo = gv.CalcHitInfo(ea.Location)
        If info.InRowCell AndAlso ea.Button = MouseButtons.Left Then
            If GridView4.IsFilterRow(info.RowHandle) Then
                Exit Sub
            End If
            Dim riga As DataRow = gv.GetDataRow(info.RowHandle)
            If IsNothing(riga) Then
                Exit Sub
            End If
            VisualizzaJSONCampo(riga)
        End If
        info = Nothing
    End Sub

    ''' <summary>
    ''' Same hit test as GridView3, but the row goes to VisualizzaJSONRiga.
    ''' </summary>
    Private Sub GridView5_DoubleClick(sender As Object, e As EventArgs) Handles GridView5.DoubleClick
        Dim ea = CType(e, DXMouseEventArgs)
        Dim gv = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)
        Dim info As GridHitInfo = gv.CalcHitInfo(ea.Location)
        If info.InRowCell AndAlso ea.Button = MouseButtons.Left Then
            If GridView5.IsFilterRow(info.RowHandle) Then
                Exit Sub
            End If
            Dim riga As DataRow = gv.GetDataRow(info.RowHandle)
            If IsNothing(riga) Then
                Exit Sub
            End If
            VisualizzaJSONRiga(riga)
        End If
        info = Nothing
    End Sub

    ''' <summary>
    ''' Sets "elimina" to True on every row the view currently shows, so rows hidden by a filter
    ''' stay unmarked. CloseEditor and PostEditor first commit a pending cell edit so it is not
    ''' lost. BeginDataUpdate and EndDataUpdate wrap the loop so the grid refreshes once.
    ''' </summary>
    Private Sub BarButtonItem21_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem21.ItemClick
        Try
            GridView3.CloseEditor()
            GridView3.PostEditor()
            GridView3.BeginDataUpdate()
            Dim t As DataTable = GridControl3.DataSource
            ' The last value of I, equal to RowCount, yields no DataRow and is passed over by the
            ' Nothing check.
            For I As Integer = 0 To GridView3.RowCount
                Dim riga As DataRow = GridView3.GetDataRow(I)
                If Not IsNothing(riga) Then
                    riga("elimina") = True
                End If
            Next
            GridControl3.DataSource = t
            GridView3.EndDataUpdate()
        Catch ex As Exception
            MMain.FM.VisualizzaErrore(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same bulk marking as BarButtonItem21, applied to GridView4 and its table.
    ''' </summary>
    Private Sub BarButtonItem22_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem22.ItemClick
        Try
            GridView4.CloseEditor()
            GridView4.PostEditor()
            GridView4.BeginDataUpdate()
            Dim t As DataTable = GridControl4.DataSource
            For I As Integer = 0 To GridView4.RowCount
                Dim riga As DataRow = GridView4.GetDataRow(I)
                If Not IsNothing(riga) Then
                    riga("elimina") = True
                End If
            Next
            GridControl4.DataSource = t
            GridView4.EndDataUpdate()
        Catch ex As Exception
            MMain.FM.VisualizzaErrore(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same bulk marking as BarButtonItem21, applied to GridView5 and its table.
    ''' </summary>
    Private Sub BarButtonItem23_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem23.ItemClick
        Try
            GridView5.CloseEditor()
            GridView5.PostEditor()
            GridView5.BeginDataUpdate()
            Dim t As DataTable = GridControl5.DataSource
            For I As Integer = 0 To GridView5.RowCount
                Dim riga As DataRow = GridView5.GetDataRow(I)
                If Not IsNothing(riga) Then
                    riga("elimina") = True
                End If
            Next
            GridControl5.DataSource = t
            GridView5.EndDataUpdate()
        Catch ex As Exception
            MMain.FM.VisualizzaErrore(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the seed that BarButtonItem25 uses to find the official template, stored in upper case,
    ''' so "ab12" becomes "AB12". Cancel returns an empty string, and an empty answer keeps the
    ''' current seed.
    ''' </summary>
    Private Sub BarButtonItem24_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem24.ItemClick
        Dim Risposta As String = InputBox("Insert new seed", NomeProgramma, Label2.Text)
        If Risposta <> "" Then
            Label2.Text = UCase(Risposta)
        End If
    End Sub

    ''' <summary>
    ''' Strips the "tid" and "ind" keys from the JSON object itself, so comparisons in
    ''' BarButtonItem25 ignore them. TryGetValue with Nothing only tests whether each key is
    ''' present.
    ''' </summary>
    Private Sub toglichiavi(ByRef valori As Newtonsoft.Json.Linq.JObject)
        If valori.TryGetValue("tid", Nothing) Then
            valori.Remove("tid")
        End If
        If valori.TryGetValue("ind", Nothing) Then
            valori.Remove("ind")
        End If
    End Sub

    ''' <summary>
    ''' Marks how each local table, field and sync row differs from the official template whose seed
    ''' equals Label2. In ccompa, 0 means no matching gguid in the template, 1 means equal bodies
    ''' and 2 means different bodies. For tables only, 3 means the table name differs. compa
    ''' receives the template entry's full JSON.
    ''' </summary>
    Private Sub BarButtonItem25_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem25.ItemClick
        Try
            Dim tPredef As DataTable = MMain.NT.Tabella("SELECT * FROM [template]", Nothing)
            ' An empty template table means no data was downloaded, which is reported apart from a
            ' seed with no match.
            If tPredef.Rows.Count = 0 Then
                MMain.FM.VisualizzaErrore("Download data first!")
                Exit Sub
            End If
            ' When several templates share the seed, only the first row is used.
            tPredef = MMain.NT.Tabella("SELECT * FROM [template] WHERE [seed]='" & MMain.NT.CONVAP(Label2.Text) & "'", Nothing)
            If tPredef.Rows.Count = 0 Then
                MMain.FM.VisualizzaErrore("There is no official template with this seed")
                Exit Sub
            End If

            ' The "body" column holds the template as zip bytes, opened from memory.
            Dim zipaperto As ZipFile = ZipFile.Read(New IO.MemoryStream(CType(tPredef.Rows(0)("body"), Byte())))

            Dim nc As Dictionary(Of String, Object) = Nothing

            Dim ze As ZipEntry

            ' Pending edits in the three grids are committed first so the comparison reads current
            ' values.
            GridView3.CloseEditForm()
            GridView3.PostEditor()

            GridView4.CloseEditForm()
            GridView4.PostEditor()

            GridView5.CloseEditForm()
            GridView5.PostEditor()

            ' Non-deleted rows are reset before matching, since reading a deleted row's fields
            ' raises an exception. Tables get scompa "N" while fields and rows get "". An
            ' unmatched table therefore keeps "N" and ccompa 0.
            Dim tabelle As DataTable = GridControl3.DataSource

            For Each riga As DataRow In tabelle.Rows
                If riga.RowState <> DataRowState.Deleted Then
                    riga("ccompa") = 0
                    riga("compa") = ""
                    riga("scompa") = "N"
                End If
            Next

            Dim campi As DataTable = GridControl4.DataSource

            For Each riga As DataRow In campi.Rows
                If riga.RowState <> DataRowState.Deleted Then
                    riga("ccompa") = 0
                    riga("compa") = ""
                    riga("scompa") = ""
                End If
            Next

            Dim righe As DataTable = GridControl5.DataSource

            For Each riga As DataRow In righe.Rows
                If riga.RowState <> DataRowState.Deleted Then
                    riga("ccompa") = 0
                    riga("compa") = ""
                    riga("scompa") = ""
                End If
            Next

            ' Only the entry named estrazione.txt is read. Its UTF-8 JSON becomes a dictionary
            ' whose "tables", "fields" and "sync_box" values are arrays of JObject, and each
            ' missing key is skipped.
            For Each ze In zipaperto
                If ze.FileName = "estrazione.txt" Then
                    Dim m As New MemoryStream
                    ze.Extract(m)
                    nc = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(System.Text.Encoding.UTF8.GetString(m.ToArray))
                    If nc.ContainsKey("tables") Then
                        For Each v As Newtonsoft.Json.Linq.JObject In nc("tables")
                            ' vmodificato is serialized before toglichiavi, so compa keeps the
                            ' template entry with tid and ind still in it.
                            Dim vmodificato As String = Newtonsoft.Json.JsonConvert.SerializeObject(v)
                            toglichiavi(v)
                            For Each r As DataRow In tabelle.Rows
                                If r.RowState <> DataRowState.Deleted Then
                                    If r("gguid") = v("gguid").ToString Then
                                        ' The local body in "corpo" is parsed and stripped the
                                        ' same way. Both sides are then compared as serialized
                                        ' text, so the same values in a different key order count
                                        ' as different.
                                        Dim corpoLocale As Newtonsoft.Json.Linq.JObject = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Newtonsoft.Json.Linq.JObject)(CStr(r("corpo")))
                                        toglichiavi(corpoLocale)
                                        Dim TestoUno As String = Newtonsoft.Json.JsonConvert.SerializeObject(v)
                                        Dim TestoDue As String = Newtonsoft.Json.JsonConvert.SerializeObject(corpoLocale)
                                        ' For tables, 1 with "=" means equal and 2 with "!=" means
                                        ' different. A tabella that differs from the template's
                                        ' tablename overrides either with 3 and "!!". For example,
                                        ' an identical body with "orders" against "order" ends as
                                        ' 3.
                                        If TestoUno = TestoDue Then
                                            r("ccompa") = 1
                                            r("scompa") = "="
                                        Else
                                            r("ccompa") = 2
                                            r("scompa") = "!="
                                        End If
                                        If r("tabella") <> v("tablename").ToString Then
                                            r("ccompa") = 3
                                            r("scompa") = "!!"
                                        End If
                                        r("compa") = vmodificato
                                    End If
                                End If
                            Next
                        Next
                    End If
                    If nc.ContainsKey("fields") Then
                        For Each v As Newtonsoft.Json.Linq.JObject In nc("fields")
                            Dim vmodificato As String = Newtonsoft.Json.JsonConvert.SerializeObject(v)
                            toglichiavi(v)
                            For Each r As DataRow In campi.Rows
                                If r.RowState <> DataRowState.Deleted Then
                                    ' Fields are matched by gguid like tables, but only ccompa and
                                    ' compa are set, and scompa stays "" from the reset.
                                    If r("gguid") = v("gguid").ToString Then
                                        Dim corpoLocale As Newtonsoft.Json.Linq.JObject = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Newtonsoft.Json.Linq.JObject)(CStr(r("corpo")))
                                        toglichiavi(corpoLocale)
                                        Dim TestoUno As String = Newtonsoft.Json.JsonConvert.SerializeObject(v)
                                        Dim TestoDue As String = Newtonsoft.Json.JsonConvert.SerializeObject(corpoLocale)
                                        If TestoUno = TestoDue Then
                                            r("ccompa") = 1
                                        Else
                                            r("ccompa") = 2
                                        End If
                                        r("compa") = vmodificato
                                    End If
                                End If
                            Next
                        Next
                    End If
                    If nc.ContainsKey("sync_box") Then
                        For Each v As Newtonsoft.Json.Linq.JObject In nc("sync_box")
                            Dim vmodificato As String = Newtonsoft.Json.JsonConvert.SerializeObject(v)
                            toglichiavi(v)
                            For Each r As DataRow In righe.Rows
                                If r.RowState <> DataRowState.Deleted Then
                                    ' Sync rows in the GridControl5 table follow the same rules as
                                    ' fields.
                                    If r("gguid") = v("gguid").ToString Then
                                        Dim corpoLocale As Newtonsoft.Json.Linq.JObject = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Newtonsoft.Json.Linq.JObject)(CStr(r("corpo")))
                                        toglichiavi(corpoLocale)
                                        Dim TestoUno As String = Newtonsoft.Json.JsonConvert.SerializeObject(v)
                                        Dim TestoDue As String = Newtonsoft.Json.JsonConvert.SerializeObject(corpoLocale)
                                        If TestoUno = TestoDue Then
                                            r("ccompa") = 1
                                        Else
                                            r("ccompa") = 2
                                        End If
                                        r("compa") = vmodificato
                                    End If
                                End If
                            Next
                        Next
                    End If
                End If
            Next

            ' The modified tables are rebound so the three grids show the new comparison values.
            GridControl3.DataSource = tabelle
            GridControl4.DataSource = campi
            GridControl5.DataSource = righe

            ' GridColumn11 is made visible once the comparison has filled the columns.
            GridColumn11.Visible = True
        Catch ex As Exception
            MMain.FM.VisualizzaErrore(ex.Message)
        End Try
    End Sub
End Class
