Option Strict Off
Option Explicit On

Imports System.Math
Imports FC = C1.Win.C1FlexGrid

Imports PropertyTreeFramework
Imports PSIM.UnitsAndConversions.CConversions
Imports PSIM.UnitsAndConversions.CUnits

Partial Friend Class CJctCommon

    'Cost information variables for the junction
    'The variables mvarNumKBaseCosts and mvarKBaseCostIndex enable the energy cost for
    ' a junction, that is cost included on the grid but not handled as a simulation
    ' variable or stored in a junction data structure may be made for Helper Connections
    ' that do not have defined costs.  These helper connections, when designated by the
    ' user, are assigned a 'positive' number equivalent to the position of their cost
    ' in the KBaseCost document, an operational data structure.
    'Copies of class objects used to determine the type of object being accessed from
    ' a typeless listbox flag


    Public Sub ShowSpecWindowStatus(ByRef LocalListBox As AFTListBox)
        ' ********************************************************************************************************
        '  ShowSpecWindowStatus shows the complete status of a spec window.  It is passed only a listbox object,
        '  The USERCOL value is adjusted to 0
        ' ********************************************************************************************************

        Dim StrArray(100) As String
        Dim ErrorString As String
        Dim CurrentItemPos As Integer
        Dim NumUndefinedItems As Integer

        Dim LocalI As Integer

        ' The handler is set only in EXE_Mode; otherwise errors reach the caller.
        If EXE_Mode Then On Error GoTo Bad_DATA

        'Find all undefined values
        LocalI = IsJctDefined(False, True)

        CurrentItemPos = 0
        NumUndefinedItems = 0
        Do
            'Get the next undefined item (starting search from CurrentItemPos + 1)
            GetPropertyDefinedString(CurrentItemPos, 0, True, ErrorString)
            ' GetPropertyDefinedString moves CurrentItemPos to the next undefined item. A positive
            ' position means one was found; zero or less ends the loop.
            If CurrentItemPos > 0 Then   'A value if Undefined
                NumUndefinedItems = NumUndefinedItems + 1
                StrArray(NumUndefinedItems) = ErrorString
            End If
        Loop Until CurrentItemPos <= 0

        If NumUndefinedItems > 0 Then
            'Change the header text
            StrArray(0) = "(Undefined Items)"
        Else
            StrArray(0) = "All Items Defined"
        End If

        With LocalListBox
            .BindStart()
            If NumUndefinedItems = 0 Then
                ' With nothing undefined, only the header line is listed.
                .AFTListAdd("   " & Trim$(StrArray(0)), -1)
            Else
                For LocalI = 1 To NumUndefinedItems
                    ' Each line is numbered, so the third item shows as " 3)   " followed by its
                    ' text.
                    .AFTListAdd(Format(LocalI, " #0") & ")   " & Trim$(StrArray(LocalI)), -1)
                Next
            End If
            .BindEnd()
        End With
        Exit Sub

        'Error processing
Bad_DATA:
        'Do nothing (will happen if DATA-BASE is blank().
    End Sub

    ''' <summary>
    ''' Copies pressure-drop and loss-curve settings from OtherJct into this junction. Only junction
    ''' types 20, 15, 12, 16 and 8 take part, on both the source and destination side; any other
    ''' combination changes nothing.
    ''' </summary>
    Public Sub CopyPressureDropData(ByRef OtherJct As CJctCommon)
        Dim PBType As Integer
        Dim PBValue As Single
        Dim PBUnits As String
        Dim CurveFitCoeffs() As Single
        Dim CurveFitType As Integer
        Dim PBNumCoeffs As Integer
        Dim LossType As Integer
        Dim UserValue As Single
        Dim ForDef As Integer
        Dim PresDef As Integer
        Dim PresUnits As String
        Dim FlowUnits As String
        Dim GraphMaxX As Single
        Dim LossMults As CRawDataSet
        Dim CanHaveCustomMults As Boolean
        Dim I As Integer

        'NOTE:  Variables in this routine reflects the structure found in
        '  an orifice junction, in which data required in this routine is found.
        '  Changes to CJctGenComp, CJctOrifice or other junction types using
        '  pressure drop information may require similar changes in this routine.

        LossType = -1
        PBType = 0
        PBUnits = "None"
        LossMults = Nothing


        With OtherJct
            Select Case .JctType
                Case 20
                    With .JGenComp
                        PBType = .BaseAreaType
                        PBValue = .BaseAreaValue
                        PBUnits = .BaseAreaUnits
                        LossType = .LossType
                        PresDef = .PressureType
                        PresUnits = .PressureUnits
                        ForDef = .FlowType
                        FlowUnits = .FlowUnits
                        GraphMaxX = .MaxGraphX
                        CurveFitType = .CurveFitType
                        If .CurveFitType = 1 Then
                            PBNumCoeffs = .NumCurveFitConsts
                            ' Coefficients run from 0 to NumCurveFitConsts inclusive, so
                            ' NumCurveFitConsts = 4 gives five values, CurveFitConstant(0) to (4).
                            ReDim CurveFitCoeffs(PBNumCoeffs)
                            For I = 0 To PBNumCoeffs
                                CurveFitCoeffs(I) = .CurveFitConstant(I)
                            Next I
                        ElseIf .CurveFitType = 2 Then
                            'Do nothing
                        End If
                        UserValue = .LossValueUser
                        CanHaveCustomMults = True
                        LossMults = .LossMultipliers

                    End With

                Case 15
                    With .JHeatExch
                        PBType = .BaseAreaType
                        PBValue = .BaseAreaValue
                        PBUnits = .BaseAreaUnits
                        LossType = .LossType
                        PresDef = .PressureType
                        PresUnits = .PressureUnits
                        ForDef = .FlowType
                        FlowUnits = .FlowUnits
                        GraphMaxX = .MaxGraphX
                        CurveFitType = .CurveFitType
                        If .CurveFitType = 1 Then
                            PBNumCoeffs = .NumCurveFitConsts
                            ReDim CurveFitCoeffs(PBNumCoeffs)
                            For I = 0 To PBNumCoeffs
                                CurveFitCoeffs(I) = .CurveFitConstant(I)
                            Next I
                        ElseIf .CurveFitType = 2 Then
                            'Do nothing
                        End If
                        UserValue = .LossValueUser
                        CanHaveCustomMults = True
                        LossMults = .LossMultipliers

                    End With

                Case 12
                    With .JOrifice
                        ' An orifice source is copied only when OrificeType is 2 or it has a
                        ' positive loss type; otherwise nothing is transferred.
                        If .OrificeType = 2 Or .LossType > 0 Then
                            PBType = .BaseAreaType
                            PBValue = .BaseAreaValue
                            PBUnits = .BaseAreaUnits
                            LossType = .LossType
                            PresDef = .PressureType
                            PresUnits = .PressureUnits
                            ForDef = .FlowType
                            FlowUnits = .FlowUnits
                            GraphMaxX = .MaxGraphX
                            CurveFitType = .CurveFitType
                            If .CurveFitType = 1 Then
                                PBNumCoeffs = .NumCurveFitConsts
                                ReDim CurveFitCoeffs(PBNumCoeffs)
                                For I = 0 To PBNumCoeffs
                                    CurveFitCoeffs(I) = .CurveFitConstant(I)
                                Next I
                            ElseIf .CurveFitType = 2 Then
                                'Do nothing
                            End If
                            UserValue = .LossValueUser
                            CanHaveCustomMults = True
                            LossMults = .LossMultipliers
                        End If
                    End With

                    'Copy the properties for a specified pressure drop type

                Case 16
                    With .JSpray
                        ' A spray source supplies no base area, so PBType stays 0, PBValue 0 and
                        ' PBUnits "None". A destination of another type receives those values, a
                        ' user value of 0, and keeps its own multipliers.
                        If .LossType = 3 Then
                            LossType = .LossType
                            PresDef = .PressureType
                            PresUnits = .PressureUnits
                            ForDef = .FlowType
                            FlowUnits = .FlowUnits
                            GraphMaxX = .MaxGraphX
                            CurveFitType = .CurveFitType
                            If .CurveFitType = 1 Then
                                PBNumCoeffs = .NumCurveFitConsts
                                ReDim CurveFitCoeffs(PBNumCoeffs)
                                For I = 0 To PBNumCoeffs
                                    CurveFitCoeffs(I) = .CurveFitConstant(I)
                                Next I
                            ElseIf .CurveFitType = 2 Then
                                'Do nothing
                            End If
                            UserValue = 0
                            CanHaveCustomMults = False
                        End If
                    End With

                Case 8
                    ' Valves may optionally have pressure drop data entered, dependent on the valve type and lossintype parameter
                    With .JValve
                        ' Unqualified JctType here is this destination junction's type, not
                        ' OtherJct's, so a type 21 or 10 destination takes valve data even when
                        ' the source valve's LossType is 0.
                        If .LossType > 0 Or JctType = 21 Or JctType = 10 Then
                            PBType = .BaseAreaType
                            PBValue = .BaseAreaValue
                            PBUnits = .BaseAreaUnits
                            LossType = .LossType
                            PresDef = .PressureType
                            PresUnits = .PressureUnits
                            ForDef = .FlowType
                            FlowUnits = .FlowUnits
                            GraphMaxX = .MaxGraphX
                            CurveFitType = .CurveFitType
                            If .CurveFitType = 1 Then
                                PBNumCoeffs = .NumCurveFitConsts
                                ReDim CurveFitCoeffs(PBNumCoeffs)
                                For I = 0 To PBNumCoeffs
                                    CurveFitCoeffs(I) = .CurveFitConstant(I)
                                Next I
                            ElseIf .CurveFitType = 2 Then
                                'Do nothing
                            End If
                            UserValue = .LossValueUser
                            CanHaveCustomMults = True
                            LossMults = .LossMultipliers
                        End If
                    End With

            End Select
        End With

        'No valve present for transfer

        If LossType < 0 Then Exit Sub

        'Now convert the values to the correct values (if necessary)
        Select Case JctType
            Case 20
                With JGenComp
                    .BaseAreaType = PBType
                    .BaseAreaValue = PBValue
                    .BaseAreaUnits = PBUnits
                    .LossType = LossType
                    .PressureType = PresDef
                    .PressureUnits = PresUnits
                    .FlowType = ForDef
                    .FlowUnits = FlowUnits
                    .MaxGraphX = GraphMaxX
                    .CurveFitType = CurveFitType
                    If .CurveFitType = 1 Then
                        .NumCurveFitConsts = PBNumCoeffs
                        For I = 0 To .NumCurveFitConsts
                            .CurveFitConstant(I) = CurveFitCoeffs(I)
                        Next I
                    ElseIf .CurveFitType = 2 Then
                        If Not EmptyString(RawDataFileName) Then _
                          I = RawDataManager.AddRawDataReference(RawDataFileName, Number, ScenarioMgr.CurrentNumber, 1)
                    End If
                    .LossValueUser = UserValue
                    ' CanHaveCustomMults is False only for a spray source, whose LossMults stays
                    ' Nothing, so the destination keeps its existing multipliers.
                    If CanHaveCustomMults Then
                        .LossMultipliers = LossMults
                    End If
                End With

            Case 15
                With JHeatExch
                    .BaseAreaType = PBType
                    .BaseAreaValue = PBValue
                    .BaseAreaUnits = PBUnits
                    .LossType = LossType
                    .PressureType = PresDef
                    .PressureUnits = PresUnits
                    .FlowType = ForDef
                    .FlowUnits = FlowUnits
                    .MaxGraphX = GraphMaxX
                    .CurveFitType = CurveFitType
                    If .CurveFitType = 1 Then
                        .NumCurveFitConsts = PBNumCoeffs
                        For I = 0 To .NumCurveFitConsts
                            .CurveFitConstant(I) = CurveFitCoeffs(I)
                        Next I
                    ElseIf .CurveFitType = 2 Then
                        If Not EmptyString(RawDataFileName) Then _
                          I = RawDataManager.AddRawDataReference(RawDataFileName, Number, ScenarioMgr.CurrentNumber, 1)
                    End If
                    .LossValueUser = UserValue
                    If CanHaveCustomMults Then
                        .LossMultipliers = LossMults
                    End If
                End With

            Case 12
                With JOrifice
                    .BaseAreaType = PBType
                    .BaseAreaValue = PBValue
                    .BaseAreaUnits = PBUnits
                    ' Copying into an orifice always forces OrificeType 2, whatever the source
                    ' type was.
                    .OrificeType = 2
                    .LossType = LossType
                    .PressureType = PresDef
                    .PressureUnits = PresUnits
                    .FlowType = ForDef
                    .FlowUnits = FlowUnits
                    .MaxGraphX = GraphMaxX
                    .CurveFitType = CurveFitType
                    If .CurveFitType = 1 Then
                        .NumCurveFitConsts = PBNumCoeffs
                        For I = 0 To .NumCurveFitConsts
                            .CurveFitConstant(I) = CurveFitCoeffs(I)
                        Next I
                    ElseIf .CurveFitType = 2 Then
                        If Not EmptyString(RawDataFileName) Then _
                          I = RawDataManager.AddRawDataReference(RawDataFileName, Number, ScenarioMgr.CurrentNumber, 1)
                    End If
                    .LossValueUser = UserValue
                    If CanHaveCustomMults Then
                        .LossMultipliers = LossMults
                    End If
                End With

            Case 16
                With JSpray
                    ' A spray destination is written only for LossType 3; any other copied loss
                    ' type leaves the spray unchanged. Base area, user loss value and multipliers
                    ' are never set on a spray.
                    If LossType = 3 Then
                        .LossType = LossType
                        .PressureType = PresDef
                        .PressureUnits = PresUnits
                        .FlowType = ForDef
                        .FlowUnits = FlowUnits
                        .MaxGraphX = GraphMaxX
                        .CurveFitType = CurveFitType
                        If .CurveFitType = 1 Then
                            .NumCurveFitConsts = PBNumCoeffs
                            For I = 0 To .NumCurveFitConsts
                                .CurveFitConstant(I) = CurveFitCoeffs(I)
                            Next I
                        ElseIf .CurveFitType = 2 Then
                            If Not EmptyString(RawDataFileName) Then _
                              I = RawDataManager.AddRawDataReference(RawDataFileName, Number, ScenarioMgr.CurrentNumber, 1)
                        End If

                    End If
                End With

            Case 8
                With JValve
                    .BaseAreaType = PBType
                    .BaseAreaValue = PBValue
                    .BaseAreaUnits = PBUnits
                    .LossType = LossType
                    .PressureType = PresDef
                    .PressureUnits = PresUnits
                    .FlowType = ForDef
                    .FlowUnits = FlowUnits
                    .MaxGraphX = GraphMaxX
                    .CurveFitType = CurveFitType
                    If .CurveFitType = 1 Then
                        .NumCurveFitConsts = PBNumCoeffs
                        For I = 0 To .NumCurveFitConsts
                            .CurveFitConstant(I) = CurveFitCoeffs(I)
                        Next I
                    ElseIf .CurveFitType = 2 Then
                        If Not EmptyString(RawDataFileName) Then _
                          I = RawDataManager.AddRawDataReference(RawDataFileName, Number, ScenarioMgr.CurrentNumber, 1)
                    End If
                    .LossValueUser = UserValue
                    If CanHaveCustomMults Then
                        .LossMultipliers = LossMults
                    End If
                End With

        End Select

        LossMults = Nothing

    End Sub

    Public Sub SetDataOrigin(ByRef SlotNumber As Integer, ByRef ScenarioName As String)
        Return
    End Sub
    Public Sub SetCostMult(ByRef CostMultType As GlobalMod.optobjCostTypeEnum, ByRef CostMultValue As Single)
        Dim I As Integer

        ' Multipliers occupy slots 1 to mvarNumCostMults. Only the first slot of the matching type
        ' is updated, and an absent type is not added, so the call then has no effect.
        For I = 1 To mvarNumCostMults
            If mvarCostMultType(I) = CostMultType Then
                mvarCostMultValue(I) = CostMultValue
                Exit For  'Command does not check for duplicate objects of the same type
            End If
        Next I
    End Sub

    Public Function BuildMDParams(ByRef LocalJctType As Integer) As String
        ' ********************************************************************************************************
        '   BuildMDParams is a function which returns the list of current values for all attached MD Parameters
        ' ********************************************************************************************************

        Dim Results As String
        Dim I As Integer
        Dim RetValue As Integer

        ' The handler is set only in EXE_Mode; otherwise errors reach the caller.
        If EXE_Mode Then On Error GoTo Bad_Data   ' Could occur during some MD setup routines

        RetValue = SetInteralToJctType(LocalJctType, False)

        'Error condition will occur if no coeff. values are defined
        If Not RetValue Then
            Results = "0"
        Else
            ' The result is the count followed by each value, comma separated, e.g. two parameters
            ' give "2,<MDParam(1)>,<MDParam(2)>". mvarInternalType is an Object, so NumMDParams
            ' and MDParam are resolved at run time.
            Results = ToSTR(mvarInternalType.NumMDParams)  'Start the string at the beginning
            For I = 1 To mvarInternalType.NumMDParams
                Results = Results & "," & CDecimalWrite(ToSTR(mvarInternalType.MDParam(I)))
            Next I
        End If

        BuildMDParams = Results
        Exit Function

        ' There may be a problem accessing data - This could occur in the case
        ' where SetToJct fails for some type.  Since this was previously experienced
        ' in the Pipe Flow Module when the JTees were allowed 1 or 2 coeffs, the issue
        ' should be addressed if it is considered a legitimate problem.

Bad_Data:
        ' An error returns an empty string, which differs from the "0" returned when no
        ' coefficients are defined.
        Results = ""

        BuildMDParams = Results

    End Function

    Public Sub ClearAllMDParams(ByRef LocalJctType As Integer)
        ' ********************************************************************************************************
        '   ClearAllMDParams removes all coefficent values from a specific junction type.  Setting this flag
        '   erases the current values from all junctions of that type.
        '   When a value is known with certainty, this form of Data erasure may be unecessary due to
        '   the occurence of unit conversions.
        ' ********************************************************************************************************

        If EXE_Mode Then On Error GoTo Bad_Data

        ' first get the JunctionObject pointer to the appropriate MDList
        ' then send information to it about a reinit required

        ' Set current JctType for a pipe
        Select Case LocalJctType
            ' Codes not listed, such as 10 or 21, fall through and clear nothing.
            Case 5
                mvarAreaChange.ClearAllJctTypeMDParams()
            Case 1
                mvarBranch.ClearAllJctTypeMDParams()
            Case 9
                mvarControlValve.ClearAllJctTypeMDParams()
            Case 6
                mvarElbow.ClearAllJctTypeMDParams()
            Case 3
                mvarFlowKnown.ClearAllJctTypeMDParams()
            Case 20
                mvarGenComp.ClearAllJctTypeMDParams()
            Case 15
                mvarHeatExch.ClearAllJctTypeMDParams()
            Case 12
                mvarOrifice.ClearAllJctTypeMDParams()
            Case 4
                mvarPressureKnown.ClearAllJctTypeMDParams()
            Case 17
                mvarPump.ClearAllJctTypeMDParams()
            Case 2
                mvarTank.ClearAllJctTypeMDParams()
            Case 16
                mvarSpray.ClearAllJctTypeMDParams()
            Case 7
                mvarTeeWye.ClearAllJctTypeMDParams()
            Case 27
                mvarThreeWayValve.ClearAllJctTypeMDParams()
            Case 8
                mvarValve.ClearAllJctTypeMDParams()
        End Select
        'Returns to caller
        Exit Sub

        ' There may be a problem accessing data - This could occur in the case
        ' where SetToJct fails for some type.  Since this was previously experienced
        ' in the Pipe Flow Module when the JTees were allowed 1 or 2 coeffs, the issue
        ' should be addressed and included in the Error Handler if it is considered
        ' a legitimate problem.

Bad_Data:
        ' Do nothing

    End Sub

    Public Sub ClearAllCostDBs(Optional ByRef IsEnergyCost As Boolean = False)

        If Not IsEnergyCost Then
            mvarNumCostDBsUsed = 0
            ' The description array is dropped entirely, not just emptied, so readers must check
            ' the count before indexing it.
            mvarCostDBDesc = Nothing
        Else
            'Must be energy costs in this case
            mvarNumEnergyCostDBsUsed = 0
            mvarEnergyCostDBDesc = Nothing
        End If

    End Sub

    Public Sub ClearAllKBaseCostIndexes()
        ' ********************************************************************************************************
        '   ClearAllKBaseCostIndexes() empties the first array of the junction dimensioned values.  No information
        '   is returned by this routine, nor are conversions for expected units required.  (since it is applied
        '   to integer values.)
        ' ********************************************************************************************************

        mvarNumKBaseCosts = 0
        ' This leaves a two-element array, indices 0 and 1, both zero. Unlike the cost description
        ' arrays, it is never Nothing after a clear.
        ReDim mvarKBaseCostIndex(1)

    End Sub

    Public Sub MakeTempMDSettings(ByRef LocalJctType As Integer)
        ' *************************************************************************************************************
        '   MakeTempMDSettings enables a temporary copy of the model data objects to be stored in case the user
        '   has indicated the selected values are not those desired.
        '   If the parameters are determined incorrect, the data may be recovered with the Reset To Temp Settings
        '   feature.
        Dim Jct As Integer
        Dim StartJct As Integer
        Dim EndJct As Integer

        ' In EXE_Mode the first error ends the loop silently, so types after the failing one get
        ' no temporary copy.
        If EXE_Mode Then On Error GoTo Bad_Data

        If LocalJctType = 0 Then 'All junctions
            StartJct = 1
            ' Type 0 loops through codes 1 to 29, but only the fifteen codes in the Select do
            ' anything; the rest are skipped.
            EndJct = 29
        Else
            StartJct = LocalJctType
            EndJct = LocalJctType
        End If

        For Jct = StartJct To EndJct
            Select Case Jct
                Case 5
                    mvarAreaChange.MakeTempJctTypeMDSettings()
                Case 1
                    mvarBranch.MakeTempJctTypeMDSettings()
                Case 9
                    mvarControlValve.MakeTempJctTypeMDSettings()
                Case 6
                    mvarElbow.MakeTempJctTypeMDSettings()
                Case 3
                    mvarFlowKnown.MakeTempJctTypeMDSettings()
                Case 20
                    mvarGenComp.MakeTempJctTypeMDSettings()
                Case 15
                    mvarHeatExch.MakeTempJctTypeMDSettings()
                Case 12
                    mvarOrifice.MakeTempJctTypeMDSettings()
                Case 4
                    mvarPressureKnown.MakeTempJctTypeMDSettings()
                Case 17
                    mvarPump.MakeTempJctTypeMDSettings()
                Case 2
                    mvarTank.MakeTempJctTypeMDSettings()
                Case 16
                    mvarSpray.MakeTempJctTypeMDSettings()
                Case 7
                    mvarTeeWye.MakeTempJctTypeMDSettings()
                Case 27
                    mvarThreeWayValve.MakeTempJctTypeMDSettings()
                Case 8
                    mvarValve.MakeTempJctTypeMDSettings()
            End Select
        Next Jct

        Exit Sub

Bad_Data:

    End Sub

    ''' <summary>
    ''' ClearTempOnly is passed unchanged to every selected type. LocalJctType 0 covers all handled
    ''' types, as in MakeTempMDSettings.
    ''' </summary>
    Public Sub ResetMDToTempSettings(ByRef LocalJctType As Integer, Optional ByRef ClearTempOnly As Boolean = False)
        ' *************************************************************************************************************
        '   ResetMDToTempSettings enable removal of any changes to the defined Model Data Variables an
        '   copies updated values to all junctions of a type based on the ClearTempOnly flag setting
        '   A True flag value removes the knowledge of the selected values as compared to a temporary copy
        '   the values are stored in.  A false value temp setting resets default to selected values and
        '   copies that setting to all other junctions of that type.
        '   This routine basically determines the context of the user's desired method of data assignment from
        '   entry forms.
        Dim Jct As Integer
        Dim StartJct As Integer
        Dim EndJct As Integer

        ' In EXE_Mode the first error ends the loop silently, so later types are not reset.
        If EXE_Mode Then On Error GoTo Bad_Data

        If LocalJctType = 0 Then 'All junctions
            StartJct = 1
            EndJct = 29
        Else
            StartJct = LocalJctType
            EndJct = LocalJctType
        End If

        For Jct = StartJct To EndJct
            Select Case Jct
                Case 5
                    mvarAreaChange.ResetJctTypeMDToTempSettings(ClearTempOnly)
                Case 1
                    mvarBranch.ResetJctTypeMDToTempSettings(ClearTempOnly)
                Case 9
                    mvarControlValve.ResetJctTypeMDToTempSettings(ClearTempOnly)
                Case 6
                    mvarElbow.ResetJctTypeMDToTempSettings(ClearTempOnly)
                Case 3
                    mvarFlowKnown.ResetJctTypeMDToTempSettings(ClearTempOnly)
                Case 20
                    mvarGenComp.ResetJctTypeMDToTempSettings(ClearTempOnly)
                Case 15
                    mvarHeatExch.ResetJctTypeMDToTempSettings(ClearTempOnly)
                Case 12
                    mvarOrifice.ResetJctTypeMDToTempSettings(ClearTempOnly)
                Case 4
                    mvarPressureKnown.ResetJctTypeMDToTempSettings(ClearTempOnly)
                Case 17
                    mvarPump.ResetJctTypeMDToTempSettings(ClearTempOnly)
                Case 2
                    mvarTank.ResetJctTypeMDToTempSettings(ClearTempOnly)
                Case 16
                    mvarSpray.ResetJctTypeMDToTempSettings(ClearTempOnly)
                Case 7
                    mvarTeeWye.ResetJctTypeMDToTempSettings(ClearTempOnly)
                Case 27
                    mvarThreeWayValve.ResetJctTypeMDToTempSettings(ClearTempOnly)
                Case 8
                    mvarValve.ResetJctTypeMDToTempSettings(ClearTempOnly)
            End Select
        Next Jct
        Exit Sub

Bad_Data:


    End Sub



End Class
