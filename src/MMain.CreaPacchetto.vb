Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports TemplateBuilderN4.MMain.TipOggetto

Partial Module MMain

    ''' <summary>
    ''' Translations of the export being built: "tipo|termine" gives the translation, taken from the
    ''' rows of the translation grid that have one. Empty when no language is chosen.
    ''' </summary>
    Private TraduzioniExport As New Dictionary(Of String, String)

    ''' <summary>
    ''' Builds the package the window holds now; the mirror of CaricaPacchetto(FormTemplate, Template).
    ''' It works on a copy of FormTemplate.Template, so a second export starts again from the package
    ''' as loaded. Prints (each block with its HTML form under "html") and Lua scripts go back into
    ''' sync_box from the accordion elements' Tag, the header values from the data page, conditions
    ''' and actions from their grids, permissions from the permissions grid and categories from
    ''' Permessi; with a language, the translated terms replace the terms at the places the loading
    ''' read them from. On an error it sets Errore and returns Nothing.
    ''' </summary>
    Public Function CreaPacchetto(FormTemplate As FTemplate, IdTemplate As Integer, Lingua As String) As Dictionary(Of String, Object)
        Try
            Dim P As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(JsonConvert.SerializeObject(FormTemplate.Template))
            If IsNothing(P) Then P = New Dictionary(Of String, Object)

            TraduzioniExport = New Dictionary(Of String, String)
            If Lingua <> "" Then
                For Each R As DataRow In CType(FormTemplate.GridControl1.DataSource, DataTable).Rows
                    If R.RowState <> DataRowState.Deleted AndAlso NT.CheckStringDBNull(R("traduzione")) <> "" AndAlso NT.CheckStringDBNull(R("termine")) <> "" Then
                        Dim K As String = R("tipo") & "|" & R("termine")
                        If Not TraduzioniExport.ContainsKey(K) Then TraduzioniExport.Add(K, R("traduzione"))
                    End If
                Next
            End If

            Dim Dati As JObject = If(P.ContainsKey("data"), P("data"), New JObject)
            Dati("SEED") = FormTemplate.Label2.Text
            If IdTemplate <> 0 Then Dati("SSEED") = IdTemplate
            Dati("TEMPLATE") = If(FormTemplate.CheckEdit1.Checked, 1, 0)
            P("data") = Dati

            ' Conditions: "!" marks nonpresente; a row with a field is written as table.field.
            Dim Tabelle As New JArray, Campi As New JArray
            For Each R As DataRow In CType(FormTemplate.GridControl6.DataSource, DataTable).Rows
                If R.RowState = DataRowState.Deleted OrElse NT.CheckStringDBNull(R("tabella")) = "" Then Continue For
                Dim S As String = If(IsDBNull(R("nonpresente")) OrElse Not R("nonpresente"), "", "!") & R("tabella")
                If NT.CheckStringDBNull(R("campo")) = "" Then Tabelle.Add(S) Else Campi.Add(S & "." & R("campo"))
            Next
            If P.ContainsKey("conditions") Or Tabelle.Count + Campi.Count > 0 Then P("conditions") = New JObject From {{"tables", Tabelle}, {"fields", Campi}}

            ' Actions the grid cannot show (other "action" values) are kept as they were.
            Dim Azioni As New JArray
            If P.ContainsKey("actions") Then
                For Each A As JObject In P("actions")
                    If A("action")?.ToString <> "additionals_tables" And A("action")?.ToString <> "duplications_tables" Then Azioni.Add(A)
                Next
            End If
            For Each R As DataRow In CType(FormTemplate.GridControl2.DataSource, DataTable).Rows
                If R.RowState = DataRowState.Deleted Then Continue For
                Dim N As String = ""
                If NT.CheckStringDBNull(R("azione")) = "Aggiungi a tabella_aggiuntiva" Then N = "additionals_tables"
                If NT.CheckStringDBNull(R("azione")) = "Aggiungi a tabelle duplicabili" Then N = "duplications_tables"
                If N <> "" Then Azioni.Add(New JObject From {{"action", N}, {"tap", CStr(NT.CheckStringDBNull(R("parametro1")))}, {"tablename", CStr(NT.CheckStringDBNull(R("parametro2")))}})
            Next
            If P.ContainsKey("actions") Or Azioni.Count > 0 Then P("actions") = Azioni

            ' Prints and scripts go back into sync_box from the elements still in the accordions: a
            ' print with its edited blocks and SQL strings, a script with its saved text encrypted
            ' again with the rest of its body.
            If Not P.ContainsKey("sync_box") Then P("sync_box") = New JArray
            Dim SB As JArray = P("sync_box")
            ' Entries a merged package brought in are in the accordions too.
            For Each X In SB.Where(Function(V) {"so_prints", "so_scriptslua"}.Contains(Valore(V, "tablename"))).ToList : X.Remove() : Next
            For Each E In FormTemplate.AccordionControl1.Elements
                If Not TypeOf E.Tag Is Object() Then Continue For
                Dim X As JObject = CType(E.Tag(0), JObject).DeepClone
                Dim C As JObject = JObject.Parse(X("cvalues").ToString)
                Dim W As JObject = JObject.Parse(JsonConvert.SerializeObject(E.Tag(1)))
                PreparaBlocchi(FormTemplate, W)
                C("printwindows") = W.ToString(Formatting.None)
                X("cvalues") = C.ToString(Formatting.None)
                SB.Add(X)
            Next
            For Each E In FormTemplate.AccordionControl2.Elements
                If Not TypeOf E.Tag Is Object() Then Continue For
                Dim X As JObject = CType(E.Tag(0), JObject).DeepClone
                Dim C As JObject = JObject.Parse(X("cvalues").ToString)
                Dim Corpo As New Dictionary(Of String, Object)(CType(E.Tag(4), Dictionary(Of String, Object)))
                Corpo("BODY") = E.Tag(1)
                C("scriptbody") = NT.CRIPTA(JsonConvert.SerializeObject(Corpo), "")
                X("cvalues") = C.ToString(Formatting.None)
                SB.Add(X)
            Next

            ' Permissions: each grid row, keyed as the loading named it, gives the number back.
            Dim PM As New Dictionary(Of String, Long)
            For Each R As DataRow In CType(FormTemplate.GridControl7.DataSource, DataTable).Rows
                If R.RowState = DataRowState.Deleted Then Continue For
                Dim K As String = R("tipooggetto") & "|" & R("nome") & "|" & R("tipopermesso")
                If Not PM.ContainsKey(K) Then PM.Add(K, FormTemplate.RisolviPermesso(CStr(NT.CheckStringDBNull(R("valore")))))
            Next
            Dim Chiavi = {"displayable", "eliminable", "editable", "syncyes", "syncsel"}
            Dim Nomi = {"displayable", "eliminable", "editable", "sync all", "sync user"}
            For Each T As JObject In Lista(P, "tables")
                For i = 0 To 4
                    Permesso(PM, T, Chiavi(i), "Table|" & Valore(T, "tablename") & "|" & Nomi(i))
                Next
            Next
            For Each F As JObject In Lista(P, "fields")
                For i = 0 To 2
                    Permesso(PM, F, Chiavi(i), "Field|" & Valore(F, "fieldname") & "  (" & Valore(F, "tablename") & ")|" & Nomi(i))
                Next
            Next
            Dim Categorie As New List(Of Double)
            For Each X As JObject In SB
                Dim C As JObject = JObject.Parse(X("cvalues").ToString)
                Dim Tab As String = "  (" & Valore(C, "tablename") & ")"
                Select Case X("tablename").ToString
                    Case "so_scriptslua" : Permesso(PM, C, "scriptenable", "Script Lua|" & Valore(C, "scriptname") & Tab & "|displayable")
                    Case "so_prints" : Permesso(PM, C, "displayable", "Print|" & Valore(C, "printname") & Tab & "|displayable")
                    Case "so_forms" : Permesso(PM, C, "displayable", "Section|" & Valore(C, "formlabel") & "|displayable")
                    Case "so_schemes" : Permesso(PM, C, "displayable", "Scheme windows|" & Valore(C, "schemename") & Tab & "|displayable")
                    Case "so_schemesmo" : Permesso(PM, C, "displayable", "Scheme|" & Valore(C, "schemename") & Tab & "|displayable")
                    Case "so_reports" : Permesso(PM, C, "displayable", "Report|" & Valore(C, "reportname") & "|displayable")
                    Case "so_categories"
                        ' Categories take their names from Permessi, as FCategorie left them.
                        Dim B As Double = CDbl(C("bitwiseindex"))
                        If FormTemplate.Permessi.ContainsKey(B) Then C("categoryname") = FormTemplate.Permessi(B)
                        Categorie.Add(B)
                End Select
                X("cvalues") = C.ToString(Formatting.None)
            Next
            ' Categories not in the package yet get an entry with the fixed gguid of their bit, as
            ' long as the package has categories or new ones were added.
            If Categorie.Count > 0 Or FormTemplate.Permessi.Keys.Any(Function(V) V > 4) Then
                For Each B As Double In FormTemplate.Permessi.Keys
                    If Categorie.Contains(B) Then Continue For
                    Dim G As String = If(DatiPermessi.ContainsKey(B), DatiPermessi(B)(1), Guid.NewGuid.ToString)
                    Dim Tid As Long = CLng(NT.NTID)
                    Dim C As New JObject From {{"gguid", G}, {"tid", Tid}, {"ut", ""}, {"uta", ""}, {"categoryname", FormTemplate.Permessi(B)}, {"bitwiseindex", CLng(B)}}
                    SB.Add(New JObject From {{"gguid", G}, {"tid", Tid}, {"arc", 0}, {"ut", ""}, {"uta", ""}, {"client", 0}, {"tablename", "so_categories"}, {"command", "insert"}, {"cvalues", C.ToString(Formatting.None)}})
                Next
            End If

            If TraduzioniExport.Count > 0 Then
                TraduciChiave(Dati, "TWE", TitoloHome) : TraduciChiave(Dati, "DWE", TitoloHome)
                TraduciChiave(Dati, "TBWE", TestoBottoneBenvenuto) : TraduciChiave(Dati, "TBWE2", TestoBottoneBenvenuto)
                For Each B In Lista(Dati, "BOXW") : TraduciChiave(B, "T", Home) : TraduciChiave(B, "D", Home) : Next
                Try
                    ' LIM is an encrypted JSON object whose keys are the data groups.
                    If Valore(Dati, "LIM") <> "" Then
                        Dim L As JObject = JObject.Parse(NT.DECRIPTA(Dati("LIM").ToString, "")), N As New JObject
                        For Each Pr In L.Properties : N(TraduciTermine(Pr.Name, DescrizioneGruppoDati)) = Pr.Value : Next
                        If N.ToString <> L.ToString Then Dati("LIM") = NT.CRIPTA(N.ToString(Formatting.None), "")
                    End If
                Catch ex As Exception
                End Try
                For Each T In Lista(P, "tables") : TraduciTabella(T) : Next
                For Each F In Lista(P, "fields") : TraduciCampo(F) : Next
                For Each X In SB : TraduciVoce(X) : Next
            End If

            PulisciDizionario(P)
            Return P
        Catch ex As Exception
            Errore.CodiceErrore = "1"
            Errore.MessaggioErrore = ex.Message
            Return Nothing
        End Try
    End Function

    Private Sub Permesso(PM As Dictionary(Of String, Long), O As JObject, Campo As String, Chiave As String)
        If PM.ContainsKey(Chiave) Then O(Campo) = PM(Chiave)
    End Sub

    Private Function Valore(O As JToken, Chiave As String) As String
        If TypeOf O Is JObject AndAlso O(Chiave) IsNot Nothing Then Return O(Chiave).ToString
        Return ""
    End Function

    ''' <summary>
    ''' The items of the array under Chiave, or none. O may be a JObject or the package dictionary.
    ''' </summary>
    Private Function Lista(O As Object, Chiave As String) As IEnumerable(Of JToken)
        Dim V As Object = Nothing
        If TypeOf O Is JObject Then V = CType(O, JObject)(Chiave)
        If TypeOf O Is Dictionary(Of String, Object) AndAlso O.ContainsKey(Chiave) Then V = O(Chiave)
        If TypeOf V Is JArray Then Return V
        Return New JToken() {}
    End Function

    ''' <summary>
    ''' Reloads each block of a print layout in TestoBase: translates its field labels and the field
    ''' names of its fields and images, and writes its HTML form under "html".
    ''' </summary>
    Private Sub PreparaBlocchi(FormTemplate As FTemplate, W As JObject)
        For Each B As JObject In Lista(W, "blocchi")
            Try
                Dim TB As TXTextControl.TextControl = FormTemplate.TestoBase
                TB.ResetContents()
                TB.Load(Convert.FromBase64String(B("corpo").ToString), TXTextControl.BinaryStreamType.InternalUnicodeFormat)
                Dim Cambiato As Boolean = False
                For k = 0 To TB.TextFields.Count - 1
                    Dim Campo As TXTextControl.TextField = TB.TextFields(k)
                    Dim Testo As String = Replace(Replace(Campo.Text, "<", ""), ">", "")
                    Dim Nuovo As String = TraduciTermine(Testo, EtichettaCampo)
                    If Nuovo <> Testo Then Campo.Text = Replace(Campo.Text, Testo, Nuovo) : Cambiato = True
                    Nuovo = TraduciNomeCampo(Campo.Name)
                    If Nuovo <> Campo.Name Then Campo.Name = Nuovo : Cambiato = True
                Next
                For k = 0 To TB.Images.Count - 1
                    Dim Immagine = DirectCast(TB.Images(k), TXTextControl.Image)
                    Dim Nuovo As String = TraduciNomeCampo(Immagine.Name)
                    If Nuovo <> Immagine.Name Then Immagine.Name = Nuovo : Cambiato = True
                Next
                If Cambiato Then
                    Dim Dati(0) As Byte
                    TB.Save(Dati, TXTextControl.BinaryStreamType.InternalUnicodeFormat)
                    B("corpo") = Convert.ToBase64String(Dati)
                End If
                B("html") = PreparaBloccoHTML(FormTemplate, TB)
            Catch ex As Exception
            End Try
        Next
        For Each S In Lista(W, "stringhesql") : TraduciChiave(S, "tablename", NomeTabella) : Next
    End Sub

    ''' <summary>
    ''' A text field's or image's Name holding JSON gets its NC field name translated.
    ''' </summary>
    Private Function TraduciNomeCampo(Nome As String) As String
        If TraduzioniExport.Count = 0 OrElse InStr(Nome, "{") = 0 Then Return Nome
        Try
            Dim J As JObject = JObject.Parse(Nome), Prima As String = Valore(J, "NC")
            TraduciChiave(J, "NC", NomeCampo)
            If Valore(J, "NC") <> Prima Then Return J.ToString(Formatting.None)
        Catch ex As Exception
        End Try
        Return Nome
    End Function

    ''' <summary>
    ''' The translation of V for the first of Tipi that has one. A value in brackets, such as
    ''' "[total]", keeps its brackets around the translated name.
    ''' </summary>
    Private Function TraduciTermine(V As String, ParamArray Tipi() As TipOggetto) As String
        For Each T In Tipi
            Dim K As String = CInt(T) & "|", N As String = NT.NPAR(V)
            If TraduzioniExport.ContainsKey(K & V) Then Return TraduzioniExport(K & V)
            If N <> V AndAlso N <> "" AndAlso TraduzioniExport.ContainsKey(K & N) Then Return Replace(V, N, TraduzioniExport(K & N))
        Next
        Return V
    End Function

    Private Sub TraduciChiave(O As JToken, Chiave As String, ParamArray Tipi() As TipOggetto)
        If TypeOf O Is JObject AndAlso O(Chiave)?.Type = JTokenType.String Then O(Chiave) = TraduciTermine(O(Chiave).ToString, Tipi)
    End Sub

    ''' <summary>
    ''' Translates the items of an array of table names.
    ''' </summary>
    Private Sub TraduciNomiTabelle(O As JToken, Chiave As String)
        For Each V In Lista(O, Chiave).OfType(Of JValue).ToList
            V.Value = TraduciTermine(V.ToString, NomeTabella)
        Next
    End Sub

    ''' <summary>
    ''' Translates the field references ([x], {x}, $x) in a text; with Punto a reference table.field
    ''' has its table and its field translated, as the expressions are read.
    ''' </summary>
    Private Sub TraduciRiferimenti(O As JToken, Chiave As String, Optional Punto As Boolean = False)
        If Not (TypeOf O Is JObject AndAlso O(Chiave)?.Type = JTokenType.String) Then Exit Sub
        Dim S As String = O(Chiave).ToString
        For Each El In EstraiListaCondizioni(S)
            Dim N As String = NT.NPAR(El), Nuovo As String
            If Punto AndAlso InStr(N, ".") > 0 Then
                Dim D = Split(N, ".")
                D(0) = TraduciTermine(D(0), NomeTabella)
                D(1) = TraduciTermine(D(1), NomeCampo)
                Nuovo = Join(D, ".")
            Else
                Nuovo = TraduciTermine(N, NomeCampo)
            End If
            If Nuovo <> N Then S = Replace(S, El, Replace(El, N, Nuovo))
        Next
        O(Chiave) = S
    End Sub

    ''' <summary>
    ''' Runs Azione on the JSON held as text under Chiave and writes it back as text.
    ''' </summary>
    Private Sub TraduciJSON(O As JToken, Chiave As String, Azione As Action(Of JToken))
        If Not (TypeOf O Is JObject AndAlso O(Chiave)?.Type = JTokenType.String) Then Exit Sub
        Try
            Dim J As JToken = JToken.Parse(O(Chiave).ToString)
            Azione(J)
            O(Chiave) = J.ToString(Formatting.None)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TraduciTabella(T As JToken)
        TraduciChiave(T, "lgroup", DescrizioneGruppoDatiTabelle) : TraduciChiave(T, "tablename", NomeTabella)
        TraduciChiave(T, "newlabel", EtiTabellaNuovo) : TraduciChiave(T, "tablelabel", EtiTabella)
        TraduciJSON(T, "expressions", Sub(J)
            For Each E In J.OfType(Of JObject) : TraduciChiave(E, "key", NomeCampo) : TraduciRiferimenti(E, "exp", True) : Next
        End Sub)
        TraduciJSON(T, "param", Sub(J)
            TraduciChiave(J, "HELP", LinkGuida) : TraduciChiave(J, "HELPM", LinkGuidaMobile)
            For Each S In Lista(J, "SPLIT")
                TraduciChiave(S, "DES", DescrizioneRipartitore) : TraduciChiave(S("DAT"), "TAA", NomeTabella)
                For Each A In Lista(S("DAT"), "ABBI") : TraduciChiave(A, "FROM", AbbinamentoRipartitore) : Next
            Next
            TraduciNomiTabelle(J, "duplications_tables") : TraduciNomiTabelle(J, "additionals_tables")
            For Each F In Lista(J, "fields_data") : TraduciChiave(F, "field", NomeCampo) : Next
            Dim L As JToken = J("list_layout")
            TraduciChiave(L, "title", TitoloTabella) : TraduciChiave(L, "subtitle", SottoTitoloTabella)
            TraduciRiferimenti(L, "title") : TraduciRiferimenti(L, "subtitle") : TraduciRiferimenti(L, "value")
        End Sub)
    End Sub

    Private Sub TraduciCampo(F As JToken)
        TraduciChiave(F, "fieldname", NomeCampo) : TraduciChiave(F, "tablename", NomeTabella) : TraduciChiave(F, "panel", NomiPannelli)
        TraduciChiave(F, "fieldlabel", EtichettaCampo) : TraduciChiave(F, "fieldlabel2", EtichettaCampoColonna)
        TraduciJSON(F, "style", Sub(J) TraduciChiave(J, "pho", Placeholder))
        TraduciJSON(F, "param", Sub(J)
            For Each S In Lista(J, "state") : TraduciChiave(S, "statename", StatoDocumento) : Next
            TraduciChiave(J, "ntab", NomeTabella) : TraduciAbbinamenti(J, "ABBINEW") : TraduciAbbinamenti(J, "ABBI")
            For Each S In Lista(J, "subtab") : TraduciChiave(S, "ntab", NomeTabella) : TraduciAbbinamenti(S, "ABBI") : Next
        End Sub)
    End Sub

    Private Sub TraduciAbbinamenti(O As JToken, Chiave As String)
        For Each A In Lista(O, Chiave) : TraduciChiave(A, "TO", NomeCampo) : TraduciRiferimenti(A, "FROM") : Next
    End Sub

    Private Sub TraduciWidget(J As JToken)
        For Each W In Lista(J, "WIDGET")
            Dim P As JToken = W("PARAM")
            For Each S In Lista(P, "SERIES") : TraduciChiave(S, "CDATE", NomeCampo) : TraduciChiave(S, "CNUMBER", NomeCampo) : Next
            TraduciChiave(P, "TABLE", NomeTabella) : TraduciChiave(P, "CTEXT", TestiDashboard) : TraduciChiave(P, "TITLE", TestiDashboard)
            TraduciChiave(P, "CDATE", NomeCampo) : TraduciChiave(P, "CNUMBER", NomeCampo)
        Next
    End Sub

    ''' <summary>
    ''' Translates one sync_box entry's cvalues, by the kind of entry, where the loading read its terms.
    ''' </summary>
    Private Sub TraduciVoce(X As JToken)
        Dim Tabella As String = Valore(X, "tablename")
        TraduciJSON(X, "cvalues", Sub(C)
            Select Case Tabella
                Case "so_categories" : TraduciChiave(C, "categoryname", NomeCategoria)
                Case "so_scripts", "so_scriptslua"
                    TraduciChiave(C, "scriptname", NomeScript)
                    If Left(Valore(C, "tablename"), 2) <> "**" Then TraduciChiave(C, "tablename", NomeTabella)
                Case "so_prints" : TraduciChiave(C, "printname", NomeStampa) : TraduciChiave(C, "tablename", NomeTabella)
                Case "so_schemesmo"
                    TraduciChiave(C, "schemename", NomeSchemaMobile, NomeSchema) : TraduciChiave(C, "tablename", NomeTabella)
                    TraduciJSON(C, "schemetable", Sub(J)
                        For Each S In J.OfType(Of JObject)
                            TraduciChiave(S, "PAN", NomiPannelli) : TraduciChiave(S, "NC", NomeCampo) : TraduciChiave(S, "LAB", EtichettaCampo) : TraduciChiave(S, "LAB2", EtichettaCampoColonna)
                            TraduciJSON(S, "STYLE", Sub(Y) TraduciChiave(Y, "pho", Placeholder))
                        Next
                    End Sub)
                Case "so_dashboard" : TraduciJSON(C, "param", AddressOf TraduciWidget)
                Case "so_forms"
                    TraduciChiave(C, "formlabel", NomeSezione) : TraduciChiave(C, "formgroup", NomeGruppoSezione)
                    TraduciJSON(C, "param", Sub(J)
                        For Each K In {"DGROUP", "DSTART", "DEND", "DOB", "ADAY", "DDES", "LDATE"}
                            If Valore(J, K) <> "uta" Then TraduciChiave(J, K, NomeCampo)
                        Next
                        If TypeOf J("USERS") Is JObject Then
                            For Each U As JProperty In J("USERS").Children : TraduciWidget(U.Value) : Next
                        End If
                    End Sub)
                Case "so_allocators" : TraduciChiave(C, "allocatorname", NomeRipartitore)
                Case "so_counters" : TraduciChiave(C, "counterlabel", NomeContatore)
                Case "so_archives" : TraduciChiave(C, "archivename", NomeArchivio)
                Case "so_constant" : TraduciChiave(C, "constantdescription", NomeCostante)
                Case "so_schemes" : TraduciChiave(C, "schemename", NomeSchema)
                Case "so_lists"
                    TraduciChiave(C, "listname", NomeLista)
                    TraduciJSON(C, "listvalue", Sub(J)
                        For Each V In J.OfType(Of JObject) : TraduciChiave(V, "v", Valorelista) : Next
                    End Sub)
                Case "so_reports"
                    TraduciChiave(C, "reportname", NomeReport) : TraduciChiave(C, "reportgroup", NomeGruppoReport)
                    TraduciJSON(C, "reportbody", Sub(J)
                        For Each K In {"TAB", "STAB", "TABLE"} : TraduciChiave(J, K, NomeTabella) : Next
                        For Each K In {"CSUBT", "CDATE", "CSEARCH", "CCHECK"}.Concat(Enumerable.Range(1, 5).SelectMany(Function(A) {"CTEXT" & A, "CNUM" & A, "CVAL" & A}))
                            TraduciChiave(J, K, NomeCampo)
                        Next
                    End Sub)
            End Select
        End Sub)
    End Sub

End Module
