' Defines a skin paint style named MyScheme. After the base creates its painters, it swaps in a
' MyDockElementsSkinPainter, and the custom caption painting starts from there.
Imports DevExpress.XtraBars.Styles
Imports DevExpress.XtraBars.Docking

Public Class MyPaintStyle
	Inherits SkinBarManagerPaintStyle

	Public Sub New(ByVal collection As BarManagerPaintStyleCollection)
		MyBase.New(collection)

	End Sub
	Public Overrides ReadOnly Property Name As String
		Get
			Return "MyScheme"
		End Get
	End Property

	Protected Overrides Sub CreatePainters()

		MyBase.CreatePainters()
		fElementsPainter = New MyDockElementsSkinPainter(Me)

	End Sub
End Class
