Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class MDI_Form

    ' Set once the user has been told that every object is defined.
    Public AllObjectsDefined As Boolean

    ''' <summary>Asks whether to change the demo option: -1 (True) when the user agrees.</summary>
    Private Function ConfirmDemoForm() As Integer
        If MsgBox("Change the demo option of this installation?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, AFTAppName) = MsgBoxResult.Yes Then Return -1
        Return 0
    End Function

    ''' <summary>Shows the licence state; the demo option itself is set by the licence, not here.</summary>
    Private Sub ShowDemoForm()
        MsgBox(GetCopyProtectionText(ModuleEnum.ModuleNone), MsgBoxStyle.Information, AFTAppName)
    End Sub

    ''' <summary>How to order: the company's contact information.</summary>
    Private Sub ShowOrderForm()
        ShowSupportForm()
    End Sub

    Private Sub ShowSupportForm()
        Dim frm As New SupportForm
        frm.ShowDialog(Me)
        frm.Dispose()
    End Sub

    ''' <summary>The graph formatting window for the graph shown.</summary>
    Private Sub CustomizeGraph()
        If FORMGraphFormatting Is Nothing Then Exit Sub
        FORMGraphFormatting.reInit()
        FORMGraphFormatting.Show()
        FORMGraphFormatting.BringToFront()
    End Sub

    ''' <summary>Gives each pipe drawn with no length (both ends at one point) a short length so it can be seen and selected.</summary>
    Private Sub RemoveZeroPipeLineLength()
        Dim I As Integer
        For I = 1 To MaxPipeIndex
            If PipeObj(I) Is Nothing OrElse PipeObj(I).GoPipe Is Nothing Then Continue For
            With PipeObj(I).GoPipe.RealLink
                If .PointsCount < 2 Then Continue For
                Dim A As PointF = .GetPoint(0), B As PointF = .GetPoint(.PointsCount - 1)
                If A = B Then .SetPoint(.PointsCount - 1, New PointF(B.X + 20, B.Y))
            End With
        Next I
    End Sub

    ''' <summary>Writes a new, empty cost database: a text file with the cost sections' headings.</summary>
    Private Sub CostDBCreate()
        Dim FileNum As Integer
        Dim FieldID As Integer
        CMDialogSave.Title = "Create Cost Database"
        CMDialogSave.Filter = "Database Files (*.dat)|*.dat|All Files (*.*)|*.*"
        CMDialogSave.FileName = ""
        If CMDialogSave.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
        FileNum = FreeFile()
        FileOpen(FileNum, CMDialogSave.FileName, OpenMode.Output)
        For FieldID = 11 To 15
            PrintLine(FileNum, DatabaseObj(1).GetDBSectionHeader(FieldID, False))
            PrintLine(FileNum, "")
        Next FieldID
        FileClose(FileNum)
    End Sub

End Class
