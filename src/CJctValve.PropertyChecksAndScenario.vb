' Holds the valve junction's input validation, scenario merging and loss-update logic.
' JctPropertiesOK appends one labelled entry per required input to the shared
' mvarPropDefString/mvarPropDefStatus lists, where status 1 means usable and 0 means missing or
' invalid, and returns whether every required input passed. BuildJctTypeScenarioData walks a
' scenario string and its parent string field by field in a fixed slot order, delegating each
' field to CompareDataString, the variable-length blocks to CompareVariableDataString, and the
' raw-data slots to the scenario manager. UpdateLossFactor recomputes a loss value or loss
' multiplier from the stored base area whenever that area is positive.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class CJctValve

    ''' <summary>
    ''' Each event and transient array is declared with upper bound 1, so it has two slots, index 0
    ''' and 1.
    ''' </summary>
    Private mvarTransientData(1) As CRawDataSet
    Private mvarRepeatTransient(1) As Integer
    Private mvarEventParameter(1) As Integer
    Private mvarEventOperator(1) As Integer
    Private mvarEventValue(1) As Single
    Private mvarEventValueUnits(1) As String
    Private mvarEventFirstLocation(1) As Integer
    Private mvarEventFirstObject(1) As Integer
    Private mvarEventSecondLocation(1) As Integer
    Private mvarEventSecondObject(1) As Integer
    Private mvarEventFirstObjectIndex(1) As Integer
    Private mvarEventSecondObjectIndex(1) As Integer
    ''' <summary>
    ''' Upper bound 33 gives 34 slots, indexes 0 through 33.
    ''' </summary>
    Private mvarDataOrigin(33) As String
    Private mvarDataOriginDisplay(33) As String
    ''' <summary>
    ''' Eleven reduced-port type labels, indexed 0 to 10.
    ''' </summary>
    Public RedPortTypeNames() As String = New String() {"Ball Valve", "Gate Valve Type 1", "Gate Valve Type 2", "Globe Valve Type 1", "Globe Valve Type 2", "Angle Valve Type 1", "Angle Valve Type 2", "Angle Valve Type 3", "Plug Valve Type 1", "Plug Valve Type 2", "Plug Valve Type 3"}

    ''' <summary>
    ''' The counter mvarNumPropDefs is never reset here, so entries are appended after whatever the
    ''' caller has already counted. The caller must start the count where it wants these entries to
    ''' begin. AllowExtendedResults only relaxes the checks that test for negative loss values.
    ''' </summary>
    Public Function JctPropertiesOK(ByRef Parent As CJctCommon, ByRef AllowExtendedResults As Boolean) As Boolean

        Dim Ok As Boolean
        Dim BackTempOK As Boolean
        Dim I As Integer
        Dim LatIndex As Integer

        Ok = True
        BackTempOK = True

        ' An ExitType of -1 requires back pressure units, and also back temperature units when
        ' heat transfer is modeled.
        If ExitType = -1 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Back Pressure"
            If Not UnitsExist(BackPressureUnits) Then
                BackTempOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If

            If OUTPUT.IsHeatTransferModeled Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Back Temperature"
                If Not UnitsExist(BackTemperatureUnits) Then
                    BackTempOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
            End If
        End If

        ' For Darby3K loss type 11, each of the three K values is checked separately. A negative
        ' value always gets status 0, but it fails the overall result only when extended results
        ' are not allowed.
        If ValveSource = valveSourceEnum.valveSourceDarby3K Then
            If Darby3KLossType = 11 Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "K1"
                If mvarUserLossValue < 0.0# Then
                    If Not AllowExtendedResults Then BackTempOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If

                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Ki"
                If mvarUserLossValue2 < 0.0# Then
                    If Not AllowExtendedResults Then BackTempOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If

                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Kd"
                If mvarUserLossValue3 < 0.0# Then
                    If Not AllowExtendedResults Then BackTempOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
            End If

        ElseIf ValveSource = valveSourceEnum.valveSourceEquivLength And EquivLengthLossType = 3 Then
            ' Only equivalent-length loss type 3 adds an entry. Other equivalent-length types fall
            ' through to the generic Loss Value check below.
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Equivalent Length"
            If mvarUserLossValue < 0.0# Then
                If Not AllowExtendedResults Then BackTempOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If

        Else
            ' Every other source gets a single Loss Value entry, whose test depends on LossType.
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Loss Value"

            Select Case LossType

                Case 0, 7
                    ' When CvKvFromTable is nonzero, the value comes from a table, so the percent
                    ' open must be positive instead of the user value.
                    If CvKvFromTable = 0 Then
                        ' Unlike the other loss checks, zero fails here. A user value of 0 with
                        ' LossType 0 gives status 0 and a False result, while the same 0 with
                        ' LossType 1 passes.
                        If mvarUserLossValue <= 0 Then
                            BackTempOK = False
                            mvarPropDefStatus(mvarNumPropDefs) = 0
                        Else
                            mvarPropDefStatus(mvarNumPropDefs) = 1
                        End If
                    Else
                        If PctOpen <= 0 Then
                            BackTempOK = False
                            mvarPropDefStatus(mvarNumPropDefs) = 0
                        Else
                            mvarPropDefStatus(mvarNumPropDefs) = 1
                        End If
                    End If

                    If LossType = 0 Or LossType = 7 Then
                        mvarNumPropDefs = mvarNumPropDefs + 1
                        mvarPropDefString(mvarNumPropDefs) = "Reference Density"
                        ' Only the user-specified reference density needs checking, and it needs
                        ' both a positive value and existing units. The other two choices always
                        ' pass.
                        Select Case RefDensityType
                            Case refdensityEnum.NoCorrection
                                mvarPropDefStatus(mvarNumPropDefs) = 1
                            Case refdensityEnum.WaterAtSTP
                                mvarPropDefStatus(mvarNumPropDefs) = 1
                            Case refdensityEnum.UserSpecified
                                If (RefDensityUserValue <= 0.0# Or Not UnitsExist(RefDensityUserUnits)) Then
                                    BackTempOK = False
                                    mvarPropDefStatus(mvarNumPropDefs) = 0
                                Else
                                    mvarPropDefStatus(mvarNumPropDefs) = 1
                                End If
                        End Select
                    End If

                Case 1
                    ' A negative value always fails for a user valve source. For other sources it
                    ' fails only when extended results are not allowed.
                    If mvarUserLossValue < 0.0# Then
                        If ValveSource = valveSourceEnum.valveSourceUser Or (Not AllowExtendedResults) Then BackTempOK = False
                        mvarPropDefStatus(mvarNumPropDefs) = 0
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = 1
                    End If

                Case 2, 3
                    Dim CurveFitGiven As Boolean

                    CurveFitGiven = False
                    ' Curve fit type 2 reads points from a raw data set, which must be found
                    ' (index above 0) and hold at least two points. Other fit types pass if any of
                    ' the first NumCurveFitConsts constants is nonzero. With all constants at 0,
                    ' the check fails.
                    If CurveFitType = 2 Then
                        LatIndex = COMPDATA.RawDataManager.GetDataSetIndex(Parent.RawDataFileName)
                        If LatIndex > 0 Then
                            If COMPDATA.RawDataManager(LatIndex).NumDataPoints > 1 Then
                                CurveFitGiven = True
                            End If
                        End If

                    Else

                        For I = 0 To NumCurveFitConsts - 1
                            If mvarCurveFitConstant(I) <> 0 Then
                                CurveFitGiven = True
                                Exit For
                            End If
                        Next I
                    End If


                    'Test for a curve fit input.
                    If Not CurveFitGiven Then
                        BackTempOK = False
                        mvarPropDefStatus(mvarNumPropDefs) = 0
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = 1
                    End If
            End Select
        End If

        ' With reduced-port loss in use, the port diameter and inlet angle must both be positive.
        If UseRedPortLoss Then

            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Reduced Port Diamater"
            If PortDia <= 0.0# Then
                BackTempOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If

            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Reduced Port Inlet Angle"
            If InletAngle <= 0.0# Then
                BackTempOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If

            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Reduced Port Outlet Angle"
            ' The outlet angle is required only when AngleSame is False. With AngleSame True, an
            ' outlet angle of 0 still passes.
            If OutletAngle <= 0.0# And (Not AngleSame) Then
                BackTempOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        ' Base area types 2 and 3 need a positive value with existing units.
        If mvarBaseAreaType = 2 Or mvarBaseAreaType = 3 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Base Area"
            If mvarBaseAreaValue <= 0 Or Not UnitsExist(mvarBaseAreaUnits) Then
                BackTempOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If


        With Me
            ' An event parameter whose type code is 2 or less needs value units. The label becomes
            ' "First Event Value" once AbsoluteTime is 2 or more, because a second event is then
            ' checked below.
            If .AbsoluteTime >= 1 And EventParameterType(.EventParameter(0)) <= 2 Then
                If .AbsoluteTime = 1 Then
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Event Value"
                Else
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "First Event Value"
                End If

                If Not UnitsExist(.EventValueUnits(0)) Then
                    BackTempOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
            End If

            If .AbsoluteTime >= 2 And EventParameterType(.EventParameter(1)) <= 2 Then

                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Second Event Value"
                If Not UnitsExist(.EventValueUnits(1)) Then
                    BackTempOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
            End If

        End With

        ' Any failed check above clears BackTempOK, so this is True only if every required entry
        ' passed.
        JctPropertiesOK = BackTempOK

    End Function

    ''' <summary>
    ''' Both strings are read in the same fixed slot order, so the reads here must match the order
    ''' the fields were written. JctTypeDataName is handed to every compare call, extended with the
    ''' raw-data results, and returned. With ActionType 4, slots whose value comes from the scenario
    ''' are passed to SetDataOrigin. In EXE_Mode, errors are skipped and processing continues with
    ''' the next statement.
    ''' </summary>
    Public Function BuildJctTypeScenarioData(ByRef ActionType As Integer, ByRef IPos As Integer, ByRef ScenarioString As String, ByRef NumScenarioPipes As Integer, ByRef ParentPos As Integer, ByRef ParentString As String, ByRef NumParentPipes As Integer, ByRef SepType As Integer, ByRef JctTypeDataSource As datasourceEnum, Optional ByRef ScenarioName As String = "", Optional ByRef ScenarioAppNum As Integer = -1, Optional ByRef ScenarioDataVer As Integer = 0, Optional ByRef ParentAppNum As Integer = 0, Optional ByRef ParentDataVer As Integer = 0) As String


        'ScenarioAppNum  > 0 means that ScenarioString contains a node.
        'ScenarioDataVer is the version number of the file where ScenarioString was generated.
        'ParentAppNum > 0 means that ParentString contains a node.
        'ParentDataVer is the version number of the file where ParentString was generated.

        If EXE_Mode Then On Error Resume Next 'Bullet-proofing for nil Scenarios...

        'Build the part of the descriptor string that contains
        'all the data that needs to be input in this form
        'ActionType should be 1 for Combine data strings, anything else for
        'create a list of three numbers for each nodedata.
        'Optionally, include the version number in the string for future flexibility.

        Dim I As Integer
        Dim ScenarioData As Integer
        Dim ParentData As Integer
        Dim ScenarioValue As String
        Dim ParentValue As String
        Dim ScenarioDataSource As datasourceEnum
        Dim StartPos As Integer
        Dim NumSlotsReserved As Integer
        Dim NumFieldsToProcess As Integer
        Dim NumTotalFields As Integer
        Dim VTDataFound As Boolean
        Dim JctTypeDataName As String

        ' The default ScenarioAppNum of -1 treats both strings as current-version data.
        ' JctTypeVerNum is 8 after construction, so the version-2 block below is then processed.
        If ScenarioAppNum < 0 Then
            ScenarioDataVer = JctTypeVerNum
            ParentDataVer = JctTypeVerNum
        End If

        VTDataFound = False
        JctTypeDataName = ""

        ' Slots 1 through 9 are simple fields.
        For I = 1 To 9

            Call GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenarioData, True)
            Call GetStringData(ParentString, ParentPos, SepType, ParentValue, ParentData, True)

            ' Slot 9 is read through SetCounterFieldInfo, which sets NumFieldsToProcess and the
            ' reserved-slot bookkeeping used by the variable block that follows. All other slots
            ' pass 0.
            If I = 9 Then
                Call SetCounterFieldInfo(ActionType, 1, StartPos, IPos, ScenarioString, NumSlotsReserved, ParentPos, ParentString, SepType, ScenarioValue, ParentValue, ScenarioData, NumFieldsToProcess, 0)
            Else
                NumFieldsToProcess = 0
            End If

            Call CompareDataString(ActionType, JctTypeDataName, ScenarioValue, ParentValue, ScenarioDataSource, JctTypeDataSource, ScenarioData, ParentData, NumFieldsToProcess)

            If ActionType = 4 And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(I, ScenarioName)
        Next I

        ' The variable-length block is handed StartPos and NumSlotsReserved from the counter field
        ' read at slot 9, and it fills VTDataFound.
        NumTotalFields = 810
        Call CompareVariableDataString(ActionType, 1, NumTotalFields, 1, JctTypeDataName, StartPos, IPos, ScenarioString, NumSlotsReserved, ParentPos, ParentString, SepType, JctTypeDataSource, ScenarioName, NumFieldsToProcess, VTDataFound, -999)
        For I = 11 To 24
            Call GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenarioData, True)
            Call GetStringData(ParentString, ParentPos, SepType, ParentValue, ParentData, True)
            Call CompareDataString(ActionType, JctTypeDataName, ScenarioValue, ParentValue, ScenarioDataSource, JctTypeDataSource, ScenarioData, ParentData, 0)
            If ActionType = 4 And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(I, ScenarioName)
        Next I

        ' Slot 25 is a raw data block merged by the scenario manager. Its result string is
        ' appended rather than compared here.
        NumTotalFields = 25
        ScenarioValue = COMPDATA.ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, ScenarioDataSource, JctTypeDataSource, ScenarioName)
        JctTypeDataName = JctTypeDataName & ScenarioValue
        If ActionType = 4 And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(NumTotalFields, ScenarioName)


        ' ActionType 3 skips slots 26 through 29, including the second counter field and its
        ' variable block.
        If ActionType <> 3 Then
            For I = 26 To 27
                Call GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenarioData, True)
                Call GetStringData(ParentString, ParentPos, SepType, ParentValue, ParentData, True)
                If I = 27 Then
                    Call SetCounterFieldInfo(ActionType, 1, StartPos, IPos, ScenarioString, NumSlotsReserved, ParentPos, ParentString, SepType, ScenarioValue, ParentValue, ScenarioData, NumFieldsToProcess, 0)
                Else
                    NumFieldsToProcess = 0
                End If
                Call CompareDataString(ActionType, JctTypeDataName, ScenarioValue, ParentValue, ScenarioDataSource, JctTypeDataSource, ScenarioData, ParentData, NumFieldsToProcess)
                If ActionType = 4 And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(I, ScenarioName)
            Next I

            NumTotalFields = 828
            Call CompareVariableDataString(ActionType, 1, NumTotalFields, 1, JctTypeDataName, StartPos, IPos, ScenarioString, NumSlotsReserved, ParentPos, ParentString, SepType, JctTypeDataSource, ScenarioName, NumFieldsToProcess, False, -999)
            For I = 29 To 29
                Call GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenarioData, True)
                Call GetStringData(ParentString, ParentPos, SepType, ParentValue, ParentData, True)
                Call CompareDataString(ActionType, JctTypeDataName, ScenarioValue, ParentValue, ScenarioDataSource, JctTypeDataSource, ScenarioData, ParentData, 0)
                If ActionType = 4 And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(I, ScenarioName)
            Next I
        End If

        ' Slots 30 to 55 are read only from strings at data version 2 or later. A version-1 string
        ' goes straight to slot 56, so the positions stay aligned. With ActionType 3, slots 30 to
        ' 52 are skipped but 53 to 55 are still read.
        If ScenarioDataVer >= 2 Then

            If ActionType <> 3 Then
                For I = 30 To 50
                    Call GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenarioData, True)
                    Call GetStringData(ParentString, ParentPos, SepType, ParentValue, ParentData, True)
                    Call CompareDataString(ActionType, JctTypeDataName, ScenarioValue, ParentValue, ScenarioDataSource, JctTypeDataSource, ScenarioData, ParentData, 0)
                    If ActionType = 4 And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(I, ScenarioName)
                Next I
            End If

            If ActionType <> 3 Then
                NumTotalFields = 51
                ScenarioValue = COMPDATA.ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, ScenarioDataSource, JctTypeDataSource, ScenarioName)
                JctTypeDataName = JctTypeDataName & ScenarioValue
                If ActionType = 4 And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(NumTotalFields, ScenarioName)
            End If

            If ActionType <> 3 Then
                NumTotalFields = 52
                ScenarioValue = COMPDATA.ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, ScenarioDataSource, JctTypeDataSource, ScenarioName)
                JctTypeDataName = JctTypeDataName & ScenarioValue
                If ActionType = 4 And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(NumTotalFields, ScenarioName)
            End If

            For I = 53 To 54
                Call GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenarioData, True)
                Call GetStringData(ParentString, ParentPos, SepType, ParentValue, ParentData, True)
                Call CompareDataString(ActionType, JctTypeDataName, ScenarioValue, ParentValue, ScenarioDataSource, JctTypeDataSource, ScenarioData, ParentData, 0)
                If ActionType = 4 And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(I, ScenarioName)
            Next I

            NumTotalFields = 55
            ScenarioValue = COMPDATA.ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, ScenarioDataSource, JctTypeDataSource, ScenarioName)
            JctTypeDataName = JctTypeDataName & ScenarioValue
            If ActionType = 4 And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(NumTotalFields, ScenarioName)

        End If

        ' Slots 56 to 75 are read for every version and action type.
        For I = 56 To 75
            Call GetStringData(ScenarioString, IPos, SepType, ScenarioValue, ScenarioData, True)
            Call GetStringData(ParentString, ParentPos, SepType, ParentValue, ParentData, True)
            Call CompareDataString(ActionType, JctTypeDataName, ScenarioValue, ParentValue, ScenarioDataSource, JctTypeDataSource, ScenarioData, ParentData, 0)
            If ActionType = 4 And ScenarioDataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(I, ScenarioName)
        Next I

        BuildJctTypeScenarioData = JctTypeDataName
    End Function

    Public Sub SetDataOrigin(ByRef SlotNumber As Integer, ByRef ScenarioName As String)

        If EXE_Mode Then On Error Resume Next

        Exit Sub

    End Sub

    ''' <summary>
    ''' Sets the valve's type name from junction type text 8, allows at most two pipes, starts with
    ''' no parameter list, and sets the scenario data version used by BuildJctTypeScenarioData.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        JctTypeName = COMPDATA.JunctionTypeText(8)
        mvarMaxNumPipes = 2
        mvarNumMDParameters = 0
        JctTypeVerNum = 8
    End Sub

    ''' <summary>
    ''' The constructor runs the initialization, so every new valve begins with these defaults.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Builds the parameter list as NumBefore common entries, then 11 fixed codes, then NumAfter
    ''' common entries taken from CommonArray starting at NumBefore + 1. Slot 0 is not filled. For
    ''' example, NumBefore 2 and NumAfter 3 give 16 entries: slots 1–2 from CommonArray(1–2), slots
    ''' 3–13 fixed, and slots 14–16 from CommonArray(3–5).
    ''' </summary>
    Public Sub SetMDDefaults(ByRef CommonArray() As Integer, ByRef NumBefore As Integer, ByRef NumAfter As Integer)
        If EXE_Mode Then On Error Resume Next
        Dim NumNewMDParams As Integer
        Dim I As Integer

        NumNewMDParams = 11

        mvarNumMDParameters = NumBefore + NumNewMDParams + NumAfter
        ' ReDim discards any earlier contents, so the list is rebuilt in full on each call.
        ReDim mvarMDParameters(mvarNumMDParameters)

        'Fill in the values.

        For I = 1 To NumBefore
            mvarMDParameters(I) = CommonArray(I)
        Next I

        mvarMDParameters(NumBefore + 1) = 101
        mvarMDParameters(NumBefore + 2) = 106
        mvarMDParameters(NumBefore + 3) = 107
        mvarMDParameters(NumBefore + 4) = 109
        mvarMDParameters(NumBefore + 5) = 102
        mvarMDParameters(NumBefore + 6) = 124
        mvarMDParameters(NumBefore + 7) = 103
        mvarMDParameters(NumBefore + 8) = 126
        mvarMDParameters(NumBefore + 9) = 125
        mvarMDParameters(NumBefore + 10) = 104
        mvarMDParameters(NumBefore + 11) = 105

        For I = 1 To NumAfter
            mvarMDParameters(NumBefore + NumNewMDParams + I) = CommonArray(NumBefore + I)
        Next I

    End Sub

    ''' <summary>
    ''' Leaves a two-slot array with a count of 0, so later code can still index slot 0 or 1.
    ''' </summary>
    Public Sub ClearAllJctTypeMDParams()
        If EXE_Mode Then On Error Resume Next
        mvarNumMDParameters = 0
        ReDim mvarMDParameters(1)
    End Sub

    ''' <summary>
    ''' Releases the reference to the parameter store object.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        'Unbind the string array object
        mvarMDStore = Nothing
    End Sub

    ''' <summary>
    ''' Does nothing unless the valve has a parent junction and a positive base area. The handbook
    ''' source recomputes a K value into the user or solver loss value. Other sources recompute the
    ''' loss multiplier from the diameter that the base area implies.
    ''' </summary>
    Public Sub UpdateLossFactor(Optional ByRef diaChangeType As diaChangeEnum = diaChangeEnum.diaInput)

        Dim JctCommonIndex As Integer
        Dim BaseAreaRatio As Single
        Dim ChangeType As diaChangeEnum
        Dim ReducedPort As Single

        ' The sign of ParentJctIndex is ignored, and only 0 stops the update.
        JctCommonIndex = System.Math.Abs(ParentJctIndex)
        If JctCommonIndex = 0 Then
            'Probably a DeleteElement operation.  No can do, might
            'get a reference to an invalid CJctCommon object.
            Exit Sub
        End If

        If mvarBaseAreaSqFt > 0 Then

            '3/18/09
            'Set Loss Factor using the briggs method 
            'We need to compute the loss from the current diameter and base area.

            'The general rule is that the loss multiplier is only relevant to the diameter
            'on which it was based.  I.E. once entered, it does not vary as the pipe diameter
            'changes.  (Note that depending on the multiplier value, 1.0 for example, the 
            'diameter does not have to be defined.  However, the UI will always convert
            'a multiplier change into a diameter change.)

            'The exceptions to this rule are (a) a diameter change on base area
            'fromSB or FP and a diamater change on either pipe connected to the junction by
            'a phase separation (PS) action.

            'Case (a) is handled by calculating a diameter change factor and adjusting the
            'multiplier correspondingly.   (CHANGE - 3/18/09)
            'ChangeType hold the type of diameter change requested.
            '   (SOLVER or USER input).
            'DiaPropValue is the new diamater value of the jct element

            'Case (b) is handled by the disposition of the property provided by the external
            'sub (disposition via PipePropagation method -- 5/29/14)

            'The variable diaChangeType is used as a switch in this procedure.  It is set
            'to "diaInputReduced" or "diaSolverReduced" if the loss is to be computed for 
            'the base area.  Otherwise it is just passed in and out unchanged.

            Select Case Me.BaseAreaType
                ' For base area types 4 and 5, input and solver changes become their reduced
                ' variants. All other change kinds, and all other area types, pass diaChangeType
                ' through unchanged.
                Case 4, 5
                    Select Case diaChangeType
                        Case diaChangeEnum.diaInput
                            ChangeType = diaChangeEnum.diaInputReduced
                        Case diaChangeEnum.diaSolver
                            ChangeType = diaChangeEnum.diaSolverReduced
                        Case Else
                            ChangeType = diaChangeType
                    End Select
                Case Else
                    ChangeType = diaChangeType
            End Select

            ' The equivalent diameter comes from d = sqrt(4A/π). For example, A = 0.7854 sq ft
            ' gives d ≈ 1 ft.
            If Me.ValveSource = valveSourceEnum.valveSourceHandbook Then
                'This modification to allow updates to the user loss value when 
                'the Nickuri model is used (10/5/11)
                ReducedPort = System.Math.Sqrt(4 * mvarBaseAreaSqFt / 3.1415927)

                'Get the AddLossIndex if it is not already set.  
                With JctObj(JctCommonIndex)
                    ' The index is looked up once and then kept. If the lookup returns 0 or less,
                    ' no loss value is written.
                    If Me.AddLossIndex = 0 Then Me.AddLossIndex = COMPDATA.AddLossMgr.GetAddLossIndex(.JValve.AddLossID)
                    'Now compute the new loss value.
                    If Me.AddLossIndex > 0 Then
                        'Here is where we figure the loss multplier from the current diameter setting.
                        '* Once the Loss Multiplier has been computed is is directly applied to the loss
                        '* value independent of any PipeDiaChange to the jct.
                        Select Case ChangeType
                            ' Only input-type changes write the user value, and only solver-type
                            ' changes write the solver value. Any other change kind leaves both
                            ' unchanged.
                            Case diaChangeEnum.diaInput, diaChangeEnum.diaInputReduced
                                mvarUserLossValue = JUNCTION.CalcJctValve_K(Me.AddLossIndex, ReducedPort, 1)
                            Case diaChangeEnum.diaSolver, diaChangeEnum.diaSolverReduced
                                mvarSolverLossValue = JUNCTION.CalcJctValve_K(Me.AddLossIndex, ReducedPort, 1)
                        End Select
                    End If
                End With


            Else

                ' The area is divided by the junction's BaseAreaRatio before the diameter is
                ' taken. For example, A = 0.7854 with a ratio of 4 gives 0.19635 sq ft and d ≈ 0.5
                ' ft.
                With JctObj(JctCommonIndex)
                    BaseAreaRatio = .BaseAreaRatio 'Dia is ignored for now.
                    ReducedPort = System.Math.Sqrt(4 * mvarBaseAreaSqFt / BaseAreaRatio / 3.1415927)
                End With

                'NOTE: This is the only call to GetLossMultiplierFromDiameter with
                'a single argument.  Therefore there is special logic in this member
                'to behave in a certain way in this case.  Basically, don't change
                'the baseline value unless it doesn't exist.
                mvarLossMultiplierValue = GetLossMultiplierFromDiameter(ReducedPort)

                ' A multiplier of 0 or less is replaced by 1, which leaves the loss unscaled.
                If mvarLossMultiplierValue <= 0.0 Then
                    'Invalid diameter.  This can only happen if the user is entering
                    'the PortDia directly and places a 0.
                    mvarLossMultiplierValue = 1
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Stores two points at the same diameter: the multiplier in series 1 and the actual loss in
    ''' series 2.
    ''' </summary>
    Public Sub AddLossMultiplier_Fathom(ByRef Diam As Single, ByRef Multiplier As Single, ByRef LossActual As Single)
        If EXE_Mode Then On Error Resume Next
        Dim DataStatus As Integer

        With mvarLossMultipliers
            ' The first call passes -2 as its status. The status it returns is then fed into the
            ' second call, so the two points are added as a linked pair.
            DataStatus = .AddXYData(Diam, Multiplier, 1, -2, False)
            DataStatus = .AddXYData(Diam, LossActual, 2, DataStatus, False)
        End With

    End Sub

    ''' <summary>
    ''' Maps old parameter codes to new ones. The mapping must be applied only once per value,
    ''' because some outputs are also inputs: 108 maps to 110, but 110 maps on to 116.
    ''' </summary>
    Public Function ConvertI4MDParam(ByVal OldI4Param As Integer) As Integer

        Select Case OldI4Param
            Case 108 'sp_dia
                ConvertI4MDParam = 110
            Case 109 'sp_dia_hlfctr
                ConvertI4MDParam = 111
            Case 110 'jct_outvel_energyloss
                ConvertI4MDParam = 116
            Case 111 'dpv_userloss
                ConvertI4MDParam = 117
            Case 112 'dp_c1
                ConvertI4MDParam = 118
            Case 113 'dp_res2
                ConvertI4MDParam = 119
            Case 114 'dp_res1
                ConvertI4MDParam = 120
            Case 115 'dp_res3
                ConvertI4MDParam = 121
            Case 116 'dp_drclval_scale
                ConvertI4MDParam = 122
            Case 117 'dp_drclval_exp
                ConvertI4MDParam = 123
            Case 119 'jct_bsarea_val
                ConvertI4MDParam = 124
            Case 120 'jct_bsarea_units
                ConvertI4MDParam = 125
            Case 121 'pp_lossmult_table
                ConvertI4MDParam = 126
            Case 118 'jct_bsarea_type
                ConvertI4MDParam = 131
            ' Any code not listed is returned unchanged.
            Case Else
                ConvertI4MDParam = OldI4Param
        End Select

    End Function

End Class
