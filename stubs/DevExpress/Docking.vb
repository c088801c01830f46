' Stand-in for DevExpress Docking2010 DocumentManager / TabbedView: the MDI children of MdiParent stay plain
' Windows Forms MDI children, shown maximized as the tabbed view shows its documents, with a strip of tabs above
' them (one per open document, the active one checked) that brings a document to the front; the settings are kept.
Imports System.ComponentModel
Imports DevExpress.Utils

Namespace Global.DevExpress.XtraBars.Docking2010.Views
    Public Class BaseView
        Inherits Component
        Implements ISupportInitialize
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
End Namespace

Namespace Global.DevExpress.XtraBars.Docking2010.Views.Tabbed
    Public Class TabbedView
        Inherits DevExpress.XtraBars.Docking2010.Views.BaseView
        Public ReadOnly Property AppearancePage As New PageAppearance
        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class
End Namespace

Namespace Global.DevExpress.XtraBars.Docking2010
    Public Class DocumentManager
        Inherits Component
        Implements ISupportInitialize
        Public Property BarAndDockingController As BarAndDockingController
        Private WithEvents _MdiParent As Form
        Public Property MdiParent As Form
            Get
                Return _MdiParent
            End Get
            Set(value As Form)
                _MdiParent = value
            End Set
        End Property
        Private WithEvents _Client As MdiClient
        Friend ReadOnly Schede As New ToolStrip With {.GripStyle = ToolStripGripStyle.Hidden, .Dock = DockStyle.Top, .Visible = False}

        Private Sub Attivato(sender As Object, e As EventArgs) Handles _MdiParent.MdiChildActivate
            If _MdiParent.ActiveMdiChild IsNot Nothing Then _MdiParent.ActiveMdiChild.WindowState = FormWindowState.Maximized
            AggiornaSchede()
        End Sub

        ''' <summary>
        ''' A form shown before it became an MDI child gets a new window from Mono, which leaves it not Created, so the
        ''' controls it had hidden (its other tab pages) would never be made: it is created again once that is over, and
        ''' activated, so that the keys go to it and not to the window Mono left behind.
        ''' </summary>
        Private Sub Aggiunto(sender As Object, e As ControlEventArgs) Handles _Client.ControlAdded
            Dim f = CType(e.Control, Form)
            _MdiParent.BeginInvoke(Sub()
                                       If f.IsDisposed Then Return
                                       If Not f.Created Then f.CreateControl()
                                       f.WindowState = FormWindowState.Maximized
                                       f.Activate()
                                       AggiornaSchede()
                                   End Sub)
        End Sub

        Private Sub Rimosso(sender As Object, e As ControlEventArgs) Handles _Client.ControlRemoved
            AggiornaSchede()
        End Sub

        ''' <summary>One tab a document, captioned with its title; a click brings that document to the front.</summary>
        Private Sub AggiornaSchede()
            Schede.Items.Clear()
            For Each f In _MdiParent.MdiChildren
                Dim t As New ToolStripButton(f.Text) With {.Checked = f Is _MdiParent.ActiveMdiChild}
                AddHandler t.Click, Sub() f.Activate()
                Schede.Items.Add(t)
            Next
            Schede.Visible = Schede.Items.Count > 0
        End Sub
        Public Property MenuManager As Object
        Public Property View As Views.BaseView
        Public ReadOnly Property ViewCollection As New List(Of Views.BaseView)
        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        ''' <summary>The tabs go between the main window's bars and its documents.</summary>
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _Client = _MdiParent.Controls.OfType(Of MdiClient)().First()
            _MdiParent.Controls.Add(Schede)
            Schede.BringToFront()
            _Client.BringToFront()
        End Sub
    End Class
End Namespace
