Imports System.IO
Imports Ionic.Zip
Imports TXTextControl
Imports DevExpress.XtraBars.Navigation
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports System.Drawing
Imports Newtonsoft.Json
Imports System.Text.RegularExpressions
Imports System.Net.Mail
Imports Newtonsoft.Json.Linq
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraSplashScreen

Partial Module MMain
    ''' <summary>
    ''' Fills the form's grids and lookup collections from a package dictionary holding keys such as
    ''' data, conditions, actions, sync_box, tables, fields and file. Every key is optional. Rows
    ''' are appended to the DataTables already bound to the grids, and the "...Fatti" sets on the
    ''' form are added to but never cleared here, so values recorded by an earlier call also
    ''' suppress rows now. On success it returns the same Template object, with print and Lua-script
    ''' entries removed from sync_box. On an error not caught by an inner handler it sets Errore and
    ''' returns Nothing, and rows added before the error stay in the grids.
    ''' </summary>
    Public Function CaricaPacchetto(FormTemplate As FTemplate, Template As Dictionary(Of String, Object)) As Dictionary(Of String, Object)
        ' The sections run in a fixed order, and the shared sets depend on it. The first sync_box
        ' pass fills Permessi before CaricaPermessi runs. The tables pass records names and gguids
        ' before the fields pass tests them. Both of those passes fill GGUIDFatti, CampiFatti and
        ' TabelleFatte before the second sync_box pass reads them. Reordering the sections changes
        ' which rows are suppressed as duplicates.
        Try
            ' The data object carries the header values shown on the form. It is read again below
            ' to extract translatable terms.
            If Template.ContainsKey("data") Then
                ' The implicit conversion requires data to be a JObject. Any other token type
                ' raises here, before any grid is touched, and the outer handler returns Nothing.
                Dim dati As JObject = Template("data")
                ' TryGetValue is used only as an existence test here. The value it would return is
                ' discarded.
                If dati.TryGetValue("SSEED", Nothing) Then
                    ' Each SuperSemi element is read by position. Element 0 is compared with SSEED
                    ' as an integer, and element 1 supplies the label text.
                    For Each xx In SuperSemi
                        ' The first SuperSemi entry whose element 0 equals SSEED sets Label1. If
                        ' none matches, Label1 keeps whatever it showed before. A non-numeric
                        ' SSEED makes CInt throw, which ends the whole load.
                        If xx(0) = CInt(dati("SSEED")) Then
                            FormTemplate.Label1.Text = xx(1)
                            Exit For
                        End If
                    Next
                End If
                ' Label2 is cleared when SEED is absent, so a value from a previously loaded
                ' package does not remain visible.
                If dati.TryGetValue("SEED", Nothing) Then
                    ' SEED is shown as the token's text with no conversion. A number such as 42
                    ' appears as "42", and a string appears without its JSON quotes.
                    FormTemplate.Label2.Text = dati("SEED").ToString
                Else
                    FormTemplate.Label2.Text = ""
                End If
                ' Only the value 1 checks the box, and any other number unchecks it. When TEMPLATE
                ' is absent, both the checked state and the Enabled state are left as they were.
                If dati.TryGetValue("TEMPLATE", Nothing) Then
                    ' CInt accepts a JSON number or numeric text, so 1 and "1" both check the box.
                    ' Text that is not numeric raises and ends the whole load.
                    If CInt(dati("TEMPLATE")) = 1 Then
                        FormTemplate.CheckEdit1.Checked = True
                    Else
                        FormTemplate.CheckEdit1.Checked = False
                    End If
                    ' Only a super user can change this flag after loading.
                    FormTemplate.CheckEdit1.Enabled = SuperUtente
                End If
            End If
            ' Updates are suspended while rows are added so the grid redraws once, at
            ' EndDataUpdate.
            FormTemplate.GridView6.BeginDataUpdate()
            ' The grid must already be bound to a DataTable with nonpresente, tabella and campo
            ' columns. A DataSource of another type makes this cast raise, and the load ends
            ' before any condition is added.
            Dim righe As DataTable = FormTemplate.GridControl6.DataSource
            ' conditions must be a JObject, and its tables and fields entries are each optional.
            ' Tables are processed first, so every table-only row of this package comes before its
            ' field rows in the grid.
            If Template.ContainsKey("conditions") Then
                Dim conditions As JObject = Template("conditions")
                If conditions.TryGetValue("tables", Nothing) Then
                    ' Each entry is cast to JValue, so the array must hold scalar values. A nested
                    ' object or array raises InvalidCastException and ends the whole load.
                    For Each tabella As JValue In conditions("tables")
                        ' NewRow gives a detached row holding the table's column defaults. The row
                        ' joins the grid only at Rows.Add, so a row abandoned by an exception
                        ' never appears.
                        Dim riga As DataRow = righe.NewRow
                        ' A leading "!" marks a condition as nonpresente.
                        If Mid(tabella.ToString, 1, 1) = "!" Then
                            riga("nonpresente") = True
                        Else
                            riga("nonpresente") = False
                        End If
                        ' Replace removes every "!", not only the first one. For example,
                        ' "!orders" becomes tabella "orders" with an empty campo, which is how
                        ' table-only conditions differ from field conditions.
                        riga("tabella") = Replace(tabella.ToString, "!", "")
                        riga("campo") = ""
                        ' No duplicate check is made. The same table listed twice, or once with
                        ' and once without "!", yields two separate rows.
                        righe.Rows.Add(riga)
                    Next
                End If
                If conditions.TryGetValue("fields", Nothing) Then
                    ' Field conditions must also be scalar values. The loop variable keeps the
                    ' name tabella, although each entry names both a table and a field.
                    For Each tabella As JValue In conditions("fields")
                        Dim riga As DataRow = righe.NewRow
                        If Mid(tabella.ToString, 1, 1) = "!" Then
                            riga("nonpresente") = True
                        Else
                            riga("nonpresente") = False
                        End If
                        ' Each entry has the form table.field. For example, "!orders.total" gives
                        ' nonpresente True, tabella "orders" and campo "total". Any parts after a
                        ' second dot are ignored. An entry without a dot has no parti(1), and the
                        ' resulting exception ends the whole load through the outer handler.
                        Dim parti() As String = Split(Replace(tabella.ToString, "!", ""), ".")
                        riga("tabella") = parti(0)
                        ' An entry ending in a dot, such as "orders.", splits into "orders" and
                        ' "". It lands with an empty campo, so it looks like a table-only
                        ' condition in the grid.
                        riga("campo") = parti(1)
                        ' As with table conditions, a repeated field condition is added again
                        ' without a check.
                        righe.Rows.Add(riga)
                    Next
                End If
            End If
            ' Reassigning the same DataTable keeps the grid bound to the rows just added.
            FormTemplate.GridControl6.DataSource = righe
            ' EndDataUpdate closes the BeginDataUpdate above and lets the conditions grid redraw
            ' once with all its new rows.
            FormTemplate.GridView6.EndDataUpdate()
            ' The actions grid is suspended the same way, and its rows come only from the actions
            ' array.
            FormTemplate.GridView2.BeginDataUpdate()
            ' The actions grid must be bound to a DataTable with azione, parametro1, parametro2
            ' and descrizione columns.
            Dim righe1 As DataTable = FormTemplate.GridControl2.DataSource
            If Template.ContainsKey("actions") Then
                ' actions must be a JArray of objects. Any other token type raises on this
                ' conversion and ends the load, and the condition rows already added stay in
                ' place.
                Dim azioni As JArray = Template("actions")
                ' Each action must have an "action" key, or ToString on a missing value throws and
                ' ends the load. An action value other than the two below still adds a row, with
                ' azione and the parameters left at their column defaults.
                For Each azione As JObject In azioni
                    ' A fresh row is made for every action, whether or not its action value is
                    ' recognised.
                    Dim riga As DataRow = righe1.NewRow
                    ' For example, action additionals_tables with tap "x" and tablename "orders"
                    ' gives azione "Aggiungi a tabella_aggiuntiva", parametro1 "x", parametro2
                    ' "orders" and an empty descrizione. Both tap and tablename are required,
                    ' since ToString on a missing key raises.
                    If azione("action").ToString = "additionals_tables" Then
                        riga("azione") = "Aggiungi a tabella_aggiuntiva"
                        riga("parametro1") = azione("tap").ToString
                        riga("parametro2") = azione("tablename").ToString
                        riga("descrizione") = ""
                    End If
                    ' The two tests are separate Ifs rather than ElseIf. Because the action values
                    ' differ, at most one of them fills the row. duplications_tables reads the
                    ' same tap and tablename keys.
                    If azione("action").ToString = "duplications_tables" Then
                        riga("azione") = "Aggiungi a tabelle duplicabili"
                        riga("parametro1") = azione("tap").ToString
                        riga("parametro2") = azione("tablename").ToString
                        riga("descrizione") = ""
                    End If
                    ' The row is added after both tests, so an unrecognised action still takes a
                    ' place in the grid.
                    righe1.Rows.Add(riga)
                Next
            End If
            ' Reassigning the same table keeps the binding while the update block is still open.
            FormTemplate.GridControl2.DataSource = righe1
            ' The actions grid redraws once here, before term extraction begins.
            FormTemplate.GridView2.EndDataUpdate()

            ' The rows in righe2 are the translatable terms. Every term row starts with termine
            ' and valore equal, an empty traduzione, an empty gguid and nn 0. tipo records which
            ' TipOggetto kind the term belongs to.
            Dim righe2 As DataTable = FormTemplate.GridControl1.DataSource
            ' perm becomes True only when a so_categories entry with a non-empty name is
            ' registered. It stays False when sync_box is absent or holds no such entry.
            Dim perm As Boolean = False
            ' The first sync_box pass reads only permission categories. All other sync_box tables
            ' are handled in the second pass below.
            If Template.ContainsKey("sync_box") Then
                ' Every sync_box element must be a JObject with a tablename key. A missing
                ' tablename raises on ToString, and this first pass has no inner Try, so the whole
                ' load ends.
                For Each tabella As JObject In Template("sync_box")
                    ' cvalues holds a JSON object serialised as text, so it is parsed a second
                    ' time.
                    If tabella("tablename").ToString = "so_categories" Then
                        ' Json.NET returns primitive values in this dictionary as plain .NET
                        ' values, such as Int64 for whole numbers and String for text, so
                        ' bitwiseindex reaches Permessi in that form. cvalues text that is not a
                        ' JSON object raises and ends the load.
                        Dim dict As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(tabella("cvalues").ToString)
                        ' A category with an empty name is skipped entirely. It is neither
                        ' registered in Permessi nor listed as a term.
                        If dict("categoryname").ToString <> "" Then
                            ' Removing before adding lets a later entry with the same bitwiseindex
                            ' replace an earlier one instead of making Add throw on the duplicate
                            ' key.
                            If FormTemplate.Permessi.ContainsKey(dict("bitwiseindex")) Then FormTemplate.Permessi.Remove(dict("bitwiseindex"))
                            ' Permessi maps the bitwiseindex value to the category name text. The
                            ' map is complete only after this loop ends, which is why
                            ' CaricaPermessi is called afterwards.
                            FormTemplate.Permessi.Add(dict("bitwiseindex"), dict("categoryname").ToString)
                            ' perm is set for the reserved names as well. A package whose only
                            ' category is (admin) therefore still shows the permissions tab.
                            perm = True
                            ' The four reserved names are registered in Permessi but are not
                            ' offered for translation.
                            If dict("categoryname").ToString <> "(nothing)" And dict("categoryname").ToString <> "(admin)" And dict("categoryname").ToString <> "(default user)" And dict("categoryname").ToString <> "(guest)" Then
                                ' Category rows carry an empty tabella because a category is not
                                ' tied to one table.
                                Dim riga As DataRow = righe2.NewRow
                                riga("tipooggetto") = "Categories"
                                riga("termine") = dict("categoryname").ToString
                                riga("valore") = dict("categoryname").ToString
                                riga("tabella") = ""
                                riga("traduzione") = ""
                                riga("tipo") = TipOggetto.NomeCategoria
                                riga("gguid") = ""
                                riga("nn") = 0
                                ' No duplicate check applies to these term rows. Two categories
                                ' with the same name but different bitwiseindex values produce two
                                ' rows, and Permessi keeps both keys.
                                righe2.Rows.Add(riga)
                            End If
                        End If
                    End If
                Next
            End If
            ' The permissions tab is shown only when at least one named category was found.
            ' Otherwise its visibility is left unchanged.
            If perm Then
                FormTemplate.XtraTabPage8.Visible = True
                ' CaricaPermessi runs after Permessi is complete. It runs before any table, field,
                ' script, print, scheme, section or report permission rows are added to righe3
                ' below.
                FormTemplate.CaricaPermessi()
            End If

            ' The rows in righe3 are the permission rows. Each holds an object kind, a display
            ' name, a permission type and the value resolved by RisolviPermesso.
            Dim righe3 As DataTable = FormTemplate.GridControl7.DataSource
            ' The header object is read a second time here, for translatable terms. The label and
            ' checkbox handling above does not depend on this section.
            If Template.ContainsKey("data") Then
                ' Re-parsing the data object as a plain dictionary leaves nested values as
                ' Json.NET tokens, which is why BOXW can be cast to a JArray below.
                Dim datiPacchetto As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(Template("data").ToString)
                ' For a user who is not a super user, LIM produces no rows here even when present.
                ' The header keys and BOXW below are also skipped for such a user.
                If SuperUtente Then
                    ' LIM must decrypt to a JSON object. Only its keys become terms, and its
                    ' values are ignored.
                    If datiPacchetto.TryGetValue("LIM", Nothing) Then
                        ' This section has no inner Try. Text that DECRIPTA cannot turn into a
                        ' JSON object raises and ends the whole load, after the condition, action
                        ' and category rows were already added.
                        Dim gruppiDati As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(DECRIPTA(datiPacchetto("LIM").ToString, ""))
                        Dim gruppi As New List(Of String)(gruppiDati.Keys)
                        ' Each key yields one Data group row. A dictionary cannot hold the same
                        ' key twice, so no duplicate check is needed within LIM.
                        For Each gruppo As String In gruppi
                            Dim riga As DataRow = righe2.NewRow
                            riga("tipooggetto") = "Data group"
                            riga("termine") = gruppo
                            riga("valore") = gruppo
                            riga("tabella") = ""
                            riga("traduzione") = ""
                            riga("tipo") = TipOggetto.DescrizioneGruppoDati
                            riga("gguid") = ""
                            riga("nn") = 0
                            righe2.Rows.Add(riga)
                        Next
                    End If
                End If
                ' TWE and DWE are both stored as "Title home" with type TitoloHome. TBWE and TBWE2
                ' below share the type TestoBottoneBenvenuto. These header terms are extracted
                ' only for a super user.
                If datiPacchetto.ContainsKey("TWE") And SuperUtente Then
                    Dim riga As DataRow = righe2.NewRow
                    riga("tipooggetto") = "Title home"
                    riga("termine") = datiPacchetto("TWE").ToString
                    riga("valore") = datiPacchetto("TWE").ToString
                    riga("tabella") = ""
                    riga("traduzione") = ""
                    riga("tipo") = TipOggetto.TitoloHome
                    riga("gguid") = ""
                    riga("nn") = 0
                    righe2.Rows.Add(riga)
                End If
                ' TBWE and TBWE2 are tested independently, so either may appear alone and each
                ' adds its own row.
                If datiPacchetto.ContainsKey("TBWE") And SuperUtente Then
                    Dim riga As DataRow = righe2.NewRow
                    riga("tipooggetto") = "Text button home"
                    riga("termine") = datiPacchetto("TBWE").ToString
                    riga("valore") = datiPacchetto("TBWE").ToString
                    riga("tabella") = ""
                    riga("traduzione") = ""
                    riga("tipo") = TipOggetto.TestoBottoneBenvenuto
                    riga("gguid") = ""
                    riga("nn") = 0
                    righe2.Rows.Add(riga)
                End If
                ' Grid order follows these tests: TWE, TBWE, TBWE2, then DWE, even though TWE and
                ' DWE share a type.
                If datiPacchetto.ContainsKey("TBWE2") And SuperUtente Then
                    Dim riga As DataRow = righe2.NewRow
                    riga("tipooggetto") = "Text button home"
                    riga("termine") = datiPacchetto("TBWE2").ToString
                    riga("valore") = datiPacchetto("TBWE2").ToString
                    riga("tabella") = ""
                    riga("traduzione") = ""
                    riga("tipo") = TipOggetto.TestoBottoneBenvenuto
                    riga("gguid") = ""
                    riga("nn") = 0
                    righe2.Rows.Add(riga)
                End If
                ' A DWE of JSON null arrives in the dictionary as Nothing, and ToString on it
                ' raises and ends the load. The other header keys behave the same way.
                If datiPacchetto.ContainsKey("DWE") And SuperUtente Then
                    Dim riga As DataRow = righe2.NewRow
                    riga("tipooggetto") = "Title home"
                    riga("termine") = datiPacchetto("DWE").ToString
                    riga("valore") = datiPacchetto("DWE").ToString
                    riga("tabella") = ""
                    riga("traduzione") = ""
                    riga("tipo") = TipOggetto.TitoloHome
                    riga("gguid") = ""
                    riga("nn") = 0
                    righe2.Rows.Add(riga)
                End If
                ' Each home pane adds two rows, its title T and its wording D, both typed Home. A
                ' pane missing either key throws, which ends the whole load.
                If datiPacchetto.ContainsKey("BOXW") And SuperUtente Then
                    ' The cast requires BOXW to be an array. Each element must be an object, and
                    ' panes keep their array order.
                    Dim boxw As JArray = datiPacchetto("BOXW")
                    For Each xx As JObject In boxw
                        Dim riga As DataRow = righe2.NewRow
                        riga("tipooggetto") = "Panes home"
                        riga("termine") = xx("T").ToString
                        riga("valore") = xx("T").ToString
                        riga("tabella") = ""
                        riga("traduzione") = ""
                        riga("tipo") = TipOggetto.Home
                        riga("gguid") = ""
                        riga("nn") = 0
                        righe2.Rows.Add(riga)
                        riga = righe2.NewRow
                        riga("tipooggetto") = "Wording home"
                        riga("termine") = xx("D").ToString
                        riga("valore") = xx("D").ToString
                        riga("tabella") = ""
                        riga("traduzione") = ""
                        riga("tipo") = TipOggetto.Home
                        riga("gguid") = ""
                        riga("nn") = 0
                        righe2.Rows.Add(riga)
                    Next
                End If
            End If

            ' contatore counts table entries as they are visited, including entries whose
            ' processing later fails inside the per-table Try.
            Dim contatore As Integer = 0
            If Template.ContainsKey("tables") Then
                ' Each table entry has its own Try. A malformed table skips the rest of that table
                ' only, and the rows it already added stay in the grids.
                For Each xx As JObject In Template("tables")
                    contatore = contatore + 1
                    ' Failures inside this Try are swallowed silently. A malformed table leaves no
                    ' message in Errore, and the load still returns the Template.
                    Try
                        ' The first entry for a table name wins. It stores the table's gguid and
                        ' the whole entry re-serialised as JSON.
                        If Not FormTemplate.righetabelle.ContainsKey(xx("tablename").ToString) Then
                            ' gg holds two keys for the table, gguid and corpo, and is stored
                            ' under the table name.
                            Dim gg As New Dictionary(Of String, Object)
                            ' For a new table name, a missing gguid raises here before the entry
                            ' is stored. That table then gets no righetabelle entry and none of
                            ' its rows.
                            gg.Add("gguid", xx("gguid").ToString)
                            ' corpo is the complete entry re-serialised, including keys this
                            ' method never reads.
                            gg.Add("corpo", JsonConvert.SerializeObject(xx))
                            ' The key is the tablename exactly as given. Later entries with the
                            ' same name are ignored by the ContainsKey test above, even when their
                            ' gguid differs.
                            FormTemplate.righetabelle.Add(xx("tablename").ToString, gg)
                        End If
                        ' The data group of a table is offered for translation only to a super
                        ' user.
                        If SuperUtente Then
                            ' lgroup is read only for a super user, and for that user it is
                            ' required. A missing lgroup raises here and skips the remaining rows
                            ' for this table, although righetabelle already holds it.
                            If xx("lgroup").ToString <> "" Then
                                ' The Table data group row keeps the table name in tabella, unlike
                                ' the header term rows.
                                Dim riga As DataRow = righe2.NewRow
                                riga("tipooggetto") = "Table data group"
                                riga("termine") = xx("lgroup").ToString
                                riga("valore") = xx("lgroup").ToString
                                riga("tabella") = xx("tablename").ToString
                                riga("traduzione") = ""
                                riga("tipo") = TipOggetto.DescrizioneGruppoDatiTabelle
                                riga("gguid") = ""
                                riga("nn") = 0
                                righe2.Rows.Add(riga)
                            End If
                        End If
                        ' Tables listed in TabelleInfo (compared in lower case), tables whose
                        ' names start with so_ or lo_, the table named info, and tables whose
                        ' gguid was already handled get no name, label or permission rows. The
                        ' righetabelle entry above is still recorded for them.
                        If Not TabelleInfo.Contains(LCase(xx("tablename").ToString)) AndAlso (LCase(Mid(xx("tablename").ToString, 1, 3)) <> "so_" And LCase(Mid(xx("tablename").ToString, 1, 3)) <> "lo_" And LCase(xx("tablename").ToString) <> "info" And Not (FormTemplate.GGUIDFatti.Contains(xx("gguid").ToString))) Then
                            ' The filter above tests the gguid, not the name. Two entries with the
                            ' same tablename but different gguids therefore each get a name row,
                            ' labels and permission rows.
                            Dim riga As DataRow = righe2.NewRow
                            riga("tipooggetto") = "Table name"
                            riga("termine") = xx("tablename").ToString
                            riga("valore") = xx("tablename").ToString
                            riga("tabella") = xx("tablename").ToString
                            riga("traduzione") = ""
                            riga("tipo") = TipOggetto.NomeTabella
                            riga("gguid") = ""
                            riga("nn") = 0
                            righe2.Rows.Add(riga)
                            ' Recording the name and gguid here keeps the later "Table name ->"
                            ' passes, and any repeat of this gguid, from adding the table again.
                            FormTemplate.TabelleFatte.Add(xx("tablename").ToString)
                            ' The fields pass and the second sync_box pass also test GGUIDFatti. A
                            ' field or sync_box entry that carries this same gguid is therefore
                            ' skipped there.
                            FormTemplate.GGUIDFatti.Add(xx("gguid").ToString)
                            ' newlabel and tablelabel are required. If either is missing, the
                            ' raise comes after the name was recorded in TabelleFatte and
                            ' GGUIDFatti. The table keeps its name row but loses its label and
                            ' permission rows, and a repeat entry with the same gguid is not
                            ' processed again.
                            riga = righe2.NewRow
                            riga("tipooggetto") = "New table label"
                            riga("termine") = xx("newlabel").ToString
                            riga("valore") = xx("newlabel").ToString
                            riga("tabella") = xx("tablename").ToString
                            riga("traduzione") = ""
                            riga("tipo") = TipOggetto.EtiTabellaNuovo
                            riga("gguid") = ""
                            riga("nn") = 0
                            righe2.Rows.Add(riga)
                            ' Table labels carry no duplicate check, so two tables with the same
                            ' label produce two rows.
                            riga = righe2.NewRow
                            riga("tipooggetto") = "Table label"
                            riga("termine") = xx("tablelabel").ToString
                            riga("valore") = xx("tablelabel").ToString
                            riga("tabella") = xx("tablename").ToString
                            riga("traduzione") = ""
                            riga("tipo") = TipOggetto.EtiTabella
                            riga("gguid") = ""
                            riga("nn") = 0
                            righe2.Rows.Add(riga)

                            ' Each table gets five permission rows, in this order: displayable,
                            ' eliminable, editable, sync all (syncyes) and sync user (syncsel).
                            riga = righe3.NewRow
                            ' Permission rows use the righe3 columns tipooggetto, nome,
                            ' tipopermesso, valore and tipo. They have no termine or traduzione.
                            riga("tipooggetto") = "Table"
                            riga("nome") = xx("tablename").ToString
                            riga("tipopermesso") = "displayable"
                            ' The raw token is handed to RisolviPermesso without ToString, and a
                            ' missing key passes Nothing. How the stored form becomes a value is
                            ' decided there.
                            riga("valore") = FormTemplate.RisolviPermesso(xx("displayable"))
                            riga("tipo") = TipOggetto.NomeTabella
                            righe3.Rows.Add(riga)

                            riga = righe3.NewRow
                            riga("tipooggetto") = "Table"
                            riga("nome") = xx("tablename").ToString
                            riga("tipopermesso") = "eliminable"
                            riga("valore") = FormTemplate.RisolviPermesso(xx("eliminable"))
                            riga("tipo") = TipOggetto.NomeTabella
                            righe3.Rows.Add(riga)

                            riga = righe3.NewRow
                            riga("tipooggetto") = "Table"
                            riga("nome") = xx("tablename").ToString
                            riga("tipopermesso") = "editable"
                            riga("valore") = FormTemplate.RisolviPermesso(xx("editable"))
                            riga("tipo") = TipOggetto.NomeTabella
                            righe3.Rows.Add(riga)

                            riga = righe3.NewRow
                            riga("tipooggetto") = "Table"
                            riga("nome") = xx("tablename").ToString
                            riga("tipopermesso") = "sync all"
                            riga("valore") = FormTemplate.RisolviPermesso(xx("syncyes"))
                            riga("tipo") = TipOggetto.NomeTabella
                            righe3.Rows.Add(riga)

                            riga = righe3.NewRow
                            riga("tipooggetto") = "Table"
                            riga("nome") = xx("tablename").ToString
                            riga("tipopermesso") = "sync user"
                            riga("valore") = FormTemplate.RisolviPermesso(xx("syncsel"))
                            riga("tipo") = TipOggetto.NomeTabella
                            righe3.Rows.Add(riga)

                            ' An empty string or "{}" means the table has no saved searches. Any
                            ' other value must be a JSON array of objects with "key" and "exp".
                            If xx("expressions").ToString <> "" And xx("expressions").ToString <> "{}" Then
                                ' Deserialising "{}" into a list would raise, which is why that
                                ' value is excluded above. expressions text that is neither an
                                ' array nor an excluded value raises here and skips the rest of
                                ' this table, including its param terms.
                                Dim ricerche As List(Of Newtonsoft.Json.Linq.JObject) = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of Newtonsoft.Json.Linq.JObject))(xx("expressions").ToString)
                                ' Each saved search must have key and exp. A missing one raises,
                                ' which skips the remaining searches and the param section of this
                                ' table.
                                For Each Expression As Newtonsoft.Json.Linq.JObject In ricerche
                                    ' CampiFatti holds field names already listed, so a field
                                    ' referenced by many expressions yields one row.
                                    If Not (FormTemplate.CampiFatti.Contains(NPAR(Expression("key").ToString))) Then
                                        ' The key field is listed without a table, since only its
                                        ' name is known here.
                                        riga = righe2.NewRow
                                        riga("tipooggetto") = "Field name ->"
                                        riga("termine") = NPAR(Expression("key").ToString)
                                        riga("valore") = NPAR(Expression("key").ToString)
                                        riga("tabella") = ""
                                        riga("traduzione") = ""
                                        riga("tipo") = TipOggetto.NomeCampo
                                        riga("gguid") = ""
                                        riga("nn") = 0
                                        righe2.Rows.Add(riga)
                                        ' The NPAR form is stored, matching the form tested above.
                                        ' A later reference with the same NPAR result adds
                                        ' nothing.
                                        FormTemplate.CampiFatti.Add(NPAR(Expression("key").ToString))
                                    End If
                                    ' Each reference in the expression becomes a term. A dotted
                                    ' reference such as orders.total adds the table "orders" and
                                    ' the field "total" separately.
                                    Dim riferimenti = EstraiListaCondizioni(Expression("exp").ToString)
                                    ' Each item returned by EstraiListaCondizioni is treated as
                                    ' text, tested for a dot and passed to NPAR.
                                    For Each el In riferimenti
                                        ' InStr looks at the raw reference, before NPAR is
                                        ' applied. It returns a 1-based position or 0, so a dot in
                                        ' any position sends the reference down the dotted branch.
                                        If InStr(el, ".") > 0 Then
                                            ' NPAR is applied to the whole reference before
                                            ' splitting. The table part is then checked against
                                            ' TabelleFatte and the field part against CampiFatti.
                                            Dim divisa As String() = Split(NPAR(el), ".")
                                            ' A table named here before its own entry in the
                                            ' tables array is listed now. It is listed again later
                                            ' as "Table name", because the tables pass tests
                                            ' GGUIDFatti rather than TabelleFatte.
                                            If Not (FormTemplate.TabelleFatte.Contains(divisa(0))) Then
                                                riga = righe2.NewRow
                                                riga("tipooggetto") = "Table name ->"
                                                riga("termine") = divisa(0)
                                                riga("valore") = divisa(0)
                                                riga("tabella") = divisa(0)
                                                riga("traduzione") = ""
                                                riga("tipo") = TipOggetto.NomeTabella
                                                riga("gguid") = ""
                                                riga("nn") = 0
                                                righe2.Rows.Add(riga)
                                                FormTemplate.TabelleFatte.Add(divisa(0))
                                            End If
                                            ' For a dotted reference the field row carries no
                                            ' table in tabella, even though the table part is
                                            ' known.
                                            If Not (FormTemplate.CampiFatti.Contains(divisa(1))) Then
                                                riga = righe2.NewRow
                                                riga("tipooggetto") = "Field name ->"
                                                riga("termine") = NPAR(divisa(1))
                                                riga("valore") = NPAR(divisa(1))
                                                riga("tabella") = ""
                                                riga("traduzione") = ""
                                                riga("tipo") = TipOggetto.NomeCampo
                                                riga("gguid") = ""
                                                riga("nn") = 0
                                                righe2.Rows.Add(riga)
                                                FormTemplate.CampiFatti.Add(divisa(1))
                                            End If
                                        Else
                                            ' A reference without a dot is taken as a bare field
                                            ' name.
                                            If Not (FormTemplate.CampiFatti.Contains(NPAR(el))) Then
                                                riga = righe2.NewRow
                                                riga("tipooggetto") = "Field name ->"
                                                riga("termine") = NPAR(el)
                                                riga("valore") = NPAR(el)
                                                riga("tabella") = ""
                                                riga("traduzione") = ""
                                                riga("tipo") = TipOggetto.NomeCampo
                                                riga("gguid") = ""
                                                riga("nn") = 0
                                                righe2.Rows.Add(riga)
                                                FormTemplate.CampiFatti.Add(NPAR(el))
                                            End If
                                        End If
                                    Next
                                Next
                            End If
                            ' param is a JSON object. Keys it does not contain are simply skipped.
                            If xx("param").ToString <> "" Then
                                ' param must be JSON object text. Nested arrays and objects stay
                                ' as Json.NET tokens, which is why SPLIT items can be read as
                                ' JObject and list_layout cast to JObject below. Text that is not
                                ' an object raises and skips the rest of this table.
                                Dim dict As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(xx("param").ToString)
                                ' HELP is the guide link of the table. It is listed only when it
                                ' is not empty, and no duplicate check applies.
                                If dict.ContainsKey("HELP") Then
                                    If dict("HELP") <> "" Then
                                        riga = righe2.NewRow
                                        riga("tipooggetto") = "Link guide"
                                        ' The Object value from the dictionary is stored directly,
                                        ' and the DataRow converts it to the column's type.
                                        riga("termine") = dict("HELP")
                                        riga("valore") = dict("HELP")
                                        riga("tabella") = ""
                                        riga("traduzione") = ""
                                        riga("tipo") = TipOggetto.LinkGuida
                                        riga("gguid") = ""
                                        riga("nn") = 0
                                        righe2.Rows.Add(riga)
                                    End If
                                End If
                                ' SPLIT must be an array of objects, each with a DES key.
                                If dict.ContainsKey("SPLIT") Then
                                    ' Each SPLIT entry adds its DES description unconditionally.
                                    ' DAT and DAT.TAA are optional.
                                    For Each xx1 As JObject In dict("SPLIT")
                                        ' Every SPLIT item adds its description. The same DES in
                                        ' two items, or in two tables, gives two rows.
                                        riga = righe2.NewRow
                                        riga("tipooggetto") = "Description Distributor"
                                        riga("termine") = xx1("DES").ToString
                                        riga("valore") = xx1("DES").ToString
                                        riga("tabella") = ""
                                        riga("traduzione") = ""
                                        riga("tipo") = TipOggetto.DescrizioneRipartitore
                                        riga("gguid") = ""
                                        riga("nn") = 0
                                        righe2.Rows.Add(riga)
                                        ' DAT must be an object when present. Any other token,
                                        ' including JSON null, fails the cast below and skips the
                                        ' rest of this table's param.
                                        If xx1.TryGetValue("DAT", Nothing) Then
                                            Dim xx2 As JObject = xx1("DAT")
                                            If xx2.TryGetValue("TAA", Nothing) Then
                                                ' A TAA table is listed once across the package and
                                                ' recorded in TabelleFatte.
                                                If Not (FormTemplate.TabelleFatte.Contains(xx2("TAA").ToString)) Then
                                                    riga = righe2.NewRow
                                                    riga("tipooggetto") = "Table name ->"
                                                    riga("termine") = xx2("TAA").ToString
                                                    riga("valore") = xx2("TAA").ToString
                                                    riga("tabella") = xx2("TAA").ToString
                                                    riga("traduzione") = ""
                                                    riga("tipo") = TipOggetto.NomeTabella
                                                    riga("gguid") = ""
                                                    riga("nn") = 0
                                                    righe2.Rows.Add(riga)
                                                    FormTemplate.TabelleFatte.Add(xx2("TAA").ToString)
                                                End If
                                                ' When TAA is present, ABBI must be present as well.
                                                ' A missing ABBI raises here and skips the rest of
                                                ' this table's param.
                                                Dim abbinamenti As JArray = xx2("ABBI")
                                                ' Each combination must have FROM. Combination rows
                                                ' carry no duplicate check, so the same FROM in two
                                                ' SPLIT items gives two rows.
                                                For Each xx3 As JObject In abbinamenti
                                                    riga = righe2.NewRow
                                                    riga("tipooggetto") = "Distributor combination"
                                                    riga("termine") = xx3("FROM").ToString
                                                    riga("valore") = xx3("FROM").ToString
                                                    ' Distributor combination rows keep the owning
                                                    ' table's name in tabella, unlike most "->" rows,
                                                    ' which leave it empty.
                                                    riga("tabella") = xx("tablename").ToString
                                                    riga("traduzione") = ""
                                                    riga("tipo") = TipOggetto.AbbinamentoRipartitore
                                                    riga("gguid") = ""
                                                    riga("nn") = 0
                                                    righe2.Rows.Add(riga)
                                                Next
                                            End If
                                        End If
                                    Next
                                End If
                                ' duplications_tables and additionals_tables are arrays of table
                                ' names. Each name not yet listed gets a "Table name ->" row.
                                If dict.ContainsKey("duplications_tables") Then
                                    ' Each array element is converted to String as the loop runs,
                                    ' so the array must hold scalar values. A nested object or
                                    ' array raises and skips the rest of this table.
                                    For Each xx1 As String In dict("duplications_tables")
                                        ' A name already recorded by any earlier step of the
                                        ' package is skipped.
                                        If Not (FormTemplate.TabelleFatte.Contains(xx1)) Then
                                            riga = righe2.NewRow
                                            riga("tipooggetto") = "Table name ->"
                                            riga("termine") = xx1
                                            riga("valore") = xx1
                                            riga("tabella") = xx1
                                            riga("traduzione") = ""
                                            riga("tipo") = TipOggetto.NomeTabella
                                            riga("gguid") = ""
                                            riga("nn") = 0
                                            righe2.Rows.Add(riga)
                                            FormTemplate.TabelleFatte.Add(xx1)
                                        End If
                                    Next
                                End If
                                ' additionals_tables is handled exactly like duplications_tables
                                ' and shares TabelleFatte, so a name in both lists is listed once.
                                If dict.ContainsKey("additionals_tables") Then
                                    For Each xx1 As String In dict("additionals_tables")
                                        If Not (FormTemplate.TabelleFatte.Contains(xx1)) Then
                                            riga = righe2.NewRow
                                            riga("tipooggetto") = "Table name ->"
                                            riga("termine") = xx1
                                            riga("valore") = xx1
                                            riga("tabella") = xx1
                                            riga("traduzione") = ""
                                            riga("tipo") = TipOggetto.NomeTabella
                                            riga("gguid") = ""
                                            riga("nn") = 0
                                            righe2.Rows.Add(riga)
                                            FormTemplate.TabelleFatte.Add(xx1)
                                        End If
                                    Next
                                End If
                                ' HELPM is tested after the table lists, so its row follows them
                                ' in the grid, while the HELP row comes first.
                                If dict.ContainsKey("HELPM") Then
                                    If dict("HELPM") <> "" Then
                                        riga = righe2.NewRow
                                        riga("tipooggetto") = "Mobile Guide Link"
                                        riga("termine") = dict("HELPM")
                                        riga("valore") = dict("HELPM")
                                        riga("tabella") = ""
                                        riga("traduzione") = ""
                                        riga("tipo") = TipOggetto.LinkGuidaMobile
                                        riga("gguid") = ""
                                        riga("nn") = 0
                                        righe2.Rows.Add(riga)
                                    End If
                                End If
                                ' Each fields_data item must have a "field" key. The field is
                                ' listed once across the whole package.
                                If dict.ContainsKey("fields_data") Then
                                    ' fields_data must be an array of objects.
                                    For Each xx1 As JObject In dict("fields_data")
                                        ' Field names from fields_data are tested and recorded
                                        ' raw, without NPAR, unlike the expression references
                                        ' above.
                                        If Not (FormTemplate.CampiFatti.Contains(xx1("field").ToString)) Then
                                            riga = righe2.NewRow
                                            riga("tipooggetto") = "Field name ->"
                                            riga("termine") = xx1("field").ToString
                                            riga("valore") = xx1("field").ToString
                                            riga("tabella") = ""
                                            riga("traduzione") = ""
                                            riga("tipo") = TipOggetto.NomeCampo
                                            riga("gguid") = ""
                                            riga("nn") = 0
                                            righe2.Rows.Add(riga)
                                            FormTemplate.CampiFatti.Add(xx1("field").ToString)
                                        End If
                                    Next
                                End If
                                ' title must be present in list_layout, while subtitle and value
                                ' are optional. A missing title raises when ToString is called on
                                ' it, which skips the rest of this table.
                                If dict.ContainsKey("list_layout") Then
                                    ' The cast requires list_layout to be an object. Anything else
                                    ' raises and skips the rest of this table.
                                    Dim dict2 As JObject = dict("list_layout")
                                    ' An empty title adds no Table title row.
                                    If dict2("title").ToString <> "" Then
                                        riga = righe2.NewRow
                                        riga("tipooggetto") = "Table title"
                                        riga("termine") = dict2("title").ToString
                                        riga("valore") = dict2("title").ToString
                                        ' Title rows keep the table name in tabella.
                                        riga("tabella") = xx("tablename").ToString
                                        riga("traduzione") = ""
                                        riga("tipo") = TipOggetto.TitoloTabella
                                        riga("gguid") = ""
                                        riga("nn") = 0
                                        righe2.Rows.Add(riga)
                                    End If
                                    ' Field references inside the title are listed even when the
                                    ' title text itself is empty.
                                    Dim riferimenti = EstraiListaCondizioni(dict2("title").ToString)
                                    ' Each reference goes through NPAR before the duplicate test
                                    ' and before it is stored.
                                    For Each el In riferimenti
                                        If Not (FormTemplate.CampiFatti.Contains(NPAR(el))) Then
                                            riga = righe2.NewRow
                                            riga("tipooggetto") = "Field name ->"
                                            riga("termine") = NPAR(el)
                                            riga("valore") = NPAR(el)
                                            riga("tabella") = ""
                                            riga("traduzione") = ""
                                            riga("tipo") = TipOggetto.NomeCampo
                                            riga("gguid") = ""
                                            riga("nn") = 0
                                            righe2.Rows.Add(riga)
                                            FormTemplate.CampiFatti.Add(NPAR(el))
                                        End If
                                    Next
                                    ' The IsNothing test is what makes subtitle optional. The
                                    ' value entry below is handled the same way, but contributes
                                    ' only field references and no term of its own.
                                    If Not IsNothing(dict2("subtitle")) Then
                                        ' The subtitle term keeps the table name in tabella, like
                                        ' the title.
                                        If dict2("subtitle").ToString <> "" Then
                                            riga = righe2.NewRow
                                            riga("tipooggetto") = "Subtitle table"
                                            riga("termine") = dict2("subtitle").ToString
                                            riga("valore") = dict2("subtitle").ToString
                                            riga("tabella") = xx("tablename").ToString
                                            riga("traduzione") = ""
                                            riga("tipo") = TipOggetto.SottoTitoloTabella
                                            riga("gguid") = ""
                                            riga("nn") = 0
                                            righe2.Rows.Add(riga)
                                        End If
                                        ' The same riferimenti variable is reused for the
                                        ' subtitle's references.
                                        riferimenti = EstraiListaCondizioni(dict2("subtitle").ToString)
                                        For Each el In riferimenti
                                            If Not (FormTemplate.CampiFatti.Contains(NPAR(el))) Then
                                                riga = righe2.NewRow
                                                riga("tipooggetto") = "Field name ->"
                                                riga("termine") = NPAR(el)
                                                riga("valore") = NPAR(el)
                                                riga("tabella") = ""
                                                riga("traduzione") = ""
                                                riga("tipo") = TipOggetto.NomeCampo
                                                riga("gguid") = ""
                                                riga("nn") = 0
                                                righe2.Rows.Add(riga)
                                                FormTemplate.CampiFatti.Add(NPAR(el))
                                            End If
                                        Next
                                    End If
                                    ' A present value entry contributes only the field references
                                    ' found in it.
                                    If Not IsNothing(dict2("value")) Then
                                        riferimenti = EstraiListaCondizioni(dict2("value").ToString)
                                        For Each el In riferimenti
                                            If Not (FormTemplate.CampiFatti.Contains(NPAR(el))) Then
                                                riga = righe2.NewRow
                                                riga("tipooggetto") = "Field name ->"
                                                riga("termine") = NPAR(el)
                                                riga("valore") = NPAR(el)
                                                riga("tabella") = ""
                                                riga("traduzione") = ""
                                                riga("tipo") = TipOggetto.NomeCampo
                                                riga("gguid") = ""
                                                riga("nn") = 0
                                                righe2.Rows.Add(riga)
                                                FormTemplate.CampiFatti.Add(NPAR(el))
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                Next
            End If

            ' Every field entry needs tablename, fieldname and gguid. The fields loop has no Try
            ' of its own, so a malformed field ends the whole load.
            If Template.ContainsKey("fields") Then
                ' fields must be an array of objects. This pass runs after the tables pass, so
                ' GGUIDFatti and TabelleFatte already hold the tables recorded there.
                For Each xx As JObject In Template("fields")
                    ' The key joins table and field with "|". For example, table "orders" and
                    ' field "total" give "orders|total". The first entry with a given key wins.
                    If Not FormTemplate.righecampi.ContainsKey(xx("tablename").ToString + "|" + xx("fieldname").ToString) Then
                        ' gg has the same two keys as the righetabelle entries, gguid and corpo.
                        Dim gg As New Dictionary(Of String, Object)
                        gg.Add("gguid", xx("gguid").ToString)
                        gg.Add("corpo", JsonConvert.SerializeObject(xx))
                        ' Two tables with a field of the same name give two separate righecampi
                        ' entries, because the key includes the table.
                        FormTemplate.righecampi.Add(xx("tablename").ToString + "|" + xx("fieldname").ToString, gg)
                    End If

                    '*********************(((((((((( CARICO righecampi ))))))))))

                    If LCase(Mid(xx("tablename").ToString, 1, 3)) <> "so_" And LCase(Mid(xx("tablename").ToString, 1, 3)) <> "lo_" And Not (FormTemplate.GGUIDFatti.Contains(xx("gguid").ToString)) Then
                        ' This block is reached only for fields outside so_ and lo_ tables whose
                        ' gguid has not been handled yet. CampoInfo decides whether the field name
                        ' itself is offered for translation.
                        If Not CampoInfo(xx("tablename").ToString, xx("fieldname").ToString) Then
                            ' This row keeps the table name in tabella. The "Field name ->" rows
                            ' from the other passes leave it empty.
                            Dim riga As DataRow = righe2.NewRow
                            riga("tipooggetto") = "Field name"
                            riga("termine") = xx("fieldname").ToString
                            riga("valore") = xx("fieldname").ToString
                            riga("tabella") = xx("tablename").ToString
                            riga("traduzione") = ""
                            riga("tipo") = TipOggetto.NomeCampo
                            riga("gguid") = ""
                            riga("nn") = 0
                            ' The gguid is recorded only when the name row is added. A field
                            ' excluded by CampoInfo can therefore be processed again if its gguid
                            ' appears a second time.
                            FormTemplate.GGUIDFatti.Add(xx("gguid").ToString)
                            righe2.Rows.Add(riga)
                        End If

                        ' Each field gets three permission rows: displayable, eliminable and
                        ' editable. Fields have no sync rows.
                        Dim riga1 As DataRow = righe3.NewRow
                        ' Permission rows are added for every field that reaches this block, even
                        ' when CampoInfo suppressed its name term.
                        riga1("tipooggetto") = "Field"
                        ' The display name separates field and table with two spaces. For example,
                        ' "total  (orders)".
                        riga1("nome") = xx("fieldname").ToString + "  (" + xx("tablename").ToString + ")"
                        riga1("tipopermesso") = "displayable"
                        ' As for tables, the raw token goes to RisolviPermesso.
                        riga1("valore") = FormTemplate.RisolviPermesso(xx("displayable"))
                        riga1("tipo") = TipOggetto.NomeCampo
                        righe3.Rows.Add(riga1)

                        riga1 = righe3.NewRow
                        riga1("tipooggetto") = "Field"
                        riga1("nome") = xx("fieldname").ToString + "  (" + xx("tablename").ToString + ")"
                        riga1("tipopermesso") = "eliminable"
                        riga1("valore") = FormTemplate.RisolviPermesso(xx("eliminable"))
                        riga1("tipo") = TipOggetto.NomeCampo
                        righe3.Rows.Add(riga1)

                        riga1 = righe3.NewRow
                        riga1("tipooggetto") = "Field"
                        riga1("nome") = xx("fieldname").ToString + "  (" + xx("tablename").ToString + ")"
                        riga1("tipopermesso") = "editable"
                        riga1("valore") = FormTemplate.RisolviPermesso(xx("editable"))
                        riga1("tipo") = TipOggetto.NomeCampo
                        righe3.Rows.Add(riga1)

                        ' The raw field name is recorded even when CampoInfo suppressed its row,
                        ' so later references to it add no "Field name ->" row.
                        FormTemplate.CampiFatti.Add(xx("fieldname").ToString)

                        ' The panel name, table name, field label and column label are each listed
                        ' once per package, tracked by their own set.
                        If Not (FormTemplate.PannelliFatti.Contains(xx("panel").ToString)) Then
                            ' Only the row building is inside this Try. The Contains test that
                            ' guards it reads xx("panel") outside the Try, so a field without a
                            ' panel key raises there and ends the whole load.
                            Try
                                Dim riga As DataRow = righe2.NewRow
                                riga("tipooggetto") = "Panel name"
                                riga("termine") = xx("panel").ToString
                                riga("valore") = xx("panel").ToString
                                riga("tabella") = ""
                                riga("traduzione") = ""
                                riga("tipo") = TipOggetto.NomiPannelli
                                riga("gguid") = ""
                                riga("nn") = 0
                                righe2.Rows.Add(riga)
                                ' The panel name is recorded only after its row is added. A
                                ' failure while adding leaves it unrecorded, and a later field can
                                ' try again.
                                FormTemplate.PannelliFatti.Add(xx("panel").ToString)
                            Catch ex As Exception

                            End Try
                        End If

                        ' Unlike the tables pass, this TabelleInfo lookup uses the table name as
                        ' it stands, not lower-cased.
                        If Not (FormTemplate.TabelleFatte.Contains(xx("tablename").ToString)) And Not TabelleInfo.Contains(xx("tablename").ToString) Then
                            ' Tables recorded by the tables pass are skipped here. This lists
                            ' tables that reached this block without having been recorded, such as
                            ' a table with fields but no table entry.
                            Try
                                Dim riga As DataRow = righe2.NewRow
                                riga("tipooggetto") = "Table name ->"
                                riga("termine") = xx("tablename").ToString
                                riga("valore") = xx("tablename").ToString
                                riga("tabella") = xx("tablename").ToString
                                riga("traduzione") = ""
                                riga("tipo") = TipOggetto.NomeTabella
                                riga("gguid") = ""
                                riga("nn") = 0
                                righe2.Rows.Add(riga)
                                FormTemplate.TabelleFatte.Add(xx("tablename").ToString)
                            Catch ex As Exception

                            End Try
                        End If
                        ' The fieldlabel test also sits outside the Try below, so a field without
                        ' fieldlabel raises and ends the whole load. EtichetteCampiFatti is shared
                        ' with the print labels and mobile scheme labels later on.
                        If Not (FormTemplate.EtichetteCampiFatti.Contains(xx("fieldlabel").ToString)) Then
                            Try
                                Dim riga As DataRow = righe2.NewRow
                                riga("tipooggetto") = "Field label"
                                riga("termine") = xx("fieldlabel").ToString
                                riga("valore") = xx("fieldlabel").ToString
                                ' Field label rows from this pass keep the table name in tabella.
                                riga("tabella") = xx("tablename").ToString
                                riga("traduzione") = ""
                                riga("tipo") = TipOggetto.EtichettaCampo
                                riga("gguid") = ""
                                riga("nn") = 0
                                righe2.Rows.Add(riga)
                                FormTemplate.EtichetteCampiFatti.Add(xx("fieldlabel").ToString)
                            Catch ex As Exception

                            End Try
                        End If
                        ' Column labels have their own set. The same text can therefore appear
                        ' once as a Field label and once as a Column label.
                        If Not (FormTemplate.EtichetteColonneFatte.Contains(xx("fieldlabel2").ToString)) Then
                            Try
                                Dim riga As DataRow = righe2.NewRow
                                riga("tipooggetto") = "Column label"
                                riga("termine") = xx("fieldlabel2").ToString
                                riga("valore") = xx("fieldlabel2").ToString
                                riga("tabella") = xx("tablename").ToString
                                riga("traduzione") = ""
                                riga("tipo") = TipOggetto.EtichettaCampoColonna
                                riga("gguid") = ""
                                riga("nn") = 0
                                righe2.Rows.Add(riga)
                                FormTemplate.EtichetteColonneFatte.Add(xx("fieldlabel2").ToString)
                            Catch ex As Exception

                            End Try
                        End If


                        ' style must be text holding a JSON object. The placeholder pho is listed
                        ' only when it is not empty, and no duplicate check applies.
                        Dim dict As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(xx("style").ToString)
                        ' style is required for every field that reaches this point. A missing
                        ' style raises on ToString, and text that is not a JSON object raises in
                        ' the parse on the line before. Both end the whole load.
                        If dict.ContainsKey("pho") Then
                            If dict("pho") <> "" Then
                                Dim riga As DataRow = righe2.NewRow
                                riga("tipooggetto") = "Placeholder field"
                                riga("termine") = dict("pho")
                                riga("valore") = dict("pho")
                                ' Placeholder rows from fields keep the table name in tabella.
                                riga("tabella") = xx("tablename").ToString
                                riga("traduzione") = ""
                                riga("tipo") = TipOggetto.Placeholder
                                riga("gguid") = ""
                                riga("nn") = 0
                                righe2.Rows.Add(riga)
                            End If
                        End If
                        ' Only fields of type Lista_Stati with a param carry state names. CInt
                        ' requires fieldtype to be numeric.
                        If xx("param").ToString <> "" And CInt(xx("fieldtype")) = TipoCampi.Lista_Stati Then
                            ' The test above uses And, so CInt converts fieldtype even when param
                            ' is empty. This parse sits outside the Try that follows, so param
                            ' text that is not a JSON object ends the whole load rather than just
                            ' this field.
                            Dim Dict2 As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(xx("param").ToString)
                            ' The Try starts after parsing and covers only the state list.
                            Try
                                If Dict2.ContainsKey("state") Then
                                    ' Each state adds its statename with no duplicate check. A
                                    ' malformed state skips the remaining states of this field.
                                    For Each te As JObject In Dict2("state")
                                        Dim riga As DataRow = righe2.NewRow
                                        riga("tipooggetto") = "Name state"
                                        riga("termine") = te("statename").ToString
                                        riga("valore") = te("statename").ToString
                                        riga("tabella") = ""
                                        riga("traduzione") = ""
                                        riga("tipo") = TipOggetto.StatoDocumento
                                        riga("gguid") = ""
                                        riga("nn") = 0
                                        righe2.Rows.Add(riga)
                                    Next
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                        ' For a subtable field, param names the child table in ntab and holds the
                        ' field mappings in ABBINEW, ABBI and subtab.
                        If xx("param").ToString <> "" And CInt(xx("fieldtype")) = TipoCampi.SottoTabella Then
                            ' As in the Lista_Stati test, And makes CInt convert fieldtype
                            ' whatever param holds. This parse is also outside the Try further
                            ' down, so a malformed param ends the whole load.
                            Dim ff As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(xx("param").ToString)
                            ' ntab is listed as a table only when it is not empty and not already
                            ' recorded.
                            If ff.ContainsKey("ntab") Then
                                ' And evaluates both sides, so TabelleFatte is queried even for an
                                ' empty ntab. The empty value is never recorded, because the whole
                                ' test fails.
                                If ff("ntab") <> "" And Not (FormTemplate.TabelleFatte.Contains(ff("ntab"))) Then
                                    Dim riga As DataRow = righe2.NewRow
                                    riga("tipooggetto") = "Table name ->"
                                    riga("termine") = ff("ntab")
                                    riga("valore") = ff("ntab")
                                    riga("tabella") = ff("ntab")
                                    riga("traduzione") = ""
                                    riga("tipo") = TipOggetto.NomeTabella
                                    riga("gguid") = ""
                                    riga("nn") = 0
                                    righe2.Rows.Add(riga)
                                    ' ntab is stored as the Object value from the dictionary, the
                                    ' same form tested above.
                                    FormTemplate.TabelleFatte.Add(ff("ntab"))
                                End If
                            End If
                            ' From here on, any failure skips only the remaining mappings of this
                            ' field.
                            Try
                                ' ABBINEW is optional, but ABBI and subtab below are read without
                                ' a key check. A missing one raises inside this Try and skips the
                                ' remaining mappings of this field.
                                If ff.ContainsKey("ABBINEW") Then
                                    ' ABBINEW must be an array of objects, each with TO and FROM
                                    ' keys.
                                    For Each ab1 As JObject In ff("ABBINEW")
                                        ' An empty TO is skipped without calling CampoInfo.
                                        If ab1("TO").ToString <> "" Then
                                            ' The NPAR form is tested, so TO values that NPAR maps
                                            ' to the same text are listed once.
                                            If Not (FormTemplate.CampiFatti.Contains(NPAR(ab1("TO").ToString))) Then
                                                ' The target field TO belongs to the child table
                                                ' ntab, so CampoInfo is asked about that table. FROM
                                                ' expressions may hold several references, each
                                                ' checked the same way.
                                                If Not CampoInfo(ff("ntab"), NPAR(ab1("TO").ToString)) Then
                                                    ' Target fields get a "Field name ->" row with an
                                                    ' empty tabella, although the child table is known.
                                                    Dim riga As DataRow = righe2.NewRow
                                                    riga("tipooggetto") = "Field name ->"
                                                    riga("termine") = NPAR(ab1("TO").ToString)
                                                    riga("valore") = NPAR(ab1("TO").ToString)
                                                    riga("tabella") = ""
                                                    riga("traduzione") = ""
                                                    riga("tipo") = TipOggetto.NomeCampo
                                                    riga("gguid") = ""
                                                    riga("nn") = 0
                                                    righe2.Rows.Add(riga)
                                                    FormTemplate.CampiFatti.Add(NPAR(ab1("TO").ToString))
                                                End If
                                            End If
                                        End If
                                        ' FROM is processed even when TO was empty or already
                                        ' listed.
                                        If ab1("FROM").ToString <> "" Then
                                            Dim riferimenti = EstraiListaCondizioni(ab1("FROM").ToString)
                                            For Each el In riferimenti
                                                If Not (FormTemplate.CampiFatti.Contains(NPAR(el))) Then
                                                    ' Here, as in the TO test, ff("ntab") must exist.
                                                    ' When param has no ntab key, the dictionary indexer
                                                    ' raises KeyNotFoundException. The Try catches it
                                                    ' and skips the remaining mappings.
                                                    If Not CampoInfo(ff("ntab"), NPAR(el)) Then
                                                        Dim riga As DataRow = righe2.NewRow
                                                        riga("tipooggetto") = "Field name ->"
                                                        riga("termine") = NPAR(el)
                                                        riga("valore") = NPAR(el)
                                                        riga("tabella") = ""
                                                        riga("traduzione") = ""
                                                        riga("tipo") = TipOggetto.NomeCampo
                                                        riga("gguid") = ""
                                                        riga("nn") = 0
                                                        righe2.Rows.Add(riga)
                                                        FormTemplate.CampiFatti.Add(NPAR(el))
                                                    End If
                                                End If
                                            Next
                                        End If
                                    Next
                                End If
                                ' ABBI holds the same TO and FROM pairs as ABBINEW and is
                                ' processed identically.
                                For Each ab1 As JObject In ff("ABBI")
                                    ' ABBI runs after ABBINEW and shares CampiFatti with it, so a
                                    ' field already listed by ABBINEW is skipped here.
                                    If ab1("TO").ToString <> "" Then
                                        If Not (FormTemplate.CampiFatti.Contains(NPAR(ab1("TO").ToString))) Then
                                            If Not CampoInfo(ff("ntab"), NPAR(ab1("TO").ToString)) Then
                                                Dim riga As DataRow = righe2.NewRow
                                                riga("tipooggetto") = "Field name ->"
                                                riga("termine") = NPAR(ab1("TO").ToString)
                                                riga("valore") = NPAR(ab1("TO").ToString)
                                                riga("tabella") = ""
                                                riga("traduzione") = ""
                                                riga("tipo") = TipOggetto.NomeCampo
                                                riga("gguid") = ""
                                                riga("nn") = 0
                                                righe2.Rows.Add(riga)
                                                FormTemplate.CampiFatti.Add(NPAR(ab1("TO").ToString))
                                            End If
                                        End If
                                    End If
                                    If ab1("FROM").ToString <> "" Then
                                        Dim riferimenti = EstraiListaCondizioni(ab1("FROM").ToString)
                                        For Each el In riferimenti
                                            If Not (FormTemplate.CampiFatti.Contains(NPAR(el))) Then
                                                If Not CampoInfo(ff("ntab"), NPAR(el)) Then
                                                    Dim riga As DataRow = righe2.NewRow
                                                    riga("tipooggetto") = "Field name ->"
                                                    riga("termine") = NPAR(el)
                                                    riga("valore") = NPAR(el)
                                                    riga("tabella") = ""
                                                    riga("traduzione") = ""
                                                    riga("tipo") = TipOggetto.NomeCampo
                                                    riga("gguid") = ""
                                                    riga("nn") = 0
                                                    righe2.Rows.Add(riga)
                                                    FormTemplate.CampiFatti.Add(NPAR(el))
                                                End If
                                            End If
                                        Next
                                    End If
                                Next
                                ' Each subtab item describes a nested subtable. Its own ntab
                                ' becomes the table that CampoInfo checks for its ABBI mappings.
                                For Each ab1 As JObject In ff("subtab")
                                    ' TryGetValue finds the key even when its value is JSON null.
                                    ' ToString on that null token gives an empty string, so such
                                    ' an ntab lists no table.
                                    If ab1.TryGetValue("ntab", Nothing) Then
                                        ' A nested table is listed once, with its name in tabella.
                                        If ab1("ntab").ToString <> "" And Not (FormTemplate.TabelleFatte.Contains(ab1("ntab").ToString)) Then
                                            Dim riga As DataRow = righe2.NewRow
                                            riga("tipooggetto") = "Table name ->"
                                            riga("termine") = ab1("ntab").ToString
                                            riga("valore") = ab1("ntab").ToString
                                            riga("tabella") = ab1("ntab").ToString
                                            riga("traduzione") = ""
                                            riga("tipo") = TipOggetto.NomeTabella
                                            riga("gguid") = ""
                                            riga("nn") = 0
                                            righe2.Rows.Add(riga)
                                            FormTemplate.TabelleFatte.Add(ab1("ntab").ToString)
                                        End If
                                    End If
                                    ' This runs even when the item has no ntab. In that case the
                                    ' CampoInfo calls below raise, and the rest of the field's
                                    ' mappings are skipped.
                                    For Each ab2 As JObject In ab1("ABBI")
                                        ' Each ABBI item of a subtab must have TO and FROM keys.
                                        If ab2("TO").ToString <> "" Then
                                            If Not (FormTemplate.CampiFatti.Contains(NPAR(ab2("TO").ToString))) Then
                                                If Not CampoInfo(ab1("ntab").ToString, NPAR(ab2("TO").ToString)) Then
                                                    Dim riga As DataRow = righe2.NewRow
                                                    riga("tipooggetto") = "Field name ->"
                                                    riga("termine") = NPAR(ab2("TO").ToString)
                                                    riga("valore") = NPAR(ab2("TO").ToString)
                                                    riga("tabella") = ""
                                                    riga("traduzione") = ""
                                                    riga("tipo") = TipOggetto.NomeCampo
                                                    riga("gguid") = ""
                                                    riga("nn") = 0
                                                    righe2.Rows.Add(riga)
                                                    FormTemplate.CampiFatti.Add(NPAR(ab2("TO").ToString))
                                                End If
                                            End If
                                        End If
                                        If ab2("FROM").ToString <> "" Then
                                            Dim riferimenti = EstraiListaCondizioni(ab2("FROM").ToString)
                                            For Each el In riferimenti
                                                If Not (FormTemplate.CampiFatti.Contains(NPAR(el))) Then
                                                    If Not CampoInfo(ab1("ntab").ToString, NPAR(el)) Then
                                                        Dim riga As DataRow = righe2.NewRow
                                                        riga("tipooggetto") = "Field name ->"
                                                        riga("termine") = NPAR(el)
                                                        riga("valore") = NPAR(el)
                                                        riga("tabella") = ""
                                                        riga("traduzione") = ""
                                                        riga("tipo") = TipOggetto.NomeCampo
                                                        riga("gguid") = ""
                                                        riga("nn") = 0
                                                        righe2.Rows.Add(riga)
                                                        FormTemplate.CampiFatti.Add(NPAR(el))
                                                    End If
                                                End If
                                            Next
                                        End If
                                    Next
                                Next
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                Next
            End If
            ' The second sync_box pass extracts the terms of every other object kind. Each entry
            ' has its own Try, so a malformed entry is skipped without affecting the others.
            If Template.ContainsKey("sync_box") Then
                ' Every sync_box element is visited again, including the so_categories entries
                ' handled in the first pass.
                For Each xx As JObject In Template("sync_box")
                    ' Each entry's Try swallows failures silently, and nothing is written to
                    ' Errore for a skipped entry.
                    Try
                        ' A delete command is stored with "{}" instead of its cvalues. Print and
                        ' Lua-script entries are not stored in righesyncbox at all. The first
                        ' entry for a given key wins, and later duplicates are ignored.
                        If Not (FormTemplate.righesyncbox.ContainsKey(xx("tablename").ToString + "|" + xx("gguid").ToString + "|" + xx("command").ToString)) And xx("tablename").ToString <> "so_prints" And xx("tablename").ToString <> "so_scriptslua" Then
                            ' Key example: table so_lists, gguid g1, command insert give
                            ' "so_lists|g1|insert".
                            If xx("command").ToString = "delete" Then
                                ' A delete entry needs no cvalues key here. If its tablename has a
                                ' block below that parses cvalues, that parse raises and the
                                ' entry's terms are skipped.
                                FormTemplate.righesyncbox.Add(xx("tablename").ToString + "|" + xx("gguid").ToString + "|" + xx("command").ToString, "{}")
                            Else
                                ' cvalues is stored as text. A JSON string token gives the raw
                                ' string, and an object gives its indented JSON.
                                FormTemplate.righesyncbox.Add(xx("tablename").ToString + "|" + xx("gguid").ToString + "|" + xx("command").ToString, xx("cvalues").ToString)
                            End If
                        End If
                        ' GGUIDFatti is shared with the tables and fields passes above. A sync_box
                        ' entry whose gguid was already recorded there, or seen earlier in this
                        ' loop, is skipped for term extraction. It still gets its righesyncbox
                        ' entry above, because that is keyed separately.
                        If Not (FormTemplate.GGUIDFatti.Contains(xx("gguid").ToString)) Then
                            ' The gguid is recorded before any block below runs. An entry whose
                            ' processing fails is therefore still marked, and a later entry with
                            ' the same gguid is not tried again.
                            FormTemplate.GGUIDFatti.Add(xx("gguid").ToString)
                            ' This block has no inner Try. A failure here goes to the per-entry
                            ' Try, which also skips the script name block further down for this
                            ' entry.
                            If xx("tablename").ToString = "so_scriptslua" Then
                                ' Lua scripts go to the permission grid and to AccordionControl2.
                                ' Their script name term is added later, by the script name block.
                                Dim dict As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(xx("cvalues").ToString)
                                ' The permission row is added before the script body is decrypted.
                                ' A body that fails to decrypt or parse leaves this row in the
                                ' grid but creates no accordion element.
                                Dim riga1 As DataRow = righe3.NewRow
                                riga1("tipooggetto") = "Script Lua"
                                ' The display name joins script and table with two spaces, for
                                ' example "calc  (orders)".
                                riga1("nome") = dict("scriptname").ToString + "  (" + dict("tablename").ToString + ")"
                                riga1("tipopermesso") = "displayable"
                                ' For scripts the permission value comes from scriptenable rather
                                ' than a displayable key.
                                riga1("valore") = FormTemplate.RisolviPermesso(dict("scriptenable"))
                                riga1("tipo") = TipOggetto.NomeScript
                                righe3.Rows.Add(riga1)
                                ' scriptbody is decrypted into a JSON object that must contain
                                ' D-ONE and BODY.
                                Dim dict1 As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(DECRIPTA(dict("scriptbody"), ""))
                                Dim Vedi As Boolean = True
                                ' For a user who is not a super user, a script with a non-zero
                                ' D-ONE is shown but disabled.
                                If Not SuperUtente AndAlso dict1("D-ONE") <> 0 Then Vedi = False
                                ' DebugMode enables every script, overriding the rule above.
                                If DebugMode Then Vedi = True
                                ' Elements.Add appends a new element at the end of
                                ' AccordionControl2 and returns it for configuration.
                                Dim elem = FormTemplate.AccordionControl2.Elements.Add()
                                ' The Item style makes the element a leaf entry rather than a
                                ' group.
                                elem.Style = ElementStyle.Item
                                ' The element text uses DevExpress HTML formatting: the script
                                ' name, then the table name on a second line in smaller gray text.
                                elem.Text = String.Format("{0}<br><size=9><color=gray>{1}", dict("scriptname").ToString, dict("tablename").ToString)
                                ' Calibri 12 is set for the normal, hovered and pressed states, so
                                ' the text size does not change when the pointer moves over the
                                ' element.
                                elem.Appearance.Normal.Font = New Font("Calibri", 12)
                                elem.Appearance.Hovered.Font = New Font("Calibri", 12)
                                elem.Appearance.Pressed.Font = New Font("Calibri", 12)
                                ' Tag holds five items in fixed positions: the raw sync_box entry,
                                ' BODY, BODY again, the cvalues dictionary and the decrypted body
                                ' dictionary. Keep this order when adding or removing items.
                                elem.Tag = New Object() {xx, dict1("BODY"), dict1("BODY"), dict, dict1}
                                ' Vedi decides only Enabled. A disabled script element stays
                                ' listed in the accordion.
                                elem.Enabled = Vedi
                            End If
                            '(((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((PRINT
                            If xx("tablename").ToString = "so_prints" Then
                                ' The whole print block sits in its own Try, so one unreadable
                                ' layout skips only the rest of that print. The print name term is
                                ' added separately below.
                                Try
                                    ' This Try covers the whole layout scan. The second so_prints
                                    ' block later in this pass parses cvalues again on its own.
                                    Dim dict As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(xx("cvalues").ToString)
                                    ' The print permission row is added first, so a later failure
                                    ' in the layout still leaves it in the grid.
                                    Dim riga1 As DataRow = righe3.NewRow
                                    riga1("tipooggetto") = "Print"
                                    riga1("nome") = dict("printname").ToString + "  (" + dict("tablename").ToString + ")"
                                    riga1("tipopermesso") = "displayable"
                                    ' Prints read their own displayable key for the permission
                                    ' value.
                                    riga1("valore") = FormTemplate.RisolviPermesso(dict("displayable"))
                                    riga1("tipo") = TipOggetto.NomeStampa
                                    righe3.Rows.Add(riga1)

                                    ' Prints go to AccordionControl1, separate from the Lua
                                    ' scripts in AccordionControl2.
                                    Dim elem = FormTemplate.AccordionControl1.Elements.Add()
                                    elem.Style = ElementStyle.Item
                                    ' Unlike script elements, the print element shows only its
                                    ' name, with no table line.
                                    elem.Text = dict("printname").ToString
                                    elem.Appearance.Normal.Font = New Font("Calibri", 12)
                                    elem.Appearance.Hovered.Font = New Font("Calibri", 12)
                                    elem.Appearance.Pressed.Font = New Font("Calibri", 12)

                                    ' printwindows and printmobile are each JSON objects stored as
                                    ' text. Only the Windows layout is scanned for terms.
                                    Dim BUFFER As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(dict("printwindows").ToString)
                                    ' Both layouts must parse. A malformed mobile layout raises
                                    ' here, before Tag is set, which leaves an element with no Tag
                                    ' and no layout terms.
                                    Dim BUFFERMOBILE As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(dict("printmobile").ToString)

                                    ' Tag holds three items in fixed positions: the sync_box
                                    ' entry, the Windows layout and the mobile layout.
                                    elem.Tag = New Object() {xx, BUFFER, BUFFERMOBILE}

                                    ' A layout without blocchi is not scanned at all, and its
                                    ' stringhesql is then skipped too.
                                    If BUFFER.ContainsKey("blocchi") Then
                                        ' Each block is loaded into the same TestoBase control in
                                        ' turn.
                                        For Each xx0 As JObject In BUFFER("blocchi")
                                            ' Each block's corpo is a Base64 document in TX Text
                                            ' Control's internal Unicode format. It is loaded into
                                            ' TestoBase only so its text fields and images can be
                                            ' enumerated.
                                            Dim vec() As Byte = Convert.FromBase64String(xx0("corpo").ToString)
                                            ' ResetContents clears the previous block from
                                            ' TestoBase, so fields from one block are not counted
                                            ' again for the next.
                                            FormTemplate.TestoBase.ResetContents()
                                            ' corpo text that is not valid Base64 has already
                                            ' raised in the conversion above, which skips the rest
                                            ' of this print through the print Try.
                                            FormTemplate.TestoBase.Load(vec, TXTextControl.BinaryStreamType.InternalUnicodeFormat)

                                            ' campoTesto is declared outside the loop and
                                            ' overwritten for each field.
                                            Dim campoTesto As TXTextControl.TextField = Nothing
                                            ' Each text field yields a label term from its visible
                                            ' text and, when its Name holds JSON, a field name
                                            ' term from NC.
                                            For k = 0 To FormTemplate.TestoBase.TextFields.Count - 1
                                                ' Fields are visited by index, from 0 to Count - 1.
                                                campoTesto = FormTemplate.TestoBase.TextFields(k)
                                                ' Angle brackets are stripped from the shown text.
                                                ' For example, "<Total>" becomes "Total".
                                                Dim etichetta = Replace(campoTesto.Text, "<", "")
                                                etichetta = Replace(etichetta, ">", "")
                                                ' Print labels share EtichetteCampiFatti with field
                                                ' labels, so text already listed by a field adds
                                                ' nothing.
                                                If Not (FormTemplate.EtichetteCampiFatti.Contains(etichetta)) Then
                                                    ' Print labels are typed EtichettaCampo like field
                                                    ' labels, but they are marked "Field label ->" and
                                                    ' carry no table.
                                                    Dim riga = righe2.NewRow
                                                    riga("tipooggetto") = "Field label ->"
                                                    riga("termine") = etichetta
                                                    riga("valore") = etichetta
                                                    riga("tabella") = ""
                                                    riga("traduzione") = ""
                                                    riga("tipo") = TipOggetto.EtichettaCampo
                                                    riga("gguid") = ""
                                                    riga("nn") = 0
                                                    righe2.Rows.Add(riga)
                                                    FormTemplate.EtichetteCampiFatti.Add(etichetta)
                                                End If
                                                ' dict5 is reset to Nothing for each field. A field
                                                ' whose Name is not JSON therefore cannot reuse the
                                                ' previous field's NC.
                                                Dim dict5 As Dictionary(Of String, Object) = Nothing
                                                If Not IsNothing(campoTesto) Then
                                                    ' Only a Name containing "{" is parsed as JSON.
                                                    ' Other names yield no field name.
                                                    If campoTesto.Name.Contains("{") Then
                                                        ' A Name that contains "{" but is not valid JSON
                                                        ' raises and skips the rest of this print.
                                                        dict5 = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(campoTesto.Name)
                                                    End If
                                                End If
                                                If Not IsNothing(dict5) Then
                                                    ' NC values starting with "$" or "<" are not added
                                                    ' as field names.
                                                    If Mid(dict5("NC").ToString, 1, 1) <> "$" AndAlso Mid(dict5("NC").ToString, 1, 1) <> "<" Then
                                                        ' A JSON Name must carry NC, because a missing NC
                                                        ' raises on ToString. For example, NC "$total" or
                                                        ' "<total" is skipped, while "total" is added once.
                                                        Dim campoNC = dict5("NC").ToString
                                                        ' NC values are tested and stored as written,
                                                        ' without NPAR.
                                                        If Not (FormTemplate.CampiFatti.Contains(campoNC)) Then
                                                            Dim riga = righe2.NewRow
                                                            riga("tipooggetto") = "Field name ->"
                                                            riga("termine") = campoNC
                                                            riga("valore") = campoNC
                                                            riga("tabella") = ""
                                                            riga("traduzione") = ""
                                                            riga("tipo") = TipOggetto.NomeCampo
                                                            riga("gguid") = ""
                                                            riga("nn") = 0
                                                            righe2.Rows.Add(riga)
                                                            FormTemplate.CampiFatti.Add(campoNC)
                                                        End If
                                                    End If
                                                End If
                                            Next

                                            ' For images, any non-empty NC becomes a field name,
                                            ' with no "$" or "<" filter.
                                            For k = 0 To FormTemplate.TestoBase.Images.Count - 1
                                                ' DirectCast requires each item to be a
                                                ' TXTextControl.Image.
                                                Dim immagine = DirectCast(FormTemplate.TestoBase.Images(k), TXTextControl.Image)
                                                ' Every image Name is parsed as JSON with no check
                                                ' for "{". A name that is not JSON raises inside the
                                                ' print Try, which skips the remaining blocks
                                                ' and the stringhesql tables of this print.
                                                Dim dict5 As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(immagine.Name)
                                                If Not IsNothing(dict5) Then
                                                    ' An image whose JSON has an empty NC adds nothing,
                                                    ' and a missing NC raises.
                                                    If dict5("NC").ToString <> "" Then
                                                        Dim campoNC = dict5("NC").ToString
                                                        If Not (FormTemplate.CampiFatti.Contains(campoNC)) Then
                                                            Dim riga = righe2.NewRow
                                                            riga("tipooggetto") = "Field name ->"
                                                            riga("termine") = campoNC
                                                            riga("valore") = campoNC
                                                            riga("tabella") = ""
                                                            riga("traduzione") = ""
                                                            riga("tipo") = TipOggetto.NomeCampo
                                                            riga("gguid") = ""
                                                            riga("nn") = 0
                                                            righe2.Rows.Add(riga)
                                                            FormTemplate.CampiFatti.Add(campoNC)
                                                        End If
                                                    End If
                                                End If
                                            Next

                                        Next

                                        ' stringhesql is read whenever blocchi exists. Each item
                                        ' must carry a tablename.
                                        For Each xx0 As JObject In BUFFER("stringhesql")
                                            ' stringhesql must be an array of objects. If blocchi
                                            ' exists but stringhesql is absent, the lookup raises
                                            ' after all blocks were scanned, and the print Try
                                            ' swallows it.
                                            If Not (FormTemplate.TabelleFatte.Contains(xx0("tablename").ToString)) Then
                                                Dim riga = righe2.NewRow
                                                riga("tipooggetto") = "Table name ->"
                                                riga("termine") = xx0("tablename").ToString
                                                riga("valore") = xx0("tablename").ToString
                                                riga("tabella") = xx0("tablename").ToString
                                                riga("traduzione") = ""
                                                riga("tipo") = TipOggetto.NomeTabella
                                                riga("gguid") = ""
                                                riga("nn") = 0
                                                righe2.Rows.Add(riga)
                                                FormTemplate.TabelleFatte.Add(xx0("tablename").ToString)
                                            End If
                                        Next
                                    End If
                                Catch ex As Exception

                                End Try
                            End If
                            ' Both so_scripts and so_scriptslua add a script name term, with no
                            ' duplicate check.
                            If xx("tablename").ToString = "so_scripts" Or xx("tablename").ToString = "so_scriptslua" Then
                                ' This Try keeps a malformed script from affecting the blocks
                                ' below for the same entry.
                                Try
                                    ' cvalues is parsed again here, independently of the Lua block
                                    ' above.
                                    Dim dict As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(xx("cvalues").ToString)
                                    Dim riga = righe2.NewRow
                                    riga("tipooggetto") = "Script name"
                                    ' scriptname is stored as the dictionary's Object value and
                                    ' converted by the column.
                                    riga("termine") = dict("scriptname")
                                    riga("valore") = dict("scriptname")
                                    riga("tabella") = ""
                                    riga("traduzione") = ""
                                    riga("tipo") = TipOggetto.NomeScript
                                    riga("gguid") = ""
                                    riga("nn") = 0
                                    ' For a Lua script this row follows its permission row and
                                    ' accordion element. It appears only if the Lua block above
                                    ' completed.
                                    righe2.Rows.Add(riga)
                                    ' A table name starting with "**" is not listed. In this block
                                    ' tabella is left empty, unlike the other "Table name ->"
                                    ' rows.
                                    If Not (FormTemplate.TabelleFatte.Contains(dict("tablename").ToString)) _
                                        AndAlso Mid(dict("tablename"), 1, 2) <> "**" Then
                                        ' For example, tablename "**x" starts with "**" and is
                                        ' skipped, while "orders" is added once.
                                        riga = righe2.NewRow
                                        riga("tipooggetto") = "Table name ->"
                                        riga("termine") = dict("tablename")
                                        riga("valore") = dict("tablename")
                                        riga("tabella") = ""
                                        riga("traduzione") = ""
                                        riga("tipo") = TipOggetto.NomeTabella
                                        riga("gguid") = ""
                                        riga("nn") = 0
                                        righe2.Rows.Add(riga)
                                        FormTemplate.TabelleFatte.Add(dict("tablename").ToString)
                                    End If
                                Catch ex As Exception

                                End Try
                            End If
                            ' Mobile schemes add a permission row, a "Scheme mobile name" term,
                            ' their table and their layout terms. A later so_schemesmo block adds a
                            ' second row for the same entry, typed NomeSchema.
                            If xx("tablename").ToString = "so_schemesmo" Then
                                ' This is the first of two so_schemesmo blocks. Its Try means a
                                ' failure here does not stop the second block.
                                Try
                                    Dim dict As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(xx("cvalues").ToString)
                                    ' Mobile schemes are typed NomeSchemaMobile in both the
                                    ' permission grid and their first term row.
                                    Dim riga1 As DataRow = righe3.NewRow
                                    riga1("tipooggetto") = "Scheme"
                                    riga1("nome") = dict("schemename").ToString + "  (" + dict("tablename").ToString + ")"
                                    riga1("tipopermesso") = "displayable"
                                    riga1("valore") = FormTemplate.RisolviPermesso(dict("displayable"))
                                    riga1("tipo") = TipOggetto.NomeSchemaMobile
                                    righe3.Rows.Add(riga1)

                                    Dim riga = righe2.NewRow
                                    riga("tipooggetto") = "Scheme mobile name"
                                    riga("termine") = dict("schemename").ToString
                                    riga("valore") = dict("schemename").ToString
                                    riga("tabella") = ""
                                    riga("traduzione") = ""
                                    riga("tipo") = TipOggetto.NomeSchemaMobile
                                    riga("gguid") = ""
                                    riga("nn") = 0
                                    righe2.Rows.Add(riga)
                                    ' The scheme's own table is listed once, with tabella set.
                                    If Not (FormTemplate.TabelleFatte.Contains(dict("tablename").ToString)) Then
                                        riga = righe2.NewRow
                                        riga("tipooggetto") = "Table name ->"
                                        riga("termine") = dict("tablename").ToString
                                        riga("valore") = dict("tablename").ToString
                                        riga("tabella") = dict("tablename").ToString
                                        riga("traduzione") = ""
                                        riga("tipo") = TipOggetto.NomeTabella
                                        riga("gguid") = ""
                                        riga("nn") = 0
                                        righe2.Rows.Add(riga)
                                        FormTemplate.TabelleFatte.Add(dict("tablename").ToString)
                                    End If
                                    ' schemetable is a JSON array of objects. Each object must
                                    ' contain PAN, NC, LAB and LAB2, and may contain STYLE.
                                    Dim dict2 As List(Of Object) = JsonConvert.DeserializeObject(Of List(Of Object))(dict("schemetable").ToString)
                                    ' A schemetable of JSON null deserialises to Nothing and adds
                                    ' no layout rows. Text that is not an array raises and skips
                                    ' the rest of this block.
                                    If Not IsNothing(dict2) Then
                                        ' Each item must be a JSON object, which Json.NET delivers
                                        ' as a JObject inside the List(Of Object).
                                        For Each dict3 As JObject In dict2
                                            ' PAN, NC, LAB and LAB2 are required. A missing one
                                            ' raises on ToString and ends this block for the
                                            ' remaining items.
                                            If Not (FormTemplate.PannelliFatti.Contains(dict3("PAN").ToString)) Then
                                                riga = righe2.NewRow
                                                riga("tipooggetto") = "Panel name"
                                                riga("termine") = dict3("PAN").ToString
                                                riga("valore") = dict3("PAN").ToString
                                                riga("tabella") = ""
                                                riga("traduzione") = ""
                                                riga("tipo") = TipOggetto.NomiPannelli
                                                riga("gguid") = ""
                                                riga("nn") = 0
                                                righe2.Rows.Add(riga)
                                                FormTemplate.PannelliFatti.Add(dict3("PAN").ToString)
                                            End If
                                            ' NC is tested and stored raw, with no NPAR.
                                            If Not (FormTemplate.CampiFatti.Contains(dict3("NC").ToString)) Then
                                                riga = righe2.NewRow
                                                riga("tipooggetto") = "Field name ->"
                                                riga("termine") = dict3("NC").ToString
                                                riga("valore") = dict3("NC").ToString
                                                riga("tabella") = ""
                                                riga("traduzione") = ""
                                                riga("tipo") = TipOggetto.NomeCampo
                                                riga("gguid") = ""
                                                riga("nn") = 0
                                                righe2.Rows.Add(riga)
                                                FormTemplate.CampiFatti.Add(dict3("NC").ToString)
                                            End If
                                            ' Scheme labels carry no table in tabella, unlike the
                                            ' field labels from the fields pass.
                                            If Not (FormTemplate.EtichetteCampiFatti.Contains(dict3("LAB").ToString)) Then
                                                riga = righe2.NewRow
                                                riga("tipooggetto") = "Field label"
                                                riga("termine") = dict3("LAB").ToString
                                                riga("valore") = dict3("LAB").ToString
                                                riga("tabella") = ""
                                                riga("traduzione") = ""
                                                riga("tipo") = TipOggetto.EtichettaCampo
                                                riga("gguid") = ""
                                                riga("nn") = 0
                                                righe2.Rows.Add(riga)
                                                FormTemplate.EtichetteCampiFatti.Add(dict3("LAB").ToString)
                                            End If
                                            If Not (FormTemplate.EtichetteColonneFatte.Contains(dict3("LAB2").ToString)) Then
                                                riga = righe2.NewRow
                                                riga("tipooggetto") = "Column label"
                                                riga("termine") = dict3("LAB2").ToString
                                                riga("valore") = dict3("LAB2").ToString
                                                riga("tabella") = ""
                                                riga("traduzione") = ""
                                                riga("tipo") = TipOggetto.EtichettaCampoColonna
                                                riga("gguid") = ""
                                                riga("nn") = 0
                                                righe2.Rows.Add(riga)
                                                FormTemplate.EtichetteColonneFatte.Add(dict3("LAB2").ToString)
                                            End If
                                            ' STYLE holds JSON text. Here pho is listed whenever
                                            ' the key exists, even when it is empty, unlike in
                                            ' the fields pass.
                                            If dict3.TryGetValue("STYLE", Nothing) Then
                                                ' STYLE must be JSON object text. Otherwise the
                                                ' parse raises and ends this block for the remaining
                                                ' items.
                                                Dim dict4 As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(dict3("STYLE").ToString)
                                                ' No duplicate check applies to placeholder terms.
                                                If dict4.ContainsKey("pho") Then
                                                    riga = righe2.NewRow
                                                    riga("tipooggetto") = "Placeholder Field"
                                                    riga("termine") = dict4("pho").ToString
                                                    riga("valore") = dict4("pho").ToString
                                                    riga("tabella") = ""
                                                    riga("traduzione") = ""
                                                    riga("tipo") = TipOggetto.Placeholder
                                                    riga("gguid") = ""
                                                    riga("nn") = 0
                                                    righe2.Rows.Add(riga)
                                                End If
                                            End If
                                        Next
                                    End If
                                Catch ex As Exception

                                End Try
                            End If
                            ' A dashboard's param holds a WIDGET array. Each widget's PARAM may
                            ' carry SERIES, TABLE, CTEXT, TITLE, CDATE and CNUMBER.
                            If xx("tablename").ToString = "so_dashboard" Then
                                ' The dashboard block has its own Try, so any missing key inside
                                ' it skips only the rest of this dashboard.
                                Try
                                    Dim dict As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(xx("cvalues").ToString)
                                    ' cvalues and its nested param are both JSON text, so each is
                                    ' parsed in turn.
                                    Dim dizionarioFormato = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(dict("param").ToString)
                                    ' WIDGET must be an array of objects, and each widget must
                                    ' carry a PARAM object.
                                    For Each widget As JObject In dizionarioFormato("WIDGET")
                                        Dim parametriWidget As JObject = widget("PARAM")
                                        ' SERIES must be an array of objects.
                                        If parametriWidget.TryGetValue("SERIES", Nothing) Then
                                            For Each dat As JObject In parametriWidget("SERIES")
                                                ' The loop runs twice, testing CDATE and then
                                                ' CNUMBER, so each series can add up to two field
                                                ' names.
                                                For a = 1 To 2
                                                    Dim campo As String = ""
                                                    If a = 1 Then campo = "CDATE"
                                                    If a = 2 Then campo = "CNUMBER"
                                                    If dat.TryGetValue(campo, Nothing) Then
                                                        ' And evaluates both sides, so NPAR runs even on an
                                                        ' empty value. An empty value is never listed.
                                                        If Not (FormTemplate.CampiFatti.Contains(NPAR(dat(campo)))) And dat(campo).ToString <> "" Then
                                                            Dim riga As DataRow = righe2.NewRow
                                                            riga("tipooggetto") = "Field name ->"
                                                            riga("termine") = NPAR(dat(campo))
                                                            riga("valore") = NPAR(dat(campo))
                                                            riga("tabella") = ""
                                                            riga("traduzione") = ""
                                                            riga("tipo") = TipOggetto.NomeCampo
                                                            riga("gguid") = ""
                                                            riga("nn") = 0
                                                            righe2.Rows.Add(riga)
                                                            FormTemplate.CampiFatti.Add(NPAR(dat(campo)))
                                                        End If
                                                    End If
                                                Next
                                            Next
                                        End If
                                        If parametriWidget.TryGetValue("TABLE", Nothing) Then
                                            ' An empty TABLE is not listed, and And still
                                            ' evaluates the TabelleFatte test.
                                            If Not (FormTemplate.TabelleFatte.Contains(parametriWidget("TABLE").ToString)) And parametriWidget("TABLE").ToString <> "" Then
                                                Dim riga As DataRow = righe2.NewRow
                                                riga("tipooggetto") = "Table name ->"
                                                riga("termine") = parametriWidget("TABLE").ToString
                                                riga("valore") = parametriWidget("TABLE").ToString
                                                riga("tabella") = parametriWidget("TABLE").ToString
                                                riga("traduzione") = ""
                                                riga("tipo") = TipOggetto.NomeTabella
                                                riga("gguid") = ""
                                                riga("nn") = 0
                                                righe2.Rows.Add(riga)
                                                FormTemplate.TabelleFatte.Add(parametriWidget("TABLE").ToString)
                                            End If
                                        End If
                                        ' CTEXT and TITLE are listed every time they occur, with
                                        ' no duplicate check.
                                        If parametriWidget.TryGetValue("CTEXT", Nothing) Then
                                            Dim riga As DataRow = righe2.NewRow
                                            riga("tipooggetto") = "Text Dashboard"
                                            riga("termine") = parametriWidget("CTEXT").ToString
                                            riga("valore") = parametriWidget("CTEXT").ToString
                                            riga("tabella") = ""
                                            riga("traduzione") = ""
                                            riga("tipo") = TipOggetto.TestiDashboard
                                            riga("gguid") = ""
                                            riga("nn") = 0
                                            righe2.Rows.Add(riga)
                                        End If
                                        ' CTEXT and TITLE share the TestiDashboard type and differ
                                        ' only in tipooggetto.
                                        If parametriWidget.TryGetValue("TITLE", Nothing) Then
                                            Dim riga As DataRow = righe2.NewRow
                                            riga("tipooggetto") = "Title Dashboard"
                                            riga("termine") = parametriWidget("TITLE").ToString
                                            riga("valore") = parametriWidget("TITLE").ToString
                                            riga("tabella") = ""
                                            riga("traduzione") = ""
                                            riga("tipo") = TipOggetto.TestiDashboard
                                            riga("gguid") = ""
                                            riga("nn") = 0
                                            righe2.Rows.Add(riga)
                                        End If
                                        ' The widget's own CDATE and CNUMBER are listed when they
                                        ' are not empty and not already recorded.
                                        For a = 1 To 2
                                            ' This repeats the SERIES loop's two steps, but reads
                                            ' CDATE and CNUMBER from PARAM itself.
                                            Dim campo As String = ""
                                            If a = 1 Then campo = "CDATE"
                                            If a = 2 Then campo = "CNUMBER"
                                            If parametriWidget.TryGetValue(campo, Nothing) Then
                                                If Not (FormTemplate.CampiFatti.Contains(NPAR(parametriWidget(campo)))) And parametriWidget(campo).ToString <> "" Then
                                                    Dim riga As DataRow = righe2.NewRow
                                                    riga("tipooggetto") = "Field name ->"
                                                    riga("termine") = NPAR(parametriWidget(campo))
                                                    riga("valore") = NPAR(parametriWidget(campo))
                                                    riga("tabella") = ""
                                                    riga("traduzione") = ""
                                                    riga("tipo") = TipOggetto.NomeCampo
                                                    riga("gguid") = ""
                                                    riga("nn") = 0
                                                    righe2.Rows.Add(riga)
                                                    FormTemplate.CampiFatti.Add(NPAR(parametriWidget(campo)))
                                                End If
                                            End If
                                        Next
                                    Next
                                Catch ex As Exception

                                End Try
                            End If
                            ' A section adds a permission row, its label and its group name. Form
                            ' parameters may also name date and grouping fields.
                            If xx("tablename").ToString = "so_forms" Then
                                ' The form block has its own Try, so a missing key skips only the
                                ' rest of this form.
                                Try
                                    Dim dict As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(xx("cvalues").ToString)
                                    ' Section permission rows show formlabel alone, with no table
                                    ' suffix.
                                    Dim riga1 As DataRow = righe3.NewRow
                                    riga1("tipooggetto") = "Section"
                                    riga1("nome") = dict("formlabel").ToString
                                    riga1("tipopermesso") = "displayable"
                                    riga1("valore") = FormTemplate.RisolviPermesso(dict("displayable"))
                                    riga1("tipo") = TipOggetto.NomeSezione
                                    righe3.Rows.Add(riga1)
                                    Dim riga = righe2.NewRow
                                    riga("tipooggetto") = "Section name"
                                    riga("termine") = dict("formlabel")
                                    riga("valore") = dict("formlabel")
                                    riga("tabella") = ""
                                    riga("traduzione") = ""
                                    riga("tipo") = TipOggetto.NomeSezione
                                    riga("gguid") = ""
                                    riga("nn") = 0
                                    righe2.Rows.Add(riga)
                                    ' formgroup is required. If it is missing, the exception skips
                                    ' the param steps below for this form.
                                    riga = righe2.NewRow
                                    riga("tipooggetto") = "Group section name"
                                    riga("termine") = dict("formgroup")
                                    riga("valore") = dict("formgroup")
                                    riga("tabella") = ""
                                    riga("traduzione") = ""
                                    riga("tipo") = TipOggetto.NomeGruppoSezione
                                    riga("gguid") = ""
                                    riga("nn") = 0
                                    righe2.Rows.Add(riga)
                                    ' param may be absent or null. In that case the field-name and
                                    ' USERS steps are skipped.
                                    Dim diz2 As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(dict("param").ToString)
                                    If Not IsNothing(diz2) Then
                                        Dim mm As String = ""
                                        ' The ten steps map b to one key each, from DGROUP for 1
                                        ' to FIELDN for 10. Keys absent from param are skipped by
                                        ' ContainsKey.
                                        For b = 1 To 10
                                            If b = 1 Then mm = "DGROUP"
                                            If b = 2 Then mm = "DSTART"
                                            If b = 3 Then mm = "DEND"
                                            If b = 4 Then mm = "DOB"
                                            If b = 5 Then mm = "ADAY"
                                            If b = 6 Then mm = "DDES"
                                            If b = 7 Then mm = "LDATE"
                                            If b = 8 Then mm = "FIELDT"
                                            If b = 9 Then mm = "FIELDP"
                                            If b = 10 Then mm = "FIELDN"
                                            ' Empty values and the literal "uta" are not listed as
                                            ' field names.
                                            If diz2.ContainsKey(mm) AndAlso (Not (FormTemplate.CampiFatti.Contains(NPAR(diz2(mm)))) And diz2(mm) <> "" And diz2(mm) <> "uta") Then
                                                ' Inside the parentheses And evaluates every test,
                                                ' so NPAR runs on empty and "uta" values too,
                                                ' although they are never listed.
                                                riga = righe2.NewRow
                                                riga("tipooggetto") = "Field name ->"
                                                riga("termine") = NPAR(diz2(mm))
                                                riga("valore") = NPAR(diz2(mm))
                                                riga("tabella") = ""
                                                riga("traduzione") = ""
                                                riga("tipo") = TipOggetto.NomeCampo
                                                riga("gguid") = ""
                                                riga("nn") = 0
                                                righe2.Rows.Add(riga)
                                                FormTemplate.CampiFatti.Add(NPAR(diz2(mm)))
                                            End If
                                        Next
                                    End If
                                    ' A form of type 1 keeps per-user dashboards under USERS. Each
                                    ' one is scanned like an so_dashboard entry.
                                    If dict("formtype") = 1 AndAlso Not IsNothing(diz2) AndAlso diz2.ContainsKey("USERS") Then
                                        ' USERS must be an object, and each of its property values
                                        ' must be an object with a WIDGET array.
                                        Dim utenti As JObject = diz2("USERS")
                                        ' Every property name under USERS is a key whose value
                                        ' holds a WIDGET array.
                                        For Each utente As JProperty In utenti.Children()
                                            ' The property name is used only to look the same
                                            ' dashboard up again under USERS.
                                            Dim valore = utente.Name
                                            Dim dashboardUtente As JObject = diz2("USERS")(valore)
                                            ' Each user dashboard is scanned with the so_dashboard
                                            ' rules and shares CampiFatti and TabelleFatte, so a
                                            ' field used by several users is listed once.
                                            For Each widget As JObject In dashboardUtente("WIDGET")
                                                Dim parametriWidget As JObject = widget("PARAM")
                                                If parametriWidget.TryGetValue("SERIES", Nothing) Then
                                                    For Each dat As JObject In parametriWidget("SERIES")
                                                        For a = 1 To 2
                                                            Dim campo As String = ""
                                                            If a = 1 Then campo = "CDATE"
                                                            If a = 2 Then campo = "CNUMBER"
                                                            If dat.TryGetValue(campo, Nothing) Then
                                                                If Not (FormTemplate.CampiFatti.Contains(NPAR(dat(campo)))) And dat(campo).ToString <> "" Then
                                                                    riga = righe2.NewRow
                                                                    riga("tipooggetto") = "Field name ->"
                                                                    riga("termine") = NPAR(dat(campo))
                                                                    riga("valore") = NPAR(dat(campo))
                                                                    riga("tabella") = ""
                                                                    riga("traduzione") = ""
                                                                    riga("tipo") = TipOggetto.NomeCampo
                                                                    riga("gguid") = ""
                                                                    riga("nn") = 0
                                                                    righe2.Rows.Add(riga)
                                                                    FormTemplate.CampiFatti.Add(NPAR(dat(campo)))
                                                                End If
                                                            End If
                                                        Next
                                                    Next
                                                End If
                                                If parametriWidget.TryGetValue("TABLE", Nothing) Then
                                                    If Not (FormTemplate.TabelleFatte.Contains(parametriWidget("TABLE").ToString)) And parametriWidget("TABLE").ToString <> "" Then
                                                        riga = righe2.NewRow
                                                        riga("tipooggetto") = "Table name ->"
                                                        riga("termine") = parametriWidget("TABLE").ToString
                                                        riga("valore") = parametriWidget("TABLE").ToString
                                                        riga("tabella") = parametriWidget("TABLE").ToString
                                                        riga("traduzione") = ""
                                                        riga("tipo") = TipOggetto.NomeTabella
                                                        riga("gguid") = ""
                                                        riga("nn") = 0
                                                        righe2.Rows.Add(riga)
                                                        FormTemplate.TabelleFatte.Add(parametriWidget("TABLE").ToString)
                                                    End If
                                                End If
                                                If parametriWidget.TryGetValue("CTEXT", Nothing) Then
                                                    riga = righe2.NewRow
                                                    riga("tipooggetto") = "Text Dashboard"
                                                    riga("termine") = parametriWidget("CTEXT").ToString
                                                    riga("valore") = parametriWidget("CTEXT").ToString
                                                    riga("tabella") = ""
                                                    riga("traduzione") = ""
                                                    riga("tipo") = TipOggetto.TestiDashboard
                                                    riga("gguid") = ""
                                                    riga("nn") = 0
                                                    righe2.Rows.Add(riga)
                                                End If
                                                If parametriWidget.TryGetValue("TITLE", Nothing) Then
                                                    riga = righe2.NewRow
                                                    riga("tipooggetto") = "Text Dashboard"
                                                    riga("termine") = parametriWidget("TITLE").ToString
                                                    riga("valore") = parametriWidget("TITLE").ToString
                                                    riga("tabella") = ""
                                                    riga("traduzione") = ""
                                                    riga("tipo") = TipOggetto.TestiDashboard
                                                    riga("gguid") = ""
                                                    riga("nn") = 0
                                                    righe2.Rows.Add(riga)
                                                End If
                                                For a = 1 To 2
                                                    Dim campo As String = ""
                                                    If a = 1 Then campo = "CDATE"
                                                    If a = 2 Then campo = "CNUMBER"
                                                    If parametriWidget.TryGetValue(campo, Nothing) Then
                                                        If Not (FormTemplate.CampiFatti.Contains(NPAR(parametriWidget(campo)))) And parametriWidget(campo).ToString <> "" Then
                                                            riga = righe2.NewRow
                                                            riga("tipooggetto") = "Field name ->"
                                                            riga("termine") = NPAR(parametriWidget(campo))
                                                            riga("valore") = NPAR(parametriWidget(campo))
                                                            riga("tabella") = ""
                                                            riga("traduzione") = ""
                                                            riga("tipo") = TipOggetto.NomeCampo
                                                            riga("gguid") = ""
                                                            riga("nn") = 0
                                                            righe2.Rows.Add(riga)
                                                            FormTemplate.CampiFatti.Add(NPAR(parametriWidget(campo)))
                                                        End If
                                                    End If
                                                Next
                                            Next
                                        Next

                                    End If


                                Catch ex As Exception

                                End Try
                            End If
                            ' The allocator, counter, archive, constant, list, print, scheme and
                            ' report blocks each read one name from cvalues. From so_archives on,
                            ' there is no inner Try, so a failure there falls to the per-entry Try
                            ' of this pass.
                            If xx("tablename").ToString = "so_allocators" Then
                                ' The allocator and counter blocks each have their own Try.
                                Try
                                    Dim dict As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(xx("cvalues").ToString)
                                    Dim riga = righe2.NewRow
                                    riga("tipooggetto") = "Distributor name"
                                    ' allocatorname is required. A missing one is caught by this
                                    ' Try and adds no row.
                                    riga("termine") = dict("allocatorname")
                                    riga("valore") = dict("allocatorname")
                                    riga("tabella") = ""
                                    riga("traduzione") = ""
                                    riga("tipo") = TipOggetto.NomeRipartitore
                                    riga("gguid") = ""
                                    riga("nn") = 0
                                    righe2.Rows.Add(riga)
                                Catch ex As Exception

                                End Try
                            End If
                            If xx("tablename").ToString = "so_counters" Then
                                Try
                                    Dim dict As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(xx("cvalues").ToString)
                                    Dim riga = righe2.NewRow
                                    riga("tipooggetto") = "Counter name"
                                    ' The counter term comes from counterlabel.
                                    riga("termine") = dict("counterlabel")
                                    riga("valore") = dict("counterlabel")
                                    riga("tabella") = ""
                                    riga("traduzione") = ""
                                    riga("tipo") = TipOggetto.NomeContatore
                                    riga("gguid") = ""
                                    riga("nn") = 0
                                    righe2.Rows.Add(riga)
                                Catch ex As Exception

                                End Try
                            End If
                            If xx("tablename").ToString = "so_archives" Then
                                ' Without an inner Try, a failure here goes to the per-entry Try.
                                ' Because an so_archives entry matches no later block, nothing
                                ' else of this entry is lost.
                                Dim dict As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(xx("cvalues").ToString)
                                Dim riga = righe2.NewRow
                                riga("tipooggetto") = "Archive name"
                                riga("termine") = dict("archivename")
                                riga("valore") = dict("archivename")
                                riga("tabella") = ""
                                riga("traduzione") = ""
                                riga("tipo") = TipOggetto.NomeArchivio
                                riga("gguid") = ""
                                riga("nn") = 0
                                righe2.Rows.Add(riga)
                            End If
                            If xx("tablename").ToString = "so_constant" Then
                                ' constantdescription supplies the constant's term, and a missing
                                ' key goes to the per-entry Try.
                                Dim dict As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(xx("cvalues").ToString)
                                Dim riga = righe2.NewRow
                                riga("tipooggetto") = "Constant description"
                                riga("termine") = dict("constantdescription")
                                riga("valore") = dict("constantdescription")
                                riga("tabella") = ""
                                riga("traduzione") = ""
                                riga("tipo") = TipOggetto.NomeCostante
                                riga("gguid") = ""
                                riga("nn") = 0
                                righe2.Rows.Add(riga)
                            End If
                            If xx("tablename").ToString = "so_lists" Then
                                ' The list name row is added before listvalue is read, so a
                                ' malformed listvalue leaves the name row but no value rows.
                                Dim dict As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(xx("cvalues").ToString)
                                Dim riga = righe2.NewRow
                                riga("tipooggetto") = "List name"
                                riga("termine") = dict("listname")
                                riga("valore") = dict("listname")
                                riga("tabella") = ""
                                riga("traduzione") = ""
                                riga("tipo") = TipOggetto.NomeLista
                                riga("gguid") = ""
                                riga("nn") = 0
                                righe2.Rows.Add(riga)

                                ' listvalue is a JSON array of objects carrying "v". An empty
                                ' listvalue adds no value rows.
                                If dict("listvalue") <> "" Then
                                    ' listvalue must be a JSON array of objects, and each one must
                                    ' carry v.
                                    Dim lista3 As List(Of Newtonsoft.Json.Linq.JObject) = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of Newtonsoft.Json.Linq.JObject))(dict("listvalue").ToString)
                                    For Each lk As Newtonsoft.Json.Linq.JObject In lista3
                                        ' Each list value keeps the list name in valore. For
                                        ' example, list "Colors" with value "Red" gives termine
                                        ' "Red" and valore "Colors".
                                        riga = righe2.NewRow
                                        riga("tipooggetto") = "Lista value"
                                        riga("termine") = lk("v").ToString
                                        riga("valore") = dict("listname")
                                        riga("tabella") = ""
                                        riga("traduzione") = ""
                                        riga("tipo") = TipOggetto.Valorelista
                                        riga("gguid") = ""
                                        riga("nn") = 0
                                        righe2.Rows.Add(riga)
                                    Next
                                End If

                            End If
                            ' The print name and its table are added here, separately from the
                            ' layout scan above.
                            If xx("tablename").ToString = "so_prints" Then
                                ' This second so_prints block is outside the print Try. The print
                                ' name is added even when the layout scan above failed.
                                Dim dict As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(xx("cvalues").ToString)
                                Dim riga = righe2.NewRow
                                riga("tipooggetto") = "Print name"
                                riga("termine") = dict("printname")
                                riga("valore") = dict("printname")
                                riga("tabella") = ""
                                riga("traduzione") = ""
                                riga("tipo") = TipOggetto.NomeStampa
                                riga("gguid") = ""
                                riga("nn") = 0
                                righe2.Rows.Add(riga)
                                ' TabelleFatte is a set of names. The dictionary value is passed
                                ' as it is to Contains and Add.
                                If Not (FormTemplate.TabelleFatte.Contains(dict("tablename"))) Then
                                    ' The print's table keeps its name in tabella, unlike the
                                    ' table row in the script name block.
                                    riga = righe2.NewRow
                                    riga("tipooggetto") = "Table name ->"
                                    riga("termine") = dict("tablename")
                                    riga("valore") = dict("tablename")
                                    riga("tabella") = dict("tablename")
                                    riga("traduzione") = ""
                                    riga("tipo") = TipOggetto.NomeTabella
                                    riga("gguid") = ""
                                    riga("nn") = 0
                                    righe2.Rows.Add(riga)
                                    FormTemplate.TabelleFatte.Add(dict("tablename"))
                                End If
                            End If
                            ' Windows schemes add a "Scheme windows" permission row and a scheme
                            ' name term, but no layout terms.
                            If xx("tablename").ToString = "so_schemes" Then
                                ' Windows schemes have no inner Try, so a failure goes to the
                                ' per-entry Try.
                                Dim dict As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(xx("cvalues").ToString)
                                Dim riga1 As DataRow = righe3.NewRow
                                riga1("tipooggetto") = "Scheme windows"
                                riga1("nome") = dict("schemename").ToString + "  (" + dict("tablename").ToString + ")"
                                riga1("tipopermesso") = "displayable"
                                riga1("valore") = FormTemplate.RisolviPermesso(dict("displayable"))
                                riga1("tipo") = TipOggetto.NomeSchema
                                righe3.Rows.Add(riga1)
                                ' Windows scheme names share the NomeSchema type and the "Scheme
                                ' name" label with the second so_schemesmo block below.
                                Dim riga = righe2.NewRow
                                riga("tipooggetto") = "Scheme name"
                                riga("termine") = dict("schemename")
                                riga("valore") = dict("schemename")
                                riga("tabella") = ""
                                riga("traduzione") = ""
                                riga("tipo") = TipOggetto.NomeSchema
                                riga("gguid") = ""
                                riga("nn") = 0
                                righe2.Rows.Add(riga)
                            End If
                            ' This second so_schemesmo block runs even if the first one failed
                            ' inside its Try. It adds its Scheme name row with no duplicate check.
                            If xx("tablename").ToString = "so_schemesmo" Then
                                Dim dict As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(xx("cvalues").ToString)
                                Dim riga = righe2.NewRow
                                riga("tipooggetto") = "Scheme name"
                                riga("termine") = dict("schemename")
                                riga("valore") = dict("schemename")
                                riga("tabella") = ""
                                riga("traduzione") = ""
                                riga("tipo") = TipOggetto.NomeSchema
                                riga("gguid") = ""
                                riga("nn") = 0
                                righe2.Rows.Add(riga)
                            End If
                            ' A report adds a permission row, its name, its group name and the
                            ' tables and fields named in reportbody.
                            If xx("tablename").ToString = "so_reports" Then
                                ' Reports have no inner Try. A missing key or a malformed
                                ' reportbody skips the rest of this report through the per-entry
                                ' Try.
                                Dim dict As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(xx("cvalues").ToString)
                                Dim riga1 As DataRow = righe3.NewRow
                                riga1("tipooggetto") = "Report"
                                riga1("nome") = dict("reportname").ToString
                                riga1("tipopermesso") = "displayable"
                                riga1("valore") = FormTemplate.RisolviPermesso(dict("displayable"))
                                riga1("tipo") = TipOggetto.NomeReport
                                righe3.Rows.Add(riga1)
                                Dim riga = righe2.NewRow
                                riga("tipooggetto") = "Report name"
                                riga("termine") = dict("reportname")
                                riga("valore") = dict("reportname")
                                riga("tabella") = ""
                                riga("traduzione") = ""
                                riga("tipo") = TipOggetto.NomeReport
                                riga("gguid") = ""
                                riga("nn") = 0
                                righe2.Rows.Add(riga)
                                ' reportgroup is required. A missing one skips the reportbody
                                ' terms, while the permission and name rows stay.
                                riga = righe2.NewRow
                                riga("tipooggetto") = "Report group name"
                                riga("termine") = dict("reportgroup")
                                riga("valore") = dict("reportgroup")
                                riga("tabella") = ""
                                riga("traduzione") = ""
                                riga("tipo") = TipOggetto.NomeGruppoReport
                                riga("gguid") = ""
                                riga("nn") = 0
                                righe2.Rows.Add(riga)
                                ' reportbody is JSON text. TAB, STAB and TABLE name tables, and
                                ' the remaining keys name fields.
                                Dim dict2 As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(dict("reportbody"))
                                ' Each key is optional. An empty value is skipped, and so is a
                                ' value already recorded.
                                If dict2.ContainsKey("TAB") Then
                                    ' TAB, STAB and TABLE share TabelleFatte, so the same name
                                    ' under two keys is listed once.
                                    If Not (FormTemplate.TabelleFatte.Contains(dict2("TAB"))) And dict2("TAB").ToString <> "" Then
                                        riga = righe2.NewRow
                                        riga("tipooggetto") = "Table name ->"
                                        riga("termine") = dict2("TAB")
                                        riga("valore") = dict2("TAB")
                                        riga("tabella") = dict2("TAB")
                                        riga("traduzione") = ""
                                        riga("tipo") = TipOggetto.NomeTabella
                                        riga("gguid") = ""
                                        riga("nn") = 0
                                        righe2.Rows.Add(riga)
                                        FormTemplate.TabelleFatte.Add(dict2("TAB"))
                                    End If
                                End If
                                If dict2.ContainsKey("STAB") Then
                                    If Not (FormTemplate.TabelleFatte.Contains(dict2("STAB"))) And dict2("STAB").ToString <> "" Then
                                        riga = righe2.NewRow
                                        riga("tipooggetto") = "Table name ->"
                                        riga("termine") = dict2("STAB")
                                        riga("valore") = dict2("STAB")
                                        riga("tabella") = dict2("STAB")
                                        riga("traduzione") = ""
                                        riga("tipo") = TipOggetto.NomeTabella
                                        riga("gguid") = ""
                                        riga("nn") = 0
                                        righe2.Rows.Add(riga)
                                        FormTemplate.TabelleFatte.Add(dict2("STAB"))
                                    End If
                                End If
                                If dict2.ContainsKey("TABLE") Then
                                    If Not (FormTemplate.TabelleFatte.Contains(dict2("TABLE"))) And dict2("TABLE").ToString <> "" Then
                                        riga = righe2.NewRow
                                        riga("tipooggetto") = "Table name ->"
                                        riga("termine") = dict2("TABLE")
                                        riga("valore") = dict2("TABLE")
                                        riga("tabella") = dict2("TABLE")
                                        riga("traduzione") = ""
                                        riga("tipo") = TipOggetto.NomeTabella
                                        riga("gguid") = ""
                                        riga("nn") = 0
                                        righe2.Rows.Add(riga)
                                        FormTemplate.TabelleFatte.Add(dict2("TABLE"))
                                    End If
                                End If
                                ' CSUBT, CDATE, CSEARCH and CCHECK each name a single field. NPAR
                                ' is applied before the duplicate check.
                                If dict2.ContainsKey("CSUBT") Then
                                    ' Each of these fields is tested and recorded in its NPAR
                                    ' form.
                                    If Not (FormTemplate.CampiFatti.Contains(NPAR(dict2("CSUBT")))) And dict2("CSUBT").ToString <> "" Then
                                        riga = righe2.NewRow
                                        riga("tipooggetto") = "Field name ->"
                                        riga("termine") = NPAR(dict2("CSUBT"))
                                        riga("valore") = NPAR(dict2("CSUBT"))
                                        riga("tabella") = ""
                                        riga("traduzione") = ""
                                        riga("tipo") = TipOggetto.NomeCampo
                                        riga("gguid") = ""
                                        riga("nn") = 0
                                        righe2.Rows.Add(riga)
                                        FormTemplate.CampiFatti.Add(NPAR(dict2("CSUBT")))
                                    End If
                                End If
                                If dict2.ContainsKey("CDATE") Then
                                    If Not (FormTemplate.CampiFatti.Contains(NPAR(dict2("CDATE")))) And dict2("CDATE").ToString <> "" Then
                                        riga = righe2.NewRow
                                        riga("tipooggetto") = "Field name ->"
                                        riga("termine") = NPAR(dict2("CDATE"))
                                        riga("valore") = NPAR(dict2("CDATE"))
                                        riga("tabella") = ""
                                        riga("traduzione") = ""
                                        riga("tipo") = TipOggetto.NomeCampo
                                        riga("gguid") = ""
                                        riga("nn") = 0
                                        righe2.Rows.Add(riga)
                                        FormTemplate.CampiFatti.Add(NPAR(dict2("CDATE")))
                                    End If
                                End If
                                If dict2.ContainsKey("CSEARCH") Then
                                    If Not (FormTemplate.CampiFatti.Contains(NPAR(dict2("CSEARCH")))) And dict2("CSEARCH").ToString <> "" Then
                                        riga = righe2.NewRow
                                        riga("tipooggetto") = "Field name ->"
                                        riga("termine") = NPAR(dict2("CSEARCH"))
                                        riga("valore") = NPAR(dict2("CSEARCH"))
                                        riga("tabella") = ""
                                        riga("traduzione") = ""
                                        riga("tipo") = TipOggetto.NomeCampo
                                        riga("gguid") = ""
                                        riga("nn") = 0
                                        righe2.Rows.Add(riga)
                                        FormTemplate.CampiFatti.Add(NPAR(dict2("CSEARCH")))
                                    End If
                                End If
                                If dict2.ContainsKey("CCHECK") Then
                                    If Not (FormTemplate.CampiFatti.Contains(NPAR(dict2("CCHECK")))) And dict2("CCHECK").ToString <> "" Then
                                        riga = righe2.NewRow
                                        riga("tipooggetto") = "Field name ->"
                                        riga("termine") = NPAR(dict2("CCHECK"))
                                        riga("valore") = NPAR(dict2("CCHECK"))
                                        riga("tabella") = ""
                                        riga("traduzione") = ""
                                        riga("tipo") = TipOggetto.NomeCampo
                                        riga("gguid") = ""
                                        riga("nn") = 0
                                        righe2.Rows.Add(riga)
                                        FormTemplate.CampiFatti.Add(NPAR(dict2("CCHECK")))
                                    End If
                                End If
                                ' CTEXT, CNUM and CVAL are numbered from 1 to 5. For example,
                                ' CTEXT1 through CTEXT5.
                                For a = 1 To 5
                                    ' For example, a = 3 tests CTEXT3, CNUM3 and CVAL3 in that
                                    ' order before moving on to a = 4.
                                    If dict2.ContainsKey("CTEXT" + a.ToString) Then
                                        If Not (FormTemplate.CampiFatti.Contains(NPAR(dict2("CTEXT" + a.ToString)))) And dict2("CTEXT" + a.ToString).ToString <> "" Then
                                            riga = righe2.NewRow
                                            riga("tipooggetto") = "Field name ->"
                                            riga("termine") = NPAR(dict2("CTEXT" + a.ToString))
                                            riga("valore") = NPAR(dict2("CTEXT" + a.ToString))
                                            riga("tabella") = ""
                                            riga("traduzione") = ""
                                            riga("tipo") = TipOggetto.NomeCampo
                                            riga("gguid") = ""
                                            riga("nn") = 0
                                            righe2.Rows.Add(riga)
                                            FormTemplate.CampiFatti.Add(NPAR(dict2("CTEXT" + a.ToString)))
                                        End If
                                    End If
                                    If dict2.ContainsKey("CNUM" + a.ToString) Then
                                        If Not (FormTemplate.CampiFatti.Contains(NPAR(dict2("CNUM" + a.ToString)))) And dict2("CNUM" + a.ToString).ToString <> "" Then
                                            riga = righe2.NewRow
                                            riga("tipooggetto") = "Field name ->"
                                            riga("termine") = NPAR(dict2("CNUM" + a.ToString))
                                            riga("valore") = NPAR(dict2("CNUM" + a.ToString))
                                            riga("tabella") = ""
                                            riga("traduzione") = ""
                                            riga("tipo") = TipOggetto.NomeCampo
                                            riga("gguid") = ""
                                            riga("nn") = 0
                                            righe2.Rows.Add(riga)
                                            FormTemplate.CampiFatti.Add(NPAR(dict2("CNUM" + a.ToString)))
                                        End If
                                    End If
                                    If dict2.ContainsKey("CVAL" + a.ToString) Then
                                        If Not (FormTemplate.CampiFatti.Contains(NPAR(dict2("CVAL" + a.ToString)))) And dict2("CVAL" + a.ToString).ToString <> "" Then
                                            riga = righe2.NewRow
                                            riga("tipooggetto") = "Field name ->"
                                            riga("termine") = NPAR(dict2("CVAL" + a.ToString))
                                            riga("valore") = NPAR(dict2("CVAL" + a.ToString))
                                            riga("tabella") = ""
                                            riga("traduzione") = ""
                                            riga("tipo") = TipOggetto.NomeCampo
                                            riga("gguid") = ""
                                            riga("nn") = 0
                                            righe2.Rows.Add(riga)
                                            FormTemplate.CampiFatti.Add(NPAR(dict2("CVAL" + a.ToString)))
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                Next
            End If

            ' Print and Lua-script entries are removed only after both sync_box passes have read
            ' them.
            If Template.ContainsKey("sync_box") Then
                Dim scs As Boolean = True
                ' The loop restarts after every single removal because removing an item from a
                ' JArray while a For Each is enumerating it breaks the enumeration. Each pass
                ' removes at most one entry, so n print and Lua-script entries take n+1 passes,
                ' and the final pass finds none and leaves scs False.
                Do While scs
                    ' scs is reset at the start of each pass, so only a removal inside the pass
                    ' keeps the loop going.
                    scs = False
                    ' sync_box stays in Template after removals, even when it is emptied, so this
                    ' test holds on every pass.
                    If Template.ContainsKey("sync_box") Then
                        For Each xx As JObject In Template("sync_box")
                            If xx("tablename").ToString = "so_prints" Then
                                ' This removes the entry from the caller's own Template object,
                                ' which is also the value returned. The so_prints and
                                ' so_scriptslua data then lives only in the accordion elements'
                                ' Tag and in the grids built above.
                                DirectCast(Template("sync_box"), JArray).Remove(xx)
                                scs = True
                                Exit For
                            End If
                            If xx("tablename").ToString = "so_scriptslua" Then
                                DirectCast(Template("sync_box"), JArray).Remove(xx)
                                scs = True
                                Exit For
                            End If
                        Next
                    End If
                Loop
            End If

            ' Attached files are copied from the temporary folder into the working folder and
            ' listed in ElencoFile.
            If Template.ContainsKey("file") Then
                ' The files in PercorsoTemp are indexed by the NomeFile part returned by
                ' SmontaPercorso, and that part is matched against each entry's gguidrif.
                Dim files1() As String = Directory.GetFiles(PercorsoTemp)
                ' fileTemp maps each NomeFile to its NomeFileCompleto, which is the name used to
                ' build both the source and target paths below.
                Dim fileTemp As New Dictionary(Of String, String)
                ' The loop variable file exists only inside this loop. File in the copy steps
                ' below therefore still means System.IO.File, even though VB names ignore case.
                For Each file In files1
                    Dim ff As DatPercorsoFile = SmontaPercorso(file)
                    ' When two temporary files share a NomeFile, the first one found wins.
                    If Not fileTemp.ContainsKey(ff.NomeFile) Then
                        fileTemp.Add(ff.NomeFile, ff.NomeFileCompleto)
                    End If
                Next
                ' Each file entry has its own Try, so one malformed entry skips only that file.
                Dim righefile As JArray = Template("file")
                ' file must be a JArray of objects. A different type raises on the conversion just
                ' above and ends the load, which also skips CaricaRighe.
                For Each ff As JObject In righefile
                    Try
                        ' An entry whose file is not in the temporary folder is skipped, and it is
                        ' neither copied nor listed.
                        If fileTemp.ContainsKey(ff("gguidrif").ToString) Then
                            ' File.Copy without the overwrite flag throws when the target exists,
                            ' so any older copy is deleted first. PercorsoFile and PercorsoTemp
                            ' are joined to file names by plain concatenation, so both must end
                            ' with a path separator.
                            If File.Exists(PercorsoFile + fileTemp(ff("gguidrif").ToString)) Then File.Delete(PercorsoFile + fileTemp(ff("gguidrif").ToString))
                            If File.Exists(PercorsoTemp + fileTemp(ff("gguidrif").ToString)) Then
                                ' The copy happens before the entry's keys are read. A missing
                                ' required key raises after the copy, which leaves the file in
                                ' PercorsoFile but not listed in ElencoFile.
                                File.Copy(PercorsoTemp + fileTemp(ff("gguidrif").ToString), PercorsoFile + fileTemp(ff("gguidrif").ToString))
                                ' jj holds one ElencoFile entry, with the optional keys added
                                ' first and the required ones after.
                                Dim jj As New Dictionary(Of String, Object)
                                ' Optional keys take these defaults: gguid "", tid 0, uta "", ut
                                ' "" and arc 0. tid is read as a Double, and arc and type as
                                ' integers.
                                If ff.TryGetValue("gguid", Nothing) Then jj.Add("gguid", ff("gguid").ToString) Else jj.Add("gguid", "")
                                ' CDbl converts the tid token. A non-numeric tid raises after the
                                ' copy, so the file is copied but not listed.
                                If ff.TryGetValue("tid", Nothing) Then jj.Add("tid", CDbl(ff("tid"))) Else jj.Add("tid", 0)
                                If ff.TryGetValue("uta", Nothing) Then jj.Add("uta", ff("uta").ToString) Else jj.Add("uta", "")
                                If ff.TryGetValue("ut", Nothing) Then jj.Add("ut", ff("ut").ToString) Else jj.Add("ut", "")
                                If ff.TryGetValue("arc", Nothing) Then jj.Add("arc", CInt(ff("arc"))) Else jj.Add("arc", 0)
                                ' tablename, fieldname, gguidrec, gguidrif, type and filename are
                                ' required.
                                jj.Add("tablename", ff("tablename").ToString)
                                jj.Add("fieldname", ff("fieldname").ToString)
                                jj.Add("gguidrec", ff("gguidrec").ToString)
                                jj.Add("gguidrif", ff("gguidrif").ToString)
                                ' type must be numeric for CInt.
                                jj.Add("type", CInt(ff("type")))
                                jj.Add("filename", ff("filename").ToString)
                                ' xxx holds the full path of the copied file in the working
                                ' folder.
                                jj.Add("xxx", PercorsoFile + fileTemp(ff("gguidrif").ToString))
                                ' ElencoFile receives the entry only after every key has been
                                ' read.
                                FormTemplate.ElencoFile.Add(jj)
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                Next
            End If

            ' CaricaRighe runs last, after every grid and collection has been filled.
            FormTemplate.CaricaRighe()
            Return Template
        Catch ex As Exception
            ' Only errors not caught by an inner Try reach here. The caller gets Nothing and reads
            ' the message from Errore.
            Errore.CodiceErrore = "1"
            ' Only the message is kept. The exception's type and stack are not passed on.
            Errore.MessaggioErrore = ex.Message
            Return Nothing
        End Try
    End Function


End Module
