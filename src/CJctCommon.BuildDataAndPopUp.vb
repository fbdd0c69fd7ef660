' Serializes a junction's common data into one comma-separated record, attaches the type-specific
' junction object chosen by a numeric type code, builds the text lines of the junction's popup,
' manages its cost database and cost item lists, and works out whether the junction is fully
' defined. mvarInternalType is the shared link between these routines: InitializeJctType creates
' it, and BuildData, FillPopUp and IsJctDefined each append to or combine with its results after
' doing the common work. When EXE_Mode is set, each routine that starts with On Error Resume Next
' skips a failing statement and carries on with whatever has been built so far.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports System.Runtime.CompilerServices

Partial Friend Class CJctCommon

    ''' <summary>
    ''' Returns the record as a String inside an Object. When CustomJctDataOnly is False, the common
    ''' fields are written in a fixed order, so any reader must consume them in exactly this
    ''' sequence. When it is True, only the internal type's data is returned, or an empty string if
    ''' no internal type is attached.
    ''' </summary>
    Public Function BuildData(Optional ByRef CustomJctDataOnly As Boolean = False) As Object
        '------------------------------------------------------------------------------------------------------
        If EXE_Mode Then On Error Resume Next
        '------------------------------------------------------------------------------------------------------
        Dim DataString As String = ""
        ' Holds the length of the trimmed Notes, which is written as its own field just before the
        ' Notes text.
        Dim NumChars As Integer


        ' Each variable-length group below is preceded by its count, so a reader knows how many
        ' fields to take before the next fixed field.
        If Not CustomJctDataOnly Then
            DataString = CDecimalWrite(ToSTR(JctType))
            DataString = DataString & "," & Trim$(ToSTR(mvarNumber))
            DataString = DataString & "," & CDecimalWrite(ToSTR(JctDataAppNum))
            DataString = DataString & "," & CDecimalWrite(ToSTR(JctDataVersion))
            DataString = DataString & "," & Trim$(mvarName)
            DataString = DataString & "," & CDecimalWrite(ToSTR(mvarNumberOfPipes))
            Dim PipeIndexLoop As Integer
            ' Writes one pipe number per connected pipe. With mvarNumberOfPipes = 2 this adds
            ' ",2,p1,p2", and with 0 it adds only ",0".
            For PipeIndexLoop = 1 To mvarNumberOfPipes
                DataString = DataString & "," & CDecimalWrite(ToSTR(PipeNumber(PipeIndexLoop)))
            Next PipeIndexLoop
            DataString = DataString & "," & CDecimalWrite(CenterX.ToString)
            DataString = DataString & "," & CDecimalWrite(CenterY.ToString)
            DataString = DataString & "," & CDecimalWrite(ToSTR(ImageSize))
            DataString = DataString & "," & CDecimalWrite(ToSTR(IconRotation))
            DataString = DataString & "," & CDecimalWrite(ToSTR(IconIndex))
            DataString = DataString & "," & CBooleanWrite(Defined)
            DataString = DataString & "," & CBooleanWrite(Locked)
            DataString = DataString & "," & CDecimalWrite(ToSTR(mvarElevation))
            DataString = DataString & "," & CDecimalWrite(ToSTR(mvarElevationOut))
            DataString = DataString & "," & Trim$(mvarElevationUnits)
            DataString = DataString & "," & CDecimalWrite(ToSTR(SecondElevationUsed))
            DataString = DataString & "," & CDecimalWrite(ToSTR(XActual))
            DataString = DataString & "," & CDecimalWrite(ToSTR(YActual))
            DataString = DataString & "," & CDecimalWrite(ToSTR(ZActual))
            DataString = DataString & "," & Trim$(ActualXYZUnits)
            DataString = DataString & "," & CDecimalWrite(ToSTR(DesignFactor))
            DataString = DataString & "," & CDecimalWrite(ToSTR(mvarInitialPressureType))
            DataString = DataString & "," & CDecimalWrite(ToSTR(mvarInitialPressure))
            DataString = DataString & "," & Trim$(mvarInitialPressureUnits)
            DataString = DataString & "," & CDecimalWrite(ToSTR(mvarInitialTemperature))
            DataString = DataString & "," & Trim$(mvarInitialTemperatureUnits)
            DataString = DataString & "," & CDecimalWrite(ToSTR(NumInitialConcentrations))
            ' Because the record is comma-delimited, a comma inside free text would shift every
            ' later field. CustomName and the cost names go through RemoveFluidComma, while the
            ' Trim$ fields are written as they are.
            DataString = DataString & "," & RemoveFluidComma(CustomName)
            DataString = DataString & "," & Trim$(RawDataFileName)
            DataString = DataString & "," & CDecimalWrite(ToSTR(mvarSpecialCondition))
            '-------------------------------------------------------------------------------------------------------------------
            '   Determine and insert flag to indicate if model data is complete
            '   and input data is complete and consistent.
            DataString = DataString & "," & CDecimalWrite(ToSTR(mvarModelStatus))
            '-------------------------------------------------------------------------------------------------------------------
            DataString = DataString & "," & Trim$(JctClosedBy)
            DataString = DataString & "," & CDecimalWrite(ToSTR(WorkspaceID))
            DataString = DataString & "," & CDecimalWrite(ToSTR(LabelX))
            DataString = DataString & "," & CDecimalWrite(ToSTR(LabelY))
            DataString = DataString & "," & CDecimalWrite(ToSTR(VRLabelX))
            DataString = DataString & "," & CDecimalWrite(ToSTR(VRLabelY))
            DataString = DataString & "," & CDecimalWrite(ToSTR(ShowNameNum))
            DataString = DataString & "," & CDecimalWrite(ToSTR(ShowOnWorkspace))
            DataString = DataString & "," & CDecimalWrite(ToSTR(ShowInModelData))
            DataString = DataString & "," & CDecimalWrite(ToSTR(ShowInOutput))
            DataString = DataString & "," & CDecimalWrite(ToSTR(ShowOnVR))
            ' Notes is trimmed in place, so the property itself changes. Its character count is
            ' written ahead of it so the text can be read back by length. For example, Notes "a,b"
            ' is written as ",3,a,b".
            Notes = Trim$(Notes)
            NumChars = Len(Notes)
            DataString = DataString & "," & CDecimalWrite(ToSTR(NumChars))
            DataString = DataString & "," & Notes
            ' The constants 1 through 5 written between groups, and -999 after the design alerts,
            ' are fixed tokens. The reader must meet them at the same positions.
            DataString = DataString & "," & CDecimalWrite(ToSTR(1))
            DataString = DataString & "," & CBooleanWrite(WSLabelDefaultLocation)
            DataString = DataString & "," & Trim$(WSLabelFontname)
            DataString = DataString & "," & CDecimalWrite(ToSTR(WSLabelFontSize))
            ' The bold and italic settings are held as integers, so any nonzero value is written
            ' as True.
            DataString = DataString & "," & CBooleanWrite(WSLabelFontBold <> 0)
            DataString = DataString & "," & CBooleanWrite(WSLabelFontItalic <> 0)
            '------------------------------------------------------------------------------------------------------------------------------------------
            Dim OleColor As Integer = ColorTranslator.ToOle(WSLabelColor)
            DataString = DataString & "," & CDecimalWrite(ToSTR(OleColor))
            '------------------------------------------------------------------------------------------------------------------------------------------
            DataString = DataString & "," & CDecimalWrite(ToSTR(2))
            DataString = DataString & "," & CDecimalWrite(ToSTR(KbaseComponentType))
            DataString = DataString & "," & CDecimalWrite(ToSTR(3))
            ' This count and the cost counts below are written with ToSTR only, without
            ' CDecimalWrite.
            DataString = DataString & "," & ToSTR(mvarNumCostDBsUsed)
            Dim CostDBLoop As Integer
            For CostDBLoop = 1 To mvarNumCostDBsUsed
                DataString = DataString & "," & RemoveFluidComma(mvarCostDBDesc(CostDBLoop))
            Next CostDBLoop
            ' The energy cost database list is written only for junction type 17, so a reader must
            ' apply the same type check to stay aligned.
            If JctType = 17 Then
                DataString = DataString & "," & ToSTR(mvarNumEnergyCostDBsUsed)
                For CostDBLoop = 1 To mvarNumEnergyCostDBsUsed
                    DataString = DataString & "," & RemoveFluidComma(mvarEnergyCostDBDesc(CostDBLoop))
                Next CostDBLoop
            End If
            DataString = DataString & "," & ToSTR(mvarNumCostMults)
            DataString = DataString & "," & mvarCostMultUnits
            Dim MultLoop As Integer
            ' Each multiplier is written as a pair of fields: its type, then its value.
            For MultLoop = 1 To mvarNumCostMults
                DataString = DataString & "," & ToSTR(mvarCostMultType(MultLoop))
                DataString = DataString & "," & CDecimalWrite(ToSTR(mvarCostMultValue(MultLoop)))
            Next MultLoop
            '
            DataString = DataString & "," & ToSTR(mvarNumMaxCostGps)
            Dim GroupLoop As Integer
            ' Each maximum-cost group is written as a pair of fields: its type, then its
            ' comma-free name.
            For GroupLoop = 1 To mvarNumMaxCostGps
                DataString = DataString & "," & ToSTR(mvarMaxCostGroupType(GroupLoop))
                DataString = DataString & "," & RemoveFluidComma(mvarMaxCostGroupName(GroupLoop))
            Next GroupLoop
            DataString = DataString & "," & ToSTR(NumService)
            DataString = DataString & "," & ServiceUnits
            DataString = DataString & "," & CDecimalWrite(ToSTR(ServiceStart))
            DataString = DataString & "," & CDecimalWrite(ToSTR(ServiceEnd))
            DataString = DataString & "," & CDecimalWrite(ToSTR(4))
            DataString = DataString & "," & CDecimalWrite(ToSTR(TransientOutput))
            DataString = DataString & "," & CDecimalWrite(ToSTR(5))
            'Design alert data
            DataString = DataString & "," & CDecimalWrite(ToSTR(NumDesignAlerts))
            Dim DALoop As Integer
            ' Each design alert is written as three fields: set ID, version and object type.
            For DALoop = 1 To NumDesignAlerts
                DataString = DataString & "," & CDecimalWrite(ToSTR(mvarDesignAlertSetID(DALoop)))
                DataString = DataString & "," & CDecimalWrite(ToSTR(mvarDesignAlertVersion(DALoop)))
                DataString = DataString & "," & CDecimalWrite(ToSTR(mvarDesignAlertObjType(DALoop)))
            Next DALoop
            DataString = DataString & "," & CDecimalWrite(ToSTR(-999))
        End If 'If not Custom Jct Data Only
        ' The type-specific data is appended directly, with no comma added here.
        If Not mvarInternalType Is Nothing Then
            DataString = DataString + mvarInternalType.BuildJctTypeData(CustomJctDataOnly)
        End If
        BuildData = DataString
    End Function
    ''' <summary>
    ''' Releases any previous internal type, records the type code and creates the matching junction
    ''' class. The new object is held both in its own typed field and in mvarInternalType. A code
    ''' not listed in the Select Case creates no new object.
    ''' </summary>
    Public Function InitializeJctType(ByRef JctTypeValue As Integer) As Integer
        If EXE_Mode Then On Error Resume Next
        '   Added as temp variable for bringing the values out of the dependent classes
        Dim ClassNameTemp As String
        Dim SpecialConditionTemp As Integer
    ' This function always returns a 0

        ReleaseInternalType()
        ' Set the branch type.
        JctType = JctTypeValue

        ' Each recognized code creates one junction class, for example 5 for area change, 1 for
        ' branch and 17 for pump.
        Select Case JctTypeValue
            Case 5
                ' Set the overhead class to areachange class
                mvarAreaChange = New CJctAreaChange
                ' Initialize the class
                mvarInternalType = mvarAreaChange

            Case 1
                ' Set the overhead class to branch class
                mvarBranch = New CJctBranch
                ' Initialize the class
                mvarInternalType = mvarBranch

            Case 9
                ' Set the overhead class to control valve class
                mvarControlValve = New CJctControlValve
                ' Initialize the class
                mvarInternalType = mvarControlValve

            Case 6
                ' Set the overhead class to elbow class
                mvarElbow = New CJctElbow
                ' Initialize the class
                mvarInternalType = mvarElbow
            Case 3
                ' Set the overhead class to flow known class
                mvarFlowKnown = New CJctFlowKnown
                ' Initialize the class
                mvarInternalType = mvarFlowKnown
            Case 20
                ' Set the overhead class to general component class
                mvarGenComp = New CJctGenComp
                ' Initialize the class
                mvarInternalType = mvarGenComp

            Case 15
                ' Set the overhead class to heat exchanger class
                mvarHeatExch = New CJctHeatExch
                ' Initialize the class
                mvarInternalType = mvarHeatExch
            Case 12
                ' Set the overhead class to orifice class
                mvarOrifice = New CJctOrifice
                ' Initialize the class
                mvarInternalType = mvarOrifice

            Case 4
                ' Set the overhead class to pressure known class
                mvarPressureKnown = New CJctPressureKnown
                ' Initialize the class
                mvarInternalType = mvarPressureKnown


            Case 17
                ' Set the overhead class to pump class
                mvarPump = New CJctPump
                ' Initialize the class
                mvarInternalType = mvarPump
                ' Pumps start with their cost database list cleared and a single "%ALL%" entry;
                ' True is passed to both calls.
                ClearAllCostDBs(True)
                AddCostDB("%ALL%", True)
                'The pumps have a set of base cost multipliers to be used when optimizing
                'the pump junction. They are:
                'Pressure, hop, eff, speed
                mvarNumCostMults = 4
                ' ReDim Preserve resizes the arrays to 4 entries while keeping any existing
                ' entries 1 to 3. Only entry 4 is assigned here.
                ReDim Preserve mvarCostMultType(mvarNumCostMults)
                ReDim Preserve mvarCostMultValue(mvarNumCostMults)
                mvarCostMultType(mvarNumCostMults) = optobjCostTypeEnum.optobjCostTypeOperation
                ' Option Compare Text makes this comparison case-insensitive, so "percent" also
                ' matches.
                If mvarCostMultUnits = "Percent" Then
                    'If the user uses percents then the multiplier
                    'value is set to 100. Since all other values are
                    'set by the user this will make them all percent values.
                    mvarCostMultValue(mvarNumCostMults) = 100
                Else
                    'If the user does not use percents then the counter
                    'multiplier is set at 1 (meaning use the costs as they
                    'were setup). All other values are set by the user.
                    mvarCostMultValue(mvarNumCostMults) = 1
                End If
            Case 2
                ' Set the overhead class to tank class
                mvarTank = New CJctTank
                ' Initialize the class
                mvarInternalType = mvarTank

            Case 16
                ' Set the overhead class to spray class
                mvarSpray = New CJctSpray
                ' Initialize the class
                mvarInternalType = mvarSpray

            Case 7
                ' Set the overhead class to teewye class
                mvarTeeWye = New CJctTeeWye
                ' Initialize the class
                mvarInternalType = mvarTeeWye

            Case 27
                ' Set the overhead class to three way valve class
                mvarThreeWayValve = New CJctThreeWayValve
                ' Initialize the class
                mvarInternalType = mvarThreeWayValve


            Case 8
                ' Set the overhead class to valve class
                mvarValve = New CJctValve
                ' Initialize the class
                mvarInternalType = mvarValve

        End Select
        ' The internal type returns its name, maximum pipe count and special condition through
        ' ByRef arguments, which are then copied to this object.
        If Not mvarInternalType Is Nothing Then
            'UPGRADE_WARNING: Couldn't resolve default property of object mvarInternalType.InitializeJctType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mvarInternalType.InitializeJctType(ClassNameTemp, mvarMaxNumPipes, SpecialConditionTemp)
            JctDataVersion = mvarInternalType.JctTypeVerNum
            Name = ClassNameTemp
            SpecialCondition = SpecialConditionTemp
            ' ReDim without Preserve discards any previous pipe numbers and indices, and the pipe
            ' count is reset to 0, so pipes must be connected again after a type change.
            ReDim mvarPipeNumber(mvarMaxNumPipes)
            ReDim mvarPipeIndex(mvarMaxNumPipes)
            mvarNumberOfPipes = 0
            If JctType = 17 Then
                ' Only pumps take their design factor from ParameterData here; other types keep
                ' their current DesignFactor.
                DesignFactor = ParameterData.DesignFactorPump
            End If
        End If
        ' TransientOutput is reset whether or not an internal type was created.
        TransientOutput = 0

    End Function
    ''' <summary>
    ''' Returns a String array whose lines sit at indices 1 to NumPopUpLines; index 0 is unused.
    ''' TypeFlag 0 adds the junction type line. TypeFlag 2 forces the full set of lines, including
    ''' ones that would otherwise be hidden. Any TypeFlag of 1 or more adds the design alert line.
    ''' </summary>
    Public Function FillPopUp(ByVal TypeFlag As Integer)
        If EXE_Mode Then On Error Resume Next
        Dim NumLines As Integer
        'UPGRADE_WARNING: Array has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="92AFD1F6-7F72-475D-B2C9-AB84A9D450EE"'
        Dim PopUpData() As String
        ' The array holds at most 50 lines, shared between the common lines and those supplied by
        ' the internal type.
        Const MaxNumPopUpItems As Integer = 50
        ReDim PopUpData(MaxNumPopUpItems)
        Dim JctTypeIndex As Integer
        Dim NumJctTypePopUpLines As Integer
        Dim JctTypePopUpData As Object
        ' Used as the placeholder text when a pressure or temperature has no units.
        Dim NocostData As String = "Unspecified"
        Dim OptimizeFlag As Integer


        NumLines = 0

        If TypeFlag = 0 Then
            NumLines = NumLines + 1
            PopUpData(NumLines) = "Junction Type: " & JunctionTypeText(JctType)
        End If

        ' The name is shown only when it is non-empty, unless TypeFlag 2 forces the line.
        If Len(mvarName) > 0 Or TypeFlag = 2 Then
            NumLines = NumLines + 1
            PopUpData(NumLines) = "Name: " & mvarName
        End If

        If Not EmptyString(CustomName) Or TypeFlag = 2 Then
            NumLines = NumLines + 1
            PopUpData(NumLines) = "Database Source: "

            ' For valves (type 8), CustomName is appended only when JValve reports a user source.
            ' Otherwise the line reads just "Database Source: ".
            If JctType = 8 Then
                If JValve.ValveSource = valveSourceEnum.valveSourceUser Then PopUpData(NumLines) = PopUpData(NumLines) & CustomName
            Else
                PopUpData(NumLines) = PopUpData(NumLines) & CustomName
            End If

        End If

        If TypeFlag = 2 Then
            NumLines = NumLines + 1
            PopUpData(NumLines) = "Show on Workspace: "
            ' ShowNameNum values 0 to 3 select the wording. Any other value leaves only the label.
            Select Case ShowNameNum
                Case 1
                    PopUpData(NumLines) = PopUpData(NumLines) & "Number Only"
                Case 2
                    PopUpData(NumLines) = PopUpData(NumLines) & "Name Only"
                Case 3
                    PopUpData(NumLines) = PopUpData(NumLines) & "Name and Number"
                Case 0
                    PopUpData(NumLines) = PopUpData(NumLines) & "Neither Name nor Number"
            End Select
        End If


        ' Elevation lines are skipped for tanks (type 2) and whenever no elevation units are set.
        ' For example, with one elevation and TypeFlag 2, this adds "Elevation= ..." plus "Set
        ' Outlet Elevation Equal Inlet".
        If UnitsExist(mvarElevationUnits) And JctType <> 2 Then
            'Elevation data found
            If Not SecondElevationUsed Then
                'Inlet and outlet elevations same
                NumLines = NumLines + 1
                PopUpData(NumLines) = "Elevation= " & ToSTR(mvarElevation) & " " & mvarElevationUnits
                If TypeFlag = 2 Then
                    NumLines = NumLines + 1
                    PopUpData(NumLines) = "Set Outlet Elevation Equal Inlet"
                End If
            Else
                'Inlet and outlet elevations different
                NumLines = NumLines + 1
                PopUpData(NumLines) = "Inlet Elevation= " & ToSTR(mvarElevation) & " " & mvarElevationUnits
                NumLines = NumLines + 1
                PopUpData(NumLines) = "Outlet Elevation= " & ToSTR(mvarElevationOut) & " " & mvarElevationUnits
            End If
        End If
        ' A design factor of 1 is hidden unless TypeFlag 2 forces the line.
        If DesignFactor <> 1 Or TypeFlag = 2 Then
            NumLines = NumLines + 1
            PopUpData(NumLines) = "Design Factor= " & ToSTR(DesignFactor)
        End If

        'The following temperature and pressure data applies to everthing except pressure known and tanks
        If TypeFlag = 2 And JctType <> 4 And JctType <> 2 Then
            NumLines = NumLines + 1
            PopUpData(NumLines) = "Initial Pressure/HGL= "
            If UnitsExist(mvarInitialPressureUnits) Then
                PopUpData(NumLines) = PopUpData(NumLines) & ToSTR(mvarInitialPressure) & " " & mvarInitialPressureUnits
            Else
                PopUpData(NumLines) = PopUpData(NumLines) & NocostData
            End If
            NumLines = NumLines + 1
            PopUpData(NumLines) = "Initial Temperature= "
            If UnitsExist(mvarInitialTemperatureUnits) Then
                PopUpData(NumLines) = PopUpData(NumLines) & ToSTR(mvarInitialTemperature) & " " & mvarInitialTemperatureUnits
            Else
                PopUpData(NumLines) = PopUpData(NumLines) & NocostData
            End If
        End If

        If TypeFlag = 2 Then
            NumLines = NumLines + 1
            PopUpData(NumLines) = "Junction Icon"
        End If

        If TypeFlag = 2 Then
            NumLines = NumLines + 1
            ' Maps ImageSize codes to percentages. The codes are not in size order: 4 is 200% and
            ' 5 is 150%.
            Select Case ImageSize
                Case -1
                    PopUpData(NumLines) = "Junction Size = Default"
                Case 0
                    PopUpData(NumLines) = "Junction Size = 100%"
                Case 1
                    PopUpData(NumLines) = "Junction Size = 75%"
                Case 2
                    PopUpData(NumLines) = "Junction Size = 50%"
                Case 3
                    PopUpData(NumLines) = "Junction Size = 25%"
                Case 4
                    PopUpData(NumLines) = "Junction Size = 200%"
                Case 5
                    PopUpData(NumLines) = "Junction Size = 150%"
                Case Else
                    WriteLog()
            End Select
        End If

        OptimizeFlag = 0
        If Not mvarInternalType Is Nothing Then
            'UPGRADE_WARNING: Couldn't resolve default property of object mvarInternalType.FillJctTypePopUp(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            JctTypePopUpData = mvarInternalType.FillJctTypePopUp(TypeFlag, Me)
            ' Lines from the internal type are copied after the common lines, using its own line
            ' count for indices 1 to NumJctTypePopUpLines.
            NumJctTypePopUpLines = mvarInternalType.NumJctTypePopUpLines
            For JctTypeIndex = 1 To NumJctTypePopUpLines
                NumLines = NumLines + 1
                PopUpData(NumLines) = JctTypePopUpData(JctTypeIndex)
            Next JctTypeIndex
            If mvarInternalType.JctHasCostData Then
                OptimizeFlag = mvarInternalType.OptimizeFlag
            End If
        End If
        If TypeFlag >= 1 Then
            NumLines = NumLines + 1
            If NumDesignAlerts = 0 Then
                PopUpData(NumLines) = "Design Alerts (none)"
            Else
                PopUpData(NumLines) = "Design Alerts (" & ToSTR(NumDesignAlerts) & " defined)"
            End If
        End If

        ' The closed-by line is added only when EXE_Mode is off.
        If Not EXE_Mode Then
            If Len(JctClosedBy) > 0 Then
                NumLines = NumLines + 1
                PopUpData(NumLines) = "Jct Closed By= " & JctClosedBy
            End If
        End If

        ' Callers read NumPopUpLines to know how many entries of the returned array are filled.
        NumPopUpLines = NumLines

        FillPopUp = PopUpData

    End Function
    ''' <summary>
    ''' Clears the cost items and drops every reference to the internal type and each typed junction
    ''' object.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        If EXE_Mode Then On Error Resume Next
        RemoveAllCostItems()
        mvarInternalType = Nothing
        mvarAreaChange = Nothing
        mvarBranch = Nothing
        mvarControlValve = Nothing
        mvarElbow = Nothing
        mvarFlowKnown = Nothing
        mvarGenComp = Nothing
        mvarHeatExch = Nothing
        mvarOrifice = Nothing
        mvarPressureKnown = Nothing
        mvarPump = Nothing
        mvarTank = Nothing
        mvarSpray = Nothing
        mvarTeeWye = Nothing
        mvarThreeWayValve = Nothing
        mvarValve = Nothing
    End Sub
    ''' <summary>
    ''' Sets each used cost item slot to Nothing and resets the count to zero. The array keeps its
    ''' allocated size.
    ''' </summary>
    Public Sub RemoveAllCostItems()
        If EXE_Mode Then On Error Resume Next
        Dim AddIndex As Integer

        For AddIndex = 1 To mvarNumCostItems
            mvarCostItem(AddIndex) = Nothing
        Next AddIndex
        mvarNumCostItems = 0
    End Sub
    ''' <summary>
    ''' Removes the first entry whose description matches DBDesc. Option Compare Text makes the
    ''' match case-insensitive. If no entry matches, nothing changes, and if there are duplicates
    ''' only the first is removed.
    ''' </summary>
    Public Sub RemoveCostDB(ByRef DBDesc As String, Optional ByRef IsEnergyCost As Boolean = False)
        Dim CostIndex As Integer
        Dim DBIndex As Integer

        If Not IsEnergyCost Then
            ' Loop through to see if a Database exists
            CostIndex = 0
            For DBIndex = 1 To mvarNumCostDBsUsed
                If mvarCostDBDesc(DBIndex) = DBDesc Then
                    CostIndex = DBIndex
                    Exit For
                End If
            Next

            If CostIndex > 0 Then
                ' The last entry is moved into the freed slot before shrinking, so order is not
                ' kept. For example, removing A from A, B, C leaves C, B.
                mvarCostDBDesc(CostIndex) = mvarCostDBDesc(mvarNumCostDBsUsed)
                mvarNumCostDBsUsed = mvarNumCostDBsUsed - 1
                ReDim Preserve mvarCostDBDesc(mvarNumCostDBsUsed)
            End If
        Else
            ' Loop through to see if a Database exists
            CostIndex = 0
            For DBIndex = 1 To mvarNumEnergyCostDBsUsed
                If mvarEnergyCostDBDesc(DBIndex) = DBDesc Then
                    CostIndex = DBIndex
                    Exit For
                End If
            Next

            If CostIndex > 0 Then
                ' Same swap-with-last removal as above, applied to the energy cost database list.
                mvarEnergyCostDBDesc(CostIndex) = mvarEnergyCostDBDesc(mvarNumEnergyCostDBsUsed)
                mvarNumEnergyCostDBsUsed = mvarNumEnergyCostDBsUsed - 1
                ReDim Preserve mvarEnergyCostDBDesc(mvarNumEnergyCostDBsUsed)
            End If


        End If ' EnergyCost
    End Sub
    ''' <summary>
    ''' Combines three checks, where -1 means OK: elevation, the internal type's connection check
    ''' and its property check. Returns -1 when all pass. Returns 1 when only the connections fail
    ''' and AllowExtendedResults is True. Returns 2 when properties pass and AllowExtendedResults is
    ''' True. Returns 0 otherwise.
    ''' </summary>
    Public Function IsJctDefined(ByRef AllowExtendedResults As Boolean, Optional ByRef UpdateTheCheckList As Boolean = True) As Integer
        If EXE_Mode Then On Error Resume Next
        Dim ProcResult1 As Integer
        Dim ProcResult2 As Integer
        Dim ProcResult3 As Integer
        Dim DefinedFlag As Integer

        ProcResult1 = -1
        ProcResult2 = -1
        ProcResult3 = -1
        ' Resets the property-definition list to a single entry; the elevation check fills that
        ' entry below.
        mvarNumPropDefs = 1
        ReDim mvarPropDefString(mvarNumPropDefs)
        ReDim mvarPropDefStatus(mvarNumPropDefs)
        'UPGRADE_WARNING: Couldn't resolve default property of object mvarInternalType.GetPropertyDefinedString(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If Not mvarInternalType Is Nothing Then mvarInternalType.GetPropertyDefinedString(-2, 0, False, "")
        ' Tanks (type 2) have no elevation entry, so the list count drops to 0 for them.
        If JctType <> 2 Then
            mvarPropDefString(mvarNumPropDefs) = "Elevation"
            If Not UnitsExist(mvarElevationUnits) Then
                ProcResult1 = 0
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        Else
            mvarNumPropDefs = 0
        End If
        If Not mvarInternalType Is Nothing Then
            'UPGRADE_WARNING: Couldn't resolve default property of object mvarInternalType.JctConnectionsOK(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            ProcResult2 = mvarInternalType.JctConnectionsOK(Me)
            'UPGRADE_WARNING: Couldn't resolve default property of object mvarInternalType.JctPropertiesOK(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            ProcResult3 = mvarInternalType.JctPropertiesOK(Me, AllowExtendedResults)
        Else
            ' With no internal type, both checks count as failed, so the result is 0.
            ProcResult3 = 0
            ProcResult2 = 0
        End If
        If ProcResult1 = -1 And ProcResult3 = -1 And ProcResult2 = -1 Then
            DefinedFlag = -1
        ElseIf ProcResult1 = -1 And ProcResult3 = -1 And ProcResult2 = 0 And AllowExtendedResults = True Then
            DefinedFlag = 1
        ElseIf ProcResult3 = -1 And AllowExtendedResults = True Then
            DefinedFlag = 2
        Else
            DefinedFlag = 0
        End If
        ' Acts only when the status actually changes and UpdateTheCheckList is True. The model
        ' checklist is updated only for -1 and 0, while GraphicsChange is set for any change.
        If Defined <> DefinedFlag And UpdateTheCheckList = True Then
            If DefinedFlag = -1 Then
                COMPDATA.SetModelDefinedStatus(1, True)
            ElseIf DefinedFlag = 0 Then
                COMPDATA.SetModelDefinedStatus(1, False)
            End If

            GraphicsChange = True
        End If
        Defined = DefinedFlag
        ' Workspace labels are refreshed only while the show-object-status toolbar button is
        ' pressed and the junction has a label index above 0.
        If FORMMenus.tb_View_ShowObjectStatus.Pressed = True Then

            If WSLabelIndex > 0 Then UpdateWorkspaceLabels(WSLabelIndex)
        End If

        IsJctDefined = DefinedFlag

    End Function

    ''' <summary>
    ''' Passes through the internal type's answer; InitializeJctType must have attached an internal
    ''' type first.
    ''' </summary>
    Public Function JctSupportsSpecialConditions() As Boolean
        'UPGRADE_WARNING: Couldn't resolve default property of object JctSupportsSpecialConditions(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        JctSupportsSpecialConditions = mvarInternalType.JctSupportsSpecialCondition
    End Function
    ''' <summary>
    ''' Passes through the internal type's answer on whether transient data goes into the output
    ''' file.
    ''' </summary>
    Public Function JctSupportsTransientDataInOutfile() As Boolean
        JctSupportsTransientDataInOutfile = mvarInternalType.JctSupportsTransientDataInOutfile
    End Function

End Class
