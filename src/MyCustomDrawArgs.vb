' Bundles an event's raw arguments with the dock panel they concern, and a Handled flag that
' starts out false.
Imports DevExpress.XtraBars.Docking

Public Class MyCustomDrawArgs
	Public Sub New(ByVal args As Object, ByVal panel As DockPanel)

		Me._Args = args
		Me.Panel = panel
		Me.Handled = False

	End Sub

	Public Property Handled As Boolean
	Public Property Args As Object
	Public Property Panel As DockPanel

End Class
