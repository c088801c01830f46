' Sets up a form that shows Lua source in dark-themed code editors, one per tab page of a
' DevExpress tab control. Three editors are created with the form and docked into the three
' existing tab pages during construction, and each gets the same colors and syntax styles.
' AggiungiAzione adds further tabs at run time, each with its own freshly styled editor holding
' the text passed in. The editors are independent, so styling or text set on one does not touch
' the others.
Imports DevExpress.XtraTab
Imports FastColoredTextBoxNS

Public Class FReport

    ''' <summary>
    ''' The three fixed editors are created when the form object is built, before the constructor
    ''' body runs, and are public so other code can read or set their text directly.
    ''' </summary>
    Public RC1 As New FastColoredTextBox
    Public RC2 As New FastColoredTextBox
    Public RC3 As New FastColoredTextBox

    Public Sub New()

        ' Chiamata richiesta dalla finestra di progettazione.
        Me.InitializeComponent()
        '' Aggiungere le istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        RC1.Margin = New Padding(0)
        ' XtraTabPage1 must already exist here, so adding the editors only works after
        ' InitializeComponent has run.
        XtraTabPage1.Controls.Add(RC1)
        RC1.Language = Language.Lua
        ' Fill docking plus a zero margin makes the editor cover the whole tab page.
        RC1.Dock = DockStyle.Fill
        RC2.Margin = New Padding(0)
        XtraTabPage2.Controls.Add(RC2)
        RC2.Language = Language.Lua
        RC2.Dock = DockStyle.Fill
        RC3.Margin = New Padding(0)
        XtraTabPage3.Controls.Add(RC3)
        RC3.Language = Language.Lua
        RC3.Dock = DockStyle.Fill

        RC1.Language = Language.Lua

        ' Dark gray background with light gray text; every editor in this form uses the same
        ' values, so a theme change has to be repeated in all four places.
        RC1.BackColor = Color.FromArgb(30, 30, 30)
        RC1.ForeColor = Color.FromArgb(212, 212, 212)
        RC1.SelectionColor = Color.LightGreen

        'comment
        RC1.SyntaxHighlighter.CommentStyle = New TextStyle(New SolidBrush(Color.FromArgb(82, 153, 85)), Nothing, FontStyle.Italic)
        'classname style is applied to words after class
        RC1.SyntaxHighlighter.ClassNameStyle = New TextStyle(Brushes.Cyan, Nothing, FontStyle.Regular)
        'string
        RC1.SyntaxHighlighter.StringStyle = New TextStyle(New SolidBrush(Color.FromArgb(206, 145, 91)), Nothing, FontStyle.Regular)
        'function calls/definitions
        RC1.SyntaxHighlighter.FunctionsStyle = New TextStyle(New SolidBrush(Color.FromArgb(86, 135, 130)), Nothing, FontStyle.Regular)
        'keyword style 1
        RC1.SyntaxHighlighter.KeywordStyle = New TextStyle(New SolidBrush(Color.FromArgb(60, 201, 176)), Nothing, FontStyle.Regular)
        'keyword style 2
        RC1.SyntaxHighlighter.KeywordStyle2 = New TextStyle(New SolidBrush(Color.Cyan), Nothing, FontStyle.Regular)

        ' RC2 and RC3 receive a copy of the RC1 setup, each with new TextStyle and SolidBrush
        ' objects rather than shared ones.
        RC2.Language = Language.Lua

        RC2.BackColor = Color.FromArgb(30, 30, 30)
        RC2.ForeColor = Color.FromArgb(212, 212, 212)
        RC2.SelectionColor = Color.LightGreen

        'comment
        RC2.SyntaxHighlighter.CommentStyle = New TextStyle(New SolidBrush(Color.FromArgb(82, 153, 85)), Nothing, FontStyle.Italic)
        'classname style is applied to words after class
        RC2.SyntaxHighlighter.ClassNameStyle = New TextStyle(Brushes.Cyan, Nothing, FontStyle.Regular)
        'string
        RC2.SyntaxHighlighter.StringStyle = New TextStyle(New SolidBrush(Color.FromArgb(206, 145, 91)), Nothing, FontStyle.Regular)
        'function calls/definitions
        RC2.SyntaxHighlighter.FunctionsStyle = New TextStyle(New SolidBrush(Color.FromArgb(86, 135, 130)), Nothing, FontStyle.Regular)
        'keyword style 1
        RC2.SyntaxHighlighter.KeywordStyle = New TextStyle(New SolidBrush(Color.FromArgb(60, 201, 176)), Nothing, FontStyle.Regular)
        'keyword style 2
        RC2.SyntaxHighlighter.KeywordStyle2 = New TextStyle(New SolidBrush(Color.Cyan), Nothing, FontStyle.Regular)

        RC3.Language = Language.Lua

        RC3.BackColor = Color.FromArgb(30, 30, 30)
        RC3.ForeColor = Color.FromArgb(212, 212, 212)
        RC3.SelectionColor = Color.LightGreen

        'comment
        RC3.SyntaxHighlighter.CommentStyle = New TextStyle(New SolidBrush(Color.FromArgb(82, 153, 85)), Nothing, FontStyle.Italic)
        'classname style is applied to words after class
        RC3.SyntaxHighlighter.ClassNameStyle = New TextStyle(Brushes.Cyan, Nothing, FontStyle.Regular)
        'string
        RC3.SyntaxHighlighter.StringStyle = New TextStyle(New SolidBrush(Color.FromArgb(206, 145, 91)), Nothing, FontStyle.Regular)
        'function calls/definitions
        RC3.SyntaxHighlighter.FunctionsStyle = New TextStyle(New SolidBrush(Color.FromArgb(86, 135, 130)), Nothing, FontStyle.Regular)
        'keyword style 1
        RC3.SyntaxHighlighter.KeywordStyle = New TextStyle(New SolidBrush(Color.FromArgb(60, 201, 176)), Nothing, FontStyle.Regular)
        'keyword style 2
        RC3.SyntaxHighlighter.KeywordStyle2 = New TextStyle(New SolidBrush(Color.Cyan), Nothing, FontStyle.Regular)

    End Sub

    ''' <summary>
    ''' Appends a tab captioned NomeReport to XtraTabControl1 and loads Corpo into a new Lua editor
    ''' on it; nothing is returned, and the editor can be reached only through the page's Controls.
    ''' </summary>
    Public Sub AggiungiAzione(NomeReport As String, Corpo As String)
        Dim NewPage As XtraTabPage = XtraTabControl1.TabPages.Add(NomeReport)
        Dim NewRC As New FastColoredTextBox
        NewRC.Margin = New Padding(0)

        NewPage.Controls.Add(NewRC)
        NewRC.Dock = DockStyle.Fill
        ' Same styling as RC1 to RC3, repeated inline, so a new tab looks like the fixed ones.
        NewRC.Language = Language.Lua
        NewRC.BackColor = Color.FromArgb(30, 30, 30)
        NewRC.ForeColor = Color.FromArgb(212, 212, 212)
        NewRC.SelectionColor = Color.LightGreen

        'comment
        NewRC.SyntaxHighlighter.CommentStyle = New TextStyle(New SolidBrush(Color.FromArgb(82, 153, 85)), Nothing, FontStyle.Italic)
        'classname style is applied to words after class
        NewRC.SyntaxHighlighter.ClassNameStyle = New TextStyle(Brushes.Cyan, Nothing, FontStyle.Regular)
        'string
        NewRC.SyntaxHighlighter.StringStyle = New TextStyle(New SolidBrush(Color.FromArgb(206, 145, 91)), Nothing, FontStyle.Regular)
        'function calls/definitions
        NewRC.SyntaxHighlighter.FunctionsStyle = New TextStyle(New SolidBrush(Color.FromArgb(86, 135, 130)), Nothing, FontStyle.Regular)
        'keyword style 1
        NewRC.SyntaxHighlighter.KeywordStyle = New TextStyle(New SolidBrush(Color.FromArgb(60, 201, 176)), Nothing, FontStyle.Regular)
        'keyword style 2
        NewRC.SyntaxHighlighter.KeywordStyle2 = New TextStyle(New SolidBrush(Color.Cyan), Nothing, FontStyle.Regular)

        ' Text is set only after the language and styles are assigned, so the loaded Lua is
        ' highlighted with the dark theme from the start.
        NewRC.Text = Corpo
    End Sub

End Class
