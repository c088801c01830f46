' Fills the form's four comparison grids from the shared dictionaries and the file list, exports
' the loaded template as a .nios4 zip package, and edits scripts and prints picked from two
' accordion menus. CaricaRighe turns righetabelle, righecampi, righesyncbox and ElencoFile into
' rows whose compare columns start empty, so the RowCellStyle handlers leave them uncoloured until
' ccompa is set elsewhere. Export asks CreaPacchetto for the package dictionary, adds the
' ElencoFile records under "file", and writes it as JSON to estrazione.txt in PercorsoTemp. It
' then zips that file with every distinct attached file. Clicking a print loads its base64 blocks
' into the Blocchi editors, and the save button writes the editors back into the same JObjects in
' the same order.
Imports System.IO
Imports DevExpress.XtraGrid.Views.Grid
Imports FastColoredTextBoxNS
Imports Ionic.Zip
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports TXTextControl

Partial Friend Class FTemplate
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Removing this form first makes Count reflect the remaining template forms, so BarButtonItem4
    ''' and BarButtonItem5 are hidden only when the last one closes.
    ''' </summary>
    Private Sub FTemplate_Closed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Closed
        FM.ListaForm.Remove(Me)
        If FM.ListaForm.Count = 0 Then
            FM.BarButtonItem4.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
            FM.BarButtonItem5.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        End If
    End Sub

    ''' <summary>
    ''' Each grid's DataTable is cleared and refilled, so repeated calls never duplicate rows; the
    ''' compare columns are reset to "", 0 and "" each time.
    ''' </summary>
    Public Sub CaricaRighe()

        Dim dtabelle As DataTable = GridControl3.DataSource
        dtabelle.Rows.Clear()

        ' Keys are copied into a list before iterating, and each key becomes the row's table name.
        Dim kr As List(Of String) = New List(Of String)(righetabelle.Keys)
        For Each k In kr

            Dim r = dtabelle.NewRow()
            r("elimina") = False
            r("tabella") = k
            r("gguid") = righetabelle(k)("gguid")
            r("compa") = ""
            r("ccompa") = 0
            r("scompa") = ""
            r("corpo") = righetabelle(k)("corpo")

            dtabelle.Rows.Add(r)

        Next

        Dim dcampi As DataTable = GridControl4.DataSource
        dcampi.Rows.Clear()

        kr = New List(Of String)(righecampi.Keys)
        For Each k In kr
            Dim rr = dcampi.NewRow()
            rr("elimina") = False
            ' Field keys have the form "table|field", so a key such as "orders|total" gives
            ' tabella "orders" and campo "total"; a key without "|" makes ss(1) throw.
            Dim ss = Split(k, "|")
            rr("tabella") = ss(0)
            rr("campo") = ss(1)
            rr("compa") = ""
            rr("ccompa") = 0
            rr("gguid") = righecampi(k)("gguid")
            rr("corpo") = righecampi(k)("corpo")
            rr("scompa") = ""
            dcampi.Rows.Add(rr)
        Next


        Dim dsyncbox As DataTable = GridControl5.DataSource
        dsyncbox.Rows.Clear()


        Dim ks As List(Of String) = New List(Of String)(righesyncbox.Keys)
        For Each k In ks
            Dim rs = dsyncbox.NewRow
            ' Sync-box keys carry three parts, "table|gguid|command", and the dictionary value is
            ' stored both as valori and as corpo.
            Dim ss = Split(k, "|")
            rs("elimina") = False
            rs("tabella") = ss(0)
            rs("gguid") = ss(1)
            rs("comando") = ss(2)
            rs("valori") = righesyncbox(k)
            rs("corpo") = righesyncbox(k)
            rs("compa") = ""
            rs("ccompa") = 0
            rs("scompa") = ""
            dsyncbox.Rows.Add(rs)
        Next


        Dim DT_FileUnici As DataTable = CType(GridControl8.DataSource, DataTable)
        DT_FileUnici.Rows.Clear()

        ' Only the file-name part returned by SmontaPercorso goes into the grid, not the full
        ' stored path.
        For Each d As Dictionary(Of String, Object) In ElencoFile
            Dim r As DataRow = DT_FileUnici.NewRow
            r("gguidrecord") = d("gguidrec")
            r("tablename") = d("tablename")
            r("fieldname") = d("fieldname")
            r("gguidrif") = d("gguidrif")
            Dim df As DatPercorsoFile = SmontaPercorso(d("filename"))
            r("filename") = df.NomeFileCompleto

            ' "xxx" holds the local path of the attached file; it is read only for a preview.
            If d.ContainsKey("xxx") Then
                Try
                    Dim fi As FileInfo = New FileInfo(d("xxx"))
                    ' The extension check ignores case, so ".PNG" matches; any read error is
                    ' swallowed and the row is still added without an image.
                    If LCase(fi.Extension) = ".png" Or LCase(fi.Extension) = ".jpg" Then
                        'sistema l'anteprima

                        Dim imm As Byte() = File.ReadAllBytes(d("xxx"))
                        r("image") = imm

                    End If
                Catch ex As Exception

                End Try

            End If

            DT_FileUnici.Rows.Add(r)

        Next

        GridControl3.DataSource = dtabelle
        GridControl4.DataSource = dcampi
        GridControl5.DataSource = dsyncbox
        GridControl8.DataSource = DT_FileUnici
        ' The column is hidden after every load, whatever the data.
        GridColumn11.Visible = False

    End Sub

    ''' <summary>
    ''' Exports the template as a .nios4 zip whose root holds estrazione.txt plus the attached
    ''' files; any exception ends in an error message, and nothing is saved after it.
    ''' </summary>
    Private Sub BarButtonItem1_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem1.ItemClick
        Try

            If PercorsoPacchetto = "" Then FM.VisualizzaErrore("No package to export") : Exit Sub

            Dim d As CNT.DatPercorsoFile = NT.SmontaPercorso(PercorsoPacchetto)

            Dim idtemplate As Integer = 0
            ' The id is looked up by matching s(1) against Label1.Text; if nothing matches,
            ' idtemplate stays 0 and is still passed on.
            For Each s In SuperSemi
                If s(1) = Label1.Text Then
                    idtemplate = s(0) : Exit For
                End If
            Next

            Dim SFD As New SaveFileDialog

            SFD.Filter = "Package Nios4 (*.nios4)|*.nios4"
            SFD.Title = "Select package name"
            SFD.InitialDirectory = d.PercorsoFile
            ' The dialog defaults to the loaded package's folder and base name, so a package named
            ' "demo" is offered as "demo.nios4".
            SFD.FileName = d.NomeFile & ".nios4"
            If SFD.ShowDialog = Windows.Forms.DialogResult.OK And SFD.FileName <> "" Then

                ' This runs before CreaPacchetto and before estrazione.txt is written into
                ' PercorsoTemp.
                NT.SvuotaTEMP()
                Dim v = CreaPacchetto(Me, idtemplate, ComboBoxEdit1.Text)
                If IsNothing(v) Then MsgBox(Errore.MessaggioErrore, vbCritical, NomeProgramma) : Exit Sub

                ' Any "file" entry from CreaPacchetto is replaced by the ElencoFile records; with
                ' an empty ElencoFile the package has no "file" key at all.
                If v.ContainsKey("file") Then v.Remove("file")
                If ElencoFile.Count > 0 Then
                    v.Add("file", New List(Of Object))
                    For Each d2 As Dictionary(Of String, Object) In ElencoFile
                        Dim DD As New Dictionary(Of String, Object)
                        ' Each record field is converted explicitly: tid to Double, arc and type
                        ' to Integer, the rest to strings; a missing key throws and is reported by
                        ' the outer handler.
                        DD.Add("gguid", d2("gguid").ToString)
                        DD.Add("tid", CDbl(d2("tid")))
                        DD.Add("uta", d2("uta").ToString)
                        DD.Add("ut", d2("ut").ToString)
                        DD.Add("arc", CInt(d2("arc")))
                        DD.Add("tablename", d2("tablename").ToString)
                        DD.Add("fieldname", d2("fieldname").ToString)
                        DD.Add("gguidrec", d2("gguidrec").ToString)
                        DD.Add("gguidrif", d2("gguidrif").ToString)
                        DD.Add("type", CInt(d2("type")))
                        DD.Add("filename", d2("filename").ToString)
                        v("file").add(DD)
                    Next
                End If

                If IsNothing(v) Then FM.VisualizzaErrore(Errore.MessaggioErrore) : Exit Sub
                Dim jsS As String = JsonConvert.SerializeObject(v)
                File.WriteAllText(PercorsoTemp & "estrazione.txt", jsS)

                Dim chiavi As New List(Of String)

                ' chiavi holds the source paths already added, so a file referenced by several
                ' records goes into the zip once, at the archive root.
                Using zipped As New ZipFile
                    zipped.AddFile(PercorsoTemp & "estrazione.txt", "")
                    For Each d2 As Dictionary(Of String, Object) In ElencoFile
                        If Not chiavi.Contains(d2("xxx")) Then
                            zipped.AddFile(d2("xxx"), "")
                            chiavi.Add(d2("xxx"))
                        End If
                    Next
                    zipped.Password = "dif33"
                    zipped.Save(SFD.FileName)
                End Using

                FM.VisualizzaConferma("Package created")

            End If

        Catch ex As Exception
            FM.VisualizzaErrore(ex.Message)
        End Try


    End Sub


    ''' <summary>
    ''' Only the clicked element is bolded in all three appearance states, after every element is
    ''' reset to regular.
    ''' </summary>
    Private Sub AccordionControl2_ElementClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.Navigation.ElementClickEventArgs) Handles AccordionControl2.ElementClick

        For Each elemento In AccordionControl2.Elements
            elemento.Appearance.Normal.Font = New Font(elemento.Appearance.Normal.Font.Name, elemento.Appearance.Normal.Font.Size, FontStyle.Regular)
            elemento.Appearance.Pressed.Font = New Font(elemento.Appearance.Normal.Font.Name, elemento.Appearance.Normal.Font.Size, FontStyle.Regular)
            elemento.Appearance.Hovered.Font = New Font(elemento.Appearance.Normal.Font.Name, elemento.Appearance.Normal.Font.Size, FontStyle.Regular)
        Next

        e.Element.Appearance.Normal.Font = New Font(e.Element.Appearance.Normal.Font.Name, e.Element.Appearance.Normal.Font.Size, FontStyle.Bold)
        e.Element.Appearance.Pressed.Font = New Font(e.Element.Appearance.Normal.Font.Name, e.Element.Appearance.Normal.Font.Size, FontStyle.Bold)
        e.Element.Appearance.Hovered.Font = New Font(e.Element.Appearance.Normal.Font.Name, e.Element.Appearance.Normal.Font.Size, FontStyle.Bold)

        ' Tag(1) holds the script text; if reading it fails, the four script buttons keep their
        ' previous state.
        ScriptAttuale = e.Element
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
            FM.VisualizzaErrore(Errore.MessaggioErrore)
        End Try
    End Sub

    ''' <summary>
    ''' Marks the clicked print and loads its blocks, in order, into the Blocchi editors.
    ''' </summary>
    Private Sub AccordionControl1_ElementClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.Navigation.ElementClickEventArgs) Handles AccordionControl1.ElementClick


        For Each elemento In AccordionControl1.Elements
            elemento.Appearance.Normal.Font = New Font(elemento.Appearance.Normal.Font.Name, elemento.Appearance.Normal.Font.Size, FontStyle.Regular)
            elemento.Appearance.Pressed.Font = New Font(elemento.Appearance.Normal.Font.Name, elemento.Appearance.Normal.Font.Size, FontStyle.Regular)
            elemento.Appearance.Hovered.Font = New Font(elemento.Appearance.Normal.Font.Name, elemento.Appearance.Normal.Font.Size, FontStyle.Regular)
        Next

        e.Element.Appearance.Normal.Font = New Font(e.Element.Appearance.Normal.Font.Name, e.Element.Appearance.Normal.Font.Size, FontStyle.Bold)
        e.Element.Appearance.Pressed.Font = New Font(e.Element.Appearance.Normal.Font.Name, e.Element.Appearance.Normal.Font.Size, FontStyle.Bold)
        e.Element.Appearance.Hovered.Font = New Font(e.Element.Appearance.Normal.Font.Name, e.Element.Appearance.Normal.Font.Size, FontStyle.Bold)


        StampaAttuale = e.Element
        Try
            Dim g As Dictionary(Of String, Object) = StampaAttuale.Tag(1)
            If g.ContainsKey("blocchi") Then

                ' indice pairs the n-th block with the n-th editor: with three blocks, editors 0–2
                ' are loaded and enabled.
                Dim indice As Integer = 0
                ' Editors the print has no block for stay empty and disabled.
                For i As Integer = 0 To Blocchi.Count - 1
                    Blocchi(i).Testo.ResetContents() : Blocchi(i).Testo.Enabled = False
                Next
                For Each b As JObject In g("blocchi")
                    ' Each block's corpo is base64 of a TX Text Control document in
                    ' InternalFormat; more blocks than editors would throw and be reported by the
                    ' catch.
                    Dim mm As Byte() = Convert.FromBase64String(b("corpo").ToString)
                    Blocchi(indice).Testo.ResetContents()
                    Blocchi(indice).Testo.Load(mm, BinaryStreamType.InternalFormat)
                    Blocchi(indice).Testo.Enabled = True
                    indice = indice + 1
                Next
                ' These buttons are enabled only when the print has blocks; the other branch does
                ' not disable them.
                BarButtonItem6.Enabled = True
                BarButtonItem2.Enabled = True
                BarButtonItem11.Enabled = True

                BarButtonItem17.Enabled = True
                BarButtonItem19.Enabled = True

            Else
                ' Without blocks, only the first five editors are reset and disabled, while the
                ' branch above resets all of Blocchi.
                For i As Integer = 0 To 4
                    Blocchi(i).Testo.ResetContents()
                    Blocchi(i).Testo.Enabled = False
                Next

            End If

        Catch ex As Exception
            Errore.CodiceErrore = "1"
            Errore.MessaggioErrore = ex.Message
            FM.VisualizzaErrore(Errore.MessaggioErrore)
        End Try
    End Sub

    ''' <summary>
    ''' Exposes the backing field _TestoSelezionato without any checks.
    ''' </summary>
    Public Property TestoSelezionato As TextControl
        Get
            Return _TestoSelezionato
        End Get
        Set(value As TextControl)
            _TestoSelezionato = value
        End Set
    End Property

    ''' <summary>
    ''' Blocchi(0) is enabled only after a print with blocks was loaded, so it serves as the "print
    ''' loaded" check.
    ''' </summary>
    Private Sub BarButtonItem2_ItemClick_1(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem2.ItemClick
        If Blocchi(0).Testo.Enabled = False Then FM.VisualizzaErrore("No print to save") : Exit Sub
        If IsNothing(StampaAttuale) Then FM.VisualizzaErrore("Select the print to be modified") : Exit Sub


        Try
            Dim g As Dictionary(Of String, Object) = StampaAttuale.Tag(1)
            Dim indice As Integer = 0
            ' Blocks are written back by position, in the same order they were loaded, so editor n
            ' always replaces block n.
            For Each b As JObject In g("blocchi")
                Dim mm(0) As Byte
                ' The one-element array is only a starting value; the saved document replaces it
                ' before it is base64-encoded.
                Blocchi(indice).Testo.Save(mm, BinaryStreamType.InternalFormat)
                b("corpo") = System.Convert.ToBase64String(mm)
                indice = indice + 1
            Next
            ' The JObjects were changed in place, so g already holds the new bodies when it is
            ' stored back in the tag.
            StampaAttuale.Tag(1) = g


        Catch ex As Exception
            FM.VisualizzaErrore(ex.Message)
            Exit Sub
        End Try
        ' The confirmation appears only when every block was saved, because any exception exits
        ' first.
        FM.VisualizzaConferma("Print updated")
    End Sub

    ''' <summary>
    ''' Row colour follows ccompa: 1 light green, 2 yellow, 3 red, and any other value, such as the
    ''' 0 set by CaricaRighe, keeps the default colour.
    ''' </summary>
    Private Sub GridView3_RowCellStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles GridView3.RowCellStyle
        If GridView3.IsFilterRow(e.RowHandle) Then
            e.Appearance.BackColor = Color.MintCream
            Exit Sub
        End If
        ' Unlike GridView5, this reads the data row without checking it for Nothing.
        If GridView3.GetDataRow(e.RowHandle)("ccompa") = 1 Then
            e.Appearance.BackColor = Color.LightGreen
        Else
            If GridView3.GetDataRow(e.RowHandle)("ccompa") = 2 Then
                e.Appearance.BackColor = Color.Yellow
            Else
                If GridView3.GetDataRow(e.RowHandle)("ccompa") = 3 Then
                    e.Appearance.BackColor = Color.Red
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same ccompa colouring as GridView3, applied to the fields grid.
    ''' </summary>
    Private Sub GridView4_RowCellStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles GridView4.RowCellStyle
        If GridView4.IsFilterRow(e.RowHandle) Then
            e.Appearance.BackColor = Color.MintCream
            Exit Sub
        End If
        If GridView4.GetDataRow(e.RowHandle)("ccompa") = 1 Then
            e.Appearance.BackColor = Color.LightGreen
        Else
            If GridView4.GetDataRow(e.RowHandle)("ccompa") = 2 Then
                e.Appearance.BackColor = Color.Yellow
            Else
                If GridView4.GetDataRow(e.RowHandle)("ccompa") = 3 Then
                    e.Appearance.BackColor = Color.Red
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same colouring for the sync-box grid, but rows with no DataRow behind them are skipped.
    ''' </summary>
    Private Sub GridView5_RowCellStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles GridView5.RowCellStyle
        If GridView5.IsFilterRow(e.RowHandle) Then
            e.Appearance.BackColor = Color.MintCream
            Exit Sub
        End If
        Dim dr As DataRow = GridView5.GetDataRow(e.RowHandle)
        If Not IsNothing(dr) Then
            If dr("ccompa") = 1 Then
                e.Appearance.BackColor = Color.LightGreen
            Else
                If dr("ccompa") = 2 Then
                    e.Appearance.BackColor = Color.Yellow
                Else
                    If dr("ccompa") = 3 Then
                        e.Appearance.BackColor = Color.Red
                    End If
                End If
            End If
        End If

    End Sub

End Class
