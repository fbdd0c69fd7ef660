Partial Friend Class CJctTank
    '-------------------------------------------------------------------------------------------------
    '   Declarations
    '-------------------------------------------------------------------------------------------------
#Region " Declarations "
    '------------------------------------------------------------------------------------------------
    '   *** "Global *** Transient Variable Support
    Private mvarTransientData(1) As CRawDataSet
    ' Transients support...
    Private mvarRepeatTransient(1) As Int32
    Private mvarEventParameter(1) As Int32
    Private mvarEventOperator(1) As Int32
    Private mvarEventValue(1) As Single
    Private mvarEventValueUnits(1) As String
    Private mvarEventFirstLocation(1) As Int32
    Private mvarEventFirstObject(1) As Int32
    Private mvarEventSecondLocation(1) As Int32
    Private mvarEventSecondObject(1) As Int32

    ' Used on load of project
    ' Set to the number of parameters for the mark date
    ' Filled with parameters of components if using Mark date
    ' Declared one element larger so indexing starts at 1 not 0

    '-------------------------------------------------------------------------------------------------
    '   Declarations of classes to be exposed.
    '-------------------------------------------------------------------------------------------------
    Private mvarEventFirstObjectIndex(1) As Int32
    Private mvarEventSecondObjectIndex(1) As Int32

    ' Junction that new pipes valuese get copied from

    '-------------------------------------------------------------------------------------------------
    '   -> Variables for the collections of data.
    '-------------------------------------------------------------------------------------------------
    '  Special vars when used with PSL tools
#End Region

#Region " Mark Date Functions "

    ''' <summary>
    ''' Builds the list as common before, four tank values, then common after. For NumBefore = 3 and
    ''' NumAfter = 2 the count is 3 + 4 + 2 = 9: slots 1 to 3 take CommonArray(1..3), slots 4 to 7
    ''' the tank values, slots 8 and 9 CommonArray(4..5). Slot 0 is unused.
    ''' </summary>
    Public Sub SetMDDefaults(ByRef CommonArray() As Int32, ByRef NumBefore As Int32, ByRef NumAfter As Int32)
        ' Set up list of parameters read in from the current format
        ' Add to, or delete from the common part defined by the Common Array
        ' NumBefore is number of common parameters to ignore (at start only)
        ' NumAfter is number of common parameters to ignore (at end only)

        If EXE_Mode Then On Error Resume Next 'Ignore Errors
        ' Size the array holding the paramaters.
        Dim i As Int32
        ' Must equal the number of tank values written below, or the after part overwrites them or
        ' leaves a gap.
        Dim numAdditional As Int32

        ' Set any element identifiers to a base value
        ' Will add to this later to get individual range identifiers for parameter types
        ' Convert old values
        numAdditional = 4

        ' Set total number of parameter
        mvarNumMDParameters = NumBefore + numAdditional + NumAfter

        ' Declare the array (one bigger than num so indexes start at 1 in code
        ReDim mvarMDParameters(mvarNumMDParameters)

        ' First get the common param before individual ones, converted where necessary
        For i = 1 To NumBefore
            mvarMDParameters(i) = CommonArray(i)
        Next i

        ' Now add the individual parameters
        ' Put the new individual i4 values in here
        mvarMDParameters(NumBefore + 1) = MDI4_JctTankElevation
        mvarMDParameters(NumBefore + 2) = MDI3_JctTankSpGravity
        mvarMDParameters(NumBefore + 3) = MDI3_JctTankLiquidLevel
        mvarMDParameters(NumBefore + 4) = MDI4_JctTankPipeElevations

        ' Add the final part
        For i = 1 To NumAfter
            ' The after part sits straight after the before part in CommonArray, so it needs
            ' NumBefore + NumAfter entries from index 1.
            mvarMDParameters(NumBefore + numAdditional + i) = CommonArray(NumBefore + i)
        Next i

    End Sub

    ''' <summary>
    ''' Codes 112 to 119 move up by 10 to 122 to 129; any other code comes back unchanged. A
    ''' converted code lies outside 112 to 119, so converting twice gives the same result.
    ''' </summary>
    Public Function ConvertI4MDParam(OldI4Param As Int32) As Int32
        ' Do not know which are which in old files, these are the real names but must be assigned in each format class
        Select Case OldI4Param
            Case 112
                Return 122
            Case 113
                Return 123
            Case 114
                Return 124
            Case 115
                Return 125
            Case 116
                Return 126
            Case 117
                Return 127
            Case 118
                Return 128
            Case 119
                Return 129
            Case Else
                Return OldI4Param
        End Select
    End Function
#End Region

    ''' <summary>
    ''' mvarNumMDParameters stays 0 until SetMDDefaults fills the list.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        ' Set the type information so we can access it later.
        JctTypeName = JunctionTypeText(Junction_Types.Jct_Tank)

        ' Deal with the pipes attached to this junction.
        mvarMaxNumPipes = 25

        ' Deal with variable size data.
        mvarNumMDParameters = 0

        ' Set version number in code, so old files don't need new line added to file
        ' Set the version number of the file for this junction type
        JctTypeVerNum = VersionNumbers.jctTank

    End Sub
    '
    Public Sub New()
        MyBase.New()
        ' Upper bound 33 gives 34 slots, 0 to 33.
        ReDim mvarDataOrigin(33)
        ReDim mvarDataOriginDisplay(33)
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        mvarMDStore = Nothing
    End Sub

    ''' <summary>
    ''' Moves each pipe's K in, K out, loss type, R/D and depth/elevation to the slot where its tag
    ''' now sits in the parent junction's pipe list. Slots start at 1, so all five arrays need at
    ''' least NumOldPipes + 1 elements.
    ''' </summary>
    Public Sub ReorderPipeValues(ByRef OrigPipeTags() As Int32, NumOldPipes As Int32)
        ' With EXE_Mode set, a runtime error such as an index past an array bound skips that
        ' statement instead of stopping.
        If EXE_Mode Then On Error Resume Next
        Dim j As Int32
        Dim i As Int32
        Dim SwapArray() As Single
        Dim OrigKin() As Single
        Dim OrigKout() As Single
        Dim OrigLossType() As Single
        Dim OrigRd() As Single

        ' If this is a new pipe just leave everything as defaults
        ' Or if number of pipes changed do nothing
        If ParentJctIndex > 0 Then
            ' A changed pipe count means the tags no longer pair one to one, so values are left as
            ' they are.
            If NumOldPipes <> JctObj(ParentJctIndex).NumberOfPipes Then Return

            ReDim OrigKin(NumOldPipes)
            ReDim OrigKout(NumOldPipes)
            ReDim OrigLossType(NumOldPipes)
            ReDim OrigRd(NumOldPipes)
            ReDim SwapArray(NumOldPipes)

            ' Copy original into working array
            For i = 1 To NumOldPipes
                ' Snapshot first, since the move below writes into the live arrays and would
                ' otherwise read values already moved.
                OrigKin(i) = mvarK_In(i)
                OrigKout(i) = mvarK_Out(i)
                OrigLossType(i) = mvarLossType(i)
                OrigRd(i) = mvarR_D(i)
                SwapArray(i) = mvarPipeDepthElev(i)
            Next i

            ' Now Copy from the orig to the new with the sort correct.
            For i = 1 To NumOldPipes
                ' If no tag matches, j ends at NumOldPipes + 1 and the guard below skips the copy.
                For j = 1 To NumOldPipes
                    If (JctObj(ParentJctIndex).PipeNumber(j) = OrigPipeTags(i)) Then
                        Exit For
                    End If
                Next

                'now copy
                If ((j <> i) And (j <= NumOldPipes)) Then
                    mvarK_In(j) = OrigKin(i)
                    mvarK_Out(j) = OrigKout(i)
                    ' Loss type goes through a Single snapshot; CInt brings it back to Int32.
                    mvarLossType(j) = CInt(OrigLossType(i))
                    mvarR_D(j) = OrigRd(i)
                    mvarPipeDepthElev(j) = SwapArray(i)
                End If

            Next i
        End If
    End Sub


    ''' <summary>
    ''' List row identifiers 101 to 131 with no gaps; each value must stay unique.
    ''' </summary>
    Private Enum jctTanklistItems As Int32
        jctTanklistSpecialCondition = 101
        jctTanklistDepth = 102

        jctTanklistSurfPres = 103
        jctTanklistDensity = 104
        jctTanklistTemperature = 105
        jctTanklistBalEnergy = 106
        jctTanklistBalConcentration = 107
        jctTanklistKFactors = 108

        jctTanklistPipeDepth = 109
        jctTanklistFluid = 110
        jctTanklistUsePipeElev = 111

        ' Special junction parameters.
        jctTanklistOptFlag = 112
        jctTanklistCostDBDesc = 113
        jctTanklistTankType = 114
        jctTanklistLiquidElevation = 115
        jctTanklistKnownParameters = 116
        jctTanklistTankElevationBottom = 117
        jctTanklistTankHeight = 118
        jctTanklistTankArea = 119
        jctTanklistPolytropicConstant = 120
        ' Transient listview items.
        jctTanklistTransientModel = 121

        jctTanklistFirstTransientData = 122
        jctTanklistSecondTransientData = 123
        jctTanklistPctValues = 124
        jctTanklistTransientSpecialCondition = 125

        jctTanklistRepeatTransient = 126

        jctTanklistAbsoluteTime = 127

        ' Event listview parameters.
        jctTanklistFirstEvent = 128
        jctTanklistSecondEvent = 129

        ' Transient recalculation info
        jctTanklistPressureMax = 130
        jctTanklistPressureMin = 131

    End Enum


End Class
