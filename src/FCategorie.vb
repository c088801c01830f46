''' <summary>
''' Edits the permission categories of FormTemplate.Permessi: existing categories can be renamed
''' and new ones added with the next free bit value. On OK, Categorie maps every bit value to
''' {new name, old name}; a new category has its own name as old name.
''' </summary>
Friend Class FCategorie

    Public FormTemplate As FTemplate
    Public Categorie As New Dictionary(Of Double, List(Of String))
    ''' <summary>
    ''' Stays True unless the dialog is closed with OK.
    ''' </summary>
    Public ChiusoConX As Boolean = True

    Private Sub FCategorie_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' "vecchio" holds the name before the dialog; it is empty for categories added here.
        Dim DT As New DataTable
        DT.Columns.Add("valore", GetType(Double))
        DT.Columns.Add("nome", GetType(String))
        DT.Columns.Add("vecchio", GetType(String))
        For Each k As Double In New List(Of Double)(FormTemplate.Permessi.Keys)
            DT.Rows.Add(k, FormTemplate.Permessi(k), FormTemplate.Permessi(k))
        Next
        GridControl1.DataSource = DT
    End Sub

    ''' <summary>
    ''' Adds a category with the first power of two above every value in use, so its bit is free:
    ''' with 0, 1, 2 and 4 in use the new value is 8.
    ''' </summary>
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        GridView1.CloseEditor()
        GridView1.PostEditor()
        Dim DT As DataTable = GridControl1.DataSource
        Dim Valore As Double = 1
        For Each Riga As DataRow In DT.Rows
            Do While Valore <= CDbl(Riga("valore"))
                Valore *= 2
            Loop
        Next
        DT.Rows.Add(Valore, "Category " & Valore, "")
    End Sub

    ''' <summary>
    ''' Names must be non-empty, without commas (permission values are comma-separated lists of
    ''' names) and unique; a new category may not take the old name of another one.
    ''' </summary>
    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        Try
            GridView1.CloseEditor()
            GridView1.PostEditor()
            Dim DT As DataTable = GridControl1.DataSource
            Dim Nomi As New List(Of String)
            Dim Risultato As New Dictionary(Of Double, List(Of String))
            For Each Riga As DataRow In DT.Rows
                Dim Nome As String = Trim(NT.CheckStringDBNull(Riga("nome")))
                Dim Vecchio As String = Riga("vecchio")
                If Nome = "" Or InStr(Nome, ",") > 0 Then
                    FM.VisualizzaErrore("Category names must not be empty or contain commas")
                    Exit Sub
                End If
                If Nomi.Contains(Nome) Or (Vecchio = "" And FormTemplate.Permessi.ContainsValue(Nome)) Then
                    FM.VisualizzaErrore("Category name already used: " & Nome)
                    Exit Sub
                End If
                Nomi.Add(Nome)
                If Vecchio = "" Then Vecchio = Nome
                Risultato.Add(Riga("valore"), New List(Of String) From {Nome, Vecchio})
            Next
            Categorie = Risultato
            ChiusoConX = False
            Close()
        Catch ex As Exception
            Errore.CodiceErrore = "1"
            Errore.MessaggioErrore = ex.Message
            FM.VisualizzaErrore(Errore.MessaggioErrore)
        End Try
    End Sub

End Class
