Imports TemplateBuilderN4

''' <summary>Open package: the package window shows every page filled from the package.</summary>
Public Class AperturaTests
    <Fact>
    Public Sub ApreIlPacchettoERiempieOgniPagina()
        ' A new GUID in the name keeps each run away from a package file left by an earlier one.
        Dim P = Path.Combine(Path.GetTempPath, "apertura_" & Guid.NewGuid.ToString("N") & ".nios4")
        CreaPacchettoTests.PacchettoDiProva(P)
        Dim F = CreaPacchettoTests.Apri(P)
        ' Righe gives the row count of a grid's DataTable, and each grid in the loop below must
        ' show at least one row filled from the package.
        Dim Righe = Function(G As DevExpress.XtraGrid.GridControl) UI(Function() CType(G.DataSource, DataTable).Rows.Count)
        Assert.Same(F, UI(Function() MMain.FM.ActiveMdiChild))
        Assert.Equal("NIOS4", UI(Function() F.Label1.Text))
        Assert.Equal("SEED1", UI(Function() F.Label2.Text))
        ' "Orders" is the tablelabel that PacchettoDiProva writes for the orders table.
        Assert.Contains(UI(Function() CType(F.GridControl1.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) r("termine").ToString).ToList), Function(t) t = "Orders")
        For Each G In {F.GridControl3, F.GridControl4, F.GridControl5, F.GridControl6, F.GridControl2, F.GridControl7, F.GridControl8}
            Assert.NotEqual(0, Righe(G))
        Next
        Assert.Equal("Invoice", UI(Function() F.AccordionControl1.Elements(0).Text))
        ' The script entry starts with the script name and "<br>", so only the start of it is
        ' compared.
        Assert.StartsWith("Calc<br>", UI(Function() F.AccordionControl2.Elements(0).Text))
        ' The file entry of the package gives the first row of this grid.
        Assert.Equal("logo.png", UI(Function() CType(F.GridControl8.DataSource, DataTable).Rows(0)("filename")))
    End Sub

    <Fact>
    Public Sub UnFileCheNonEUnPacchettoVieneSegnalato()
        Dim P = Path.Combine(Path.GetTempPath, "rotto_" & Guid.NewGuid.ToString("N") & ".nios4")
        File.WriteAllText(P, "not a zip")
        Dim Finestre = UI(Function() MMain.FM.ListaForm.Count)
        ' These are the same steps as CreaPacchettoTests.Apri: the path is queued in Risposte, and
        ' then BarButtonItem1 is clicked.
        Risposte.Enqueue(P)
        UI(Sub() MMain.FM.BarButtonItem1.PerformClick())
        ' A file that is not a zip must open no window, so ListaForm keeps its count. The failure
        ' shows as error code "1" with a non-empty message.
        Assert.Equal(Finestre, UI(Function() MMain.FM.ListaForm.Count))
        Assert.Equal("1", MMain.Errore.CodiceErrore)
        Assert.NotEqual("", MMain.Errore.MessaggioErrore)
    End Sub
End Class
