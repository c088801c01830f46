' Stand-in for DevExpress XtraGrid: GridControl and GridView on a DataGridView bound to a DataView of
' the DataTable given as DataSource. Row handles are the visible row indexes; the auto filter row is a
' one-row strip above the grid; repository items become the column editors.
Imports System.ComponentModel
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraEditors.Repository

Namespace Global.DevExpress.XtraGrid

    Public Class GridControl
        Inherits UserControl
        Implements ISupportInitialize

        Public Const InvalidRowHandle As Integer = -2147483648
        ''' <summary>
        ''' This value is not the one DevExpress defines for its auto filter row handle, so only the
        ''' named constant and IsFilterRow behave alike in the stub and in the library.
        ''' </summary>
        Public Const AutoFilterRowHandle As Integer = -999997

        Friend ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .AutoGenerateColumns = False, .AllowUserToAddRows = False,
            .AllowUserToDeleteRows = False, .RowHeadersWidth = 24, .BackgroundColor = SystemColors.Window, .BorderStyle = BorderStyle.None}
        Friend ReadOnly FilterGrid As New DataGridView With {.Dock = DockStyle.Top, .AutoGenerateColumns = False, .AllowUserToAddRows = False,
            .AllowUserToDeleteRows = False, .ColumnHeadersVisible = False, .RowHeadersWidth = 24, .ScrollBars = ScrollBars.None,
            .AllowUserToResizeRows = False, .Visible = False, .BorderStyle = BorderStyle.None, .BackgroundColor = SystemColors.Window}
        Friend _view As BaseView
        Private _ds As Object

        Public ReadOnly Property ViewCollection As New List(Of BaseView)
        Public ReadOnly Property RepositoryItems As New RepositoryItemCollection
        ''' <summary>
        ''' LookAndFeel and MenuManager are stored but never read here, so no skin or menu manager
        ''' affects this stub, unlike DevExpress, which uses them to paint the grid and show its
        ''' menus.
        ''' </summary>
        Public ReadOnly Property LookAndFeel As New DevExpress.LookAndFeel.UserLookAndFeel
        Public Property MenuManager As Object

        Public Sub New()
            Grid.BindingContext = New BindingContext
            Controls.Add(Grid)
            Controls.Add(FilterGrid)
        End Sub

        Public Property MainView As BaseView
            Get
                If _view Is Nothing Then MainView = New GridView
                Return _view
            End Get
            Set(value As BaseView)
                _view = value
                If value IsNot Nothing Then
                    If Not ViewCollection.Contains(value) Then ViewCollection.Add(value)
                    value.GridControl = Me
                End If
            End Set
        End Property

        Public Property DataSource As Object
            Get
                Return _ds
            End Get
            Set(value As Object)
                Dim nuovo = value IsNot _ds
                _ds = value
                CType(MainView, GridView).Bind(nuovo)
            End Set
        End Property

        Friend ReadOnly Property Table As DataTable
            Get
                If TypeOf _ds Is DataTable Then Return _ds
                If TypeOf _ds Is DataView Then Return CType(_ds, DataView).Table
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' This does nothing. Setting DataSource or columns between this and EndInit still binds
        ''' and rebuilds at once, unless the view's own BeginInit count holds Rebuild back. The
        ''' DevExpress GridControl defers that work until EndInit.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If _view IsNot Nothing Then CType(_view, GridView).Rebuild()
        End Sub
    End Class

End Namespace

Namespace Global.DevExpress.XtraGrid.Views.Base

    Public MustInherit Class BaseView
        Inherits Component
        Implements ISupportInitialize

        Public Property Name As String = ""
        Protected _grid As GridControl
        Protected _init As Integer

        Public Property GridControl As GridControl
            Get
                Return _grid
            End Get
            Set(value As GridControl)
                If value Is _grid Then Return
                _grid = value
                If value IsNot Nothing Then
                    If value._view IsNot Me Then value.MainView = Me
                    Attach()
                End If
            End Set
        End Property

        Protected MustOverride Sub Attach()
        Friend MustOverride Sub Rebuild()

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _init += 1
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _init = Math.Max(0, _init - 1)
            Rebuild()
        End Sub
    End Class

    Public Class CellValueChangedEventArgs
        Inherits EventArgs
        Public ReadOnly Property RowHandle As Integer
        Public ReadOnly Property Column As GridColumn
        Public ReadOnly Property Value As Object
        Public Sub New(rowHandle As Integer, column As GridColumn, value As Object)
            Me.RowHandle = rowHandle : Me.Column = column : Me.Value = value
        End Sub
    End Class

End Namespace

Namespace Global.DevExpress.XtraGrid.Views.Grid

    Public Enum DrawFocusRectStyle
        None
        CellFocus
        RowFocus
        RowFullFocus
    End Enum

    Public Class GridOptionsView
        ''' <summary>
        ''' This is never read: this stub draws no group panel, whereas DevExpress shows one above
        ''' the column headers while this is True, its default.
        ''' </summary>
        Public Property ShowGroupPanel As Boolean = True
        Public Property ShowAutoFilterRow As Boolean
        Public Property ColumnAutoWidth As Boolean = True
    End Class

    Public Class GridOptionsBehavior
        Public Property Editable As Boolean = True
    End Class

    Public Class GridOptionsSelection
        Public Property EnableAppearanceFocusedCell As Boolean = True
    End Class

    Public Class GridOptionsCustomization
        Public Property AllowColumnMoving As Boolean = True
        Public Property AllowColumnResizing As Boolean = True
    End Class

    Public Class GridOptionsMenu
        ''' <summary>
        ''' This is never read: right-clicking a header opens no column menu in this stub, while
        ''' DevExpress shows one when this is True.
        ''' </summary>
        Public Property EnableColumnMenu As Boolean = True
    End Class

    Public Class GridViewAppearances
        Public ReadOnly Property HeaderPanel As New DevExpress.Utils.AppearanceObject
        Public ReadOnly Property Row As New DevExpress.Utils.AppearanceObject
    End Class

    Public Class RowCellStyleEventArgs
        Inherits EventArgs
        Public ReadOnly Property RowHandle As Integer
        Public ReadOnly Property Column As GridColumn
        Public Property Appearance As DevExpress.Utils.AppearanceObject
        Public Sub New(rowHandle As Integer, column As GridColumn, appearance As DevExpress.Utils.AppearanceObject)
            Me.RowHandle = rowHandle : Me.Column = column : Me.Appearance = appearance
        End Sub
    End Class

    Public Class GridView
        Inherits BaseView

        Public ReadOnly Property Columns As GridColumnCollection
        Public ReadOnly Property OptionsView As New GridOptionsView
        Public ReadOnly Property OptionsBehavior As New GridOptionsBehavior
        Public ReadOnly Property OptionsSelection As New GridOptionsSelection
        Public ReadOnly Property OptionsCustomization As New GridOptionsCustomization
        Public ReadOnly Property OptionsMenu As New GridOptionsMenu
        Public ReadOnly Property Appearance As New GridViewAppearances
        Public Property FocusRectStyle As DrawFocusRectStyle = DrawFocusRectStyle.CellFocus
        Public Property ColumnPanelRowHeight As Integer = -1

        Public Event RowCellStyle(sender As Object, e As RowCellStyleEventArgs)
        Public Event CellValueChanged(sender As Object, e As CellValueChangedEventArgs)
        ' The EventArgs is a DevExpress.Utils.DXMouseEventArgs with the point in GridControl coordinates.
        Public Event DoubleClick As EventHandler

        Friend ReadOnly Bs As New BindingSource
        Private _dv As DataView
        Private _upd As Integer
        Private ReadOnly _imgs As New Dictionary(Of Byte(), Image)
        Private Shared ReadOnly Vuota As New Bitmap(1, 1)

        Public Sub New()
            Columns = New GridColumnCollection(Me)
        End Sub

        Private ReadOnly Property G As DataGridView
            Get
                Return _grid.Grid
            End Get
        End Property

        Protected Overrides Sub Attach()
            AddHandler G.CellFormatting, AddressOf Grid_CellFormatting
            AddHandler G.CellValueChanged, AddressOf Grid_CellValueChanged
            AddHandler G.CurrentCellDirtyStateChanged, AddressOf Grid_DirtyStateChanged
            AddHandler G.CellBeginEdit, AddressOf Grid_CellBeginEdit
            AddHandler G.DataError, AddressOf Grid_DataError
            AddHandler G.MouseDoubleClick, AddressOf Grid_MouseDoubleClick
            AddHandler G.CellClick, AddressOf Grid_CellClick
            AddHandler G.ColumnWidthChanged, Sub(s, e) SyncFilter()
            AddHandler G.Scroll, Sub(s, e) SyncFilter()
            AddHandler G.Resize, Sub(s, e) SyncFilter()
            AddHandler _grid.FilterGrid.CellFormatting, AddressOf Filter_CellFormatting
            AddHandler G.EditingControlShowing, AddressOf Grid_EditingControlShowing
            AddHandler _grid.FilterGrid.EditingControlShowing,
                Sub(s, e)
                    RemoveHandler e.Control.TextChanged, AddressOf Filter_TextChanged
                    AddHandler e.Control.TextChanged, AddressOf Filter_TextChanged
                End Sub
            AddHandler _grid.FilterGrid.CellValueChanged, Sub(s, e) ApplyFilter()
            AddHandler _grid.FilterGrid.MouseDoubleClick, AddressOf Grid_MouseDoubleClick
            Bind(True)
        End Sub

        ' Binds the grid to the control's DataSource; a new table gets a new view (filter and sort reset).
        Friend Sub Bind(nuovo As Boolean)
            If _grid Is Nothing Then Return
            Dim t = _grid.Table
            If nuovo OrElse _dv Is Nothing OrElse _dv.Table IsNot t Then
                _imgs.Clear()
                _dv = If(t Is Nothing, Nothing, New DataView(t))
                Bs.DataSource = _dv
                If G.DataSource IsNot Bs Then G.DataSource = Bs
                If t IsNot Nothing AndAlso Columns.Count = 0 Then PopulateColumns()
                Rebuild()
                ApplyFilter()
            Else
                RefreshData()
            End If
        End Sub

        ' Makes the DataGridView columns from the visible GridColumns, in VisibleIndex order.
        Friend Overrides Sub Rebuild()
            If _grid Is Nothing OrElse _init > 0 Then Return
            Dim f = _grid.FilterGrid
            CloseEditor()
            G.SuspendLayout()
            Dim fcur As New Dictionary(Of String, Object)
            If f.RowCount > 0 Then
                For Each x As DataGridViewColumn In f.Columns
                    fcur(x.Name) = f.Rows(0).Cells(x.Index).Value
                Next
            End If
            G.Columns.Clear()
            f.Columns.Clear()
            Dim autow = OptionsView.ColumnAutoWidth
            Dim vis = VisibleColumns()
            For Each c In vis
                Dim dc = If(c.ColumnEdit IsNot Nothing, c.ColumnEdit.CreateColumn(), New DataGridViewTextBoxColumn)
                dc.Name = c.FieldName
                dc.DataPropertyName = c.FieldName
                dc.HeaderText = c.GetCaption()
                dc.Tag = c
                dc.ReadOnly = Not (OptionsBehavior.Editable AndAlso c.OptionsColumn.AllowEdit)
                If Not TypeOf dc Is DataGridViewImageColumn Then dc.SortMode = DataGridViewColumnSortMode.Automatic
                If c.AppearanceCell.Options.UseBackColor Then dc.DefaultCellStyle.BackColor = c.AppearanceCell.BackColor
                If autow AndAlso Not c.OptionsColumn.FixedWidth Then
                    dc.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    dc.FillWeight = Math.Max(1, c.Width)
                Else
                    dc.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    dc.Width = Math.Max(5, c.Width)
                End If
                If c.OptionsColumn.FixedWidth Then dc.Resizable = DataGridViewTriState.False
                G.Columns.Add(dc)
                f.Columns.Add(New DataGridViewTextBoxColumn With {.Name = c.FieldName, .SortMode = DataGridViewColumnSortMode.NotSortable,
                                                                 .AutoSizeMode = DataGridViewAutoSizeColumnMode.None, .Tag = c})
            Next
            G.ReadOnly = Not OptionsBehavior.Editable
            G.AllowUserToOrderColumns = OptionsCustomization.AllowColumnMoving
            G.AllowUserToResizeColumns = OptionsCustomization.AllowColumnResizing
            G.SelectionMode = If(FocusRectStyle = DrawFocusRectStyle.RowFocus OrElse FocusRectStyle = DrawFocusRectStyle.RowFullFocus OrElse Not OptionsSelection.EnableAppearanceFocusedCell,
                                 DataGridViewSelectionMode.FullRowSelect, DataGridViewSelectionMode.CellSelect)
            If Appearance.Row.Options.UseFont Then G.DefaultCellStyle.Font = Appearance.Row.Font : f.DefaultCellStyle.Font = Appearance.Row.Font
            ' Rows are as high as their font needs.
            G.RowTemplate.Height = Math.Max(22, If(G.DefaultCellStyle.Font, G.Font).Height + 8)
            If Appearance.HeaderPanel.Options.UseFont Then G.ColumnHeadersDefaultCellStyle.Font = Appearance.HeaderPanel.Font
            If Appearance.HeaderPanel.Options.UseTextOptions Then G.ColumnHeadersDefaultCellStyle.WrapMode = If(Appearance.HeaderPanel.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap, DataGridViewTriState.True, DataGridViewTriState.False)
            If ColumnPanelRowHeight > 0 Then
                G.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                G.ColumnHeadersHeight = ColumnPanelRowHeight
            End If
            f.Visible = OptionsView.ShowAutoFilterRow AndAlso vis.Count > 0
            If vis.Count > 0 Then
                f.RowTemplate.Height = G.RowTemplate.Height
                f.Rows.Add()
                For Each fc As DataGridViewColumn In f.Columns
                    If fcur.ContainsKey(fc.Name) Then f.Rows(0).Cells(fc.Index).Value = fcur(fc.Name)
                Next
                f.Height = f.Rows(0).Height + 1
            End If
            G.ResumeLayout()
            SyncFilter()
        End Sub

        Friend Function VisibleColumns() As List(Of GridColumn)
            Return Columns.Where(Function(c) c.Visible).OrderBy(Function(c) c.VisibleIndex).ToList
        End Function

        ' Keeps the filter strip's columns under the grid's columns.
        Private Sub SyncFilter()
            Dim f = _grid.FilterGrid
            If Not OptionsView.ShowAutoFilterRow OrElse f.ColumnCount <> G.ColumnCount Then Return
            For i = 0 To G.ColumnCount - 1
                f.Columns(i).Width = G.Columns(i).Width
                f.Columns(i).DisplayIndex = G.Columns(i).DisplayIndex
            Next
            f.RowHeadersWidth = G.RowHeadersWidth
            Try
                f.HorizontalScrollingOffset = G.HorizontalScrollingOffset
            Catch
            End Try
        End Sub

        Private Sub Filter_TextChanged(sender As Object, e As EventArgs)
            Dim f = _grid.FilterGrid
            If f.CurrentCell Is Nothing Then Return
            ApplyFilter(f.CurrentCell.ColumnIndex, CType(sender, Control).Text)
        End Sub

        ' Rows are kept whose text starts with what is typed in the filter cell of each column.
        Private Sub ApplyFilter(Optional editCol As Integer = -1, Optional editText As String = Nothing)
            If _dv Is Nothing Then Return
            Dim f = _grid.FilterGrid, parti As New List(Of String)
            If OptionsView.ShowAutoFilterRow AndAlso f.RowCount > 0 Then
                For Each fc As DataGridViewColumn In f.Columns
                    Dim s = If(fc.Index = editCol, editText, CStr(If(f.Rows(0).Cells(fc.Index).Value, "")))
                    Dim fld = CType(fc.Tag, GridColumn).FieldName
                    If s = "" OrElse Not _dv.Table.Columns.Contains(fld) Then Continue For
                    If _dv.Table.Columns(fld).DataType Is GetType(Byte()) Then Continue For
                    Dim esc = s.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]")
                    Dim campo = "[" & fld.Replace("]", "\]") & "]"
                    If _dv.Table.Columns(fld).DataType IsNot GetType(String) Then campo = "Convert(" & campo & ", 'System.String')"
                    parti.Add(campo & " LIKE '" & esc & "%'")
                Next
            End If
            Dim flt = String.Join(" AND ", parti)
            If _dv.RowFilter = flt Then Return
            CloseEditor()
            _dv.RowFilter = flt
        End Sub

        ' --- data access by row handle ---

        Public ReadOnly Property RowCount As Integer
            Get
                Return If(_dv Is Nothing, 0, _dv.Count)
            End Get
        End Property

        Public Function GetDataRow(rowHandle As Integer) As DataRow
            If _dv Is Nothing OrElse rowHandle < 0 OrElse rowHandle >= _dv.Count Then Return Nothing
            Return _dv(rowHandle).Row
        End Function

        Public Function IsFilterRow(rowHandle As Integer) As Boolean
            Return rowHandle = DevExpress.XtraGrid.GridControl.AutoFilterRowHandle
        End Function

        Public Property FocusedRowHandle As Integer
            Get
                If _grid IsNot Nothing AndAlso G.CurrentCell IsNot Nothing AndAlso G.CurrentCell.RowIndex < RowCount Then Return G.CurrentCell.RowIndex
                Return If(RowCount > 0, 0, DevExpress.XtraGrid.GridControl.InvalidRowHandle)
            End Get
            Set(value As Integer)
                If value < 0 OrElse value >= G.RowCount Then Return
                Dim c = If(G.CurrentCell IsNot Nothing, G.CurrentCell.ColumnIndex, 0)
                If G.ColumnCount > 0 Then G.CurrentCell = G.Rows(value).Cells(Math.Max(0, c))
            End Set
        End Property

        ' Writes the value to the row and raises CellValueChanged, as an edit in the grid does.
        Public Sub SetRowCellValue(rowHandle As Integer, column As GridColumn, value As Object)
            Dim r = GetDataRow(rowHandle)
            If r Is Nothing Then Return
            r(column.FieldName) = If(value, DBNull.Value)
            RaiseEvent CellValueChanged(Me, New CellValueChangedEventArgs(HandleOf(r), column, value))
        End Sub

        Private Function HandleOf(r As DataRow) As Integer
            For i = 0 To _dv.Count - 1
                If _dv(i).Row Is r Then Return i
            Next
            Return DevExpress.XtraGrid.GridControl.InvalidRowHandle
        End Function

        ' --- editing ---

        Public Sub PostEditor()
            If G.IsCurrentCellInEditMode Then G.CommitEdit(DataGridViewDataErrorContexts.Commit)
            Bs.EndEdit()
        End Sub

        Public Sub CloseEditor()
            If G.IsCurrentCellInEditMode Then G.EndEdit()
            Bs.EndEdit()
        End Sub

        ' There is no edit form: this closes the in-place editor, saving its value.
        Public Function CloseEditForm() As Boolean
            CloseEditor()
            Return True
        End Function

        Public Sub BeginDataUpdate()
            _upd += 1
            Bs.RaiseListChangedEvents = False
        End Sub

        Public Sub EndDataUpdate()
            _upd = Math.Max(0, _upd - 1)
            If _upd = 0 Then RefreshData()
        End Sub

        ' Rows added or removed reset the binding; changed values show on the next paint.
        Public Sub RefreshData()
            If _grid Is Nothing OrElse _upd > 0 Then Return
            Bs.RaiseListChangedEvents = True
            If G.RowCount = RowCount Then G.Invalidate() : Return
            CloseEditor()
            Bs.ResetBindings(False)
        End Sub

        ' --- columns ---

        Public Sub PopulateColumns()
            Columns.Clear()
            Dim t = _grid?.Table
            If t Is Nothing Then Return
            Dim l As New List(Of GridColumn)
            For Each dc As DataColumn In t.Columns
                l.Add(New GridColumn With {.FieldName = dc.ColumnName, .Caption = dc.Caption, .Name = "col" & dc.ColumnName, .Visible = True, .VisibleIndex = l.Count})
            Next
            Columns.AddRange(l.ToArray)
        End Sub

        ' --- grid events ---

        Private Sub Grid_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse e.RowIndex >= RowCount Then Return
            Dim col = CType(G.Columns(e.ColumnIndex).Tag, GridColumn)
            If TypeOf G.Columns(e.ColumnIndex) Is DataGridViewImageColumn Then
                Dim b = TryCast(e.Value, Byte())
                If b IsNot Nothing AndAlso Not _imgs.ContainsKey(b) Then
                    Try
                        _imgs(b) = Image.FromStream(New IO.MemoryStream(b))
                    Catch
                        _imgs(b) = Nothing
                    End Try
                End If
                e.Value = If(b IsNot Nothing, _imgs(b), TryCast(e.Value, Image))
                If e.Value Is Nothing Then e.Value = Vuota
                e.FormattingApplied = True
            End If
            ' Handlers get a new, empty AppearanceObject rather than the cell's current
            ' appearance, which is what DevExpress passes. Only a non-empty BackColor or
            ' ForeColor, and a Font with UseFont set, are copied back onto the cell.
            Dim a As New DevExpress.Utils.AppearanceObject
            RaiseEvent RowCellStyle(Me, New RowCellStyleEventArgs(e.RowIndex, col, a))
            ApplyAppearance(a, e.CellStyle)
        End Sub

        Private Sub Filter_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim a As New DevExpress.Utils.AppearanceObject
            RaiseEvent RowCellStyle(Me, New RowCellStyleEventArgs(DevExpress.XtraGrid.GridControl.AutoFilterRowHandle, CType(_grid.FilterGrid.Columns(e.ColumnIndex).Tag, GridColumn), a))
            ApplyAppearance(a, e.CellStyle)
            e.CellStyle.SelectionBackColor = e.CellStyle.BackColor
            e.CellStyle.SelectionForeColor = e.CellStyle.ForeColor
        End Sub

        Private Shared Sub ApplyAppearance(a As DevExpress.Utils.AppearanceObject, s As DataGridViewCellStyle)
            If Not a.BackColor.IsEmpty Then s.BackColor = a.BackColor
            If Not a.ForeColor.IsEmpty Then s.ForeColor = a.ForeColor
            If a.Font IsNot Nothing AndAlso a.Options.UseFont Then s.Font = a.Font
        End Sub

        ' A check box writes its value as soon as it is clicked.
        Private Sub Grid_DirtyStateChanged(sender As Object, e As EventArgs)
            If G.IsCurrentCellDirty AndAlso TypeOf G.CurrentCell Is DataGridViewCheckBoxCell Then G.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End Sub

        ' The edited value is ended into the DataRow before CellValueChanged is raised.
        Private Sub Grid_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse _dv Is Nothing OrElse e.RowIndex >= _dv.Count Then Return
            Dim r = _dv(e.RowIndex).Row
            Dim col = CType(G.Columns(e.ColumnIndex).Tag, GridColumn)
            _dv(e.RowIndex).EndEdit()
            Dim v = If(r.Table.Columns.Contains(col.FieldName), r(col.FieldName), Nothing)
            RaiseEvent CellValueChanged(Me, New CellValueChangedEventArgs(HandleOf(r), col, v))
        End Sub

        Private Sub Grid_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs)
            Dim it = TryCast(CType(G.CurrentCell.OwningColumn.Tag, GridColumn).ColumnEdit, RepositoryItemComboBox)
            If it IsNot Nothing AndAlso TypeOf e.Control Is GridComboEditor Then it.Prepara(e.Control, G.CurrentCell.Value)
        End Sub

        ' Combo and checked-list editors open on a single click, as the real grid does.
        Private Sub Grid_CellClick(sender As Object, e As DataGridViewCellEventArgs)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse G.Columns(e.ColumnIndex).ReadOnly OrElse G.IsCurrentCellInEditMode Then Return
            Dim it = CType(G.Columns(e.ColumnIndex).Tag, GridColumn).ColumnEdit
            If TypeOf it Is RepositoryItemComboBox OrElse TypeOf it Is RepositoryItemCheckedComboBoxEdit Then G.BeginEdit(False)
        End Sub

        ' The checked-list editor opens as a drop-down list of check boxes under the cell.
        Private Sub Grid_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs)
            Dim col = CType(G.Columns(e.ColumnIndex).Tag, GridColumn)
            Dim it = TryCast(col.ColumnEdit, RepositoryItemCheckedComboBoxEdit)
            If it Is Nothing Then Return
            e.Cancel = True
            Dim rh = e.RowIndex
            Dim v = G.Rows(rh).Cells(e.ColumnIndex).Value
            Dim scelti = If(IsDBNull(v), "", CStr(v)).Split(","c).Select(Function(x) x.Trim).ToList
            Dim lst As New CheckedListBox With {.CheckOnClick = True, .BorderStyle = BorderStyle.None, .Font = If(G.DefaultCellStyle.Font, G.Font), .IntegralHeight = False}
            For Each o In it.Items
                lst.Items.Add(o, scelti.Contains(CStr(o)))
            Next
            Dim testo = Function() String.Join(", ", lst.CheckedItems.Cast(Of Object).Select(Function(x) CStr(x)))
            Dim vecchio = testo()
            Dim rc = G.GetCellDisplayRectangle(e.ColumnIndex, rh, False)
            lst.Size = New Size(Math.Max(rc.Width, 150), Math.Min(300, Math.Max(1, it.Items.Count) * lst.ItemHeight + 8))
            Dim dd As New ToolStripDropDown With {.Padding = Padding.Empty}
            dd.Items.Add(New ToolStripControlHost(lst) With {.AutoSize = False, .Size = lst.Size, .Margin = Padding.Empty, .Padding = Padding.Empty})
            AddHandler dd.Closed,
                Sub()
                    Dim nuovo = testo()
                    If nuovo = vecchio Then Return
                    Dim r = GetDataRow(rh)
                    Dim ed As New DevExpress.XtraEditors.CheckedComboBoxEdit
                    ed.EditValue = nuovo
                    it.OnEditValueChanged(ed)
                    If r IsNot Nothing Then SetRowCellValue(HandleOf(r), col, nuovo)
                    ed.Dispose()
                End Sub
            dd.Show(G, New Point(rc.Left, rc.Bottom))
        End Sub

        Private Sub Grid_DataError(sender As Object, e As DataGridViewDataErrorEventArgs)
            e.ThrowException = False
            If (e.Context And DataGridViewDataErrorContexts.Commit) <> 0 AndAlso e.Exception IsNot Nothing Then
                MessageBox.Show(e.Exception.Message, "Invalid value", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Sub

        Private Sub Grid_MouseDoubleClick(sender As Object, e As MouseEventArgs)
            Dim p = CType(sender, Control).Location
            RaiseEvent DoubleClick(Me, New DevExpress.Utils.DXMouseEventArgs(e.Button, e.Clicks, e.X + p.X, e.Y + p.Y, e.Delta))
        End Sub

        ' pt is in GridControl coordinates.
        Public Function CalcHitInfo(pt As Point) As GridHitInfo
            Dim hi As New GridHitInfo
            If _grid Is Nothing Then Return hi
            Dim f = _grid.FilterGrid
            If f.Visible AndAlso f.Bounds.Contains(pt) Then
                Dim hf = f.HitTest(pt.X - f.Left, pt.Y - f.Top)
                If hf.Type = DataGridViewHitTestType.Cell Then
                    hi.InRowCell = True
                    hi.RowHandle = DevExpress.XtraGrid.GridControl.AutoFilterRowHandle
                    hi.Column = CType(f.Columns(hf.ColumnIndex).Tag, GridColumn)
                End If
                Return hi
            End If
            Dim h = G.HitTest(pt.X - G.Left, pt.Y - G.Top)
            If h.RowIndex >= 0 Then hi.RowHandle = h.RowIndex
            If h.ColumnIndex >= 0 Then hi.Column = CType(G.Columns(h.ColumnIndex).Tag, GridColumn)
            hi.InRowCell = h.Type = DataGridViewHitTestType.Cell
            Return hi
        End Function
    End Class

End Namespace

Namespace Global.DevExpress.XtraGrid.Views.Grid.ViewInfo
    Public Class GridHitInfo
        Public Property InRowCell As Boolean
        Public Property RowHandle As Integer = DevExpress.XtraGrid.GridControl.InvalidRowHandle
        Public Property Column As GridColumn
    End Class
End Namespace

Namespace Global.DevExpress.XtraGrid.Columns

    Public Class OptionsColumn
        Public Property AllowEdit As Boolean = True
        ''' <summary>
        ''' This is never read: moving columns here is allowed or blocked only for the whole view by
        ''' AllowColumnMoving, while DevExpress keeps a column with AllowMove False from being
        ''' dragged.
        ''' </summary>
        Public Property AllowMove As Boolean = True
        Public Property FixedWidth As Boolean
    End Class

    Public Class GridColumn
        Inherits Component

        Friend View As GridView
        Private _field As String = "", _caption As String = "", _vi As Integer = -1, _edit As RepositoryItem, _width As Integer = 75

        Public Property Name As String = ""
        Public ReadOnly Property OptionsColumn As New OptionsColumn
        Public ReadOnly Property AppearanceCell As New DevExpress.Utils.AppearanceObject

        Private Sub Changed()
            If View IsNot Nothing Then View.Rebuild()
        End Sub

        Public Property FieldName As String
            Get
                Return _field
            End Get
            Set(value As String)
                _field = value : Changed()
            End Set
        End Property

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value : Changed()
            End Set
        End Property

        Friend Function GetCaption() As String
            Return If(_caption <> "", _caption, _field)
        End Function

        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(value As Integer)
                _width = value : Changed()
            End Set
        End Property

        Public Property ColumnEdit As RepositoryItem
            Get
                Return _edit
            End Get
            Set(value As RepositoryItem)
                _edit = value : Changed()
            End Set
        End Property

        Public Property VisibleIndex As Integer
            Get
                Return _vi
            End Get
            Set(value As Integer)
                _vi = Math.Max(-1, value) : Changed()
            End Set
        End Property

        ' A column made visible goes after the columns already visible.
        Public Property Visible As Boolean
            Get
                Return _vi >= 0
            End Get
            Set(value As Boolean)
                If value = Visible Then Return
                If Not value Then
                    VisibleIndex = -1
                Else
                    VisibleIndex = If(View Is Nothing, 0, View.Columns.Where(Function(c) c.Visible).Select(Function(c) c._vi + 1).DefaultIfEmpty(0).Max)
                End If
            End Set
        End Property
    End Class

    Public Class GridColumnCollection
        Inherits ObjectModel.Collection(Of GridColumn)

        Private ReadOnly _view As GridView
        Friend Sub New(view As GridView)
            _view = view
        End Sub

        Public Function ColumnByFieldName(fieldName As String) As GridColumn
            Return Me.FirstOrDefault(Function(c) String.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Sub AddRange(columns As GridColumn())
            For Each c In columns
                MyBase.InsertItem(Count, c)
                c.View = _view
            Next
            _view.Rebuild()
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As GridColumn)
            MyBase.InsertItem(index, item)
            item.View = _view
            _view.Rebuild()
        End Sub

        Protected Overrides Sub ClearItems()
            For Each c In Me
                c.View = Nothing
            Next
            MyBase.ClearItems()
            _view.Rebuild()
        End Sub
    End Class

End Namespace
