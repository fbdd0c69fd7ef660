' Replaces the window painter with a MyWindowSkinPainter, and before each window caption is drawn,
' gives it the panel stored in CurrentPanel. MyDockLayout sets CurrentPanel.
Imports DevExpress.XtraBars.Docking.Paint
Imports DevExpress.XtraBars.Docking
Imports DevExpress.XtraBars.Styles

Public Class MyDockElementsSkinPainter
	Inherits DockElementsSkinPainter

	Public Sub New(ByVal paintStyle As SkinBarManagerPaintStyle)
		MyBase.New(DirectCast(paintStyle, SkinBarManagerPaintStyle))
	End Sub

	Protected Overrides Sub CreateElementPainters()
		MyBase.CreateElementPainters()
		' This must run after the base call, because that call creates the default painters this
		' one replaces.
		Me.fWindowPainter = New MyWindowSkinPainter(Me)
	End Sub

	Public Overrides Sub DrawWindowCaption(ByVal e As DrawWindowCaptionArgs)
		Dim xx As MyWindowSkinPainter = TryCast(Me.WindowPainter, MyWindowSkinPainter)
		If xx IsNot Nothing Then
			xx.CurrentDockPanel = CurrentPanel
		End If
		MyBase.DrawWindowCaption(e)
	End Sub

	Public Property CurrentPanel As DockPanel
End Class
