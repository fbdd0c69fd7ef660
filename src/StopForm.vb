Option Strict Off
Option Explicit On

#Region "Stop Form Code"
#Region "Stop Form "

#End Region
#Region "Description"


#End Region
#Region "Class Variables "
#End Region
Friend Class StopForm
	Inherits System.Windows.Forms.Form
	
#Region "Button Click Functions "
	
	Private Sub BTN_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_OK.Click
		Me.Close()
	End Sub
	
#End Region
#Region "Form Load "
	
	Private Sub StopForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Call CommonControls.SetFonts(Me)
		
		' Built at load so the message uses RENVEVIAAppName, not the designer text.
		LBL_Message.Text = "Cannot run " & AFTAppName & _
		" without a valid software token or hardware key attached to an LPT port. Contact technical support for help."
		
		
		' Make sure that you can see the Mouse cursor
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
		' Only Location is applied, so the zero size is ignored and the form moves to the screen's
		' top-left corner.
		SetBounds(0, 0, 0, 0, System.Windows.Forms.BoundsSpecified.Location)
		
		
	End Sub
	
#End Region
End Class
#End Region
