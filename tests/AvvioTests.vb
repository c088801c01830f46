Imports TemplateBuilderN4

Public Class AvvioTests
    <Fact>
    Public Sub IlProgrammaParteConIlDatabaseAperto()
        Avvia()
        Assert.Equal(ConnectionState.Open, MMain.CN.State)
        Assert.StartsWith("Template Builder Nios4 - ", UI(Function() MMain.FM.Text))
        ' The update check ran against the closed local port and left nothing to install.
        Assert.Equal("", MMain.PresenzaFileUpdate())
    End Sub
End Class
