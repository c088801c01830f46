' Stand-in for TX Text Control (TXTextControl): TextControl on RichTextBox. Text fields, images and tables are
' ranges of the text kept in step with every edit; Load/Save of the internal formats use this stand-in's own
' layout (text, formatting runs, page, fields, images, tables), MSWord is RTF, HTML export is a plain rendering.
Imports System.IO
Imports System.Text

Namespace Global.TXTextControl

    Public Enum BinaryStreamType
        InternalFormat
        InternalUnicodeFormat
        MSWord
    End Enum

    Public Enum StringStreamType
        HTMLFormat
    End Enum

    Public Enum MeasuringUnit
        Twips
        Millimeter
        Inch
        Point
    End Enum

    ''' <summary>A part of the document that covers the text range [A, B): text fields, images, tables.</summary>
    Public MustInherit Class TextPart
        Friend A, B As Integer
        Friend T As TextControl
    End Class

    Public Class PageSize
        Friend T As TextControl
        Friend W As Double = 11906, H As Double = 16838
        Public Property Width As Single
            Get
                Return W / T.Fattore
            End Get
            Set(v As Single)
                W = v * T.Fattore
            End Set
        End Property
        Public Property Height As Single
            Get
                Return H / T.Fattore
            End Get
            Set(v As Single)
                H = v * T.Fattore
            End Set
        End Property
    End Class

    Public Class PageMargins
        Friend T As TextControl
        Friend M() As Double = {1134, 1134, 1134, 1134}
        Private Property Valore(i As Integer) As Single
            Get
                Return M(i) / T.Fattore
            End Get
            Set(v As Single)
                M(i) = v * T.Fattore
            End Set
        End Property
        Public Property Top As Single
            Get
                Return Valore(0)
            End Get
            Set(v As Single)
                Valore(0) = v
            End Set
        End Property
        Public Property Bottom As Single
            Get
                Return Valore(1)
            End Get
            Set(v As Single)
                Valore(1) = v
            End Set
        End Property
        Public Property Left As Single
            Get
                Return Valore(2)
            End Get
            Set(v As Single)
                Valore(2) = v
            End Set
        End Property
        Public Property Right As Single
            Get
                Return Valore(3)
            End Get
            Set(v As Single)
                Valore(3) = v
            End Set
        End Property
    End Class

    Public Class Selection
        Private ReadOnly T As TextControl
        Friend Sub New(t As TextControl)
            Me.T = t
        End Sub
        Public Property Text As String
            Get
                Return T.SelectedText
            End Get
            Set(v As String)
                T.SelectedText = v
            End Set
        End Property
        Public Property Start As Integer
            Get
                Return T.SelectionStart
            End Get
            Set(v As Integer)
                T.SelectionStart = v
            End Set
        End Property
        Public Property Length As Integer
            Get
                Return T.SelectionLength
            End Get
            Set(v As Integer)
                T.SelectionLength = v
            End Set
        End Property
    End Class

    Public Class StatusBar
        Inherits System.Windows.Forms.StatusBar
    End Class

    Public Class RulerBar
        Inherits Control
    End Class

    ''' <summary>
    ''' TextControl here derives from RichTextBox, so it carries RichTextBox's members, events and
    ''' editing behaviour. The TX Text Control TextControl is its own Windows Forms control and is
    ''' not a RichTextBox.
    ''' </summary>
    Public Class TextControl
        Inherits RichTextBox

        Friend Elementi As New List(Of TextPart)
        Private _Prec As String = ""
        Private _Blocca As Boolean
        Private Const Firma As String = "TXSTAND1"

        Public ReadOnly Property TextFields As TextFieldCollection
        Public ReadOnly Property Images As ImageCollection
        Public ReadOnly Property Tables As TableCollection
        Public ReadOnly Property Selection As Selection
        Public ReadOnly Property PageSize As New PageSize With {.T = Me}
        Public ReadOnly Property PageMargins As New PageMargins With {.T = Me}
        Public Property PageUnit As MeasuringUnit = MeasuringUnit.Twips

        Public Sub New()
            TextFields = New TextFieldCollection(Me)
            Images = New ImageCollection(Me)
            Tables = New TableCollection(Me)
            Selection = New Selection(Me)
            HideSelection = False
        End Sub

        ''' <summary>Twips per PageUnit.</summary>
        Friend Function Fattore() As Double
            Select Case PageUnit
                Case MeasuringUnit.Millimeter : Return 1440 / 25.4
                Case MeasuringUnit.Inch : Return 1440
                Case MeasuringUnit.Point : Return 20
                Case Else : Return 1
            End Select
        End Function

        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(v As String)
                MyBase.Text = If(v, "").Replace(vbCrLf, vbLf).Replace(vbCr, vbLf)
            End Set
        End Property

        ''' <summary>Keeps the parts on their text: the changed span is found from the text before and after.</summary>
        Protected Overrides Sub OnTextChanged(e As EventArgs)
            If Not _Blocca Then
                Dim t As String = MyBase.Text, p As Integer = 0, s As Integer = 0
                Dim n As Integer = Math.Min(_Prec.Length, t.Length)
                While p < n AndAlso _Prec(p) = t(p)
                    p += 1
                End While
                While s < n - p AndAlso _Prec(_Prec.Length - 1 - s) = t(t.Length - 1 - s)
                    s += 1
                End While
                If t.Length = 0 Then Elementi.Clear() Else Sposta(p, _Prec.Length - s, t.Length - s - p, Nothing)
                _Prec = t
            End If
            MyBase.OnTextChanged(e)
        End Sub

        ''' <summary>The old text [p, oe) became nl characters: parts move, shrink, or go when wholly replaced.</summary>
        Private Sub Sposta(p As Integer, oe As Integer, nl As Integer, Escluso As TextPart)
            Dim d As Integer = p + nl - oe
            For Each x As TextPart In Elementi.ToArray
                If x Is Escluso Then Continue For
                If oe > p AndAlso x.A >= p AndAlso x.B <= oe AndAlso x.B > x.A Then Elementi.Remove(x) : Continue For
                ' A table takes in what is typed at either of its ends; a field or image does not.
                Dim Ela As Boolean = TypeOf x Is Table
                If Ela AndAlso x.A = p Then
                ElseIf x.A >= oe Then
                    x.A += d
                ElseIf x.A >= p Then
                    x.A = p + nl
                End If
                If x.B >= oe AndAlso (x.B > p OrElse Ela) Then
                    x.B += d
                ElseIf x.B > p Then
                    x.B = p
                End If
                If x.B < x.A Then x.B = x.A
            Next
        End Sub

        ''' <summary>Replaces the text [s, s+l) with t; Proprio (the part being rewritten) then covers exactly t.</summary>
        Friend Sub Sostituisci(s As Integer, l As Integer, t As String, Proprio As TextPart)
            _Blocca = True
            Try
                Me.Select(s, l)
                MyBase.SelectedText = t
            Finally
                _Blocca = False
            End Try
            Sposta(s, s + l, t.Length, Proprio)
            If Proprio IsNot Nothing Then Proprio.A = s : Proprio.B = s + t.Length
            _Prec = MyBase.Text
        End Sub

        Public Sub ResetContents()
            _Blocca = True
            MyBase.Clear()
            _Blocca = False
            _Prec = MyBase.Text
            Elementi.Clear()
        End Sub

        Public Sub Load(Dati As Byte(), Tipo As BinaryStreamType)
            If Tipo <> BinaryStreamType.MSWord AndAlso Dati.Length >= 8 AndAlso Encoding.ASCII.GetString(Dati, 0, 8) = Firma Then
                Carica(Dati)
            ElseIf Tipo = BinaryStreamType.MSWord AndAlso Dati.Length >= 5 AndAlso Encoding.ASCII.GetString(Dati, 0, 5) = "{\rtf" Then
                ResetContents()
                _Blocca = True
                Rtf = Encoding.GetEncoding(28591).GetString(Dati)
                _Blocca = False
                _Prec = MyBase.Text
            Else
                Throw New FormatException("The document is not in the " & Tipo.ToString & " format.")
            End If
        End Sub

        Public Sub Save(ByRef Dati As Byte(), Tipo As BinaryStreamType)
            If Tipo = BinaryStreamType.MSWord Then
                Dati = Encoding.GetEncoding(28591).GetBytes(Rtf)
            Else
                Dati = Salva()
            End If
        End Sub

        Public Sub Save(ByRef Testo As String, Tipo As StringStreamType)
            Testo = Html()
        End Sub

        Private Function Salva() As Byte()
            Dim ms As New MemoryStream, w As New BinaryWriter(ms, Encoding.UTF8)
            Dim t As String = MyBase.Text
            w.Write(Encoding.ASCII.GetBytes(Firma))
            w.Write(t)
            ' Formatting runs: start, length, font, size, style, colour, alignment.
            Dim Runs As New List(Of Object()), s0 As Integer = SelectionStart, l0 As Integer = SelectionLength
            _Blocca = True
            For i As Integer = 0 To t.Length - 1
                Me.Select(i, 1)
                Dim f As Font = If(SelectionFont, Font)
                Dim r As Object() = {i, 1, f.Name, f.Size, CInt(f.Style), SelectionColor.ToArgb, CInt(SelectionAlignment)}
                Dim u As Object() = If(Runs.Count > 0, Runs(Runs.Count - 1), Nothing)
                If u IsNot Nothing AndAlso u(2) = r(2) AndAlso u(3) = r(3) AndAlso u(4) = r(4) AndAlso u(5) = r(5) AndAlso u(6) = r(6) Then u(1) += 1 Else Runs.Add(r)
            Next
            Me.Select(s0, l0)
            _Blocca = False
            w.Write(Runs.Count)
            For Each r As Object() In Runs
                w.Write(CInt(r(0))) : w.Write(CInt(r(1))) : w.Write(CStr(r(2))) : w.Write(CSng(r(3))) : w.Write(CInt(r(4))) : w.Write(CInt(r(5))) : w.Write(CInt(r(6)))
            Next
            w.Write(CInt(PageUnit)) : w.Write(PageSize.W) : w.Write(PageSize.H)
            For Each m As Double In PageMargins.M
                w.Write(m)
            Next
            Dim Campi = Elementi.OfType(Of TextField).ToList
            w.Write(Campi.Count)
            For Each c As TextField In Campi
                w.Write(c.A) : w.Write(c.B) : w.Write(c.Name) : w.Write(c.ID)
            Next
            Dim Imm = Elementi.OfType(Of Image).ToList
            w.Write(Imm.Count)
            For Each m As Image In Imm
                w.Write(m.A) : w.Write(m.B) : w.Write(CInt(m.InsertionMode)) : w.Write(m.Location.X) : w.Write(m.Location.Y)
                w.Write(m.HorizontalScaling) : w.Write(m.VerticalScaling) : w.Write(m.Name) : w.Write(m.Dati.Length) : w.Write(m.Dati)
            Next
            Dim Tab = Elementi.OfType(Of Table).ToList
            w.Write(Tab.Count)
            For Each x As Table In Tab
                x.Griglia()
                w.Write(x.A) : w.Write(x.B) : w.Write(x.ID) : w.Write(x.Larghezze.Count)
                For Each r As List(Of Integer) In x.Larghezze
                    w.Write(r.Count)
                    For Each v As Integer In r
                        w.Write(v)
                    Next
                Next
            Next
            w.Flush()
            Return ms.ToArray
        End Function

        Private Sub Carica(Dati As Byte())
            Dim r As New BinaryReader(New MemoryStream(Dati), Encoding.UTF8)
            r.ReadBytes(8)
            ResetContents()
            _Blocca = True
            MyBase.Text = r.ReadString
            For i As Integer = 1 To r.ReadInt32
                Me.Select(r.ReadInt32, r.ReadInt32)
                SelectionFont = New Font(r.ReadString, r.ReadSingle, CType(r.ReadInt32, FontStyle))
                SelectionColor = Color.FromArgb(r.ReadInt32)
                SelectionAlignment = r.ReadInt32
            Next
            Me.Select(0, 0)
            _Blocca = False
            _Prec = MyBase.Text
            PageUnit = r.ReadInt32 : PageSize.W = r.ReadDouble : PageSize.H = r.ReadDouble
            For i As Integer = 0 To 3
                PageMargins.M(i) = r.ReadDouble
            Next
            For i As Integer = 1 To r.ReadInt32
                Elementi.Add(New TextField With {.T = Me, .A = r.ReadInt32, .B = r.ReadInt32, .Name = r.ReadString, .ID = r.ReadInt32})
            Next
            For i As Integer = 1 To r.ReadInt32
                Dim m As New Image With {.T = Me, .A = r.ReadInt32, .B = r.ReadInt32}
                m.Modo = r.ReadInt32 : m.Location = New Point(r.ReadInt32, r.ReadInt32)
                m.HorizontalScaling = r.ReadInt32 : m.VerticalScaling = r.ReadInt32 : m.Name = r.ReadString : m.Dati = r.ReadBytes(r.ReadInt32)
                Elementi.Add(m)
            Next
            For i As Integer = 1 To r.ReadInt32
                Dim x As New Table(Me) With {.A = r.ReadInt32, .B = r.ReadInt32, .ID = r.ReadInt32}
                For j As Integer = 1 To r.ReadInt32
                    Dim l As New List(Of Integer)
                    For k As Integer = 1 To r.ReadInt32
                        l.Add(r.ReadInt32)
                    Next
                    x.Larghezze.Add(l)
                Next
                Elementi.Add(x)
            Next
        End Sub

        ''' <summary>Plain HTML: paragraphs, tables as HTML tables, images inline as PNG data, fields as their text.</summary>
        Private Function Html() As String
            Dim t As String = MyBase.Text, h As New StringBuilder("<html><body><p>")
            Dim Tab = Elementi.OfType(Of Table).ToList, Imm = Elementi.OfType(Of Image).ToList
            For i As Integer = 0 To t.Length
                For Each x As Table In Tab
                    If x.B = i Then h.Append("</td></tr></table>")
                    If x.A = i Then h.Append("<table border=""1""><tr><td>")
                Next
                For Each m As Image In Imm.Where(Function(y) y.A = i)
                    h.Append("<img src=""data:image/png;base64," & Convert.ToBase64String(m.Dati) & """ width=""" & m.Pixel.Width & """ height=""" & m.Pixel.Height & """>")
                Next
                If i = t.Length Then Exit For
                Dim c As Char = t(i), InTabella As Boolean = Tab.Exists(Function(x) x.A <= i AndAlso i < x.B)
                If Imm.Exists(Function(y) y.A = i AndAlso y.B > i) Then
                ElseIf c = vbLf Then
                    h.Append(If(InTabella, "</td></tr><tr><td>", "</p>" & vbLf & "<p>"))
                ElseIf c = vbTab AndAlso InTabella Then
                    h.Append("</td><td>")
                Else
                    h.Append(System.Net.WebUtility.HtmlEncode(c))
                End If
            Next
            Return h.Append("</p></body></html>").ToString
        End Function

        Public Sub FontDialog()
            Using d As New System.Windows.Forms.FontDialog With {.Font = If(SelectionFont, Font), .ShowColor = True, .Color = SelectionColor}
                If d.ShowDialog(Me) = DialogResult.OK Then SelectionFont = d.Font : SelectionColor = d.Color
            End Using
        End Sub

        Friend Class FormatoParagrafo
            Public Property Alignment As HorizontalAlignment
            Public Property LeftIndent As Integer
            Public Property RightIndent As Integer
        End Class

        Public Sub ParagraphFormatDialog()
            Dim p As New FormatoParagrafo With {.Alignment = SelectionAlignment, .LeftIndent = SelectionIndent, .RightIndent = SelectionRightIndent}
            Dialogo(p, "Paragraph")
            SelectionAlignment = p.Alignment : SelectionIndent = p.LeftIndent : SelectionRightIndent = p.RightIndent
        End Sub

        Public Sub ImageAttributesDialog()
            Dim m As Image = Images.GetItem
            If m IsNot Nothing Then Dialogo(m, "Image")
        End Sub

        Public Sub TableFormatDialog()
            Dim x As Table = Tables.GetItem
            If x IsNot Nothing AndAlso x.Cells.GetItem IsNot Nothing Then Dialogo(x.Cells.GetItem, "Table cell")
        End Sub

        ''' <summary>Edits the properties of o in a modal window.</summary>
        Private Sub Dialogo(o As Object, Titolo As String)
            ' TX Text Control opens its own formatting dialog boxes. Here a plain window holds a
            ' PropertyGrid bound straight to the object, so edits made in the grid stay even when
            ' the window is closed without OK.
            Using f As New Form With {.Text = Titolo, .Width = 360, .Height = 320, .StartPosition = FormStartPosition.CenterParent}
                Dim ok As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
                f.Controls.Add(New PropertyGrid With {.SelectedObject = o, .Dock = DockStyle.Fill})
                f.Controls.Add(ok)
                f.AcceptButton = ok
                f.ShowDialog(Me)
            End Using
            Invalidate()
        End Sub

    End Class

End Namespace
