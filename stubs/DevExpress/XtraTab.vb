' Stand-in for DevExpress XtraTab: XtraTabControl on TabControl. TabPages is the full list of pages; a page with
' PageVisible = False is taken out of the TabControl and comes back at its own place when shown again.
Imports System.ComponentModel

Namespace Global.DevExpress.XtraTab

    Public Class XtraTabPage
        Inherits TabPage
        Private _visibile As Boolean = True
        Friend Controllo As XtraTabControl

        Public Property PageVisible As Boolean
            Get
                Return _visibile
            End Get
            Set(value As Boolean)
                _visibile = value
                If Controllo IsNot Nothing Then Controllo.Sincronizza()
            End Set
        End Property

        ''' <summary>Shows or hides the page (as PageVisible).</summary>
        Public Shadows Property Visible As Boolean
            Get
                Return PageVisible
            End Get
            Set(value As Boolean)
                PageVisible = value
            End Set
        End Property
    End Class

    Public Class XtraTabPageCollection
        Implements IEnumerable(Of XtraTabPage)
        Private ReadOnly _c As XtraTabControl
        Friend ReadOnly Pagine As New List(Of XtraTabPage)

        Friend Sub New(c As XtraTabControl)
            _c = c
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As XtraTabPage
            Get
                Return Pagine(index)
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return Pagine.Count
            End Get
        End Property

        Public Function Add(text As String) As XtraTabPage
            Dim p As New XtraTabPage With {.Text = text}
            Add(p) : Return p
        End Function
        Public Sub Add(page As XtraTabPage)
            Insert(Pagine.Count, page)
        End Sub
        Public Sub AddRange(pages As XtraTabPage())
            For Each p In pages : Add(p) : Next
        End Sub
        Public Sub Insert(index As Integer, page As XtraTabPage)
            page.Controllo = _c : Pagine.Insert(index, page) : _c.Sincronizza()
        End Sub
        Public Sub Clear()
            For Each p In Pagine : p.Controllo = Nothing : Next
            Pagine.Clear() : _c.Sincronizza()
        End Sub
        Public Function IndexOf(page As XtraTabPage) As Integer
            Return Pagine.IndexOf(page)
        End Function
        Public Function GetEnumerator() As IEnumerator(Of XtraTabPage) Implements IEnumerable(Of XtraTabPage).GetEnumerator
            Return Pagine.GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Pagine.GetEnumerator()
        End Function
    End Class

    Public Class XtraTabControl
        Inherits TabControl
        Implements ISupportInitialize
        Private _attesa As XtraTabPage
        Public Shadows ReadOnly Property TabPages As XtraTabPageCollection

        Public Sub New()
            TabPages = New XtraTabPageCollection(Me)
        End Sub

        ''' <summary>Puts the visible pages into the TabControl in list order and takes the hidden ones out.</summary>
        Friend Sub Sincronizza()
            Dim pos = 0
            For Each p In TabPages.Pagine
                If p.PageVisible Then
                    If MyBase.TabPages.IndexOf(p) <> pos Then
                        If MyBase.TabPages.Contains(p) Then MyBase.TabPages.Remove(p)
                        MyBase.TabPages.Insert(pos, p)
                    End If
                    pos += 1
                ElseIf MyBase.TabPages.Contains(p) Then
                    MyBase.TabPages.Remove(p)
                End If
            Next
            For i = MyBase.TabPages.Count - 1 To pos Step -1 : MyBase.TabPages.RemoveAt(i) : Next
            If _attesa IsNot Nothing AndAlso MyBase.TabPages.Contains(_attesa) Then MyBase.SelectedTab = _attesa : _attesa = Nothing
        End Sub

        Public Property SelectedTabPage As XtraTabPage
            Get
                Return TryCast(MyBase.SelectedTab, XtraTabPage)
            End Get
            Set(value As XtraTabPage)
                If MyBase.TabPages.Contains(value) Then MyBase.SelectedTab = value Else _attesa = value
            End Set
        End Property

        Public Property SelectedTabPageIndex As Integer
            Get
                Return TabPages.IndexOf(SelectedTabPage)
            End Get
            Set(value As Integer)
                SelectedTabPage = TabPages(value)
            End Set
        End Property

        ''' <summary>
        ''' Empty in this stub, so nothing waits for EndInit as ISupportInitialize allows: each page
        ''' added or shown between the two calls re-syncs the TabControl at once.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
