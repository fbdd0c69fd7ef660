#Region "Imports Statements"

Imports DevExpress.XtraEditors.Repository

#End Region

Partial Friend Class CJctControlValve

#Region "CLASS DECLARATIONS"

#End Region

#Region "Grid Fill and Control"
    Public Function FillJctTypeGrid(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Parent As CJctCommon) As Object

        '///Fills the Type Specific Grid with data for this junction type
        If EXE_Mode Then
            ' In EXE mode a failing row is skipped and filling goes on. Otherwise errors stop the
            ' fill.
            On Error Resume Next
        End If
        Dim RowAdded As Boolean
        Dim dumString As String = "Unspecified"
        Dim SectionAdded As Boolean
        Dim FailText As String

        'Fill the modeling options section first
        SectionAdded = CommonControls.AddGEGridSection(GEGrid, "Control Valve Model", 0, 0)

        Select Case ValveType
            Case 0 'PRV
                RowAdded = CommonControls.AddGEGridRow(GEGrid, "Valve Type", "Pressure Reducing (PRV)", 0, 102, "")
                If CommonStrings.UnitsExist(ControlUnits) Then 'UnitsExists
                    If Stagnation = 0 Then
                        RowAdded = CommonControls.AddGEGridRow(GEGrid, "Control Pressure", CommonStrings.ToSTR(ControlValue) & " " & ControlUnits & " (stagnation)", 0, 103, "")
                    Else
                        RowAdded = CommonControls.AddGEGridRow(GEGrid, "Control Pressure", CommonStrings.ToSTR(ControlValue) & " " & ControlUnits & " (static)", 0, 103, "")
                    End If
                End If
            Case 1 'PSV
                RowAdded = CommonControls.AddGEGridRow(GEGrid, "Valve Type", "Pressure Sustaining (PSV)", 0, 103, "")
                If CommonStrings.UnitsExist(ControlUnits) Then 'UnitsExists
                    If Stagnation = 0 Then
                        RowAdded = CommonControls.AddGEGridRow(GEGrid, "Control Pressure", CommonStrings.ToSTR(ControlValue) & " " & ControlUnits & " (stagnation)", 0, 103, "")
                    Else
                        RowAdded = CommonControls.AddGEGridRow(GEGrid, "Control Pressure", CommonStrings.ToSTR(ControlValue) & " " & ControlUnits & " (static)", 0, 103, "")
                    End If
                End If
            Case 2 'FCV
                RowAdded = CommonControls.AddGEGridRow(GEGrid, "Valve Type", "Flow Control (FCV)", 0, 103, "")
                If CommonStrings.UnitsExist(ControlUnits) Then 'UnitsExists
                    RowAdded = CommonControls.AddGEGridRow(GEGrid, "Control Flow", CommonStrings.ToSTR(ControlValue) & " " & ControlUnits, 0, 103, "")
                End If
            Case 3 'PDCV
                RowAdded = CommonControls.AddGEGridRow(GEGrid, "Valve Type", "Pressure Drop Control (PDCV)", 0, 103, "")
                If CommonStrings.UnitsExist(ControlUnits) Then 'UnitsExists
                    RowAdded = CommonControls.AddGEGridRow(GEGrid, "Control Pressure Drop", CommonStrings.ToSTR(ControlValue) & " " & ControlUnits, 0, 103, "")
                End If
        End Select
        If AlwaysControl Then
            RowAdded = CommonControls.AddGEGridRow(GEGrid, "Always Control (add pressure if necessary)", "Yes", 0, 132, "")
        Else
            RowAdded = CommonControls.AddGEGridRow(GEGrid, "Always Control (add pressure if necessary)", "No", 0, 132, "")
        End If

        If UseDefaultFailureAction Then 'Standard failure actions
            RowAdded = CommonControls.AddGEGridRow(GEGrid, "Action if Setpoint Not Achievable", "Default", 0, 104, "")
        Else
            ' The text is built as the inlet action, then "/", then the outlet action.
            FailText = ""
            If FailureActionInlet = 0 Then
                FailText = FailText & "Open if insufficient upstream"
            Else
                FailText = FailText & "Close if insufficient upstream"
            End If
            If FailureActionOutlet = 0 Then
                FailText = FailText & "/Open if excessive downstream"
            Else
                FailText = FailText & "/Close if excessive downstream"
            End If
            RowAdded = CommonControls.AddGEGridRow(GEGrid, "Control Failure Action", FailText, 0, 104, "")
        End If
        ' Loss type codes here are -1 for no loss, 0 for Cv and 7 for Kv. Any other code is shown
        ' as a K.
        If LossType = -1 Then 'No loss
            RowAdded = CommonControls.AddGEGridRow(GEGrid, "Full Open Loss Type", "No Loss", 0, 105, "")
        ElseIf LossType = 0 Then 'CV
            If CvKvFromTable = 0 Then
                RowAdded = CommonControls.AddGEGridRow(GEGrid, "Full Open Loss Type", "Cv = " & CommonStrings.ToSTR(FullOpenLoss), 0, 105, "")
            Else 'from table
                RowAdded = CommonControls.AddGEGridRow(GEGrid, "Full Open Loss Type", "Cv from Table = " & CommonStrings.ToSTR(FullOpenLoss), 0, 105, "")
            End If
        ElseIf LossType = 7 Then 'Kv
            If CvKvFromTable = 0 Then
                RowAdded = CommonControls.AddGEGridRow(GEGrid, "Full Open Loss Type", "Kv = " & CommonStrings.ToSTR(FullOpenLoss), 0, 105, "")
            Else 'from table
                RowAdded = CommonControls.AddGEGridRow(GEGrid, "Full Open Loss Type", "Kv from Table = " & CommonStrings.ToSTR(FullOpenLoss), 0, 105, "")
            End If
        Else  'K
            RowAdded = CommonControls.AddGEGridRow(GEGrid, "Full Open Loss Type", "K = " & CommonStrings.ToSTR(FullOpenLoss), 0, 105, "")
        End If

        ' Override rows appear only when overrides are enabled, and an unlisted function adds no
        ' row.
        If UseControlValveOverrides Then
            Select Case OverrideFunction
                Case cvoverrideFunctionEnum.cvoverrideFunctionNone
                    RowAdded = CommonControls.AddGEGridRow(GEGrid, "Override Function", "No Override", 0, 135, "")
                Case cvoverrideFunctionEnum.cvoverrideFunctionLowInletPressure
                    RowAdded = CommonControls.AddGEGridRow(GEGrid, "Override Function", "Low Inlet Pressure = " & CommonStrings.ToSTR(OverrideValue) & " " & OverrideUnits, 0, 135, "")
                Case cvoverrideFunctionEnum.cvoverrideFunctionHighOutletPressure
                    RowAdded = CommonControls.AddGEGridRow(GEGrid, "Override Function", "High Outlet Pressure = " & CommonStrings.ToSTR(OverrideValue) & " " & OverrideUnits, 0, 135, "")
                Case cvoverrideFunctionEnum.cvoverrideFunctionHighFlow
                    RowAdded = CommonControls.AddGEGridRow(GEGrid, "Override Function", "High Flowrate = " & CommonStrings.ToSTR(OverrideValue) & " " & OverrideUnits, 0, 135, "")
            End Select
        End If

        'Transient section next

        If XTSEnabled Then
            SectionAdded = CommonControls.AddGEGridSection(GEGrid, "Transient Data", 0, 0)

            'Transient Initiation Event
            If mvarEventParameter(0) < 0 Then
                RowAdded = CommonControls.AddGEGridRow(GEGrid, "First Event", "Undefined", 0, 130, "")
            Else
                RowAdded = CommonControls.AddGEGridRow(GEGrid, "First Event", JUNCTION.GetEventText(EventParameter(0), False), 0, 130, "")
            End If

            If mvarEventParameter(1) < 0 Then
                RowAdded = CommonControls.AddGEGridRow(GEGrid, "Second Event", "Undefined", 0, 131, "")
            Else
                RowAdded = CommonControls.AddGEGridRow(GEGrid, "Second Event", JUNCTION.GetEventText(EventParameter(1), False), 0, 131, "")
            End If

            Select Case AbsoluteTime
                Case 0
                    RowAdded = CommonControls.AddGEGridRow(GEGrid, "Transient Initiation", "Start Time", 0, 129, "")
                Case 1
                    RowAdded = CommonControls.AddGEGridRow(GEGrid, "Transient Initiation", "Single Event", 0, 129, "")
                Case 2
                    RowAdded = CommonControls.AddGEGridRow(GEGrid, "Transient Initiation", "Cyclic Dual Events", 0, 129, "")
                Case 3
                    RowAdded = CommonControls.AddGEGridRow(GEGrid, "Transient Initiation", "Sequential Dual Events", 0, 129, "")

            End Select

            ' YDataVaries(1) alone decides whether a data set is shown as applied.
            If mvarTransientData(0).YDataVaries(1) Then
                RowAdded = CommonControls.AddGEGridRow(GEGrid, "First Transient Data", "Apply New Transient Data", 0, 122, "")
            Else
                RowAdded = CommonControls.AddGEGridRow(GEGrid, "First Transient Data", "None", 0, 122, "")
            End If

            If mvarTransientData(1).YDataVaries(1) Then
                RowAdded = CommonControls.AddGEGridRow(GEGrid, "Second Transient Data", "Apply New Transient Data", 0, 123, "")
            Else
                RowAdded = CommonControls.AddGEGridRow(GEGrid, "Second Transient Data", "None", 0, 123, "")
            End If
            ' The entries are integers, so any nonzero value in either one shows Yes.
            If mvarRepeatTransient(0) Or mvarRepeatTransient(1) Then 'arrays.... If either is set true,....
                RowAdded = CommonControls.AddGEGridRow(GEGrid, "Repeat Transient", "Yes", 0, 128, "")
            Else
                RowAdded = CommonControls.AddGEGridRow(GEGrid, "Repeat Transient", "No", 0, 128, "")
            End If
            Select Case TransientSpecialCondition
                Case 0
                    RowAdded = CommonControls.AddGEGridRow(GEGrid, "Transient Special Condition", "None", 0, 127, "")
                Case 1
                    RowAdded = CommonControls.AddGEGridRow(GEGrid, "Transient Special Condition", "Ignore Transient Data", 0, 127, "")
            End Select
        End If 'Transient

        'Optional Data

        SectionAdded = CommonControls.AddGEGridSection(GEGrid, "Optional", 0, 0)
        ' Common junction rows go between the Optional header and the Special Condition row.
        Parent.FillEditGridJctCommon(GEGrid, Parent, False)
        Select Case Parent.SpecialCondition
            Case 0
                RowAdded = CommonControls.AddGEGridRow(GEGrid, "Special Condition", "None", 0, 101, "")
            Case 1
                RowAdded = CommonControls.AddGEGridRow(GEGrid, "Special Condition", "Closed", 0, 101, "")
            Case 2
                RowAdded = CommonControls.AddGEGridRow(GEGrid, "Special Condition", "Fully Open - No Control", 0, 101, "")
        End Select
        ' This row is added for every loss type, even when the open percentage table is not used.
        RowAdded = CommonControls.AddGEGridRow(GEGrid, "Open Percentages", "Apply New Table", 0, 107, "")

    End Function
#End Region

#Region "Solver: Initialization and Steady-State"
    Public Function FullyOpenK(ByRef JctIndex As Integer, ByRef mdot As Double) As Single

        'For cases 2-6, this function determines the control valve's K value
        'that should be used as the fully open control valve K.  (This K value
        'is 'backed out' from a full open loss value that was used in steady-state.)
        '
        'On input:  JctIndex = Desired JctObj() index
        '           mdot     = the steady state flow rate through the valve
        '
        'On output: K        = fully open K value for the control valve

        'Note that this function assumes that the valve's parent pipe
        'is a standard (non-EPANET) pipe AND one that allows for solver
        'diameter changes (either increase or decrease).

        Dim K As Single
        Dim cvt As Single
        Dim PipeIndexDown As Integer


        Select Case LossType

            Case 0, 7 'Cv or Kv Specified

                PipeIndexDown = GlobalMod.JctObj(ParentJctIndex).PipeIndex(1)
                If CvKvFromTable = 0 Then 'the cv or kv is not defined in a table
                    cvt = FullOpenLoss
                Else
                    cvt = OpenPctInfo.GetInterpolatedValue(100.0!, 1, True, False, 0)
                End If
                ' With no positive Cv or Kv, or no pipe on leg 1, the result is -1 and no K is
                ' computed.
                If cvt > 0.0# And PipeIndexDown <> 0 Then
                    If LossType = 0 Then
                        K = Solver3.K_From_Cv_Fathom(PipeIndexDown, cvt)
                    Else
                        K = Solver3.K_From_Kv_Fathom(PipeIndexDown, cvt)
                    End If
                Else
                    K = -1.0#
                End If

            Case 1  'Full Open K Specified

                K = FullOpenLoss

            Case Else ' Loss = 0 ; No-Loss is already factored into steady state solution

        End Select

        ' For loss types other than 0, 1 and 7, K is never assigned and keeps its default of zero.
        Return K

    End Function

    Public Function RemoveConstraint(ByRef ConstraintName As String, ByRef ConstraintIndex As Integer) As Boolean

        'Removes an existing constraint from the constraint list

        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim I As Integer

        If ConstraintIndex < mvarNumConstraints Then
            ' Each name after the removed one moves down one slot and keeps its order.
            For I = ConstraintIndex To mvarNumConstraints - 1
                mvarConstraintName(I) = mvarConstraintName(I + 1)
            Next I
        End If
        mvarConstraintName(I) = "" :             mvarNumConstraints = mvarNumConstraints - 1
        ReDim Preserve mvarConstraintName(mvarNumConstraints)
        RemoveConstraint = True

    End Function

    Public Sub SetupInitialSolverData(ByRef SolverType As analysisTypeEnum)

        Dim K, AmbPress As Single
        Dim PipeIndex As Integer


        'This subroutine has been cleaned up, and altered for flowing properties by the valve. Everything related to the control variables has been set to relate to the upstream conditions.

        'Sets the control setpoints based on the specification by the user
        'Inputs:  None
        'Results: Steady-state control CV is calculated.  Transient control CV is set to the steady state value.

        Select Case ValveType
            Case 0 'PRV
                Select Case ControlType
                    Case 0
                        PressureControlSteady = ControlValue * UNITS.Convert_To_Feet(ControlUnits)
                        PipeIndex = JctObj(ParentJctIndex).PipeIndex(2)
                        ' Head above the leg-2 junction elevation is turned into pressure with the
                        ' leg-2 pipe's HtoP, and ambient pressure at that elevation is added. For
                        ' example, 150 ft of control head at a 50 ft elevation leaves 100 ft,
                        ' times HtoP, plus ambient.
                        PressureControlSteady = (PressureControlSteady - JctObj(ParentJctIndex).JctElevation(2)) * PipeObj(PipeIndex).HtoP + _
                                               SolveMod.GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, _
                                               0, 0, JctObj(ParentJctIndex).JctElevation(2), 0)
                    Case 1
                        AmbPress = SolveMod.GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(2), 0)
                        ' Ambient at the leg-2 elevation is passed to the unit conversion, so the
                        ' PRV setpoint and the head branch above use the same ambient reference.
                        PressureControlSteady = UNITS.ConvertPressure(ControlValue, ControlUnits, "", AmbPress)
                End Select
                PressureControlSolver = PressureControlSteady
            Case 1 'PSV
                Select Case ControlType
                    Case 0 'Convert the elevation head at the control point to a static pressure
                        PressureControlSteady = ControlValue * UNITS.Convert_To_Feet(ControlUnits)
                        PipeIndex = JctObj(ParentJctIndex).PipeIndex(1)
                        ' Same conversion as the PRV, but the PSV takes the leg-1 pipe and
                        ' elevation.
                        PressureControlSteady = (PressureControlSteady - JctObj(ParentJctIndex).JctElevation(1)) * PipeObj(PipeIndex).HtoP + _
                                                SolveMod.GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, _
                                                0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                    Case 1
                        AmbPress = SolveMod.GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                        PressureControlSteady = UNITS.ConvertPressure(ControlValue, ControlUnits, "", AmbPress)
                End Select
                PressureControlSolver = PressureControlSteady
            Case 2 'FCV

                Select Case ControlType
                    Case 0 'Convert volumetric user units into a mass flow
                        ' Volume flow times density gives mass flow. For example, 2 cfs at rho
                        ' 62.4 gives 124.8.
                        FlowControlSteady = ControlValue * UNITS.Convert_To_CFS(ControlUnits) * JctObj(ParentJctIndex).rho
                    Case 1 'Convert mass units into lbm/s
                        FlowControlSteady = ControlValue * UNITS.Convert_To_lbm_s(ControlUnits)
                End Select
                FlowControlSolver = FlowControlSteady
            Case 3 'PDCV
                Select Case ControlType
                    Case 0 'Convert the elevation head at the control point to a static pressure
                        ' A drop is a difference between two pressures, so the head is only scaled
                        ' by density here, with no elevation term and no ambient pressure added as
                        ' in the PRV and PSV branches.
                        PressureControlSteady = ControlValue * UNITS.Convert_To_Feet(ControlUnits) * JctObj(ParentJctIndex).rho * 0.0069444438888889
                    Case 1

                        ' The ambient argument is -1 because the target is a differential
                        ' pressure, so no ambient offset applies.
                        PressureControlSteady = UNITS.ConvertPressure(ControlValue, ControlUnits, "psid", -1)

                End Select
                PressureControlSolver = PressureControlSteady
        End Select

        'Sets the full-open control valve CV/KV/K value based upon the user's specified loss

        Select Case LossType
            Case 0 'Cv
                If CvKvFromTable = 0 Then
                    FullyOpenCV = FullOpenLoss
                Else
                    ' The table gives the value at 100 percent open, which replaces the typed
                    ' FullOpenLoss whenever CvKvFromTable is nonzero.
                    FullyOpenCV = OpenPctInfo.GetInterpolatedValue(100.0!, 1, True, False, 0)
                End If
            Case 7 'Kv
                If CvKvFromTable = 0 Then
                    ' Kv is converted so FullyOpenCV holds a Cv for the Cv, Kv and table cases
                    ' alike.
                    FullyOpenCV = UNITS.Kv_To_Cv(FullOpenLoss)
                Else
                    FullyOpenCV = UNITS.Kv_To_Cv(OpenPctInfo.GetInterpolatedValue(100.0!, 1, True, False, 0))
                End If
            Case 1 'K
                PipeIndex = JctObj(ParentJctIndex).PipeIndex(1)
                K = FullOpenLoss
                ' A K of zero gives -1 instead of a Cv, the same marker the no-loss case uses.
                If K = 0.0# Then
                    FullyOpenCV = -1.0#
                Else
                    FullyOpenCV = Solver3.Cv_From_K_Fathom(PipeIndex, K, diaChangeEnum.diaSolverReduced)
                End If
            Case Else
                FullyOpenCV = -1.0#
        End Select
        'if the control valve is in an area reducer, the valve's Wall thickness is increased, and the
        'fully opened Cv is reduced accordingly
        If FullyOpenCV > 0.0# Then
            ' The divide runs only for a positive Cv, so the -1 marker survives. A DesignFactor of
            ' 4 halves the Cv, for example 100 becomes 50.
            FullyOpenCV = FullyOpenCV / JctObj(ParentJctIndex).DesignFactor ^ 0.5
        End If

        'Sets the transient control value to the steady-state control value at the start
        'of the transient analysis

        If SolverType = analysisTypeEnum.analysisTypeTransientXTS Then
            ' Any special condition of 1 or higher ignores the transient data, so the valve runs
            ' with no transient even when data exist.
            If TransientSpecialCondition >= 1 Then
                TransientExists = False
            Else
                TransientExists = mvarTransientData(0).YDataVaries(1)
            End If
            ' TransientState is set to 8 or 9 only when no transient data apply, depending on flow
            ' direction. Otherwise it keeps its current value.
            Select Case JctObj(ParentJctIndex).ModelStatus
                Case ModelStatusEnum.ModelStatusPlus 'Flow is coming from the plus leg into the minus leg
                    If TransientSpecialCondition >= 1 Or mvarTransientData(0).NumDataPoints = 0 Then TransientState = 9

                Case ModelStatusEnum.ModelStatusMinus ' Flow is coming from the minus leg into the plus leg
                    If TransientSpecialCondition >= 1 Or mvarTransientData(0).NumDataPoints = 0 Then TransientState = 8

            End Select

            ' Restarts the transient data from its first point on every transient run.
            StartIndex = 0
        End If

        ' Failure state is cleared on every run so a failure from an earlier run does not carry
        ' into this one.
        ValveFailed = False
        ValveAddedPressure = False
        ValveFailureTime = 0
        SolverFailureState = 0
        ' The solver works on copies of the failure actions, so it can change them without
        ' altering the user's inputs.
        FailureActionInletSolver = FailureActionInlet
        FailureActionOutletSolver = FailureActionOutlet

    End Sub

    Public Sub SetupOverrideData()

        If CommonStrings.UnitsExist(OverrideUnits) = False Then
            ' With no override units the solver override value is zeroed. Otherwise it is left as
            ' it was.
            OverrideControlSolver = 0.0
        End If

    End Sub
#End Region

End Class
