' Converts a TX Text Control document into an HTML block and provides small helpers: a path
' splitter, a check on the CampiInfo list, enums, and two wrappers that pass calls on to NT.
' PreparaBloccoHTML works on a scratch copy. It first swaps each text field's text for a GUID and
' each JSON-named image for a numbered replacement bitmap. It then saves the copy as HTML and
' turns those markers back into anchors and img attributes. Both lookups, by GUID text and by
' pixel comparison, depend on the markers coming through the HTML export unchanged.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json

Partial Module MMain

    Public Function PreparaBloccoHTML(FormTemplate As FTemplate, Testo As TXTextControl.TextControl) As String
        Try
            ' The document is copied through a binary save and load into FormTemplate.TestoFinale,
            ' so the caller's Testo is never altered; ResetContents clears any earlier content
            ' first.
            Dim TestoFinale As TXTextControl.TextControl = FormTemplate.TestoFinale
            TestoFinale.ResetContents()

            Dim Dati(0) As Byte
            Testo.Save(Dati, TXTextControl.BinaryStreamType.InternalUnicodeFormat)
            TestoFinale.Load(Dati, TXTextControl.BinaryStreamType.InternalUnicodeFormat)

            Dim Campi As New List(Of Dictionary(Of String, String))
            For k As Integer = 0 To TestoFinale.TextFields.Count - 1
                Dim Campo As TXTextControl.TextField = CType(TestoFinale.TextFields(k), TXTextControl.TextField)
                Dim DatiCampo As New Dictionary(Of String, String)
                ' The GUID becomes the field's visible text, so the field can be found as plain
                ' text in the HTML. A field named Cliente "A" ends up as <a href ="Cliente
                ' &quot;A&quot;"></a> where its text was.
                DatiCampo.Add("gguid", Guid.NewGuid.ToString)
                DatiCampo.Add("e", Campo.Text)
                DatiCampo.Add("d", Replace(Campo.Name, """", "&quot;"))
                Campo.Text = DatiCampo("gguid")
                Campi.Add(DatiCampo)
            Next

            Dim Immagini As New List(Of Object())
            Dim NumImmagine As Integer = 0
            For o As Integer = 0 To TestoFinale.Images.Count - 1
                Dim Immagine As TXTextControl.Image = CType(TestoFinale.Images(o), TXTextControl.Image)
                ' Only images whose Name holds a JSON object are swapped; other images stay as they are.
                If InStr(Immagine.Name, "{") > 0 AndAlso Not IsNothing(JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(Immagine.Name)) Then
                    ' NumImmagine counts only swapped images, so the first JSON-named image gets
                    ' ImmagineRimpiazzo(1), the second gets ImmagineRimpiazzo(2), and so on.
                    NumImmagine += 1
                    ' Location, TextPosition and InsertionMode are read before Remove so the
                    ' replacement can take the same place.
                    Dim PosX As Integer = Immagine.Location.X
                    Dim PosY As Integer = Immagine.Location.Y
                    Dim PosTesto As Integer = Immagine.TextPosition
                    Dim Modo As TXTextControl.ImageInsertionMode = Immagine.InsertionMode
                    TestoFinale.Images.Remove(Immagine)

                    Dim Rimpiazzo As Image = ImmagineRimpiazzo(NumImmagine)
                    Dim NuovaImmagine As New TXTextControl.Image(Rimpiazzo)
                    ' Images placed as characters go back at their text position; all others go
                    ' back at the saved point with their original mode.
                    If Modo <> TXTextControl.ImageInsertionMode.AsCharacter Then
                        TestoFinale.Images.Add(NuovaImmagine, New Point(PosX, PosY), Modo)
                    Else
                        TestoFinale.Images.Add(NuovaImmagine, PosTesto)
                    End If
                    ' Each entry is laid out as 0 = quote-escaped name, 1 = number, 2 =
                    ' replacement bitmap, 3 = original image, 4 = new image. The HTML pass below
                    ' reads these by index.
                    Immagini.Add(New Object() {Replace(Immagine.Name, """", "&quot;"), NumImmagine, Rimpiazzo, Immagine, NuovaImmagine})
                End If
            Next

            Dim Html As String = ""
            TestoFinale.Save(Html, TXTextControl.StringStreamType.HTMLFormat)

            For Each DatiCampo As Dictionary(Of String, String) In Campi
                ' Replace swaps every occurrence of the GUID in the HTML, including any that fall
                ' inside markup.
                Html = Replace(Html, DatiCampo("gguid"), "<a href =""" & DatiCampo("d") & """></a>")
            Next

            If Immagini.Count > 0 Then
                ' The lazy pattern stops each match at the first ">", giving one img tag per
                ' match.
                Dim Rx As New Regex("<img src(.*?)>")
                Dim Trovati As MatchCollection = Rx.Matches(Html)
                For Each Trovato As Match In Trovati
                    ' After splitting on spaces, the second piece is expected to be the src
                    ' attribute. For src="data:image/png;base64,AAA=" the text after the comma is
                    ' AAA=" and dropping the last character leaves AAA=.
                    Dim Parti As String() = Split(Trovato.Value, " ")
                    Dim Base64 As String = Mid(Parti(1), InStr(Parti(1), ",") + 1)
                    Base64 = Mid(Base64, 1, Len(Base64) - 1)
                    Dim ImmagineHtml As Image = Image.FromStream(New MemoryStream(Convert.FromBase64String(Base64)))

                    For Each Voce As Object() In Immagini
                        Dim ImmagineVoce As Image = CType(Voce(2), Image)
                        ' The decoded image is compared against every replacement bitmap through
                        ' StessaImmagine, so a tag that matches none is left as exported.
                        If StessaImmagine(ImmagineHtml, ImmagineVoce) Then
                            Dim Originale As TXTextControl.Image = CType(Voce(3), TXTextControl.Image)
                            Dim Larghezza As Single = Originale.Size.Width
                            Dim Altezza As Single = Originale.Size.Height
                            ' The size comes from the original image, not the placeholder. For
                            ' example, a width of 500 with HorizontalScaling 50 gives 500 / 50 *
                            ' 1.8 = 18.
                            Larghezza = CSng(Math.Round(Larghezza / Originale.HorizontalScaling * 1.8, 0))
                            Altezza = CSng(Math.Round(Altezza / Originale.VerticalScaling * 1.8, 0))

                            Dim Tag As String = Trovato.Value
                            ' The src attribute gives way to field="…" carrying the image's
                            ' escaped name, with "thumb_" removed. Width and height change only
                            ' where the tag holds exactly "24".
                            Tag = Replace(Tag, Parti(1), "field=""" & Replace(CStr(Voce(0)), "thumb_", "") & """")
                            Tag = Replace(Tag, "width=""24""", "width=""" & Larghezza.ToString & """")
                            Tag = Replace(Tag, "height=""24""", "height=""" & Altezza.ToString & """")
                            ' Every identical copy of this tag in the HTML is rewritten at once.
                            Html = Replace(Html, Trovato.Value, Tag)
                        End If
                    Next
                Next
            End If

            Return Html
        Catch ex As Exception
            ' Any failure yields "", with the error in Errore, so callers must treat an empty result as an error.
            Errore.CodiceErrore = "1"
            Errore.MessaggioErrore = ex.Message
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Fills DatPercorsoFile from a single path string. The extension is the text after the last
    ''' dot of the name part, so "C:\a\x.tar.gz" gives folder "C:\a\", name "x.tar" and extension
    ''' "gz".
    ''' </summary>
    Public Function SmontaPercorso(NomeFile As String) As DatPercorsoFile
        Dim Parti(4) As String
        Dim c As Integer

        ' If there is no backslash (or slash, as Mono writes paths), c ends at 0, the name is the whole
        ' string and the folder is "". For "C:\a\b.txt" the folder is "C:\a\" and the name is "b.txt".
        For c = Len(NomeFile) To 1 Step -1
            If Mid(NomeFile, c, 1) = "\" Or Mid(NomeFile, c, 1) = "/" Then Exit For
        Next
        Parti(1) = Mid(NomeFile, c + 1)
        Parti(2) = Left(NomeFile, c)

        For c = Len(Parti(1)) To 1 Step -1
            If Mid(Parti(1), c, 1) = "." Then Exit For
        Next
        ' If there is no dot, c ends at 0, the extension is "" and the name is kept whole. For
        ' ".cfg" the dot is at 1, so the name is "" and the extension is "cfg".
        If c > 0 Then
            Parti(3) = Mid(Parti(1), c + 1)
            Parti(4) = Left(Parti(1), c - 1)
        Else
            Parti(3) = ""
            Parti(4) = Parti(1)
        End If

        Dim Dati As New DatPercorsoFile
        Dati.PercorsoCompleto = NomeFile
        Dati.EstensioneFile = Parti(3)
        Dati.NomeFile = Parti(4)
        Dati.PercorsoFile = Parti(2)
        ' NomeFileCompleto adds the dot back only when an extension exists, so "readme" does not
        ' become "readme.".
        If Dati.EstensioneFile = "" Then
            Dati.NomeFileCompleto = Dati.NomeFile
        Else
            Dati.NomeFileCompleto = Dati.NomeFile & "." & Dati.EstensioneFile
        End If
        Return Dati
    End Function

    ''' <summary>
    ''' Entries in CampiInfo are lowercase. The pair "table|field" is tried first, and only for the
    ''' table info, in any case, is the bare field name also accepted. ("Info", "Data") tries
    ''' "info|data" and then "data"; ("Clienti", "Data") tries only "clienti|data".
    ''' </summary>
    Public Function CampoInfo(NomeTabella As String, NomeCampo As String) As Boolean
        If IsDBNull(NomeTabella) Then
            Return False
        ElseIf IsDBNull(NomeCampo) Then
            Return False
        ElseIf CampiInfo.Contains(LCase(NomeTabella & "|" & NomeCampo)) Then
            Return True
        ElseIf LCase(NomeTabella) <> "info" Then
            Return False
        ElseIf CampiInfo.Contains(LCase(NomeCampo)) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' SmontaPercorso fills this structure. PercorsoFile keeps its trailing separator, and NomeFile
    ''' excludes the extension.
    ''' </summary>
    Public Structure DatPercorsoFile
        Public PercorsoCompleto As String
        Public PercorsoFile As String
        Public NomeFile As String
        Public NomeFileCompleto As String
        Public EstensioneFile As String
    End Structure

    Public Enum TipOggetto
        Nessuno = 0
        NomeTabella = 1
        EtiTabella = 2
        EtiTabellaNuovo = 3
        NomeCampo = 4
        EtichettaCampo = 5
        EtichettaCampoColonna = 6
        Placeholder = 7
        NomeSezione = 8
        NomeGruppoSezione = 9
        NomeRipartitore = 10
        NomeContatore = 11
        NomeArchivio = 12
        NomeCostante = 13
        NomeLista = 14
        NomeStampa = 15
        NomeReport = 16
        NomeGruppoReport = 17
        NomeSchema = 18
        NomeScript = 19
        Home = 20
        TitoloHome = 21
        TestiDashboard = 22
        Valorelista = 23
        StatoDocumento = 24
        LinkGuida = 25
        LinkGuidaMobile = 26
        DescrizioneRipartitore = 27
        NomeSchemaMobile = 28
        NomiPannelli = 29
        TitoloTabella = 30
        SottoTitoloTabella = 31
        AbbinamentoRipartitore = 32
        DescrizioneGruppoDati = 33
        DescrizioneGruppoDatiTabelle = 34
        TestoBottoneBenvenuto = 35
        NomeCategoria = 36
    End Enum

    Public Enum TipoPop
        Normale = 0
        Immagine = 1
        Frame = 2
        Tabella = 3
        CodiceBarre = 4
    End Enum

    ''' <summary>
    ''' The so_fields fieldtype values that the package reading tells apart.
    ''' </summary>
    Public Enum TipoCampi
        SottoTabella = 20
        Lista_Stati = 21
    End Enum

    ' The package loading (MMain.CaricaPacchetto.vb) calls these NT functions without NT.
    Public Function NPAR(Valore As String) As String
        Return NT.NPAR(Valore)
    End Function

    Public Function DECRIPTA(sOut As String, Optional ByVal Chiave As String = "") As String
        Return NT.DECRIPTA(sOut, Chiave)
    End Function

End Module
