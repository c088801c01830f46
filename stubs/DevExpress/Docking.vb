' Stand-in for DevExpress Docking2010 DocumentManager / TabbedView: the MDI children of MdiParent stay plain
' Windows Forms MDI children, shown maximized as the tabbed view shows its documents; the settings are kept.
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
        Private Sub Attivato(sender As Object, e As EventArgs) Handles _MdiParent.MdiChildActivate
            If _MdiParent.ActiveMdiChild IsNot Nothing Then _MdiParent.ActiveMdiChild.WindowState = FormWindowState.Maximized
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
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
