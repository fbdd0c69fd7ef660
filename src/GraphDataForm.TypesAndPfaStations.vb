' Drives the PFA pipe and station selection panel and the pump-versus-system display options of
' the graph data form. Picking a tree node sets the add buttons by the node's tag and level. The
' add, add-all and remove buttons move entries between the tree and the selected list through
' AddNode and the list's AFTList, then mark the set or legend dirty and call ValidateMe. The pump
' helpers map junction tags to PumpData slots and pump junction indexes to PumpStationInfo
' positions. ShowOrHidePVSControls makes each display option's visibility follow its Enabled
' state. Option Compare Text makes the string tests on node tags case-insensitive, so "PX" is
' handled like "px".
Option Compare Text
Option Strict Off
Option Explicit On
Partial Friend Class GraphDataForm
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Members count up from 0 by default. formusagePFA is 10, formusageGraphMax aliases it as 10,
    ''' and formusageAll continues from the alias as 11.
    ''' </summary>
    Friend Enum formusageEnum
        formusagePumpSystemCurve
        formusageGraphSystemCurve
        formusageTransientWHPipeData
        formusageTransientWHJctData
        formusageGraphProfile
        formusageGraphGradeline
        formusageGraphSolutions
        formusageTransientXTSData
        formusageGraphSlurrySystemCurve
        formusageTransientWHForceData
        formusagePFA
        formusageGraphMax = formusagePFA
        formusageAll
    End Enum
    ''' <summary>
    ''' All fields are strings except FlowEndOfCurve, so a Number here is compared with integer tags
    ''' through Option Strict Off conversion.
    ''' </summary>
    Private Structure JctInfo
        Dim Number As String
        Dim JctName As String 'Not used in this version
        Dim Flow As String
        Dim FlowUnits As String
        Dim ListString As String
        Dim FlowEndOfCurve As Single
        Dim GroupSelected As String
    End Structure
    Private Structure InternalPipeResultsInfo
        Dim Description As String
        Dim InletPipeOutputType As Integer
        Dim OutletPipeOutputType As Integer
    End Structure
    ''' <summary>
    ''' The numbering starts at 0 explicitly, so grdForceSetGraphColMax equals
    ''' grdForceSetGraphColAmbientPressure (9), and the grid has Max + 1 = 10 columns.
    ''' </summary>
    Private Enum grdForceSetGraphColEnum
        'Datapoint colummns
        grdForceSetGraphPlot = 0
        grdForceSetGraphPairDescription
        grdForceSetGraphColNodeType
        grdForceSetGraphColFromPipe
        grdForceSetGraphColFromLength
        grdForceSetGraphColFromStation
        grdForceSetGraphColToPipe
        grdForceSetGraphColToLength
        grdForceSetGraphColToStation
        grdForceSetGraphColAmbientPressure
        grdForceSetGraphColMax = grdForceSetGraphColAmbientPressure
    End Enum

    ''' <summary>
    ''' Clears the list selection first, so the remove button and validation are no longer tied to
    ''' an older pick in the selected list once a tree node is chosen.
    ''' </summary>
    Private Sub tvw_PFAPipeStationSelect_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvw_PFAPipeStationSelect.AfterSelect

        lst_PFAPipeStationSelected.SelectedIndex = -1

        'Disable the add button for transient result nodes. 
        If Strings.Left(e.Node.Tag, 2) = "px" Then
            btn_PFAPipeStationSelectAdd.Enabled = False
            'Or for pump station nodes WITHOUT transient results
        ElseIf Strings.Left(e.Node.Tag, 2) = "po" And Len(e.Node.Tag) <= 6 Then
            ' A "po" tag of six characters or fewer turns the add button off. Longer "po" tags and
            ' all other tags, except "px", turn it on. A "px" tag turns this button off as well.
            btn_PFAPipeStationSelectAdd.Enabled = False
        Else
            btn_PFAPipeStationSelectAdd.Enabled = True
        End If

        'Enable or disable the add all button as well.
        If tvw_PFAPipeStationSelect.SelectedNode Is Nothing Then
            btn_PFAPipeStationSelectAddAll.Enabled = False
        ElseIf tvw_PFAPipeStationSelect.SelectedNode.Level = 0 Then
            btn_PFAPipeStationSelectAddAll.Enabled = True
        Else
            btn_PFAPipeStationSelectAddAll.Enabled = False
        End If
    End Sub
    Private Sub tvw_PFAPipeStationSelect_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvw_PFAPipeStationSelect.DoubleClick

    End Sub
    Private Sub tvw_PFAPipeStationSelect_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvw_PFAPipeStationSelect.NodeMouseDoubleClick
        ' The add handler ignores its sender, so passing the transient pipe button here does not
        ' change what is added. The currently selected tree node is still what gets added.
        btn_PFAPipeStationSelectAdd_Click(btn_TransientPipeSelectAddPipe, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' Adds whichever tree node is selected. The remove button is enabled at once because the list
    ''' now holds at least one entry.
    ''' </summary>
    Private Sub btn_PFAPipeStationSelectAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_PFAPipeStationSelectAdd.Click

        ' add item to list
        AddNode(tvw_PFAPipeStationSelect.SelectedNode, lst_PFAPipeStationSelected)

        ' enable remove button
        btn_PFAPipeStationSelectRemove.Enabled = True
        ValidateMe()
    End Sub
    Private Sub lst_PFAPipeStationSelected_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lst_PFAPipeStationSelected.SelectedIndexChanged
        ' enable or disable remove button
        If lst_PFAPipeStationSelected.SelectedIndex >= 0 Then
            btn_PFAPipeStationSelectRemove.Enabled = True
        Else
            btn_PFAPipeStationSelectRemove.Enabled = False
        End If
        ValidateMe()
    End Sub
    ''' <summary>
    ''' Removes the selected entry, marks the legend dirty, then checks the selection again. If the
    ''' list has no selection after the removal, the remove button is turned off.
    ''' </summary>
    Private Sub btn_PFAPipeStationSelectRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_PFAPipeStationSelectRemove.Click
        With lst_PFAPipeStationSelected

            If .SelectedIndex >= 0 Then
                .AFTList.Remove(CType(.SelectedItem, AFTListItem))
                DirtyLegend = True
            End If

            If .SelectedIndex < 0 Then
                btn_PFAPipeStationSelectRemove.Enabled = False
            End If

        End With
        ValidateMe()
        ' DirtySet is set even when nothing was selected and nothing was removed.
        DirtySet = True

    End Sub
    ''' <summary>
    ''' Empties the whole selected list and marks both the legend and the set dirty. The remove-all
    ''' button's own state is not changed here.
    ''' </summary>
    Private Sub btn_PFAPipeStationSelectRemoveAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_PFAPipeStationSelectRemoveAll.Click

        lst_PFAPipeStationSelected.AFTList.Clear()
        DirtyLegend = True

        ' disable remove button
        btn_PFAPipeStationSelectRemove.Enabled = False

        ' set dirty flag
        DirtySet = True


        ValidateMe()

    End Sub
    Private Sub mnuGenerateToCSVFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuGenerateToCSVFile.Click
        ' The save dialog opens only when Generate(True) succeeds, and "," is passed as the field
        ' separator for CSV output.
        If Generate(True) Then Dialog.SaveGraphDataDialog(",")
    End Sub
    Private Sub btn_PFAPipeStationSelectAddAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_PFAPipeStationSelectAddAll.Click
        'If the user selects a pump station then all pumps for the station are added to the list as a group.

        ' add item to list
        If tvw_PFAPipeStationSelect.SelectedNode Is Nothing Then
        Else
            ' The children come from the selected root's last child node, not from the root's
            ' direct children. They are copied into a list first because each pass reassigns
            ' SelectedNode, which raises AfterSelect and changes the add-button states while the
            ' loop runs.
            Dim childnodes As New List(Of TreeNode)
            Dim mynode As TreeNode
            Dim newnode As TreeNode
            For Each mynode In tvw_PFAPipeStationSelect.SelectedNode.LastNode.Nodes
                childnodes.Add(mynode)
            Next
            For Each newnode In childnodes

                ' Each child is made the selected node so that AddNode, which reads SelectedNode,
                ' adds it. The loop leaves the last child selected, and at that level AfterSelect
                ' has disabled add-all.
                tvw_PFAPipeStationSelect.SelectedNode = newnode
                AddNode(tvw_PFAPipeStationSelect.SelectedNode, lst_PFAPipeStationSelected)
            Next
        End If


        ' enable remove button
        btn_PFAPipeStationSelectRemove.Enabled = True
        ValidateMe()
    End Sub
    ''' <summary>
    ''' Unchecking piping losses also unchecks and disables the uncorrected-curves option, so that
    ''' option cannot stay on without it. The pump list is refreshed before validation.
    ''' </summary>
    Private Sub chk_PVSPumpPipingLosses_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_PVSSowPumpPipingLosses.CheckedChanged

        If chk_PVSSowPumpPipingLosses.Checked Then
            chk_PVSShowUnCorrectedCurves.Enabled = True
        Else
            chk_PVSShowUnCorrectedCurves.Enabled = False
            chk_PVSShowUnCorrectedCurves.Checked = False
        End If
        UpdatePumpListBox()
        ValidateMe()
    End Sub
    ''' <summary>
    ''' The menu item's Tag is used directly as the PumpData index, not mapped through
    ''' GetPumpDataIndexFromJctTag. The item's caption is stored as that pump's selected group.
    ''' </summary>
    Public Sub GroupMenuItemClickBC(ByVal o As Object, ByVal e As System.EventArgs)
        'replace the value selected from the list
        Dim JctTagIndex As Integer
        JctTagIndex = CType(o, Windows.Forms.ToolStripMenuItem).Tag
        PumpData(JctTagIndex).GroupSelected = CType(o, Windows.Forms.ToolStripMenuItem).Text
        ValidateMe()

    End Sub
    ''' <summary>
    ''' The tag is a junction number mapped to a PumpData slot. A tag with no match maps to slot 0,
    ''' so slot 0's group decides the result.
    ''' </summary>
    Public Function CheckGroupStatus(ByVal tag As Integer) As Boolean
        If PumpData(GetPumpDataIndexFromJctTag(tag)).GroupSelected = "" Then
            CheckGroupStatus = False
        Else
            CheckGroupStatus = True
        End If

    End Function
    ''' <summary>
    ''' Linear search over the 1-based slots 1 to NumPumpsWithFlow. It returns the first matching
    ''' slot, or 0 when no slot matches or when NumPumpsWithFlow is 0.
    ''' </summary>
    Private Function GetPumpDataIndexFromJctTag(ByVal JctTag As Integer) As Integer
        Dim itemp As Integer
        For itemp = 1 To NumPumpsWithFlow
            If PumpData(itemp).Number = JctTag Then
                GetPumpDataIndexFromJctTag = itemp
                Exit Function
            End If
        Next itemp
        GetPumpDataIndexFromJctTag = 0
    End Function
    ''' <summary>
    ''' Returns the zero-based position in PumpStationInfo of the first station with this pump
    ''' junction index. For example, a match on the third station returns 2. With no match it prints
    ''' a debug line and returns 0, which cannot be told apart from a match on the first station.
    ''' </summary>
    Private Function GetPumpStationIndex(ByVal PumpJctIndex As Integer) As Integer
        Dim i As Integer
        i = -1
        For Each Pump As PumpStationClass In PumpStationInfo
            i = i + 1
            If Pump.PumpJctIndex = PumpJctIndex Then
                GetPumpStationIndex = i
                Exit Function
            End If
            
        Next Pump
        'should never get here
        Debug.Print("GetPumpStationIndex returning false index for PumpJctIndex=" & PumpJctIndex)
        GetPumpStationIndex = 0
    End Function
    Private Sub dbgPrintPumpStationInfo(ByVal PumpStationIndex As Integer, ByVal SaveToFile As Boolean, ByVal ShowRawData As Boolean)
        Dim i As Integer
        Dim strMsg As String
        ' Builds a report with one header line per index and one comma-separated row per flow
        ' point 1 to NumFlowPoints, in the column order given in the header line.
        With PumpStationInfo(PumpStationIndex)
            strMsg = "PumpJctIndex =" & .PumpJctIndex.ToString
            strMsg = strMsg & vbCrLf & "GroupIndex  =" & .GroupIndex.ToString
            strMsg = strMsg & vbCrLf & "InletJctIndex   =" & .InletJctIndex.ToString
            strMsg = strMsg & vbCrLf & "OutletJctIndex   =" & .OutletJctIndex.ToString
            strMsg = strMsg & vbCrLf & "NumFlowPoints   =" & .NumFlowPoints.ToString
            strMsg = strMsg & vbCrLf & "Flow, PipingdH, dEGL, PumpdH, SystemdH"
            For i = 1 To .NumFlowPoints
                strMsg = strMsg & vbCrLf & .FlowPoint(i).ToString
                strMsg = strMsg & "," & .PipingdH(i).ToString
                strMsg = strMsg & "," & .dEGL(i).ToString
                strMsg = strMsg & "," & .PumpdH(i).ToString
                strMsg = strMsg & "," & .SystemdH(i).ToString
            Next i

            ' The raw piping data comes from PumpStationPipingdP, 1-based, and only its first Y
            ' series is printed.
            If ShowRawData Then
                strMsg = strMsg & vbCrLf & "Flow (lbm/sec), dP (psid)"
                For i = 1 To .PumpStationPipingdP.NumDataPoints
                    strMsg = strMsg & vbCrLf & .PumpStationPipingdP.XValue(i).ToString
                    strMsg = strMsg & "," & .PumpStationPipingdP.YValue(i, 1).ToString
                Next i
            End If
            strMsg = strMsg & vbCrLf
        End With
        ' The text is written to the debug file only when SaveToFile is set. Otherwise the built
        ' string is dropped.
        If SaveToFile Then
            CommonFiles.WriteDebugLineToFile("======")
            CommonFiles.WriteDebugLineToFile(strMsg)
        End If

    End Sub

    Private Sub chk_PVSShowUnCorrectedCurves_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_PVSShowUnCorrectedCurves.CheckedChanged
        ValidateMe()
    End Sub

    Private Sub chk_PVSShowPumpCurveAtFullSpeed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_PVSShowPumpCurveAtFullSpeed.CheckedChanged
        ValidateMe()
    End Sub
  
    Private Sub chk_PVSShowPOR_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_PVSShowPOR.CheckedChanged

        ValidateMe()
    End Sub
    Private Sub chk_PVSShowAOR_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_PVSShowAOR.CheckedChanged
  
        ValidateMe()
    End Sub
  
    ''' <summary>
    ''' Every option's visibility, together with its label, follows that control's Enabled state.
    ''' Visible is changed only when it differs, and nothing is changed at all while the form itself
    ''' is disabled.
    ''' </summary>
    Private Sub ShowOrHidePVSControls()
        If Me.Enabled Then

            If chklst_PvSControlValves.Enabled Then
                If pnl_PvSControlValvesDDLeft.Visible Then
                Else
                    pnl_PvSControlValvesDDLeft.Visible = True
                    pnl_PVSControlValves.Visible = True
                End If
            Else
                If pnl_PvSControlValvesDDLeft.Visible Then
                    pnl_PvSControlValvesDDLeft.Visible = False
                    pnl_PVSControlValves.Visible = False
                End If
            End If

            If chk_PvSValveStateChanges.Enabled Then
                If chk_PvSValveStateChanges.Visible Then
                Else
                    chk_PvSValveStateChanges.Visible = True
                    lbl_PvSValveStateChanges.Visible = True
                End If
            Else
                If chk_PvSValveStateChanges.Visible Then
                    chk_PvSValveStateChanges.Visible = False
                    lbl_PvSValveStateChanges.Visible = False
                End If
            End If

            If chk_PvSShowIndividualPumpCurves.Enabled Then
                If chk_PvSShowIndividualPumpCurves.Visible Then
                Else
                    chk_PvSShowIndividualPumpCurves.Visible = True
                    lbl_PvSShowIndividualPumpCurves.Visible = True
                End If
            Else
                If chk_PvSShowIndividualPumpCurves.Visible Then
                    chk_PvSShowIndividualPumpCurves.Visible = False
                    lbl_PvSShowIndividualPumpCurves.Visible = False
                End If
            End If

            If chk_PvSShowCompositePumpCurves.Enabled Then
                If chk_PvSShowCompositePumpCurves.Visible Then
                Else
                    chk_PvSShowCompositePumpCurves.Visible = True
                    lbl_PvSShowCompositePumpCurves.Visible = True
                End If
            Else
                If chk_PvSShowCompositePumpCurves.Visible Then
                    chk_PvSShowCompositePumpCurves.Visible = False
                    lbl_PvSShowCompositePumpCurves.Visible = False
                End If
            End If

            If cmb_PvSGenerationMethod.Enabled Then
                If cmb_PvSGenerationMethod.Visible Then
                Else
                    cmb_PvSGenerationMethod.Visible = True
                    lbl_PvSGenerationMethod.Visible = True
                End If
            Else
                If cmb_PvSGenerationMethod.Visible Then
                    cmb_PvSGenerationMethod.Visible = False
                    lbl_PvSGenerationMethod.Visible = False
                End If
            End If

            If chk_PvSShowCompositeEfficiencyCurve.Enabled Then
                If chk_PvSShowCompositeEfficiencyCurve.Visible Then
                Else
                    chk_PvSShowCompositeEfficiencyCurve.Visible = True
                    lbl_PvSShowCompositeEfficiencyCurve.Visible = True
                End If
            Else
                If chk_PvSShowCompositeEfficiencyCurve.Visible Then
                    chk_PvSShowCompositeEfficiencyCurve.Visible = False
                    lbl_PvSShowCompositeEfficiencyCurve.Visible = False
                End If
            End If

            ' These options are handled only when EnableMisaVoFeatures is on. Otherwise their
            ' visibility is left as it is.
            If EnableMisaVoFeatures Then
                If chk_PVSShowPumpCurveAtFullSpeed.Enabled Then
                    If chk_PVSShowPumpCurveAtFullSpeed.Visible Then
                    Else
                        chk_PVSShowPumpCurveAtFullSpeed.Visible = True
                        lbl_PVSShowPumpCurveAtFullSpeed.Visible = True
                    End If
                Else
                    ' Hiding the full-speed option also unchecks it, so a hidden option does not
                    ' stay active. This unchecking happens only on the visible-to-hidden change.
                    If chk_PVSShowPumpCurveAtFullSpeed.Visible Then
                        chk_PVSShowPumpCurveAtFullSpeed.Visible = False
                        lbl_PVSShowPumpCurveAtFullSpeed.Visible = False
                        chk_PVSShowPumpCurveAtFullSpeed.Checked = False
                    End If
                End If

  
                ' The POR/AOR panel is shown when either option is enabled. It is hidden, and both
                ' options are unchecked, only when both are disabled.
                If chk_PVSShowPOR.Enabled Or chk_PVSShowAOR.Enabled Then
                    If pnl_PVSPORAOR.Visible Then
                    Else
                        pnl_PVSPORAOR.Visible = True
                        lbl_PVSPORAOR.Visible = True
                    End If
                Else
                    If pnl_PVSPORAOR.Visible Then
                        pnl_PVSPORAOR.Visible = False
                        lbl_PVSPORAOR.Visible = False
                        chk_PVSShowAOR.Checked = False
                        chk_PVSShowPOR.Checked = False
                    End If
                End If
            End If
        End If
    End Sub
End Class
