' Selection tool that passes a click to the standard GoToolSelecting selection only when neither
' Ctrl nor Shift is held; with either key down, DoSelect changes nothing. Start and Stop simply
' run the base behavior.
Option Explicit On

Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports Northwoods.Go


<Serializable()> _
Public Class AFTSelectingTool
	Inherits GoToolSelecting

#Region "Constructors"
	Public Sub New(ByVal v As GoView)
		MyBase.New(v)

	End Sub
#End Region


	Public Overrides Sub Start()
		MyBase.Start()
	End Sub

	Public Overrides Sub [Stop]()
		MyBase.Stop()
	End Sub

	Public Overrides Sub DoSelect(ByVal evt As GoInputEventArgs)
		Dim obj As GoObject = Me.View.PickObject(True, False, evt.DocPoint, True)
		If evt.Control Or evt.Shift Then
			'If CTRL or SHIFT is held down DON'T SELECT

		Else
			MyBase.DoSelect(evt)
		End If
	End Sub



End Class
