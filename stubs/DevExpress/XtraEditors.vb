' Stand-in for DevExpress XtraEditors: XtraForm and the editors (ButtonEdit, ComboBoxEdit, CheckEdit, MemoEdit,
' SimpleButton, ListBoxControl, GroupControl, PanelControl, XtraScrollableControl) on Windows Forms controls.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls

Namespace Global.DevExpress.XtraEditors.Controls

    Public Enum ButtonPredefines
        Glyph
        Ellipsis
        Combo
        DropDown
    End Enum

    Public Enum TextEditStyles
        Standard
        DisableTextEditor
        HideTextEditor
    End Enum

    Public Enum StyleIndeterminate
        Inactive
        Checked
        Unchecked
    End Enum

    Public Class EditorButton
        Public Property Kind As ButtonPredefines
        Public Property Caption As String
        Public Property Width As Integer
        Public Property Enabled As Boolean
        Public Property Visible As Boolean
        Public Property IsLeft As Boolean
        Public Property Image As Image
        Public Property Tag As Object

        ''' <summary>
        ''' Only kind, caption, width, enabled, visible, isLeft, image and tag are kept. The
        ''' shortcut, appearances, image location, tool tip and super tip that DevExpress stores on
        ''' the button are dropped.
        ''' </summary>
        Public Sub New(Optional kind As ButtonPredefines = ButtonPredefines.Ellipsis, Optional caption As String = "", Optional width As Integer = -1,
                       Optional enabled As Boolean = True, Optional visible As Boolean = True, Optional isLeft As Boolean = False,
                       Optional imageLocation As ImageLocation = ImageLocation.MiddleCenter, Optional image As Image = Nothing,
                       Optional shortcut As KeyShortcut = Nothing, Optional appearance As AppearanceObject = Nothing,
                       Optional appearanceHovered As AppearanceObject = Nothing, Optional appearancePressed As AppearanceObject = Nothing,
                       Optional appearanceDisabled As AppearanceObject = Nothing, Optional toolTip As String = "", Optional tag As Object = Nothing,
                       Optional superTip As Object = Nothing, Optional enableImageTransparency As Boolean = False)
            Me.Kind = kind : Me.Caption = caption : Me.Width = width : Me.Enabled = enabled : Me.Visible = visible : Me.IsLeft = isLeft
            Me.Image = image : Me.Tag = tag
        End Sub
    End Class

    ''' <summary>Buttons of an editor; every change is reported so the editor redraws its buttons.</summary>
    Public Class EditorButtonCollection
        Inherits Collection(Of EditorButton)
        Friend Event Cambiato()

        Public Sub AddRange(buttons As EditorButton())
            For Each b In buttons : Add(b) : Next
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As EditorButton)
            MyBase.InsertItem(index, item) : RaiseEvent Cambiato()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index) : RaiseEvent Cambiato()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems() : RaiseEvent Cambiato()
        End Sub
    End Class

    Public Class ButtonPressedEventArgs
        Inherits EventArgs
        Public ReadOnly Property Button As EditorButton
        Public Sub New(button As EditorButton)
            Me.Button = button
        End Sub
    End Class

    Public Delegate Sub ButtonPressedEventHandler(sender As Object, e As ButtonPressedEventArgs)

End Namespace

Namespace Global.DevExpress.XtraEditors

    Public Enum ImageLocation
        [Default]
        MiddleCenter
    End Enum

    Public Class XtraForm
        Inherits Form
        Private _caricato As Boolean
        Public ReadOnly Property LookAndFeel As New UserLookAndFeel
        Public ReadOnly Property Appearance As New AppearanceObject

        ''' <summary>Load is raised once, as on .NET; Mono raises it again when a form is created anew (see DocumentManager).</summary>
        Protected Overrides Sub OnLoad(e As EventArgs)
            If _caricato Then Return
            _caricato = True
            MyBase.OnLoad(e)
        End Sub
    End Class

    ''' <summary>The Properties of the editors: what the editor shows is applied by the editor on every change.</summary>
    Public Class EditorProperties
        Implements ISupportInitialize
        Private _caption As String = ""
        Private _stile As TextEditStyles
        Private _sola As Boolean
        Friend Event Cambiato()
        Public ReadOnly Property Appearance As New AppearanceObject
        Public ReadOnly Property Buttons As New EditorButtonCollection
        ''' <summary>The item list of a ComboBoxEdit (its combo box's own list); Nothing for other editors.</summary>
        Public Property Items As ComboBox.ObjectCollection

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value : RaiseEvent Cambiato()
            End Set
        End Property

        Public Property TextEditStyle As TextEditStyles
            Get
                Return _stile
            End Get
            Set(value As TextEditStyles)
                _stile = value : RaiseEvent Cambiato()
            End Set
        End Property

        Public Property [ReadOnly] As Boolean
            Get
                Return _sola
            End Get
            Set(value As Boolean)
                _sola = value : RaiseEvent Cambiato()
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            RaiseEvent Cambiato()
        End Sub
    End Class

    ''' <summary>Text editor: a TextBox inside a container, so subclasses can add buttons beside it.</summary>
    Public Class TextEdit
        Inherits UserControl
        Protected WithEvents Testo As New TextBox
        Public ReadOnly Property Properties As New EditorProperties
        Public Event EditValueChanged As EventHandler

        Public Sub New()
            Testo.Dock = DockStyle.Fill
            Controls.Add(Testo)
            Size = New Size(100, 20)
            AddHandler Properties.Cambiato, AddressOf ApplicaProprieta
        End Sub

        Protected Overridable Sub ApplicaProprieta()
            Testo.ReadOnly = Properties.ReadOnly OrElse Properties.TextEditStyle = TextEditStyles.DisableTextEditor
            Testo.Visible = Properties.TextEditStyle <> TextEditStyles.HideTextEditor
            If Properties.Appearance.Options.UseFont Then Testo.Font = Properties.Appearance.Font
        End Sub

        <Browsable(True)>
        Public Overrides Property Text As String
            Get
                Return Testo.Text
            End Get
            Set(value As String)
                Testo.Text = value
            End Set
        End Property

        ''' <summary>
        ''' This always gives back the text as a string, while a DevExpress editor returns the value
        ''' as it was set, so a number or date put in here comes back as text.
        ''' </summary>
        Public Property EditValue As Object
            Get
                Return Testo.Text
            End Get
            Set(value As Object)
                Testo.Text = If(value Is Nothing OrElse IsDBNull(value), "", value.ToString)
            End Set
        End Property

        Private Sub Testo_TextChanged(sender As Object, e As EventArgs) Handles Testo.TextChanged
            OnTextChanged(e)
            RaiseEvent EditValueChanged(Me, e)
        End Sub
        Private Sub Testo_KeyDown(sender As Object, e As KeyEventArgs) Handles Testo.KeyDown
            OnKeyDown(e)
        End Sub
    End Class

    Public Class MemoEdit
        Inherits TextEdit
        Public Sub New()
            Testo.Multiline = True
            Testo.ScrollBars = ScrollBars.Vertical
            Size = New Size(100, 96)
        End Sub
    End Class

    ''' <summary>Editor of a list of checked items held as one text ("a, b"); the grid's checked-combo cells raise their item's EditValueChanged with it.</summary>
    Public Class CheckedComboBoxEdit
        Inherits TextEdit
    End Class

    ''' <summary>Text box with the buttons of Properties.Buttons beside it; a click raises ButtonPressed.</summary>
    Public Class ButtonEdit
        Inherits TextEdit
        Private ReadOnly Bottoni As New List(Of Button)
        Public Event ButtonPressed As ButtonPressedEventHandler

        ''' <summary>
        ''' No button exists until Properties.Buttons changes, whereas a new DevExpress ButtonEdit
        ''' starts with one ellipsis button.
        ''' </summary>
        Public Sub New()
            AddHandler Properties.Buttons.Cambiato, AddressOf CreaBottoni
        End Sub

        Private Sub CreaBottoni()
            For Each b In Bottoni : Controls.Remove(b) : b.Dispose() : Next
            Bottoni.Clear()
            For Each eb In Properties.Buttons
                If Not eb.Visible Then Continue For
                Dim b As New Button With {.Dock = If(eb.IsLeft, DockStyle.Left, DockStyle.Right), .Width = If(eb.Width > 0, eb.Width, 24),
                                          .Enabled = eb.Enabled, .Tag = eb, .TabStop = False, .Margin = New Padding(0)}
                If eb.Image IsNot Nothing Then
                    b.Image = eb.Image
                ElseIf eb.Caption <> "" Then
                    b.Text = eb.Caption
                Else
                    b.Text = If(eb.Kind = ButtonPredefines.Combo OrElse eb.Kind = ButtonPredefines.DropDown, "v", If(eb.Kind = ButtonPredefines.Glyph, CStr(Bottoni.Count + 1), "..."))
                End If
                AddHandler b.Click, Sub(s, e) PerformClick(CType(CType(s, Button).Tag, EditorButton))
                Controls.Add(b)
                Bottoni.Add(b)
            Next
            Testo.BringToFront()
        End Sub

        ''' <summary>Presses an editor button as a click on it does.</summary>
        Public Sub PerformClick(button As EditorButton)
            RaiseEvent ButtonPressed(Me, New ButtonPressedEventArgs(button))
        End Sub
    End Class

    ''' <summary>Combo box: Properties.Items is the list; SelectedIndexChanged also fires when the code sets SelectedIndex.</summary>
    Public Class ComboBoxEdit
        Inherits ComboBox
        Public ReadOnly Property Properties As New EditorProperties
        Public Event EditValueChanged As EventHandler

        Public Sub New()
            Properties.Items = Items
            AddHandler Properties.Cambiato, Sub() DropDownStyle = If(Properties.TextEditStyle = TextEditStyles.Standard AndAlso Not Properties.ReadOnly, ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList)
        End Sub

        Public Property EditValue As Object
            Get
                Return If(SelectedIndex >= 0, SelectedItem, Text)
            End Get
            Set(value As Object)
                If value IsNot Nothing AndAlso Items.Contains(value) Then
                    SelectedItem = value
                Else
                    SelectedIndex = -1
                    If DropDownStyle <> ComboBoxStyle.DropDownList Then Text = If(value Is Nothing OrElse IsDBNull(value), "", value.ToString)
                End If
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            RaiseEvent EditValueChanged(Me, e)
        End Sub
    End Class

    Public Class CheckEdit
        Inherits CheckBox
        Public ReadOnly Property Properties As New EditorProperties

        Public Sub New()
            AddHandler Properties.Cambiato, Sub()
                                                 Text = Properties.Caption
                                                 AutoCheck = Not Properties.ReadOnly
                                             End Sub
        End Sub
    End Class

    Public Class SimpleButton
        Inherits Button
        Public ReadOnly Property LookAndFeel As New UserLookAndFeel
    End Class

    Public Class ListBoxControl
        Inherits ListBox
        Implements ISupportInitialize
        Public ReadOnly Property Appearance As New AppearanceObject
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        ''' <summary>
        ''' The Appearance font is applied only at EndInit, so setting it later leaves the list's
        ''' font unchanged, while DevExpress applies appearance changes at once.
        ''' </summary>
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If Appearance.Options.UseFont Then Font = Appearance.Font
        End Sub
    End Class

    Public Class GroupControl
        Inherits GroupBox
    End Class

    Public Class PanelControl
        Inherits Panel
    End Class

    Public Class XtraScrollableControl
        Inherits Panel
        Public Sub New()
            AutoScroll = True
        End Sub
    End Class

End Namespace
