' Stand-in for DevExpress Docking2010 DocumentManager / TabbedView: the MDI children of MdiParent stay plain
' Windows Forms MDI children; the settings are kept.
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
        Public Property MdiParent As Form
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
