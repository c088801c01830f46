Imports System.Reflection
Imports Ionic.Zip
Imports Newtonsoft.Json.Linq
Imports TemplateBuilderN4

''' <summary>
''' Package editing: delete / mark all / invert marks, Add package, the JSON of a
''' table, field or row, and the super user's seed and owner buttons, each seen in the exported package.
''' </summary>
Public Class ModificaPacchettoTests

    ''' <summary>
    ''' Closing part of a relaxed-JSON table entry: the caller opens it with
    ''' "{gguid:...,tablename:..." and this finishes the object. The string expressions '[1,2]' is
    ''' what the JSON viewer later shows expanded as an array.
    ''' </summary>
    Private Const Tab = ",lgroup:'',newlabel:'',tablelabel:'L',displayable:1,eliminable:1,editable:1,syncyes:0,syncsel:0,expressions:'[1,2]',param:''}"
    ''' <summary>
    ''' Closing part of a field entry, built the same way as Tab; its style '{w:1}' is what the JSON
    ''' viewer test later finds as a nested object.
    ''' </summary>
    Private Const Cam = ",panel:'',fieldlabel:'F',fieldlabel2:'F',displayable:1,eliminable:0,editable:1,fieldtype:0,style:'{w:1}',param:''}"

    ''' <summary>Adds an entry to a section of the package J; with Tabella, a sync_box entry whose cvalues is Testo.</summary>
    Private Shared Sub Aggiungi(J As JObject, Chiave As String, Testo As String, Optional Tabella As String = "")
        ' Newtonsoft accepts the relaxed syntax used here: unquoted names and single-quoted
        ' strings.
        Dim V = JObject.Parse(Testo)
        ' With a table name, the parsed object is not added as it is. It becomes an insert command
        ' that keeps gguid at the top level and holds the whole object, serialized back to text,
        ' in cvalues.
        If Tabella <> "" Then V = New JObject From {{"gguid", V("gguid")}, {"tablename", Tabella}, {"command", "insert"}, {"cvalues", V.ToString}}
        ' The section must already exist in J as an array; the cast fails otherwise.
        CType(J(Chiave), JArray).Add(V)
    End Sub

    ''' <summary>
    ''' The sample package with two more tables and fields, a report of type 7 (scripts and an action in
    ''' its encrypted BODY) and one of type 1; Cambia then edits its JSON.
    ''' </summary>
    Private Shared Function Prova(Optional Cambia As Action(Of JObject) = Nothing) As String
        ' A fresh temp file per call, so tests that run one after another never open or export the
        ' same package.
        Dim P = Path.Combine(Path.GetTempPath, "modifica_" & Guid.NewGuid.ToString("N") & ".nios4")
        CreaPacchettoTests.PacchettoDiProva(P)
        CreaPacchettoTests.CambiaPacchetto(P, Sub(J)
            ' The sample package already has t1 "orders", so the tables grid reads
            ' orders,customers,items in this order.
            Aggiungi(J, "tables", "{gguid:'t2',tablename:'customers'" & Tab) : Aggiungi(J, "tables", "{gguid:'t3',tablename:'items'" & Tab)
            Aggiungi(J, "fields", "{gguid:'c2',tablename:'customers',fieldname:'name'" & Cam) : Aggiungi(J, "fields", "{gguid:'c3',tablename:'items',fieldname:'qty'" & Cam)
            ' The report body is encrypted before it goes into the package. The report window
            ' reading back "Sales" and "a = 1" in the view test shows that opening it decrypts
            ' this value.
            Dim Corpo = MMain.NT.CRIPTA("{NAME:'Sales',REP1:'a = 1',REP2:'b = 2',REP3:'c = 3',ACTIONS:[{NAME:'Send',REP:'send()'}]}", "")
            ' The doubled quotes make reportbody a JSON string whose BODY holds the cipher text;
            ' the entry is wrapped as an so_reports insert.
            Aggiungi(J, "sync_box", "{gguid:'r7',reportname:'Sales',reportgroup:'',reporttype:7,displayable:1,reportbody:""{BODY:'" & Corpo & "'}""}", "so_reports")
            Aggiungi(J, "sync_box", "{gguid:'r1',reportname:'List',reportgroup:'',reporttype:1,displayable:1,reportbody:""{TAB:'orders'}""}", "so_reports")
            ' Cambia runs after every addition, so it can alter them or, as in the empty-package
            ' test, remove everything.
            If Cambia IsNot Nothing Then Cambia(J)
        End Sub)
        Return P
    End Function

    Private Shared Function Righe(G As DevExpress.XtraGrid.GridControl) As List(Of DataRow)
        ' The grid's DataSource must be a DataTable; the rows come back in table order, which the
        ' order-sensitive asserts rely on.
        Return CType(G.DataSource, DataTable).Rows.Cast(Of DataRow).ToList
    End Function

    Private Shared Function Colonna(G As DevExpress.XtraGrid.GridControl, Nome As String) As String
        Return String.Join(",", Righe(G).Select(Function(R) R(Nome)))
    End Function

    ''' <summary>Exports the window with its Export button and reads the file back.</summary>
    Private Shared Function Esporta(F As FTemplate) As Dictionary(Of String, Object)
        Dim P = Path.Combine(Path.GetTempPath, "esportato_" & Guid.NewGuid.ToString("N") & ".nios4")
        ' The path is queued before the click, so it is already waiting when the Export button
        ' asks where to write.
        Risposte.Enqueue(P)
        UI(Sub() F.BarButtonItem1.PerformClick())
        Return UI(Function() MMain.CaricaPacchetto(P))
    End Function

    ''' <summary>The gguids of a section, leaving out the categories the export adds from the permissions.</summary>
    Private Shared Function Gguid(P As Dictionary(Of String, Object), Chiave As String) As String
        ' Category entries rebuilt from the permissions are dropped, except the sample's k1, so a
        ' list such as "k1,r7,p1,s1" stays stable.
        Return String.Join(",", CType(P(Chiave), JArray).Where(Function(X) X("tablename").ToString <> "so_categories" OrElse X("gguid").ToString = "k1").Select(Function(X) X("gguid").ToString))
    End Function

    <Fact>
    Public Sub EliminaISegnatiSegnaTuttoEInverte()
        Dim F = CreaPacchettoTests.Apri(Prova())
        ' Tables: mark all then invert leaves none; one marked, answered No, stays; answered Yes, goes.
        UI(Sub() F.BarButtonItem21.PerformClick())
        ' After mark all, invert clears every mark, so the next assert expects no marked table.
        UI(Sub() F.BarButtonItem7.PerformClick())
        Assert.All(Righe(F.GridControl3), Sub(R) Assert.False(R("elimina")))
        UI(Sub() Righe(F.GridControl3).First(Function(R) R("tabella") = "customers")("elimina") = True)
        ' With only customers marked, answering No leaves all three tables, still in their order.
        Risposte.Enqueue("No") : UI(Sub() F.BarButtonItem3.PerformClick())
        Assert.Equal("orders,customers,items", Colonna(F.GridControl3, "tabella"))
        Risposte.Enqueue("Yes") : UI(Sub() F.BarButtonItem3.PerformClick())
        Assert.Equal("orders,items", Colonna(F.GridControl3, "tabella"))
        ' Fields: one marked, inverted, so the other two go.
        UI(Sub() Righe(F.GridControl4).First(Function(R) R("campo") = "name")("elimina") = True)
        ' With only name marked, invert marks total and qty instead, so the confirmed delete keeps
        ' just name.
        UI(Sub() F.BarButtonItem8.PerformClick())
        Risposte.Enqueue("Yes") : UI(Sub() F.BarButtonItem4.PerformClick())
        Assert.Equal("name", Colonna(F.GridControl4, "campo"))
        ' Rows: all marked, two unmarked; the others go.
        UI(Sub()
               F.BarButtonItem23.PerformClick()
               ' Of k1,f1,r7,r1 everything is marked except r7 and k1, so deleting drops f1 and
               ' r1.
               For Each R In Righe(F.GridControl5).Where(Function(X) X("gguid") = "r7" Or X("gguid") = "k1") : R("elimina") = False : Next
           End Sub)
        Risposte.Enqueue("Yes") : UI(Sub() F.BarButtonItem5.PerformClick())
        Assert.Equal("k1,r7", Colonna(F.GridControl5, "gguid"))

        Dim P = Esporta(F)
        ' The export follows the deletions: t2 (customers) is gone, and of the fields only c2
        ' (name) is left.
        Assert.Equal("t1,t3", Gguid(P, "tables"))
        Assert.Equal("c2", Gguid(P, "fields"))
        ' Prints and scripts are not rows of the grid, so they stay.
        Assert.Equal("k1,r7,p1,s1", Gguid(P, "sync_box"))
    End Sub

    <Fact>
    Public Sub AggiungePacchettoSoloIGguidNuovi()
        Dim F = CreaPacchettoTests.Apri(Prova())
        ' A second package that changes t1's label and adds the new gguids t9, c9 and f9.
        Dim Altro = Prova(Sub(J)
                              J("tables")(0)("tablelabel") = "Changed"
                              Aggiungi(J, "tables", "{gguid:'t9',tablename:'suppliers'" & Tab)
                              Aggiungi(J, "fields", "{gguid:'c9',tablename:'suppliers',fieldname:'vat'" & Cam)
                              Aggiungi(J, "sync_box", "{gguid:'f9',formlabel:'Suppliers',formgroup:'Main',displayable:1,formtype:0,param:'{}'}", "so_forms")
                          End Sub)
        ' The second package's path answers the file prompt of Add package.
        Risposte.Enqueue(Altro)
        UI(Sub() F.BarButtonItem10.PerformClick())
        Assert.Equal("Pacchetto aggiunto", UI(Function() MMain.FM.Label1.Text))
        ' Only the new gguids are appended, after the existing rows; t1, c1 and k1 appear once.
        Assert.Equal("orders,customers,items,suppliers|total,name,qty,vat|k1,f1,r7,r1,f9", Colonna(F.GridControl3, "tabella") & "|" & Colonna(F.GridControl4, "campo") & "|" & Colonna(F.GridControl5, "gguid"))

        Dim P = Esporta(F)
        Assert.Equal("t1,t2,t3,t9", Gguid(P, "tables"))
        ' t1 keeps "Orders" although the added package says "Changed": an existing gguid is not
        ' overwritten.
        Assert.Equal("Orders", P("tables")(0)("tablelabel").ToString)
        Assert.Equal("c1,c2,c3,c9", Gguid(P, "fields"))
        Assert.Equal("k1,f1,r7,r1,f9,p1,s1", Gguid(P, "sync_box"))
    End Sub

    ''' <summary>Double-clicks a row of a grid as the mouse does.</summary>
    Private Shared Sub DoppioClic(G As DevExpress.XtraGrid.GridControl, Riga As Integer)
        Dim D = G.Grid
        ' The point is 5 pixels inside the first visible column of the row. The row must be on
        ' screen, otherwise the rectangle is empty and the click lands near the grid's corner.
        Dim Cella = D.GetCellDisplayRectangle(D.Columns.Cast(Of DataGridViewColumn).First(Function(C) C.Visible).Index, Riga, False)
        ' OnMouseDoubleClick is protected, so it is called by reflection with a two-click
        ' left-button event. This runs the grid's own double-click handling.
        GetType(DataGridView).GetMethod("OnMouseDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(D, {New MouseEventArgs(MouseButtons.Left, 2, Cella.X + 5, Cella.Y + 5, 0)})
    End Sub

    Private Shared Function Ultima(Of T As Form)() As T
        ' Relies on OpenForms listing the newest form last; it throws when no form of type T is
        ' open.
        Return UI(Function() Application.OpenForms.OfType(Of T).Last)
    End Function

    <Fact>
    Public Sub VisualizzaIlJSONDiTabellaCampoERiga()
        Dim F = CreaPacchettoTests.Apri(Prova())
        Dim A = Environment.NewLine
        UI(Sub()
               F.XtraTabControl1.SelectedTabPage = F.XtraTabPage5
               ' DoEvents lets the newly selected page finish its pending layout before its grid
               ' rows are edited.
               Application.DoEvents()
               ' Row 1 is customers; compa gives it a second JSON that the viewer shows as a
               ' comparison.
               Righe(F.GridControl3)(1)("compa") = "{gguid:'t2',expressions:'[3]'}"
               F.GridView3.FocusedRowHandle = 1
               F.BarButtonItem12.PerformClick()
           End Sub)
        Dim J = Ultima(Of FJson)()
        Assert.Equal("Table customers", UI(Function() J.Text))
        ' The '[1,2]' string is shown as a real array, indented by two spaces per level.
        Assert.Contains("""expressions"": [" & A & "    1," & A & "    2" & A & "  ]", J.MemoEdit1.Text)
        Assert.Contains("""expressions"": [" & A & "    3", J.Comparazione)
        ' The comparison set on row 1 makes the second memo visible.
        Assert.True(UI(Function() J.MemoEdit2.Visible))

        ' Row 2 of the fields grid is qty, after total and name.
        UI(Sub() DoppioClic(F.GridControl4, 2))
        J = Ultima(Of FJson)()
        Assert.Equal("Table items - Field qty", UI(Function() J.Text))
        Assert.Contains("""style"": {" & A & "    ""w"": 1", J.MemoEdit1.Text)
        ' No comparison was set for this field, and the second memo stays hidden.
        Assert.False(UI(Function() J.MemoEdit2.Visible))

        ' A report of type 7 opens its scripts and actions; another type its JSON.
        Dim Riga = Function(G As String) Righe(F.GridControl5).FindIndex(Function(R) R("gguid") = G)
        ' The DataTable index is used as the grid row handle, which holds only while the grid is
        ' unsorted.
        UI(Sub() F.GridView5.FocusedRowHandle = Riga("r7"))
        UI(Sub() F.BarButtonItem14.PerformClick())
        Dim R7 = Ultima(Of FReport)()
        ' The fourth tab of the report window carries the action: its name as the tab text and its
        ' script in its first control.
        Assert.Equal("Sales|a = 1|b = 2|c = 3|Send|send()", UI(Function() String.Join("|", R7.Text, R7.RC1.Text, R7.RC2.Text, R7.RC3.Text, R7.XtraTabControl1.TabPages(3).Text, R7.XtraTabControl1.TabPages(3).Controls(0).Text)))
        UI(Sub() DoppioClic(F.GridControl5, Riga("r1")))
        Assert.Contains("""reportbody"": {" & A & "    ""TAB"": ""orders""", Ultima(Of FJson)().MemoEdit1.Text)
        ' The viewers are closed so Ultima in a later test does not pick up one of these windows.
        UI(Sub() Application.OpenForms.Cast(Of Form).Where(Function(W) TypeOf W Is FJson OrElse TypeOf W Is FReport).ToList.ForEach(Sub(X) X.Close()))
    End Sub

    <Fact>
    Public Sub SenzaRigaSelezionataIlMessaggio()
        ' RemoveAll empties the package, so no grid has a row and every view button shows its
        ' message instead.
        Dim F = CreaPacchettoTests.Apri(Prova(Sub(J) J.RemoveAll()))
        Dim Bottoni = {F.BarButtonItem12, F.BarButtonItem13, F.BarButtonItem14}, Testi = {"Select table to view!", "Select field to view!", "Select row to view!"}
        For i = 0 To 2
            Dim B = Bottoni(i)
            UI(Sub() B.PerformClick())
            Assert.Equal(Testi(i), UI(Function() MMain.FM.Label1.Text))
        Next
    End Sub

    <Fact>
    Public Sub SuperUtenteCambiaSemeEProprietario()
        Dim F = CreaPacchettoTests.Apri(Prova())
        ' Cancel keeps the seed; a new one is kept in upper case.
        Risposte.Enqueue("Cancel") : UI(Sub() F.BarButtonItem24.PerformClick())
        ' Cancel leaves the seed the sample package was opened with.
        Assert.Equal("SEED1", UI(Function() F.Label2.Text))
        Risposte.Enqueue("new seed") : UI(Sub() F.BarButtonItem24.PerformClick())
        ' The owner buttons are found by caption; REPORTONE becomes the owner shown in Label1.
        UI(Sub() F.BarManager1.Items.First(Function(I) I.Caption = "REPORTONE").PerformClick())
        Assert.Equal("REPORTONE", UI(Function() F.Label1.Text))

        Dim P = Esporta(F)
        ' The seed typed as "new seed" is exported in upper case.
        Assert.Equal("NEW SEED", P("data")("SEED").ToString)
        Assert.Equal(274927132, CInt(P("data")("SSEED")))
    End Sub

End Class
