Friend Class FSplash


    Public Sub New()

        ' Chiamata richiesta dalla finestra di progettazione.
        Me.InitializeComponent()
        ' Parenting the labels to the picture makes Transparent show the image rather than the
        ' form.
        Label1.BackColor = Color.Transparent
        Label1.Parent = Me.PictureBox1
        Label2.BackColor = Color.Transparent
        Label2.Parent = Me.PictureBox1
        Label3.BackColor = Color.Transparent
        Label3.Parent = Me.PictureBox1
        Label3.Text = "V. " & Application.ProductVersion

        ' Counts 3000 ms from construction, not from when the form is shown.
        Timer1.Start()
        ' Aggiungere le istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Timer1.Stop()
        Me.Close()

    End Sub
End Class
