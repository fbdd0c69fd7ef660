' Keeps the pump-versus-system graph's list boxes in step with model data and builds the chart
' series for one pump. SetupControlValveData picks out control valves and stores them, sorted, in
' the form-level CVData array and NumCVsThatControl. UpdateControlValveFlowData then fills in each
' entry's flow and list text, and UpdateControlValveListBox loads those entries into
' chklst_PvSControlValves. DrawSinglePumpSystemCurve samples the selected pump's curve and changes
' the live junction objects so it can run the solver once per flow point for the system curve. It
' then restores those junctions from backup copies, reruns the solver and unarchives the stored
' output. Option Compare Text makes string comparisons, such as the "none" flow-unit case, ignore
' letter case.
Option Compare Text

Partial Friend Class GraphDataForm
    Inherits System.Windows.Forms.Form

#Region "  Component List Box Updates "
    ''' <summary>
    ''' Merges newlist into the list by key. A key already present has its text renamed in place, a
    ''' new key is appended, and a listed key missing from newlist is removed. For example, a list
    ''' holding 1:"A" and 2:"B" merged with newlist {2:"B2", 3:"C"} ends as 2:"B2" and 3:"C".
    ''' </summary>
    Public Sub UpdateRENVEVIAListBox(lst As AFTListBox, ByVal newlist As SortedDictionary(Of Integer, String))
        'This routine updates the RENVEVIAListBox to add and delete items based on the
        'contents of the newlist sorted dictionary
        Dim i As Integer
        Dim tmp1 As Integer
        ' The selected key is captured by value, not position, so it can be reapplied at the end
        ' even though adds and deletes shift item positions.
        Dim index As Integer = lst.AFTListSelectedValue
        Dim DeleteList As New List(Of Integer)
        Dim AddList As New List(Of Integer)

        For Each tmp1 In newlist.Keys
            i = lst.AFTListGetIndex(tmp1)
            If i > -1 Then
                lst.AFTListChangeNameText(i, newlist.Item(tmp1))
            Else
                lst.AFTListAdd(newlist.Item(tmp1), tmp1)
            End If
        Next tmp1

        ' This pass runs after the adds, so newly appended keys are found in newlist and are never
        ' marked for deletion.
        For i = 0 To lst.Items.Count - 1
            If newlist.ContainsKey(CInt(lst.Items(i).value)) Then
            Else
                ' Deletions are only collected here, because removing items while indexing up to
                ' the starting Items.Count would shift later items. DeleteList holds item values,
                ' and it is these values that AFTDeleteItem receives.
                DeleteList.Add(lst.Items(i).value)
            End If
        Next i

        ' Now delete the items marked for deletion
        For Each i In DeleteList
            lst.AFTDeleteItem(i)
        Next i

        lst.BindEnd()
        lst.AFTListSetSelectedItem(index)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Does the same key-based merge as UpdateRENVEVIACheckedListBox's list-box twin, and also
    ''' keeps check marks by key. Checked values are saved first, every item is unchecked after the
    ''' merge, and then each saved key that still has an index is checked again. A checked key that
    ''' was deleted gets index -1 and stays unchecked. Newly added keys come out unchecked.
    ''' </summary>
    Public Sub UpdateRENVEVIACheckedListBox(lst As AFTCheckedListBox, ByVal newlist As SortedDictionary(Of Integer, String))
        Dim i As Integer
        ' This sub is used to update the list box lst with the 
        ' contents of newlist dictionary structure.

        Dim gList As New List(Of Integer)
        Dim n As Integer

        ' Values rather than indices are saved, because the merge below can move items to
        ' different positions.
        For Each itm As AFTListItem In lst.CheckedItems
            gList.Add(itm.Value)
        Next

        Dim tmp1 As Integer
        Dim DeleteList As New List(Of Integer)
        Dim AddList As New List(Of Integer)

        For Each tmp1 In newlist.Keys
            i = lst.AFTListGetIndex(tmp1)
            If i > -1 Then
                lst.AFTListChangeNameText(i, newlist.Item(tmp1))
            Else
                lst.AFTListAdd(newlist.Item(tmp1), tmp1)
            End If
        Next tmp1

        For i = 0 To lst.Items.Count - 1
            If newlist.ContainsKey(CInt(lst.Items(i).value)) Then
            Else
                DeleteList.Add(lst.Items(i).value)
            End If
        Next i

        ' Now delete the items marked for deletion
        For Each i In DeleteList
            lst.AFTDeleteItem(i)
        Next i

        lst.BindEnd()

        ' Clearing every check ensures that only keys checked before the merge end up checked.
        For n = 0 To lst.Items.Count() - 1
            lst.SetItemChecked(n, False)
        Next n

        For Each tmp1 In gList
            ' The index is looked up again because the merge may have moved the item.
            i = lst.AFTListGetIndex(tmp1)
            If i > -1 Then
                lst.SetItemChecked(i, True)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Loads entries 1 through NumCVsThatControl of the form-level CVData into the checked list and
    ''' checks each one. It relies on SetupControlValveData having already filled Number and
    ''' ListString. The panels and valve-state controls are then enabled according to what the model
    ''' holds.
    ''' </summary>
    Private Sub UpdateControlValveListBox()
        Dim i As Integer
        With chklst_PvSControlValves
            ' Items are added between BindStart and BindEnd, and the check marks are applied only
            ' after BindEnd, when the items can be found by AFTListGetIndex.
            .BindStart()
            For i = 1 To NumCVsThatControl
                .AFTListAdd(CVData(i).ListString, CInt(CVData(i).Number))
            Next i

            .BindEnd()

            For i = 1 To NumCVsThatControl
                ' Each entry is found through its ListString text, so two entries with identical
                ' text would resolve to the same row.
                .SetItemChecked(.AFTListGetIndex(CVData(i).ListString), True)
            Next i

            ' Clearing the selection leaves the valves shown as checked but with none highlighted.
            .SelectedItems.Clear()
            .SelectedIndex = -1
        End With

        btn_PvSSelectAllPumps.Enabled = True
        btn_PvSSelectNonePumps.Enabled = True

        ' With no valve rows, both valve panels are disabled so the user cannot work with an empty
        ' list.
        If chklst_PvSControlValves.Items.Count = 0 Then
            pnl_PVSControlValves.Enabled = False
            pnl_PvSControlValvesDDLeft.Enabled = False
        Else
            pnl_PVSControlValves.Enabled = True
            pnl_PvSControlValvesDDLeft.Enabled = True
        End If

        ' Enable the valve State Change check box and label if necessary
        If COMPDATA.NumberOfComponentTypes(10) > 0 Or COMPDATA.NumberOfComponentTypes(21) > 0 Then
            ' These controls are enabled only when the model has at least one junction of
            ' component type 10 or of type 21.
            chk_PvSValveStateChanges.Enabled = True
            lbl_PvSValveStateChanges.Enabled = True
        Else
            chk_PvSValveStateChanges.Enabled = False
            lbl_PvSValveStateChanges.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' When the type-9 count is zero, the method exits before anything is reassigned, so CVData and
    ''' NumCVsThatControl keep whatever they held before. Otherwise it rebuilds both, keeping only
    ''' valves that pass the three tests below, sorts them by junction number and fills in each flow
    ''' through UpdateControlValveFlowData.
    ''' </summary>
    Public Sub SetupControlValveData()
        Dim SortedCVData() As Integer
        Dim i As Integer
        Dim Idx As Integer
        Dim cvObj As CJctCommon

        If COMPDATA.NumberOfComponentTypes(9) = 0 Then
            Exit Sub
        End If

        ' Both arrays are used from index 1, so they are sized to the full count with slot 0
        ' unused. For example, 4 valves of which 2 qualify leave SortedCVData(1) and
        ' SortedCVData(2) filled.
        ReDim CVData(COMPDATA.NumberOfComponentTypes(9))
        ReDim SortedCVData(COMPDATA.NumberOfComponentTypes(9))

        ' Only look for control valves that control. We dont care about
        ' Control valves that have no control !!

        NumCVsThatControl = 0
        For i = 1 To COMPDATA.NumberOfComponentTypes(9)
            cvObj = JctControlValve(i)

            ' Need to test if a control valve is "controlling" So, what is controlling? Assuming the PIF is enabled.
            ' Primary requirements for a control valve to control
            ' Not of the excluded valve type
            ' Not be closed by other control valves
            ' No special condition set
            If Not (cvObj.JControlValve.ValveType = 3) And Len(cvObj.JctClosedBy) = 0 And cvObj.SpecialCondition = 0 Then
                ' A valve is kept only if its ValveType is not 3, its JctClosedBy text is empty
                ' and its SpecialCondition is 0.
                NumCVsThatControl = NumCVsThatControl + 1
                SortedCVData(NumCVsThatControl) = cvObj.Number
            End If
            cvObj = Nothing
        Next i

        ' If no valve qualifies, the method exits with CVData freshly cleared by the ReDim, and
        ' UpdateControlValveFlowData is not called.
        If NumCVsThatControl = 0 Then Exit Sub

        ReDim Preserve SortedCVData(NumCVsThatControl)
        ' Only the first NumCVsThatControl slots are sorted, ascending. For example, numbers 12, 5
        ' and 9 come out as 5, 9 and 12, which gives the list its order.
        Sort_Integer_Array(SortedCVData, NumCVsThatControl)

        For i = 1 To NumCVsThatControl
            ' Each junction number is turned back into a JctObj index so the valve's name can be
            ' read.
            Idx = JctIndexFromTag(SortedCVData(i))
            cvObj = JctObj(Idx)


            ' Number is stored as text. It is converted back through JctIndexFromTag and CInt
            ' wherever an index or a list value is needed.
            CVData(i).Number = ToSTR(SortedCVData(i))
            CVData(i).JctName = cvObj.Name

            cvObj = Nothing
        Next i

        Call UpdateControlValveFlowData()

    End Sub
    ''' <summary>
    ''' For each stored valve, reads the flow at its junction and rebuilds its ListString. Flow-type
    ''' index 0 reads output variable 30 and index 1 reads output variable 29. The units come from
    ''' cmb_PvSXUnits when it has a selection, and otherwise from preferred units entry 4 or 5.
    ''' Because the text depends on these combos, this method must be rerun whenever they change.
    ''' </summary>
    Private Sub UpdateControlValveFlowData()
        Dim TopCVFlows() As Double
        Dim Flow As Single
        Dim Idx As Integer
        Dim Units As String
        Dim i As Integer

        ' The array is indexed by junction index, because GetJctOutputVars writes each junction's
        ' value at its own index, which is read back below.
        ReDim TopCVFlows(MaxJctIndex)

        For i = 1 To NumCVsThatControl
            Idx = JctIndexFromTag(CVData(i).Number)
            Dim cvObj As CJctControlValve = JctObj(Idx).JControlValve

            Select Case cmb_PVSFlowType.SelectedIndex
                Case 0
                    If cmb_PvSXUnits.SelectedIndex >= 0 Then
                        Units = cmb_PvSXUnits.Text
                    Else
                        Units = COMPDATA.ParameterData.PreferredUnits(4)
                    End If
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then

                        GetJctOutputVars(TopCVFlows, 30, Units, Idx, True, True, False, 3)
                    Else
                        ' For non-steady analyses, the transient output file is opened only around
                        ' the read and closed right after it.
                        TransOutFile.OpenFile(False, True, False)
                        GetJctOutputVars(TopCVFlows, 30, Units, Idx, True, False, False, 3)
                        TransOutFile.CloseFile(False)
                    End If
                Case 1
                    If cmb_PvSXUnits.SelectedIndex >= 0 Then
                        Units = cmb_PvSXUnits.Text
                    Else
                        Units = COMPDATA.ParameterData.PreferredUnits(5)
                    End If
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        Call GetJctOutputVars(TopCVFlows, 29, Units, Idx, True, True, False, 3)
                    Else
                        TransOutFile.OpenFile(False, True, False)
                        Call GetJctOutputVars(TopCVFlows, 29, Units, Idx, True, False, False, 3)
                        TransOutFile.CloseFile(False)
                    End If

            End Select

            Flow = TopCVFlows(Idx)

            CVData(i).Flow = FormattedNumber(Flow, Flow, Flow, 6)
            CVData(i).FlowUnits = Units
            With CVData(i)
                ' For example, Number "7", name "CV1", flow "12.5" and units "gal/min" produce "7
                ' CV1  (12.5 gal/min)".
                .ListString = CVData(i).Number & "  " & CVData(i).JctName & "  (" _
                     & CVData(i).Flow & " " & CVData(i).FlowUnits & ")"
            End With
            cvObj = Nothing
        Next i

    End Sub
    ''' <summary>
    ''' Returns up to three series: the pump curve when a pump curve exists, the system curve unless
    ''' Show100Percent is set, and the efficiency curve when its box is checked and Show100Percent
    ''' is not set. It changes the live pump and every listed valve in GlobalMod.JctObj, so it takes
    ''' copies first. Both the normal exit and the Quitloop exit restore those copies, rerun the
    ''' solver and unarchive output 1. ErrorFlag comes back True on cancel, on an error after the
    ''' handler is installed, or when the solver sets it.
    ''' </summary>
    Private Function DrawSinglePumpSystemCurve(ByRef ErrorFlag As Boolean, Optional Show100Percent As Boolean = False) As List(Of DevExpress.XtraCharts.Series)

        '   ErrorFlag returns as True when user cancels a graph or if processor excep occurs
        Dim CVData() As CJctCommon
        Dim CVIdx As Integer
        Dim FHS As Single
        Dim DFH As Single
        Dim dP As Single
        Dim Xunit, Yunit As String
        Dim i As Integer
        Dim FlowType As Integer
        Dim PressureType As Integer
        Dim FlowPT As Single
        Dim DP1 As Single
        Dim XunitSys, YunitSys As String
        Dim PumpBestFlow As Single
        Dim PumpFH As Single
        Dim dPCV As Single
        Dim dPCV1 As Single
        Dim Flow As Single
        Dim Flow1 As Single
        Dim Status As String
        Dim FlowMax As Single
        Dim valuechar As String
        Dim RunoutFlow As Single
        Dim SystemDensity As Single
        Dim NumPoints As Integer
        Dim Idx As Integer
        Dim MaxHead As Single
        Dim LastFlow As Single
        Dim PumpHead As Single
        Dim Power As Single
        Dim Speed As Single
        Dim Theoutputs() As Double
        Dim JctIndex As Integer
        Dim PumpExist As Boolean

        Dim DrawSeries = New List(Of DevExpress.XtraCharts.Series)

        ReDim Theoutputs(MaxJctIndex)

        ' Plot and draw the pump curve

        If chklst_PvSControlValves.AFTList.Count > 0 Then
            ' This local CVData hides the form-level array of the same name. It holds 1-based
            ' backup copies of each valve in the checked list.
            ReDim CVData(chklst_PvSControlValves.AFTList.Count)
        End If

        Dim NumCVs As Integer
        NumCVs = 0

        PumpExist = PumpCurveExists()

        Dim PumpSpeed As Single
        Dim PumpConfig As CPumpConfiguration

        If cmb_PvSCurveType.SelectedIndex = 0 Then
            ' A pump must be selected in the single list when curve type is 0, or checked in the
            ' multiple list otherwise. This lookup runs before the error handler is installed.
            JctIndex = JctIndexFromTag(lst_PvSSinglePumps.Items(lst_PvSSinglePumps.SelectedIndex).Value)
        Else
            JctIndex = JctIndexFromTag(chklst_PvSMultiplePumps.CheckedItems(0).Value)
        End If

        Dim TheJunction As New CJctCommon

        TheJunction.InitializeJctType(17)
        TheJunction.ThisIsATempObj = True
        ' TheJunction is a type-17 temporary copy of the pump. It is copied back into JctObj on
        ' both exit paths.
        TheJunction.CopyMeFrom(GlobalMod.JctObj(JctIndex), 5)

        PumpConfig = New CPumpConfiguration()
        PumpConfig = TheJunction.JPump.PumpConfig(TheJunction.JPump.CurrentConfig)

        For i = 1 To chklst_PvSControlValves.AFTList.Count
            With chklst_PvSControlValves
                ' AFTList is 0-based while CVData starts at 1, so entry i-1 is backed up into slot
                ' i.
                CVIdx = JctIndexFromTag(CInt(.AFTList.Item(i - 1).Value))
                CVData(i) = New CJctCommon
                CVData(i).InitializeJctType(9)
                CVData(i).ThisIsATempObj = True
                CVData(i).CopyMeFrom(GlobalMod.JctObj(CVIdx), 5)
            End With
        Next i

        Xunit = cmb_PvSXUnits.Text
        Yunit = cmb_PvSYUnits.Text
        FlowType = cmb_PVSFlowType.SelectedIndex
        PressureType = cmb_PvSPressureType.SelectedIndex

        ' Density is in lbm/ft3. It is either the constant system value converted, or the value at
        ' the pump's first connected pipe when properties vary.
        If COMPDATA.SystemData.VariableProperties = 0 Then
            SystemDensity = COMPDATA.SystemData.Density * Convert_To_lbm_ft3(COMPDATA.SystemData.DensityUnits)
        Else
            SystemDensity = GetRhoAtJct(JctIndex, System.Math.Abs(GlobalMod.JctObj(JctIndex).PipeIndex(1)))
        End If

        PumpSpeed = GetPumpSpeedLocal(JctIndex, False) ' Since no transients, assume speed at the current time only

        If Show100Percent Then PumpSpeed = 1
        valuechar = cmb_PvSDataPoints.Text
        ' NumPoints counts intervals, not points. For example, "11" gives 10 intervals, and the
        ' loops below run from 1 to 11.
        NumPoints = CInteger(valuechar, False) - 1

        dPCV = SystemDensity * COMPDATA.SystemData.Gravity * 0.0069444438888889

        Flow1 = CommonNumbers.CSingle(txt_PvSFlowStart.Text, False, False)
        FlowMax = CommonNumbers.CSingle(txt_PvSFlowEnd.Text, False, False)

        DFH = (FlowMax - Flow1) / NumPoints
        ' DFH is computed from the original start, so a zero start moves to one step. For example,
        ' 0 to 100 with 11 points gives DFH 10, and the points become 10, 19, 28 and so on up to
        ' 100.
        If Flow1 = 0.0# Then Flow1 = DFH

        ' Here Flow is only a factor that converts the pump curve's flow units into the graph's X
        ' units, going through density when one side is mass and the other is volumetric. A pump
        ' with units "none" gives 0.
        Select Case TheJunction.JPump.FlowUnits
            Case "none"
                Flow = 0.0#
            Case Else
                Select Case TheJunction.JPump.FlowType
                    Case 0
                        Select Case FlowType
                            Case 0
                                Flow = Convert_From_CFS(TheJunction.JPump.FlowUnits) * Convert_To_CFS(cmb_PvSXUnits.Text)
                            Case 1
                                Flow = Convert_From_CFS(TheJunction.JPump.FlowUnits) * (Convert_To_lbm_s(cmb_PvSXUnits.Text) / SystemDensity)
                        End Select
                    Case 1
                        Select Case FlowType
                            Case 0
                                Flow = Convert_from_lbm_s(TheJunction.JPump.FlowUnits) * (Convert_To_CFS(cmb_PvSXUnits.Text) * SystemDensity)
                            Case 1
                                Flow = Convert_from_lbm_s(TheJunction.JPump.FlowUnits) * Convert_To_lbm_s(cmb_PvSXUnits.Text)
                        End Select
                End Select
        End Select

        ' dP is the matching factor from the pump's pressure units to the graph's Y units. It goes
        ' through dPCV when one side is head and the other is pressure.
        Select Case TheJunction.JPump.PressureType
            Case 0
                Select Case PressureType
                    Case 0
                        dP = Convert_To_Feet(TheJunction.JPump.PressureUnits) * Convert_From_Feet(cmb_PvSYUnits.Text)
                    Case 1
                        dP = Convert_To_Feet(TheJunction.JPump.PressureUnits) * dPCV * ConvertPressure(1.0#, "", cmb_PvSYUnits.Text, -1)
                End Select
            Case 1
                Select Case PressureType
                    Case 0
                        dP = ConvertPressure(1.0#, TheJunction.JPump.PressureUnits, "", -1) / dPCV * Convert_From_Feet(cmb_PvSYUnits.Text)
                    Case 1
                        dP = ConvertPressure(1.0#, TheJunction.JPump.PressureUnits, cmb_PvSYUnits.Text, -1)
                End Select

        End Select

        ' FlowPT turns a graph X value into the mass flow passed to PumpDP and GetPumpEfficiency.
        ' Volumetric units are multiplied by SystemDensity.
        Select Case FlowType
            Case 0
                FlowPT = Convert_To_CFS(cmb_PvSXUnits.Text) * SystemDensity
            Case 1
                FlowPT = Convert_To_lbm_s(cmb_PvSXUnits.Text)
        End Select

        ' DP1 converts PumpDP's result into Y units, dividing by dPCV for head and using
        ' ConvertPressure for pressure.
        Select Case PressureType
            Case 0
                DP1 = Convert_From_Feet(cmb_PvSYUnits.Text) / dPCV
            Case 1
                DP1 = ConvertPressure(1.0#, "", cmb_PvSYUnits.Text, -1)
        End Select

        'For the pump
        If PumpExist Then

            Dim dPump1 As Single
            Dim PumpDP1 As Single

            ' FHS is the runout flow in X units, scaled by speed and impeller ratio. For example,
            ' runout 200 with a factor of 1, speed 1 and ratio 0.9 gives 180.
            FHS = PumpConfig.RunoutFlow / Flow * PumpSpeed * GlobalMod.JctObj(JctIndex).JPump.ImpellerRatio
            ' When the stored speed is not 1 it replaces PumpSpeed here, unless Show100Percent
            ' set PumpSpeed to 1.
            If GlobalMod.JctObj(JctIndex).JPump.Speed <> 1 And Not Show100Percent Then
                FHS = PumpConfig.RunoutFlow / Flow * GlobalMod.JctObj(JctIndex).JPump.Speed * GlobalMod.JctObj(JctIndex).JPump.ImpellerRatio
            Else
                FHS = PumpConfig.RunoutFlow / Flow * PumpSpeed * GlobalMod.JctObj(JctIndex).JPump.ImpellerRatio
            End If

            Dim flagged As Boolean = False
            PumpHead = 0 ' initialize to zero
            'Start the plotting of the graph of Pump DP versus Flow

            Dim PDPCurve1 = GlobalMod.FORMGraph.GraphSeriesSwiftNew()

            With GlobalMod.FORMGraph

                For CVIdx = 1 To NumPoints + 1
                    PumpFH = CVIdx - 1
                    PumpFH = (PumpFH / NumPoints * (FlowMax - Flow1)) + Flow1

                    ' Make sure the pump curve has a legitimate datapoint at pump runout
                    If PumpFH >= FHS And FHS > 0 And Not flagged Then
                        PumpFH = FHS
                        flagged = True
                    End If

                    Flow = PumpFH * FlowPT ' BestQ
                    PumpDP1 = PumpDP((JctIndex), Flow, True, False, PumpSpeed, False, False, -1)
                    DP = PumpDP1 * DP1

                    If DP < 0.0# Then DP = 0.0#
                    PumpHead = Maximum(DP, PumpHead)
                    ' Samples past runout repeat the last valid flow and head, so the curve ends
                    ' at the runout point. PumpHead keeps the largest head seen.
                    If PumpFH <= FHS Or FHS <= 0.0# Then
                        LastFlow = PumpFH
                        MaxHead = DP
                    Else
                        PumpFH = LastFlow
                        DP = MaxHead
                    End If

                    'Add a point to the series.
                    GlobalMod.FORMGraph.GraphSeriesAddPoint(PDPCurve1, PumpFH, DP)
                Next CVIdx

            End With

            If Show100Percent = True Then
                ' The 100%-speed curve is labelled with the negated junction number, which
                ' separates it from the normal-speed pump curve.
                PDPCurve1.LegendText = CStr(-GlobalMod.JctObj(JctIndex).Number)
            Else
                PDPCurve1.LegendText = CStr(GlobalMod.JctObj(JctIndex).Number)
            End If

            DrawSeries.Add(PDPCurve1)

        End If

        ' From here on, errors go to ErrHandler, which restores the model. Errors raised earlier
        ' reach the caller with nothing restored, although nothing has been changed by that point.
        On Error GoTo ErrHandler

        With GlobalMod.JctObj(JctIndex).JPump

            ' The live pump is switched to a design-flow mode matching the graph's flow type. Each
            ' system point below then sets DesignFlowHead in Xunit.
            Select Case cmb_PVSFlowType.SelectedIndex
                Case 0
                    .PumpType = 1
                Case 1
                    .PumpType = 2
            End Select

            .DesignFlowHeadUnits = Xunit

        End With

        'set not-controlling control valves to be wide open
        'of course at current time, downstream of pump/
        'control valve fully open.

        For CVIdx = 0 To chklst_PvSControlValves.AFTList.Count - 1
            With chklst_PvSControlValves

                Idx = JctIndexFromTag(CInt(.AFTList.Item(CVIdx).Value))
                ' Checked valves get ClosedType 0 and SpecialCondition 2. Unchecked valves get
                ' ClosedType 2 and SpecialCondition 0. These are live objects, undone from the
                ' CVData copies.
                If .GetItemChecked(CVIdx) Then
                    With JctObj(Idx)
                        .JControlValve.ClosedType = 0
                        .SpecialCondition = 2
                    End With
                Else
                    With JctObj(Idx)
                        .JControlValve.ClosedType = 2

                        .SpecialCondition = 0
                    End With
                End If

            End With
        Next CVIdx

        ' This is computes just the system curve.

        'Display the status on the Generating the pump curve and system curve
        Status = "Please wait. Generating pump curve vs. system curve. " & vbNewLine
        FormGraphCancel.DisplayStatus(Status, True)

        If Not Show100Percent Then
            Dim SystemCurve = GlobalMod.FORMGraph.GraphSeriesSwiftNew()

            For CVIdx = 1 To NumPoints + 1

                PumpFH = CVIdx - 1
                PumpFH = (PumpFH / NumPoints * (FlowMax - Flow1)) + Flow1

                ' The design flow is split across parallel pumps. For example, 300 with 3 parallel
                ' pumps sets 100 per pump.
                JctObj(JctIndex).JPump.DesignFlowHead = PumpFH / JctObj(JctIndex).JPump.NumberParallelPumps

                'Calculate the datapoints
                'Diagnostics information for the message in the status window

                Dim valueDiagnostic As String = " Pump vs. System Curve, Plot Point # = " _
                    & ToSTR(CVIdx) _
                    & ", Flow = " _
                    & ToSTR(PumpFH) _
                    & " " _
                    & cmb_PvSXUnits.Text


                FormGraphCancel.DisplayStatus(Status & " Point " _
                                              & ToSTR(CVIdx) _
                                              & " of " _
                                              & ToSTR(NumPoints + 1) _
                                              & ", Flow = " _
                                              & ToSTR(PumpFH) _
                                              & " " _
                                              & cmb_PvSXUnits.Text,
                                              True)
                ' DoEvents lets a cancel click be processed before DisplayStatusCancel is checked.
                Application.DoEvents()

                If FormGraphCancel.DisplayStatusCancel Then
                    ErrorFlag = True
                    ' On cancel, the loop goes to Quitloop, which restores the model and returns
                    ' without the system series.
                    GoTo Quitloop
                End If

                RunSolver(runsolverEnum.runsolverGraph, ErrorFlag, valueDiagnostic)

                ' A solver failure ends the loop but takes the normal path, so a partial system
                ' curve is still added.
                If ErrorFlag Then Exit For
                If Not ErrorFlag Then

                    Select Case PressureType
                        Case 1
                            ' Output variable 6 is read for pressure type 1 and variable 11 for
                            ' type 0, both in Yunit. The sign is flipped before plotting.
                            Call GetJctOutputVars(Theoutputs, 6, Yunit, JctIndex, True, True, False, 3)
                        Case 0
                            Call GetJctOutputVars(Theoutputs, 11, Yunit, JctIndex, True, True, False, 3)
                    End Select

                    dPCV1 = Theoutputs(JctIndex) * -1
                    With GlobalMod.FORMGraph

                        Dim Head As Single = (dPCV1)
                        Dim Flow2 As Single = PumpFH ' Uses the X variable which is Flow

                        If dPCV1 > (1.25 * PumpHead) And PumpExist Then
                            ' do nothing, actually code a possible break here
                        End If
                        'Add a point to the series.
                        GlobalMod.FORMGraph.GraphSeriesAddPoint(SystemCurve, Flow2, Head)
                    End With
                End If
            Next CVIdx

            SystemCurve.LegendText = "SYSTEM"
            DrawSeries.Add(SystemCurve)

        End If

        ' All done ...reset data as was done before
        On Error GoTo 0
        FormGraphCancel.DisplayStatus("", True)

        With GlobalMod.JctObj(JctIndex)
            ' The pump and valves are restored from the backups. CVData slot CVIdx+1 matches list
            ' entry CVIdx.
            .CopyMeFrom(TheJunction, 5)
        End With

        TheJunction = Nothing
        PumpConfig = Nothing

        For CVIdx = 0 To chklst_PvSControlValves.AFTList.Count - 1
            With chklst_PvSControlValves
                Idx = JctIndexFromTag(CInt(.AFTList.Item(CVIdx).Value))
                With GlobalMod.JctObj(Idx)
                    .CopyMeFrom(CVData(CVIdx + 1), 5)
                    CVData(CVIdx + 1) = Nothing
                End With
            End With
        Next CVIdx

        XunitSys = ""

        ' Don't need to do a freeze here to save old results because we
        ' won't re-draw the flow balance they yet.

        RunSolver(runsolverEnum.runsolverGraph, ErrorFlag, XunitSys)
        ' After the solver reruns on the restored model, archived output 1 is unarchived and
        ' output is re-sorted by tag, so the results shown match the unaltered model.
        Call COMPDATA.ScenarioMgr.UnarchiveOutput(1, False)
        Call SortOutputByTag()

        ' Without a pump curve, the form usage is switched to the system-curve mode.
        If PumpExist = False Then mFormUsageType = formusageEnum.formusageGraphSystemCurve

        If Not Show100Percent Then
            Select Case chk_PvSShowCompositeEfficiencyCurve.CheckState
                Case CheckState.Checked
                    Dim EffCurve = GlobalMod.FORMGraph.GraphSeriesSwiftNew()

                    For CVIdx = 1 To NumPoints + 1
                        PumpFH = CVIdx - 1
                        PumpFH = (PumpFH / NumPoints * (FlowMax - Flow1)) + Flow1
                        i = 1
                        'i has to ste to one because the composite efficiency is equal to that of the best match pump
                        'curve. That is the best efficiency from a single curve, if many single curves are possible, as
                        'in a case where a variable speed pump model is used. We always use the best efficiency of all 
                        'curves,  regardless of the speed desired to operate.

                        Power = CSng(JctObj(JctIndex).JPump.GetPumpEfficiency(PumpFH * FlowPT, True) * 100)

                        If Power < 0.0# Then Power = 0.0#  'ymin
                        dP = Power
                        GlobalMod.FORMGraph.GraphSeriesAddPoint(EffCurve, PumpFH, dP)
                    Next CVIdx

                    EffCurve.LegendText = "X"
                    DrawSeries.Add(EffCurve)

            End Select
        End If

        ' The normal exit returns here, so the Quitloop restoration below runs only after a cancel
        ' or an error.
        Return DrawSeries

Quitloop:
        ' Turning off error handling here means a failure during restoration is not sent back to
        ' ErrHandler again.
        On Error GoTo 0
        Status = "Please wait for data to be reset."
        FormGraphCancel.DisplayStatus("", True)

        With GlobalMod.JctObj(JctIndex)
            .CopyMeFrom(TheJunction, 5)
        End With

        TheJunction = Nothing
        PumpConfig = Nothing

        For CVIdx = 0 To chklst_PvSControlValves.AFTList.Count - 1
            With chklst_PvSControlValves
                Idx = JctIndexFromTag(CInt(.AFTList.Item(CVIdx).Value))
                With GlobalMod.JctObj(Idx)
                    .CopyMeFrom(CVData(CVIdx + 1), 5)
                    CVData(CVIdx + 1) = Nothing
                End With
            End With
        Next CVIdx

        XunitSys = ""

        ' Don't need to do a freeze here to save old results because we
        ' won't re-draw the flow balance they yet.

        RunSolver(runsolverEnum.runsolverGraph, ErrorFlag, XunitSys)
        Call COMPDATA.ScenarioMgr.UnarchiveOutput(1, False)
        Call SortOutputByTag()

        Return DrawSeries
ErrHandler:
        ' Resume Quitloop clears the error state and runs the same restoration as a cancel.
        ErrorFlag = True
        MsgBoxtoErrorMsg(Err.Description, vbExclamation, AFTAppName)
        Resume Quitloop
    End Function

#End Region

End Class
