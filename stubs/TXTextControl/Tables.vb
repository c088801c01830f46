' Stand-in for TX Text Control (TXTextControl): tables of a TextControl. A table is a range of its text with one
' line per row and cells separated by tabs; cell widths (twips) are kept beside it. Operations act at the input position.
Namespace Global.TXTextControl

    ''' <summary>
    ''' Tables here are plain text, unlike TX Text Control. Each table is the span A to B of the
    ''' control's text, with one line per row and tabs between cells, and its cell widths in twips
    ''' are kept in a separate list. Griglia rereads the cells from that span on every call and pads
    ''' or trims the widths to match. Each edit changes that grid and hands it to Scrivi, which
    ''' rewrites the span and sets the input position. The row, column and cell items are built from
    ''' the row and column at the input position, which Cursore gives.
    ''' </summary>
    Public Enum TableAddPosition
        Before
        After
    End Enum

    Public Class Table
        Inherits TextPart
        Friend Larghezze As New List(Of List(Of Integer))
        Friend Const LarghezzaBase As Integer = 1440
        Public Property ID As Integer
        Public ReadOnly Property Rows As TableRowCollection
        Public ReadOnly Property Columns As TableColumnCollection
        Public ReadOnly Property Cells As TableCellCollection

        Friend Sub New(t As TextControl)
            Me.T = t
            Rows = New TableRowCollection With {.X = Me}
            Columns = New TableColumnCollection With {.X = Me}
            Cells = New TableCellCollection With {.X = Me}
        End Sub

        ''' <summary>Cell texts read from the table's text; the widths are brought to the same shape.</summary>
        Friend Function Griglia() As List(Of List(Of String))
            Dim g = T.Text.Substring(A, B - A).Split(CChar(vbLf)).Select(Function(r) r.Split(CChar(vbTab)).ToList).ToList
            For r As Integer = 0 To g.Count - 1
                If Larghezze.Count <= r Then Larghezze.Add(New List(Of Integer))
                Dim l = Larghezze(r)
                While l.Count < g(r).Count
                    l.Add(If(l.Count > 0, l(l.Count - 1), LarghezzaBase))
                End While
                l.RemoveRange(g(r).Count, l.Count - g(r).Count)
            Next
            Larghezze.RemoveRange(g.Count, Larghezze.Count - g.Count)
            Return g
        End Function

        Friend Shared Function Testo(g As IEnumerable(Of List(Of String))) As String
            Return String.Join(vbLf, g.Select(Function(r) String.Join(vbTab, r)))
        End Function

        ''' <summary>Writes the cells back and puts the input position in cell (r, c); a table left without rows goes with its text.</summary>
        Friend Sub Scrivi(g As List(Of List(Of String)), r As Integer, c As Integer)
            g.RemoveAll(Function(x) x.Count = 0)
            If g.Count = 0 Then
                T.Elementi.Remove(Me)
                T.Sostituisci(A, B - A, "", Nothing)
            Else
                T.Sostituisci(A, B - A, Testo(g), Me)
                r = Math.Min(r, g.Count - 1) : c = Math.Min(c, g(r).Count - 1)
                T.Select(A + g.Take(r).Sum(Function(x) Testo({x}).Length + 1) + g(r).Take(c).Sum(Function(x) x.Length + 1), 0)
            End If
        End Sub

        ''' <summary>Row and column of a text position inside the table, or Nothing.</summary>
        Friend Function Cella(p As Integer) As Integer()
            If p < A OrElse p > B Then Return Nothing
            Dim s As String = T.Text.Substring(A, p - A)
            Dim u As String = s.Substring(s.LastIndexOf(vbLf) + 1)
            Return {s.Count(Function(c) c = vbLf), u.Count(Function(c) c = vbTab)}
        End Function

        Friend Function Cursore() As Integer()
            Return Cella(T.SelectionStart)
        End Function

        ''' <summary>Joins the selected cells of the current row into one.</summary>
        Public Sub MergeCells()
            Dim g = Griglia(), k = Cursore(), f = Cella(T.SelectionStart + T.SelectionLength)
            If k Is Nothing OrElse f Is Nothing OrElse f(0) <> k(0) OrElse f(1) <= k(1) Then Return
            Dim r = g(k(0)), l = Larghezze(k(0)), n As Integer = f(1) - k(1) + 1
            r(k(1)) = String.Join(" ", r.Skip(k(1)).Take(n).Where(Function(c) c <> ""))
            l(k(1)) = l.Skip(k(1)).Take(n).Sum
            r.RemoveRange(k(1) + 1, n - 1) : l.RemoveRange(k(1) + 1, n - 1)
            Scrivi(g, k(0), k(1))
        End Sub

        ''' <summary>Splits the current cell in two of half the width.</summary>
        Public Sub SplitCells()
            Dim g = Griglia(), k = Cursore()
            If k Is Nothing Then Return
            Dim l = Larghezze(k(0)), w As Integer = l(k(1)) \ 2
            l(k(1)) -= w : l.Insert(k(1) + 1, w) : g(k(0)).Insert(k(1) + 1, "")
            Scrivi(g, k(0), k(1))
        End Sub

        ''' <summary>Splits the table before or after the current row, with an empty paragraph between the two.</summary>
        Public Sub Split(Posizione As TableAddPosition)
            Dim g = Griglia(), k = Cursore()
            If k Is Nothing Then Return
            Dim i As Integer = k(0) + If(Posizione = TableAddPosition.After, 1, 0)
            If i <= 0 OrElse i >= g.Count Then Return
            Dim t1 As String = Testo(g.Take(i)), t2 As String = Testo(g.Skip(i))
            T.Sostituisci(A, B - A, t1 & vbLf & vbLf & t2, Me)
            Dim n As New Table(T) With {.A = A + t1.Length + 2, .B = B, .ID = T.Tables.NuovoID, .Larghezze = Larghezze.Skip(i).ToList}
            B = A + t1.Length : Larghezze = Larghezze.Take(i).ToList
            T.Elementi.Add(n)
        End Sub
    End Class

    Public Class TableRow
        Public ReadOnly Property Row As Integer
        Friend Sub New(r As Integer)
            Row = r + 1
        End Sub
    End Class

    Public Class TableColumn
        Friend X As Table, C As Integer
        ''' <summary>Width in twips of the column's cells.</summary>
        Public Property Width As Integer
            Get
                X.Griglia()
                Dim l = X.Larghezze(X.Cursore()(0))
                Return l(Math.Min(C, l.Count - 1))
            End Get
            Set(v As Integer)
                X.Griglia()
                For Each l In X.Larghezze
                    If C < l.Count Then l(C) = v
                Next
                X.T.Invalidate()
            End Set
        End Property
    End Class

    Public Class TableCell
        Friend X As Table, R, C As Integer
        ''' <summary>Width in twips.</summary>
        Public Property Width As Integer
            Get
                X.Griglia()
                Return X.Larghezze(R)(C)
            End Get
            Set(v As Integer)
                X.Griglia()
                X.Larghezze(R)(C) = v
                X.T.Invalidate()
            End Set
        End Property
        ''' <summary>
        ''' TX Text Control lets a cell's text be read and set, but in this stub it can only be
        ''' read.
        ''' </summary>
        Public ReadOnly Property Text As String
            Get
                Return X.Griglia()(R)(C)
            End Get
        End Property
    End Class

    Public Class TableRowCollection
        Friend X As Table
        Public Function GetItem() As TableRow
            Dim k = X.Cursore()
            Return If(k Is Nothing, Nothing, New TableRow(k(0)))
        End Function
        ''' <summary>Adds empty rows shaped like the current one, before or after it.</summary>
        Public Sub Add(Posizione As TableAddPosition, Numero As Integer)
            Dim g = X.Griglia(), k = X.Cursore()
            If k Is Nothing Then Return
            Dim i As Integer = k(0) + If(Posizione = TableAddPosition.After, 1, 0), l = X.Larghezze(k(0))
            For n As Integer = 1 To Numero
                g.Insert(i, Enumerable.Repeat("", l.Count).ToList)
                X.Larghezze.Insert(i, New List(Of Integer)(l))
            Next
            X.Scrivi(g, If(Posizione = TableAddPosition.After, k(0), k(0) + Numero), k(1))
        End Sub
        Public Sub Remove()
            Dim g = X.Griglia(), k = X.Cursore()
            If k Is Nothing Then Return
            g.RemoveAt(k(0)) : X.Larghezze.RemoveAt(k(0))
            X.Scrivi(g, k(0), 0)
        End Sub
    End Class

    Public Class TableColumnCollection
        Friend X As Table
        Public Function GetItem() As TableColumn
            Dim k = X.Cursore()
            Return If(k Is Nothing, Nothing, New TableColumn With {.X = X, .C = k(1)})
        End Function
        ''' <summary>Adds an empty cell to every row, before or after the current column.</summary>
        Public Sub Add(Posizione As TableAddPosition)
            Dim g = X.Griglia(), k = X.Cursore()
            If k Is Nothing Then Return
            Dim c As Integer = k(1) + If(Posizione = TableAddPosition.After, 1, 0)
            For r As Integer = 0 To g.Count - 1
                Dim i As Integer = Math.Min(c, g(r).Count), l = X.Larghezze(r)
                g(r).Insert(i, "") : l.Insert(i, l(Math.Min(k(1), l.Count - 1)))
            Next
            X.Scrivi(g, k(0), If(Posizione = TableAddPosition.After, k(1), k(1) + 1))
        End Sub
        Public Sub Remove()
            Dim g = X.Griglia(), k = X.Cursore()
            If k Is Nothing Then Return
            For r As Integer = 0 To g.Count - 1
                If k(1) < g(r).Count Then g(r).RemoveAt(k(1)) : X.Larghezze(r).RemoveAt(k(1))
            Next
            X.Scrivi(g, k(0), k(1))
        End Sub
    End Class

    Public Class TableCellCollection
        Friend X As Table
        Public Function GetItem() As TableCell
            Dim k = X.Cursore()
            Return If(k Is Nothing, Nothing, New TableCell With {.X = X, .R = k(0), .C = k(1)})
        End Function
        Public Sub Remove()
            Dim g = X.Griglia(), k = X.Cursore()
            If k Is Nothing Then Return
            g(k(0)).RemoveAt(k(1)) : X.Larghezze(k(0)).RemoveAt(k(1))
            X.Scrivi(g, k(0), k(1))
        End Sub
    End Class

    Public Class TableCollection
        Inherits ParteCollection(Of Table)
        Friend Sub New(t As TextControl)
            MyBase.New(t)
        End Sub
        Friend Function NuovoID() As Integer
            Return Lista.Select(Function(x) x.ID).DefaultIfEmpty(0).Max + 1
        End Function

        ''' <summary>The table at the input position, or Nothing.</summary>
        Public Function GetItem() As Table
            Dim p As Integer = T.SelectionStart
            Return Lista.Find(Function(x) x.A <= p AndAlso p <= x.B)
        End Function

        ''' <summary>Inserts an empty table of 3 rows and 3 columns at the input position, in a paragraph of its own.</summary>
        Public Function Add() As Boolean
            Dim p As Integer = T.SelectionStart, s As String = T.Text
            Dim Prima As String = If(p > 0 AndAlso s(p - 1) <> vbLf, vbLf, "")
            Dim Dopo As String = If(p < s.Length AndAlso s(p) <> vbLf, vbLf, "")
            Dim g = Enumerable.Range(0, 3).Select(Function(r) Enumerable.Repeat("", 3).ToList).ToList
            Dim x As New Table(T) With {.ID = NuovoID()}
            T.Sostituisci(p, 0, Prima & Table.Testo(g) & Dopo, Nothing)
            x.A = p + Prima.Length : x.B = x.A + Table.Testo(g).Length
            T.Elementi.Add(x)
            T.Select(x.A, 0)
            Return True
        End Function

        Public Function Remove(ID As Integer) As Boolean
            Dim x As Table = Lista.Find(Function(y) y.ID = ID)
            If x Is Nothing Then Return False
            T.Elementi.Remove(x)
            T.Sostituisci(x.A, x.B - x.A, "", Nothing)
            Return True
        End Function
    End Class

End Namespace
