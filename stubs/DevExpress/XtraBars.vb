' Stand-in for DevExpress XtraBars: BarManager builds Windows Forms tool strips (a MenuStrip for the main menu)
' from its Bars and their LinksPersistInfo, into the bar's StandaloneBarDockControl or the dock control of its side;
' BarSubItem is a drop-down menu, PopupMenu a ContextMenuStrip. Items keep their tool strip items in step with
' Caption, Glyph, Enabled and Visibility, and a click raises ItemClick on the item and on the BarManager.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository

Namespace Global.DevExpress.XtraBars

    Public Enum BarDockStyle
        None
        Left
        Top
        Right
        Bottom
        Standalone
    End Enum

    Public Enum BarItemVisibility
        Always
        Never
        OnlyInCustomizing
        OnlyInRuntime
    End Enum

    Public Enum BarItemPaintStyle
        Standard
        Caption
        CaptionInMenu
        CaptionGlyph
    End Enum

    <Flags>
    Public Enum BarLinkUserDefines
        None = 0
        PaintStyle = 4
        Width = 8
    End Enum

    Public Class ItemClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Item As BarItem
        ''' <summary>
        ''' The link argument is dropped, while DevExpress keeps it as the Link property of the
        ''' arguments, which this class lacks.
        ''' </summary>
        Public Sub New(item As BarItem, Optional link As Object = Nothing)
            Me.Item = item
        End Sub
    End Class

    Public Delegate Sub ItemClickEventHandler(sender As Object, e As ItemClickEventArgs)

    ''' <summary>One link of an item in a bar or a menu.</summary>
    Public Class LinkPersistInfo
        Public Property Item As BarItem
        Public Property BeginGroup As Boolean
        Public Property Visible As Boolean = True
        Public Property UserWidth As Integer

        Public Sub New(item As BarItem, Optional beginGroup As Boolean = False)
            Me.Item = item : Me.BeginGroup = beginGroup
        End Sub
        ''' <summary>
        ''' userDefine and paintStyle are ignored here, while DevExpress keeps them on the link, so
        ''' this link paints like any other.
        ''' </summary>
        Public Sub New(userDefine As BarLinkUserDefines, item As BarItem, paintStyle As BarItemPaintStyle)
            Me.Item = item
        End Sub
        ''' <summary>
        ''' Only beginGroup, visible and userWidth are kept. DevExpress also keeps the user caption,
        ''' glyph, paint style, most-recently-used flag and key tips on the link, and this stub
        ''' drops all of them.
        ''' </summary>
        Public Sub New(userDefine As BarLinkUserDefines, item As BarItem, userCaption As String, beginGroup As Boolean, visible As Boolean,
                       mostRecentlyUsed As Boolean, userWidth As Integer, Optional userGlyph As Image = Nothing,
                       Optional paintStyle As BarItemPaintStyle = BarItemPaintStyle.Standard, Optional keyTip As String = "", Optional dropDownKeyTip As String = "")
            Me.Item = item : Me.BeginGroup = beginGroup : Me.Visible = visible : Me.UserWidth = userWidth
        End Sub

        ''' <summary>Adds the tool strip items of this link to a strip or a drop-down.</summary>
        Friend Sub Aggiungi(voci As ToolStripItemCollection, inMenu As Boolean, menuPrincipale As Boolean)
            If Not Visible OrElse Item Is Nothing Then Return
            If BeginGroup AndAlso voci.Count > 0 Then
                Dim s As New ToolStripSeparator
                Item.Registra(s) : voci.Add(s)
            End If
            Item.AggiungiVoci(voci, inMenu, menuPrincipale, UserWidth)
        End Sub
    End Class

    ''' <summary>Base of all bar items: the state is kept here and copied to every tool strip item that shows it.</summary>
    Public Class BarItem
        Inherits Component
        Private _caption As String = ""
        Private _glyph, _largeGlyph As Image
        Private _enabled As Boolean = True
        Private _visibility As BarItemVisibility
        Friend ReadOnly Voci As New List(Of ToolStripItem)
        Public Property Id As Integer
        Public Property Name As String = ""
        Public Property Tag As Object
        Public Property Manager As BarManager
        ''' <summary>
        ''' Nothing in this stub reads these appearances, so tool strip items look as Windows Forms
        ''' draws them, while DevExpress paints bar items with them.
        ''' </summary>
        Public ReadOnly Property ItemAppearance As New StateAppearances
        Public Event ItemClick As ItemClickEventHandler

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value : Aggiorna()
            End Set
        End Property
        Public Property Glyph As Image
            Get
                Return _glyph
            End Get
            Set(value As Image)
                _glyph = value : Aggiorna()
            End Set
        End Property
        Public Property LargeGlyph As Image
            Get
                Return _largeGlyph
            End Get
            Set(value As Image)
                _largeGlyph = value : Aggiorna()
            End Set
        End Property
        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value : Aggiorna()
            End Set
        End Property
        Public Property Visibility As BarItemVisibility
            Get
                Return _visibility
            End Get
            Set(value As BarItemVisibility)
                _visibility = value : Aggiorna()
            End Set
        End Property

        ''' <summary>Raises ItemClick on the item, then on its BarManager.</summary>
        Public Sub PerformClick()
            Dim e As New ItemClickEventArgs(Me, Nothing)
            RaiseEvent ItemClick(Me, e)
            If Manager IsNot Nothing Then Manager.OnItemClick(e)
        End Sub

        Friend Overridable Sub AggiungiVoci(voci As ToolStripItemCollection, inMenu As Boolean, menuPrincipale As Boolean, larghezza As Integer)
            Dim v As ToolStripItem = If(inMenu OrElse menuPrincipale, New ToolStripMenuItem, CType(New ToolStripButton, ToolStripItem))
            AddHandler v.Click, Sub() PerformClick()
            Registra(v) : voci.Add(v)
        End Sub

        Friend Sub Registra(v As ToolStripItem)
            v.Tag = Me : Voci.Add(v) : Aggiorna(v)
        End Sub

        Friend Sub Aggiorna()
            For Each v In Voci : Aggiorna(v) : Next
        End Sub

        Protected Overridable Sub Aggiorna(v As ToolStripItem)
            v.Available = _visibility = BarItemVisibility.Always OrElse _visibility = BarItemVisibility.OnlyInRuntime
            If v.Owner IsNot Nothing Then v.Owner.PerformLayout()
            If TypeOf v Is ToolStripSeparator Then Return
            v.Enabled = _enabled
            If TypeOf v Is ToolStripControlHost Then Return
            v.Text = _caption
            v.Image = If(_glyph, _largeGlyph)
            ' Every tool strip item shows both image and text, whatever paint style its link was
            ' given, while DevExpress chooses by the link's paint style.
            v.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
        End Sub

        ''' <summary>Takes the item's tool strip items out of every bar and menu.</summary>
        Friend Sub RimuoviVoci()
            For Each v In Voci.ToArray()
                If v.Owner IsNot Nothing Then v.Owner.Items.Remove(v)
                v.Dispose()
            Next
            Voci.Clear()
        End Sub
    End Class

    Public Class BarButtonItem
        Inherits BarItem
    End Class

    Public Class BarStaticItem
        Inherits BarItem

        Friend Overrides Sub AggiungiVoci(voci As ToolStripItemCollection, inMenu As Boolean, menuPrincipale As Boolean, larghezza As Integer)
            Dim v As New ToolStripLabel
            If larghezza > 0 Then v.AutoSize = False : v.Width = larghezza
            Registra(v) : voci.Add(v)
        End Sub
    End Class

    ''' <summary>Drop-down menu of the items linked in LinksPersistInfo or added with AddItem.</summary>
    Public Class BarSubItem
        Inherits BarItem
        Public ReadOnly Property LinksPersistInfo As New List(Of LinkPersistInfo)

        Public Sub AddItem(item As BarItem)
            Dim l As New LinkPersistInfo(item)
            LinksPersistInfo.Add(l)
            For Each v In Voci.OfType(Of ToolStripDropDownItem)().ToArray()
                l.Aggiungi(v.DropDownItems, True, False)
            Next
        End Sub

        Friend Overrides Sub AggiungiVoci(voci As ToolStripItemCollection, inMenu As Boolean, menuPrincipale As Boolean, larghezza As Integer)
            Dim v As ToolStripDropDownItem = If(inMenu OrElse menuPrincipale, New ToolStripMenuItem, CType(New ToolStripDropDownButton, ToolStripDropDownItem))
            For Each l In LinksPersistInfo : l.Aggiungi(v.DropDownItems, True, False) : Next
            Registra(v) : voci.Add(v)
        End Sub
    End Class

    ''' <summary>An editor in a bar: a caption label and, for a date repository item, a date picker (else a text box). EditValue is the editor's value.</summary>
    Public Class BarEditItem
        Inherits BarItem
        Private _valore As Object
        Private _aggiornando As Boolean
        Public Property Edit As RepositoryItem

        Public Property EditValue As Object
            Get
                Return _valore
            End Get
            Set(value As Object)
                If Equals(_valore, value) Then Return
                _valore = value
                _aggiornando = True
                For Each h In Voci.OfType(Of ToolStripControlHost)()
                    If TypeOf h.Control Is DateTimePicker Then
                        If TypeOf value Is Date Then CType(h.Control, DateTimePicker).Value = CDate(value)
                    Else
                        h.Control.Text = If(value Is Nothing OrElse IsDBNull(value), "", value.ToString)
                    End If
                Next
                _aggiornando = False
            End Set
        End Property

        Friend Overrides Sub AggiungiVoci(voci As ToolStripItemCollection, inMenu As Boolean, menuPrincipale As Boolean, larghezza As Integer)
            Dim etichetta As New ToolStripLabel
            Registra(etichetta) : voci.Add(etichetta)
            Dim c As Control
            If TypeOf Edit Is RepositoryItemDateEdit Then
                Dim d As New DateTimePicker With {.Format = DateTimePickerFormat.Short}
                If TypeOf _valore Is Date Then d.Value = CDate(_valore)
                AddHandler d.ValueChanged, Sub() If Not _aggiornando Then EditValue = d.Value
                c = d
            Else
                Dim t As New TextBox With {.Text = If(_valore Is Nothing, "", _valore.ToString)}
                AddHandler t.TextChanged, Sub() If Not _aggiornando Then EditValue = t.Text
                c = t
            End If
            c.Width = If(larghezza > 0, larghezza, 100)
            Dim h As New ToolStripControlHost(c)
            Registra(h) : voci.Add(h)
        End Sub
    End Class

    ''' <summary>
    ''' Only MinHeight has an effect (CreaStrip reads it). DrawBorder, MultiLine and UseWholeRow
    ''' change nothing here, unlike in DevExpress.
    ''' </summary>
    Public Class BarOptions
        Public Property DrawBorder As Boolean = True
        Public Property MinHeight As Integer
        Public Property MultiLine As Boolean
        Public Property UseWholeRow As Boolean
    End Class

    ''' <summary>A tool bar: its links become a ToolStrip (a MenuStrip when it is the manager's MainMenu).</summary>
    Public Class Bar
        Private _visible As Boolean = True
        Friend Strip As ToolStrip
        Public Property BarName As String = ""
        Public Property Text As String = ""
        Public Property DockCol As Integer
        Public Property DockRow As Integer
        Public Property DockStyle As BarDockStyle = BarDockStyle.Top
        Public Property StandaloneBarDockControl As StandaloneBarDockControl
        Public Property Manager As BarManager
        Public ReadOnly Property OptionsBar As New BarOptions
        Public ReadOnly Property LinksPersistInfo As New List(Of LinkPersistInfo)

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                If Strip IsNot Nothing Then Strip.Visible = value
            End Set
        End Property

        Friend Function CreaStrip() As ToolStrip
            Dim principale = Manager IsNot Nothing AndAlso Manager.MainMenu Is Me
            Strip = If(principale, New MenuStrip, New ToolStrip)
            Strip.GripStyle = ToolStripGripStyle.Hidden
            Strip.Text = Text
            ' Every strip docks to the top of its container, even inside a left or right dock
            ' control, so side bars show horizontally here, whereas DevExpress draws them
            ' vertically.
            Strip.Dock = System.Windows.Forms.DockStyle.Top
            Strip.Visible = _visible
            If OptionsBar.MinHeight > 0 Then Strip.MinimumSize = New Size(0, OptionsBar.MinHeight)
            For Each l In LinksPersistInfo : l.Aggiungi(Strip.Items, False, principale) : Next
            Return Strip
        End Function
    End Class

    Public Class BarDockControl
        Inherits Panel
    End Class

    Public Class StandaloneBarDockControl
        Inherits BarDockControl
    End Class

    Public Class BarAppearances
        Public ReadOnly Property BarAppearance As New StateAppearances
        Public Property ItemsFont As Font
    End Class

    Public Class BarProperties
        Public Property AllowLinkLighting As Boolean = True
        Public Property DefaultGlyphSize As Size
        Public Property DefaultLargeGlyphSize As Size
    End Class

    Public Class BarAndDockingController
        Inherits Component
        Implements ISupportInitialize
        Public ReadOnly Property AppearancesBar As New BarAppearances
        Public ReadOnly Property LookAndFeel As New UserLookAndFeel
        Public ReadOnly Property PropertiesBar As New BarProperties
        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class BarsCollection
        Inherits Collection(Of Bar)
        Private ReadOnly _manager As BarManager
        Friend Sub New(manager As BarManager)
            _manager = manager
        End Sub
        Public Sub AddRange(bars As Bar())
            For Each b In bars : Add(b) : Next
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As Bar)
            item.Manager = _manager : MyBase.InsertItem(index, item)
        End Sub
    End Class

    ''' <summary>The manager's items; removing one takes its links out of every bar and menu.</summary>
    Public Class BarItems
        Inherits Collection(Of BarItem)
        Private ReadOnly _manager As BarManager
        Friend Sub New(manager As BarManager)
            _manager = manager
        End Sub
        Public Sub AddRange(items As BarItem())
            For Each i In items : Add(i) : Next
        End Sub
        Public Function CreateButton(caption As String) As BarButtonItem
            Dim b As New BarButtonItem With {.Caption = caption}
            Add(b) : Return b
        End Function
        Public Function CreateMenu(caption As String, items As BarItem()) As BarSubItem
            Dim m As New BarSubItem With {.Caption = caption}
            For Each i In items : m.LinksPersistInfo.Add(New LinkPersistInfo(i)) : Next
            Add(m) : Return m
        End Function
        Protected Overrides Sub InsertItem(index As Integer, item As BarItem)
            item.Manager = _manager : MyBase.InsertItem(index, item)
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            Dim item = Me(index)
            MyBase.RemoveItem(index)
            item.RimuoviVoci()
            For Each b In _manager.Bars : b.LinksPersistInfo.RemoveAll(Function(l) l.Item Is item) : Next
            For Each s In Me.OfType(Of BarSubItem)() : s.LinksPersistInfo.RemoveAll(Function(l) l.Item Is item) : Next
        End Sub
    End Class

    ''' <summary>Builds the bars at EndInit (or when the form's handle is made, if EndInit never came).</summary>
    Public Class BarManager
        Inherits Component
        Implements ISupportInitialize
        Private _form As Control
        Private _costruito As Boolean
        Public ReadOnly Property Bars As BarsCollection
        Public ReadOnly Property Items As BarItems
        Public ReadOnly Property DockControls As New List(Of BarDockControl)
        Public ReadOnly Property RepositoryItems As New List(Of RepositoryItem)
        ''' <summary>
        ''' Nothing here applies the controller, so its bar appearances, look-and-feel and glyph
        ''' sizes have no effect, while DevExpress bars take them from it.
        ''' </summary>
        Public Property Controller As BarAndDockingController
        Public Property MainMenu As Bar
        Public Property MaxItemId As Integer
        Public Event ItemClick As ItemClickEventHandler

        Public Sub New()
            Bars = New BarsCollection(Me)
            Items = New BarItems(Me)
        End Sub
        Public Sub New(container As IContainer)
            Me.New()
            container.Add(Me)
        End Sub

        Public Property Form As Control
            Get
                Return _form
            End Get
            Set(value As Control)
                _form = value
                AddHandler value.HandleCreated, Sub() Costruisci()
            End Set
        End Property

        Friend Sub OnItemClick(e As ItemClickEventArgs)
            RaiseEvent ItemClick(Me, e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Costruisci()
        End Sub

        Private Sub Costruisci()
            If _costruito OrElse _form Is Nothing Then Return
            _costruito = True
            ' Later-added strips dock first, so each container gets its bars from the last row up.
            For Each b In Bars.OrderByDescending(Function(x) x.DockRow).ThenByDescending(Function(x) x.DockCol)
                Dim c As Control = b.StandaloneBarDockControl
                If c Is Nothing Then
                    Dim lato = If(b.DockStyle = BarDockStyle.Bottom, DockStyle.Bottom, If(b.DockStyle = BarDockStyle.Left, DockStyle.Left, If(b.DockStyle = BarDockStyle.Right, DockStyle.Right, DockStyle.Top)))
                    c = DockControls.FirstOrDefault(Function(d) TypeOf d IsNot StandaloneBarDockControl AndAlso d.Dock = lato)
                    If c Is Nothing Then
                        c = New BarDockControl With {.Dock = lato}
                        DockControls.Add(CType(c, BarDockControl))
                        _form.Controls.Add(c)
                    End If
                End If
                c.Controls.Add(b.CreaStrip())
            Next
            For Each d In DockControls
                If d.Dock <> DockStyle.Top AndAlso d.Dock <> DockStyle.Bottom Then Continue For
                d.Height = Bars.Where(Function(b) b.Visible AndAlso b.Strip IsNot Nothing AndAlso b.Strip.Parent Is d).Sum(Function(b) b.Strip.Height)
            Next
        End Sub
    End Class

    ''' <summary>Context menu of the linked items, shown with ShowPopup at a screen point.</summary>
    Public Class PopupMenu
        Inherits Component
        Implements ISupportInitialize
        Friend ReadOnly Menu As New ContextMenuStrip
        Public Property Manager As BarManager
        Public Property Name As String = ""

        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Sub AddItem(item As BarItem)
            ' Tool strip items go straight into the context menu and nothing is returned, while
            ' DevExpress's AddItem creates a link and returns it.
            item.AggiungiVoci(Menu.Items, True, False, 0)
        End Sub
        Public Sub AddItems(items As BarItem())
            For Each i In items : AddItem(i) : Next
        End Sub
        Public Sub ShowPopup(p As Point)
            Menu.Show(p)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
