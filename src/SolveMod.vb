Option Compare Text

Imports System.Net.Mail
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports AFT.CAFTAppErrProgLog
Imports AFT.CMathUtilities
Imports AFT.CUserMsgOutput
Imports CodeBase.CConvert
Imports CodeBase.CommonStrings
Imports CodeBase.SolveMod.SolverErrorEnum
Imports System.math

Imports System.Windows
Imports System.Drawing
Imports C1.Win.C1FlexGrid

Imports DevExpress.XtraEditors
Imports CodeBase.CommonDataExcel
Imports System.Threading

Partial Module SolveMod

    Private Const LEFT_TO_RIGHT As Integer = 1
    Private Const RIGHT_TO_LEFT As Integer = 2
    Private Const NEITHER As Integer = 4


    Dim LastDisplayTime As Single
    'This keeps track of the flow at a junction which needed
    'an equation. This is so other junctions connected to the
    'previously determined and flow at the junction it represents
    'can have a flow from it. If we used the final flow solution
    'to determine the junction flow then all the equation junct
    'flow would be zero around each loop, this would mean all
    'pipe connected to a junction would have no flow.
    Private FlowAtEqnJct() As Single
    ' The next values are used to scale P/flow in tolerance checks with the number of pipes connected.
    Private Pressure_Tol_Factor_Abs As Single
    Private Flow_Tol_Factor_Abs As Single

    ' Flow tolerance for a junction.  One calculated from each flow element.  Imbalance cannot be greater
    ' than this value.  Called AbsFlowTolerance because less than relative tolerance, if any.
    Private AbsFlowTolerance As Single
    ' If Abs flow value > 1.0 then construct relative tolerance also.
    Private RelFlowTolerance As Single

    Private AbsPressureTolerance As Single
    Private RelPressureTolerance As Single

    Public AbsTemperatureEnthalpyTolerance As Single
    Public RelTemperatureEnthalpyTolerance As Single

    ''' <summary>
    ''' Describes the model as a whole, not a single junction.
    ''' </summary>
    Dim SpecialJctsInModel As Boolean       ' True if any singular resistance - pump shock/ valve / tank juntions used.

    Private C_System(,) As Double ' coeficient matrix, should be global because ChooseX does bookkeeping.
    Public Mw_Prop() As Single    ' molecular mass from ChemPak as function of temp  for propane gas.

    Public Temp_Prop() As Integer          ' a variable that is not needed in archive ???

    Private RefTemp() As Single            ' because delta T uses enthalpy this is required (deltaT = refT-enth(true)*cp
    Private RefEnthalpy() As Single        ' because delta T uses enthalpy this is required (deltaT = refT-enth(true)*cp
    Public MaxPressureLimit As Double
    Public MinPressureLimit As Double
    ' higher and lower values can be set during error trap limit testing

    Public History() As HistoryInfo

    Public G As Single

    Public HistoryNumber As Integer
    Public JctIndexFromRow() As Integer
    Public PipeIndexFromRow() As Integer
    Public PipeTagArray() As Integer
    Public JctTagArray() As Integer

    Private maxIter As Integer
    Private NEQNS As Short
    Private diameter() As Double
    Private JctNumOfEqn() As Integer
    Private UserRelax As Integer
    Private FlowRelax As Single
    Private PressureRelax As Single
    Private StartDateAndTime As String  ' 1st entry in Archive
    Private VersionRunForArchive As String  ' can be different than the current version running.

    Public ProtectCheckTime As Single ' Debug checking for computer hang.
    Dim Exec_Time As Single
    Private TotalOptimizationCalls As Integer
    Public TotalPIterations As Integer
    Public TotalTHIterations As Integer
    Public TotalCIterations As Integer
    Public TotalFlowIterations As Integer
    Private NumSpecialValveChange As Integer
    Private SpecialValveChange() As String

    ' these variables will be used with tank flow control
    Private JctAlreadyChecked() As Integer
    Private NumToppingJcts As Integer
    Private ToppingJctIndex() As Integer
    Private SetToppingJctIndex() As Integer
    Private SetToppingPres() As Double
    ''' <summary>
    ''' This flag is tested before any form state in CancelSolver. It also ends a pause wait.
    ''' </summary>
    Private SolverCancelFlag As Boolean
    Public CurrentOptimizationStatus As Integer

    Public Const JCON As Double = 25036.849038259825   ' specific heat of metal used for
    ' vessels weights.

    ' Don't use these constants for calcs anymore.  They were always changing with the fluid.
    ' Now set at start of solver for default settings of HT,LT,HP,LP,Warnings,Update flag, etc.
    ' Use CP_GetConstant() to return specific constant
    Public Const pCon As Double = 0.0002158399718807119  ' density kg/m^3
    Public Const RCON As Double = 5.40395279239963   ' Specific Gas constant J/kg K
    Public Const CV_TO_CdA As Double = 0.00018279880617578758 ' conversion from Cv gpm/psi1/2 units into CdA (m^2)

    Public Const CP_PRESSURE_UNITS As String = "Pascals"
    Public Const CP_TEMPERATURE_UNITS As String = "deg. K"
    Public Const CP_DENSITY_UNITS As String = "kg/m3"
    Public Const CP_ENTHALPY_UNITS As String = "kJ/kg"
    Public Const CP_ENTROPY_UNITS As String = "kJ/kg-K"
    Public Const CP_SPECHEAT_P_UNITS As String = "kJ/kg-K"
    Public Const CP_VISCOSITY_UNITS As String = "kg/sec-m"
    Public Const CP_CONDUCTIVITY_UNITS As String = "W/m-K"
    Public CP_HighTemp As Single     ' set at 1000 deg R highest limit for air (2000 R)
    Public CP_LowTemp As Single      ' set at 20 deg R lower limit for (He)
    Public CP_HighPressure As Single ' set at 1000 atm ( 1.014E+8 N/m2)
    Public CP_LowPressure As Single  ' set at 1 Torr (133 N/m2)
    Public UpdateChempakEveryCall As Boolean      ' set to true if chem.cfg tells us so.
    Public CP_ErrorValue As Single   ' value to differentiate if we are outside of ChemPak range.
    Public NumberOfPureFluids As Integer
    Public PureFluidNameAlias() As String
    Public PureFluidNames() As String
    Public PureFluidIR() As Short

    Public MassFractionHolder() As Single
    Public MoleFractionHolder() As Single

    Public Const MASS_TO_MOLE As Integer = 1
    Public Const MOLE_TO_MASS As Integer = 2

    Public Const UPSTREAM As Integer = 1
    Public Const DOWNSTREAM As Integer = 2
    ''' <summary>
    ''' BOTH is the bitwise Or of UPSTREAM and DOWNSTREAM (1 Or 2 = 3).
    ''' </summary>
    Public Const BOTH As Integer = 3

    Public ConductivityObj As CMatInsThermalProps
    ' variables for fixing up solver divergence that needs a valve (such as TWS return side needs a reducer

    Private LowestRelFlowChange As Single
    Private LowestAbsFlowChange As Single
    Private NumIterationsSinceFlowChangeLowered As Integer
    Public GAFailed As Boolean
    Public SolverFailed As Integer ' track if the solver has failed in the optimization that uses the solver.
    ' if did not converge or had a singular matrix.  Exit optimization and solver.
    Public UserStopGA As Boolean
    ' arrays used to track boundary conditions.  need when there are closed ends.
    Private NumLegsBeingChecked As Integer
    Private LegsBeingChecked() As Integer
    Private LegCheckedStartJctIndex() As Integer
    Private NumSolverLoopObjs As Integer
    Private SolverLoopObj() As CLoopObj

    Private BatchFlagPrintOutput As Boolean
    Private BatchFlagSaveOutputFile As Boolean
    Private BatchFlagExportOutput As Boolean
    Private BatchFlagSavePDFFile As Boolean
    Public BatchFlagConvertFiles As Boolean      ' true if user wants to convert files.

    Public NumEventMessagesAllJcts As Integer
    Public EventMessagesByTime() As String
    Public EventJctNumberByTime() As Integer
    Public EventMessagesActualTime() As Single
    Private EventsExist As Boolean

    Private TransientStartTimeSeconds As Single         ' for testing the solver across a set time range.
    Private TransientStopTimeSeconds As Single          ' for testing the solver across a set time range.
    Private AllowExtrapolation As Boolean               ' this is true - extrapolate data.  False use constant value from first point in profile
    Private DeltaTime As Single             ' needed for the tankedupstreamcondition function here.
    Private StartTimeStep As Integer
    Public TransientSolverError As SolverErrorEnum
    Public BatchErrorArrayString As String
    Public BatchErrorArray() As String
    Public NumBatchErrorArray As Integer
    Private NumTransientIterations As Integer
    Private NumFiniteTanks As Integer           ' used to tell us if we need to run special operations as input to solver changes with time.

    Public MSOutputExists As Boolean
    Private MSPipeOutput As CMSOutput
    Private MSJctOutput As CMSOutput
    Private MSPumpSumOutput As CMSOutput
    Private MSValveSumOutput As CMSOutput
    Private MSHexSumOutput As CMSOutput
    Private MSTankSumOutput As CMSOutput
    Public MSOptPipeOutput As CMSOutput
    Private MSSlurryOutput As CMSOutput

    Public OutputDataFromArchive As Boolean

    Private NonConvergedFlowSolutionFound As Boolean
    Private NumTriesToFindNonConvergedFlowSolution As Integer
    Private FlowRelaxLoweredVal As Single
    Private FlowTolLoweredVal As Single

    Public Sub ArchiveGeneralInfo(ByRef DataType As Integer, ByRef LocalStringObj As clsString)

        'The was supplied to add to the ARCHIVE file so the scanner could read the data
        'easier rather than testing against the label at the first entry of the data line
        'like ARCHIVING_JCT_VALVE_CHANGE and the tag

        Dim i As Integer

        ' The string object is cleared first, so it holds only this record. DataType 3, or any
        ' value not handled, leaves it empty.
        LocalStringObj.Clear()

        Select Case DataType

            Case 1
                ' Time started who are we and first input solve parameters
                LocalStringObj.Add(StartDateAndTime)
                LocalStringObj.Add("," & CDecimalWrite(ToSTR(Exec_Time)))
                LocalStringObj.Add("," & ToSTR(FORMOutput.WarningLevel))
                LocalStringObj.Add("," & ToSTR(TotalPIterations))
                LocalStringObj.Add("," & ToSTR(TotalTHIterations))
                LocalStringObj.Add("," & ToSTR(TotalFlowIterations))
                LocalStringObj.Add("," & ToSTR(TotalOptimizationCalls))
                ' These are the lowered relaxation and tolerance values. Single values pass
                ' through CDecimalWrite, while counts are written with ToSTR only.
                LocalStringObj.Add("," & CDecimalWrite(ToSTR(FlowRelaxLoweredVal)))
                LocalStringObj.Add("," & CDecimalWrite(ToSTR(FlowTolLoweredVal)))
                LocalStringObj.Add("," & RemoveFluidComma(VersionRunForArchive, "", True))
            Case 2
                LocalStringObj.Add(ToSTR(NumSpecialValveChange))
                ' Each entry is written as its length and then its text. This lets a reader take
                ' exactly that many characters even if the text holds commas. For example, two
                ' entries where the first is "abc,de" start "2,6,abc,de". A count of 0 writes only
                ' "0". Entries are read from index 1 up.
                For i = 1 To NumSpecialValveChange
                    LocalStringObj.Add("," & Len(SpecialValveChange(i)))
                    LocalStringObj.Add("," & SpecialValveChange(i))
                Next
            Case 3
                ' Batch Input Parameters.
        End Select
    End Sub

    Public Function CancelSolver() As Integer
        Dim StartStopTimer As Single

        CancelSolver = 0

        'First test for SolverCancel Flag.
        If SolverCancelFlag Then
            SolverError = CANCEL_SOLVER
            CancelSolver = -1   ' exit/terminate Solver
            Exit Function
        End If

        ' if this is a multiple overall convergence loop (see solver main loop & need to do b4 calc new jct betas
        ' on every iteration we want to check if user wants to stop otherwise loop runs a long time because
        ' it tries many iterations before moving on....
        If Not FORMIterate Is Nothing Then
            If FORMIterate.Cancelled Then
                SolverError = CANCEL_SOLVER
                CancelSolver = -1   ' exit/terminate Solver
                Exit Function
            ElseIf FORMIterate.Paused Then
                ' The run time so far is read before waiting, so the time spent paused can be
                ' dropped from the run time afterwards.
                StartStopTimer = CurrentRunTime(StartTime)
                ' This waits for as long as the pause lasts. DoEvents lets pending form events run
                ' meanwhile, and the loop ends only when Paused clears or SolverCancelFlag is set.
                While FORMIterate.Paused And (Not SolverCancelFlag)
                    System.Windows.Forms.Application.DoEvents()
                End While
                ' A cancel made during the pause ends the solve at once, and the timer is not
                ' restored.
                If SolverCancelFlag Then
                    SolverError = CANCEL_SOLVER
                    CancelSolver = -1   ' exit/terminate Solver
                    Exit Function
                End If
                ' The pause time is taken out of the run time here. StartTime is moved forward so
                ' that Timer minus StartTime equals the run time read just before the pause. For
                ' example, if 12 s had run when the pause began and Timer reads 500 on resume,
                ' StartTime becomes 488 and the clock carries on from 12 s.
                StartTime = DateAndTime.Timer - StartStopTimer
            End If
        End If

    End Function

    Public Sub dbgPrintDFandFVector(ByRef DF(,) As Double, ByRef FVctr() As Double)

        ' The clipboard is cleared first, so it holds only this dump.
        My.Computer.Clipboard.Clear()
        Dim LineSpace As String = ""
        Dim ColSpace As String = ""
        ' Rows and columns run from 1 to NEQNS. Each line holds the tab-separated DF row, then a
        ' tab and FVctr(i), and ends with CrLf. Pasted into a grid, this gives NEQNS rows by
        ' NEQNS+1 columns.
        For i = 1 To NEQNS
            LineSpace = ""
            For j = 1 To NEQNS
                LineSpace = LineSpace & Strings.Format(DF(i, j), "0.00000e+000") & "  "
                ' The tab goes before every column except the first, so no line starts with an
                ' empty cell.
                If j > 1 Then ColSpace = ColSpace & vbTab
                ColSpace = ColSpace & ToSTR(DF(i, j))
            Next
            LineSpace = LineSpace & " | " & Strings.Format(FVctr(i), "0.00000e+000")
            ColSpace = ColSpace & vbTab & ToSTR(FVctr(i)) & vbCrLf
        Next i
        My.Computer.Clipboard.SetText(ColSpace)
    End Sub

    'returns the number of legs in solver object list
    Public Function GetNumLegsInSolver() As Integer
        GetNumLegsInSolver = NumSolverLegObjs
    End Function

    Private Sub dbgPrintMatrixDiagZeros(ByRef DF(,) As Double)
        Dim LegNum As Integer
        ' check for zeros on diagonal of DF
        'IF you we encounter a junct at the end of a solver object and the flow
        'variable is a diag element
        If EXE_Mode Then
            'just flow through trans file
        Else
            For DFR As Integer = 1 To NEQNS  'loop on rows
                ' Each diagonal entry is tested against 0 with a tolerance of 0.99999.
                If NearRealNumbers(DF(DFR, DFR), 0, 0.99999) Then '- about 1 kg/s relative tolerance
                    LegNum = JctNumOfEqn(DFR) 'non-zeroed row, could be flow or momentum var
                    'take diag element as the flow/ momentum var that
                    'corresponds to that row
                End If
            Next DFR
        End If

    End Sub

    Public Sub ClearMSOutputParams()
        ' After this, none of these output objects may be read until they are set again.
        ' GetRowTextWithSpclCondSymbol, for example, calls DispText on them directly.
        MSPipeOutput = Nothing
        MSJctOutput = Nothing
        MSPumpSumOutput = Nothing
        MSValveSumOutput = Nothing
        MSHexSumOutput = Nothing
        MSOptPipeOutput = Nothing
        MSTankSumOutput = Nothing
        MSTankSumOutput = Nothing
        MSSlurryOutput = Nothing
    End Sub

    Private Sub DispCostReportMultiScenario()
        ' for each 1 of the runs i.e. TransIndex display the cost report
    End Sub

    Private Sub DispCostReportSummaryMultiScenario()
        ' display the cost summary
    End Sub

    Public Function GetCurrentScenarioTransOutFileIndex() As Integer
        Return Nothing
    End Function

    Public Function GetSpecificDataFromTransFile(ByRef ScenarioIndex As Integer, ByRef ObjectType As TransObjTypeEnum, ByRef ObjTag As Integer, ByRef ParameterID As Integer, Optional ByRef Time As Single = 0.0, Optional ByRef TimeStep As Integer = 0) As Single
        Return Nothing
    End Function
    Public Function GetValueFromTransFile(ByRef TransFileIndex As Integer, ByRef ObjectType As TransObjTypeEnum, ByRef ObjIndex As Integer, ByRef ParamType As Integer, ByRef TimeStep As Integer, Optional ByRef MinMaxFlag As MaxMinEnum = MaxMinEnum.MinFlag) As Single
        Return Nothing
    End Function

    Private Sub GetPipeIndexOrValueFromOutFile(ByRef Index As Integer,
                                               ByRef OutputRow As Integer,
                                               ByRef OutType As Integer,
                                               ByRef TimeStep As Integer,
                                               ByRef GetDataFromTransientFile As Boolean,
                                               ByRef PipeIndex As Integer,
                                               ByRef TransValue As Double)

        ' used to find pipe obj index and value after the solver runs so same code used in both routines.
        ' inputs : index -1 test obj index from outputrow.
        '          otherwise pipeindex = OutputRow
        '          outputRow -  index into MSPipeOutput to find the object index.
        '          outtype -  dataparameter type for values
        '          TimeStep -  timestep of data if needed for transient data
        '          outputfromtransfile - true get data from transfile, false calc value.
        ' outputs : PipeIndex - obj index based on ms output or index directly.
        '          TransValue -  transient value calc here.
        '          In both cases rcf flag value can be set here.

        If Index = -1 Then   ' if index is = -1 then use msoutput to get obj index.
            PipeIndex = MSPipeOutput.ObjIndex(OutputRow)
        Else
            PipeIndex = OutputRow
        End If

        If PipeIndex > 0 Then ' its a normal pipe.

            If GetDataFromTransientFile Then
            Else   ' we are fetching data and computing min max values
                ' TransValue starts at 0 on this path, so a value from an earlier call never
                ' carries over.
                TransValue = 0
                ' With Index -1 the pipe index is replaced by the current-scenario index for that
                ' row.
                If Index = -1 Then      ' if index is true then check of scenario mapped from output row
                    PipeIndex = MSPipeOutput.CurrentScenarioObjIndex(OutputRow) ' we are fetching outputs over all scenarios
                    ' if scenario index of pipe data not equal to 0 then check if we need to get rid of this
                    ' string.  some variables are only text for total pipe data (not currently scenario based).

                    ' but we keep specialcond. & flow Direction even if not included in scenario.  LFP/RFP BWP
                    If PipeOutputParams(OutType).TextOnlyOutput Then

                        ' A text-only output on a row from another scenario gets PipeIndex -1. The
                        ' caller then shows nothing for it.
                        If MSPipeOutput.ScenIndex(OutputRow) <> ScenarioMgr.CurrentNumber Then
                            PipeIndex = -1  ' set to -1 so text string not diplayed.
                        End If

                    End If

                End If
            End If
        Else     ' its 0 or -1 no data or data had text only
            ' For an index of 0 or below, TransValue takes the special flag value and PipeIndex is
            ' always returned as 0.
            TransValue = GetSpecialOutputFlags(3, False)  ' 3 is rcf flag - set to either string output or blank
            PipeIndex = 0
        End If

    End Sub

    Private Sub GetOptPipeIndexOrValueFromOutFile(ByRef Index As Integer,
                                               ByRef OutputRow As Integer,
                                               ByRef RowOptPipeIndex() As Integer,
                                               ByRef OutType As Integer,
                                               ByRef TimeStep As Integer,
                                               ByRef GetDataFromTransientFile As Boolean,
                                               ByRef UseArchiveStringData As Boolean,
                                               ByRef PipeIndex As Integer,
                                               ByRef TransValue As Double,
                                               ByRef ArchiveStringValue As String)

    End Sub


    Public Sub GetPipeOptOutputVars(ByRef NumDataObjs As Integer,
                                    ByRef RowOptPipeIndex() As Integer,
                                    ByRef TempArray() As Double,
                                    ByRef OutType As Integer,
                                    ByRef Units As String,
                                    ByRef Index As Integer,
                                    Optional ByRef ConvertUnits As Boolean = True,
                                    Optional ByRef UseOutputFile As Boolean = False)

    End Sub

    Private Sub GetPipeOptInputVars(ByRef NumDataObjs As Integer,
                                    ByRef RowOptPipeIndex() As Integer,
                                    ByRef TempStrArray() As String,
                                    ByRef InputType As Integer,
                                    ByRef Index As Integer,
                                    Optional ByRef UseOutputFile As Boolean = False)

    End Sub

    Public Function GetRowTextWithSpclCondSymbol(ByRef ObjType As objtypesEnum,
                                                 ByRef Row As Integer,
                                                 ByRef UseOutputFile As Boolean,
                                                 ByRef TimeStep As Integer) As String

        Dim ObjIndex As Integer             ' base 0 index into the object array.
        Dim PipeLab As String
        Dim JctLab As String
        Dim RowText As String
        Dim Status As Integer
        Dim scenarix As Integer

        JctLab = ""
        ' add spaces to the frist part of the string if we are using multi scenarios.
        If OutputData.MultiScenDisplay = 0 Then ' multi row header 
            PipeLab = ""
        Else ' single row header
            PipeLab = "    "
        End If

        Select Case ObjType

            Case objtypesEnum.objtypePipe
                RowText = MSPipeOutput.DispText(Row)
                ' Live solver flags are used only when no output file is asked for and TimeStep is
                ' negative. Any other case reads the special condition through
                ' GetSpecCondAndStatus, where a status of 1 means closed.
                If Not UseOutputFile And TimeStep < 0 Then
                    ObjIndex = MSPipeOutput.CurrentScenarioObjIndex(Row)
                    If PipeObj(ObjIndex).SpecialConditionSolver = 1 Then
                        JctLab = Trim$(WorkspacePref.ClosedPipeSymbol)
                    End If
                Else ' get data for special condition from the file
                    '--------------------------------------------------
                    ' test if the closed condition is present.  return 1 if pipe closed, 0 if pipe is open. IF
                    Status = GetSpecCondAndStatus(objtypesEnum.objtypePipe, Row, PipeOutputTypes.SPECIAL_COND, TimeStep)
                    If Status = 1 Then ' pipe is closed.
                        JctLab = Trim$(WorkspacePref.ClosedPipeSymbol)
                    End If
                End If

            Case objtypesEnum.objtypeJct
                RowText = MSJctOutput.DispText(Row)
                If Not UseOutputFile And TimeStep < 0 Then
                    ObjIndex = MSJctOutput.CurrentScenarioObjIndex(Row)
                    If JctObj(ObjIndex).SpecialConditionSolver = 1 Then
                        JctLab = Trim$(WorkspacePref.ClosedJctSymbol)
                    End If
                Else ' get data for special condition from the file
                    ' test if the closed condition is present.  return 1 if pipe closed, 0 if pipe is open. IF
                    Status = GetSpecCondAndStatus(objtypesEnum.objtypeJct, Row, JunctionOutputTypes.SPECIAL_COND, TimeStep)
                    If Status = 1 Then ' pump is closed.
                        JctLab = Trim$(WorkspacePref.ClosedJctSymbol)
                    End If
                End If

            Case objtypesEnum.objtypePumpSummary
                RowText = MSPumpSumOutput.DispText(Row)
                If Not UseOutputFile And TimeStep < 0 Then
                    ObjIndex = MSPumpSumOutput.CurrentScenarioObjIndex(Row)
                    If JctObj(ObjIndex).SpecialConditionSolver = 1 Then
                        JctLab = Trim$(WorkspacePref.ClosedJctSymbol)
                    End If
                Else ' get data for special condition from the file.
                    ' test if the closed condition is present.  return 1 if pipe closed, 0 if pipe is open. IF
                    Status = GetSpecCondAndStatus(objtypesEnum.objtypePumpSummary, Row, JunctionOutputTypes.SPECIAL_COND, TimeStep)
                    If Status = 1 Then ' pump is closed.
                        JctLab = Trim$(WorkspacePref.ClosedJctSymbol)
                    End If
                End If

            Case objtypesEnum.objtypeValveSummary
                RowText = MSValveSumOutput.DispText(Row)
                If Not UseOutputFile And TimeStep < 0 Then
                    ' Valve rows use ObjIndex and not CurrentScenarioObjIndex, because only
                    ' ObjIndex carries the sign that the rules below need.
                    ObjIndex = MSValveSumOutput.ObjIndex(Row)   ' we are fetching outputs over all scenarios
                    ' The sign of a valve summary ObjIndex picks which status also means closed: 3
                    ' for a positive index, 4 for a negative one. Status 1 means closed for both.
                    ' Abs is used so that negative rows still index JctObj.
                    scenarix = JctObj(Math.Abs(ObjIndex)).SpecialConditionSolver
                    If (ObjIndex > 0) Then
                        If scenarix = 1 Or scenarix = 3 Then
                            JctLab = Trim$(WorkspacePref.ClosedJctSymbol)
                        End If
                    Else
                        If scenarix = 1 Or scenarix = 4 Then
                            JctLab = Trim$(WorkspacePref.ClosedJctSymbol)
                        End If
                    End If
                Else ' Get from the trans file
                    Status = GetSpecCondAndStatus(objtypesEnum.objtypeValveSummary, Row, JunctionOutputTypes.SPECIAL_COND, TimeStep)
                    If Status = 1 Then ' valve is closed.
                        JctLab = Trim$(WorkspacePref.ClosedJctSymbol)
                    ElseIf Status = 3 And (MSValveSumOutput.ObjIndex(Row) > 0) Then
                        JctLab = Trim$(WorkspacePref.ClosedJctSymbol)
                    ElseIf Status = 4 And (MSValveSumOutput.ObjIndex(Row) < 0) Then
                        JctLab = Trim$(WorkspacePref.ClosedJctSymbol)
                    End If
                End If

            Case objtypesEnum.objtypeHexSummary
                RowText = MSHexSumOutput.DispText(Row)
                If Not UseOutputFile And TimeStep < 0 Then
                    ObjIndex = MSHexSumOutput.CurrentScenarioObjIndex(Row)
                    If JctObj(ObjIndex).SpecialConditionSolver = 1 Then
                        JctLab = Trim$(WorkspacePref.ClosedJctSymbol)
                    End If
                Else ' Get values from the Trans file
                    ' test if the closed condition is present.  return 1 if pipe closed, 0 if pipe is open. IF
                    Status = GetSpecCondAndStatus(objtypesEnum.objtypeHexSummary, Row, JunctionOutputTypes.SPECIAL_COND, TimeStep)
                    If Status = 1 Then ' pump is closed.
                        JctLab = Trim$(WorkspacePref.ClosedJctSymbol)
                    End If
                End If

            Case objtypesEnum.objtypeTankSummary
                RowText = MSTankSumOutput.DispText(Row)
                If Not UseOutputFile And TimeStep < 0 Then
                    ObjIndex = MSTankSumOutput.CurrentScenarioObjIndex(Row)
                    If JctObj(ObjIndex).SpecialConditionSolver = 1 Then
                        JctLab = Trim$(WorkspacePref.ClosedJctSymbol)
                    End If
                Else  ' Get values from the Trans file
                    ' test if the closed condition is present.  return 1 if pipe closed, 0 if pipe is open. IF
                    Status = GetSpecCondAndStatus(objtypesEnum.objtypeTankSummary, Row, JunctionOutputTypes.SPECIAL_COND, TimeStep)
                    If Status = 1 Then ' pump is closed.
                        JctLab = Trim$(WorkspacePref.ClosedJctSymbol)
                    End If
                End If

            Case objtypesEnum.objtypePipeOptOutput
                RowText = MSOptPipeOutput.DispText(Row)
                If Not UseOutputFile And TimeStep < 0 Then
                    ObjIndex = MSOptPipeOutput.CurrentScenarioObjIndex(Row)
                    If PipeObj(ObjIndex).SpecialConditionSolver = 1 Then
                        JctLab = Trim$(WorkspacePref.ClosedPipeSymbol)
                    End If
                Else ' get data for special condition from the file
                    '----------------------------------------------------------------------------------------
                    ' test if the closed condition is present.  return 1 if pipe closed, 0 if pipe is open.  IF yes then add the X to display in grid
                    Status = GetSpecCondAndStatus(objtypesEnum.objtypePipeOptOutput, Row, PipeOutputTypes.SPECIAL_COND, TimeStep)
                    If Status = 1 Then ' pump is closed.
                        JctLab = Trim$(WorkspacePref.ClosedPipeSymbol)
                    End If
                End If

            Case objtypesEnum.objtypeSlurryOutput
                RowText = MSSlurryOutput.DispText(Row)
                If Not UseOutputFile And TimeStep < 0 Then
                    ObjIndex = MSSlurryOutput.CurrentScenarioObjIndex(Row)
                    If PipeObj(ObjIndex).SpecialConditionSolver = 1 Then
                        JctLab = Trim$(WorkspacePref.ClosedPipeSymbol)
                    End If
                Else ' get data for special condition from the file
                    '----------------------------------------------------------------------------------------
                    ' test if the closed condition is present.  return 1 if pump closed, 0 if pump is open.  IF yes then add the X to display in grid
                    Status = GetSpecCondAndStatus(objtypesEnum.objtypeSlurryOutput, Row, PipeOutputTypes.SPECIAL_COND, TimeStep)
                    If Status = 1 Then ' pump is closed.
                        JctLab = Trim$(WorkspacePref.ClosedPipeSymbol)
                    End If
                End If

            ' For an unknown object type the result is only the prefix, with no symbol and no
            ' text.
            Case Else
                RowText = ""
        End Select

        ' Layout: prefix, then the closed symbol if one applies, then the trimmed row text.
        ' Pipe-based rows (pipe, optimisation, slurry) use ClosedPipeSymbol, and every other row
        ' uses ClosedJctSymbol.
        GetRowTextWithSpclCondSymbol = PipeLab & JctLab & Trim(RowText)

    End Function

    Public Function GetSpecCondAndStatus(ByRef ObjType As objtypesEnum, ByRef OutputRow As Integer, ByRef OutputType As Integer, ByVal TimeStep As Integer) As Integer

    End Function

    Public Function GetTransFileIndexFromTag(ByRef TransFileIndex As Integer, ByRef ObjectType As TransObjTypeEnum, ByRef Tag As Integer) As Integer

    End Function

    Private Function JctIsInternalReliefValveCvVariableOpen(ByRef JctIndex As Integer) As Boolean
        JctIsInternalReliefValveCvVariableOpen = False

    End Function

    Private Sub CheckOptCostConsistency()

        'This makes sure the cost data setup confiruation is consistent with the
        'level MONETARY cost is set to.
        If ShowFullCostInfo() Then Exit Sub
        If CostSettings.CostLevel = CostLevelEnum.opt_CostNone Then Exit Sub

        ' Monetary cost is present.  If so, make sure there is only one monetary type, the design costs
        ' are showing up.  Otherwise reset it so there is and the cost data´s correct
        If (CostSettings.CostDataType <> Optimization.optobjCategoryEnum.optobjCatMonetary) Then
            CostSettings.CostDataType = Optimization.optobjCategoryEnum.optobjCatMonetary
            CostSettings.NumCostTypes = 1
            ' NumCostTypes was just set to 1, so this writes CostType(1).
            CostSettings.CostType(CostSettings.NumCostTypes) = optobjCostTypeEnum.optobjCostTypeOperation
        Else
            'Monetary costs are present. Now check for consistancy in the cost
            'settings.
            If (CostSettings.NumCostTypes > 1) Then
                CostSettings.NumCostTypes = 1
                CostSettings.CostType(CostSettings.NumCostTypes) = optobjCostTypeEnum.optobjCostTypeOperation
            ElseIf (CostSettings.NumCostTypes = 1) And (CostSettings.CostType(1) <> optobjCostTypeEnum.optobjCostTypeOperation) Then
                CostSettings.CostType(1) = optobjCostTypeEnum.optobjCostTypeOperation
            End If
        End If
    End Sub

    Public Sub ReOrderMSOutputObj(ByRef ObjType As objtypesEnum, ByRef RefRowOrder() As Integer)

    End Sub

    Private Sub ResetControllingPumps()
        'This resets the Controling Pump Flag if a pump faulted out of control.
        For JctIndex As Integer = 1 To MaxJctIndex
            If JctObj(JctIndex).JctType = clsFormConst.BCTypes.PUMP Then
                With JctObj(JctIndex).JPump
                    ' Only pumps that control discharge or suction pressure and have
                    ' ControlIfExceeded of 1 or more are cleared. IsPumpControlling on all other
                    ' pumps is left as it is.
                    If (.IsControlDischargePressurePump Or .IsControlSuctionPressurePump) And .ControlIfExceeded >= 1 Then .IsPumpControlling = False
                End With
            End If
        Next
    End Sub

    Private Sub SetSolverFailedStatus()

    End Sub
    ' We check for all possible boundaries on a solver object before we begin.
    Private Sub CheckForBoundaries(ByRef StartingJct As Integer, ByRef StartingLeg As Integer,
                                   ByRef NumBound As Integer, ByRef NumPress As Integer)

        Dim i As Integer
        Dim LegNum As Integer
        Dim OtherJctIndex As Integer

        ' The leg is marked before the far junction is visited, so the recursion cannot come back
        ' along it. Each leg is counted at most once per pass.
        SolverLegObj(StartingLeg).LegDoneStatus = clsFormConst.CalcStatus.DONE         ' Mark this leg as already counted
        OtherJctIndex = SolverLegObj(StartingLeg).GetOtherJctIndex(StartingJct)
        ' The junction is marked DONE before its other legs are followed, so a loop in the network
        ' reaches it only once. Its boundary is never counted twice.
        If JctObj(OtherJctIndex).JctDoneStatus = clsFormConst.CalcStatus.NOTDONE Then   'This junction has no checked yet
            JctObj(OtherJctIndex).JctDoneStatus = clsFormConst.CalcStatus.DONE       ' Mark this junction as done
            ' A junction that is both a boundary and a pressure-type boundary is counted in both
            ' NumBound and NumPress.
            If IsJctABoundary(OtherJctIndex) Then NumBound = NumBound + 1                         ' One more boundary found
            If IsJctAPressTypeBoundary(OtherJctIndex) Then NumPress = NumPress + 1
            For i = 1 To JctObj(OtherJctIndex).NumLegsAtJct                         ' Look at each other leg at this junction.
                LegNum = JctObj(OtherJctIndex).LegsAtJct(i)
                ' This recursion goes depth first. Its depth grows with the longest chain of
                ' unvisited legs, so a long network makes a deep call stack.
                If SolverLegObj(LegNum).LegDoneStatus = clsFormConst.CalcStatus.NOTDONE And LegNum <> StartingLeg Then CheckForBoundaries(OtherJctIndex, LegNum, NumBound, NumPress) 'Not done already, new junct, count it.
            Next i
        End If

    End Sub


End Module
