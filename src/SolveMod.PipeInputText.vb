' Builds display text for pipe input values in the output tables and maps output-table rows to
' junction, pump-summary and tank-summary object indices. The Index argument picks the rows: a
' positive value means that single row, -1 means walking the rows of an output list, and any other
' value means every pipe up to MaxPipeIndex. For each row, GetPipeInputVars asks
' GetPipeIndexOrValueFromOutFile for a pipe index and writes text into TempStrArray at that same
' row number, so the caller's array must reach EndRow. The three resolvers here share one rule: a
' non-positive lookup returns index 0 plus the value from GetSpecialOutputFlags(3, False).
Option Strict Off
Option Explicit On

Imports System.Math
Imports System

Partial Module SolveMod

    ' ******************************************************************************************************
    '		GetJctIndexOrValueFromOutFile
    ' PURPOSE: This subroutine loops thru the text data structure information in the Output Data Files.
    '		Input values are the row, type of var (pressure, flow, etc.).  Sets the Output values of JctIndex
    '			for the node number and TransValue if the data is stored in the transient file.
    ' ******************************************************************************************************
    Private Sub GetJctIndexOrValueFromOutFile(ByRef Index As Integer, ByRef OutputRow As Integer, ByRef OutType As Integer, ByRef TimeStep As Integer, ByRef GetDataFromTransientFile As Boolean, ByRef JctIndex As Integer, ByRef TransValue As Double)

        '******************************************************************************
        'Cell based arch:  Check to see if data is from transient output file
        'Search data structure for element containing string and return the JctIndex
        '******************************************************************************
        If Index = -1 Then
            ' With Index = -1, OutputRow is a position in the junction output list and the
            ' junction number comes from that list; otherwise OutputRow is taken directly as the
            ' junction index.
            JctIndex = MSJctOutput.Value(OutputRow)
        Else
            JctIndex = OutputRow
        End If

        ' A non-positive index means the row has no junction behind it; the Else branch then
        ' returns the special flag value and sets JctIndex to 0, which callers test with "> 0".
        If JctIndex > 0 Then
            If GetDataFromTransientFile Then
            Else
                ' TransValue is cleared on this path, so callers only get a non-zero TransValue
                ' from the no-object branch below.
                TransValue = 0
                If Index = -1 Then
                    ' Only the list value is checked for being positive above, but the index
                    ' handed back for list rows is the object's index in the current scenario.
                    JctIndex = MSJctOutput.CurrentScenarioObjIndex(OutputRow)
                    ' For a text-only parameter, a row whose scenario number differs from
                    ' ScenarioMgr.CurrentNumber gets -1. Because this is distinct from the 0
                    ' returned for empty rows, a caller can tell the two cases apart.
                    If COMPDATA.JctOutputParams(OutType).TextOnlyOutput AndAlso MSJctOutput.ScenIndex(OutputRow) <> COMPDATA.ScenarioMgr.CurrentNumber Then
                        JctIndex = -1
                    End If
                End If
            End If

        Else
            TransValue = COMMON.GetSpecialOutputFlags(3, False)
            JctIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Works like the junction resolver but for pump summary rows. When Index is not -1, the row is
    ''' mapped through RowPumpIndex, so that array must be sized to cover every row passed in.
    ''' </summary>
    Private Sub GetPumpSumJctIndexOrValueFromOutFile(ByRef Index As Integer, ByRef OutputRow As Integer, ByRef RowPumpIndex() As Integer, ByRef OutType As Integer, ByRef TimeStep As Integer, ByRef GetDataFromTransientFile As Boolean, ByRef JctIndex As Integer, ByRef TransValue As Double)

        '******************************************************************************
        'Cell based arch:  Check to see if data is from transient output file
        'Search data structure for element containing string and return the JctIndex
        '******************************************************************************
        Dim CompType As Integer
        If Index = -1 Then
            JctIndex = MSPumpSumOutput.Value(OutputRow)
            CompType = MSPumpSumOutput.ObjTypeIndex(OutputRow)
        Else
            JctIndex = RowPumpIndex(OutputRow)
        End If

        If JctIndex > 0 Then
            If GetDataFromTransientFile Then
            Else
                TransValue = 0
                If Index = -1 Then
                    JctIndex = MSPumpSumOutput.CurrentScenarioObjIndex(OutputRow)
                    ' The scenario rule is the same as for junctions but checks the
                    ' PumpSumOutputParams entry for OutType: a text-only value from another
                    ' scenario yields -1.
                    If COMPDATA.PumpSumOutputParams(OutType).TextOnlyOutput AndAlso MSPumpSumOutput.ScenIndex(OutputRow) <> COMPDATA.ScenarioMgr.CurrentNumber Then
                        JctIndex = -1
                    End If
                End If
            End If

        Else
            ' No pump behind the row: the special flag value is returned and the index is 0.
            TransValue = COMMON.GetSpecialOutputFlags(3, False)
            JctIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Tank summary counterpart of the pump resolver. RowTankIndex supplies the index when Index is
    ''' not -1, and MSTankSumOutput supplies it for list rows.
    ''' </summary>
    Private Sub GetTankSumJctIndexOrValueFromOutFile(ByRef Index As Integer, ByRef OutputRow As Integer, ByRef RowTankIndex() As Integer, ByRef OutType As Integer, ByRef TimeStep As Integer, ByRef GetDataFromTransientFile As Boolean, ByRef JctIndex As Integer, ByRef TransValue As Double)

        '******************************************************************************
        'Cell based arch:  Check to see if data is from transient output file
        'Search data structure for element containing string and return the JctIndex
        '******************************************************************************
        Dim CompType As Integer
        If Index = -1 Then
            JctIndex = MSTankSumOutput.Value(OutputRow)
            CompType = MSTankSumOutput.ObjTypeIndex(OutputRow)
        Else
            JctIndex = RowTankIndex(OutputRow)
        End If

        If JctIndex > 0 Then
            If GetDataFromTransientFile Then
            Else
                TransValue = 0
                If Index = -1 Then
                    JctIndex = MSTankSumOutput.CurrentScenarioObjIndex(OutputRow)
                    ' A text-only tank output from a scenario other than the current one is marked
                    ' -1 rather than 0.
                    If COMPDATA.TankSumOutputParams(OutType).TextOnlyOutput AndAlso MSTankSumOutput.ScenIndex(OutputRow) <> COMPDATA.ScenarioMgr.CurrentNumber Then
                        JctIndex = -1
                    End If
                End If
            End If

        Else
            ' No tank behind the row: the special flag value is returned and the index is 0.
            TransValue = COMMON.GetSpecialOutputFlags(3, False)
            JctIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' The result is in square feet: the stored area is multiplied by Convert_To_Feet_Squared of
    ''' its own units. For example, an area of 2 whose units give a factor f returns 2*f. Missing
    ''' units or an area of 0 or less leave the result at 0.
    ''' </summary>
    Public Function GetJctRestrictedArea(ByRef jct As Integer) As Double
        ' Get the restricted area for jct.  If no restricted area exists, Zero is returned.
        ' Input: jct = index of jct in jct structure.

        ' Output: restricted area
        GetJctRestrictedArea = 0
        ' Only valves and orifices are checked here; every other junction type falls through with
        ' 0.
        Select Case JctObj(jct).JctType
            Case JCTType.VALVE
                Dim Valve As CJctValve = JctObj(jct).JValve
                ' The non-short-circuit And evaluates both UnitsExist and the area test before
                ' deciding.
                If UnitsExist(Valve.RestrictedAreaUnits) And Valve.RestrictedArea > 0 Then
                    GetJctRestrictedArea = Valve.RestrictedArea * Convert_To_Feet_Squared(Valve.RestrictedAreaUnits)
                End If

            Case JCTType.ORIFICE
                Dim Orifice As CJctOrifice = JctObj(jct).JOrifice
                If UnitsExist(Orifice.RestrictedAreaUnits) And Orifice.RestrictedArea > 0 Then
                    GetJctRestrictedArea = Orifice.RestrictedArea * Convert_To_Feet_Squared(Orifice.RestrictedAreaUnits)

                End If

        End Select
    End Function

    ''' <summary>
    ''' Returns the pipe's PipeInWhichLeg value. If ErrorTrap is set, a failure reading
    ''' PipeObj(PipeIndex), such as an out-of-range index, gives 0 instead of raising. If ErrorTrap
    ''' is not set, the error propagates to the caller.
    ''' </summary>
    Public Function GetPipeInLeg(ByRef PipeIndex As Integer) As Integer

        If ErrorTrap Then
            On Error Resume Next
        End If
        ' Clearing first stops an error number left over from earlier code from forcing the result
        ' to 0.
        Err.Clear()
        GetPipeInLeg = PipeObj(PipeIndex).PipeInWhichLeg
        If Err.Number <> 0 Then
            GetPipeInLeg = 0
        End If
    End Function

    ''' <summary>
    ''' Fills TempStrArray(row) with text for one pipe input type over the chosen row range. Rows
    ''' with no pipe get the NA text, except the status case, which looks the status up another way.
    ''' </summary>
    Public Sub GetPipeInputVars(ByRef TempStrArray() As String, ByRef InputType As Integer, ByRef Index As Integer, Optional ByRef DataType As Integer = 0, Optional ByVal TimeStep As Integer = -1)
        Dim FoundStr As String
        Dim StrPart As String
        Dim Found, StartCol, EndCol As Boolean
        Dim StartRow As Integer
        Dim PipeIndex As Integer
        Dim RowPipeIndex As Integer
        Dim EndRow As Integer
        Dim StepIndex, TimeStepCount As Integer
        Dim CurrentPosn, PipeRow As Integer
        Dim Jct As Integer
        Dim IntTemp, NumSteps, LoopCount As Integer
        Dim IntValue As Integer
        Dim i, k As Integer
        Dim SpecCond As Integer
        Dim RealTemp As Double
        Dim UseTransient As Boolean

        ' The TimeStep argument is always overwritten: it becomes 0 for steady analysis and
        ' FORMOutput.CurrentStep otherwise.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
            UseTransient = False
            TimeStep = 0
        Else
            UseTransient = True
            TimeStep = FORMOutput.CurrentStep
        End If

        ' Row range examples: Index 3 gives rows 3..3; Index -1 gives 1..MSPipeOutput.NumItems; 0
        ' or -4 gives 1..MaxPipeIndex.
        If Index > 0 Then
            StartRow = Index
            EndRow = Index
        ElseIf Index = -1 Then
            StartRow = 1
            EndRow = MSPipeOutput.NumItems
        Else
            StartRow = 1 ' must be all (aka -4)
            EndRow = MaxPipeIndex
        End If

        Select Case InputType
            Case PipeInputType.userCorrFactor
                ' This builds a scientific format with Digits significant figures. With Digits = 4
                ' the loop adds three zeros, giving "0.000E+00". With Digits = 1 the loop does not
                ' run, giving "0.E+00".
                FoundStr = "0."
                For LoopCount = 1 To COMPDATA.OutputData.Digits - 1
                    FoundStr = FoundStr & "0"
                Next
                FoundStr = FoundStr & "E+00"
                For LoopCount = StartRow To EndRow
                    GetPipeIndexOrValueFromOutFile(Index, LoopCount, InputType, 0, False, PipeIndex, RealTemp)
                    If PipeIndex > 0 Then
                        ' Re_Fathom gets the magnitude of the pipe's output flow, so flow
                        ' direction does not change the text.
                        TempStrArray(LoopCount) = Format(Re_Fathom(PipeIndex, Abs(PipeObj(PipeIndex).OutputFlowPipe), False), FoundStr)
                    Else
                        TempStrArray(LoopCount) = GetSpecialOutputTextNA()
                    End If
                Next

            Case PipeInputType.pipeRoughness
                For LoopCount = StartRow To EndRow
                    GetPipeIndexOrValueFromOutFile(Index, LoopCount, InputType, 0, False, PipeIndex, RealTemp)
                    If PipeIndex > 0 Then
                        ' The text depends on the roughness type chosen for the solver. A type not
                        ' listed below leaves the array entry as it was.
                        Select Case PipeObj(PipeIndex).RoughnessTypeSelect(diaChangeEnum.diaSolver)
                            Case Pipe_Roughness_Type.Pipe_XX_Roughness, Pipe_Roughness_Type.Pipe_XX_Absolute_Roughness
                                FoundStr = PipeObj(PipeIndex).RoughnessUnitsSelect(diaChangeEnum.diaSolver)
                                ' Absolute roughness is shown as the value plus its trimmed units
                                ' string, for example "0.0018 in" when the units text is "in".
                                TempStrArray(LoopCount) = ToSTR(PipeObj(PipeIndex).RoughnessSelect(diaChangeEnum.diaSolver)) & " " & Trim(FoundStr)
                            Case Pipe_Roughness_Type.Pipe_XX_Relative
                                TempStrArray(LoopCount) = "(Eps/D)= " & ToSTR(PipeObj(PipeIndex).RoughnessSelect(diaChangeEnum.diaSolver))
                            Case Pipe_Roughness_Type.Pipe_XX_Smooth
                                TempStrArray(LoopCount) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Smooth")
                            Case Pipe_Roughness_Type.Pipe_XX_Chezy_Coeff
                                TempStrArray(LoopCount) = "CHW= " & ToSTR(PipeObj(PipeIndex).RoughnessSelect(diaChangeEnum.diaSolver))
                            Case Pipe_Roughness_Type.Pipe_XX_User_Friction
                                TempStrArray(LoopCount) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "User f") & "= " & ToSTR(PipeObj(PipeIndex).RoughnessSelect(diaChangeEnum.diaSolver))
                            Case Pipe_Roughness_Type.Pipe_XX_Frictionless
                                TempStrArray(LoopCount) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Frictionless")
                            Case Pipe_Roughness_Type.Pipe_XX_Material
                                ' Material and CIP-formula types both show GetRoughText of the
                                ' type code rather than a numeric value.
                                TempStrArray(LoopCount) = GetRoughText(PipeObj(PipeIndex).RoughnessTypeSelect(diaChangeEnum.diaSolver))
                            Case Pipe_Roughness_Type.Pipe_XX_CIP_Formula
                                TempStrArray(LoopCount) = GetRoughText(PipeObj(PipeIndex).RoughnessTypeSelect(diaChangeEnum.diaSolver))
                            Case Pipe_Roughness_Type.Pipe_XX_Roughness_Coeff
                                TempStrArray(LoopCount) = "(Weymouth)= " & ToSTR(PipeObj(PipeIndex).RoughnessSelect(diaChangeEnum.diaSolver))
                            Case Pipe_Roughness_Type.Pipe_XX_Panhandle_A
                                TempStrArray(LoopCount) = "(Panhandle)= " & ToSTR(PipeObj(PipeIndex).RoughnessSelect(diaChangeEnum.diaSolver))
                        End Select
                    Else
                        TempStrArray(LoopCount) = GetSpecialOutputTextNA()
                    End If
                Next

            Case PipeInputType.pipeHeatTransferModel
                For LoopCount = StartRow To EndRow
                    GetPipeIndexOrValueFromOutFile(Index, LoopCount, InputType, 0, False, PipeIndex, RealTemp)
                    If PipeIndex > 0 Then
                        ' Each model name goes through the PIPE_SPECS language group. A model not
                        ' listed leaves the entry unchanged.
                        Select Case PipeObj(PipeIndex).HeatTransferModel
                            Case HEATTransferMethodEnum.heatMethodNone
                                TempStrArray(LoopCount) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Isothermal")
                            Case HEATTransferMethodEnum.heatMethodAdiabatic
                                TempStrArray(LoopCount) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Adiabatic")
                            Case HEATTransferMethodEnum.heatMethodConstantFlux
                                TempStrArray(LoopCount) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Constant Flux")
                            Case HEATTransferMethodEnum.heatMethodConstantRate
                                TempStrArray(LoopCount) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Constant Rate")
                            Case HEATTransferMethodEnum.heatMethodConvection
                                TempStrArray(LoopCount) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Convection")
                            Case HEATTransferMethodEnum.heatMethodConvectionFlux
                                TempStrArray(LoopCount) = LanguageObj.GetLangString(LangGroupEnum.langgroupPIPE_SPECS, "Convection & Heat Flux")
                        End Select
                    Else
                        TempStrArray(LoopCount) = GetSpecialOutputTextNA()
                    End If
                Next

            Case PipeInputType.pipeFluidName
                For LoopCount = StartRow To EndRow
                    GetPipeIndexOrValueFromOutFile(Index, LoopCount, InputType, 0, False, PipeIndex, RealTemp)
                    If PipeIndex > 0 Then
                        ' With VariableProperties = 1 each pipe carries its own fluid name.
                        ' Otherwise the name is looked up in the project fluid list through
                        ' FluidIndex.
                        If COMPDATA.SystemData.VariableProperties = 1 Then
                            TempStrArray(LoopCount) = PipeObj(PipeIndex).FluidName
                        Else
                            TempStrArray(LoopCount) = COMPDATA.SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).FluidName
                        End If
                    Else
                        TempStrArray(LoopCount) = GetSpecialOutputTextNA()
                    End If
                Next

            Case PipeInputType.pipeJctLabels
                For LoopCount = StartRow To EndRow
                    GetPipeIndexOrValueFromOutFile(Index, LoopCount, InputType, 0, False, PipeIndex, RealTemp)
                    If PipeIndex > 0 Then
                        ' "###0" prints labels without separators or decimals, so labels 12 and 7
                        ' become "12, 7".
                        TempStrArray(LoopCount) = Format(PipeObj(PipeIndex).UpstreamJctLabel, "###0") & ", " & Format(PipeObj(PipeIndex).DownstreamJctLabel, "###0")
                    Else
                        TempStrArray(LoopCount) = GetSpecialOutputTextNA()
                    End If
                Next

            Case PipeInputType.pipeMaterial
                For LoopCount = StartRow To EndRow
                    GetPipeIndexOrValueFromOutFile(Index, LoopCount, InputType, 0, False, PipeIndex, RealTemp)
                    If PipeIndex > 0 Then
                        ' A blank material falls back to the text for the pipe's geometry.
                        If EmptyString(PipeObj(PipeIndex).Material) Then
                            TempStrArray(LoopCount) = GeometryText(PipeObj(PipeIndex).Geometry)
                        Else
                            TempStrArray(LoopCount) = PipeObj(PipeIndex).Material
                        End If
                    Else
                        TempStrArray(LoopCount) = GetSpecialOutputTextNA()
                    End If
                Next

            Case PipeInputType.pipeSize
                For LoopCount = StartRow To EndRow
                    GetPipeIndexOrValueFromOutFile(Index, LoopCount, InputType, 0, False, PipeIndex, RealTemp)
                    If PipeIndex > 0 Then
                        If IsAutomatedSizingUsedAny() Then
                        Else
                            TempStrArray(LoopCount) = PipeObj(PipeIndex).Size
                        End If
                    Else
                        TempStrArray(LoopCount) = GetSpecialOutputTextNA()
                    End If
                Next

            Case PipeInputType.pipeMaterialType
                For LoopCount = StartRow To EndRow
                    GetPipeIndexOrValueFromOutFile(Index, LoopCount, InputType, 0, False, PipeIndex, RealTemp)
                    If PipeIndex > 0 Then
                        If IsAutomatedSizingUsedAny() Then
                        Else
                            TempStrArray(LoopCount) = PipeObj(PipeIndex).MaterialType
                        End If
                    Else
                        TempStrArray(LoopCount) = GetSpecialOutputTextNA()
                    End If
                Next

            Case PipeInputType.pipeName
                For LoopCount = StartRow To EndRow
                    GetPipeIndexOrValueFromOutFile(Index, LoopCount, InputType, 0, False, PipeIndex, RealTemp)
                    If PipeIndex > 0 Then
                        TempStrArray(LoopCount) = PipeObj(PipeIndex).Name
                    Else
                        TempStrArray(LoopCount) = GetSpecialOutputTextNA()
                    End If
                Next

            ' Status
            Case PipeInputType.pipeModelStatus
                For LoopCount = StartRow To EndRow
                    ' This is the only case that passes the real time step and the transient flag
                    ' to the resolver.
                    GetPipeIndexOrValueFromOutFile(Index, LoopCount, InputType, TimeStep, UseTransient, PipeIndex, RealTemp)

                    If PipeIndex > 0 Then
                        SpecCond = PipeObj(PipeIndex).ModelStatus
                    Else
                        ' When no pipe index comes back, the status is taken from
                        ' GetSpecCondAndStatus for this row and time step, so the row still gets a
                        ' status instead of NA.
                        SpecCond = GetSpecCondAndStatus(objtypesEnum.objtypePipe, LoopCount, 143, TimeStep)
                    End If

                    ' These English strings double as lookup keys for the JCT_STATUS language
                    ' group below, so changing one also changes which translation is found.
                    Select Case SpecCond
                        Case Pipe_Status.pipeOK
                            FoundStr = "Normal"
                        Case Pipe_Status.pipeUserCLOSED
                            FoundStr = "Closed By User"
                        Case Pipe_Status.pipeControlCLOSED, Pipe_Status.pipeLogicCLOSED
                            FoundStr = "Closed By"
                        Case Pipe_Status.pipeFailedCLOSED
                            FoundStr = "Failed Closed"
                        Case Pipe_Status.pipeFailedOPEN
                            FoundStr = "Failed Open"
                        Case Pipe_Status.pipeINDETERMINE
                            FoundStr = "Indeterminent"
                        Case Else
                            FoundStr = "Unavilable"
                    End Select
                    ' For control- or logic-closed pipes, the text is "Closed By" followed by
                    ' FirstClsBy of the pipe's PipeClosedBy, or "Another Object" when there is no
                    ' pipe index. For example, the English form is "Closed By " plus the
                    ' FirstClsBy text. With OutputLanguage above 0, every status string is
                    ' translated.
                    If LanguageObj.OutputLanguage > 0 Then
                        If SpecCond = Pipe_Status.pipeControlCLOSED Or SpecCond = Pipe_Status.pipeLogicCLOSED Then
                            If PipeIndex > 0 Then
                                FoundStr = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By") & " " & FirstClsBy(PipeObj(PipeIndex).PipeClosedBy)
                            Else
                                FoundStr = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Another Object")
                            End If
                        Else
                            FoundStr = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, FoundStr)
                        End If
                    Else
                        If SpecCond = Pipe_Status.pipeControlCLOSED Or SpecCond = Pipe_Status.pipeLogicCLOSED Then
                            If PipeIndex > 0 Then
                                FoundStr = FoundStr & " " & FirstClsBy(PipeObj(PipeIndex).PipeClosedBy)
                            Else
                                FoundStr = FoundStr & " Another Object"
                            End If
                        End If
                    End If
                    ' Every row in the range is written here, including rows without a pipe,
                    ' because SpecCond always has a value by this point.
                    TempStrArray(LoopCount) = FoundStr
                Next

        End Select

    End Sub

End Module
