Imports TemplateBuilderN4

''' <summary>
''' Main window with package windows: the translation buttons after Open, the pages and the keys of
''' a second package window, the tabs that bring a package window to the front, and Save Translations of that window.
''' </summary>
Public Class FinestreTests

    Private Shared Function Apri() As FTemplate
        Dim P = Path.Combine(Path.GetTempPath, "finestre_" & Guid.NewGuid.ToString("N") & ".nios4")
        CreaPacchettoTests.PacchettoDiProva(P)
        Dim F = CreaPacchettoTests.Apri(P)
        Attendi()
        Return F
    End Function

    <Fact>
    Public Sub DopoApriIBottoniDelleTraduzioniHannoPosto()
        UI(Sub() MMain.FM.ListaForm.ToList.ForEach(Sub(F) F.Close()))
        Assert.False(UI(Function() MMain.FM.BarButtonItem4.Voci(0).Available))
        Apri()
        For Each B In {MMain.FM.BarButtonItem4, MMain.FM.BarButtonItem5}
            Assert.True(UI(Function() B.Voci(0).Visible))
            Assert.True(UI(Function() B.Voci(0).Bounds.Width > 0 AndAlso B.Voci(0).Bounds.Height > 0))
        Next
        ' A plain user gets Add Language only: Save Translations stays hidden, as at start.
        UI(Sub() MMain.FM.ListaForm.ToList.ForEach(Sub(F) F.Close()))
        MMain.SuperUtente = False
        Try
            Apri()
        Finally
            MMain.SuperUtente = True
        End Try
        Assert.False(UI(Function() MMain.FM.BarButtonItem4.Voci(0).Available))
        Assert.True(UI(Function() MMain.FM.BarButtonItem5.Voci(0).Visible))
    End Sub

    <Fact>
    Public Sub DueFinestreSiScelgonoDalleSchedeESalvaQuellaDavanti()
        Dim A = Apri()
        UI(Sub() A.WindowState = FormWindowState.Maximized)
        Dim B = Apri()
        ' A click into a print block of the new window gives it the keys, with no tab clicked first.
        UI(Sub() B.XtraTabControl1.SelectedTabPage = B.XtraTabPage10)
        UI(Sub() B.AccordionControl1.PerformClick(B.AccordionControl1.Elements(0)))
        Attendi()
        Dim Blocco = UI(Function() B.Blocchi(0).Testo)
        Dim Messaggio = GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        For Each Tasto In {&H201, &H202} ' WM_LBUTTONDOWN, WM_LBUTTONUP
            UI(Sub() Messaggio.Invoke(Blocco, {Message.Create(Blocco.Handle, Tasto, IntPtr.Zero, New IntPtr(&HA000A))}))
        Next
        Assert.True(UI(Function() Blocco.Focused))
        ' Every page of the second window is made when it is chosen.
        For Each Pagina In {B.XtraTabPage4, B.XtraTabPage5, B.XtraTabPage1}
            UI(Sub() B.XtraTabControl1.SelectedTabPage = Pagina)
            Attendi()
            Assert.True(UI(Function() Pagina.Created AndAlso Pagina.Visible))
        Next
        Assert.True(UI(Function() B.GridControl1.Created))

        ' One tab for each package window; a tab brings its window to the front.
        Dim Schede = UI(Function() MMain.FM.DocumentManager1.Schede.Items.Cast(Of ToolStripItem).ToList)
        Assert.Equal(UI(Function() MMain.FM.MdiChildren.Length), Schede.Count)
        Assert.True(UI(Function() CType(Schede.Single(Function(S) S.Text = B.Text), ToolStripButton).Checked))
        UI(Sub() Schede.Single(Function(S) S.Text = A.Text).PerformClick())
        Attendi()
        Assert.Same(A, UI(Function() MMain.FM.ActiveMdiChild))

        ' Save Translations saves the window in front.
        Dim L = TraduzioniTests.Lingua(A)
        UI(Sub()
               MMain.CaricaLingua(B)
               B.ComboBoxEdit1.SelectedIndex = B.ComboBoxEdit1.Properties.Items.IndexOf(L)
               For Each F In {A, B}
                   Dim h = Enumerable.Range(0, F.GridView1.RowCount).First(Function(i) F.GridView1.GetDataRow(i)("termine").ToString = "Orders")
                   F.GridView1.SetRowCellValue(h, F.GridView1.Columns.ColumnByFieldName("traduzione"), If(F Is A, "Ordini A", "Ordini B"))
               Next
           End Sub)
        UI(Sub() MMain.FM.BarButtonItem4.PerformClick())
        Dim Db = UI(Function() MMain.NT.Tabella("SELECT * FROM translations WHERE [language]='" & L & "'"))
        Assert.Equal({"Ordini A"}, Db.Rows.Cast(Of DataRow).Select(Function(R) R("translation").ToString).ToArray)
    End Sub
End Class
