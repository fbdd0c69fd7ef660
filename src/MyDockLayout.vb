' Before drawing its caption, the layout stores its own panel on the painter when the painter is a
' MyDockElementsSkinPainter, so the caption painting can tell which panel it belongs to.
Imports DevExpress.XtraBars.Docking.Paint
Imports DevExpress.XtraBars.Docking
Imports DevExpress.XtraBars.Docking.Helpers

Public Class MyDockLayout
	Inherits DockLayout

	Public Sub New(ByVal dock As DockingStyle, ByVal panel As DockPanel)
		MyBase.New(dock, panel)
	End Sub

	Public Sub New(ByVal dock As DockingStyle, ByVal size As Size, ByVal panel As DockPanel)
		MyBase.New(dock, size, panel)
	End Sub

	Protected Overrides Sub DrawCaption(ByVal painter As DockElementsPainter)
		If Not IsNothing(TryCast(painter, MyDockElementsSkinPainter)) Then
			' The value stays set after drawing until the next layout draws its caption.
			CType(painter, MyDockElementsSkinPainter).CurrentPanel = Me.Panel
		End If
		MyBase.DrawCaption(painter)
	End Sub
End Class
