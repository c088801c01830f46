' Provides helpers for one module. They scrub user- and counter-specific values out of a sync
' package, pick and compare notification images, and drive a right-click menu for a TX Text
' Control editor. ImpostaMenuPOP builds menu items whose Tag is an Object array: a command string
' first, then the target and any extra data. It wires each item's ItemClick to PremoBottonePOP,
' which switches on that first element and reads the rest by position. Each menu item must
' therefore keep the Tag layout its Case expects. PreparaScript is a standalone text rewrite.
Imports TXTextControl.Tools
Partial Module MMain

    ''' <summary>
    ''' Rewrites each entry of the "sync_box" list in place. It clears ut and uta on the entry and,
    ''' inside its cvalues JSON text, blanks only keys already present, so no key is ever added.
    ''' Counter rows also lose countervalue and countermask, and form rows of formtype 1 keep only
    ''' the "*" entry of their USERS map. The whole loop sits in one Try, so an exception in one
    ''' entry silently ends the scrub: earlier entries stay changed and later ones stay untouched.
    ''' </summary>
    Private Sub PulisciDizionario(ByRef Pacchetto As Dictionary(Of String, Object))
        Try
            If Pacchetto.ContainsKey("sync_box") Then
                ' Pacchetto("sync_box") is read late-bound and each element must be a JObject.
                ' When the key is absent, nothing is changed.
                For Each DR As Newtonsoft.Json.Linq.JObject In Pacchetto("sync_box")
                    DR("ut") = ""
                    DR("uta") = ""
                    ' cvalues holds JSON as text, so it is parsed into a dictionary, edited, and
                    ' written back below as a string.
                    Dim DC As Dictionary(Of String, Object) = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(DR("cvalues").ToString)
                    If DC.ContainsKey("ut") Then DC("ut") = ""
                    If DC.ContainsKey("uta") Then DC("uta") = ""
                    If DC.ContainsKey("utc") Then DC("utc") = ""
                    If DC.ContainsKey("dsc") Then DC("dsc") = ""
                    If DC.ContainsKey("dsp") Then DC("dsp") = ""
                    ' Quantity keys reset to the number 0 rather than to an empty string.
                    If DC.ContainsKey("dsq1") Then DC("dsq1") = 0
                    If DC.ContainsKey("dsq2") Then DC("dsq2") = 0
                    DR("cvalues") = Newtonsoft.Json.JsonConvert.SerializeObject(DC)

                    If DR("tablename").ToString = "so_counters" Then
                        ' Re-parses the text just written, so the counter reset builds on the
                        ' already blanked values.
                        DC = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(DR("cvalues").ToString)
                        If DC.ContainsKey("countervalue") Then DC("countervalue") = 0
                        If DC.ContainsKey("countermask") Then DC("countermask") = ""
                        DR("cvalues") = Newtonsoft.Json.JsonConvert.SerializeObject(DC)
                    End If
                    If DR("tablename").ToString = "so_forms" Then
                        DC = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(DR("cvalues").ToString)
                        ' formtype is read without ContainsKey, so a form row lacking it throws
                        ' KeyNotFoundException and stops the scrub. param is itself JSON text
                        ' nested inside cvalues.
                        If DC("formtype") = 1 Then
                            Dim DF As Dictionary(Of String, Object) = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(DC("param").ToString)
                            If DF.ContainsKey("USERS") Then
                                ' Example: USERS {"*":1,"u7":3} becomes {"*":1}. If there is no
                                ' "*" entry, USERS ends up empty.
                                Dim JO As Newtonsoft.Json.Linq.JObject = DF("USERS")
                                Dim DV As Object = JO("*")
                                ' The "*" value is captured before RemoveAll and re-added
                                ' afterwards, because RemoveAll drops every property.
                                JO.RemoveAll()
                                If Not IsNothing(DV) Then JO.Add("*", DV)
                                ' Both nesting levels are re-serialized, param into cvalues and
                                ' cvalues into the entry. Without both steps the change would stay
                                ' in local copies only.
                                DC("param") = Newtonsoft.Json.JsonConvert.SerializeObject(DF)
                                DR("cvalues") = Newtonsoft.Json.JsonConvert.SerializeObject(DC)
                            End If
                        End If
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Maps 1 to 40 onto the matching notifica resource. Zero, negatives and anything above 40 fall
    ''' back to notifica_1.
    ''' </summary>
    Public Function ImmagineRimpiazzo(Indice As Integer) As System.Drawing.Image
        Select Case Indice
            Case 1
                Return My.Resources.notifica_1
            Case 2
                Return My.Resources.notifica_2
            Case 3
                Return My.Resources.notifica_3
            Case 4
                Return My.Resources.notifica_4
            Case 5
                Return My.Resources.notifica_5
            Case 6
                Return My.Resources.notifica_6
            Case 7
                Return My.Resources.notifica_7
            Case 8
                Return My.Resources.notifica_8
            Case 9
                Return My.Resources.notifica_9
            Case 10
                Return My.Resources.notifica_10
            Case 11
                Return My.Resources.notifica_11
            Case 12
                Return My.Resources.notifica_12
            Case 13
                Return My.Resources.notifica_13
            Case 14
                Return My.Resources.notifica_14
            Case 15
                Return My.Resources.notifica_15
            Case 16
                Return My.Resources.notifica_16
            Case 17
                Return My.Resources.notifica_17
            Case 18
                Return My.Resources.notifica_18
            Case 19
                Return My.Resources.notifica_19
            Case 20
                Return My.Resources.notifica_20
            Case 21
                Return My.Resources.notifica_21
            Case 22
                Return My.Resources.notifica_22
            Case 23
                Return My.Resources.notifica_23
            Case 24
                Return My.Resources.notifica_24
            Case 25
                Return My.Resources.notifica_25
            Case 26
                Return My.Resources.notifica_26
            Case 27
                Return My.Resources.notifica_27
            Case 28
                Return My.Resources.notifica_28
            Case 29
                Return My.Resources.notifica_29
            Case 30
                Return My.Resources.notifica_30
            Case 31
                Return My.Resources.notifica_31
            Case 32
                Return My.Resources.notifica_32
            Case 33
                Return My.Resources.notifica_33
            Case 34
                Return My.Resources.notifica_34
            Case 35
                Return My.Resources.notifica_35
            Case 36
                Return My.Resources.notifica_36
            Case 37
                Return My.Resources.notifica_37
            Case 38
                Return My.Resources.notifica_38
            Case 39
                Return My.Resources.notifica_39
            Case 40
                Return My.Resources.notifica_40
            Case Else
                Return My.Resources.notifica_1
        End Select
    End Function
    ''' <summary>
    ''' Compares two images pixel by pixel. Differing sizes return False at once; otherwise every
    ''' pixel's Color must match.
    ''' </summary>
    Public Function StessaImmagine(Immagine1 As System.Drawing.Image, Immagine2 As System.Drawing.Image) As Boolean
        If Immagine1.Width <> Immagine2.Width Then Return False
        If Immagine1.Height <> Immagine2.Height Then Return False

        ' These are implicit narrowing conversions, so both arguments must actually be Bitmap
        ' instances or the assignment fails at run time.
        Dim BMP1 As Bitmap = Immagine1
        Dim BMP2 As Bitmap = Immagine2
        ' Width and Height were checked equal, so looping on BMP1's width and BMP2's height covers
        ' both images. A 3x2 pair needs up to 6 comparisons, stopping at the first mismatch.
        For X As Integer = 0 To BMP1.Width - 1
            For Y As Integer = 0 To BMP2.Height - 1
                If BMP1.GetPixel(X, Y) <> BMP2.GetPixel(X, Y) Then Return False
            Next
        Next
        Return True
    End Function
    ''' <summary>
    ''' Fills and shows the context menu at PuntoMouse. Translation items appear only when GetItem
    ''' finds no text field and some text is selected. They look up the selection in the
    ''' translations table for the language chosen in ComboBoxEdit1.
    ''' </summary>
    Public Sub ImpostaMenuPOP(FormTemplate As FTemplate, Testo As TXTextControl.TextControl, Tipo As TipoPop, Oggetto As Object, PuntoMouse As System.Drawing.Point)
        Dim Campo As TXTextControl.TextField = Testo.TextFields.GetItem

        FM.ResettaPopMenu()
        If IsNothing(Campo) AndAlso Testo.Selection.Text <> "" Then
            ' With no language chosen, only an error is shown and no translation item is added.
            If FormTemplate.ComboBoxEdit1.Text <> "" Then

                Dim Trovata As Boolean = False
                ' Both values pass through NT.CONVAP before being placed inside the quoted SQL
                ' literals.
                For Each DR As DataRow In NT.Tabella("SELECT * FROM translations WHERE [language]='" + NT.CONVAP(FormTemplate.ComboBoxEdit1.Text) + "' and [word]='" + NT.CONVAP(Testo.Selection.Text) + "'").Rows
                    ' A returned row whose word differs from the selection under VB string
                    ' comparison adds no item and leaves Trovata False.
                    If DR("word") = Testo.Selection.Text Then
                        ' TRADUZIONE Tag layout is command, TextControl, replacement text. Several
                        ' matching rows give several items.
                        AddHandler FM.AggiungiVocePopMenu("Translate -> " & DR("translation"), New Object() {"TRADUZIONE", Testo, DR("translation")}, My.Resources.Resources.scissors32, True).ItemClick, AddressOf PremoBottonePOP
                        Trovata = True
                    End If
                Next

                ' NTRADUZIONE Tag layout is command, TextControl, the FTemplate whose
                ' ComboBoxEdit1 gives the language, and Trovata, which is always False at this
                ' point.
                If Not Trovata Then AddHandler FM.AggiungiVocePopMenu("New Translation", New Object() {"NTRADUZIONE", Testo, FormTemplate, Trovata}, My.Resources.Resources.scissors32, True).ItemClick, AddressOf PremoBottonePOP

            Else
                FM.VisualizzaErrore("Select language")
            End If
        End If

        ' The popup is shown only when FM.BottoniMenuPop holds items, so a click with nothing to
        ' offer opens no menu.
        If FM.BottoniMenuPop.Count > 0 Then
            FM.PM.AddItems(FM.BottoniMenuPop.ToArray)
            FM.PM.ShowPopup(PuntoMouse)
        End If
    End Sub

    ''' <summary>
    ''' Handles ItemClick for popup items. Tag(0) chooses the action and Tag(1) is the target, cast
    ''' per case. Table actions work on the table that Tables.GetItem returns and do nothing when it
    ''' returns Nothing.
    ''' </summary>
    Public Sub PremoBottonePOP(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs)
        Select Case e.Item.Tag(0)
            ' These two cases expect Tag(1) to be an FTemplate and act on its RC control, instead
            ' of on a TextControl passed directly.
            Case "TRADUZIONES"
                CType(e.Item.Tag(1), FTemplate).RC.SelectedText = e.Item.Tag(2)
            Case "NTRADUZIONES"
                With CType(e.Item.Tag(1), FTemplate)
                    Dim NuovaTraduzione As String = InputBox("New translation:", .RC.Selection.Text + " (" + .ComboBoxEdit1.Text + ")")
                    ' An empty answer, including Cancel on InputBox, leaves both the text and the
                    ' table unchanged.
                    If NuovaTraduzione <> "" Then
                        Dim NuovoID As Single = FM.IDRiga("id", "translations")
                        Dim SQL As String = "INSERT INTO translations(gguid,tid,[word],[language],[translation],id) VALUES ('" + Guid.NewGuid.ToString + "'," + NT.NTID.ToString
                        SQL += ",'" + NT.CONVAP(.RC.Selection.Text) + "','" + NT.CONVAP(.ComboBoxEdit1.Text) + "','" + NT.CONVAP(NuovaTraduzione) + "'," + NuovoID.ToString + ")"
                        ' On a failed insert the error is shown and the selection is kept, so the
                        ' text is replaced only after the row is stored.
                        If Not NT.EseguiSQL(SQL) Then
                            FM.VisualizzaErrore(Errore.MessaggioErrore)
                            Exit Sub
                        End If
                        .RC.SelectedText = NuovaTraduzione
                    End If


                End With

            Case "NTRADUZIONE"
                Dim Testo As TXTextControl.TextControl = e.Item.Tag(1)
                ' Tag(2) is the FTemplate; Tag(3), the Trovata flag, is not read here.
                Dim FT As FTemplate = e.Item.Tag(2)
                Dim NuovaTraduzione As String = InputBox("New translation:", Testo.Selection.Text + " (" + FT.ComboBoxEdit1.Text + ")")
                If NuovaTraduzione <> "" Then

                    Dim NuovoID As Single = FM.IDRiga("id", "translations")
                    Dim SQL As String = "INSERT INTO translations(gguid,tid,[word],[language],[translation],id) VALUES ('" + Guid.NewGuid.ToString + "'," + NT.NTID.ToString
                    SQL += ",'" + NT.CONVAP(Testo.Selection.Text) + "','" + NT.CONVAP(FT.ComboBoxEdit1.Text) + "','" + NT.CONVAP(NuovaTraduzione) + "'," + NuovoID.ToString + ")"
                    If Not NT.EseguiSQL(SQL) Then
                        FM.VisualizzaErrore(Errore.MessaggioErrore)
                        Exit Sub
                    End If
                    Testo.Selection.Text = NuovaTraduzione

                End If

            Case "TRADUZIONE"
                CType(e.Item.Tag(1), TXTextControl.TextControl).Selection.Text = e.Item.Tag(2)
            Case "TAGLIA"
                CType(e.Item.Tag(1), TXTextControl.TextControl).Cut()
            Case "COPIA"
                CType(e.Item.Tag(1), TXTextControl.TextControl).Copy()
            Case "INCOLLA"
                CType(e.Item.Tag(1), TXTextControl.TextControl).Paste()
            Case "CARATTERE"
                CType(e.Item.Tag(1), TXTextControl.TextControl).FontDialog()
            Case "PARAGRAFO"
                CType(e.Item.Tag(1), TXTextControl.TextControl).ParagraphFormatDialog()
            Case "FORMATOIMMAGINE"
                CType(e.Item.Tag(1), TXTextControl.TextControl).ImageAttributesDialog()
            Case "FORMATOTABELLA"
                CType(e.Item.Tag(1), TXTextControl.TextControl).TableFormatDialog()
            Case "LARGHEZZACELLA"
                Dim Tabella As TXTextControl.Table = CType(e.Item.Tag(1), TXTextControl.TextControl).Tables.GetItem

                If Not IsNothing(Tabella) Then
                    Dim Cella As TXTextControl.TableCell = Tabella.Cells.GetItem

                    If Not IsNothing(Cella) Then

                        ' The stored width is divided by 56.6925562674 to show millimetres rounded
                        ' to two decimals. For example, a width of 1134 is shown as 20.00.
                        Dim PrecWidthmm As Single = Format(Cella.Width / 56.6925562674, "0.00")
                        Dim NewWidth As String = InputBox(NT.TR("WIDTHCELLMM"), NomeProgramma, PrecWidthmm)
                        If NewWidth <> "" Then
                            ' Commas become points because Val reads only a point as the decimal
                            ' separator. For example, "12,5" becomes 12.5, and the new width
                            ' becomes 12.5 * 56.6925562674, about 708.66.
                            NewWidth = Replace(NewWidth, ",", ".")
                            If IsNumeric(NewWidth) Then
                                Cella.Width = Val(NewWidth) * 56.6925562674
                            End If
                        End If

                    End If
                End If
            Case "LARGHEZZACOLONNA"
                Dim Tabella As TXTextControl.Table = CType(e.Item.Tag(1), TXTextControl.TextControl).Tables.GetItem

                If Not IsNothing(Tabella) Then
                    Dim Colonna As TXTextControl.TableColumn = Tabella.Columns.GetItem

                    If Not IsNothing(Colonna) Then

                        ' Applies the same millimetre round trip as for a single cell, but to the
                        ' whole column.
                        Dim PrecWidthmm As Single = Format(Colonna.Width / 56.6925562674, "0.00")
                        Dim NewWidth As String = InputBox(NT.TR("WIDTHCELLMM"), NomeProgramma, PrecWidthmm)
                        If NewWidth <> "" Then
                            NewWidth = Replace(NewWidth, ",", ".")
                            If IsNumeric(NewWidth) Then
                                Colonna.Width = Val(NewWidth) * 56.6925562674
                            End If
                        End If

                    End If
                End If

            Case "ELIMINATABELLA"
                Dim TC As TXTextControl.TextControl = CType(e.Item.Tag(1), TXTextControl.TextControl)
                Dim Tabella As TXTextControl.Table = TC.Tables.GetItem
                If Not IsNothing(Tabella) Then
                    ' Removes the table through its ID on the control's table collection.
                    TC.Tables.Remove(Tabella.ID)
                End If
            Case "ELIMINARIGA"
                Dim Tabella As TXTextControl.Table = CType(e.Item.Tag(1), TXTextControl.TextControl).Tables.GetItem
                ' Removal runs only when a table is found and GetItem also finds a row. The column
                ' and cell cases below follow the same rule.
                If Not IsNothing(Tabella) AndAlso Not IsNothing(Tabella.Rows.GetItem) Then
                    Tabella.Rows.Remove()
                End If
            Case "ELIMINACOLONNA"
                Dim Tabella As TXTextControl.Table = CType(e.Item.Tag(1), TXTextControl.TextControl).Tables.GetItem
                If Not IsNothing(Tabella) AndAlso Not IsNothing(Tabella.Columns.GetItem) Then
                    Tabella.Columns.Remove()
                End If
            Case "ELIMINACELLA"
                Dim Tabella As TXTextControl.Table = CType(e.Item.Tag(1), TXTextControl.TextControl).Tables.GetItem
                If Not IsNothing(Tabella) AndAlso Not IsNothing(Tabella.Cells.GetItem) Then
                    Tabella.Cells.Remove()
                End If

            Case "INSERISCIRIGAPRIMA"
                Dim Tabella As TXTextControl.Table = CType(e.Item.Tag(1), TXTextControl.TextControl).Tables.GetItem
                If Not IsNothing(Tabella) Then
                    ' Adds exactly one row on the chosen side.
                    Tabella.Rows.Add(TXTextControl.TableAddPosition.Before, 1)
                End If
            Case "INSERISCIRIGADOPO"
                Dim Tabella As TXTextControl.Table = CType(e.Item.Tag(1), TXTextControl.TextControl).Tables.GetItem
                If Not IsNothing(Tabella) Then
                    Tabella.Rows.Add(TXTextControl.TableAddPosition.After, 1)
                End If
            Case "INSERISCICOLONNAPRIMA"
                Dim Tabella As TXTextControl.Table = CType(e.Item.Tag(1), TXTextControl.TextControl).Tables.GetItem
                If Not IsNothing(Tabella) Then
                    Tabella.Columns.Add(TXTextControl.TableAddPosition.Before)
                End If
            Case "INSERISCICOLONNADOPO"
                Dim Tabella As TXTextControl.Table = CType(e.Item.Tag(1), TXTextControl.TextControl).Tables.GetItem
                If Not IsNothing(Tabella) Then
                    Tabella.Columns.Add(TXTextControl.TableAddPosition.After)
                End If
            Case "UNISCICELLE"
                Dim Tabella As TXTextControl.Table = CType(e.Item.Tag(1), TXTextControl.TextControl).Tables.GetItem
                If Not IsNothing(Tabella) Then
                    Tabella.MergeCells()
                End If



            Case "DIVIDICELLE"
                Dim Tabella As TXTextControl.Table = CType(e.Item.Tag(1), TXTextControl.TextControl).Tables.GetItem
                If Not IsNothing(Tabella) Then
                    Tabella.SplitCells()
                End If
            Case "DIVIDITABELLA"
                Dim Tabella As TXTextControl.Table = CType(e.Item.Tag(1), TXTextControl.TextControl).Tables.GetItem
                If Not IsNothing(Tabella) Then
                    Tabella.Split(TXTextControl.TableAddPosition.After)
                End If
            Case "INSTABELLA"
                ' Unlike the other table actions, this one needs no existing table and calls Add
                ' with no arguments.
                CType(e.Item.Tag(1), TXTextControl.TextControl).Tables.Add()

        End Select
    End Sub
    ''' <summary>
    ''' Rewrites every "!=" as "~=" first, then joins each "= =" into "==". For example, "a != b"
    ''' becomes "a ~= b", and "x = = y" becomes "x == y".
    ''' </summary>
    Public Function PreparaScript(CorpoScript As String) As String
        Return Replace(Replace(CorpoScript, "!=", "~="), "= =", "==")
    End Function
End Module
