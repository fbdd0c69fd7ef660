Option Strict Off
Option Explicit On
Option Compare Text

''' <summary>
''' Information list: a header, a list of lines and OK (or Yes/No/Cancel with a question).
''' </summary>
Friend Class InfoForm

    ' Help topic of the Help button; 0 when none is set.
    Public HelpTopic As Integer
    ' MsgBoxResult.Yes or MsgBoxResult.No; 0 when the user cancelled.
    Public ResponseYesorNo As Integer

    Public Sub New()
        InitializeComponent()
        ' Lines added with AFTListAdd are kept in the list's own item list and shown on load.
        LST_Info.BindStart()
        LBL_Question.Visible = False
        BTN_Yes.Visible = False
        BTN_No.Visible = False
        BTN_Cancel.Visible = False
    End Sub

    ' Prepares the form to show the lines already in LST_Info. Width and Height above 0 resize it.
    Public Sub ShowData(ByVal Width As Integer, ByVal Height As Integer, ByVal ShowPrint As Boolean)
        If Width > 0 Then Me.Width = Width
        If Height > 0 Then Me.Height = Height
        BTN_Print.Visible = ShowPrint
    End Sub

    ' Shows Lines(0) to Lines(NumLines) (unset lines skipped).
    Public Sub ShowDataWithArray(ByVal Width As Integer, ByVal Height As Integer, ByRef Lines() As String, ByVal NumLines As Integer, ByVal ShowPrint As Boolean, ByVal ClearFirst As Boolean)
        Dim i As Integer
        If ClearFirst Then LST_Info.Items.Clear()
        If Not Lines Is Nothing Then
            If NumLines > UBound(Lines) Then NumLines = UBound(Lines)
            For i = 0 To NumLines
                If Not Lines(i) Is Nothing Then LST_Info.Items.Add(Lines(i))
            Next i
        End If
        ShowData(Width, Height, ShowPrint)
    End Sub

    ' As ShowDataWithArray, with the question and Yes, No and Cancel in place of OK.
    Public Sub ShowYesNoCancelWithArray(ByRef Lines() As String, ByVal NumLines As Integer, ByVal ClearFirst As Boolean)
        ShowDataWithArray(0, 0, Lines, NumLines, False, ClearFirst)
        LBL_Question.Visible = True
        BTN_Yes.Visible = True
        BTN_No.Visible = True
        BTN_Cancel.Visible = True
        BTN_OK.Visible = False
        Me.CancelButton = BTN_Cancel
        ResponseYesorNo = 0
    End Sub

    ' Batch runs: the header and the lines go to the standard output instead of a dialog.
    Public Sub PrintFormToBatchLog(ByVal IncludeHeader As Boolean)
        MoveListedLines()
        If IncludeHeader Then
            Console.WriteLine(Me.Text)
            If LBL_Header.Text <> "" Then Console.WriteLine(LBL_Header.Text)
        End If
        For Each Item As Object In LST_Info.Items
            Console.WriteLine(CStr(Item))
        Next
    End Sub

    Private Sub MoveListedLines()
        For Each li As AFTListItem In LST_Info.AFTList
            LST_Info.Items.Add(li.Name)
        Next
        LST_Info.AFTList.Clear()
    End Sub

    Private Sub InfoForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call CommonControls.SetFonts(Me)
        MoveListedLines()
        BTN_Help.Enabled = HelpTopic > 0
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub BTN_Yes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Yes.Click
        ResponseYesorNo = MsgBoxResult.Yes
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
    End Sub

    Private Sub BTN_No_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_No.Click
        ResponseYesorNo = MsgBoxResult.No
        Me.DialogResult = System.Windows.Forms.DialogResult.No
    End Sub

    Private Sub BTN_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Cancel.Click
        ResponseYesorNo = 0
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ' Prints the header and the lines.
    Private Sub BTN_Print_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Print.Click
        LST_Info.AFTList.Clear()
        If LBL_Header.Text <> "" Then LST_Info.AFTList.Add(New AFTListItem(LBL_Header.Text, -1))
        For Each Item As Object In LST_Info.Items
            LST_Info.AFTList.Add(New AFTListItem(CStr(Item), -1))
        Next
        PrinterMod.PrintText(LST_Info)
        LST_Info.AFTList.Clear()
    End Sub

    Private Sub BTN_Help_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Help.Click
        Get_Help(HelpTopic)
    End Sub
End Class
