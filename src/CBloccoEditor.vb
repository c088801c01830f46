Imports TXTextControl

''' <summary>
''' One section of a print in the print editor: a title bar with the section's name, the
''' section's text below it and, at the bottom edge, the grip of its CRidimensionaBlocco.
''' </summary>
Friend Class CBloccoEditor
    Inherits UserControl

    ''' <summary>
    ''' Same values as FTemplate.TipoBlocco, in print order.
    ''' </summary>
    Public Enum TTipoBlocco
        InizioReport = 1
        InizioPagina = 2
        Dettagli = 3
        FinePagina = 4
        FineReport = 5
    End Enum

    Public WithEvents Testo As New TextControl
    Public Ridimensiona As CRidimensionaBlocco
    Public ContenitorePadre As FTemplate
    Public TipoBlocco As TTipoBlocco
    ''' <summary>
    ''' FineRidimensiona shows the block only when this is True; a hidden block takes no space.
    ''' </summary>
    Public Visibile As Boolean = True

    Private Titolo As New Label

    Public Sub New()
        BorderStyle = BorderStyle.FixedSingle
        Testo.Dock = DockStyle.Fill
        Titolo.Dock = DockStyle.Top
        Titolo.Height = 20
        Titolo.BackColor = Color.DimGray
        Titolo.ForeColor = Color.White
        Titolo.Font = New Font("Calibri", 10, FontStyle.Bold)
        Titolo.TextAlign = ContentAlignment.MiddleLeft
        ' Added before the title, so the text fills what the title and the grip leave.
        Controls.Add(Testo)
        Controls.Add(Titolo)
    End Sub

    Public Property NomeBlocco As String
        Get
            Return Titolo.Text
        End Get
        Set(value As String)
            Titolo.Text = value
        End Set
    End Property

    ''' <summary>
    ''' The block whose text has the focus becomes the window's selected block.
    ''' </summary>
    Private Sub Testo_Enter(sender As Object, e As EventArgs) Handles Testo.Enter
        If IsNothing(ContenitorePadre) Then Exit Sub
        ContenitorePadre.TestoSelezionato = Testo
        ContenitorePadre.BloccoSelezionato = Me
    End Sub

    ''' <summary>
    ''' A right click opens the translation menu for the selected text, at the mouse position.
    ''' </summary>
    Private Sub Testo_MouseUp(sender As Object, e As MouseEventArgs) Handles Testo.MouseUp
        If e.Button <> MouseButtons.Right OrElse IsNothing(ContenitorePadre) Then Exit Sub
        Try
            Testo_Enter(sender, e)
            Dim Tabella As Table = Testo.Tables.GetItem
            If IsNothing(Tabella) Then
                ImpostaMenuPOP(ContenitorePadre, Testo, TipoPop.Normale, Nothing, Control.MousePosition)
            Else
                ImpostaMenuPOP(ContenitorePadre, Testo, TipoPop.Tabella, Tabella, Control.MousePosition)
            End If
        Catch ex As Exception
            Errore.CodiceErrore = "1"
            Errore.MessaggioErrore = ex.Message
            FM.VisualizzaErrore(Errore.MessaggioErrore)
        End Try
    End Sub

End Class
