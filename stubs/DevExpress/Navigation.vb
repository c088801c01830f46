' Stand-in for DevExpress AccordionControl: a scrollable, owner-drawn list of elements (groups with their child
' elements, and items) drawn with each element's Appearance.Normal font; a click on an enabled element raises
' ElementClick (a group also opens or closes). HTML-like tags in Text (<br>, <size=..>, <color=..>) are shown as plain lines.
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils

Namespace Global.DevExpress.XtraBars.Navigation

    Public Enum ElementStyle
        Group
        Item
    End Enum

    Public Enum ShowFilterControl
        [Default]
        Never
        Always
        Auto
    End Enum

    Public Class ElementClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Element As AccordionControlElement
        Public Sub New(element As AccordionControlElement)
            Me.Element = element
        End Sub
    End Class

    Public Delegate Sub ElementClickEventHandler(sender As Object, e As ElementClickEventArgs)

    Public Class AccordionControlElement
        Private _text As String = ""
        Private _enabled As Boolean = True
        Private _expanded As Boolean
        Private _style As ElementStyle = ElementStyle.Group
        Friend Controllo As AccordionControl
        Public Property Tag As Object
        Public ReadOnly Property Appearance As New StateAppearances
        Public ReadOnly Property Elements As AccordionControlElementCollection

        Public Sub New()
            Elements = New AccordionControlElementCollection(Me)
        End Sub
        Public Sub New(style As ElementStyle)
            Me.New()
            _style = style
        End Sub

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = value : Aggiorna()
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
        Public Property Expanded As Boolean
            Get
                Return _expanded
            End Get
            Set(value As Boolean)
                _expanded = value : Aggiorna()
            End Set
        End Property
        Public Property Style As ElementStyle
            Get
                Return _style
            End Get
            Set(value As ElementStyle)
                _style = value : Aggiorna()
            End Set
        End Property

        Friend Sub Aggiorna()
            If Controllo IsNot Nothing Then Controllo.Invalidate()
        End Sub

        Friend Sub Collega(c As AccordionControl)
            Controllo = c
            For Each e In Elements : e.Collega(c) : Next
        End Sub
    End Class

    Public Class AccordionControlElementCollection
        Implements IEnumerable(Of AccordionControlElement)
        Private ReadOnly _lista As New List(Of AccordionControlElement)
        Private ReadOnly _padre As AccordionControlElement
        Private ReadOnly _controllo As AccordionControl

        Friend Sub New(padre As AccordionControlElement)
            _padre = padre
        End Sub
        Friend Sub New(controllo As AccordionControl)
            _controllo = controllo
        End Sub

        Private ReadOnly Property Controllo As AccordionControl
            Get
                Return If(_controllo, If(_padre Is Nothing, Nothing, _padre.Controllo))
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As AccordionControlElement
            Get
                Return _lista(index)
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return _lista.Count
            End Get
        End Property

        ''' <summary>Adds a new element and returns it.</summary>
        Public Function Add() As AccordionControlElement
            Dim e As New AccordionControlElement
            Add(e) : Return e
        End Function
        Public Sub Add(element As AccordionControlElement)
            _lista.Add(element) : element.Collega(Controllo) : element.Aggiorna()
        End Sub
        Public Sub Remove(element As AccordionControlElement)
            Dim c = Controllo
            _lista.Remove(element) : element.Collega(Nothing)
            If c IsNot Nothing Then
                If c.SelectedElement Is element Then c.SelectedElement = Nothing
                c.Invalidate()
            End If
        End Sub
        Public Sub Clear()
            For Each e In _lista.ToArray() : Remove(e) : Next
        End Sub
        Public Function GetEnumerator() As IEnumerator(Of AccordionControlElement) Implements IEnumerable(Of AccordionControlElement).GetEnumerator
            Return _lista.GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _lista.GetEnumerator()
        End Function
    End Class

    Public Class AccordionControl
        Inherits ScrollableControl
        Implements ISupportInitialize
        Private _selezionato, _sopra As AccordionControlElement
        Private ReadOnly _righe As New List(Of KeyValuePair(Of AccordionControlElement, Rectangle))
        Public ReadOnly Property Elements As AccordionControlElementCollection
        ''' <summary>
        ''' OnPaint does not use this; its colours are fixed, unlike DevExpress, where the control
        ''' is painted with the skin set in its LookAndFeel.
        ''' </summary>
        Public ReadOnly Property LookAndFeel As New UserLookAndFeel
        ''' <summary>
        ''' Nothing in this control reads the value, so no search box is ever drawn; in DevExpress,
        ''' Always shows a filter box above the elements that hides those not matching the typed
        ''' text.
        ''' </summary>
        Public Property ShowFilterControl As ShowFilterControl
        Public Event ElementClick As ElementClickEventHandler

        Public Sub New()
            Elements = New AccordionControlElementCollection(Me)
            DoubleBuffered = True : ResizeRedraw = True : AutoScroll = True
            BackColor = Color.White
        End Sub

        Public Property SelectedElement As AccordionControlElement
            Get
                Return _selezionato
            End Get
            Set(value As AccordionControlElement)
                _selezionato = value : Invalidate()
            End Set
        End Property

        Private Shared Function Testo(e As AccordionControlElement) As String
            Return Regex.Replace(Regex.Replace(e.Text, "<br\s*/?>", vbLf, RegexOptions.IgnoreCase), "<[^>]*>", "")
        End Function

        ''' <summary>Places the visible elements one under the other (children of an open group indented).</summary>
        Private Sub Disponi()
            _righe.Clear()
            Dim y = 0
            Disponi(Elements, 0, y)
            If AutoScrollMinSize.Height <> y Then AutoScrollMinSize = New Size(0, y)
        End Sub

        Private Sub Disponi(lista As AccordionControlElementCollection, rientro As Integer, ByRef y As Integer)
            Dim w = ClientSize.Width
            For Each e In lista
                Dim h = TextRenderer.MeasureText(Testo(e) & " ", e.Appearance.Normal.Font, New Size(Math.Max(w - rientro - 16, 10), 0), TextFormatFlags.WordBreak Or TextFormatFlags.NoPrefix).Height + 12
                _righe.Add(New KeyValuePair(Of AccordionControlElement, Rectangle)(e, New Rectangle(rientro, y, w - rientro, h)))
                y += h
                If e.Style = ElementStyle.Group AndAlso e.Expanded Then Disponi(e.Elements, rientro + 16, y)
            Next
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Disponi()
            For Each r In _righe
                Dim el = r.Key
                Dim rc = r.Value
                rc.Offset(0, AutoScrollPosition.Y)
                ' Only the Normal appearance is read; the element's Hovered, Pressed and Disabled
                ' appearances are ignored, unlike DevExpress, which applies them in those states.
                ' A hovered element gets the fixed Gainsboro fill instead.
                Dim a = el.Appearance.Normal
                Dim fondo = If(el Is _selezionato, Color.LightSteelBlue, If(el Is _sopra AndAlso el.Enabled, Color.Gainsboro, If(el.Style = ElementStyle.Group, Color.WhiteSmoke, If(a.BackColor.IsEmpty, BackColor, a.BackColor))))
                Using b As New SolidBrush(fondo)
                    e.Graphics.FillRectangle(b, rc)
                End Using
                Dim colore = If(Not el.Enabled, SystemColors.GrayText, If(a.ForeColor.IsEmpty, ForeColor, a.ForeColor))
                TextRenderer.DrawText(e.Graphics, Testo(el), a.Font, New Rectangle(rc.X + 8, rc.Y + 6, rc.Width - 16, rc.Height - 12), colore, TextFormatFlags.WordBreak Or TextFormatFlags.NoPrefix Or TextFormatFlags.NoClipping)
                e.Graphics.DrawLine(Pens.Gainsboro, rc.Left, rc.Bottom - 1, rc.Right, rc.Bottom - 1)
            Next
        End Sub

        Private Function ElementoIn(p As Point) As AccordionControlElement
            p.Offset(0, -AutoScrollPosition.Y)
            Return _righe.Where(Function(r) r.Value.Contains(p)).Select(Function(r) r.Key).FirstOrDefault()
        End Function

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim el = ElementoIn(e.Location)
            If el IsNot _sopra Then _sopra = el : Invalidate()
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            MyBase.OnMouseLeave(e)
            _sopra = Nothing : Invalidate()
        End Sub

        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            Dim el = ElementoIn(e.Location)
            If el IsNot Nothing AndAlso e.Button = MouseButtons.Left Then PerformClick(el)
        End Sub

        ''' <summary>Clicks an element as the mouse does: an enabled group opens or closes, an enabled item is selected; both raise ElementClick.</summary>
        Public Sub PerformClick(element As AccordionControlElement)
            If Not element.Enabled Then Return
            If element.Style = ElementStyle.Group Then element.Expanded = Not element.Expanded Else SelectedElement = element
            RaiseEvent ElementClick(Me, New ElementClickEventArgs(element))
            Invalidate()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
