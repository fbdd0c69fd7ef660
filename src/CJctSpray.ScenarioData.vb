' Walks a scenario data string and its parent scenario's string side by side, one
' separator-delimited field at a time, and builds the junction's scenario record as the function's
' return value. It also holds spray-junction per-pipe values (mvarK_In, mvarK_Out,
' mvarElevationDelta), which ReorderPipeValues remaps when the parent junction's pipe order
' changes. BuildJctTypeScenarioData moves IPos and ParentPos through both strings with
' GetStringData. It passes each pair of fields, with the result built so far, to
' CompareDataString, or to CompareVariableDataString for repeating groups whose size
' SetCounterFieldInfo reads from a counter field. SetMDDefaults splices this type's parameters,
' numbered by jctspraylistItems, in among the common ones, and ConvertI4MDParam renumbers older
' codes onto that enum. The class initializer sets JctTypeVerNum, which the builder uses as the
' data version when no scenario application number is given.
Partial Friend Class CJctSpray
    ''' <summary>
    ''' Each of these arrays has upper bound 1, so it holds two slots, indices 0 and 1.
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
    ''' Upper bound 40 gives 41 slots, indices 0 through 40.
    ''' </summary>
    Private mvarDataOrigin(40) As String
    Private mvarDataOriginDisplay(40) As String

    ''' <summary>
    ''' Values run on consecutively from 101, so jctspraySprayType is 102, jctsprayFlowArea is 109,
    ''' jctsprayFirstTransientData is 118 and jctsprayRefDensity is 127.
    ''' </summary>
    Private Enum jctspraylistItems As Integer
        jctspraySpecialCondition = 101
        jctspraySprayType
        jctsprayLossType
        jctsprayLossValue
        jctsprayCurveParams
        jctsprayLossConstants
        jctsprayExitPressure
        jctsprayExitTemperature
        jctsprayFlowArea
        jctsprayKFactors
        jctspraySprinkler
        jctsprayNumHoles
        jctsprayPipeKFactors
        jctsprayElevDelta
        jctsprayOptFlag
        jctsprayOptConstraint
        jctsprayCostDBDesc
        jctsprayFirstTransientData
        jctspraySecondTransientData
        jctsprayPctValues
        jctsprayTransientSpecialCondition
        jctsprayRepeatTransient
        jctsprayAbsoluteTime
        jctsprayFirstEvent
        jctspraySecondEvent
        jctsprayCdA
        jctsprayRefDensity
    End Enum

	''' <summary>
	''' Every GetStringData call advances IPos or ParentPos, so the fields must be read in exactly
	''' this order: 2–10, a repeating group, 12–27, 28–48, two transient blocks and 51–53. Skipping
	''' or adding a read shifts every later field. When ActionType is 3, several groups are not read
	''' at all, so the cursors do not move past them. When ActionType is 4, each field taken from
	''' the scenario is reported to SetDataOrigin under its field number.
	''' </summary>
	Public Function BuildJctTypeScenarioData(ByRef ActionType As Integer, ByRef IPos As Integer, _
            ByRef ScenarioString As String, ByRef NumScenarioPipes As Integer, ByRef ParentPos As Integer, _
            ByRef ParentString As String, ByRef NumParentPipes As Integer, ByRef SepType As Integer, _
            ByRef JctTypeDataSource As datasourceEnum, Optional ByRef ScenarioName As String = "", _
            Optional ByRef ScenarioAppNum As Integer = -1, Optional ByRef ScenarioDataVer As Integer = 0, _
            Optional ByRef ParentAppNum As Integer = 0, Optional ByRef ParentDataVer As Integer = 0) As String

        If EXE_Mode Then On Error Resume Next

		Dim DataSource As Integer
		Dim DataSourceFlag As datasourceEnum
		Dim ValueRead As Integer, ParentValueRead As Integer
		Dim PipeFieldNumRead As Integer, FieldNum As Integer
		Dim NumPipeFields As Integer
		Dim NumPipes As Integer
        Dim MatchStr As String, ParentMatchStr As String

        BuildJctTypeScenarioData = ""

        ' ScenarioAppNum defaults to -1, so a call without it forces both versions to
        ' JctTypeVerNum (8, as set in the class initializer).
        If ScenarioAppNum < 0 Then
            ScenarioDataVer = JctTypeVerNum
            ParentDataVer = JctTypeVerNum
        End If

		If ActionType <> 3 Then
            ' A negative scenario count whose magnitude equals the parent count takes the parent
            ' count. For example, -4 with a parent count of 4 gives 4, but -3 with a parent count
            ' of 4 passes -3 through unchanged.
            If NumScenarioPipes < 0 And Math.Abs(NumScenarioPipes) = NumParentPipes Then
                NumPipes = NumParentPipes
            Else
                NumPipes = NumScenarioPipes
            End If
            ' Only application number 6 at data version 0 passes 2 instead of 3 as the fourth
            ' argument for this leading repeating group.
            If ScenarioAppNum = 6 And ScenarioDataVer = 0 Then
                CompareVariableDataString(ActionType, 1, 1601, 2, BuildJctTypeScenarioData, NumPipes, _
                    IPos, ScenarioString, NumParentPipes, ParentPos, ParentString, SepType, _
                    JctTypeDataSource, ScenarioName, 0, False, -999)
            Else
                CompareVariableDataString(ActionType, 1, 1601, 3, BuildJctTypeScenarioData, NumPipes, _
                    IPos, ScenarioString, NumParentPipes, ParentPos, ParentString, SepType, _
                    JctTypeDataSource, ScenarioName, 0, False, -999)
            End If
		End If

		Dim FirstOne As Boolean

		' Start reading in the individual comma-delimited string
		FieldNum = 2

		FirstOne = False
		' Fields 2 through 10 are read in lockstep from both strings, so the scenario and parent
		' strings must share the same field layout.
		Do Until FieldNum > 10
            Call GetStringData(ScenarioString, IPos, SepType, MatchStr, ValueRead, True)
            Call GetStringData(ParentString, ParentPos, SepType, ParentMatchStr, ParentValueRead, True)

			If FieldNum = 10 Then
				' Field 10 is a counter. SetCounterFieldInfo fills PipeFieldNumRead and
				' NumPipeFields, which size the repeating group read right after this loop, and
				' also sets DataSource for the comparison below.
				Call SetCounterFieldInfo(ActionType, 1, PipeFieldNumRead, IPos, _
                    ScenarioString, NumPipeFields, ParentPos, ParentString, SepType, _
                    MatchStr, ParentMatchStr, ValueRead, DataSource, 0)
				If FirstOne Then
					ValueRead = 0
					MatchStr = "0"
				End If
			Else
				DataSource = 0 'init every time here because datasource is a static variable in CalcDeltaForRawDataAndSet
			End If

            CompareDataString(ActionType, BuildJctTypeScenarioData, MatchStr, ParentMatchStr, DataSourceFlag, _
                JctTypeDataSource, ValueRead, ParentValueRead, DataSource)
            ' A slot is recorded only for fields whose data source resolved to the scenario rather
            ' than the parent.
            If ActionType = 4 And DataSourceFlag = datasourceEnum.datasourceScenario Then Call SetDataOrigin(FieldNum, ScenarioName)

			FieldNum = FieldNum + 1
		Loop

        ' This repeating group sits in field position 11. It consumes PipeFieldNumRead entries
        ' taken from the counter read at field 10, so it must come straight after that loop.
        CompareVariableDataString(ActionType, 1, 1611, 1, BuildJctTypeScenarioData, PipeFieldNumRead, _
            IPos, ScenarioString, NumPipeFields, ParentPos, ParentString, _
            SepType, JctTypeDataSource, ScenarioName, DataSource, FirstOne, -999)

		FirstOne = False
		' Numbering resumes at 12 because the repeating group above takes position 11.
		FieldNum = 12
		Do Until FieldNum > 21
            Call GetStringData(ScenarioString, IPos, SepType, MatchStr, ValueRead, True)
            Call GetStringData(ParentString, ParentPos, SepType, ParentMatchStr, ParentValueRead, True)

            CompareDataString(ActionType, BuildJctTypeScenarioData, MatchStr, ParentMatchStr, DataSourceFlag, _
                JctTypeDataSource, ValueRead, ParentValueRead, 0)
            If ActionType = 4 And DataSourceFlag = datasourceEnum.datasourceScenario Then Call SetDataOrigin(FieldNum, ScenarioName)

			FieldNum = FieldNum + 1

		Loop
        ' Fields 22 to 25, including the second repeating group, are read only when ActionType is
        ' not 3. Otherwise the cursors go straight on to field 26.
        If ActionType <> 3 Then
            FieldNum = 22
            Do Until FieldNum > 23
                Call GetStringData(ScenarioString, IPos, SepType, MatchStr, ValueRead, True)
                Call GetStringData(ParentString, ParentPos, SepType, ParentMatchStr, ParentValueRead, True)
                If FieldNum = 23 Then
                    ' Field 23 is the counter for the group that follows, following the same
                    ' pattern as field 10.
                    Call SetCounterFieldInfo(ActionType, 1, PipeFieldNumRead, IPos, _
                                ScenarioString, NumPipeFields, ParentPos, ParentString, SepType, _
                                MatchStr, ParentMatchStr, ValueRead, DataSource, 0)
                Else
                    DataSource = 0 'init every time here because datasource is a static variable in CalcDeltaForRawDataAndSet
                End If
                CompareDataString(ActionType, BuildJctTypeScenarioData, MatchStr, ParentMatchStr, DataSourceFlag, _
                    JctTypeDataSource, ValueRead, ParentValueRead, DataSource)
                If ActionType = 4 And DataSourceFlag = datasourceEnum.datasourceScenario Then Call SetDataOrigin(FieldNum, ScenarioName)

                FieldNum = FieldNum + 1
            Loop

            ' The size comes from PipeFieldNumRead as just updated at field 23. FirstOne is passed
            ' as the literal False here.
            CompareVariableDataString(ActionType, 1, 1624, 1, BuildJctTypeScenarioData, PipeFieldNumRead, _
            IPos, ScenarioString, NumPipeFields, ParentPos, ParentString, _
            SepType, JctTypeDataSource, ScenarioName, DataSource, False, -999)

            ' A single-field loop for field 25, kept in the same form as the other groups.
            FieldNum = 25
            Do Until FieldNum > 25
                Call GetStringData(ScenarioString, IPos, SepType, MatchStr, ValueRead, True)
                Call GetStringData(ParentString, ParentPos, SepType, ParentMatchStr, ParentValueRead, True)

                CompareDataString(ActionType, BuildJctTypeScenarioData, MatchStr, ParentMatchStr, DataSourceFlag, _
                    JctTypeDataSource, ValueRead, ParentValueRead, 0)
                If ActionType = 4 And DataSourceFlag = datasourceEnum.datasourceScenario Then Call SetDataOrigin(FieldNum, ScenarioName)

                FieldNum = FieldNum + 1
            Loop
        End If

		FieldNum = 26
		' Fields 26 and 27 are read for every ActionType, including 3.
		Do Until FieldNum > 27
            Call GetStringData(ScenarioString, IPos, SepType, MatchStr, ValueRead, True)
            Call GetStringData(ParentString, ParentPos, SepType, ParentMatchStr, ParentValueRead, True)

            CompareDataString(ActionType, BuildJctTypeScenarioData, MatchStr, ParentMatchStr, DataSourceFlag, _
                JctTypeDataSource, ValueRead, ParentValueRead, 0)
            If ActionType = 4 And DataSourceFlag = datasourceEnum.datasourceScenario Then Call SetDataOrigin(FieldNum, ScenarioName)

			FieldNum = FieldNum + 1
		Loop

        If ActionType <> 3 Then
            FieldNum = 28
            ' Fields 28 through 48 are skipped entirely when ActionType is 3.
            Do Until FieldNum > 48
                Call GetStringData(ScenarioString, IPos, SepType, MatchStr, ValueRead, True)
                Call GetStringData(ParentString, ParentPos, SepType, ParentMatchStr, ParentValueRead, True)

                CompareDataString(ActionType, BuildJctTypeScenarioData, MatchStr, ParentMatchStr, DataSourceFlag, _
                    JctTypeDataSource, ValueRead, ParentValueRead, 0)
                If ActionType = 4 And DataSourceFlag = datasourceEnum.datasourceScenario Then Call SetDataOrigin(FieldNum, ScenarioName)

                FieldNum = FieldNum + 1
            Loop
        End If

		'transient data
		If ActionType <> 3 Then
            ' ScenarioMgr.BuildRawDataScenarioData reads the first transient block from the same
            ' cursors and returns its text, which is appended here. The origin check uses
            ' DataSourceFlag as it stands after that call and records slot 49.
            MatchStr = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, DataSourceFlag, JctTypeDataSource, ScenarioName) 'first case
            BuildJctTypeScenarioData = BuildJctTypeScenarioData & MatchStr
            If ActionType = 4 And DataSourceFlag = datasourceEnum.datasourceScenario Then Call SetDataOrigin(49, ScenarioName)
		End If

		If ActionType <> 3 Then
            ' The second transient block follows the same pattern and is recorded under slot 50.
            MatchStr = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, DataSourceFlag, JctTypeDataSource, ScenarioName) 'second case
            BuildJctTypeScenarioData = BuildJctTypeScenarioData & MatchStr
            If ActionType = 4 And DataSourceFlag = datasourceEnum.datasourceScenario Then Call SetDataOrigin(50, ScenarioName)
		End If

        FieldNum = 51

        ' Fields 51 to 53 close the record and are read for every ActionType.
        Do Until FieldNum > 53
            Call GetStringData(ScenarioString, IPos, SepType, MatchStr, ValueRead, True)
            Call GetStringData(ParentString, ParentPos, SepType, ParentMatchStr, ParentValueRead, True)

            CompareDataString(ActionType, BuildJctTypeScenarioData, MatchStr, ParentMatchStr, DataSourceFlag, _
                JctTypeDataSource, ValueRead, ParentValueRead, 0)
            If ActionType = 4 And DataSourceFlag = datasourceEnum.datasourceScenario Then Call SetDataOrigin(FieldNum, ScenarioName)

            FieldNum = FieldNum + 1
        Loop

	End Function

    Public Sub SetDataOrigin(ByRef SlotNumber As Integer, ByRef ScenarioName As String)
        If EXE_Mode Then On Error Resume Next

        Exit Sub

    End Sub

    Private Sub Class_Initialize_Renamed()
        ' JctTypeVerNum set here becomes the default data version in BuildJctTypeScenarioData.
        ' mvarMaxNumPipes caps this junction type at 4 pipes.
        JctTypeName = JunctionTypeText(16)
        mvarMaxNumPipes = 4
        mvarNumMDParameters = 0
        JctTypeVerNum = 8
    End Sub

    Public Sub SetMDDefaults(ByRef CommonArray() As Integer, ByRef NumBefore As Integer, ByRef NumAfter As Integer)

        If EXE_Mode Then On Error Resume Next

		Dim MDLoopIndex As Integer
		Dim AddedDefaults As Integer

		' Nine matches the number of spray-specific entries assigned below. Changing that list
		' means changing this count too, or the trailing common entries land in the wrong slots.
		AddedDefaults = 9

		mvarNumMDParameters = NumBefore + AddedDefaults + NumAfter
		' The list is used 1-based, with index 0 left unused. For example, NumBefore 2 and
		' NumAfter 3 give 14 entries: common entries at 1–2, spray entries at 3–11 and common
		' entries at 12–14.
		ReDim mvarMDParameters(mvarNumMDParameters)

		For MDLoopIndex = 1 To NumBefore
			mvarMDParameters(MDLoopIndex) = CommonArray(MDLoopIndex)
		Next MDLoopIndex

		mvarMDParameters(NumBefore + 1) = jctspraylistItems.jctspraySprayType
		mvarMDParameters(NumBefore + 2) = jctspraylistItems.jctsprayFlowArea
		mvarMDParameters(NumBefore + 3) = jctspraylistItems.jctsprayExitPressure
		mvarMDParameters(NumBefore + 4) = jctspraylistItems.jctsprayLossType
		mvarMDParameters(NumBefore + 5) = jctspraylistItems.jctsprayLossValue
		mvarMDParameters(NumBefore + 6) = jctspraylistItems.jctsprayCurveParams
		mvarMDParameters(NumBefore + 7) = jctspraylistItems.jctsprayLossConstants
		mvarMDParameters(NumBefore + 8) = jctspraylistItems.jctsprayNumHoles
		mvarMDParameters(NumBefore + 9) = jctspraylistItems.jctsprayPipeKFactors

		' The remaining common entries are taken from CommonArray starting just after the first
		' NumBefore. With NumBefore 2, CommonArray(3..5) go to slots 12..14, so CommonArray must
		' hold at least NumBefore + NumAfter entries from index 1.
		For MDLoopIndex = 1 To NumAfter
			mvarMDParameters(NumBefore + AddedDefaults + MDLoopIndex) = CommonArray(NumBefore + MDLoopIndex)
		Next MDLoopIndex
	End Sub

	Public Function ConvertI4MDParam(ByVal OldI4Param As Integer) As Integer

		' Converts from the 4.x MD parameter number to the 5.0 parameter number

		If OldI4Param = 108 Then
			ConvertI4MDParam = 109
        ElseIf OldI4Param = 109 Then
            ConvertI4MDParam = 111
        ElseIf OldI4Param = 110 Then
            ConvertI4MDParam = 112
        ElseIf OldI4Param = 111 Then
            ConvertI4MDParam = 113
        ElseIf OldI4Param = 112 Then
            ConvertI4MDParam = 118
        ElseIf OldI4Param = 113 Then
            ConvertI4MDParam = 119
        ElseIf OldI4Param = 114 Then
            ConvertI4MDParam = 120
        ElseIf OldI4Param = 115 Then
            ConvertI4MDParam = 121
        ElseIf OldI4Param = 116 Then
            ConvertI4MDParam = 122
        ElseIf OldI4Param = 117 Then
            ConvertI4MDParam = 123
        ElseIf OldI4Param = 118 Then
            ConvertI4MDParam = 124
        ElseIf OldI4Param = 119 Then
            ConvertI4MDParam = 125
		Else
			ConvertI4MDParam = OldI4Param
		End If

	End Function

    Private Sub Class_Terminate_Renamed()
        ' Releases the reference to the stored data when the object ends.
        mvarMDStore = Nothing
    End Sub

    Public Sub ReorderPipeValues(ByRef OrigPipeTags() As Integer, ByVal NumOldPipes As Integer)
        If Not EXE_Mode Then On Error Resume Next

        ' Remapping needs a parent junction whose current pipe count equals the old count.
        ' Otherwise the values are left untouched.
        If ParentJctIndex <= 0 Then Exit Sub
		If NumOldPipes <> JctObj(ParentJctIndex).NumberOfPipes Then Exit Sub

        Dim PipeLoopIndex As Integer, PipeNumber As Integer
        Dim OrigPipeKIn(), OrigPipeKOut(), OrigElevationDelta() As Single
        ' Snapshotting the old values first means a slot overwritten by one move is not read as
        ' the source of a later move.
        ReDim OrigPipeKIn(NumOldPipes), OrigPipeKOut(NumOldPipes), OrigElevationDelta(NumOldPipes)

        'Copy original pipe data to local buffer
        For PipeLoopIndex = 1 To NumOldPipes
            OrigPipeKIn(PipeLoopIndex) = mvarK_In(PipeLoopIndex)
            OrigPipeKOut(PipeLoopIndex) = mvarK_Out(PipeLoopIndex)
            OrigElevationDelta(PipeLoopIndex) = mvarElevationDelta(PipeLoopIndex)
        Next PipeLoopIndex

        'Copy data to new order
        For PipeLoopIndex = 1 To NumOldPipes
            ' Finds the parent junction's current position of the pipe that sat at PipeLoopIndex.
            ' If the tag is not found, the loop leaves PipeNumber at NumOldPipes + 1.
            For PipeNumber = 1 To NumOldPipes
                If JctObj(ParentJctIndex).PipeNumber(PipeNumber) = OrigPipeTags(PipeLoopIndex) Then Exit For
            Next PipeNumber
            ' For example, old tags (5, 7) with new order (7, 5): tag 5 is found at 2 and slot 2
            ' takes old slot 1's values, then tag 7 is found at 1 and slot 1 takes old slot 2's
            ' values. Unmoved or unfound pipes keep their values.
            If PipeNumber <> PipeLoopIndex And PipeNumber <= NumOldPipes Then
                mvarK_In(PipeNumber) = OrigPipeKIn(PipeLoopIndex)
                mvarK_Out(PipeNumber) = OrigPipeKOut(PipeLoopIndex)
                mvarElevationDelta(PipeNumber) = OrigElevationDelta(PipeLoopIndex)
            End If
        Next PipeLoopIndex

    End Sub


End Class
