''' <summary>
''' Shows a JSON text read-only; when a comparison text is given it is shown beside it.
''' </summary>
Friend Class FJson

    ''' <summary>
    ''' The text shown on the right of MemoEdit1; an empty text hides the right column.
    ''' </summary>
    Public Property Comparazione As String
        Get
            Return MemoEdit2.Text
        End Get
        Set(value As String)
            MemoEdit2.Text = value
            If value = "" Then
                MemoEdit2.Visible = False
                TableLayoutPanel1.ColumnStyles(1).SizeType = SizeType.Absolute
                TableLayoutPanel1.ColumnStyles(1).Width = 0
            Else
                MemoEdit2.Visible = True
                TableLayoutPanel1.ColumnStyles(1).SizeType = SizeType.Percent
                TableLayoutPanel1.ColumnStyles(1).Width = 50
            End If
        End Set
    End Property

End Class
