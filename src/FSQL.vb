''' <summary>
''' Edits the SQL strings of a print. The caller fills the DataTable behind GridControl1 (columns
''' copy, id, stringasql, tablename) and reads it back after the dialog closes, unless it was
''' closed with the window's X.
''' </summary>
Friend Class FSQL

    ''' <summary>
    ''' Stays True unless the dialog is closed with OK.
    ''' </summary>
    Public ChiusoConX As Boolean = True

    Public Sub New()
        InitializeComponent()
        Dim DT As New DataTable
        DT.Columns.Add("copy", GetType(Integer))
        DT.Columns.Add("id", GetType(Integer))
        DT.Columns.Add("stringasql", GetType(String))
        DT.Columns.Add("tablename", GetType(String))
        ' Defaults, so a cell left empty still reads back as a number or a text.
        DT.Columns("copy").DefaultValue = 0
        DT.Columns("stringasql").DefaultValue = ""
        DT.Columns("tablename").DefaultValue = ""
        GridControl1.DataSource = DT
    End Sub

    ''' <summary>
    ''' Adds an empty query with the next id after the highest one.
    ''' </summary>
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        GridView1.CloseEditor()
        GridView1.PostEditor()
        Dim DT As DataTable = GridControl1.DataSource
        Dim Massimo As Integer = 0
        For Each Riga As DataRow In DT.Rows
            If Riga.RowState <> DataRowState.Deleted AndAlso Not IsDBNull(Riga("id")) Then Massimo = Math.Max(Massimo, CInt(Riga("id")))
        Next
        DT.Rows.Add(0, Massimo + 1, "", "")
    End Sub

    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click
        Dim Riga As DataRow = GridView1.GetDataRow(GridView1.FocusedRowHandle)
        If IsNothing(Riga) Then
            FM.VisualizzaErrore("Select the query to delete")
            Exit Sub
        End If
        Riga.Delete()
    End Sub

    Private Sub SimpleButton3_Click(sender As Object, e As EventArgs) Handles SimpleButton3.Click
        GridView1.CloseEditor()
        GridView1.PostEditor()
        ChiusoConX = False
        Close()
    End Sub

End Class
