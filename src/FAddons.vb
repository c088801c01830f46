Imports System.Net
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.IO
Imports Ionic.Zip
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Navigation

''' <summary>
''' Holds the handler that downloads the addon list, rebuilds the accordion from it and refills the
''' local [addons] table.
''' </summary>
Class FAddons
    Private Sub FAddons_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub PremoBottone(sender As Object, e As ItemClickEventArgs)

    End Sub

    Private Sub BarButtonItem1_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarButtonItem1.ItemClick
        Try

            ' Download ADDONS

            If MsgBox("Download Seed?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, NomeProgramma) = MsgBoxResult.No Then Exit Sub

            ' The table is emptied before the request is sent, so if the download fails or the
            ' server reports an error, the table stays empty.
            NT.EseguiSQL("DELETE FROM [addons]", Nothing)

            Dim risposta As HttpWebResponse = CType(NT.CreaConnessioneHTTP("https://app.addons.example/_master/?action=addons_list&email=" & Uri.EscapeDataString("user@addons.example") & "&password=PASSWORD_PLACEHOLDER").GetResponse(), HttpWebResponse)
            ' The body is read with the system's default text encoding; the nested "addons" value
            ' arrives as a JSON array, which is why it can be looped over as JObject items.
            Dim dati As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(New StreamReader(risposta.GetResponseStream(), System.Text.Encoding.Default).ReadToEnd())

            ' When the server sets "error", its code and message are kept in Errore and shown, and
            ' no element or row is added.
            If CBool(dati("error")) Then
                Me.Cursor = Cursors.Default
                Errore.CodiceErrore = CStr(dati("error_code"))
                Errore.MessaggioErrore = CStr(dati("error_message"))
                FM.VisualizzaErrore(Errore.MessaggioErrore)
                Exit Sub
            End If

            ' Tracks which seeds already have an accordion element: two entries with seed "a" give
            ' one element, named after the first entry.
            Dim seedAggiunti As New List(Of String)
            ' The list is shown anew on every download.
            AccordionControl1.Elements.Clear()

            For Each n As JObject In CType(dati("addons"), IEnumerable)
                Dim seed As String = n("seed").ToString()
                Dim nome As String = n("name").ToString()
                Dim descrizioneBreve As String = n("short_description").ToString()
                Dim descrizione As String = n("description").ToString()
                Dim categoria As String = n("category").ToString()

                If Not seedAggiunti.Contains(seed) Then
                    Dim elemento As AccordionControlElement = AccordionControl1.Elements.Add()
                    elemento.Style = ElementStyle.Item
                    elemento.Text = nome
                    elemento.Appearance.Normal.Font = New Font("Calibri", 11.0!, FontStyle.Bold)
                    elemento.Appearance.Hovered.Font = New Font("Calibri", 11.0!, FontStyle.Bold)
                    elemento.Appearance.Pressed.Font = New Font("Calibri", 11.0!, FontStyle.Bold)
                    seedAggiunti.Add(seed)
                End If

                ' Only entries with a non-empty "file" are stored, and [body] is always written as
                ' NULL. Duplicate seeds can each be inserted.
                If n("file").ToString() <> "" Then
                    Dim sql As String = "INSERT INTO [addons]([nameaddons],[seed],short_description,description,[body],[category]) VALUES ('" & NT.CONVAP(nome) & "','" & NT.CONVAP(seed) & "','" & NT.CONVAP(descrizioneBreve) & "','" & NT.CONVAP(descrizione) & "',NULL,'" & NT.CONVAP(categoria) & "')"
                    NT.EseguiSQL(sql, Nothing)
                End If
            Next
        Catch ex As Exception
            ' A missing key throws on ToString and is shown here like any network error.
            FM.VisualizzaErrore(ex.Message)
        End Try
    End Sub
End Class
