Option Strict Off
Option Explicit On
Option Compare Text

''' <summary>
''' Output Control: the output title and reference, where output goes after a run, how numbers
''' are shown, and the pipe and junction parameters the output tables show with their units, kept
''' in COMPDATA.OutputData.
''' </summary>
Friend Class OutputPreferenceForm

    ' The parameter of each entry of the two lists and the units it is shown in.
    Private mPipeIDs As New List(Of Integer), mPipeUnits As New List(Of String)
    Private mJctIDs As New List(Of Integer), mJctUnits As New List(Of String)

    Private Sub OutputPreferenceForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call CommonControls.SetFonts(Me)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        With COMPDATA.OutputData
            TXT_Title.Text = .Title
            TXT_Reference.Text = .OutputReference
            CHK_OutputToPrinter.Checked = (.OutputToPrinter = 1)
            CHK_OutputToFile.Checked = (.OutputToFile = 1)
            CHK_AutoTransfer.Checked = (.AutoTransfer = 1)
            NUM_Digits.Value = Math.Max(NUM_Digits.Minimum, Math.Min(NUM_Digits.Maximum, .Digits))
            CHK_Exponential.Checked = (.Exponential <> 0)
            CHK_WrapHeaders.Checked = (.WrapHeaders <> 0)
            CHK_DecAlign.Checked = (.DecAlign <> 0)
            LoadParams(LST_PipeParams, PipeOutputParams, .DisplayOrderPipe, .NumPipeParamsUsed, mPipeIDs, mPipeUnits)
            LoadParams(LST_JctParams, JctOutputParams, .DisplayOrderJct, .NumJctParamsUsed, mJctIDs, mJctUnits)
        End With
    End Sub

    ' The parameters this edition offers (a DisplayStatus of 0 or more, a name): those shown, checked and in
    ' their display order, then the others with their default units.
    Private Sub LoadParams(ByVal List As CheckedListBox, ByVal Params() As COutputParam, ByVal Order() As OutputDisplayStruct, ByVal NumUsed As Integer, ByVal IDs As List(Of Integer), ByVal UnitNames As List(Of String))
        Dim i As Integer
        For i = 1 To NumUsed
            IDs.Add(Order(i).ParamID)
            UnitNames.Add(Order(i).OutputDisplayUnits)
        Next i
        For i = 1 To UBound(Params)
            If Params(i) IsNot Nothing AndAlso Params(i).DisplayStatus >= 0 AndAlso Len(Params(i).OutputCtrlName) > 0 AndAlso Not IDs.Contains(i) Then
                IDs.Add(i)
                UnitNames.Add(If(Params(i).UsesUnits, UNITS.GetDefaultUnits(Params(i).UnitType, ParameterData.UnitSystem), "None"))
            End If
        Next i
        For i = 0 To IDs.Count - 1
            List.Items.Add(Params(IDs(i)).OutputCtrlName, i < NumUsed)
        Next i
    End Sub

    ' The units list offers the units of the parameter selected.
    Private Sub ShowUnits(ByVal List As CheckedListBox, ByVal Combo As ComboBox, ByVal Params() As COutputParam, ByVal IDs As List(Of Integer), ByVal UnitNames As List(Of String))
        Combo.Items.Clear()
        Combo.Enabled = List.SelectedIndex >= 0 AndAlso Params(IDs(List.SelectedIndex)).UsesUnits
        If Not Combo.Enabled Then Exit Sub
        ' The list's load selects the preferred units, which the units' handler keeps: the parameter's own are read first.
        Dim Kept As String = UnitNames(List.SelectedIndex)
        UNITS.LoadUnitsInList(Combo, Params(IDs(List.SelectedIndex)).UnitType)
        Combo.SelectedItem = Kept
    End Sub

    ' A click ticks or unticks a parameter on its check box only; on its name it selects it for its units.
    Private mClickOnName As Boolean

    Private Sub LST_Params_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles LST_PipeParams.MouseClick, LST_JctParams.MouseClick
        Dim List As CheckedListBox = CType(sender, CheckedListBox)
        mClickOnName = e.X > List.ItemHeight AndAlso List.IndexFromPoint(e.Location) >= 0
    End Sub

    Private Sub LST_Params_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs) Handles LST_PipeParams.ItemCheck, LST_JctParams.ItemCheck
        If mClickOnName Then e.NewValue = e.CurrentValue
        mClickOnName = False
    End Sub

    Private Sub LST_PipeParams_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LST_PipeParams.SelectedIndexChanged
        ShowUnits(LST_PipeParams, CMB_PipeUnits, PipeOutputParams, mPipeIDs, mPipeUnits)
    End Sub

    Private Sub LST_JctParams_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LST_JctParams.SelectedIndexChanged
        ShowUnits(LST_JctParams, CMB_JctUnits, JctOutputParams, mJctIDs, mJctUnits)
    End Sub

    Private Sub CMB_PipeUnits_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_PipeUnits.SelectedIndexChanged
        If LST_PipeParams.SelectedIndex >= 0 And CMB_PipeUnits.SelectedIndex >= 0 Then mPipeUnits(LST_PipeParams.SelectedIndex) = CMB_PipeUnits.Text
    End Sub

    Private Sub CMB_JctUnits_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_JctUnits.SelectedIndexChanged
        If LST_JctParams.SelectedIndex >= 0 And CMB_JctUnits.SelectedIndex >= 0 Then mJctUnits(LST_JctParams.SelectedIndex) = CMB_JctUnits.Text
    End Sub

    ' The checked parameters, in list order, become the table's display order.
    Private Sub KeepParams(ByVal List As CheckedListBox, ByVal Params() As COutputParam, ByVal IDs As List(Of Integer), ByVal UnitNames As List(Of String), ByRef Order() As OutputDisplayStruct, ByRef NumUsed As Integer)
        NumUsed = List.CheckedIndices.Count
        ReDim Order(NumUsed)
        Dim n As Integer = 0
        For Each i As Integer In List.CheckedIndices
            n = n + 1
            Order(n).ParamID = IDs(i)
            Order(n).OutputDisplayUnits = UnitNames(i)
        Next i
        OUTPUT.SetOutputParamDisplayStatus(Params, UBound(Params), Order, NumUsed)
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        With COMPDATA.OutputData
            .Title = TXT_Title.Text
            .OutputReference = TXT_Reference.Text
            .OutputToPrinter = If(CHK_OutputToPrinter.Checked, 1, 0)
            .OutputToFile = If(CHK_OutputToFile.Checked, 1, 0)
            .AutoTransfer = If(CHK_AutoTransfer.Checked, 1, 0)
            .Digits = CInt(NUM_Digits.Value)
            .Exponential = If(CHK_Exponential.Checked, 1, 0)
            .WrapHeaders = If(CHK_WrapHeaders.Checked, 1, 0)
            .DecAlign = If(CHK_DecAlign.Checked, 1, 0)
            KeepParams(LST_PipeParams, PipeOutputParams, mPipeIDs, mPipeUnits, .DisplayOrderPipe, .NumPipeParamsUsed)
            KeepParams(LST_JctParams, JctOutputParams, mJctIDs, mJctUnits, .DisplayOrderJct, .NumJctParamsUsed)
        End With
        ModelSavedFlag = False
        ' The output tables follow at once.
        If OutputData.IsThereOutput Then
            Call SolveMod.ViewResults(True, False)
            Call OUTPUT.ArrangeFormOutput()
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub BTN_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Cancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
