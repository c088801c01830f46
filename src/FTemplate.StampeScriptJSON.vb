' Handles ribbon commands on the template form for the selected print and script. It edits a
' print's SQL query list through a grid dialog, deletes prints or scripts, saves edited script
' text, and shows stored table, field and row records as indented JSON. The Prepara functions
' parse JSON whose chosen properties hold nested JSON serialized as strings, then put those back
' as real objects or arrays so the viewer shows one tree. StampaAttuale and ScriptAttuale are the
' selected accordion elements shared by the handlers, and their Tag(1) holds the print's data
' dictionary or the script text. The load handler sets up the RC editor for Lua with a dark
' palette and leaves it disabled.
Imports TXTextControl
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports DevExpress.XtraBars.Navigation
Imports FastColoredTextBoxNS
Partial Class FTemplate
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Round-trips the print's "stringhesql" JArray through the FSQL grid. Each JObject becomes a
    ''' DataRow with copy, id, stringasql and tablename. After the dialog, the array is rebuilt from
    ''' the remaining rows in table order.
    ''' </summary>
    Private Sub BarButtonItem6_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem6.ItemClick
        Try
            If IsNothing(StampaAttuale) Then
                FM.VisualizzaErrore("Select the print to be modified")
                Exit Sub
            End If

            ' Tag(1) of the selected print holds its data dictionary, and its "stringhesql" entry
            ' is later cast to JArray, so it must hold one whose items are JObjects.
            Dim CaricoAttuale As Dictionary(Of String, Object) = StampaAttuale.Tag(1)
            Dim F As New FSQL

            Dim DT As DataTable = F.GridControl1.DataSource
            ' The grid's own table is emptied first so it shows only this print's queries.
            DT.Rows.Clear()

            For Each SQuery As JObject In CaricoAttuale("stringhesql")
                Dim NewRow As DataRow = DT.NewRow
                ' A value that cannot convert throws here and reaches the Catch before the stored
                ' array has been touched.
                NewRow("copy") = CInt(SQuery("copy"))
                NewRow("id") = CInt(SQuery("id"))
                NewRow("stringasql") = SQuery("stringasql").ToString
                NewRow("tablename") = SQuery("tablename").ToString

                DT.Rows.Add(NewRow)
            Next

            F.GridControl1.DataSource = DT
            F.ShowDialog()
            ' When the dialog reports ChiusoConX, every grid edit is dropped and the stored array
            ' stays as it was.
            If F.ChiusoConX Then Exit Sub

            ' The JArray is cleared in place, so the object already held by the dictionary
            ' receives the rebuilt list.
            CType(CaricoAttuale("stringhesql"), JArray).Clear()
            For Each Riga As DataRow In DT.Rows
                ' Rows in the Deleted state are skipped, because reading their current values
                ' would throw.
                If Riga.RowState <> DataRowState.Deleted Then
                    Dim NewSQuery As JObject = New JObject
                    NewSQuery.Add("copy", CInt(Riga("copy")))
                    NewSQuery.Add("id", CInt(Riga("id")))
                    NewSQuery.Add("stringasql", CStr(Riga("stringasql")))
                    NewSQuery.Add("tablename", CStr(Riga("tablename")))

                    CType(CaricoAttuale("stringhesql"), JArray).Add(NewSQuery)
                End If
            Next

            StampaAttuale.Tag(1) = CaricoAttuale
        Catch ex As Exception
            FM.VisualizzaErrore(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Deletes the selected print after a Yes answer and clears the selection. It empties and
    ''' disables every editor block in Blocchi, then disables the print buttons so none acts on a
    ''' removed element.
    ''' </summary>
    Private Sub BarButtonItem11_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem11.ItemClick
        Try
            If IsNothing(StampaAttuale) Then
                FM.VisualizzaErrore("Select the print to delete")
                Exit Sub
            End If

            If MsgBox("Delete current print?", MsgBoxStyle.Question + vbYesNo, NomeProgramma) = vbNo Then Exit Sub
            AccordionControl1.Elements.Remove(StampaAttuale)
            StampaAttuale = Nothing

            ' Each block is both cleared and disabled so nothing of the removed print stays
            ' visible or editable.
            For Each TestoAttuale As CBloccoEditor In Blocchi
                TestoAttuale.Testo.Text = ""
                TestoAttuale.Testo.ResetContents()
                TestoAttuale.Testo.Enabled = False
            Next
            BarButtonItem6.Enabled = False
            BarButtonItem2.Enabled = False
            BarButtonItem11.Enabled = False
            BarButtonItem17.Enabled = False
            BarButtonItem19.Enabled = False
        Catch ex As Exception
            FM.VisualizzaErrore(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' GetDataRow returns Nothing when no row of the table grid is focused, which gives the error
    ''' message instead of a viewer.
    ''' </summary>
    Private Sub BarButtonItem12_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem12.ItemClick
        Dim Riga As DataRow = GridView3.GetDataRow(GridView3.FocusedRowHandle)
        If IsNothing(Riga) Then
            FM.VisualizzaErrore("Select table to view!")
            Exit Sub
        End If

        VisualizzaJSONTabella(Riga)

    End Sub

    ''' <summary>
    ''' Parses "expressions" text as a JSON array and "param" text as a JSON object, and swaps each
    ''' in for its string. For example, {"param":"{\"a\":1}"} becomes {"param":{"a":1}}. Empty input
    ''' or any parse failure returns an empty string rather than raising an error.
    ''' </summary>
    Private Function PreparaJSONTabella(corpo As String) As String
        Dim Espressioni As JObject
        Try
            If corpo = "" Then Return ""
            Espressioni = JsonConvert.DeserializeObject(Of JObject)(corpo)
            ' TryGetValue with Nothing as the out argument only tests whether the property exists.
            If Espressioni.TryGetValue("expressions", Nothing) Then
                Dim A As JArray = JsonConvert.DeserializeObject(Of JArray)(CStr(Espressioni("expressions")))
                ' Remove followed by Add moves the property to the end of the object, so it prints
                ' last.
                Espressioni.Remove("expressions")
                Espressioni.Add("expressions", A)
            End If
            If Espressioni.TryGetValue("param", Nothing) Then
                Dim A As JObject = JsonConvert.DeserializeObject(Of JObject)(CStr(Espressioni("param")))
                Espressioni.Remove("param")
                Espressioni.Add("param", A)
            End If

            Return Espressioni.ToString

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Both corpo and compa go through the same preparation, so the text and its comparison share
    ''' one layout. Show is non-modal, so several viewers can be open at once.
    ''' </summary>
    Private Sub VisualizzaJSONTabella(Riga As DataRow)
        Try
            Dim F As New FJson

            F.Text = "Table " & LCase(Riga("tabella"))
            F.MemoEdit1.Text = PreparaJSONTabella(Riga("corpo"))
            F.Comparazione = PreparaJSONTabella(Riga("compa"))
            F.Show()
        Catch ex As Exception
            FM.VisualizzaErrore(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the table viewer, using the focused row of the field grid.
    ''' </summary>
    Private Sub BarButtonItem13_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem13.ItemClick
        Dim Riga As DataRow = GridView4.GetDataRow(GridView4.FocusedRowHandle)
        If IsNothing(Riga) Then
            FM.VisualizzaErrore("Select field to view!")
            Exit Sub
        End If

        VisualizzaJSONCampo(Riga)

    End Sub

    ''' <summary>
    ''' Same pattern as the table version, but it expands "style" and "param", both as JSON objects.
    ''' </summary>
    Private Function PreparaJSONCampo(corpo As String) As String
        Dim Espressioni As JObject
        Try
            If corpo = "" Then Return ""
            Espressioni = JsonConvert.DeserializeObject(Of JObject)(corpo)
            If Espressioni.TryGetValue("style", Nothing) Then
                Dim A As JObject = JsonConvert.DeserializeObject(Of JObject)(CStr(Espressioni("style")))
                Espressioni.Remove("style")
                Espressioni.Add("style", A)
            End If
            If Espressioni.TryGetValue("param", Nothing) Then
                Dim A As JObject = JsonConvert.DeserializeObject(Of JObject)(CStr(Espressioni("param")))
                Espressioni.Remove("param")
                Espressioni.Add("param", A)
            End If

            Return Espressioni.ToString

        Catch ex As Exception
            Return ""
        End Try
    End Function
    Private Sub VisualizzaJSONCampo(Riga As DataRow)
        Try
            Dim F As New FJson

            F.Text = "Table " & LCase(Riga("tabella")) & " - Field " & LCase(Riga("campo"))
            F.MemoEdit1.Text = PreparaJSONCampo(Riga("corpo"))
            F.Comparazione = PreparaJSONCampo(Riga("compa"))
            F.Show()

        Catch ex As Exception
            FM.VisualizzaErrore(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Same flow for the focused row of the record grid, shown through VisualizzaJSONRiga.
    ''' </summary>
    Private Sub BarButtonItem14_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem14.ItemClick
        Dim Riga As DataRow = GridView5.GetDataRow(GridView5.FocusedRowHandle)
        If IsNothing(Riga) Then
            FM.VisualizzaErrore("Select row to view!")
            Exit Sub
        End If

        VisualizzaJSONRiga(Riga)

    End Sub
    ''' <summary>
    ''' Expands four string-encoded properties: "cvalues" and "schemetable" as arrays, and "param"
    ''' and "reportbody" as objects. As in the other Prepara functions, any parse error yields an
    ''' empty string.
    ''' </summary>
    Private Function PreparaJSONRiga(corpo As String) As String
        Dim Espressioni As JObject


        Try
            If corpo = "" Then Return ""
            Espressioni = JsonConvert.DeserializeObject(Of JObject)(corpo)
            If Espressioni.TryGetValue("cvalues", Nothing) Then
                Dim A As JArray = JsonConvert.DeserializeObject(Of JArray)(CStr(Espressioni("cvalues")))
                Espressioni.Remove("cvalues")
                Espressioni.Add("cvalues", A)
            End If
            If Espressioni.TryGetValue("param", Nothing) Then
                Dim A As JObject = JsonConvert.DeserializeObject(Of JObject)(CStr(Espressioni("param")))
                Espressioni.Remove("param")
                Espressioni.Add("param", A)
            End If
            If Espressioni.TryGetValue("reportbody", Nothing) Then
                Dim A As JObject = JsonConvert.DeserializeObject(Of JObject)(CStr(Espressioni("reportbody")))
                Espressioni.Remove("reportbody")
                Espressioni.Add("reportbody", A)
            End If

            If Espressioni.TryGetValue("schemetable", Nothing) Then
                Dim A As JArray = JsonConvert.DeserializeObject(Of JArray)(CStr(Espressioni("schemetable")))
                Espressioni.Remove("schemetable")
                Espressioni.Add("schemetable", A)
            End If

            Return Espressioni.ToString

        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' so_reports rows are parsed directly. When reporttype is 7, reportbody is read as a
    ''' dictionary, and if it has BODY, the result fills an FReport window. A type-7 row without
    ''' BODY opens no window. Every other row uses the generic viewer with empty comparison text.
    ''' Unlike the Prepara functions, parse errors here reach the message in the Catch.
    ''' </summary>
    Private Sub VisualizzaJSONRiga(Riga As DataRow)
        Try
            If LCase(Riga("tabella")) = "so_reports" Then
                Dim Espressione As JObject = JsonConvert.DeserializeObject(Of JObject)(Riga("corpo"))

                If CInt(Espressione("reporttype")) = 7 Then
                    Dim RT As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(CStr(Espressione("reportbody")))

                    If RT.ContainsKey("BODY") Then
                        ' BODY is passed through NT.DECRIPTA with an empty second argument. A
                        ' result that is not a JSON object throws and is reported.
                        Dim AllRep As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(NT.DECRIPTA(RT("BODY"), ""))

                        Dim F As New FReport
                        F.Text = AllRep("NAME")
                        F.Show()
                        F.RC1.Text = AllRep("REP1")
                        F.RC2.Text = AllRep("REP2")
                        F.RC3.Text = AllRep("REP3")

                        If AllRep.ContainsKey("ACTIONS") Then
                            ' Json.NET leaves nested containers inside a Dictionary(Of String,
                            ' Object) as JToken, so ACTIONS arrives as a JArray whose items are
                            ' read as JObjects with NAME and REP.
                            For Each RA As JObject In AllRep("ACTIONS")
                                F.AggiungiAzione(RA("NAME").ToString, RA("REP").ToString)
                            Next
                        End If

                    End If
                Else
                    Dim F As New FJson
                    F.Text = "Table " & LCase(Riga("tabella")) & " - GGUID " & LCase(Riga("gguid"))

                    F.MemoEdit1.Text = PreparaJSONRiga(Riga("corpo"))
                    F.Comparazione = ""
                    F.Show()
                End If
                If Espressione.TryGetValue("cvalues", Nothing) Then
                    Dim A As JArray = JsonConvert.DeserializeObject(Of JArray)(CStr(Espressione("cvalues")))
                    Espressione.Remove("cvalues")
                    Espressione.Add("cvalues", A)
                End If
            Else
                Dim F As New FJson
                F.Text = "Table " & LCase(Riga("tabella")) & " - GGUID " & LCase(Riga("gguid"))

                F.MemoEdit1.Text = PreparaJSONRiga(Riga("corpo"))
                F.Comparazione = ""
                F.Show()
            End If
        Catch ex As Exception
            FM.VisualizzaErrore(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Places RC in PanelControl2 and fills the panel. It sets Lua highlighting, dark colors and
    ''' per-token styles, and starts the editor disabled.
    ''' </summary>
    Private Sub FTemplate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RC.Margin = New Padding(0)
        PanelControl2.Controls.Add(RC)
        RC.Language = Language.Lua
        RC.BackColor = Color.FromArgb(30, 30, 30)
        RC.ForeColor = Color.FromArgb(212, 212, 212)
        RC.SelectionColor = Color.LightGreen

        RC.SyntaxHighlighter.CommentStyle = New TextStyle(New SolidBrush(Color.FromArgb(82, 153, 85)), Nothing, FontStyle.Italic)
        RC.SyntaxHighlighter.ClassNameStyle = New TextStyle(Brushes.Cyan, Nothing, Nothing)
        RC.SyntaxHighlighter.StringStyle = New TextStyle(New SolidBrush(Color.FromArgb(206, 145, 91)), Nothing, FontStyle.Regular)
        RC.SyntaxHighlighter.FunctionsStyle = New TextStyle(New SolidBrush(Color.FromArgb(86, 135, 130)), Nothing, FontStyle.Regular)
        RC.SyntaxHighlighter.KeywordStyle = New TextStyle(New SolidBrush(Color.FromArgb(60, 201, 176)), Nothing, FontStyle.Regular)
        RC.SyntaxHighlighter.KeywordStyle2 = New TextStyle(New SolidBrush(Color.Cyan), Nothing, Nothing)


        RC.Dock = DockStyle.Fill
        RC.Paddings = New Padding(0, 0, 0, 0)
        RC.Enabled = False
        ' Row index 2 of the layout gets zero height, so that row takes no space when the form
        ' opens.
        TableLayoutPanel1.RowStyles(2).Height = 0


        TestoBase.UseWaitCursor = False
        TestoFinale.UseWaitCursor = False
    End Sub

    ''' <summary>
    ''' Stores the editor text, after PreparaScript, as the selected script's Tag(1). The accordion
    ''' element is the only place this handler writes it.
    ''' </summary>
    Private Sub BarButtonItem15_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem15.ItemClick
        If IsNothing(ScriptAttuale) Then
            FM.VisualizzaErrore("Select the script to modified")
            Exit Sub
        End If

        Dim Script As String = PreparaScript(RC.Text)
        ScriptAttuale.Tag(1) = Script
        FM.VisualizzaConferma("Script updated")

    End Sub

    ''' <summary>
    ''' Mirrors the print deletion: after confirmation it removes the element, clears the editor and
    ''' disables the script buttons, so none runs with ScriptAttuale set to Nothing.
    ''' </summary>
    Private Sub BarButtonItem16_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem16.ItemClick
        Try
            If IsNothing(ScriptAttuale) Then
                FM.VisualizzaErrore("Select the script to deleted")
                Exit Sub
            End If

            If MsgBox("Delete current script?", MsgBoxStyle.Question + vbYesNo, NomeProgramma) = vbNo Then Exit Sub
            AccordionControl2.Elements.Remove(ScriptAttuale)
            ScriptAttuale = Nothing
            RC.Text = ""
            RC.Enabled = False
            BarButtonItem15.Enabled = False
            BarButtonItem16.Enabled = False
            BarButtonItem18.Enabled = False
            BarButtonItem20.Enabled = False
        Catch ex As Exception
            FM.VisualizzaErrore(ex.Message)
        End Try
    End Sub

    Private Sub BarButtonItem17_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem17.ItemClick

    End Sub
End Class
