''' <summary>
''' Lets the user change a block's height by dragging, with the left button, a grip along the
''' block's bottom edge. While dragging, the visible blocks after it in Blocchi move to stay
''' directly below it; releasing the button raises FineRidimensionamento.
''' </summary>
Friend Class CRidimensionaBlocco

    Public Event FineRidimensionamento()

    ''' <summary>
    ''' All the blocks of the window in vertical order, shared by every resizer.
    ''' </summary>
    Public Blocchi As New List(Of CBloccoEditor)

    Private Blocco As CBloccoEditor
    Private WithEvents Maniglia As New Panel
    Private Trascina As Boolean = False
    Private InizioY As Integer
    Private AltezzaIniziale As Integer

    Public Sub New(Blocco As CBloccoEditor)
        Me.Blocco = Blocco
        Maniglia.Dock = DockStyle.Bottom
        Maniglia.Height = 5
        Maniglia.Cursor = Cursors.SizeNS
        Maniglia.BackColor = Color.Silver
        Blocco.Controls.Add(Maniglia)
    End Sub

    Private Sub Maniglia_MouseDown(sender As Object, e As MouseEventArgs) Handles Maniglia.MouseDown
        If e.Button <> MouseButtons.Left Then Exit Sub
        ' Screen coordinates, because the grip itself moves while the block grows.
        Trascina = True
        InizioY = Control.MousePosition.Y
        AltezzaIniziale = Blocco.Height
    End Sub

    Private Sub Maniglia_MouseMove(sender As Object, e As MouseEventArgs) Handles Maniglia.MouseMove
        If Not Trascina Then Exit Sub
        ' 30 is the smallest height FineRidimensiona keeps.
        Blocco.Height = Math.Max(30, AltezzaIniziale + Control.MousePosition.Y - InizioY)
        Dim i As Integer = Blocchi.IndexOf(Blocco)
        If i < 0 Then Exit Sub
        Dim ultimo As Integer = Blocco.Top + Blocco.Height
        For j As Integer = i + 1 To Blocchi.Count - 1
            If Blocchi(j).Visibile Then
                Blocchi(j).Top = ultimo
                ultimo += Blocchi(j).Height
            End If
        Next
    End Sub

    Private Sub Maniglia_MouseUp(sender As Object, e As MouseEventArgs) Handles Maniglia.MouseUp
        If Not Trascina Then Exit Sub
        Trascina = False
        RaiseEvent FineRidimensionamento()
    End Sub

End Class
