' Fills a contact dialog on load. One label gets fixed contact text, and a second gets distributor
' text. When the distributor text is empty, its labels are hidden and the form is shortened.
' Distributor text that begins with a web prefix is cut at its third line break before it is
' shown.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility.VB6

#Region "SupportForm Form Code"
#Region "Class Header"
#End Region
#Region "Class Varaibles "
#End Region
#Region "Class Data Members "

#End Region
Friend Class SupportForm
	Inherits System.Windows.Forms.Form
	
#Region "Button Click Functions "
	
	Private Sub BTN_Close_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Close.Click
		Me.Close()
	End Sub
	
#End Region
	
#Region "Key Down "
	
	Private Sub SupportForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		
		Dim KeyCode As Integer = eventArgs.KeyCode
		' KeyData keeps its modifier flags above the low 16 bits, so dividing by &H10000 gives 1
		' for Shift, 2 for Ctrl and 4 for Alt; Ctrl+K gives 2.
		Dim Shift As Integer = eventArgs.KeyData \ &H10000
		
		If Shift = 2 And (KeyCode = System.Windows.Forms.Keys.K Or KeyCode = 107) Then
			
			
			
		End If
		
	End Sub
	
#End Region
#Region "Form Load "
	
	Private Sub SupportForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim tstr As String
		Dim i As Integer
		
		Call CommonControls.SetFonts(Me)
		
		LBL_RENVEVIA.Text = Get_RENVEVIAText
		tstr = Get_DistributorText
		
		If Len(tstr) = 0 Then
			LBL_2.Visible = False
			LBL_Dist.Visible = False
			
			' The layout is computed in twips. The button sits 165 twips below the bottom of the
			' contact label, and the form ends 480 twips below the button.
			BTN_Close.Top = TwipsToPixelsY(PixelsToTwipsY(LBL_RENVEVIA.Top) + PixelsToTwipsY(LBL_RENVEVIA.Height) + 165)
			Me.Height = TwipsToPixelsY(PixelsToTwipsY(BTN_Close.Top) + PixelsToTwipsY(BTN_Close.Height) + 480)
			
		Else
			If Microsoft.VisualBasic.Left(tstr, 7) = "http://" Then
				i = GetPosOfNthCharacter(tstr, vbCrLf, 3)
				' Adding 2 moves past the two-character vbCrLf; a result of zero is left
				' unchanged.
				If i > 0 Then i = i + 2
				If i < Len(tstr) Then
					tstr = RightX(tstr, i - 1)
				End If
			End If
			LBL_Dist.Text = tstr
		End If
	End Sub
	
	Private Function Get_RENVEVIAText() As String
		Dim tstr As String
		
		tstr = "Contoso Hydraulics Corporation" & vbCrLf
		tstr = tstr & vbCrLf
		tstr = tstr & "Internet: www.contoso.example, sales@contoso.example, support@contoso.example" & vbCrLf
		tstr = tstr & vbCrLf
		tstr = tstr & "Phone: (555) 010-1000, Fax: (555) 010-1001" & vbCrLf
		tstr = tstr & vbCrLf
		tstr = tstr & "Mail: Contoso Hydraulics Corporation" & vbCrLf
		tstr = tstr & "         100 Example Street, Suite 1" & vbCrLf
		tstr = tstr & "         Sampletown, ST 00000 USA" & vbCrLf
		
		Get_RENVEVIAText = tstr
	End Function
	
	Private Sub SupportForm_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		
	End Sub
#End Region
End Class
#End Region
