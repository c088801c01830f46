Imports Ionic.Zip
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports TemplateBuilderN4

''' <summary>
''' Prints and scripts pages: a package with two prints with blocks and SQL strings, a print
''' without blocks and two scripts (one with D-ONE 1), opened through FMain and worked as a user does.
''' </summary>
Public Class StampeScriptTests

    ''' <summary>PacchettoDiProva plus the print Receipt (five blocks, two SQL strings), the print Empty (no blocks) and the script Admin (D-ONE 1).</summary>
    Friend Shared Sub Pacchetto(Percorso As String)
        CreaPacchettoTests.PacchettoDiProva(Percorso)
        Dim Blocchi = UI(Function() New JArray({"Receipt head", "Page head", "Item rows", "Page foot", "Receipt foot"}.Select(
            Function(S)
                Dim T As New TXTextControl.TextControl With {.Text = S}, D(0) As Byte
                T.Save(D, TXTextControl.BinaryStreamType.InternalUnicodeFormat)
                Return New JObject From {{"corpo", Convert.ToBase64String(D)}}
            End Function)))
        Dim Finestra = New JObject From {{"blocchi", Blocchi}, {"stringhesql", JArray.Parse("[{copy:0,id:1,stringasql:'SELECT * FROM receipts',tablename:'receipts'},{copy:1,id:2,stringasql:'SELECT * FROM lines',tablename:'lines'}]")}}
        Dim Stampa = Function(G As String, Nome As String, W As JObject) New JObject From {{"gguid", G}, {"printname", Nome}, {"tablename", "orders"}, {"displayable", 1}, {"printmobile", "{}"}, {"printwindows", W.ToString(Formatting.None)}}
        Dim Script = JObject.Parse("{gguid:'s2',scriptname:'Admin',tablename:'orders',scriptenable:1}")
        Script("scriptbody") = MMain.NT.CRIPTA("{""D-ONE"":1,""BODY"":""y = 2""}", "")
        CreaPacchettoTests.CambiaPacchetto(Percorso, Sub(P)
            CType(P("sync_box"), JArray).Add(CreaPacchettoTests.Voce("so_prints", "p2", Stampa("p2", "Receipt", Finestra)))
            CType(P("sync_box"), JArray).Add(CreaPacchettoTests.Voce("so_prints", "p3", Stampa("p3", "Empty", New JObject)))
            CType(P("sync_box"), JArray).Add(CreaPacchettoTests.Voce("so_scriptslua", "s2", Script))
        End Sub)
    End Sub

    ' A folder of its own keeps the file dialogs' listings short.
    Private Shared ReadOnly Cartella As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath, "stampescript_" & Guid.NewGuid.ToString("N"))).FullName

    Private Shared Function Nuovo() As String
        Return Path.Combine(Cartella, Guid.NewGuid.ToString("N") & ".nios4")
    End Function

    Private Shared Function Apri() As FTemplate
        Dim P = Nuovo()
        Pacchetto(P)
        Risposte.Enqueue(P)
        UI(Sub() MMain.FM.BarButtonItem1.PerformClick())
        Return UI(Function() MMain.FM.ListaForm.Last)
    End Function

    ''' <summary>Exports the window's package (BarButtonItem1) and gives the cvalues of its prints and scripts by gguid.</summary>
    Private Shared Function Esporta(F As FTemplate) As Dictionary(Of String, JObject)
        Dim P = Nuovo()
        Risposte.Enqueue(P)
        UI(Sub() F.BarButtonItem1.PerformClick())
        Return CType(UI(Function() MMain.CaricaPacchetto(P))("sync_box"), JArray).Where(Function(X) X("tablename").ToString Like "so_[ps]*").ToDictionary(Function(X) X("gguid").ToString, Function(X) JObject.Parse(X("cvalues").ToString))
    End Function

    Private Shared Sub Clic(A As DevExpress.XtraBars.Navigation.AccordionControl, Testo As String)
        UI(Sub() A.PerformClick(A.Elements.First(Function(E) E.Text.StartsWith(Testo))))
    End Sub

    ''' <summary>The five block editors' texts, each followed by + when enabled and - when not.</summary>
    Private Shared Function Testi(F As FTemplate) As String
        Return UI(Function() String.Join("|", F.Blocchi.Select(Function(B) B.Testo.Text & If(B.Testo.Enabled, "+", "-"))))
    End Function

    Private Shared Function SQL(A As JToken) As String
        Return String.Join("|", A.Select(Function(S) $"{S("id")},{S("copy")},{S("tablename")},{S("stringasql")}"))
    End Function

    <Fact>
    Public Sub StampeSelezioneSalvataggioSQLRipristinoEliminazione()
        Dim F = Apri()
        Clic(F.AccordionControl1, "Receipt")
        Assert.Equal("Receipt head+|Page head+|Item rows+|Page foot+|Receipt foot+", Testi(F))
        Assert.True(UI(Function() F.BarButtonItem2.Enabled AndAlso F.BarButtonItem6.Enabled AndAlso F.BarButtonItem11.Enabled AndAlso F.BarButtonItem19.Enabled))
        ' A print without blocks empties and disables the editors, and saving then has no print to save.
        Clic(F.AccordionControl1, "Empty")
        Assert.Equal("-|-|-|-|-", Testi(F))
        UI(Sub() F.BarButtonItem2.PerformClick())
        Assert.Equal("No print to save", UI(Function() MMain.FM.Label1.Text))
        ' A print with more blocks than editors is not saved whole: its error is not followed by "Print updated".
        Clic(F.AccordionControl1, "Receipt")
        Dim Blocchi As JArray = UI(Function() F.AccordionControl1.Elements(1).Tag(1)("blocchi"))
        UI(Sub() Blocchi.Add(New JObject))
        UI(Sub() MMain.FM.Timer1.Stop())
        UI(Sub() F.BarButtonItem2.PerformClick())
        Assert.NotEqual("Print updated", UI(Function() MMain.FM.Label1.Text))
        UI(Sub() Blocchi.Last.Remove())

        ' Saved edits stay; restore drops the unsaved ones.
        Clic(F.AccordionControl1, "Receipt")
        UI(Sub() F.Blocchi(2).Testo.Text = "Edited rows")
        UI(Sub() F.BarButtonItem2.PerformClick())
        Assert.Equal("Print updated", UI(Function() MMain.FM.Label1.Text))
        UI(Sub() F.Blocchi(2).Testo.Text = "Unsaved")
        Risposte.Enqueue("Yes")
        UI(Sub() F.BarButtonItem19.PerformClick())
        Assert.Equal("Receipt head+|Page head+|Edited rows+|Page foot+|Receipt foot+", Testi(F))

        ' SQL strings: a row deleted, one changed, one added, OK; then an edit closed with the X is dropped.
        Azioni.Enqueue(Sub(X)
                           Dim S As FSQL = X, DT As DataTable = S.GridControl1.DataSource
                           S.GridView1.FocusedRowHandle = 0
                           S.SimpleButton2.PerformClick()
                           DT.Rows(0)("stringasql") = "SELECT id FROM lines"
                           S.SimpleButton1.PerformClick()
                           DT.Rows(1)("tablename") = "totals" : DT.Rows(1)("stringasql") = "SELECT 1"
                           S.SimpleButton3.PerformClick()
                       End Sub)
        UI(Sub() F.BarButtonItem6.PerformClick())
        Azioni.Enqueue(Sub(X)
                           CType(CType(X, FSQL).GridControl1.DataSource, DataTable).Rows(0)("stringasql") = "Lost"
                           X.Close()
                       End Sub)
        UI(Sub() F.BarButtonItem6.PerformClick())
        Const Attese = "2,1,lines,SELECT id FROM lines|3,0,totals,SELECT 1"
        Assert.Equal(Attese, UI(Function() SQL(F.AccordionControl1.Elements(1).Tag(1)("stringhesql"))))

        ' Deleting a print removes it and empties the editors.
        Clic(F.AccordionControl1, "Invoice")
        Risposte.Enqueue("Yes")
        UI(Sub() F.BarButtonItem11.PerformClick())
        Assert.Equal(2, UI(Function() F.AccordionControl1.Elements.Count))
        Assert.Equal("-|-|-|-|-", Testi(F))

        Dim P = Esporta(F)
        Assert.False(P.ContainsKey("p1"))
        Dim W = JObject.Parse(P("p2")("printwindows").ToString)
        Assert.Equal(Attese, SQL(W("stringhesql")))
        Assert.Equal("Edited rows", UI(Function()
                                          Dim T As New TXTextControl.TextControl
                                          T.Load(Convert.FromBase64String(W("blocchi")(2)("corpo").ToString), TXTextControl.BinaryStreamType.InternalUnicodeFormat)
                                          Return T.Text
                                      End Function))
    End Sub

    <Fact>
    Public Sub ScriptSelezioneSalvataggioRipristinoEliminazione()
        ' A plain user sees the D-ONE script listed but disabled: clicking it selects nothing.
        Avvia()
        MMain.SuperUtente = False
        Dim U As FTemplate
        Try
            U = Apri()
        Finally
            MMain.SuperUtente = True
        End Try
        Clic(U.AccordionControl2, "Admin")
        Assert.Equal("Calc+|Admin-", UI(Function() String.Join("|", U.AccordionControl2.Elements.Select(Function(E) E.Text.Split("<"c)(0) & If(E.Enabled, "+", "-")))))
        Assert.False(UI(Function() U.RC.Enabled OrElse U.BarButtonItem15.Enabled))

        Dim F = Apri()
        Clic(F.AccordionControl2, "Admin")
        Assert.Equal("y = 2", UI(Function() F.RC.Text))
        Clic(F.AccordionControl2, "Calc")
        Assert.Equal("x = 1", UI(Function() F.RC.Text))
        Assert.True(UI(Function() F.RC.Enabled AndAlso F.BarButtonItem15.Enabled AndAlso F.BarButtonItem16.Enabled AndAlso F.BarButtonItem20.Enabled))
        ' Save keeps PreparaScript's text; restore brings it back over unsaved edits.
        UI(Sub() F.RC.Text = "if a != b then x = = 1 end")
        UI(Sub() F.BarButtonItem15.PerformClick())
        Assert.Equal("Script updated", UI(Function() MMain.FM.Label1.Text))
        UI(Sub() F.RC.Text = "Unsaved")
        Risposte.Enqueue("Yes")
        UI(Sub() F.BarButtonItem20.PerformClick())
        Assert.Equal("if a ~= b then x == 1 end", UI(Function() F.RC.Text))
        ' Delete removes the script and empties the editor.
        Clic(F.AccordionControl2, "Admin")
        Risposte.Enqueue("Yes")
        UI(Sub() F.BarButtonItem16.PerformClick())
        Assert.Equal(1, UI(Function() F.AccordionControl2.Elements.Count))
        Assert.Equal("-", UI(Function() F.RC.Text & If(F.RC.Enabled, "+", "-")))

        Dim P = Esporta(F)
        Assert.False(P.ContainsKey("s2"))
        Assert.Equal("if a ~= b then x == 1 end", JObject.Parse(MMain.NT.DECRIPTA(P("s1")("scriptbody").ToString, ""))("BODY").ToString)
    End Sub

    ''' <summary>Dragging the grip of the first block (its CRidimensionaBlocco) makes it 100 higher and restacks the blocks below.</summary>
    <Fact>
    Public Sub RidimensionaBlocco()
        Dim F = Apri()
        UI(Sub()
               Dim Maniglia = F.Blocchi(0).Controls.OfType(Of Panel).Single
               Dim Evento = Sub(Nome As String, Y As Integer)
                                Cursor.Position = New Point(300, Y)
                                GetType(Control).GetMethod(Nome, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Maniglia, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
                            End Sub
               Evento("OnMouseDown", 300)
               Evento("OnMouseMove", 400)
               Evento("OnMouseUp", 400)
           End Sub)
        Assert.Equal("0,300|300,200|500,200|700,200|900,200|2100", UI(Function() String.Join("|", F.Blocchi.Select(Function(B) $"{B.Top},{B.Height}")) & "|" & F.Contenitore.Height))
    End Sub

End Class
