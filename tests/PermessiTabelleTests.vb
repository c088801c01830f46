Imports Ionic.Zip
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports NPOI.SS.UserModel
Imports TemplateBuilderN4

''' <summary>
''' Permissions, categories and the package's rows as tables, on the sample package with a
''' second table "customers" (field "name", displayable by (admin) and Sales), a category "Warehouse" (16)
''' and rows of orders and customers.
''' </summary>
Public Class PermessiTabelleTests

    Private Shared Function Apri() As FTemplate
        Dim P = Path.Combine(Path.GetTempPath, "permessi_" & Guid.NewGuid.ToString("N") & ".nios4")
        CreaPacchettoTests.PacchettoDiProva(P)
        CreaPacchettoTests.CambiaPacchetto(P, Sub(J)
            ' displayable 9 is 1 + 8, which the permission grid shows as "(admin),Sales".
            CType(J("tables"), JArray).Add(JObject.Parse("{gguid:'t2',tablename:'customers',lgroup:'',newlabel:'',tablelabel:'Customers',displayable:9,eliminable:1,editable:1,syncyes:0,syncsel:0,expressions:'',param:''}"))
            CType(J("fields"), JArray).Add(JObject.Parse("{gguid:'c2',tablename:'customers',fieldname:'name',panel:'Main',fieldlabel:'Name',fieldlabel2:'Name',displayable:1,eliminable:0,editable:1,fieldtype:0,style:'{}',param:''}"))
            ' Each spec is "table|gguid|json". None of the JSON holds a "|", so Split gives three
            ' parts. r2's "; " tests quoting in CSV, and r3's nested tags test how an object value
            ' is shown.
            For Each V In {"so_categories|k2|{gguid:'k2',categoryname:'Warehouse',bitwiseindex:16}", "orders|r1|{gguid:'r1',total:12,customer:'Rossi'}",
                           "orders|r2|{gguid:'r2',total:7,customer:'Bianchi; B'}", "customers|r3|{gguid:'r3',name:'Verdi',tags:{vip:1}}"}
                Dim X = V.Split("|"c)
                CType(J("sync_box"), JArray).Add(CreaPacchettoTests.Voce(X(0), X(1), JObject.Parse(X(2))))
            Next
        End Sub)
        Return CreaPacchettoTests.Apri(P)
    End Function

    ''' <summary>The permission row "tipooggetto|nome|tipopermesso" of the window.</summary>
    Private Shared Function Riga(F As FTemplate, K As String) As DataRow
        ' The key joins three columns with "|"; field names appear as "total  (orders)" with two
        ' spaces. First throws if no row matches.
        Return CType(F.GridControl7.DataSource, DataTable).Rows.Cast(Of DataRow).First(Function(R) R("tipooggetto") & "|" & R("nome") & "|" & R("tipopermesso") = K)
    End Function

    Private Shared Function Valore(F As FTemplate, K As String) As String
        Return UI(Function() CStr(Riga(F, K)("valore")))
    End Function

    Private Shared Sub Fuoco(F As FTemplate, K As String)
        ' The DataTable index is used as the row handle, which assumes the grid shows rows in
        ' table order.
        F.GridView7.FocusedRowHandle = CType(F.GridControl7.DataSource, DataTable).Rows.IndexOf(Riga(F, K))
    End Sub

    Private Shared Function Stato() As String
        Return UI(Function() MMain.FM.Label1.Text)
    End Function

    Private Shared Function Esporta(F As FTemplate) As Dictionary(Of String, Object)
        Dim E = Path.Combine(Path.GetTempPath, "permessi_" & Guid.NewGuid.ToString("N") & ".nios4")
        Risposte.Enqueue(E)
        UI(Sub() F.BarButtonItem1.PerformClick())
        Return UI(Function() MMain.CaricaPacchetto(E))
    End Function

    Private Shared Function Numero(P As Dictionary(Of String, Object), Lista As String, Nome As String, Chiave As String) As Integer
        ' Tables are matched by tablename and fields by fieldname. Single fails on zero or on
        ' several matches.
        Return CInt(CType(P(Lista), JArray).Single(Function(X) X(If(Lista = "tables", "tablename", "fieldname")).ToString = Nome)(Chiave))
    End Function

    <Fact>
    Public Sub PermessoDellaTabellaPassaAiSuoiElementiENelPacchetto()
        Dim F = Apri()
        Assert.Equal("(admin),Sales", Valore(F, "Table|customers|displayable"))
        ' The checked list of a Table row, as the grid raises it when it closes: the table's elements of that type follow.
        UI(Sub()
               Fuoco(F, "Table|orders|editable")
               ' The order mirrors the grid closing its editor: the handler gets a detached editor
               ' holding the new list while the table row is focused, and only then is the cell
               ' written.
               F.RepositoryItemCheckedComboBoxEdit1.OnEditValueChanged(New DevExpress.XtraEditors.CheckedComboBoxEdit With {.EditValue = "(admin), Warehouse"})
               F.GridView7.SetRowCellValue(F.GridView7.FocusedRowHandle, F.GridColumn21, "(admin), Warehouse")
           End Sub)
        ' Only the editable permission of orders' field follows. Its displayable stays "(admin)",
        ' and customers' field is untouched.
        Assert.Equal("(admin), Warehouse", Valore(F, "Field|total  (orders)|editable"))
        Assert.Equal("(admin)", Valore(F, "Field|total  (orders)|displayable"))
        Assert.Equal("(admin)", Valore(F, "Field|name  (customers)|editable"))

        ' Apply to its elements: the focused table's value; a row that is not a table is refused.
        UI(Sub() Fuoco(F, "Table|customers|displayable"))
        ' The focused customers row copies its displayable value to that table's fields only;
        ' orders' field keeps "(admin)".
        UI(Sub() F.BarButtonItem29.PerformClick())
        Assert.Equal("(admin),Sales", Valore(F, "Field|name  (customers)|displayable"))
        Assert.Equal("(admin)", Valore(F, "Field|total  (orders)|displayable"))
        UI(Sub() Fuoco(F, "Field|name  (customers)|editable"))
        ' A focused Field row is not a table, so the button only sets the status text.
        UI(Sub() F.BarButtonItem29.PerformClick())
        Assert.Equal("Select a table to apply the permission to all its elements", Stato())

        Dim P = Esporta(F)
        ' "(admin), Warehouse" is exported as 1 + 16 = 17, on the table and on its field alike.
        Assert.Equal(17, Numero(P, "tables", "orders", "editable"))
        Assert.Equal(17, Numero(P, "fields", "total", "editable"))
        Assert.Equal(1, Numero(P, "fields", "total", "displayable"))
        ' Applying customers' displayable "(admin),Sales" gives its field 9.
        Assert.Equal(9, Numero(P, "fields", "name", "displayable"))
        Assert.Equal(1, Numero(P, "fields", "name", "editable"))
    End Sub

    <Fact>
    Public Sub CategorieRinominateEAggiunteConOKNienteConX()
        Dim F = Apri()
        ' The lambda reads the item list again on each call, so it shows the state after each
        ' dialog.
        Dim Voci = Function() UI(Function() String.Join("|", F.RepositoryItemCheckedComboBoxEdit1.Items))
        ' X after a rename and an Add changes nothing.
        Azioni.Enqueue(Sub(X)
                           Dim C As FCategorie = X
                           CType(C.GridControl1.DataSource, DataTable).Rows(4)("nome") = "Lost"
                           C.SimpleButton1.PerformClick()
                           ' Closing without OK drops both the rename and the added category.
                           X.Close()
                       End Sub)
        UI(Sub() F.BarButtonItem28.PerformClick())
        Assert.Equal("(nothing)|(admin)|(default user)|(guest)|Sales|Warehouse", Voci())
        Assert.Equal("(admin),Sales", Valore(F, "Table|customers|displayable"))

        ' OK: a name already used is refused and the dialog stays; then Sales and (nothing) renamed, a category added (32).
        UI(Sub() Riga(F, "Table|orders|sync all")("valore") = "")
        Dim Rifiuto As String = "", Nuovo As Double = 0
        Azioni.Enqueue(Sub(X)
                           Dim C As FCategorie = X, DT As DataTable = C.GridControl1.DataSource
                           DT.Rows(4)("nome") = "Warehouse"
                           ' OK with a duplicate name is refused and the dialog stays open, so the
                           ' edits after it still apply.
                           C.SimpleButton2.PerformClick()
                           Rifiuto = MMain.FM.Label1.Text
                           DT.Rows(4)("nome") = "Sales team"
                           DT.Rows(0)("nome") = "None"
                           C.SimpleButton1.PerformClick()
                           ' Add gives the new row 32, the next bit after Warehouse's 16.
                           Nuovo = DT.Rows(6)("valore")
                           C.SimpleButton2.PerformClick()
                       End Sub)
        UI(Sub() F.BarButtonItem28.PerformClick())
        Assert.Equal("Category name already used: Warehouse", Rifiuto)
        Assert.Equal(32, Nuovo)
        Assert.Equal("None|(admin)|(default user)|(guest)|Sales team|Warehouse|Category 32", Voci())
        ' The rename reaches every permission value that used Sales.
        Assert.Equal("(admin), Sales team", Valore(F, "Table|customers|displayable"))
        Assert.Equal("None", Valore(F, "Table|orders|sync user"))
        Assert.Equal("None", Valore(F, "Table|orders|sync all"))

        Dim P = Esporta(F)
        ' A rename changes names only, so customers is still exported as 9 (1 + 8).
        Assert.Equal(9, Numero(P, "tables", "customers", "displayable"))
        ' Each category's data is JSON text in cvalues, so it is parsed before bitwiseindex is
        ' matched.
        Dim Categorie = CType(P("sync_box"), JArray).Where(Function(X) X("tablename").ToString = "so_categories").Select(Function(X) JObject.Parse(X("cvalues").ToString)).ToList
        Assert.Equal("None|(admin)|(default user)|(guest)|Sales team|Warehouse|Category 32",
                     String.Join("|", {0, 1, 2, 4, 8, 16, 32}.Select(Function(B) Categorie.Single(Function(C) CInt(C("bitwiseindex")) = B)("categoryname").ToString)))
    End Sub

    <Fact>
    Public Sub RigheComeTabelleEsportateNeiFormati()
        Dim F = Apri()
        UI(Sub() F.BarButtonItem26.PerformClick())
        ' One tab for each table found in sync_box, in the order the rows came.
        Assert.Equal("so_categories|so_forms|orders|customers", UI(Function() String.Join("|", F.XtraTabControl2.TabPages.Select(Function(T) T.Text))))
        Assert.True(UI(Function() F.BarButtonItem27.Enabled))
        Dim Griglia = Function(i As Integer) UI(Function() CType(CType(F.XtraTabControl2.TabPages(i).Controls(0), CTabella).GridControl9.DataSource, DataTable))
        ' The nested tags object appears as compact JSON text.
        Assert.Equal("Verdi|{""vip"":1}", String.Join("|", Griglia(3).Rows(0)("name"), Griglia(3).Rows(0)("tags")))
        ' so_categories holds k1 from the sample and the added k2.
        Assert.Equal(2, Griglia(0).Rows.Count)

        ' The export writes the rows of the selected tab, here orders.
        UI(Sub() F.XtraTabControl2.SelectedTabPage = F.XtraTabControl2.TabPages(2))
        Dim Base = Path.Combine(Path.GetTempPath, "righe_" & Guid.NewGuid.ToString("N"))
        Dim Scrivi = Function(Est As String)
                         Risposte.Enqueue(Base & "." & Est)
                         UI(Sub() F.BarButtonItem27.PerformClick())
                         Return Base & "." & Est
                     End Function
        Const Attese = "gguid;total;customer|r1;12;Rossi|r2;7;Bianchi; B"
        ' The upper-case "XLS" must still be recognized as Excel.
        For Each Est In {"xlsx", "XLS"}
            Dim W = WorkbookFactory.Create(Scrivi(Est))
            Dim Fg = W.GetSheetAt(0)
            ' Every cell is read with StringCellValue, which requires text cells, so the number 12
            ' must be written as text.
            Assert.Equal(Attese, String.Join("|", Enumerable.Range(0, Fg.LastRowNum + 1).Select(Function(i) String.Join(";", Fg.GetRow(i).Cells.Select(Function(C) C.StringCellValue)))))
            W.Close()
        Next
        ' Cells are separated by ";", and the value holding a ";" is written in quotes.
        Assert.Equal("gguid;total;customer|r1;12;Rossi|r2;7;""Bianchi; B""", String.Join("|", File.ReadAllLines(Scrivi("csv"))))
        Dim Html = File.ReadAllText(Scrivi("html"))
        Assert.Contains("<tr><th>gguid</th><th>total</th><th>customer</th></tr>", Html)
        Assert.Contains("<tr><td>r2</td><td>7</td><td>Bianchi; B</td></tr>", Html)
        ' The file must begin with the PDF header.
        Assert.Equal("%PDF", File.ReadAllText(Scrivi("pdf")).Substring(0, 4))
        ' An extension that is not listed writes nothing and says so.
        Assert.False(File.Exists(Scrivi("txt")))
        Assert.Equal("Exporting format not recognized!", Stato())
    End Sub

End Class
