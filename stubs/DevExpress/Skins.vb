' Stand-in for DevExpress Utils / LookAndFeel / Skins / UserSkins: appearance objects (kept, cosmetic),
' look-and-feel and skin settings accepted and ignored, KeyShortcut and DXMouseEventArgs on Windows Forms types.

Namespace Global.DevExpress.Utils

    Public Enum WordWrap
        [Default]
        Wrap
        NoWrap
    End Enum

    Public Class AppearanceOptions
        Public Property UseFont As Boolean
        Public Property UseForeColor As Boolean
        Public Property UseBackColor As Boolean
        Public Property UseTextOptions As Boolean
    End Class

    Public Class TextOptions
        Public Property WordWrap As WordWrap
    End Class

    ''' <summary>Font and colours of one visual state; setting a value also sets its Use... option, as the original does.</summary>
    Public Class AppearanceObject
        Private _font As Font
        Private _fore, _back As Color
        Public ReadOnly Property Options As New AppearanceOptions
        Public ReadOnly Property TextOptions As New TextOptions

        Public Property Font As Font
            Get
                Return If(_font, Control.DefaultFont)
            End Get
            Set(value As Font)
                _font = value : Options.UseFont = value IsNot Nothing
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return _fore
            End Get
            Set(value As Color)
                _fore = value : Options.UseForeColor = Not value.IsEmpty
            End Set
        End Property

        Public Property BackColor As Color
            Get
                Return _back
            End Get
            Set(value As Color)
                _back = value : Options.UseBackColor = Not value.IsEmpty
            End Set
        End Property
    End Class

    Public Class SerializableAppearanceObject
        Inherits AppearanceObject
    End Class

    ''' <summary>Appearances of an element by state (bar items, accordion elements, bar appearance).</summary>
    Public Class StateAppearances
        Public ReadOnly Property Normal As New AppearanceObject
        Public ReadOnly Property Hovered As New AppearanceObject
        Public ReadOnly Property Pressed As New AppearanceObject
    End Class

    ''' <summary>Tab header appearances (TabbedView).</summary>
    Public Class PageAppearance
        Public ReadOnly Property Header As New AppearanceObject
        Public ReadOnly Property HeaderActive As New AppearanceObject
    End Class

    Public Class KeyShortcut
        Public ReadOnly Property Key As Keys
        Public Sub New(key As Keys)
            Me.Key = key
        End Sub
    End Class

    Public Class DXMouseEventArgs
        Inherits MouseEventArgs
        Public Sub New(buttons As MouseButtons, clicks As Integer, x As Integer, y As Integer, delta As Integer)
            MyBase.New(buttons, clicks, x, y, delta)
        End Sub
    End Class

End Namespace

Namespace Global.DevExpress.LookAndFeel
    Public Class UserLookAndFeel
        Public Property SkinName As String = "DevExpress Style"
        Public Property UseDefaultLookAndFeel As Boolean = True
    End Class
End Namespace

Namespace Global.DevExpress.Skins
    Public Class SkinManager
        ''' <summary>
        ''' An empty body here, while in DevExpress this call turns on skinned painting of form
        ''' title bars and borders.
        ''' </summary>
        Public Shared Sub EnableFormSkins()
        End Sub
    End Class
End Namespace

Namespace Global.DevExpress.UserSkins
    Public Class BonusSkins
        ''' <summary>
        ''' Does nothing in this stub, whereas DevExpress registers its bonus skins so that they can
        ''' be picked by name.
        ''' </summary>
        Public Shared Sub Register()
        End Sub
    End Class
End Namespace
