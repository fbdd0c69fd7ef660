Option Compare Text
Imports DevExpress.XtraBars.Docking
Imports DevExpress.XtraBars.Docking.Paint

''' <summary>
''' Window painter of MyDockElementsSkinPainter: keeps the painter it belongs to and the dock panel
''' whose caption is being drawn.
''' </summary>
Public Class MyWindowSkinPainter

    Private mPainter As DockElementsSkinPainter

    Public Sub New(ByVal painter As DockElementsSkinPainter)
        mPainter = painter
    End Sub

    Public Property CurrentDockPanel As DockPanel
End Class
