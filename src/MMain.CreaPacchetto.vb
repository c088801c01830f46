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
                TrK(Dati, "TWE", TitoloHome) : TrK(Dati, "DWE", TitoloHome)
                TrK(Dati, "TBWE", TestoBottoneBenvenuto) : TrK(Dati, "TBWE2", TestoBottoneBenvenuto)
                For Each B In Lista(Dati, "BOXW") : TrK(B, "T", Home) : TrK(B, "D", Home) : Next
                Try
                    ' LIM is an encrypted JSON object whose keys are the data groups.
                    If Valore(Dati, "LIM") <> "" Then
                        Dim L As JObject = JObject.Parse(NT.DECRIPTA(Dati("LIM").ToString, "")), N As New JObject
                        For Each Pr In L.Properties : N(TrV(Pr.Name, DescrizioneGruppoDati)) = Pr.Value : Next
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
                    Dim Nuovo As String = TrV(Testo, EtichettaCampo)
                    If Nuovo <> Testo Then Campo.Text = Replace(Campo.Text, Testo, Nuovo) : Cambiato = True
                    Nuovo = TrNC(Campo.Name)
                    If Nuovo <> Campo.Name Then Campo.Name = Nuovo : Cambiato = True
                Next
                For k = 0 To TB.Images.Count - 1
                    Dim Immagine = DirectCast(TB.Images(k), TXTextControl.Image)
                    Dim Nuovo As String = TrNC(Immagine.Name)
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
        For Each S In Lista(W, "stringhesql") : TrK(S, "tablename", NomeTabella) : Next
    End Sub

    ''' <summary>
    ''' A text field's or image's Name holding JSON gets its NC field name translated.
    ''' </summary>
    Private Function TrNC(Nome As String) As String
        If TraduzioniExport.Count = 0 OrElse InStr(Nome, "{") = 0 Then Return Nome
        Try
            Dim J As JObject = JObject.Parse(Nome), Prima As String = Valore(J, "NC")
            TrK(J, "NC", NomeCampo)
            If Valore(J, "NC") <> Prima Then Return J.ToString(Formatting.None)
        Catch ex As Exception
        End Try
        Return Nome
    End Function

    ''' <summary>
    ''' The translation of V for the first of Tipi that has one. A value in brackets, such as
    ''' "[total]", keeps its brackets around the translated name.
    ''' </summary>
    Private Function TrV(V As String, ParamArray Tipi() As TipOggetto) As String
        For Each T In Tipi
            Dim K As String = CInt(T) & "|", N As String = NT.NPAR(V)
            If TraduzioniExport.ContainsKey(K & V) Then Return TraduzioniExport(K & V)
            If N <> V AndAlso N <> "" AndAlso TraduzioniExport.ContainsKey(K & N) Then Return Replace(V, N, TraduzioniExport(K & N))
        Next
        Return V
    End Function

    Private Sub TrK(O As JToken, Chiave As String, ParamArray Tipi() As TipOggetto)
        If TypeOf O Is JObject AndAlso O(Chiave)?.Type = JTokenType.String Then O(Chiave) = TrV(O(Chiave).ToString, Tipi)
    End Sub

    ''' <summary>
    ''' Translates the items of an array of table names.
    ''' </summary>
    Private Sub TrA(O As JToken, Chiave As String)
        For Each V In Lista(O, Chiave).OfType(Of JValue).ToList
            V.Value = TrV(V.ToString, NomeTabella)
        Next
    End Sub

    ''' <summary>
    ''' Translates the field references ([x], {x}, $x) in a text; with Punto a reference table.field
    ''' has its table and its field translated, as the expressions are read.
    ''' </summary>
    Private Sub TrR(O As JToken, Chiave As String, Optional Punto As Boolean = False)
        If Not (TypeOf O Is JObject AndAlso O(Chiave)?.Type = JTokenType.String) Then Exit Sub
        Dim S As String = O(Chiave).ToString
        For Each El In EstraiListaCondizioni(S)
            Dim N As String = NT.NPAR(El), Nuovo As String
            If Punto AndAlso InStr(N, ".") > 0 Then
                Dim D = Split(N, ".")
                D(0) = TrV(D(0), NomeTabella)
                D(1) = TrV(D(1), NomeCampo)
                Nuovo = Join(D, ".")
            Else
                Nuovo = TrV(N, NomeCampo)
            End If
            If Nuovo <> N Then S = Replace(S, El, Replace(El, N, Nuovo))
        Next
        O(Chiave) = S
    End Sub

    ''' <summary>
    ''' Runs Azione on the JSON held as text under Chiave and writes it back as text.
    ''' </summary>
    Private Sub TrJ(O As JToken, Chiave As String, Azione As Action(Of JToken))
        If Not (TypeOf O Is JObject AndAlso O(Chiave)?.Type = JTokenType.String) Then Exit Sub
        Try
            Dim J As JToken = JToken.Parse(O(Chiave).ToString)
            Azione(J)
            O(Chiave) = J.ToString(Formatting.None)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TraduciTabella(T As JToken)
        TrK(T, "lgroup", DescrizioneGruppoDatiTabelle) : TrK(T, "tablename", NomeTabella)
        TrK(T, "newlabel", EtiTabellaNuovo) : TrK(T, "tablelabel", EtiTabella)
        TrJ(T, "expressions", Sub(J)
            For Each E In J.OfType(Of JObject) : TrK(E, "key", NomeCampo) : TrR(E, "exp", True) : Next
        End Sub)
        TrJ(T, "param", Sub(J)
            TrK(J, "HELP", LinkGuida) : TrK(J, "HELPM", LinkGuidaMobile)
            For Each S In Lista(J, "SPLIT")
                TrK(S, "DES", DescrizioneRipartitore) : TrK(S("DAT"), "TAA", NomeTabella)
                For Each A In Lista(S("DAT"), "ABBI") : TrK(A, "FROM", AbbinamentoRipartitore) : Next
            Next
            TrA(J, "duplications_tables") : TrA(J, "additionals_tables")
            For Each F In Lista(J, "fields_data") : TrK(F, "field", NomeCampo) : Next
            Dim L As JToken = J("list_layout")
            TrK(L, "title", TitoloTabella) : TrK(L, "subtitle", SottoTitoloTabella)
            TrR(L, "title") : TrR(L, "subtitle") : TrR(L, "value")
        End Sub)
    End Sub

    Private Sub TraduciCampo(F As JToken)
        TrK(F, "fieldname", NomeCampo) : TrK(F, "tablename", NomeTabella) : TrK(F, "panel", NomiPannelli)
        TrK(F, "fieldlabel", EtichettaCampo) : TrK(F, "fieldlabel2", EtichettaCampoColonna)
        TrJ(F, "style", Sub(J) TrK(J, "pho", Placeholder))
        TrJ(F, "param", Sub(J)
            For Each S In Lista(J, "state") : TrK(S, "statename", StatoDocumento) : Next
            TrK(J, "ntab", NomeTabella) : TrAbbi(J, "ABBINEW") : TrAbbi(J, "ABBI")
            For Each S In Lista(J, "subtab") : TrK(S, "ntab", NomeTabella) : TrAbbi(S, "ABBI") : Next
        End Sub)
    End Sub

    Private Sub TrAbbi(O As JToken, Chiave As String)
        For Each A In Lista(O, Chiave) : TrK(A, "TO", NomeCampo) : TrR(A, "FROM") : Next
    End Sub

    Private Sub TrWidget(J As JToken)
        For Each W In Lista(J, "WIDGET")
            Dim P As JToken = W("PARAM")
            For Each S In Lista(P, "SERIES") : TrK(S, "CDATE", NomeCampo) : TrK(S, "CNUMBER", NomeCampo) : Next
            TrK(P, "TABLE", NomeTabella) : TrK(P, "CTEXT", TestiDashboard) : TrK(P, "TITLE", TestiDashboard)
            TrK(P, "CDATE", NomeCampo) : TrK(P, "CNUMBER", NomeCampo)
        Next
    End Sub

    ''' <summary>
    ''' Translates one sync_box entry's cvalues, by the kind of entry, where the loading read its terms.
    ''' </summary>
    Private Sub TraduciVoce(X As JToken)
        Dim Tabella As String = Valore(X, "tablename")
        TrJ(X, "cvalues", Sub(C)
            Select Case Tabella
                Case "so_categories" : TrK(C, "categoryname", NomeCategoria)
                Case "so_scripts", "so_scriptslua"
                    TrK(C, "scriptname", NomeScript)
                    If Left(Valore(C, "tablename"), 2) <> "**" Then TrK(C, "tablename", NomeTabella)
                Case "so_prints" : TrK(C, "printname", NomeStampa) : TrK(C, "tablename", NomeTabella)
                Case "so_schemesmo"
                    TrK(C, "schemename", NomeSchemaMobile, NomeSchema) : TrK(C, "tablename", NomeTabella)
                    TrJ(C, "schemetable", Sub(J)
                        For Each S In J.OfType(Of JObject)
                            TrK(S, "PAN", NomiPannelli) : TrK(S, "NC", NomeCampo) : TrK(S, "LAB", EtichettaCampo) : TrK(S, "LAB2", EtichettaCampoColonna)
                            TrJ(S, "STYLE", Sub(Y) TrK(Y, "pho", Placeholder))
                        Next
                    End Sub)
                Case "so_dashboard" : TrJ(C, "param", AddressOf TrWidget)
                Case "so_forms"
                    TrK(C, "formlabel", NomeSezione) : TrK(C, "formgroup", NomeGruppoSezione)
                    TrJ(C, "param", Sub(J)
                        For Each K In {"DGROUP", "DSTART", "DEND", "DOB", "ADAY", "DDES", "LDATE"}
                            If Valore(J, K) <> "uta" Then TrK(J, K, NomeCampo)
                        Next
                        If TypeOf J("USERS") Is JObject Then
                            For Each U As JProperty In J("USERS").Children : TrWidget(U.Value) : Next
                        End If
                    End Sub)
                Case "so_allocators" : TrK(C, "allocatorname", NomeRipartitore)
                Case "so_counters" : TrK(C, "counterlabel", NomeContatore)
                Case "so_archives" : TrK(C, "archivename", NomeArchivio)
                Case "so_constant" : TrK(C, "constantdescription", NomeCostante)
                Case "so_schemes" : TrK(C, "schemename", NomeSchema)
                Case "so_lists"
                    TrK(C, "listname", NomeLista)
                    TrJ(C, "listvalue", Sub(J)
                        For Each V In J.OfType(Of JObject) : TrK(V, "v", Valorelista) : Next
                    End Sub)
                Case "so_reports"
                    TrK(C, "reportname", NomeReport) : TrK(C, "reportgroup", NomeGruppoReport)
                    TrJ(C, "reportbody", Sub(J)
                        For Each K In {"TAB", "STAB", "TABLE"} : TrK(J, K, NomeTabella) : Next
                        For Each K In {"CSUBT", "CDATE", "CSEARCH", "CCHECK"}.Concat(Enumerable.Range(1, 5).SelectMany(Function(A) {"CTEXT" & A, "CNUM" & A, "CVAL" & A}))
                            TrK(J, K, NomeCampo)
                        Next
                    End Sub)
            End Select
        End Sub)
    End Sub

End Module
