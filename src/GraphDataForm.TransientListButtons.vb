Option Compare Text

Imports System.IO
Imports System.Math

Partial Friend Class GraphDataForm
    Inherits System.Windows.Forms.Form
#Region "GraphDataForm_VBStuff"


#Region " Windows Form Designer generated code "


#Region " Properties"


    Public WithEvents lbl_PFAPressureUnits As System.Windows.Forms.Label
    Public WithEvents lbl_PFAPipeStationExisting As System.Windows.Forms.Label
    Public WithEvents lbl_PFAPipeStationSelected As System.Windows.Forms.Label
    Public WithEvents pnl_PFAPipeStationSelect As System.Windows.Forms.Panel
    Public WithEvents tvw_PFAPipeStationSelect As System.Windows.Forms.TreeView
    Public WithEvents btn_PFAPipeStationSelectRemoveAll As System.Windows.Forms.Button
    Public WithEvents btn_PFAPipeStationSelectRemove As System.Windows.Forms.Button
    Public WithEvents btn_PFAPipeStationSelectAdd As System.Windows.Forms.Button
    Public WithEvents lst_PFAPipeStationSelected As AFTListBox
    Public WithEvents cmb_PFAFlowUnits As AFTComboBox
    Public WithEvents lbl_PFAFlowUnits As System.Windows.Forms.Label
    Public WithEvents btn_PFAPipeStationSelectAddAll As System.Windows.Forms.Button

    Public WithEvents btn_PFA_Group As System.Windows.Forms.Button
    Public WithEvents chk_PVSShowPumpCurveAtFullSpeed As System.Windows.Forms.CheckBox
    Public WithEvents lbl_PVSShowPumpCurveAtFullSpeed As System.Windows.Forms.Label
    Public WithEvents chk_PVSShowUnCorrectedCurves As System.Windows.Forms.CheckBox
    Public WithEvents lbl_PVSPumpPipingLosses As System.Windows.Forms.Label
    Public WithEvents chk_PVSSowPumpPipingLosses As System.Windows.Forms.CheckBox
    Public WithEvents chk_PVSShowAOR As System.Windows.Forms.CheckBox
    Public WithEvents chk_PVSShowPOR As System.Windows.Forms.CheckBox
    Public WithEvents lbl_PVSPORAOR As System.Windows.Forms.Label
    Public WithEvents lbl_PvSShowCompositePumpCurves As System.Windows.Forms.Label
#End Region

#Region "Other Stuff"

    Friend Property GraphDataLoaded As Boolean

    Friend Property FormUsageType As formusageEnum
        Get
            Return mFormUsageType
        End Get
        Set(ByVal value As formusageEnum)
            mFormUsageType = value
        End Set
    End Property

    Friend Property DataGraphSet As CGraphSet
#End Region


#End Region

    Public Function MsgBoxtoErrorMsg(ByVal msg As String, Optional ByVal dummy As Object = Nothing, Optional ByVal dummy2 As Object = Nothing) As Object
        FORMGraph.ErrorMessages.Add(msg)
    End Function

    Private Sub Show_ProfileSteady(ByRef ErrorFlag As Boolean)
    End Sub

    Private Sub Show_ProfileSteadyGroups(ByRef ErrorFlag As Boolean)
    End Sub


    Private Sub Show_ProfileOnPathSteady(ByRef ErrorFlag As Boolean)
    End Sub


    Private Sub BTN_AddJunction_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btn_TransientJunctionsAddJunction.Click
        If lst_TransientJunctionsSelect.SelectedIndex >= 0 Then
            Dim JctIndex As Integer, ListItem As String
            ' The item's Value is the junction Number that LoadJctsIntoTree stored, and
            ' JctIndexFromTag turns it into an index into JctObj. The -1 placeholder rows cannot
            ' reach this line, because the Add button is disabled whenever they are loaded.
            JctIndex = JctIndexFromTag(CInt(lst_TransientJunctionsSelect.SelectedItem.Value))
            ListItem = JctObj(JctIndex).NumberAndName(True, 1, False)
            ' A junction that is already listed (matched by its display text) is only reselected.
            ' In that case no dirty flag is set and ValidateMe is not called.
            If ItemIsInList(lst_TransientJunctions, ListItem) Then
                lst_TransientJunctions.AFTListSetSelectedItem((ListItem))
            Else
                ' When ListHasDifferentJctType reports true, every existing entry is cleared
                ' before the add, so the list then holds only the new junction. The graph title is
                ' flagged for rebuild because of that.
                If ListHasDifferentJctType(lst_TransientJunctions, JctIndex) Then
                    lst_TransientJunctions.AFTList.Clear()
                    DirtyGraphTitle = True
                End If
                ' The display text comes from NumberAndName, while the stored value is the
                ' junction Number. The duplicate check above uses the text, not this value.
                lst_TransientJunctions.AFTListAdd(ListItem, JctObj(JctIndex).Number)
                DirtyLegend = True
                lst_TransientJunctionsSelect.SelectedIndex = -1
                btn_TransientJunctionsRemoveJunction.Enabled = True
                ' After the list changes, the parameter boxes are reloaded for junction transient
                ' data. Each parameter combo is then reset to its first entry, but only when it
                ' has at least one item.
                LoadParameterListBoxes(formusageEnum.formusageTransientWHJctData)
                If cmb_TransientJunctionsParameter.Items.Count > 0 Then cmb_TransientJunctionsParameter.SelectedIndex = 0
                If cmb_TransientJunctionsParameterY2.Items.Count > 0 Then cmb_TransientJunctionsParameterY2.SelectedIndex = 0
                ' The set is marked dirty before ValidateMe runs, so validation sees the updated
                ' junction list.
                DirtySet = True
                ValidateMe()
            End If
        End If
    End Sub

    Private Sub LoadParameterListBoxes(Optional ByRef LoadType As formusageEnum = formusageEnum.formusageAll)
    End Sub


    ''' <summary>
    ''' Fills the junction source list, in the order SortedObjects gives, with each junction whose
    ''' TransientOutput flag is set. Each row's value is the junction Number, which
    ''' BTN_AddJunction_Click later reads back.
    ''' </summary>
    Private Sub LoadJctsIntoTree()
        'Add the junctions for which Transient output was generated
        Dim JctIndex, i As Integer
        Dim SortedJctsList(1) As Integer
        ' The loop reads positions 1 through MaxJctIndex of SortedJctsList as junction indices in
        ' sorted order, as SortedObjects fills them.
        SortedObjects(COMPDATA.objtypesEnum.objtypeJct, CommonSort.sortsetEnum.sortsetAll, MaxJctIndex, SortedJctsList, 0)
        lst_TransientJunctionsSelect.AFTList.Clear()
        With lst_TransientJunctionsSelect
            For i = 1 To MaxJctIndex
                JctIndex = SortedJctsList(i)
                If JctObj(JctIndex).TransientOutput Then
                    .AFTListAdd(JctObj(JctIndex).NumberAndName(True, 1, False), JctObj(JctIndex).Number)
                End If
            Next
            'add a message if no junctions had transient save data
            If .Items.Count = 0 Then
                .AFTListAdd("No junction data saved.", -1)
                .AFTListAdd("  (See Transient Control window)", -1)
                btn_TransientJunctionsAddJunction.Enabled = False
            End If
        End With
    End Sub

    Private Sub LoadPipeSectionsIntoPFATree()
    End Sub

    Private Sub LoadPipeSectionsIntoTree()
    End Sub

    Private Sub BTN_AddPipe_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btn_TransientPipeSelectAddPipe.Click
        ' The Remove button is enabled after every call, whether AddNode added a row, reselected
        ' an existing one or exited early.
        AddNode(TVW_TransientPipeSelect.SelectedNode, lst_TransientPipeSections)
        btn_TransientPipeSelectRemovePipe.Enabled = True
        ValidateMe()
    End Sub

    ''' <summary>
    ''' Decodes a pipe tree node's Tag. The first two characters give the station kind, and the six
    ''' characters from position 3 give the pipe index. Example: a "pe" tag for a pipe with 10
    ''' sections stores -10 under the label "P" + pipe Number + tab + "Outlet".
    ''' </summary>
    Public Sub AddNode(ByVal node As TreeNode, ByVal list As AFTListBox)
        If node Is Nothing Then Exit Sub
        Dim ListItem As String
        Dim PipeIndex As Integer
        ' CInt throws InvalidCastException if those six characters are not numeric, so every
        ' accepted tag must carry the index in that position.
        PipeIndex = CInt(Mid(node.Tag, 3, 6))
        Dim PipeStation As Integer
        Dim StationDesc As String
        Select Case Strings.Left(node.Tag, 2)
            Case "pi"
                ' The inlet is stored as station 0.
                PipeStation = 0
                StationDesc = "Inlet"
            Case "pe"
                ' The outlet is stored as the negative section count. A "po" node at station
                ' NSections is stored as a positive value, so the two entries never share a value.
                PipeStation = -PipeObj(PipeIndex).NSections
                StationDesc = "Outlet"
            Case "po"
                ' For interior stations the number comes from RightX(node.Tag, 9). Tags of nine
                ' characters or fewer are ignored, and so are tags with an unknown two-character
                ' prefix.
                If Len(node.Tag) > 9 Then
                    PipeStation = RightX(node.Tag, 9)
                    StationDesc = ToSTR(PipeStation)
                    ' Only in the lst_PFAPipeStationSelected list are stations 0 and NSections
                    ' labelled Inlet and Outlet. Other lists show the plain number, and the stored
                    ' value stays positive in every case.
                    If list Is lst_PFAPipeStationSelected Then
                        If PipeStation = 0 Then
                            StationDesc = "Inlet"
                        ElseIf PipeStation = PipeObj(PipeIndex).NSections Then
                            StationDesc = "Outlet"
                        End If
                    End If
                Else : Exit Sub
                End If
            Case Else : Exit Sub
        End Select
        ' The label uses the pipe Number, not the array index. The duplicate check compares this
        ' text, so adding the same station again only reselects it.
        ListItem = "P" & ToSTR(PipeObj(PipeIndex).Number) & vbTab & StationDesc
        If Not ItemIsInList(list, ListItem) Then
            list.AFTListAdd(ListItem, PipeStation)
            DirtyLegend = True
        End If
        ' Unlike the junction add, the item is selected and DirtySet is raised even when the entry
        ' was already present. Only a new row sets DirtyLegend.
        list.AFTListSetSelectedItem((ListItem))
        DirtySet = True
    End Sub

    'Wrap up the set data
    Private Sub BTN_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' The form set is saved first, then the transient output file is closed, and only after
        ' that does the dialog return Cancel and close.
        SaveFormSet()
        TransOutFile.CloseFile(False)
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub BTN_ClearJunctions_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btn_TransientJunctionsClearJunctions.Click
        ' Emptying the list leaves nothing to remove, so the Remove button is disabled.
        ' DirtyLegend is not set here, unlike in the single add and remove handlers.
        lst_TransientJunctions.AFTList.Clear()
        btn_TransientJunctionsRemoveJunction.Enabled = False
        DirtySet = True
        ValidateMe()
    End Sub

    Private Sub BTN_ClearPipes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btn_TransientPipeSelectClearPipes.Click
        ' This mirrors the junction clear for the pipe station list: the Remove button is
        ' disabled, and the set is marked dirty before validation.
        lst_TransientPipeSections.AFTList.Clear()
        btn_TransientPipeSelectRemovePipe.Enabled = False
        DirtySet = True
        ValidateMe()
    End Sub


    Private Sub BTN_ForceDefault_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btn_ForcesComponentsDefault.Click
    End Sub

    ''' <summary>
    ''' Maps a chooser index onto a ListSelect code. Indexes 0, 1 and 2 become -1, 0 and 1. Index 3
    ''' becomes 2, or 3 when IsJctListBox is True. Index 4, or any other value, selects nothing.
    ''' </summary>
    Private Sub SelectList(ByRef Index As Integer, ByRef List1 As AFTCheckedListBox, Optional ByRef IsJctListBox As Boolean = False)
        Select Case Index
            Case 0
                ListSelect(-1, List1, False)
            Case 1
                ListSelect(0, List1, False)
            Case 2
                ListSelect(1, List1, False)
            Case 3
                If Not IsJctListBox Then
                    ListSelect(2, List1, False)
                Else
                    ListSelect(3, List1, False)
                End If
            Case 4
        End Select
    End Sub
    Private Sub BTN_IncludeFriction_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    End Sub

    Private Sub BTN_Info_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim InfoStr As String
        ' The help text is chosen from the backing field mFormUsageType, which the FormUsageType
        ' property reads and writes. A usage type with no case here leaves InfoStr unassigned
        ' before MsgBox.
        Select Case mFormUsageType
            Case formusageEnum.formusagePumpSystemCurve
                InfoStr = "Pump curves are plotted against System Resistance curves " _
                & "for single pumps or groups of pumps. To Create the system " _
                & "curve, the pump flow rate is varied over the specified " _
                & "range by treating it as a fixed flow pump. The same limitations " _
                & "therefore exist as if the user modeled the pump as a fixed flow. " _
                & "Specifically , there must be sufficient reference pressures. " _
                & "See Help for more information."
            Case formusageEnum.formusageGraphSystemCurve
                InfoStr = "System curves for a single junction connected to a single pipe. To " _
                & "create the system curve, the selected junction flow rate is varied " _
                & "over the specified range. See Help for more information."
            Case formusageEnum.formusageTransientWHPipeData
                InfoStr = "Plots the data for selected pipe stations as it varies " _
                & "with time. Select the pipe stations you want to plot and add them to the list. "
                ' For the pipe, junction, time-series and force usages, a second sentence is
                ' appended naming the window where the offered items are defined.
                InfoStr = InfoStr & " The pipe stations available are those selected in the Transient Control window."
            Case formusageEnum.formusageTransientWHJctData
                InfoStr = "Plots the data for a selected junction as it varies with time. " _
                & "Select the junction you want to plot and add it to the list."
                InfoStr = InfoStr & " The junctions available are those selected in the Transient Control window."
            Case formusageEnum.formusageGraphProfile
                InfoStr = "The flow path is specified by selecting the pipes that comprise " _
                & "the path. The path must be continuous. Multiple parameters " _
                & "can be plotted together if parameters are of same type (e.g., " _
                & "all pressures). Results are plotted against flow length."
            Case formusageEnum.formusageGraphGradeline
                InfoStr = "The EGL, HGL and elevation profiles are plotted along a flow path. " _
                & "The flow path is specified by selecting the pipes that comprise " _
                & "the path. The path must be continuous. Results are plotted against flow length."
            Case formusageEnum.formusageGraphSolutions
                InfoStr = "Choose the specific pipes or junctions of interest then select " _
                & "which parameters to graph. Multiple parameters can be plotted " _
                & "together if parameters are of same type (e.g., all pressures). " _
                & "Results are plotted against pipe or junction number."
            Case formusageEnum.formusageTransientXTSData
                InfoStr = "Plots the data for a selected pipe or junction parameter as it varies " _
                & "with time. Select the pipes or junctions you want to plot and add it to the list."
                InfoStr = InfoStr & " The junctions available are those selected in the Transient Control window."
            Case formusageEnum.formusageGraphSlurrySystemCurve
                InfoStr = "Plots the system curve for a slurry in a single path of pipes. " _
                & "See Help for more information."
            Case formusageEnum.formusageTransientWHForceData
                InfoStr = "Plots the force data for selected force sets as they vary " _
                & "with time. Select the force sets you want to plot from the list. "
                InfoStr = InfoStr & " The force sets available are those defined in the Transient Control window."
        End Select
        MsgBox(InfoStr, MsgBoxStyle.Information, AFTAppName)
    End Sub

    Private Sub BTN_RemoveJunction_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btn_TransientJunctionsRemoveJunction.Click
        With lst_TransientJunctions
            ' Only a selected entry is removed, and only then is the legend marked dirty. DirtySet
            ' and ValidateMe still run when nothing was selected.
            If .SelectedIndex >= 0 Then
                .AFTList.Remove(.SelectedItem)
                DirtyLegend = True
            End If
            ' The selection is checked again after the removal. The Remove button stays enabled
            ' only while the list still reports a selected item, so removing the last entry, or
            ' having no selection, disables it.
            If .SelectedIndex < 0 Then
                btn_TransientJunctionsRemoveJunction.Enabled = False
            End If
            DirtySet = True
            ValidateMe()
        End With
    End Sub
#End Region
End Class
