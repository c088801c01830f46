' Stand-in for DevExpress XtraEditors repository items: editor settings that GridControl columns
' (and bar edit items) use as their in-place editors; the grid builds its DataGridView columns from them.
Imports System.ComponentModel

Namespace Global.DevExpress.XtraEditors.Repository

    Public Class RepositoryItem
        Inherits Component
        Implements ISupportInitialize

        Public Property Name As String = ""
        Public Property AutoHeight As Boolean = True
        Public Property [ReadOnly] As Boolean

        ' Raised with the editor as sender when the user changes the value in an editor of this item.
        Public Event EditValueChanged As EventHandler

        Friend Sub OnEditValueChanged(editor As Object)
            RaiseEvent EditValueChanged(editor, EventArgs.Empty)
        End Sub

        ' The DataGridView column that edits and shows values with this item.
        Friend Overridable Function CreateColumn() As DataGridViewColumn
            Return New DataGridViewTextBoxColumn
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RepositoryItemCollection
        Inherits List(Of RepositoryItem)
    End Class

    Public Class RepositoryItemTextEdit
        Inherits RepositoryItem
        Public ReadOnly Property Mask As New DevExpress.XtraEditors.Mask.MaskProperties
    End Class

    Public Class RepositoryItemButtonEdit
        Inherits RepositoryItemTextEdit
        Public ReadOnly Property Buttons As New DevExpress.XtraEditors.Controls.EditorButtonCollection
        Public Property TextEditStyle As DevExpress.XtraEditors.Controls.TextEditStyles = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
    End Class

    Public Class RepositoryItemComboBox
        Inherits RepositoryItemButtonEdit
        Public ReadOnly Property Items As New List(Of Object)
        Friend Overrides Function CreateColumn() As DataGridViewColumn
            Return New DataGridViewColumn(New GridComboCell)
        End Function

        Friend Sub Prepara(cb As GridComboEditor, valore As Object)
            Dim t = If(valore Is Nothing OrElse IsDBNull(valore), "", CStr(valore))
            cb.Iniziale = t
            cb.Items.Clear()
            cb.Items.AddRange(Items.ToArray)
            If TextEditStyle <> DevExpress.XtraEditors.Controls.TextEditStyles.Standard Then
                ' Like the real editor, a value that is not among the items is still shown.
                If Not cb.Items.Contains(t) Then cb.Items.Add(t)
                cb.DropDownStyle = ComboBoxStyle.DropDownList
                cb.SelectedItem = t
            Else
                cb.DropDownStyle = ComboBoxStyle.DropDown
                cb.Text = t
            End If
        End Sub
    End Class

    ''' <summary>
    ''' CreateColumn is not overridden, so the grid gets a plain text box column with no drop-down
    ''' calculator, unlike DevExpress.
    ''' </summary>
    Public Class RepositoryItemCalcEdit
        Inherits RepositoryItemButtonEdit
    End Class

    ''' <summary>
    ''' CreateColumn is not overridden, so values are typed into a plain text box column with no
    ''' spin buttons, unlike DevExpress.
    ''' </summary>
    Public Class RepositoryItemSpinEdit
        Inherits RepositoryItemButtonEdit
        Public Property IsFloatValue As Boolean = True
    End Class

    Public Class RepositoryItemTimeEdit
        Inherits RepositoryItemButtonEdit
    End Class

    ''' <summary>
    ''' CreateColumn is not overridden, so dates are typed into a plain text box column with no
    ''' drop-down calendar, unlike DevExpress.
    ''' </summary>
    Public Class RepositoryItemDateEdit
        Inherits RepositoryItemButtonEdit
        Public ReadOnly Property CalendarTimeProperties As New RepositoryItemTimeEdit
    End Class

    Public Class RepositoryItemCheckEdit
        Inherits RepositoryItem
        Public Property NullStyle As DevExpress.XtraEditors.Controls.StyleIndeterminate
        Friend Overrides Function CreateColumn() As DataGridViewColumn
            Return New DataGridViewCheckBoxColumn
        End Function
    End Class

    Public Class RepositoryItemPictureEdit
        Inherits RepositoryItem
        Friend Overrides Function CreateColumn() As DataGridViewColumn
            Dim c As New DataGridViewImageColumn With {.ImageLayout = DataGridViewImageCellLayout.Zoom, .SortMode = DataGridViewColumnSortMode.NotSortable}
            c.DefaultCellStyle.NullValue = Nothing
            Return c
        End Function
    End Class

    ' Edits a list of checked items held as one string, the checked items joined by ", " (the grid opens it as a checked list).
    Public Class RepositoryItemCheckedComboBoxEdit
        Inherits RepositoryItemButtonEdit
        Public ReadOnly Property Items As New List(Of Object)
    End Class

    ' Cell whose editor is a combo box; the grid fills it with RepositoryItemComboBox.Prepara when it is shown.
    Friend Class GridComboCell
        Inherits DataGridViewTextBoxCell
        Public Overrides ReadOnly Property EditType As Type
            Get
                Return GetType(GridComboEditor)
            End Get
        End Property
        ' Mono's text box cell would put its own text box in place of the combo, so its setup is skipped there.
        Public Overrides Sub InitializeEditingControl(rowIndex As Integer, initialFormattedValue As Object, style As DataGridViewCellStyle)
            If Type.GetType("Mono.Runtime") Is Nothing Then MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, style)
        End Sub
    End Class

    Friend Class GridComboEditor
        Inherits ComboBox
        Implements IDataGridViewEditingControl

        Public Property EditingControlDataGridView As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Public Property EditingControlRowIndex As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Public Property EditingControlValueChanged As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Public Property EditingControlFormattedValue As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
            Get
                Return Text
            End Get
            Set(value As Object)
                If DropDownStyle = ComboBoxStyle.DropDownList Then SelectedItem = value Else Text = CStr(value)
            End Set
        End Property
        Public ReadOnly Property EditingPanelCursor As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
            Get
                Return Cursors.Default
            End Get
        End Property
        Public ReadOnly Property RepositionEditingControlOnValueChange As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
            Get
                Return False
            End Get
        End Property
        Public Sub ApplyCellStyleToEditingControl(s As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
            Font = s.Font
        End Sub
        Public Function EditingControlWantsInputKey(k As Keys, dgvWants As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
            Select Case k And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Home, Keys.End, Keys.Left, Keys.Right
                    Return True
            End Select
            Return Not dgvWants
        End Function
        Public Function GetEditingControlFormattedValue(c As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
            Return Text
        End Function
        Public Sub PrepareEditingControlForEdit(selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
        End Sub
        Friend Iniziale As String
        Private Sub Changed()
            If Text = Iniziale Then Return
            EditingControlValueChanged = True
            If EditingControlDataGridView IsNot Nothing Then EditingControlDataGridView.NotifyCurrentCellDirty(True)
        End Sub
        Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            Changed()
        End Sub
        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            Changed()
        End Sub
    End Class
End Namespace

Namespace Global.DevExpress.XtraEditors.Mask
    Public Class MaskProperties
        Public Property EditMask As String = ""
    End Class
End Namespace
