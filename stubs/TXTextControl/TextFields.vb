' Stand-in for TX Text Control (TXTextControl): text fields and images of a TextControl, kept as ranges of its text
' (an image placed as a character takes one U+FFFC character; other images are anchored at a text position).
Imports System.IO

Namespace Global.TXTextControl

    Public Enum ImageInsertionMode
        AsCharacter
        DisplaceText
        AboveText
        BelowText
    End Enum

    Public Class TextField
        Inherits TextPart
        Private _Text As String = ""
        Public Property Name As String = ""
        Public Property ID As Integer

        Public Sub New()
        End Sub

        Public Sub New(Text As String)
            _Text = Text
        End Sub

        Public Property Text As String
            Get
                Return If(T Is Nothing, _Text, T.Text.Substring(A, B - A))
            End Get
            Set(v As String)
                If T Is Nothing Then _Text = v Else T.Sostituisci(A, B - A, v, Me)
            End Set
        End Property

        ''' <summary>One-based position of the first character.</summary>
        Public ReadOnly Property Start As Integer
            Get
                Return A + 1
            End Get
        End Property

        Public ReadOnly Property Length As Integer
            Get
                Return B - A
            End Get
        End Property
    End Class

    ''' <summary>The parts of one kind (text fields, images, tables) of a TextControl, in text order.</summary>
    Public MustInherit Class ParteCollection(Of X As TextPart)
        Implements IEnumerable
        Protected ReadOnly T As TextControl
        Friend Sub New(t As TextControl)
            Me.T = t
        End Sub
        Protected Function Lista() As List(Of X)
            Return T.Elementi.OfType(Of X).ToList
        End Function
        Public ReadOnly Property Count As Integer
            Get
                Return Lista.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(i As Integer) As X
            Get
                Return Lista()(i)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Lista.GetEnumerator
        End Function
    End Class

    Public Class TextFieldCollection
        Inherits ParteCollection(Of TextField)
        Friend Sub New(t As TextControl)
            MyBase.New(t)
        End Sub

        ''' <summary>The field at the input position, or Nothing.</summary>
        Public Function GetItem() As TextField
            Dim p As Integer = T.SelectionStart
            Return Lista.Find(Function(c) c.A <= p AndAlso p < c.B)
        End Function

        ''' <summary>Inserts the field with its text at the input position, in place of the selection.</summary>
        Public Function Add(Campo As TextField) As Boolean
            Dim Testo As String = Campo.Text
            Campo.T = T
            T.Elementi.Add(Campo)
            T.Sostituisci(T.SelectionStart, T.SelectionLength, Testo, Campo)
            Return True
        End Function

        ''' <summary>Removes the field and its text.</summary>
        Public Function Remove(Campo As TextField) As Boolean
            If Not T.Elementi.Remove(Campo) Then Return False
            T.Sostituisci(Campo.A, Campo.B - Campo.A, "", Nothing)
            Campo.T = Nothing
            Return True
        End Function
    End Class

    Public Class Image
        Inherits TextPart
        Friend Dati As Byte()
        Private _Pixel As Size
        Public Property Name As String = ""
        Public Property Location As Point
        Public Property HorizontalScaling As Integer = 100
        Public Property VerticalScaling As Integer = 100
        Friend Modo As ImageInsertionMode = ImageInsertionMode.AsCharacter

        Public ReadOnly Property InsertionMode As ImageInsertionMode
            Get
                Return Modo
            End Get
        End Property

        Friend Sub New()
        End Sub

        Public Sub New(Immagine As System.Drawing.Image)
            Dim ms As New MemoryStream
            Immagine.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
            Dati = ms.ToArray
        End Sub

        ''' <summary>Shown size in pixels: the picture's size times the scaling.</summary>
        Friend ReadOnly Property Pixel As Size
            Get
                If _Pixel.IsEmpty Then
                    Using b As New Bitmap(New MemoryStream(Dati))
                        _Pixel = b.Size
                    End Using
                End If
                Return New Size(_Pixel.Width * HorizontalScaling \ 100, _Pixel.Height * VerticalScaling \ 100)
            End Get
        End Property

        ''' <summary>Shown size in twips.</summary>
        Public ReadOnly Property Size As Size
            Get
                Return New Size(Pixel.Width * 15, Pixel.Height * 15)
            End Get
        End Property

        ''' <summary>Text position of the image (its character, or its anchor).</summary>
        Public ReadOnly Property TextPosition As Integer
            Get
                Return A
            End Get
        End Property
    End Class

    Public Class ImageCollection
        Inherits ParteCollection(Of Image)
        Friend Sub New(t As TextControl)
            MyBase.New(t)
        End Sub

        ''' <summary>The image at the input position, or Nothing.</summary>
        Public Function GetItem() As Image
            Dim p As Integer = T.SelectionStart
            Return Lista.Find(Function(m) m.A = p OrElse (m.B = p AndAlso m.B > m.A))
        End Function

        ''' <summary>Inserts the image as a character at the text position.</summary>
        Public Function Add(Immagine As Image, PosizioneTesto As Integer) As Boolean
            Immagine.T = T : Immagine.Modo = ImageInsertionMode.AsCharacter
            T.Elementi.Add(Immagine)
            T.Sostituisci(Math.Max(0, Math.Min(PosizioneTesto, T.TextLength)), 0, ChrW(&HFFFC), Immagine)
            Return True
        End Function

        ''' <summary>Places the image at a location, anchored at the input position.</summary>
        Public Function Add(Immagine As Image, Posizione As Point, Modo As ImageInsertionMode) As Boolean
            If Modo = ImageInsertionMode.AsCharacter Then Return Add(Immagine, T.SelectionStart)
            Immagine.T = T : Immagine.Modo = Modo : Immagine.Location = Posizione
            Immagine.A = T.SelectionStart : Immagine.B = Immagine.A
            T.Elementi.Add(Immagine)
            Return True
        End Function

        Public Function Remove(Immagine As Image) As Boolean
            If Not T.Elementi.Remove(Immagine) Then Return False
            If Immagine.B > Immagine.A Then T.Sostituisci(Immagine.A, Immagine.B - Immagine.A, "", Nothing)
            Return True
        End Function
    End Class

End Namespace
