Imports System.Reflection
Imports Ionic.Zip
Imports Newtonsoft.Json.Linq
Imports TemplateBuilderN4

''' <summary>
''' Translations: the language list, the translation grid, Save Translations, Add Language,
''' translating a script and the right-click translation menus.
''' </summary>
Public Class TraduzioniTests

    ''' <summary>Opens the sample package with a second table labelled "Orders", so that term stands in two rows.</summary>
    Private Shared Function Apri() As FTemplate
        ' Each run writes its package to a fresh temporary file named with a new GUID, so tests
        ' never open a package another test has changed.
        Dim P = Path.Combine(Path.GetTempPath, "traduzioni_" & Guid.NewGuid.ToString("N") & ".nios4")
        CreaPacchettoTests.PacchettoDiProva(P)
        ' The extra table is added to the package before it is opened, so the form loads two
        ' tables that both carry the label "Orders". JObject.Parse accepts the single-quoted JSON
        ' here.
        CreaPacchettoTests.CambiaPacchetto(P, Sub(J) CType(J("tables"), JArray).Add(JObject.Parse("{gguid:'t2',tablename:'archive',lgroup:'',newlabel:'',tablelabel:'Orders',displayable:1,eliminable:1,editable:1,syncyes:0,syncsel:0,expressions:'',param:''}")))
        Return CreaPacchettoTests.Apri(P)
    End Function

    ''' <summary>A new language with the given translations, listed in the window and chosen there.</summary>
    Friend Shared Function Lingua(F As FTemplate, ParamArray Coppie As String()) As String
        ' The name is "L" plus the first eight hex digits of a new GUID, so each call adds a
        ' language name that earlier tests have not used.
        Dim L = "L" & Guid.NewGuid.ToString("N").Substring(0, 8)
        UI(Sub()
               ' The language and every term and translation go into the SQL text as they are, so
               ' callers pass plain words with no single quotes.
               MMain.NT.EseguiSQL("INSERT INTO languages([language]) VALUES ('" & L & "')")
               ' Coppie alternates term and translation. For example,
               ' ("Total","Totale","Orders","Ordini") gives two inserts with i = 0 and i = 2. An
               ' odd count would read past the end at i + 1.
               For i = 0 To Coppie.Length - 1 Step 2
                   MMain.NT.EseguiSQL("INSERT INTO translations(gguid,tid,[word],[language],[translation],id) VALUES ('" & Guid.NewGuid.ToString & "',0,'" & Coppie(i) & "','" & L & "','" & Coppie(i + 1) & "',0)")
               Next
               ' The list is reloaded first, because IndexOf would otherwise return -1 for the new
               ' language and nothing would be chosen.
               MMain.CaricaLingua(F)
               F.ComboBoxEdit1.SelectedIndex = F.ComboBoxEdit1.Properties.Items.IndexOf(L)
           End Sub)
        Return L
    End Function

    Private Shared Function Righe(F As FTemplate, Termine As String) As List(Of DataRow)
        ' Rows are matched on the "termine" column of the grid's DataTable. They are copied into a
        ' list, so the result reflects the grid at the moment of the call.
        Return UI(Function() CType(F.GridControl1.DataSource, DataTable).Rows.Cast(Of DataRow).Where(Function(r) r("termine").ToString = Termine).ToList)
    End Function

    Private Shared Function Stato() As String
        ' Each action reports its outcome as text in Label1 of the main window, and the tests read
        ' that text.
        Return UI(Function() MMain.FM.Label1.Text)
    End Function

    <Fact>
    Public Sub AggiungeLinguaECaricaLeSueTraduzioni()
        Dim F = Apri()
        Dim L = "Lang" & Guid.NewGuid.ToString("N").Substring(0, 6)
        ' The name is queued before the click, because the button asks for it while the click
        ' runs.
        Risposte.Enqueue(L)
        UI(Sub() MMain.FM.BarButtonItem5.PerformClick())
        Dim Voci = UI(Function() F.ComboBoxEdit1.Properties.Items.Cast(Of Object).Select(Function(x) x.ToString).ToList)
        ' Entry 0 is always the empty string, which stands for no language.
        Assert.Equal("", Voci(0))
        Assert.Contains(L, Voci)
        ' A name already there, or none (Cancel), adds nothing.
        Risposte.Enqueue(L)
        UI(Sub() MMain.FM.BarButtonItem5.PerformClick())
        Assert.Equal("Language already present", Stato())
        Risposte.Enqueue("Cancel")
        ' The row count is taken before the cancelled add, so the assertion below proves that
        ' Cancel inserted nothing.
        Dim Prima = UI(Function() MMain.NT.Tabella("SELECT * FROM languages").Rows.Count)
        UI(Sub() MMain.FM.BarButtonItem5.PerformClick())
        Assert.Equal(Prima, UI(Function() MMain.NT.Tabella("SELECT * FROM languages").Rows.Count))
        ' After the duplicate attempt the language still has exactly one row.
        Assert.Equal(1, UI(Function() MMain.NT.Tabella("SELECT * FROM languages WHERE [language]='" & L & "'").Rows.Count))

        ' Choosing the language fills the grid with its translations; the empty entry clears them.
        UI(Sub() MMain.NT.EseguiSQL("INSERT INTO translations(gguid,tid,[word],[language],[translation],id) VALUES ('g" & L & "',0,'Orders','" & L & "','Ordini',0)"))
        UI(Sub() F.ComboBoxEdit1.SelectedIndex = F.ComboBoxEdit1.Properties.Items.IndexOf(L))
        ' The stored row is matched by word, so both "Orders" rows take its translation and its
        ' gguid, although only one translation row exists.
        Assert.Equal(2, Righe(F, "Orders").Count)
        Assert.All(Righe(F, "Orders"), Sub(r) Assert.Equal("Ordini", r("traduzione")))
        Assert.All(Righe(F, "Orders"), Sub(r) Assert.Equal("g" & L, r("gguid")))
        ' Choosing index 0, the empty entry, leaves every translation cell blank.
        UI(Sub() F.ComboBoxEdit1.SelectedIndex = 0)
        Assert.All(Righe(F, "Orders"), Sub(r) Assert.Equal("", r("traduzione")))
    End Sub

    <Fact>
    Public Sub TraduzioneModificataSiEstendeESiSalva()
        Dim F = Apri()
        UI(Sub() F.Activate())
        UI(Sub() F.ComboBoxEdit1.SelectedIndex = 0)
        UI(Sub() MMain.FM.BarButtonItem4.PerformClick())
        ' Saving with the empty entry chosen stores nothing and only shows this message.
        Assert.Equal("Select the language to be saved", Stato())

        Dim L = Lingua(F)
        Dim Modifica = Sub(Testo As String)
                           UI(Sub()
                                  ' The edit goes to the first grid row whose term is "Orders".
                                  ' First throws if the grid has no such row.
                                  Dim h = Enumerable.Range(0, F.GridView1.RowCount).First(Function(i) F.GridView1.GetDataRow(i)("termine").ToString = "Orders")
                                  ' The value is set through the view, so the grid's change
                                  ' handling runs. That handling copies the text to every row with
                                  ' the same term and marks only the edited row.
                                  F.GridView1.SetRowCellValue(h, F.GridView1.Columns.ColumnByFieldName("traduzione"), Testo)
                              End Sub)
                       End Sub
        Modifica("Ordini")
        ' The edited row is marked; the other row with the same term takes the text too.
        Assert.All(Righe(F, "Orders"), Sub(r) Assert.Equal("Ordini", r("traduzione")))
        ' nn = 1 flags a row edited since the last save. Only the row that was edited directly
        ' carries it.
        Assert.Equal(1, Righe(F, "Orders").Where(Function(r) r("nn") = 1).Count)

        UI(Sub() MMain.FM.BarButtonItem4.PerformClick())
        Assert.Equal("Translations successfully saved", Stato())
        ' A successful save sets nn back to 0 on every row.
        Assert.All(Righe(F, "Orders"), Sub(r) Assert.Equal(0, r("nn")))
        ' A second save of the same row updates it instead of inserting it again.
        Modifica("Ordini 2")
        UI(Sub() MMain.FM.BarButtonItem4.PerformClick())
        Dim Db = UI(Function() MMain.NT.Tabella("SELECT * FROM translations WHERE [language]='" & L & "'"))
        ' One database row holds the translation, even though two grid rows share the term and the
        ' row was saved twice.
        Assert.Equal(1, Db.Rows.Count)
        Assert.Equal("Ordini 2", Db.Rows(0)("translation"))
        Assert.Equal("Orders", Db.Rows(0)("word"))

        ' A stored null translation shows as untranslated; cleared in the grid, a translation saves as empty.
        UI(Sub() MMain.NT.EseguiSQL("UPDATE translations SET [translation]=NULL WHERE [language]='" & L & "'"))
        UI(Sub() F.ComboBoxEdit1.SelectedIndex = 0)
        ' Switching away and back reloads the grid from the database, so the NULL written above is
        ' what gets displayed.
        UI(Sub() F.ComboBoxEdit1.SelectedIndex = F.ComboBoxEdit1.Properties.Items.IndexOf(L))
        ' Every cell must have a non-null FormattedValue, so a NULL translation is shown as a
        ' value rather than left null.
        Assert.All(UI(Function() F.GridControl1.Grid.Rows.Cast(Of DataGridViewRow).SelectMany(Function(R) R.Cells.Cast(Of DataGridViewCell)).Select(Function(C) C.FormattedValue).ToList), Sub(V) Assert.NotNull(V))
        Modifica("Ordini")
        ' Setting Nothing clears the cell. The save below stores the translation as an empty
        ' string, not NULL.
        Modifica(Nothing)
        UI(Sub() MMain.FM.BarButtonItem4.PerformClick())
        Assert.Equal("Translations successfully saved", Stato())
        Assert.Equal("", UI(Function() MMain.NT.Tabella("SELECT * FROM translations WHERE [language]='" & L & "'").Rows(0)("translation")))
    End Sub

    <Fact>
    Public Sub TraduceLoScript()
        Dim F = Apri()
        UI(Sub() F.ComboBoxEdit1.SelectedIndex = 0)
        UI(Sub() F.BarButtonItem18.PerformClick())
        ' With no language chosen, the script is left unchanged and only this message is shown.
        Assert.Equal("Select language", Stato())
        Lingua(F, "Total", "Totale", "Orders", "Ordini")
        UI(Sub() F.RC.Text = "Total of ""Orders"" and Totals. SubTotal.")
        Risposte.Enqueue("Yes")
        UI(Sub() F.BarButtonItem18.PerformClick())
        ' Only whole words are replaced. "Total" and "Orders" (even inside quotes) change, while
        ' "Totals" and "SubTotal" stay as they are.
        Assert.Equal("Totale of ""Ordini"" and Totals. SubTotal.", UI(Function() F.RC.Text))
    End Sub

    ''' <summary>A right click, as the control raises it.</summary>
    Private Shared Sub ClicDestro(C As Control, Evento As String)
        ' OnMouseClick and OnMouseUp are protected members of Control, so they are reached through
        ' reflection. Calling them raises the control's events as a real click would.
        Dim m = GetType(Control).GetMethod(Evento, BindingFlags.NonPublic Or BindingFlags.Instance)
        ' The arguments describe one right-button click at (5, 5) with a wheel delta of 0.
        m.Invoke(C, {New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)})
    End Sub

    Private Shared Sub Scegli(Voce As String)
        ' The popup entry is chosen by its exact caption. First throws if no entry has that
        ' caption.
        UI(Sub() MMain.FM.BottoniMenuPop.First(Function(b) b.Caption = Voce).PerformClick())
    End Sub

    <Fact>
    Public Sub IlMenuDelTastoDestroTraduceLaSelezione()
        Dim F = Apri()
        UI(Sub() F.ComboBoxEdit1.SelectedIndex = 0)
        UI(Sub()
               F.RC.Text = "Total"
               F.RC.SelectAll()
               ClicDestro(F.RC, "OnMouseClick")
           End Sub)
        Assert.Equal("Select language", Stato())

        Dim L = Lingua(F, "Total", "Totale")
        ' Script editor: a stored translation replaces the selection.
        UI(Sub()
               F.RC.Text = "Total"
               F.RC.SelectAll()
               ClicDestro(F.RC, "OnMouseClick")
           End Sub)
        ' One entry is offered, and its caption joins "Translate -> " with the stored translation
        ' of the selected text.
        Assert.Equal({"Translate -> Totale"}, UI(Function() MMain.FM.BottoniMenuPop.Select(Function(b) b.Caption).ToArray))
        Scegli("Translate -> Totale")
        Assert.Equal("Totale", UI(Function() F.RC.Text))

        ' Print block: a word with no translation offers "New Translation", which stores the answer.
        Dim T = UI(Function() F.Blocchi(0).Testo)
        UI(Sub()
               T.Enabled = True
               T.Text = "Amount"
               T.SelectAll()
               ' Print blocks react to OnMouseUp rather than OnMouseClick.
               ClicDestro(T, "OnMouseUp")
           End Sub)
        ' This answer is consumed by the prompt that "New Translation" opens.
        Risposte.Enqueue("Importo")
        Scegli("New Translation")
        Assert.Equal("Importo", UI(Function() T.Text))
        ' The new translation is stored under the language chosen in Lingua, with the selected
        ' text as the word.
        Assert.Equal("Importo", UI(Function() MMain.NT.Tabella("SELECT * FROM translations WHERE [language]='" & L & "' AND [word]='Amount'").Rows(0)("translation")))
        UI(Sub()
               T.Text = "Total"
               T.SelectAll()
               ClicDestro(T, "OnMouseUp")
           End Sub)
        ' Print blocks offer the same stored translations as the script editor.
        Scegli("Translate -> Totale")
        Assert.Equal("Totale", UI(Function() T.Text))
    End Sub
End Class
