' The parameterless constructor replaces the panel's layout with a floating MyDockLayout, which
' connects the panel to the custom caption path.
Imports DevExpress.XtraBars.Docking
Imports System.ComponentModel
<DesignerCategory("")>
Public Class MyDockPanel
	Inherits DockPanel

	Public Sub New()
		MyBase.New()
		Me.DockLayout = New MyDockLayout(DockingStyle.Float, Me)
	End Sub

	Protected Friend Sub New(ByVal createControlContainer As Boolean, ByVal dock As DockingStyle, ByVal dockManager As DockManager)
		MyBase.New(createControlContainer, dock, dockManager)

	End Sub
End Class
