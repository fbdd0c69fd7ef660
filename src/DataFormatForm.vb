' Shows a preview of a data file and records how the user wants it split into fields. A caller
' passes a file path and a description to ShowResistanceFormat or ShowPumpFormat, which behave
' identically. The checkbox and the three option buttons write the public IgnoreFirstLine and
' Separator fields, and the caller reads these after the dialog closes. Load resets both fields to
' False and comma.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Class DataFormatForm
	Inherits System.Windows.Forms.Form
	Public IgnoreFirstLine As Boolean
	''' <summary>
	''' Separator code: 0 comma, 1 space, 2 tab, as set by the option-button handlers below.
	''' </summary>
	Public Separator As Integer
	
	Private Sub DataFormatForm_KeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		Dim KeyCode As Integer = eventArgs.KeyCode
		Dim Shift As Integer = eventArgs.KeyData \ &H10000
		If eventArgs.Modifiers = System.Windows.Forms.Keys.Control And eventArgs.KeyCode = System.Windows.Forms.Keys.K Then
			
		End If
		
	End Sub
	
	Private Sub BTN_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Cancel.Click
		' DialogResult is set before Close so that the caller can tell Cancel from OK.
		Me.DialogResult = Windows.Forms.DialogResult.Cancel
		Me.Close()
	End Sub
	
	Private Sub BTN_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_OK.Click
		Me.DialogResult = Windows.Forms.DialogResult.OK
		Me.Close()
	End Sub
	
	Private Sub CHK_IgnoreFirstLine_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_IgnoreFirstLine.CheckStateChanged
		' The check state passes through its integer value and then a string before it becomes the
		' Boolean.
		IgnoreFirstLine = CBoolean(ToSTR(CInt(CHK_IgnoreFirstLine.CheckState)))
	End Sub
	
	Sub ShowResistanceFormat(ByRef FileName As String, ByRef FormatText As String)
		Dim SaveCursor As System.Windows.Forms.Cursor
		
		SaveCursor = System.Windows.Forms.Cursor.Current
		' Sets the default cursor while the file loads, then restores the previous one afterwards.
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
		LoadFileIntoList(FileName)
		LBL_Contents.Text = "Contents: " & FormatText
		
		System.Windows.Forms.Cursor.Current = SaveCursor
	End Sub
	
	Sub ShowPumpFormat(ByRef FileName As String, ByRef FormatText As String)
		Dim SaveCursor As System.Windows.Forms.Cursor
		
		SaveCursor = System.Windows.Forms.Cursor.Current
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
		LoadFileIntoList(FileName)
		LBL_Contents.Text = "Contents: " & FormatText
		
		System.Windows.Forms.Cursor.Current = SaveCursor
	End Sub
	
	Private Sub LoadFileIntoList(ByRef FileName As String)
		Dim i As Integer
		Dim temp_string As String
		Dim InsertFileNum As Integer
		
		Me.ForeColor = System.Drawing.SystemColors.WindowText
		InsertFileNum = FreeFile
		' The file is opened shared for input under a free file number and closed after the loop.
		FileOpen(InsertFileNum, FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
		
		i = 0
		LST_FileContents.BindStart()
		' The test runs before i increments, so with MaxDataPointsInTables = 10 up to 12 lines are
		' read. An empty file adds nothing.
		Do Until (i > GeneralPref.MaxDataPointsInTables + 1) Or (EOF(InsertFileNum))
			i = i + 1
			temp_string = LineInput(InsertFileNum)
			LST_FileContents.AFTListAdd(temp_string, -1)
		Loop 
		LST_FileContents.BindEnd()
		
		FileClose(InsertFileNum)
		
	End Sub
	
	Private Sub DataFormatForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
		SetFonts(Me)
		Me.ForeColor = System.Drawing.SystemColors.WindowText
		IgnoreFirstLine = False
		Separator = 0
	End Sub
	
	Private Sub OPT_Separator_Comma_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Separator_Comma.CheckedChanged
		Separator = 0
	End Sub
	
	Private Sub OPT_Separator_Space_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Separator_Space.CheckedChanged
		Separator = 1
	End Sub
	
	Private Sub OPT_Separator_Tab_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Separator_Tab.CheckedChanged
		Separator = 2
	End Sub
End Class
