Option Strict Off
Option Explicit On
Option Compare Text

''' <summary>
''' The run check list: one line for each item of FORMMDI.CheckList_Status, checked when it is
''' complete. Double-clicking a line (or Open) opens the window that completes it.
''' </summary>
Public Class CheckListUC

    ' CheckList_Status index of each line.
    Private mFields() As Integer = {0, 2, 3, 8, 5, 4, 6, 7}
    Private mNames() As String = {"Specify Solution Control", "Specify System Properties", "Define All Pipes and Junctions", "Section Pipes", "Specify Transient Control", "Specify Optimization Control", "Specify Cost Settings", "Specify GSC Settings"}
    Private mLoading As Boolean
    ' CheckList_Status index of each line shown: a line shows while its status bar button does.
    Private mShown As New List(Of Integer)

    ' Reads the status of each item again.
    Public Sub SetupUCBeforeLoad()
        Dim i As Integer
        mLoading = True
        LST_CheckList.Items.Clear()
        mShown.Clear()
        For i = 0 To UBound(mFields)
            If FORMMDI.GetStatusBarIndex(mFields(i)).Available Then
                mShown.Add(mFields(i))
                LST_CheckList.Items.Add(mNames(i), FORMMDI.CheckList_Status(mFields(i)))
            End If
        Next i
        mLoading = False
        If FORMMDI.ModelReady Then
            LBL_Status.Text = "The model is ready to run."
        Else
            LBL_Status.Text = "Complete the unchecked items before running the model."
        End If
    End Sub

    Private Sub CheckListUC_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call CommonControls.SetFonts(Me)
        SetupUCBeforeLoad()
    End Sub

    ' The checks show the status only; the user cannot change them.
    Private Sub LST_CheckList_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles LST_CheckList.ItemCheck
        If Not mLoading Then e.NewValue = e.CurrentValue
    End Sub

    Private Sub OpenItem()
        If LST_CheckList.SelectedIndex < 0 Then Exit Sub
        Select Case mShown(LST_CheckList.SelectedIndex)
            Case 0
                FORMMDI.MNU_AnalysisSolution()
            Case 2
                FORMMDI.MNU_AnalysisFluid()
            Case 3
                ' A check list dialog is closed once the list of undefined objects is done; the
                ' one docked in the main window stays.
                Dim Owner As Form = Me.FindForm()
                FORMMDI.MNU_ViewUndefined(If(Owner IsNot Nothing AndAlso Owner.TopLevel, Owner, Nothing))
            Case 4, 6
                FORMMDI.MNU_AnalysisOptimization()
            Case 5
                FORMMDI.MNU_AnalysisTransientControl()
            Case 7
                FORMMDI.MNU_ViewGSCManager()
            Case 8
                FORMMDI.MNU_AnalysisSectionPipes()
        End Select
        If Not Me.IsDisposed Then SetupUCBeforeLoad()
    End Sub

    Private Sub LST_CheckList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LST_CheckList.DoubleClick
        OpenItem()
    End Sub

    Private Sub BTN_Open_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Open.Click
        OpenItem()
    End Sub
End Class
