' Holds the bend-specific input of one junction (bend type, angle, r/D, up to three loss values,
' restricted and base areas, a loss-multiplier table by diameter, and sizing constraints). It
' moves that data between comma-separated file strings, scenario comparisons, edit grids, pop-ups
' and model-data tables. Base-area inputs flow through CalcBaseArea into BaseAreaSqFt, whose
' setter calls UpdateLossFactor to work out a loss factor or multiplier from the parent junction
' and its pipes. LoadFlag holds CalcBaseArea off during bulk loads and copies, which then clear it
' and recalculate once. Under Option Compare Text every string comparison here ignores case.
Option Compare Text

Imports C1.Win.C1FlexGrid

''' <summary>
''' One instance holds the elbow data of one junction. ParentJctIndex links it back to that junction
''' in JctObj, whose base-area ratio and pipe numbers UpdateLossFactor and CalcBaseArea read.
''' InitializeJctType must run before anything that touches the loss-multiplier set, because only
''' InitializeJctType creates that set.
''' </summary>
Friend Class CJctElbow
    '
    Private Enum jctelbowlistItems
        ''' <summary>
        ''' The enum values run upward by one from 101, so ElbowType is 102, RD 103, Angle 104,
        ''' LossValue 105, OptFlag 108 and EquivLengthLossType 115. These numbers are the
        ''' identifiers that grid rows, pop-up lines and the model-data parameter list store and
        ''' compare. Inserting a member in the middle would renumber every member after it and break
        ''' matches against lists that were already stored.
        ''' </summary>
        jctelbowlistSpecialCondition = 101

        jctelbowlistElbowType
        jctelbowlistRD
        jctelbowlistAngle
        jctelbowlistLossValue
        jctelbowlistCdA
        jctelbowlistBaseArea
        jctelbowlistOptFlag
        jctelbowlistOptConstraint
        jctelbowlistLossMultipliers
        jctelbowlistCostDBDesc
        jctelbowlistDarby3KLossType
        jctelbowlistLossValue2
        jctelbowlistLossValue3
        jctelbowlistEquivLengthLossType
    End Enum

    '
    Public ElbowType As Integer '%
    ''' <summary>
    ''' Angle and R_D are inputs to CalcBend_K only when ElbowType is 0, 1 or 2, the types whose
    ''' loss factor is computed. ElbowType 3 takes the loss factor from the user, 4 takes Darby 3-K
    ''' values, and 5 takes equivalent-length values. The 3-K display omits the angle row.
    ''' </summary>
    Public Angle As Single
    Public R_D As Single
    ''' <summary>
    ''' Darby3KLossType selects a row for Darby3KLossTypeText_Elbows and
    ''' Darby3KLossTypeValues_Elbows. The value 16 is the one case in which K1, Ki and Kd come from
    ''' the three user loss values rather than from those lookups.
    ''' </summary>
    Public Darby3KLossType As Integer '%
    Public EquivLengthLossType As Integer '%
    ''' <summary>
    ''' A user loss value of -1 is the reset value from InitializeJctType, and the grid shows it as
    ''' "Unspecified". For ElbowType 0 to 2, UpdateLossFactor overwrites this value with the
    ''' computed K. For 3-K it holds K1, and for equivalent length it holds the table length.
    ''' </summary>
    Private mvarUserLossValue As Single
    ''' <summary>
    ''' For 3-K these two fields hold Ki and Kd. For equivalent length the second field holds the
    ''' adjusted length. Other bend types ignore both.
    ''' </summary>
    Private mvarUserLossValue2 As Single '*
    Private mvarUserLossValue3 As Single '*
    ''' <summary>
    ''' The restricted area is kept as entered along with its units. RestrictedAreaSqFt is refreshed
    ''' from the two only while the units are recognised by UnitsExist.
    ''' </summary>
    Private mvarRestrictedArea As Single
    Private mvarRestrictedAreaUnits As String
    ''' <summary>
    ''' BaseAreaType is 0 for the upstream pipe, 1 for the downstream pipe, 2 for an explicit area,
    ''' 3 for an explicit diameter, and 4 or 5 for the reduced upstream or downstream pipe.
    ''' CalcBaseArea, the displays and UpdateLossFactor all branch on this code.
    ''' </summary>
    Private mvarBaseAreaType As Integer '%
    Private mvarBaseAreaValue As Single
    Private mvarBaseAreaUnits As String
    ''' <summary>
    ''' The loss-multiplier set has diameter in XUnits on X. Y group 1 holds the multiplier and Y
    ''' group 2 holds the actual loss, as AddLossMultiplier_Fathom fills them. Copy, parse and the
    ''' property setter all call SetLossMultDiamUnitFactor afterwards so that lookups use the right
    ''' diameter units.
    ''' </summary>
    Private mvarLossMultipliers As CRawDataSet '*

    ''' <summary>
    ''' While LoadFlag is True, CalcBaseArea returns at once. Multi-field loads therefore do not
    ''' recompute the base area after each field, and only the final explicit call does the work.
    ''' </summary>
    Private LoadFlag As Boolean

    '*** join with jctcommon
    Private mvarOptimizeFlag As Integer '%
    ''' <summary>
    ''' Constraint names are stored 1-based, from 1 to mvarNumConstraints, and slot 0 is never read.
    ''' ClearConstraints, AddConstraint and RemoveConstraint resize the array to the count.
    ''' </summary>
    Private mvarNumConstraints As Integer
    Private mvarConstraintName() As String
    ''' <summary>
    ''' InitializeJctType resets the cost-database description to "NA". BuildJctTypeData writes it
    ''' only when the file includes non-custom data.
    ''' </summary>
    Public JctCostDBDesc As String '* might need to be BeginSeg fluid
    '***

    Private mvarNumMDParameters As Integer
    ''' <summary>
    ''' This is the 1-based list of enum values selected as model-data columns, in display order.
    ''' Common junction parameters copied in by SetMDDefaults share the same list.
    ''' </summary>
    Private mvarMDParameters() As Integer '%
    '
    'mdprm=101
    'optlev=108
    '
    Private mvarMDStore As CDynArray

    ''' <summary>
    ''' The base area is held in square feet. The BaseAreaSqFt setter recomputes the loss factor
    ''' only when the value actually changes.
    ''' </summary>
    Private mvarBaseAreaSqFt As Single
    '
    Public JctHasPipeValues As Boolean
    ''' <summary>
    ''' InitializeJctType sets these capability flags. The elbow reports restricted area,
    ''' constraints and cost data, is directional, and has no transient, event or special-condition
    ''' support.
    ''' </summary>
    Public JctHasRestrictedArea As Boolean
    Public JctHasConstraints As Boolean
    Public JctHasEvents As Boolean
    Public JctHasCostData As Boolean
    Public JctSupportsSpecialCondition As Boolean
    Public JctSupportsTransientData As Boolean
    Public JctSupportsTransientDataInOutfile As Boolean
    Public JctSupportsReferencePressure As Boolean
    Public JctDirectionalType As Boolean
    Public NumTransientDataTypes As Integer
    Public NumTransientOutput As Integer
    '
    Public JctTypeName As String  '*
    ''' <summary>
    ''' BuildJctTypeScenarioData copies this version number into both version outputs once a new
    ''' junction type has been read.
    ''' </summary>
    Public JctTypeVerNum As Integer
    '
    Public ParentJctIndex As Integer 'alias for TotalJctIndex
    '
    Public NumJctTypePipes As Integer
    ''' <summary>
    ''' InitializeJctType returns the maximum pipe count of 2 to its caller. JctConnectionsOK
    ''' requires exactly two pipes as well.
    ''' </summary>
    Private mvarMaxNumPipes As Integer
    '
    Private mvarTransientSpecialCondition As Integer
    ''' <summary>
    ''' FillJctTypePopUp sets this to the number of pop-up lines it filled, because the returned
    ''' array is sized larger than that.
    ''' </summary>
    Public NumJctTypePopUpLines As Integer

    ''' <summary>
    ''' The property-definition list is reset by GetPropertyDefinedString with -2 and then filled by
    ''' JctConnectionsOK and JctPropertiesOK. Each entry's status is 1 if defined and 0 if not.
    ''' </summary>
    Private mvarNumPropDefs As Integer
    Private mvarPropDefString() As String
    Private mvarPropDefStatus() As Integer
    '
    Private mvarSolverLossValue As Single
    Private mvarSolverLossValue2 As Single
    Private mvarSolverLossValue3 As Single
    Public RestrictedAreaSqFt As Single
    '
    '
    Private mvarDataOrigin(14) As String
    Private mvarDataOriginDisplay(14) As String
    Private Const ORIG_DEFAULT As Integer = 1
    Private Const ORIG_SYSTEM As Integer = 2
    Private Const ORIG_GROUP As Integer = 3
    Private Const ORIG_SECTION As Integer = 4
    Private Const ORIG_RESERVOIR As Integer = 5
    Private Const ORIG_TANK As Integer = 6
    Private Const ORIG_JCT_GROUP As Integer = 7
    Private Const ORIG_BOILER As Integer = 8
    Private Const NUMSLOTS As Integer = 17
    Private Const ORIG_STATIC_PRESSURE_SECTION As Integer = 9

    ''' <summary>
    ''' The constructor calls this routine. It sets the type name, a two-pipe maximum and data
    ''' version 8. It does not create the loss-multiplier set; InitializeJctType does that.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        '
        JctTypeName = COMPDATA.JunctionTypeText(6)
        mvarMaxNumPipes = 2
        mvarNumMDParameters = 0
        JctTypeVerNum = 8
    End Sub

    Public Sub SetLoadFlagForObj(ByRef LoadFlagValue As Integer)
        ' CBool turns any nonzero integer into True, so 1 and -1 both suspend base-area
        ' recalculation.
        LoadFlag = CBool(LoadFlagValue)
    End Sub

    ' *** properties ***

    Public Property TransientSpecialCondition() As Integer
        Get
            TransientSpecialCondition = mvarTransientSpecialCondition
        End Get
        Set(ByVal Value As Integer)
            ' The special condition is mirrored to the parent junction only when ParentJctIndex is
            ' positive. UpdateLossFactor and CalcBaseArea, by contrast, use the absolute value of
            ' the index.
            mvarTransientSpecialCondition = Value
            If ParentJctIndex > 0 Then
                JctObj(ParentJctIndex).TransientSpecialCondition = mvarTransientSpecialCondition
            End If
        End Set
    End Property

    Public Property RestrictedArea() As Single
        Get
            RestrictedArea = mvarRestrictedArea
        End Get
        Set(ByVal Value As Single)
            ' Both the value setter and the units setter recompute square feet, so the order in
            ' which a caller sets them does not matter. For example, an area of 2 in units whose
            ' factor to square feet is f gives RestrictedAreaSqFt = 2f. Without valid units the
            ' previous square-foot value is kept.
            mvarRestrictedArea = Value
            If UnitsExist(mvarRestrictedAreaUnits) Then
                RestrictedAreaSqFt = mvarRestrictedArea * Convert_To_Feet_Squared(mvarRestrictedAreaUnits)
            End If
        End Set
    End Property

    Public Property RestrictedAreaUnits() As String '
        Get
            RestrictedAreaUnits = mvarRestrictedAreaUnits
        End Get
        Set(ByVal Value As String)
            mvarRestrictedAreaUnits = Value
            If UnitsExist(mvarRestrictedAreaUnits) Then
                RestrictedAreaSqFt = mvarRestrictedArea * Convert_To_Feet_Squared(mvarRestrictedAreaUnits)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The factor converts a diameter in feet into the XUnits of the multiplier table. It is 1 when
    ''' the table has no recognised units.
    ''' </summary>
    Private lossMultDiamUnitFactor As Single
    Public Property LossMultipliers() As CRawDataSet
        Get
            LossMultipliers = mvarLossMultipliers
        End Get
        Set(ByVal Value As CRawDataSet)
            'Copy the references from LocalVariable into the private class var
            mvarLossMultipliers = Value
            '
            Call SetLossMultDiamUnitFactor()
            '
        End Set
    End Property

    Private mvarLossMultiplierValue As Single '* ;
    Public ReadOnly Property LossMultiplierValue() As Single
        Get
            ' The stored multiplier is reported only when automated sizing is in use somewhere and
            ' the value is positive. Otherwise the getter reports 1, so a stored 0 or -2 reads as
            ' 1.
            If IsAutomatedSizingUsedAny() Then
                If mvarLossMultiplierValue > 0.0# Then
                    LossMultiplierValue = mvarLossMultiplierValue  '* ;
                Else
                    LossMultiplierValue = 1.0#
                End If
            Else
                LossMultiplierValue = 1.0#
            End If
        End Get
    End Property

    Private mvarCdAMultiplierValue As Single '*

    Public Property BaseAreaSqFt() As Single
        Get
            BaseAreaSqFt = mvarBaseAreaSqFt
        End Get
        Set(ByVal Value As Single)
            ' Setting the same area again does nothing. Any real change immediately recomputes the
            ' user-side loss through UpdateLossFactor.
            If mvarBaseAreaSqFt <> Value Then
                mvarBaseAreaSqFt = Value
                Call UpdateLossFactor(diaChangeEnum.diaInput)
            End If
        End Set
    End Property

    Public Property BaseAreaType() As Integer
        Get
            BaseAreaType = mvarBaseAreaType
        End Get
        Set(ByVal Value As Integer)
            ' A change of type recomputes the base area through CalcBaseArea, which does nothing
            ' while LoadFlag is set.
            If mvarBaseAreaType <> Value Then
                mvarBaseAreaType = Value
                Call CalcBaseArea()
            End If
        End Set
    End Property

    Public Property BaseAreaValue() As Single
        Get
            BaseAreaValue = mvarBaseAreaValue
        End Get
        Set(ByVal Value As Single)
            If mvarBaseAreaValue <> Value Then
                mvarBaseAreaValue = Value
                Call CalcBaseArea()
            End If
        End Set
    End Property

    Public Property BaseAreaUnits() As String
        Get
            BaseAreaUnits = mvarBaseAreaUnits
        End Get
        Set(ByVal Value As String)
            ' Under Option Compare Text, a change that only alters the case of the units string
            ' compares equal and triggers no recalculation.
            If mvarBaseAreaUnits <> Value Then
                mvarBaseAreaUnits = Value
                Call CalcBaseArea()
            End If
        End Set
    End Property


    Public Property OptimizeFlag() As Integer
        Get
            OptimizeFlag = mvarOptimizeFlag
        End Get
        Set(ByVal Value As Integer)
            If EXE_Mode Then On Error Resume Next
            mvarOptimizeFlag = Value
        End Set
    End Property

    Public ReadOnly Property NumConstraints() As Integer
        Get
            NumConstraints = mvarNumConstraints
        End Get
    End Property

    Default Public ReadOnly Property ConstraintName(ByVal Index As Integer) As String
        Get
            ' Any index outside 1 to the constraint count returns an empty string rather than
            ' reading the array.
            If EXE_Mode Then On Error Resume Next
            If Index <= 0 Or Index > mvarNumConstraints Then
                ConstraintName = ""
            Else
                ConstraintName = mvarConstraintName(Index)
            End If
        End Get
    End Property

    Public ReadOnly Property NumMDParams() As Integer
        Get
            NumMDParams = mvarNumMDParameters
        End Get
    End Property

    Public ReadOnly Property MDParam(ByVal Index As Integer) As Integer
        Get
            If EXE_Mode Then On Error Resume Next
            ' For an index outside 1 to the parameter count the property is never assigned, so it
            ' returns 0.
            If Index > 0 And Index <= mvarNumMDParameters Then
                MDParam = mvarMDParameters(Index)
            End If
        End Get
    End Property

    Public ReadOnly Property GetConstraintIndexForJunction(ByVal ConstraintName As String) As Integer
        Get
            If EXE_Mode Then On Error Resume Next
            Dim i As Integer
            '
            GetConstraintIndexForJunction = 0
            ' The search returns the first matching position, compared without regard to case, or
            ' 0 when no name matches.
            For i = 1 To mvarNumConstraints
                If mvarConstraintName(i) = ConstraintName Then
                    GetConstraintIndexForJunction = i
                    Exit For
                End If
            Next i
        End Get
    End Property
    Public ReadOnly Property LossValue(Optional ByVal diaChangeType As diaChangeEnum = diaChangeEnum.diaInput) As Single
        Get
            ' The two input change types return the user value and the two solver change types
            ' return the solver value. Any other change type leaves the result at 0.
            Select Case diaChangeType
                Case diaChangeEnum.diaInput, diaChangeEnum.diaInputReduced
                    LossValue = mvarUserLossValue
                Case diaChangeEnum.diaSolver, diaChangeEnum.diaSolverReduced
                    LossValue = mvarSolverLossValue
            End Select
        End Get
    End Property

    Public ReadOnly Property LossValue2(Optional ByVal diaChangeType As diaChangeEnum = diaChangeEnum.diaInput) As Single
        Get
            Select Case diaChangeType
                Case diaChangeEnum.diaInput, diaChangeEnum.diaInputReduced
                    LossValue2 = mvarUserLossValue2
                Case diaChangeEnum.diaSolver, diaChangeEnum.diaSolverReduced
                    LossValue2 = mvarSolverLossValue2
            End Select
        End Get
    End Property

    Public ReadOnly Property LossValue3(Optional ByVal diaChangeType As diaChangeEnum = diaChangeEnum.diaInput) As Single
        Get
            Select Case diaChangeType
                Case diaChangeEnum.diaInput, diaChangeEnum.diaInputReduced
                    LossValue3 = mvarUserLossValue3
                Case diaChangeEnum.diaSolver, diaChangeEnum.diaSolverReduced
                    LossValue3 = mvarSolverLossValue3
            End Select
        End Get
    End Property

    Public Property LossValueUser() As Single
        Get
            LossValueUser = mvarUserLossValue
        End Get
        Set(ByVal Value As Single)
            ' Setting the user value also resets the solver value to it. The solver starts from
            ' the user input until UpdateLossFactor runs in solver mode.
            mvarUserLossValue = Value
            mvarSolverLossValue = mvarUserLossValue
        End Set
    End Property


    Public Property LossValueUser2() As Single
        Get
            LossValueUser2 = mvarUserLossValue2
        End Get
        Set(ByVal Value As Single)
            mvarUserLossValue2 = Value
            mvarSolverLossValue2 = mvarUserLossValue2
        End Set
    End Property

    Public Property LossValueUser3() As Single
        Get
            LossValueUser3 = mvarUserLossValue3
        End Get
        Set(ByVal Value As Single)
            mvarUserLossValue3 = Value
            mvarSolverLossValue3 = mvarUserLossValue3
        End Set
    End Property


    ' *** methods ***

    Public Function CopyJctTypeDataFromGrid(ByRef SourceJct As CJctCommon, ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Boolean

        ' Copies from the source junction's elbow only the fields whose grid rows are checked in
        ' column 1. Each row's RowData holds the enum value that FillJctTypeGrid gave it. LoadFlag
        ' is forced on during the copy so that each base-area setter skips CalcBaseArea, and the
        ' area is worked out once at the end.
        If EXE_Mode Then On Error Resume Next

        Dim Index As Integer, i As Integer, ConstraintIndex As Integer
        Dim PreviousLoadFlag As Boolean
        Dim ListItem As Object
        Dim Str As String
        Dim SourceElbow As CJctElbow

        CopyJctTypeDataFromGrid = False
        PreviousLoadFlag = LoadFlag
        LoadFlag = True

        'copy junction by entering new user data
        '  in grid
        With SourceJct
            SourceElbow = .JElbow
            '
            For i = 0 To GEGrid.Rows - 1
                If (GEGrid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, i, 1) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked) Then
                    'change this value
                    ListItem = GEGrid.RowData(i)
                    Select Case ListItem
                        ' The bend type and r/D rows both copy both fields, because r/D only has
                        ' meaning together with the smooth-bend type.
                        Case jctelbowlistItems.jctelbowlistElbowType, jctelbowlistItems.jctelbowlistRD
                            ElbowType = SourceElbow.ElbowType
                            R_D = SourceElbow.R_D
                        Case jctelbowlistItems.jctelbowlistAngle
                            Angle = SourceElbow.Angle
                        Case jctelbowlistItems.jctelbowlistDarby3KLossType
                            Darby3KLossType = SourceElbow.Darby3KLossType
                        Case jctelbowlistItems.jctelbowlistLossValue
                            ' The loss values are written straight to the fields, not through
                            ' LossValueUser. The solver copies are therefore not refreshed here.
                            mvarUserLossValue = SourceElbow.LossValue
                        Case jctelbowlistItems.jctelbowlistLossValue2
                            mvarUserLossValue2 = SourceElbow.LossValue2
                        Case jctelbowlistItems.jctelbowlistLossValue3
                            mvarUserLossValue3 = SourceElbow.LossValue3
                        Case jctelbowlistItems.jctelbowlistCdA
                            RestrictedArea = SourceElbow.RestrictedArea
                            RestrictedAreaUnits = SourceElbow.RestrictedAreaUnits
                        ' The three base-area setters each call CalcBaseArea, but LoadFlag is True
                        ' here, so they only store their values.
                        Case jctelbowlistItems.jctelbowlistBaseArea
                            BaseAreaType = SourceElbow.BaseAreaType
                            BaseAreaValue = SourceElbow.BaseAreaValue
                            BaseAreaUnits = SourceElbow.BaseAreaUnits
                        Case jctelbowlistItems.jctelbowlistLossMultipliers
                            ' The existing table is emptied before the copy so that no old points
                            ' mix with the source's points. The unit factor is then refreshed from
                            ' the copied XUnits.
                            Call ClearAllLossMultipliers()
                            Call mvarLossMultipliers.CopyMeFrom(SourceElbow.LossMultipliers)
                            'get new conversion factor
                            Call SetLossMultDiamUnitFactor()
                        Case jctelbowlistItems.jctelbowlistOptFlag
                            OptimizeFlag = SourceElbow.OptimizeFlag
                        ' The constraint combo chooses the action: 0 replaces the list, 2 adds the
                        ' missing names, and 4 removes the matching names. Any other value is only
                        ' logged. In add mode, a name that matches an existing one without regard
                        ' to case is skipped.
                        Case jctelbowlistItems.jctelbowlistOptConstraint
                            '
                            If GetGEJctGridComboListEnum(geJctConstraintsComboText) = 0 Then 'replace
                                'need to do two things, clear the object
                                ClearConstraints()
                                'then add all listed constraints
                                Dim NumNames As Integer
                                NumNames = SourceElbow.NumConstraints
                                For Index = 1 To NumNames
                                    Str = SourceElbow.ConstraintName(Index)
                                    AddConstraint(Str)
                                Next Index
                            ElseIf GetGEJctGridComboListEnum(geJctConstraintsComboText) = 2 Then 'add
                                Dim NumNames As Integer
                                NumNames = SourceElbow.NumConstraints
                                For Index = 1 To NumNames
                                    Str = SourceElbow.ConstraintName(Index)
                                    If Not FindConstraint(Str) Then
                                        AddConstraint(Str)
                                    End If
                                Next Index
                            ElseIf GetGEJctGridComboListEnum(geJctConstraintsComboText) = 4 Then 'remove
                                For Index = 1 To SourceElbow.NumConstraints
                                    Str = SourceElbow.ConstraintName(Index)
                                    ' FindConstraint returns the current position, so removal uses
                                    ' the index as it stands after any earlier removals in this
                                    ' loop.
                                    If FindConstraint(Str, ConstraintIndex) Then
                                        RemoveConstraint(Str, ConstraintIndex)
                                    End If
                                Next Index
                            Else
                                Call WriteLog()
                            End If
                    End Select
                End If
            Next i
            '
            SourceElbow = Nothing

        End With

        ' LoadFlag is cleared so that CalcBaseArea really runs. UpdateLossFactor is then called
        ' directly because CalcBaseArea triggers it only when the area changes, and bend inputs
        ' such as the angle may have changed on their own. The caller's flag is restored
        ' afterwards.
        LoadFlag = False
        Call CalcBaseArea()
        Call UpdateLossFactor(diaChangeEnum.diaInput)
        LoadFlag = PreviousLoadFlag
        '
    End Function

    ''' <summary>
    ''' Returns True on the first match, compared without regard to case, and writes that 1-based
    ''' position to ConstraintIndex. On a miss ConstraintIndex keeps its incoming value.
    ''' </summary>
    Public Function FindConstraint(ByRef ConstraintName As String, Optional ByRef ConstraintIndex As Integer = 0) As Boolean

        If EXE_Mode Then On Error Resume Next

        Dim ItemIndex As Integer

        FindConstraint = False
        For ItemIndex = 1 To mvarNumConstraints
            If mvarConstraintName(ItemIndex) = ConstraintName Then
                FindConstraint = True
                ConstraintIndex = ItemIndex
                Exit Function
            End If
        Next ItemIndex

    End Function

    Public Function RemoveConstraint(ByRef ConstraintName As String, ByRef ConstraintIndex As Integer) As Boolean

        If EXE_Mode Then On Error Resume Next

        Dim index As Integer

        ' Later names are shifted down one place over the removed slot. With names A, B and C,
        ' removing index 1 leaves B and C and then blanks slot 3. When the last name is removed
        ' the loop is skipped, index stays 0, the unused slot 0 is blanked, and the ReDim drops
        ' the last entry.
        If ConstraintIndex < mvarNumConstraints Then
            For index = ConstraintIndex To mvarNumConstraints - 1
                mvarConstraintName(index) = mvarConstraintName(index + 1)
            Next index
        End If
        mvarConstraintName(index) = ""
        mvarNumConstraints = mvarNumConstraints - 1

        ReDim Preserve mvarConstraintName(mvarNumConstraints)
        RemoveConstraint = True

    End Function

    ''' <summary>
    ''' Adds a "Bend Model" section whose rows depend on the bend type and base-area type. It then
    ''' adds an "Optional" section filled by the parent's common rows, followed by the restricted
    ''' area. Each row carries its enum value so that CopyJctTypeDataFromGrid can tell which field a
    ''' checked row stands for.
    ''' </summary>
    Public Function FillJctTypeGrid(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Parent As CJctCommon) As Object

        'fill the standard grid with Junction type descriptors

        Dim Temp As String = "Unspecified"

        Dim Str As String
        Dim ItemData As Object
        Dim RetVal As Boolean
        Dim Flag As Boolean

        Flag = AddGEGridSection(GEGrid, "Bend Model", 0, 0)
        '
        Select Case ElbowType
            Case 0
                RetVal = AddGEGridRow(GEGrid, "Bend Type", "Smooth Bend", 0, jctelbowlistItems.jctelbowlistElbowType, "")
                '
                If R_D > 0.0# Then
                    RetVal = AddGEGridRow(GEGrid, "r/D", ToSTR(R_D), 0, jctelbowlistItems.jctelbowlistRD, "")
                End If
            Case 1
                RetVal = AddGEGridRow(GEGrid, "Bend Type", "Knee, Threaded", 0, jctelbowlistItems.jctelbowlistElbowType, "")
            Case 2
                RetVal = AddGEGridRow(GEGrid, "Bend Type", "Mitre", 0, jctelbowlistItems.jctelbowlistElbowType, "")
            Case 3
                RetVal = AddGEGridRow(GEGrid, "Bend Type", "User Specified", 0, jctelbowlistItems.jctelbowlistElbowType, "")
            Case 4
                RetVal = AddGEGridRow(GEGrid, "Bend Type", "3-K (Darby)", 0, jctelbowlistItems.jctelbowlistElbowType, "")
            Case 5
                RetVal = AddGEGridRow(GEGrid, "Bend Type", "Equivalent Length", 0, jctelbowlistItems.jctelbowlistElbowType, "")
        End Select
        '
        If ElbowType <> 4 Then
            ' The 3-K model takes no angle input, so the angle row is left out for ElbowType 4
            ' only.
            RetVal = AddGEGridRow(GEGrid, "Angle", ToSTR(Angle), 0, jctelbowlistItems.jctelbowlistAngle, "")
        End If
        '
        If ElbowType = 3 Then
            ' Only the exact reset value -1 is shown as "Unspecified". Any other number, negative
            ' ones included, is shown as entered.
            If mvarUserLossValue = -1.0# Then
                RetVal = AddGEGridRow(GEGrid, "Loss Factor", Temp, 0, jctelbowlistItems.jctelbowlistLossValue, "")
            Else
                RetVal = AddGEGridRow(GEGrid, "Loss Factor", ToSTR(mvarUserLossValue), 0, jctelbowlistItems.jctelbowlistLossValue, "")
            End If
        ElseIf ElbowType = 4 Then
            ' With Darby type 16 the three K values are user inputs and each gets its own row.
            ' Every other Darby type shows only its name, because its K values come from the
            ' lookup.
            If Darby3KLossType = 16 Then
                RetVal = AddGEGridRow(GEGrid, "3-K (Darby)", Darby3KLossTypeText_Elbows(Darby3KLossType, False), 0, jctelbowlistItems.jctelbowlistDarby3KLossType, "")
                '
                If mvarUserLossValue = -1.0# Then
                    RetVal = AddGEGridRow(GEGrid, "K1", Temp, 0, jctelbowlistItems.jctelbowlistLossValue, "")
                Else
                    RetVal = AddGEGridRow(GEGrid, "K1", ToSTR(mvarUserLossValue), 0, jctelbowlistItems.jctelbowlistLossValue, "")
                End If
                If mvarUserLossValue2 = -1.0# Then
                    RetVal = AddGEGridRow(GEGrid, "Ki", Temp, 0, jctelbowlistItems.jctelbowlistLossValue2, "")
                Else
                    RetVal = AddGEGridRow(GEGrid, "Ki", ToSTR(mvarUserLossValue2), 0, jctelbowlistItems.jctelbowlistLossValue2, "")
                End If
                If mvarUserLossValue3 = -1.0# Then
                    RetVal = AddGEGridRow(GEGrid, "Kd", Temp, 0, jctelbowlistItems.jctelbowlistLossValue3, "")
                Else
                    RetVal = AddGEGridRow(GEGrid, "Kd", ToSTR(mvarUserLossValue3), 0, jctelbowlistItems.jctelbowlistLossValue3, "")
                End If
            Else
                RetVal = AddGEGridRow(GEGrid, "3-K (Darby)", Darby3KLossTypeText_Elbows(Darby3KLossType, False), 0, jctelbowlistItems.jctelbowlistDarby3KLossType, "")
            End If
        End If

        ' The multiplier row appears only when the table holds at least one point.
        If (mvarLossMultipliers.NumDataPoints > 0) Then
            RetVal = AddGEGridRow(GEGrid, "Loss Multipliers", "Losses Change with Diameter", 0, jctelbowlistItems.jctelbowlistLossMultipliers, "")
        End If

        ' Base-area types 2 and 3 show the stored value with its units. The pipe-based types 0, 1,
        ' 4 and 5 show only a description, because CalcBaseArea resets their value to 0 and
        ' "None".
        Select Case mvarBaseAreaType
            Case 2
                RetVal = AddGEGridRow(GEGrid, "Base Area", ToSTR(mvarBaseAreaValue) & " " & mvarBaseAreaUnits, 0, jctelbowlistItems.jctelbowlistBaseArea, "")
            Case 3
                RetVal = AddGEGridRow(GEGrid, "Base Diameter", ToSTR(mvarBaseAreaValue) & " " & mvarBaseAreaUnits, 0, jctelbowlistItems.jctelbowlistBaseArea, "")
            Case 0
                RetVal = AddGEGridRow(GEGrid, "Base Area", "Upstream Pipe Area", 0, jctelbowlistItems.jctelbowlistBaseArea, "")
            Case 1
                RetVal = AddGEGridRow(GEGrid, "Base Area", "Downstream Pipe Area", 0, jctelbowlistItems.jctelbowlistBaseArea, "")
            Case 4
                RetVal = AddGEGridRow(GEGrid, "Base Area", "Upstream Pipe Area Reduced", 0, jctelbowlistItems.jctelbowlistBaseArea, "")
            Case 5
                RetVal = AddGEGridRow(GEGrid, "Base Area", "Downstream Pipe Area Reduced", 0, jctelbowlistItems.jctelbowlistBaseArea, "")
        End Select

        '
        'optional section, add it to grid control
        Flag = AddGEGridSection(GEGrid, "Optional", 0, 0)
        'add all other common optional grid rows
        '
        Call Parent.FillEditGridJctCommon(GEGrid, Parent, False)
        '
        If UnitsExist(RestrictedAreaUnits) Then
            ' Without recognised units the restricted area is treated as not set and is shown as
            ' "Unspecified".
            RetVal = AddGEGridRow(GEGrid, "Restricted Area", ToSTR(RestrictedArea) & " " & RestrictedAreaUnits, 0, jctelbowlistItems.jctelbowlistCdA, "")
        Else
            RetVal = AddGEGridRow(GEGrid, "Restricted Area", Temp, 0, jctelbowlistItems.jctelbowlistCdA, "")
        End If

    End Function

    Public Function ChangeJctSpecificParams(ByRef PrameterID As ChangeParamsEnum, ByRef ChangeCode As ChangeCodeEnum, ByRef NewSingleParam As Single, ByRef NewIntParam As Integer, ByRef NewStringParam As String) As ChangeObjErrorEnum

        ' Supports two parameters; any other parameter ID returns chngerrInvalidParamID.
        ' ChangeIntegerValue and ChangeSingleValue apply ChangeCode to a working copy and report
        ' errors through the return variable. The new value is stored only when no error was
        ' reported and the value passes the checks that follow.
        If EXE_Mode Then On Error Resume Next

        'change object parameters that are specific to this object type

        Dim TempInt As Integer
        Dim TempSingle As Single

        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone

        Select Case PrameterID
            '
            Case ChangeParamsEnum.prmPipeOptLevel
                ' An OptimizeFlag of -1 blocks changes to the sizing level. Only the results 0, 2
                ' and 3 are accepted; for example, a change that ends at 1 or 5 returns
                ' chngerrParamValueInvalid and leaves the flag as it was.
                If OptimizeFlag <> -1 Then    'it's a variable
                    TempInt = OptimizeFlag
                    Call ChangeIntegerValue(ChangeCode, NewIntParam, TempInt, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                        Select Case TempInt
                            Case 0, 2, 3
                                OptimizeFlag = TempInt
                            Case Else
                                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End Select
                    End If
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                End If
            Case ChangeParamsEnum.prmJctElbowLossValue
                ' The loss value can be changed only for ElbowType 3, because the other types
                ' compute or look up their own loss. A negative result is rejected. An accepted
                ' value goes through LossValueUser, so the solver copy is updated too.
                If ElbowType = 3 Then
                    TempSingle = LossValueUser
                    Call ChangeSingleValue(ChangeCode, NewSingleParam, TempSingle, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                        If TempSingle >= 0.0# Then
                            LossValueUser = TempSingle
                        Else
                            ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
                End If
            Case Else
                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrInvalidParamID
        End Select
        '
    End Function

    Public Sub AddLossMultiplier_Fathom(ByRef Diam As Single, ByRef Multiplier As Single, ByRef LossActual As Single)
        'use to add multipliers manually, try to make consistent with ADD method of object
        '
        If EXE_Mode Then On Error Resume Next

        Dim xindex As Integer

        'assume diam and Multiplier units are set properly
        '
        With mvarLossMultipliers
            ' The first call adds the diameter and multiplier to Y group 1 and returns the point's
            ' index. The second call stores the actual loss in Y group 2 at that same index,
            ' keeping the two groups paired point by point.
            xindex = .AddXYData(Diam, Multiplier, 1, -2, False)
            xindex = .AddXYData(Diam, LossActual, 2, xindex, False)
        End With

    End Sub

    ''' <summary>
    ''' With TerminateObject set the set is released, and any later use needs InitializeJctType to
    ''' create it again. Otherwise the data is cleared and the set is rebuilt with two Y groups and
    ''' "None" units. Both paths reset the stored multiplier to 1.
    ''' </summary>
    Public Sub ClearAllLossMultipliers(Optional ByRef TerminateObject As Boolean = False)

        '
        If TerminateObject Then
            mvarLossMultipliers = Nothing
        Else
            With mvarLossMultipliers
                Call .ClearAllXYData()
                Call .ResetNumYGroups(2)
                .XUnits = "None"
                '
                .YUnits(1) = "None"
                .YUnits(2) = "None"
                '
            End With
        End If
        '
        mvarLossMultiplierValue = 1.0
        '
    End Sub

    ''' <summary>
    ''' The diameter in feet is scaled into the table's XUnits and Y group 1 is interpolated at that
    ''' point. With a factor of 1 and a diameter of 0.5 ft, the table is read at 0.5. A result below
    ''' the threshold from GetSpecialOutputFlags(0, True) is replaced by GetSpecialOutputFlags(3,
    ''' False). Any remaining negative result is clamped to 0.
    ''' </summary>
    Public Function GetLossMultiplierFromDiameter(ByRef LocalDiamFt As Single) As Single

        If EXE_Mode Then On Error Resume Next

        Dim LocalDiam As Single, useMultiplier As Single
        Dim CalcClassName As String
        Dim taskstring As String
        Dim lowFlag As Boolean

        '
        'Given current Junction type and diameter (or area), return interpolated multiplier
        LocalDiam = lossMultDiamUnitFactor * LocalDiamFt
        With mvarLossMultipliers
            useMultiplier = .GetInterpolatedValue(LocalDiam, 1, True, False, 0)
        End With
        '
        If useMultiplier < GetSpecialOutputFlags(0, True) Then
            GetLossMultiplierFromDiameter = GetSpecialOutputFlags(3, False)
        Else
            If useMultiplier < 0.0# Then
                GetLossMultiplierFromDiameter = 0.0#
            Else
                GetLossMultiplierFromDiameter = useMultiplier
            End If
        End If
    End Function

    ''' <summary>
    ''' This must run after anything that changes XUnits. Otherwise GetLossMultiplierFromDiameter
    ''' would scale diameters with a stale factor.
    ''' </summary>
    Public Sub SetLossMultDiamUnitFactor()
        '
        With mvarLossMultipliers
            If UnitsExist(.XUnits) Then
                lossMultDiamUnitFactor = Convert_From_Feet(.XUnits)
            Else
                lossMultDiamUnitFactor = 1.0#
            End If
        End With
        '
    End Sub

    ''' <summary>
    ''' Turns the base area into a diameter and refreshes either the loss factor or the multiplier.
    ''' It needs a nonzero parent index and a positive base area, and does nothing otherwise, so the
    ''' -1 area from a failed CalcBaseArea is ignored. Base types 4 and 5 move the change type to
    ''' its reduced form, which still writes to the same user or solver slot.
    ''' </summary>
    Public Sub UpdateLossFactor(Optional ByRef diaChangeType As diaChangeEnum = diaChangeEnum.diaInput)

        'could be solver or user type change but only one input and output allowed... return 0
        '
        Dim BaseArea As Single
        Dim TempSqFt As Single
        Dim JctIndex As Integer
        Dim JctObjRef As CJctCommon
        Dim ChangeType As diaChangeEnum

        JctIndex = Math.Abs(ParentJctIndex)

        If JctIndex = 0 Then Exit Sub

        If mvarBaseAreaSqFt <= 0# Then

        Else

            Select Case BaseAreaType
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
            JctObjRef = JctObj(JctIndex)

            ' The area is divided by the parent's base-area ratio before taking the equivalent
            ' diameter d = sqrt(4A/π). For example, A = 0.7854 sq ft with a ratio of 1 gives d =
            ' 1.0 ft. The variable BaseArea holds this diameter, and the ratio is also passed on
            ' to CalcBend_K.
            TempSqFt = JctObjRef.BaseAreaRatio
            'now return diameter
            BaseArea = Math.Sqrt(4 * mvarBaseAreaSqFt / TempSqFt / 3.1415927)
            '
            JctObjRef = Nothing
            ' Only bend types 0 to 2 get a computed K. A zero diameter sets the loss to 0, and on
            ' the input path it also marks the parent junction as undefined. Types 3 and above
            ' keep their entered loss and refresh only the diameter multiplier, which falls back
            ' to 1 when it is not positive.
            If ElbowType < 3 Then
                If BaseArea > 0.0# Then
                    Select Case ChangeType
                        Case diaChangeEnum.diaInput, diaChangeEnum.diaInputReduced
                            mvarUserLossValue = CalcBend_K(ElbowType, BaseArea, Angle, R_D, TempSqFt)
                        Case diaChangeEnum.diaSolver, diaChangeEnum.diaSolverReduced
                            mvarSolverLossValue = CalcBend_K(ElbowType, BaseArea, Angle, R_D, TempSqFt)
                    End Select
                Else
                    Select Case ChangeType
                        Case diaChangeEnum.diaInput, diaChangeEnum.diaInputReduced
                            mvarUserLossValue = 0.0#
                            JctObj(JctIndex).Defined = False
                        Case diaChangeEnum.diaSolver, diaChangeEnum.diaSolverReduced
                            mvarSolverLossValue = 0.0#
                    End Select
                End If
            Else
                '
                mvarLossMultiplierValue = GetLossMultiplierFromDiameter(BaseArea)
                '
                If (mvarLossMultiplierValue <= 0.0#) Then
                    mvarLossMultiplierValue = 1.0#
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works out the base area in square feet from the base-area type and hands it to BaseAreaSqFt,
    ''' whose setter recomputes the loss when the area changes. NewArea starts at -1, so missing
    ''' units, an unknown type or a pipe that cannot be found all store -1, which UpdateLossFactor
    ''' then ignores.
    ''' </summary>
    Private Sub CalcBaseArea()


        If LoadFlag Then
            Exit Sub
        End If


        Dim NewArea As Single, TempSqFt As Single
        Dim UpDownIndex As Integer
        Dim isOK As Boolean
        Dim JctIndex As Integer, PipeTag As Integer, PipeIndex As Integer

        NewArea = -1.0#
        TempSqFt = BaseAreaSqFt

        JctIndex = Math.Abs(ParentJctIndex)
        If JctIndex = 0 Then Exit Sub

        Select Case mvarBaseAreaType
            Case 2
                If UnitsExist(mvarBaseAreaUnits) Then
                    NewArea = mvarBaseAreaValue * Convert_To_Feet_Squared(mvarBaseAreaUnits)
                End If
            Case 3
                If UnitsExist(mvarBaseAreaUnits) Then
                    ' A diameter is converted to feet before squaring. For example, a value of 2
                    ' in units with a factor of 0.5 gives d = 1 ft and an area of 0.7854 sq ft.
                    NewArea = 3.1415927 / 4.0# * (mvarBaseAreaValue * Convert_To_Feet(mvarBaseAreaUnits)) ^ 2
                End If
            Case 0, 4
                ' The upstream area comes from the junction's first pipe. The pipe number's sign
                ' is dropped before looking up the pipe index, and an index of 0 means no pipe was
                ' found. The area used is the pipe's reduced solver area.
                PipeTag = JctObj(JctIndex).PipeNumber(1)
                UpDownIndex = Math.Abs(PipeTag)
                'look for index
                PipeIndex = PipeIndexFromTag(UpDownIndex)
                If PipeIndex <> 0 Then
                    NewArea = PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)
                End If
                ' For pipe-based types the explicit value and units are written straight to the
                ' fields, not through their setters. This avoids a recursive CalcBaseArea call and
                ' leaves the display showing only the pipe description.
                mvarBaseAreaValue = 0.0#
                mvarBaseAreaUnits = "None"
            Case 1, 5
                ' The downstream area comes from the second pipe. When only one pipe is connected,
                ' the first pipe is used instead.
                If JctObj(JctIndex).NumberOfPipes > 1 Then
                    PipeTag = JctObj(JctIndex).PipeNumber(2)
                Else
                    PipeTag = JctObj(JctIndex).PipeNumber(1)
                End If
                UpDownIndex = Math.Abs(PipeTag)
                'look for index
                PipeIndex = PipeIndexFromTag(UpDownIndex)
                If PipeIndex <> 0 Then
                    NewArea = PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)
                End If
                mvarBaseAreaValue = 0.0#
                mvarBaseAreaUnits = "None"
            Case Else

        End Select
        '
        If NewArea <> TempSqFt Then
            BaseAreaSqFt = NewArea
        End If

    End Sub

    ''' <summary>
    ''' Works through the list that JctConnectionsOK and JctPropertiesOK build. With -2 it resets
    ''' the list. With any other negative value it counts the matching entries and returns the count
    ''' in PrevLineNumber. With 0 or more it returns the next matching entry after that position and
    ''' moves PrevLineNumber to it, setting 0 and "" when none are left. ReturnStatus 2 matches
    ''' every entry.
    ''' </summary>
    Public Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, ByRef ReturnStatus As Integer, ByRef DefinitionOnly As Boolean, ByRef DefinedString As String)

        If EXE_Mode Then On Error Resume Next

        'if ReturnStatus is 0=undefined, 1=defined, 2=both

        'if PrevLineNumber=-2 then input is requested to initialize class
        'if PrevLineNumber=0 then function is to return the first list item that meets criteria for ReturnStatus
        'if >0 function is to return string next in list
        '

        Dim index As Integer, Num As Integer, NumOK As Integer

        'do initial call if requested
        If PrevLineNumber = -2 Then
            mvarNumPropDefs = 0
            ReDim mvarPropDefString(10)
            ReDim mvarPropDefStatus(10)
            Exit Sub
        End If
        '
        'return next entry in list
        If PrevLineNumber < 0 Then
            index = 1
        Else
            index = PrevLineNumber + 1
        End If
        If index > mvarNumPropDefs Then
            PrevLineNumber = 0
            DefinedString = ""
            Exit Sub
        End If
        NumOK = 0
        ' With statuses 1, 0, 1 and ReturnStatus 1: a call with -1 returns a count of 2. A call
        ' with 0 returns entry 1. A call with 1 skips entry 2 and returns entry 3. A call with 3
        ' passes the end and returns PrevLineNumber 0.
        For Num = index To mvarNumPropDefs
            If (mvarPropDefStatus(Num) = ReturnStatus) Or ReturnStatus = 2 Then
                If PrevLineNumber < 0 Then
                    NumOK = NumOK + 1
                Else
                    If DefinitionOnly Then
                        DefinedString = mvarPropDefString(Num)
                    ElseIf mvarPropDefStatus(Num) = 0 Then
                        DefinedString = mvarPropDefString(Num) & " = Undefined"
                    Else
                        DefinedString = mvarPropDefString(Num) & " = Defined"
                    End If
                    PrevLineNumber = Num
                    Exit For
                End If
            ElseIf Num = mvarNumPropDefs And PrevLineNumber >= 0 Then
                PrevLineNumber = 0
                DefinedString = ""
            End If
        Next Num
        If PrevLineNumber < 0 Then
            PrevLineNumber = NumOK
            DefinedString = ""
        End If

    End Sub

    ''' <summary>
    ''' Maps the field numbers used by BuildJctTypeScenarioData onto origin entries. Several fields
    ''' share an entry: 5 and 6 map to 6, 7 to 9 map to 7, and 12 and 13 map to 9. Numbers not
    ''' listed here, such as 18, are ignored.
    ''' </summary>
    Public Sub SetDataOrigin(ByRef SlotNumber As Integer, ByRef ScenarioName As String)

        If EXE_Mode Then On Error Resume Next

        Select Case SlotNumber
            Case 1
                mvarDataOrigin(2) = ScenarioName
            Case 2
                mvarDataOrigin(4) = ScenarioName
            Case 3
                mvarDataOrigin(3) = ScenarioName
            Case 4
                mvarDataOrigin(5) = ScenarioName
            Case 5, 6
                mvarDataOrigin(6) = ScenarioName
            Case 7, 8, 9
                mvarDataOrigin(7) = ScenarioName
            Case 10
                mvarDataOrigin(10) = ScenarioName
            Case 11
                mvarDataOrigin(8) = ScenarioName
            Case 12, 13
                mvarDataOrigin(9) = ScenarioName
            Case 14
                mvarDataOrigin(11) = ScenarioName
            Case 15
                mvarDataOrigin(12) = ScenarioName
            Case 16
                mvarDataOrigin(13) = ScenarioName
            Case 17
                mvarDataOrigin(14) = ScenarioName
        End Select

    End Sub


    Public Function GetSolverValueInUserUnits(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ReturnUnits As String = "", Optional ByRef SolverValue As Single = 0) As Single
        'most changes will be located with the solver routine
        ReturnUnits = ""
    End Function

    Public Sub SetupInitialSolverData(ByRef SolverType As analysisTypeEnum)

    End Sub

    Public Sub SetupTransientData(Optional ByRef ClearMessagesFlag As Boolean = True)

        'setup junction element for Transient calculation

    End Sub

    Public Sub TransferSolverValuesToUser(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ResetFlag As Boolean = False)

    End Sub

    Public Sub TransferXTSAndGSCValuesToSolver(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ValueToSet As Single = 0)

    End Sub

    Public Sub TransientUpdate()

    End Sub

    ''' <summary>
    ''' Restores the model-data selection from the snapshot taken by MakeTempJctTypeMDSettings, so
    ''' that call must come first. Re-adding through SetJctTypeMDParam keeps the saved order. With
    ''' ClearTempOnly the snapshot is discarded and the live list is left alone.
    ''' </summary>
    Public Sub ResetJctTypeMDToTempSettings(Optional ByRef ClearTempOnly As Boolean = False)

        If EXE_Mode Then On Error Resume Next
        Dim Index As Integer
        '
        If ClearTempOnly Then
            mvarMDStore = Nothing 'Match clearing temp with clearing pipe type temp
            Exit Sub
        End If
        '
        Call ClearAllJctTypeMDParams()
        '
        With mvarMDStore
            For Index = 1 To .NumElements
                Call SetJctTypeMDParam(.Data(Index), True)
            Next Index
        End With

    End Sub

    Public Sub MakeTempJctTypeMDSettings()

        'set the entry array to match the list array in current order
        Dim Index As Integer

        If EXE_Mode Then On Error Resume Next

        ' The old snapshot is dropped and a new one is filled with the current parameters in their
        ' current order, ready for ResetJctTypeMDToTempSettings.
        mvarMDStore = Nothing
        mvarMDStore = New CDynArray
        With mvarMDStore
            For Index = 1 To mvarNumMDParameters
                .AddElement(mvarMDParameters(Index), -1)
            Next Index
        End With

    End Sub

    Public Sub TransferMDSettings()

        Dim Index As Integer

        ' Replaces this instance's model-data selection with the one held by the global elbow
        ' template AllJctTypeObj.JElbow. The count is copied first so the array can be resized
        ' before the values are read.
        If EXE_Mode Then On Error Resume Next
        'scenario manager or reports need this
        'make sure NumMDParameters is set the same, then transfer the data
        With AllJctTypeObj.JElbow
            mvarNumMDParameters = .NumMDParams
            ReDim mvarMDParameters(mvarNumMDParameters)
            For Index = 1 To mvarNumMDParameters
                mvarMDParameters(Index) = .MDParam(Index)  'add variable to the list of selected variables
            Next Index
        End With

    End Sub

    ''' <summary>
    ''' Appends the tab-led cell text for one model-data column to ClipString. Each case must add as
    ''' many cells as LoadJctTypeMDHeader adds header columns: two for base area and restricted
    ''' area, one for the rest, and none for parameters not handled here. Otherwise later columns
    ''' would shift.
    ''' </summary>
    Public Sub FillJctTypeMDGrid(ByRef ParentObj As CJctCommon, ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef ParamNum As Integer, ByRef ClipString As String)
        Dim index As Integer
        Dim AngleVal As Single, LossVal As Single, RDVal As Single
        If EXE_Mode Then On Error Resume Next

        Select Case ParamNum
            Case jctelbowlistItems.jctelbowlistElbowType
                If ElbowType = 0 Then
                    ClipString = ClipString + vbTab & "Smooth Bend"
                ElseIf ElbowType = 2 Then
                    ClipString = ClipString + vbTab & "Mitre Bend"
                ElseIf ElbowType = 3 Then
                    ClipString = ClipString + vbTab & "Custom"
                ElseIf ElbowType = 1 Then
                    ClipString = ClipString + vbTab & "Standard Elbow"
                ElseIf ElbowType = 4 Then
                    ClipString = ClipString + vbTab & "3-K (Darby)"
                ElseIf ElbowType = 5 Then
                    ClipString = ClipString + vbTab & "Equivalent Length"
                End If
            Case jctelbowlistItems.jctelbowlistAngle
                If Angle > 0.0# Then
                    ' The format "##0.###" gives up to three decimals without trailing zeros, so
                    ' 45.5 becomes "45.5". An angle of zero or less leaves the cell empty.
                    ClipString = ClipString + vbTab & Format(Angle, "##0.###")
                Else
                    ClipString = ClipString + vbTab
                End If
            Case jctelbowlistItems.jctelbowlistRD
                If ElbowType = 0 And R_D > 0.0# Then
                    ClipString = ClipString + vbTab & ToSTR(R_D)
                Else
                    ClipString = ClipString + vbTab
                End If
            Case jctelbowlistItems.jctelbowlistDarby3KLossType
                If ElbowType = 4 Then
                    ClipString = ClipString + vbTab & Darby3KLossTypeText_Elbows(Darby3KLossType, False)
                Else
                    ClipString = ClipString + vbTab & GetSpecialOutputTextNA()
                End If
            Case jctelbowlistItems.jctelbowlistEquivLengthLossType
                If ElbowType = 5 Then
                    ClipString = ClipString + vbTab & EquivLengthLossTypeText_Elbows(EquivLengthLossType)
                Else
                    ClipString = ClipString + vbTab & GetSpecialOutputTextNA()
                End If
            ' For 3-K with no user K1 (negative), the cell shows the looked-up K1 for the Darby
            ' loss type. The Ki and Kd cells below do the same with the second and third outputs,
            ' which are held in RDVal and AngleVal.
            Case jctelbowlistItems.jctelbowlistLossValue
                If ElbowType = 4 Then
                    If mvarUserLossValue >= 0 Then
                        ClipString = ClipString + vbTab & ToSTR(mvarUserLossValue)
                    Else
                        Call Darby3KLossTypeValues_Elbows(Darby3KLossType, LossVal, RDVal, AngleVal)
                        ClipString = ClipString + vbTab & ToSTR(LossVal)
                    End If
                Else
                    If mvarUserLossValue >= 0 Then
                        ClipString = ClipString + vbTab & ToSTR(mvarUserLossValue)
                    Else
                        ClipString = ClipString + vbTab
                    End If
                End If
            Case jctelbowlistItems.jctelbowlistLossValue2
                If ElbowType = 4 Then
                    If mvarUserLossValue2 >= 0 Then
                        ClipString = ClipString + vbTab & ToSTR(mvarUserLossValue2)
                    Else
                        Call Darby3KLossTypeValues_Elbows(Darby3KLossType, LossVal, RDVal, AngleVal)
                        ClipString = ClipString + vbTab & ToSTR(RDVal)
                    End If
                Else
                    If ElbowType = 5 Then
                        If mvarUserLossValue2 >= 0 Then
                            ClipString = ClipString + vbTab & ToSTR(mvarUserLossValue2)
                        Else
                            ClipString = ClipString + vbTab
                        End If
                    Else
                        ClipString = ClipString + vbTab & GetSpecialOutputTextNA()
                    End If
                End If
            Case jctelbowlistItems.jctelbowlistLossValue3
                If ElbowType = 4 Then
                    If mvarUserLossValue3 >= 0 Then
                        ClipString = ClipString + vbTab & ToSTR(mvarUserLossValue3)
                    Else
                        Call Darby3KLossTypeValues_Elbows(Darby3KLossType, LossVal, RDVal, AngleVal)
                        ClipString = ClipString + vbTab & ToSTR(AngleVal)
                    End If
                ElseIf ElbowType = 5 Then
                    ' For equivalent length, the third loss column shows the length unit set by
                    ' the system's alternate loss method.
                    If COMPDATA.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_English Then 'into english
                        ClipString = ClipString + vbTab & "feet"
                    ElseIf COMPDATA.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_Metric Then 'into metric
                        ClipString = ClipString + vbTab & "meters"
                    End If
                Else
                    ClipString = ClipString + vbTab & GetSpecialOutputTextNA()
                End If
            Case jctelbowlistItems.jctelbowlistBaseArea
                Select Case mvarBaseAreaType
                    ' Explicit area or diameter types fill both the value and units cells.
                    ' Pipe-based types fill the value cell with a description and leave the units
                    ' cell empty, so the column count stays at two.
                    Case 2
                        ClipString = ClipString + vbTab & ToSTR(mvarBaseAreaValue) & vbTab & Trim(mvarBaseAreaUnits)
                    Case 3
                        ClipString = ClipString + vbTab & ToSTR(mvarBaseAreaValue) & vbTab & Trim(mvarBaseAreaUnits)
                    Case 0
                        ClipString = ClipString + vbTab & "Upstream Pipe" & vbTab
                    Case 1
                        ClipString = ClipString + vbTab & "Downstream Pipe" & vbTab
                    Case 4
                        ClipString = ClipString + vbTab & "Upstream Pipe Reduced" & vbTab
                    Case 5
                        ClipString = ClipString + vbTab & "Downstream Pipe Reduced" & vbTab
                End Select
            Case jctelbowlistItems.jctelbowlistCdA
                If UnitsExist(RestrictedAreaUnits) Then
                    ClipString = ClipString + vbTab & ToSTR(RestrictedArea)
                    ClipString = ClipString + vbTab & Trim(RestrictedAreaUnits)
                Else
                    ' Two tabs keep both restricted-area columns in place when no units are set.
                    ClipString = ClipString + vbTab & vbTab
                End If

            Case jctelbowlistItems.jctelbowlistOptFlag
                ' Sizing levels 5, 3 and 2 have their own labels. Any other value, including 0 and
                ' -1, shows "None".
                If mvarOptimizeFlag = 5 Then
                    ClipString = ClipString + vbTab & "Sized"
                ElseIf mvarOptimizeFlag = 3 Then
                    ClipString = ClipString + vbTab & "Cost in Sizing"
                ElseIf mvarOptimizeFlag = 2 Then
                    ClipString = ClipString + vbTab & "Cost Report Only"
                Else
                    ClipString = ClipString + vbTab & "None"
                End If
            Case jctelbowlistItems.jctelbowlistOptConstraint
                If mvarNumConstraints = 0 Then
                    ClipString = ClipString + vbTab & "None"
                Else
                    Dim AllConstraints As String = ""
                    ' All constraint names are joined into one cell, separated by ", ", so the
                    ' list never adds extra columns.
                    For index = 1 To mvarNumConstraints
                        If index > 1 Then
                            AllConstraints = AllConstraints & ", "
                        End If
                        AllConstraints = AllConstraints & CStr(mvarConstraintName(index))
                    Next index
                    ClipString = ClipString + vbTab & AllConstraints
                End If
            Case jctelbowlistItems.jctelbowlistCostDBDesc
                ClipString = ClipString + vbTab & JctCostDBDesc
            Case Else
                'not fully implemented
        End Select

    End Sub

    ''' <summary>
    ''' Adds header text for one model-data parameter at the next column and advances GridCol by the
    ''' number of columns used. This must stay in step with FillJctTypeMDGrid, which fills the cells
    ''' in the same order and with the same widths.
    ''' </summary>
    Public Sub LoadJctTypeMDHeader(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef GridCol As Integer, ByRef ParamNum As Integer)

        If EXE_Mode Then On Error Resume Next

        With LocalGrid
            Select Case ParamNum
                Case jctelbowlistItems.jctelbowlistElbowType
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Type"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)

                Case jctelbowlistItems.jctelbowlistAngle
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Angle" & vbNewLine & "(Degrees)"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case jctelbowlistItems.jctelbowlistRD
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "R/D"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case jctelbowlistItems.jctelbowlistDarby3KLossType
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "3-K Loss" & vbNewLine & "Type"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case jctelbowlistItems.jctelbowlistEquivLengthLossType
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Equivalent" & vbNewLine & "Length Type"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)

                Case jctelbowlistItems.jctelbowlistLossValue
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Loss" & vbNewLine & "Factor"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case jctelbowlistItems.jctelbowlistLossValue2
                    GridCol = GridCol + 1
                    .Col = GridCol
                    ' The second and third loss headings change with the system's alternate loss
                    ' method, matching the captions that FillJctTypeMDSelection offers.
                    Select Case COMPDATA.SystemData.AltLossFactorMethod
                        Case alternateLossMethodEnum.alternateLossMethodEquivLength_English, alternateLossMethodEnum.alternateLossMethodEquivLength_Metric
                            .Text = "Adjusted" & vbNewLine & "Loss Factor"
                        Case Else
                            .Text = "2nd Loss" & vbNewLine & "Factor"
                    End Select
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case jctelbowlistItems.jctelbowlistLossValue3
                    GridCol = GridCol + 1
                    .Col = GridCol
                    Select Case COMPDATA.SystemData.AltLossFactorMethod
                        Case alternateLossMethodEnum.alternateLossMethodEquivLength_English, alternateLossMethodEnum.alternateLossMethodEquivLength_Metric
                            .Text = "Loss Factor" & vbNewLine & "Units"
                        Case Else
                            .Text = "3rd Loss" & vbNewLine & "Factor"
                    End Select
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case jctelbowlistItems.jctelbowlistBaseArea
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Base Area"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Base Area" & vbNewLine & "Units"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)

                Case jctelbowlistItems.jctelbowlistCdA
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Restricted" & vbNewLine & "Area"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, GridCol, 1, TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Restricted" & vbNewLine & "Area Units"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case jctelbowlistItems.jctelbowlistOptFlag
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Sizing" & vbNewLine & "Level"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case jctelbowlistItems.jctelbowlistOptConstraint
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Constraints"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case jctelbowlistItems.jctelbowlistCostDBDesc
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Jct. Cost" & vbNewLine & "Database"
                    Call SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, GridCol, 1, TextAlignEnum.CenterTop)
                Case Else
                    'not fully implemented
            End Select
        End With

    End Sub

    ''' <summary>
    ''' Returns the 1-based position of Param in the selected list, or 0 when it is absent.
    ''' SetJctTypeMDParam and FillJctTypeMDSelection use this to test whether a parameter is
    ''' selected.
    ''' </summary>
    Public Function MDParamIndex(ByRef Param As Integer) As Integer
        Dim ItemIndex As Integer

        If EXE_Mode Then On Error Resume Next

        MDParamIndex = 0
        For ItemIndex = 1 To mvarNumMDParameters
            If mvarMDParameters(ItemIndex) = Param Then
                MDParamIndex = ItemIndex
                Exit Function
            End If
        Next ItemIndex

    End Function

    Public Sub SetJctTypeMDParam(ByRef Param As Integer, ByRef Selected As Boolean)
        Dim index As Integer
        Dim MDIndex As Integer

        If EXE_Mode Then On Error Resume Next

        MDIndex = MDParamIndex(Param)

        ' Selecting adds the parameter at the end only if it is absent, so there are no
        ' duplicates. Deselecting shifts the later entries down. For example, from 102, 104, 105,
        ' deselecting 104 leaves 102, 105.
        If Selected And MDIndex = 0 Then
            mvarNumMDParameters = mvarNumMDParameters + 1
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
            mvarMDParameters(mvarNumMDParameters) = Param  'add variable to the list of selected variables
        ElseIf Not Selected And MDIndex > 0 Then
            For index = MDIndex + 1 To mvarNumMDParameters
                mvarMDParameters(index - 1) = mvarMDParameters(index)
            Next index
            mvarNumMDParameters = mvarNumMDParameters - 1
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
        End If

    End Sub

    ''' <summary>
    ''' Inserts the elbow's selectable columns after InSertLineNum and leaves that value on the last
    ''' line inserted. 3-K or equivalent-length rows depend on the system's alternate loss method.
    ''' Restricted area needs a complexity level below 100, and the sizing rows need automated
    ''' sizing. After binding, every list item whose value is already in the selected list is
    ''' checked, common items included.
    ''' </summary>
    Public Sub FillJctTypeMDSelection(ByRef LocalList As AFTCheckedListBox, ByRef InSertLineNum As Integer)

        Dim index As Integer

        If EXE_Mode Then On Error Resume Next

        With LocalList
            InSertLineNum = InSertLineNum + 1 : .AFTListInsert(InSertLineNum, "Type", jctelbowlistItems.jctelbowlistElbowType)
            InSertLineNum = InSertLineNum + 1 : .AFTListInsert(InSertLineNum, "Angle (degrees)", jctelbowlistItems.jctelbowlistAngle)
            InSertLineNum = InSertLineNum + 1 : .AFTListInsert(InSertLineNum, "R/D", jctelbowlistItems.jctelbowlistRD)
            Select Case COMPDATA.SystemData.AltLossFactorMethod
                Case alternateLossMethodEnum.alternateLossMethod3K
                    InSertLineNum = InSertLineNum + 1 : .AFTListInsert(InSertLineNum, "3-K Loss Type", jctelbowlistItems.jctelbowlistDarby3KLossType)
                Case alternateLossMethodEnum.alternateLossMethodEquivLength_English, alternateLossMethodEnum.alternateLossMethodEquivLength_Metric
                    InSertLineNum = InSertLineNum + 1 : .AFTListInsert(InSertLineNum, "Equivalent Length Loss Type", jctelbowlistItems.jctelbowlistEquivLengthLossType)
            End Select
            InSertLineNum = InSertLineNum + 1 : .AFTListInsert(InSertLineNum, "Loss Factor", jctelbowlistItems.jctelbowlistLossValue)
            Select Case COMPDATA.SystemData.AltLossFactorMethod
                Case alternateLossMethodEnum.alternateLossMethod3K
                    InSertLineNum = InSertLineNum + 1 : .AFTListInsert(InSertLineNum, "2nd Loss Factor", jctelbowlistItems.jctelbowlistLossValue2)
                    InSertLineNum = InSertLineNum + 1 : .AFTListInsert(InSertLineNum, "3rd Loss Factor", jctelbowlistItems.jctelbowlistLossValue3)
                Case alternateLossMethodEnum.alternateLossMethodEquivLength_English, alternateLossMethodEnum.alternateLossMethodEquivLength_Metric
                    InSertLineNum = InSertLineNum + 1 : .AFTListInsert(InSertLineNum, "Adjusted Loss Factor", jctelbowlistItems.jctelbowlistLossValue2)
                    InSertLineNum = InSertLineNum + 1 : .AFTListInsert(InSertLineNum, "Loss Factor Units", jctelbowlistItems.jctelbowlistLossValue3)
            End Select

            InSertLineNum = InSertLineNum + 1 : .AFTListInsert(InSertLineNum, "Base Area", jctelbowlistItems.jctelbowlistBaseArea)
            If ComplexityLevel < 100 Then
                InSertLineNum = InSertLineNum + 1 : .AFTListInsert(InSertLineNum, "Restricted Area", jctelbowlistItems.jctelbowlistCdA)
            End If
            If IsAutomatedSizingUsedAny Then
                InSertLineNum = InSertLineNum + 1 : .AFTListInsert(InSertLineNum, "Sizing Level", jctelbowlistItems.jctelbowlistOptFlag)
                InSertLineNum = InSertLineNum + 1 : .AFTListInsert(InSertLineNum, "Constraint List", jctelbowlistItems.jctelbowlistOptConstraint)
                InSertLineNum = InSertLineNum + 1 : .AFTListInsert(InSertLineNum, "Cost Database", jctelbowlistItems.jctelbowlistCostDBDesc)
            End If
            .BindEnd()
        End With
        '
        With LocalList
            For index = 0 To .AFTList.Count - 1
                If MDParamIndex(.AFTList.Item(index).Value) > 0 Then
                    .SetItemChecked(index, True)
                End If
            Next index
        End With

    End Sub

    Public Function GetCustomHeader() As String

        GetCustomHeader = "[Elbow List]"

    End Function

    ''' <summary>
    ''' Reads fields in exactly the order BuildJctTypeData writes them, and CustomJctDataOnly must
    ''' match the value used when writing. LoadFlag keeps the base-area setters from recalculating
    ''' until all fields are in. Constraint names are appended to the current list, so a cleared
    ''' list, as InitializeJctType leaves it, is expected.
    ''' </summary>
    Public Sub ParseJctTypeData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer, ByRef CustomJctDataOnly As Boolean, ByRef DataStringVersion As Integer, ByRef ErrFlag As Integer, Optional ByRef OrigFileAppNum As appNumbers = appNumbers.appNumberCurrent, Optional ByRef ConvertFromVer As Single = 0)

        Dim Index As Integer, NumLines As Integer
        Dim Str As String
        Dim TempSingle As Single
        Dim oldFlag As Boolean

        If EXE_Mode Then On Error Resume Next
        oldFlag = LoadFlag
        LoadFlag = True

        Call GetIntegerData(DataString, IPos, SepType, ElbowType, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, Angle, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, R_D, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, mvarUserLossValue, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, TempSingle, ErrFlag)
        ' The restricted area passes through its setters, so RestrictedAreaSqFt is refreshed as
        ' soon as the units are read.
        RestrictedArea = TempSingle
        Call GetStringData(DataString, IPos, SepType, Str, ErrFlag, True)
        RestrictedAreaUnits = Str
        Call GetIntegerData(DataString, IPos, SepType, Index, ErrFlag)
        BaseAreaType = Index
        Call GetSingleData(DataString, IPos, SepType, TempSingle, ErrFlag)
        BaseAreaValue = TempSingle
        Call GetStringData(DataString, IPos, SepType, Str, ErrFlag, True)
        BaseAreaUnits = Str
        Call ClearAllLossMultipliers()
        ' The multiplier table is cleared and then parsed in place from the same string position,
        ' which moves IPos past its data.
        Call mvarLossMultipliers.ParseDataSetData(DataString, IPos, True)
        'get new conversion factor
        Call SetLossMultDiamUnitFactor()
        If Not CustomJctDataOnly Then
            'optional data follows
            Call GetIntegerData(DataString, IPos, SepType, mvarOptimizeFlag, ErrFlag)
            Call GetIntegerData(DataString, IPos, SepType, NumLines, ErrFlag)
            'parse lines and parse fluid names
            For Index = 1 To NumLines
                Call GetStringData(DataString, IPos, SepType, Str, ErrFlag, True)
                ' AddFluidComma undoes the RemoveFluidComma applied to each name on write.
                ' AddConstraint drops names that come out empty.
                Call AddConstraint(AddFluidComma(Str, True))
            Next Index
            Call GetStringData(DataString, IPos, SepType, Str, ErrFlag, True)
            JctCostDBDesc = AddFluidComma(Str, True)
        End If

        ' The 3-K and equivalent-length fields come after the optional block, so they are read in
        ' both modes.
        Call GetIntegerData(DataString, IPos, SepType, Darby3KLossType, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, TempSingle, ErrFlag)
        mvarUserLossValue2 = TempSingle
        Call GetSingleData(DataString, IPos, SepType, TempSingle, ErrFlag)
        mvarUserLossValue3 = TempSingle

        Call GetIntegerData(DataString, IPos, SepType, EquivLengthLossType, ErrFlag)

        ' After parsing, a single CalcBaseArea pass runs with the flag cleared, and then the
        ' caller's flag is restored.
        LoadFlag = False
        Call CalcBaseArea()
        LoadFlag = oldFlag

    End Sub

    ''' <summary>
    ''' Empty names are ignored and names are trimmed before they are stored. There is no duplicate
    ''' check here, so callers use FindConstraint when duplicates matter.
    ''' </summary>
    Public Sub AddConstraint(ByRef Name As String)

        If EXE_Mode Then On Error Resume Next
        If Len(Name) = 0 Then
            Exit Sub
        End If

        mvarNumConstraints = mvarNumConstraints + 1
        ReDim Preserve mvarConstraintName(mvarNumConstraints)
        mvarConstraintName(mvarNumConstraints) = Trim(Name)

    End Sub

    ''' <summary>
    ''' Returns the type name, the two-pipe maximum and -1 for special-condition support, then
    ''' resets every input. Losses are set to -1, r/D to -1 and the angle to 90, and a fresh
    ''' two-group multiplier set is created. Base-area fields are written directly, so no
    ''' CalcBaseArea or UpdateLossFactor runs during the reset.
    ''' </summary>
    Public Sub InitializeJctType(ByRef JctName As String, ByRef MaxNumPipes As Integer, ByRef SpcCond As Integer)
        'reset data for a new junction type...

        If EXE_Mode Then On Error Resume Next

        LoadFlag = False
        JctName = JctTypeName
        MaxNumPipes = mvarMaxNumPipes
        SpcCond = -1 'NOT SUPPORTED

        ElbowType = 0
        R_D = -1
        Angle = 90
        mvarUserLossValue = -1
        mvarUserLossValue2 = -1 '*
        mvarUserLossValue3 = -1 '*
        RestrictedArea = 0#
        RestrictedAreaUnits = "None"
        mvarBaseAreaType = 0
        mvarBaseAreaValue = 0.0
        mvarBaseAreaUnits = "None"
        mvarBaseAreaSqFt = 0.0
        mvarLossMultipliers = New CRawDataSet

        With mvarLossMultipliers
            Call .ResetNumYGroups(2) '*
            .XUnits = "None"
            .YUnits(1) = "None"
            .YUnits(2) = "None"
        End With

        mvarLossMultiplierValue = 1.0 '*;
        mvarOptimizeFlag = 0
        Call ClearConstraints()
        JctCostDBDesc = "NA" '*
        '*** temporary, default some values in

        JctHasPipeValues = False
        JctHasRestrictedArea = True
        JctHasConstraints = True
        JctHasEvents = False
        JctHasCostData = True
        JctSupportsSpecialCondition = False '* ;
        JctSupportsTransientData = False        '*
        JctSupportsTransientDataInOutfile = False
        JctSupportsReferencePressure = False
        JctDirectionalType = True
        NumTransientOutput = 0
        NumTransientDataTypes = 0
        ' This goes through the property setter, so a positive ParentJctIndex also pushes -1 to
        ' the parent junction.
        TransientSpecialCondition = -1

    End Sub

    Public Sub RenameConstraint(ByRef Index As Integer, ByRef NewName As String)

        ' An index outside 1 to the constraint count is ignored. The new name is stored as given,
        ' without trimming.
        If Index > 0 And Index <= mvarNumConstraints Then
            mvarConstraintName(Index) = NewName
        End If

    End Sub

    ''' <summary>
    ''' Every field is written with a leading comma, so the result starts with ",". The order is
    ''' bend type, angle, r/D, loss, restricted area and units, base type, value and units, then the
    ''' multiplier set. Next, unless CustomJctDataOnly is set, come the sizing flag, the constraint
    ''' count and names, and the cost description. The Darby type, the two extra losses and the
    ''' equivalent-length type always follow. ParseJctTypeData and BuildJctTypeScenarioData depend
    ''' on this order.
    ''' </summary>
    Public Function BuildJctTypeData(Optional ByRef CustomJctDataOnly As Boolean = False) As String

        'package data in string format for binary or ascii file
        Dim index As Integer
        Dim Str As String

        If EXE_Mode Then On Error Resume Next
        Str = ""
        'build custom data section
        Str = Str & "," & CDecimalWrite(ToSTR(ElbowType))
        Str = Str & "," & CDecimalWrite(ToSTR(Angle))
        Str = Str & "," & CDecimalWrite(ToSTR(R_D))
        Str = Str & "," & CDecimalWrite(ToSTR(mvarUserLossValue))
        Str = Str & "," & CDecimalWrite(ToSTR(RestrictedArea))
        Str = Str & "," & Trim(RestrictedAreaUnits)
        Str = Str & "," & CDecimalWrite(ToSTR(mvarBaseAreaType))
        Str = Str & "," & CDecimalWrite(ToSTR(mvarBaseAreaValue))
        Str = Str & "," & Trim(mvarBaseAreaUnits)
        Str = Str & "," & mvarLossMultipliers.BuildDataSetData(True)
        'check for other data
        If Not CustomJctDataOnly Then
            Str = Str & "," & CDecimalWrite(ToSTR(mvarOptimizeFlag))
            Str = Str & "," & CDecimalWrite(ToSTR(mvarNumConstraints))
            For index = 1 To mvarNumConstraints
                Str = Str & "," & RemoveFluidComma(mvarConstraintName(index), "", True)
            Next index
            Str = Str & "," & RemoveFluidComma(JctCostDBDesc, "", True)
        End If

        Str = Str & "," & CDecimalWrite(ToSTR(Darby3KLossType))
        Str = Str & "," & CDecimalWrite(ToSTR(mvarUserLossValue2))
        Str = Str & "," & CDecimalWrite(ToSTR(mvarUserLossValue3))

        Str = Str & "," & CDecimalWrite(ToSTR(EquivLengthLossType))

        BuildJctTypeData = Str

    End Function

    ''' <summary>
    ''' After clearing, the array covers indices 0 and 1 with a count of 0. This gives
    ''' AddConstraint's ReDim Preserve an existing array to grow.
    ''' </summary>
    Public Sub ClearConstraints()

        mvarNumConstraints = 0
        ReDim mvarConstraintName(1)

    End Sub

    ''' <summary>
    ''' Builds 1-based pop-up lines together with a parallel ibit array of enum identifiers, but
    ''' only the lines are returned. TypeFlag 2 adds the multiplier line, pipe-based base-area lines
    ''' and an unspecified restricted area. The largest case, 3-K plus all of the TypeFlag 2 lines,
    ''' fills nine lines, which fits the ten slots allocated.
    ''' </summary>
    Public Function FillJctTypePopUp(ByVal TypeFlag As Integer, ByRef Parent As CJctCommon) As Object

        Dim index As Integer, MaxCnt As Integer
        Dim JctPopUp() As String
        Dim nameString() As String
        Dim ibit() As Integer
        Dim Temp As String = "Unspecified"

        Dim K1Str As String, KiStr As String, KdStr As String
        Dim K1Val As Single, KiVal As Single, KdVal As Single


        If EXE_Mode Then On Error Resume Next

        MaxCnt = 10

        ReDim JctPopUp(MaxCnt)
        ReDim ibit(MaxCnt)
        index = 0

        index = index + 1
        ibit(index) = jctelbowlistItems.jctelbowlistElbowType
        JctPopUp(index) = "Bend Type: "
        Select Case ElbowType
            Case 0
                JctPopUp(index) = JctPopUp(index) & "Smooth Bend"
                If R_D > 0.0# Then
                    index = index + 1
                    ibit(index) = jctelbowlistItems.jctelbowlistRD
                    JctPopUp(index) = "r/D= " & ToSTR(R_D)
                End If
            Case 1
                JctPopUp(index) = JctPopUp(index) & "Knee, Threaded"
            Case 2
                JctPopUp(index) = JctPopUp(index) & "Mitre"
            Case 3
                JctPopUp(index) = JctPopUp(index) & "User Specified"
            Case 4
                JctPopUp(index) = JctPopUp(index) & "3-K (Darby)"
            Case 5
                JctPopUp(index) = JctPopUp(index) & "Equivalent Length"
            Case Else
                JctPopUp(index) = JctPopUp(index) & "User Specified"
        End Select

        index = index + 1
        ibit(index) = jctelbowlistItems.jctelbowlistAngle
        JctPopUp(index) = "Angle= " & ToSTR(Angle)

        'optional...
        If ElbowType = 4 Then
            ibit(index) = jctelbowlistItems.jctelbowlistDarby3KLossType
            index = index + 1
            ibit(index) = jctelbowlistItems.jctelbowlistDarby3KLossType
            JctPopUp(index) = "3-K Loss Type: " & Darby3KLossTypeText_Elbows(Darby3KLossType, False)
            '
            If Darby3KLossType = 16 Then
                If mvarUserLossValue >= 0 Then
                    index = index + 1
                    ibit(index) = jctelbowlistItems.jctelbowlistLossValue
                    JctPopUp(index) = "K1= " & CStr(mvarUserLossValue)
                End If

                If mvarUserLossValue2 >= 0 Then
                    index = index + 1
                    ibit(index) = jctelbowlistItems.jctelbowlistLossValue2
                    JctPopUp(index) = "Ki= " & CStr(mvarUserLossValue2)
                End If

                If mvarUserLossValue3 >= 0 Then
                    index = index + 1
                    ibit(index) = jctelbowlistItems.jctelbowlistLossValue3
                    JctPopUp(index) = "Kd= " & CStr(mvarUserLossValue3)
                End If
            Else
                ' Darby types other than 16 always show K1, Ki and Kd looked up for the loss type,
                ' whatever the user fields hold.
                Call Darby3KLossTypeValues_Elbows(Darby3KLossType, K1Val, KiVal, KdVal)
                K1Str = CStr(K1Val)
                KiStr = CStr(KiVal)
                KdStr = CStr(KdVal)
                index = index + 1
                ibit(index) = jctelbowlistItems.jctelbowlistLossValue
                JctPopUp(index) = "K1= " & K1Str
                index = index + 1
                ibit(index) = jctelbowlistItems.jctelbowlistLossValue2
                JctPopUp(index) = "Ki= " & KiStr
                index = index + 1
                ibit(index) = jctelbowlistItems.jctelbowlistLossValue3
                JctPopUp(index) = "Kd= " & KdStr
            End If
        ElseIf ElbowType = 5 Then
            If mvarUserLossValue >= 0 Then
                index = index + 1
                ibit(index) = jctelbowlistItems.jctelbowlistLossValue
                JctPopUp(index) = "Equivalent Length (table)= " & CStr(mvarUserLossValue)
            End If
            If mvarUserLossValue2 >= 0 Then
                index = index + 1
                ibit(index) = jctelbowlistItems.jctelbowlistLossValue2
                JctPopUp(index) = "Equivalent Length (adjusted)= " & CStr(mvarUserLossValue2)
            End If
        Else
            ' The loss factor line is shown only when the value is positive, so both the -1 reset
            ' value and a 0 hide it.
            If mvarUserLossValue > 0.0# Then
                index = index + 1
                ibit(index) = jctelbowlistItems.jctelbowlistLossValue
                JctPopUp(index) = "Loss Factor= " & ToSTR(mvarUserLossValue)
            End If
        End If
        '
        If TypeFlag = 2 Then
            'add Loss Multiplier
            If (mvarLossMultipliers.NumDataPoints > 0) Then
                index = index + 1
                ibit(index) = jctelbowlistItems.jctelbowlistLossMultipliers
                JctPopUp(index) = "Losses Change with Diameter"
            End If
        End If
        '
        If mvarBaseAreaType = 2 Or mvarBaseAreaType = 3 Or TypeFlag = 2 Then
            index = index + 1
            ibit(index) = jctelbowlistItems.jctelbowlistBaseArea
            Select Case mvarBaseAreaType
                Case 2
                    JctPopUp(index) = "Base Area= " & ToSTR(mvarBaseAreaValue) & " " & mvarBaseAreaUnits
                Case 3
                    JctPopUp(index) = "Base Diameter= " & ToSTR(mvarBaseAreaValue) & " " & mvarBaseAreaUnits
                Case 0
                    If TypeFlag = 2 Then JctPopUp(index) = "Base Area= Upstream Pipe Area"
                Case 1
                    If TypeFlag = 2 Then JctPopUp(index) = "Base Area= Downstream Pipe Area"
                Case 4
                    If TypeFlag = 2 Then JctPopUp(index) = "Base Area= Upstream Pipe Area Reduced"
                Case 5
                    If TypeFlag = 2 Then JctPopUp(index) = "Base Area= Downstream Pipe Area Reduced"
            End Select
        End If

        If UnitsExist(RestrictedAreaUnits) Then
            index = index + 1
            ibit(index) = jctelbowlistItems.jctelbowlistCdA
            JctPopUp(index) = "Restricted Area= " & ToSTR(RestrictedArea) & " " & RestrictedAreaUnits
        ElseIf TypeFlag = 2 Then
            index = index + 1
            ibit(index) = jctelbowlistItems.jctelbowlistCdA
            JctPopUp(index) = "Restricted Area= " & Temp
        End If
        '
        NumJctTypePopUpLines = index
        FillJctTypePopUp = JctPopUp
        '
    End Function

    ''' <summary>
    ''' Copies every elbow input from another junction, but only when that junction is also an
    ''' elbow. User losses are read through LossValue with diaInput and stored directly, so the
    ''' solver values are not copied. LoadFlag suppresses recalculation during the copy, and
    ''' CalcBaseArea runs once at the end.
    ''' </summary>
    Public Sub CopyJctTypeFrom(ByRef OtherJct As CJctCommon)

        Dim PreviousLoadFlag As Boolean

        If EXE_Mode Then On Error Resume Next
        PreviousLoadFlag = LoadFlag
        LoadFlag = True
        'with another junction element, and with another type the same type, copy all
        '  applicable data needed for the grid, this is not a one to one mapping,
        '  use CopyJctType, instead of 'OBJ' = OtherJct.Obj

        If OtherJct.JctType = JunctionTypeEnum.ELBOW Then
            With OtherJct.JElbow
                ElbowType = .ElbowType
                Angle = .Angle
                R_D = .R_D
                '
                Darby3KLossType = .Darby3KLossType
                EquivLengthLossType = .EquivLengthLossType
                '
                mvarUserLossValue = .LossValue(diaChangeEnum.diaInput)
                mvarUserLossValue2 = .LossValue2(diaChangeEnum.diaInput)
                mvarUserLossValue3 = .LossValue3(diaChangeEnum.diaInput)
                '
                RestrictedArea = .RestrictedArea
                RestrictedAreaUnits = .RestrictedAreaUnits
                BaseAreaType = .BaseAreaType
                BaseAreaValue = .BaseAreaValue
                BaseAreaUnits = .BaseAreaUnits
                '
                Call ClearAllLossMultipliers()
                Call mvarLossMultipliers.CopyMeFrom(.LossMultipliers)
                'get new conversion factor
                Call SetLossMultDiamUnitFactor()
                '
                Call CopyOptimizationData(OtherJct.JElbow)
            End With
        End If

        LoadFlag = False
        Call CalcBaseArea()
        LoadFlag = PreviousLoadFlag

    End Sub

    ''' <summary>
    ''' Replaces this elbow's sizing level and constraint list with those of OtherElbow. The
    ''' cost-database description is not part of this copy.
    ''' </summary>
    Public Sub CopyOptimizationData(ByRef OtherElbow As CJctElbow)
        'copy the optimization data for this pipe type to another type

        Dim index As Integer, NumConstraints As Integer
        Dim Name As String

        If EXE_Mode Then On Error Resume Next

        With OtherElbow
            Call ClearConstraints()
            mvarOptimizeFlag = .OptimizeFlag
            NumConstraints = .NumConstraints
            For index = 1 To NumConstraints
                Name = .ConstraintName(index)
                Call AddConstraint(Name)
            Next index
        End With

    End Sub

    ''' <summary>
    ''' Checks for exactly two pipes, a nonzero first pipe number, and pipe numbers of opposite
    ''' sign. For example, 5 and -7 give signs 1 + -1 = 0 and pass, while 5 and 7 give 2 and fail.
    ''' Two zero pipe numbers pass the sign test but fail the first-pipe test. The result is also
    ''' added to the property-definition list.
    ''' </summary>
    Public Function JctConnectionsOK(ByRef Parent As CJctCommon) As Boolean

        'assume calling code is within EndSeg
        JctConnectionsOK = True
        If Parent.NumberOfPipes <> 2 Then
            JctConnectionsOK = False
        End If
        If Math.Sign(Parent.PipeNumber(1)) + Math.Sign(Parent.PipeNumber(2)) <> 0 Then
            JctConnectionsOK = False
        End If
        If Parent.PipeNumber(1) = 0 Then
            JctConnectionsOK = False
        End If

        If NumJctTypePipes <> Parent.NumberOfPipes Then
            NumJctTypePipes = Parent.NumberOfPipes
        End If

        '
        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Pipe Connections"
        '
        If JctConnectionsOK Then
            mvarPropDefStatus(mvarNumPropDefs) = 1
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 0
        End If

    End Function

    ''' <summary>
    ''' Adds one entry to the property-definition list for each required input and returns False if
    ''' any required input is missing. AllowExtendedResults excuses missing K values, equivalent
    ''' length and most loss factors. It does not excuse a missing loss factor for ElbowType 3, r/D
    ''' for a smooth bend, or an explicit base area.
    ''' </summary>
    Public Function JctPropertiesOK(ByRef Parent As CJctCommon, ByRef AllowExtendedResults As Boolean) As Boolean

        'assume calling code is within EndSeg
        JctPropertiesOK = True

        If (ElbowType = 4 And Darby3KLossType = 16) Then
            'K1       a user enters these three K-values
            '  if one of these is not defined it's an error
            '  if J is connected to a tank and AllowExtendedResults=True this is not an error
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "K1"
            If mvarUserLossValue < 0.0# Then
                If Not AllowExtendedResults Then
                    JctPropertiesOK = False
                End If
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If

            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Ki"
            If mvarUserLossValue2 < 0.0# Then
                If Not AllowExtendedResults Then
                    JctPropertiesOK = False
                End If
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If

            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Kd"
            If mvarUserLossValue3 < 0.0# Then
                If Not AllowExtendedResults Then
                    JctPropertiesOK = False
                End If
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        ElseIf (ElbowType = 5 And EquivLengthLossType = 3) Then
            'Equivalent Length
            '  if Equivalent Length is not defined it's an error
            '  if J is connected to a tank and AllowExtendedResults=True this is not an error
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Equivalent Length"
            If mvarUserLossValue < 0.0# Then
                If Not AllowExtendedResults Then
                    JctPropertiesOK = False
                End If
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        Else
            'loss value or Darby K1 value
            '  if LossValue / K1 is not defined set flag
            '  if J is connected to a tank and AllowExtendedResults=True this is not an error
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Loss Factor"
            ' Darby types other than 16 take their K1 from the lookup, so they are always reported
            ' as defined. For example, ElbowType 3 with a loss of -1 fails even when
            ' AllowExtendedResults is True.
            If (mvarUserLossValue < 0.0# And Not ElbowType = 4) Then
                If ElbowType = 3 Or Not AllowExtendedResults Then
                    JctPropertiesOK = False
                End If
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If


        If ElbowType = 0 Then
            'r/d
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "r/D"
            If R_D <= 0.0# Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        If BaseAreaType = 2 Or BaseAreaType = 3 Then
            'base area / diameter
            '  if base area is not defined set flag
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Base Area"
            ' An explicit base area or diameter needs a positive value and recognised units.
            ' Pipe-based types are not checked here.
            If mvarBaseAreaValue <= 0.0# Or Not UnitsExist(mvarBaseAreaUnits) Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

    End Function

    ''' <summary>
    ''' Reads the scenario and parent strings side by side, field by field, in BuildJctTypeData's
    ''' order. Fields 1 to 9 are the scalar inputs, field 10 the multiplier set, 11 the sizing flag,
    ''' 12 the constraint count followed by the variable list of names, 14 the cost description, and
    ''' 15 to 18 the Darby and equivalent-length fields. CompareDataString builds the result, and
    ''' action 4 records data origins as it goes.
    ''' </summary>
    Public Function BuildJctTypeScenarioData(ByRef ActionType As Integer, ByRef IPos As Integer, ByRef ScenarioString As String, ByRef NumScenarioPipes As Integer, ByRef ParentPos As Integer, ByRef ParentString As String, ByRef NumParentPipes As Integer, ByRef SepType As Integer, ByRef JctTypeDataSource As datasourceEnum, Optional ByRef ScenarioName As String = "", Optional ByRef ScenarioAppNum As Integer = -1, Optional ByRef ScenarioDataVer As Integer = 0, Optional ByRef ParentAppNum As Integer = 0, Optional ByRef ParentDataVer As Integer = 0) As String

        'a\ create string based on difference between parent and scenario data
        'b\ or, get string for new input, only, and return number of characters read from the data
        Dim SRet As String
        Dim ScenarioNumVals As Integer, ParentNumVals As Integer, DataSource As datasourceEnum
        Dim ScenarioListIndicator As Integer, ParentListIndicator As Integer, VarNumLines As Integer
        Dim NumFlag As Integer, TempCnt As Integer, i As Integer, j As Integer
        Dim ScenarioStr As String, ParentStr As String

        If EXE_Mode Then On Error Resume Next

        SRet = "" 'variable to return as BuildData, may or may not include data in function below

        If ScenarioAppNum < 0 Then
            'done reading new junction type, reset version numbers
            ScenarioDataVer = JctTypeVerNum
            ParentDataVer = JctTypeVerNum
        End If

        'check each data item
        For i = 1 To 9
            Call GetStringData(ScenarioString, IPos, SepType, ScenarioStr, ScenarioNumVals, True)
            Call GetStringData(ParentString, ParentPos, SepType, ParentStr, ParentNumVals, True)
            'this junction type
            Call CompareDataString(ActionType, SRet, ScenarioStr, ParentStr, DataSource, JctTypeDataSource, ScenarioNumVals, ParentNumVals, 0)
            If ActionType = 4 And DataSource = datasourceEnum.datasourceScenario Then
                Call SetDataOrigin(i, ScenarioName)
            End If
        Next i


        Dim Count As Integer
        'JctTypeDataSource will always be scenario, check this anyway
        Count = 10
        ScenarioStr = COMPDATA.ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, DataSource, JctTypeDataSource, ScenarioName)
        SRet = SRet & ScenarioStr
        If ActionType = 4 And DataSource = datasourceEnum.datasourceScenario Then
            Call SetDataOrigin(Count, ScenarioName)
        End If


        ' Action type 3 skips the sizing and constraint fields entirely, so both positions move
        ' straight to the Darby fields.
        If ActionType <> 3 Then
            'not used in DataMgr
            For i = 11 To 12
                Call GetStringData(ScenarioString, IPos, SepType, ScenarioStr, ScenarioNumVals, True)
                Call GetStringData(ParentString, ParentPos, SepType, ParentStr, ParentNumVals, True)
                If i = 12 Then
                    ' The constraint-count field sets VarNumLines and TempCnt, which tell
                    ' CompareVariableDataString how many name fields to compare next.
                    Call SetCounterFieldInfo(ActionType, 1, VarNumLines, IPos, ScenarioString, ScenarioListIndicator, ParentPos, ParentString, SepType, ScenarioStr, ParentStr, ScenarioNumVals, TempCnt, 0)
                Else
                    TempCnt = 0
                End If
                Call CompareDataString(ActionType, SRet, ScenarioStr, ParentStr, DataSource, JctTypeDataSource, ScenarioNumVals, ParentNumVals, TempCnt)
                If ActionType = 4 And DataSource = datasourceEnum.datasourceScenario Then
                    Call SetDataOrigin(i, ScenarioName)
                End If
            Next i

            'this is a varying number of lines of scenario data
            Count = 613
            Call CompareVariableDataString(ActionType, 1, Count, 1, SRet, VarNumLines, IPos, ScenarioString, ScenarioListIndicator, ParentPos, ParentString, SepType, JctTypeDataSource, ScenarioName, TempCnt, False, -999)

            For i = 14 To 14
                Call GetStringData(ScenarioString, IPos, SepType, ScenarioStr, ScenarioNumVals, True)
                Call GetStringData(ParentString, ParentPos, SepType, ParentStr, ParentNumVals, True)
                Call CompareDataString(ActionType, SRet, ScenarioStr, ParentStr, DataSource, JctTypeDataSource, ScenarioNumVals, ParentNumVals, 0)
                If ActionType = 4 And DataSource = datasourceEnum.datasourceScenario Then
                    Call SetDataOrigin(i, ScenarioName)
                End If
            Next i
        End If
        '
        For i = 15 To 18
            Call GetStringData(ScenarioString, IPos, SepType, ScenarioStr, ScenarioNumVals, True)
            Call GetStringData(ParentString, ParentPos, SepType, ParentStr, ParentNumVals, True)
            Call CompareDataString(ActionType, SRet, ScenarioStr, ParentStr, DataSource, JctTypeDataSource, ScenarioNumVals, ParentNumVals, 0)
            If ActionType = 4 And DataSource = datasourceEnum.datasourceScenario Then
                Call SetDataOrigin(i, ScenarioName)
            End If
        Next i
        '
        BuildJctTypeScenarioData = SRet
        '
    End Function

    Public Function RemoveNonCustomData(ByRef InString As String) As String

        If EXE_Mode Then On Error Resume Next

        RemoveNonCustomData = InString
        ' Only bend types 0 to 2, whose loss factor UpdateLossFactor computes, have their string
        ' altered. Types 3 and above return the input unchanged.
        If ElbowType < 3 Then
            'if not custom data, null data after fifth field
            RemoveNonCustomData = NullFieldInString(RemoveNonCustomData, 5, sepTypeEnum.SepTypeComma)
        End If

    End Function

    Public Sub New()
        ' Only the type defaults are set here. InitializeJctType is still needed before the
        ' loss-multiplier set can be used.
        Call Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Builds the selected list as NumBefore common entries, then the four elbow defaults (type,
    ''' angle, r/D, loss factor), then NumAfter common entries. CommonArray must hold NumBefore +
    ''' NumAfter values from index 1. For example, NumBefore 2 and NumAfter 1 give c1, c2, 102, 104,
    ''' 103, 105, c3.
    ''' </summary>
    Public Sub SetMDDefaults(ByRef CommonArray() As Integer, ByRef NumBefore As Integer, ByRef NumAfter As Integer)

        'on first setting of array variable based on old settings for this Junction Type, make sure all
        '  units defined settings are selected.  Order matters!

        Dim i As Integer

        If EXE_Mode Then On Error Resume Next

        Dim DefItems As Integer = 4
        mvarNumMDParameters = NumBefore + DefItems + NumAfter

        ReDim mvarMDParameters(mvarNumMDParameters)
        For i = 1 To NumBefore
            mvarMDParameters(i) = CommonArray(i)
        Next i
        mvarMDParameters(NumBefore + 1) = jctelbowlistItems.jctelbowlistElbowType
        mvarMDParameters(NumBefore + 2) = jctelbowlistItems.jctelbowlistAngle
        mvarMDParameters(NumBefore + 3) = jctelbowlistItems.jctelbowlistRD
        mvarMDParameters(NumBefore + 4) = jctelbowlistItems.jctelbowlistLossValue
        For i = 1 To NumAfter
            mvarMDParameters(NumBefore + DefItems + i) = CommonArray(NumBefore + i)
        Next i

    End Sub

    Public Sub ClearAllJctTypeMDParams()

        If EXE_Mode Then On Error Resume Next
        ' The array is reallocated to indices 0 and 1 with a count of 0, so SetJctTypeMDParam can
        ' grow it with ReDim Preserve.
        mvarNumMDParameters = 0
        ReDim mvarMDParameters(1)

    End Sub

    Public Function ConvertI4MDParam(ByVal OldI4Param As Integer) As Integer

        Dim Jnum As Integer

        'routine converts an old md parameter that is based on a general type into a value using the specific type
        Jnum = OldI4Param
        ' The elbow uses its parameter numbers unchanged, so the input is returned as it is.
        ConvertI4MDParam = OldI4Param

    End Function

    Private Sub Class_Terminate_Renamed()

        mvarMDStore = Nothing

    End Sub

End Class
