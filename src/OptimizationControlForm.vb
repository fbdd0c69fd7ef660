Option Strict Off
Option Explicit On
Option Compare Text

''' <summary>
''' Optimization Control: the sizing method and goal (OptimizationData) on the first tab and the
''' cost settings on the second. ShowOptimization and ShowCST open it on the matching tab.
''' </summary>
Friend Class OptimizationControlForm

    Private Const NumMethods As Integer = 9

    Public Sub ShowOptimization(ByVal Owner As System.Windows.Forms.IWin32Window)
        TAB_Control.SelectedTab = TAB_Optimization
        Me.ShowDialog(Owner)
    End Sub

    ' Opens on the cost settings; FromMenu is True when the user asked for it.
    Public Sub ShowCST(ByVal Owner As System.Windows.Forms.IWin32Window, ByVal FromMenu As Boolean)
        TAB_Control.SelectedTab = TAB_Cost
        Me.ShowDialog(Owner)
    End Sub

    Private Sub OptimizationControlForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        Call CommonControls.SetFonts(Me)
        ' Sizing settings belong to the APS and ANS modules: without either only the cost settings are offered.
        If Not (APSEnabled Or ANSEnabled) Then TAB_Control.TabPages.Remove(TAB_Optimization)
        For i = 1 To NumMethods
            CMB_Method.Items.Add(GetOptimizationMethodText(i, i = 1))
        Next i
        CMB_CostSetting.Items.AddRange(New Object() {"Initial Cost", "Initial Cost (Show Energy)", "Recurring Cost", "Recurring Cost With Limit"})
        CMB_CommonSize.Items.AddRange(New Object() {"All Pipes The Same Size", "Each Pipe Sized Separately", "Custom Size Groups"})
        With OptimizationData
            CMB_Method.SelectedIndex = If(.Method >= 1 And .Method <= NumMethods, .Method - 1, 0)
            OPT_Minimize.Checked = (.MinMaxFlag = 0)
            OPT_Maximize.Checked = (.MinMaxFlag <> 0)
            CMB_CommonSize.SelectedIndex = If(.CommonSizeGroupType >= 0 And .CommonSizeGroupType <= 2, .CommonSizeGroupType, 0)
            CMB_CostSetting.SelectedIndex = If(.CostSettingType >= 0 And .CostSettingType <= 3, .CostSettingType, 0)
        End With
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        Dim UserCancel As Boolean
        ' New settings make any output out of date.
        Call ClearOutputWindows(False, True, True, UserCancel, False)
        If UserCancel Then Exit Sub
        With OptimizationData
            .Method = CMB_Method.SelectedIndex + 1
            .MinMaxFlag = If(OPT_Maximize.Checked, 1, 0)
            .CommonSizeGroupType = CType(CMB_CommonSize.SelectedIndex, comsizegroupEnum)
            .CostSettingType = CType(CMB_CostSetting.SelectedIndex, costsettingtypeEnum)
        End With
        FORMMDI(4) = True
        FORMMDI(6) = True
        ModelSavedFlag = False
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub BTN_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Cancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
