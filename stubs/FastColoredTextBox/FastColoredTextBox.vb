' Stand-in for FastColoredTextBox (FastColoredTextBoxNS): a code editor on RichTextBox (monospaced, no wrapping,
' tabs accepted). Language, the SyntaxHighlighter's styles, SelectionColor and Paddings are kept, not drawn.
Namespace Global.FastColoredTextBoxNS

    ''' <summary>
    ''' Only five languages here; the library's Language enum also has values such as HTML, XML, PHP
    ''' and JS.
    ''' </summary>
    Public Enum Language
        Custom
        CSharp
        VB
        SQL
        Lua
    End Enum

    Public Class TextStyle
        Public ForeBrush, BackgroundBrush As Brush
        Public FontStyle As FontStyle
        Public Sub New(ForeBrush As Brush, BackgroundBrush As Brush, FontStyle As FontStyle)
            Me.ForeBrush = ForeBrush : Me.BackgroundBrush = BackgroundBrush : Me.FontStyle = FontStyle
        End Sub
    End Class

    Public Class SyntaxHighlighter
        Public Property CommentStyle As TextStyle
        Public Property ClassNameStyle As TextStyle
        Public Property StringStyle As TextStyle
        Public Property FunctionsStyle As TextStyle
        Public Property KeywordStyle As TextStyle
        Public Property KeywordStyle2 As TextStyle
    End Class

    ''' <summary>The selected range of the editor.</summary>
    Public Class Range
        Private ReadOnly C As FastColoredTextBox
        Friend Sub New(c As FastColoredTextBox)
            Me.C = c
        End Sub
        Public ReadOnly Property Text As String
            Get
                Return C.SelectedText
            End Get
        End Property
    End Class

    Public Class FastColoredTextBox
        Inherits RichTextBox

        Public Property Language As Language
        Public ReadOnly Property SyntaxHighlighter As New SyntaxHighlighter
        ''' <summary>Colour of the selection highlight.</summary>
        Public Shadows Property SelectionColor As Color = Color.Blue
        Public Property Paddings As Padding
        Public ReadOnly Property Selection As Range

        Public Sub New()
            Selection = New Range(Me)
            Font = New Font(FontFamily.GenericMonospace, 10)
            WordWrap = False
            AcceptsTab = True
            DetectUrls = False
            HideSelection = False
        End Sub
    End Class

End Namespace
