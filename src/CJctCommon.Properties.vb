Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports System.IO
Imports VB6 = Microsoft.VisualBasic.Compatibility

Imports Northwoods.Go
Imports Northwoods.Go.Draw

Partial Friend Class CJctCommon
	
	'Number of pipes entering/leaving the junction
	'Junction elevation
	'Program options
	' Special condition and flags for spray
	' Model status and notes
	'   Holds the number of cost databases used (for use in CLASSIC version only)
	'   Holds the number of energy cost databases used
	'   Holds the number of energy cost multiplier sets used
	'   Holds pointers to certain cost entities
	'Junction elevation
	'Moved from CJctBranch
	'Solving Optimization models
	'BranchSpecialCondition
	'PFA Transient
	'OPC - Has Events
	'Used to track which Junctions require examination after an OPC update
    'Is it selected to be loaded to display
    'Track whether this object is a temporary one or a 'real' one


	''' <summary>
	''' Returns 0 for a junction with more than two pipes, and 0 when no entry is negative.
	''' Otherwise it returns the index for the first negative entry, which is passed to
	''' PipeIndexFromTag with its sign.
	''' </summary>
	Public ReadOnly Property GetDownstreamPipeIndex() As Integer
		Get
			Dim CheckPipe As Integer
			
			If EXE_Mode Then On Error Resume Next
			
			'If there's more than one upstream or downstream pipe
			If mvarNumberOfPipes > 2 Then
				GetDownstreamPipeIndex = 0
				Exit Property
			End If
			
			GetDownstreamPipeIndex = 0
			
			'Find which pipe goes into the junction
			For CheckPipe = 1 To mvarNumberOfPipes
				'If it's pointing into the junction (i.e. it's a negative number)
				If mvarPipeNumber(CheckPipe) < 0 Then
					'Return the pipe's real index
					GetDownstreamPipeIndex = PipeIndexFromTag(mvarPipeNumber(CheckPipe))
					Exit For
				End If
			Next CheckPipe
		End Get
	End Property
	Public Property ImageSize() As Single
		Get
            ImageSize = mvarImageSize
		End Get
		Set(ByVal Value As Single)
			mvarImageSize = Value
			' The image is refreshed on every assignment, even when the value is unchanged.
			UpdateJctImageSize()
		End Set
	End Property
    Public ReadOnly Property SpecificJunctionType() As Object
        Get
            Dim tSpecificJunctionType As Object
            tSpecificJunctionType = Nothing
            If Not mvarInternalType Is Nothing Then
                tSpecificJunctionType = mvarInternalType
            End If

            SpecificJunctionType = tSpecificJunctionType
        End Get
    End Property
    Public ReadOnly Property ModifiedDescendantsExist() As Boolean
        Get
            ModifiedDescendantsExist = False
        End Get
    End Property
    Public ReadOnly Property AbsoluteLabelX() As Single
        Get
            AbsoluteLabelX = GoJunction.AFTLabel.Left
        End Get
    End Property
    Public ReadOnly Property AbsoluteLabelY() As Single
        Get
            AbsoluteLabelY = GoJunction.AFTLabel.Top
        End Get
    End Property
    Public ReadOnly Property OptLinking() As Object
        Get
            If EXE_Mode Then On Error Resume Next

            If IsAutomatedSizingUsedAny() Then
                ' LinkData is returned only when automated sizing is used and the level is
                ' discrete. In every other case the result is 0.
                If JctOptimizationLevel = optlevelEnum.optlevelDiscrete Then
                    OptLinking = mvarInternalType.LinkData
                Else
                    OptLinking = 0
                End If
            Else
                OptLinking = 0
            End If
        End Get
    End Property
    Public Property JctIndex() As Integer
        Get
            JctIndex = mvarJctIndex
        End Get
        Set(ByVal Value As Integer)
            If EXE_Mode Then On Error Resume Next

            'If the JctIndex was changed
            If Me.JctIndex <> Value Then
                'Save the JctIndex
                mvarJctIndex = Value
                ' ParentJctIndex is pushed only when the index actually changes.
                If Not mvarInternalType Is Nothing Then
                    mvarInternalType.ParentJctIndex = mvarJctIndex
                End If
            End If
        End Set
    End Property
	
	''' <summary>
	''' This and the other typed accessors return Nothing when their field is not set.
	''' </summary>
	Public ReadOnly Property JOrifice() As CJctOrifice
		Get
			If Not mvarOrifice Is Nothing Then
				JOrifice = mvarOrifice
			End If
		End Get
	End Property
	Public ReadOnly Property JPresKnown() As CJctPressureKnown
		Get
			If Not mvarPressureKnown Is Nothing Then
				JPresKnown = mvarPressureKnown
			End If
		End Get
	End Property
	Public ReadOnly Property JPump() As CJctPump
		Get
			If Not mvarPump Is Nothing Then
				JPump = mvarPump
			End If
		End Get
	End Property
	Public ReadOnly Property JTank() As CJctTank
		Get
			If Not mvarTank Is Nothing Then
				JTank = mvarTank
			End If
		End Get
	End Property
	Public ReadOnly Property JSpray() As CJctSpray
		Get
			If Not mvarSpray Is Nothing Then
				JSpray = mvarSpray
			End If
		End Get
	End Property
	Public ReadOnly Property JTeeWye() As CJctTeeWye
		Get
			If Not mvarTeeWye Is Nothing Then
				JTeeWye = mvarTeeWye
			End If
		End Get
	End Property
    Public Property Notes() As String
        Get
            Notes = mvarNotes
        End Get
        Set(ByVal Value As String)
            mvarNotes = Value
        End Set
    End Property
    Public Property SolutionStatus() As Integer
        Get
            SolutionStatus = mvarSolutionStatus
        End Get
        Set(ByVal Value As Integer)
            mvarSolutionStatus = Value
        End Set
    End Property
    Public Property ModelStatus() As Integer
        Get
            ModelStatus = mvarModelStatus
        End Get
        Set(ByVal Value As Integer)
            mvarModelStatus = Value
        End Set
    End Property
    Public Property SpecialCondition() As Integer
        Get
            SpecialCondition = mvarSpecialCondition
        End Get
        Set(ByVal Value As Integer)
            mvarSpecialCondition = Value
            ' SpecialConditionSolver starts as a copy of this value. Writing
            ' SpecialConditionSolver directly leaves SpecialCondition unchanged.
            SpecialConditionSolver = mvarSpecialCondition
        End Set
    End Property

	Public Property InitialTemperatureUnits() As String
		Get
            InitialTemperatureUnits = mvarInitialTemperatureUnits
		End Get
		Set(ByVal Value As String)
			mvarInitialTemperatureUnits = Value
		End Set
	End Property
    Public Property InitialTemperature() As Double
        Get
            InitialTemperature = mvarInitialTemperature
        End Get
        Set(ByVal Value As Double)
            mvarInitialTemperature = Value
        End Set
    End Property
	
	Public Property InitialPressureUnits() As String
		Get
            InitialPressureUnits = mvarInitialPressureUnits
		End Get
		Set(ByVal Value As String)
			mvarInitialPressureUnits = Value
		End Set
	End Property
    Public Property InitialPressure() As Double
        Get
            InitialPressure = mvarInitialPressure
        End Get
        Set(ByVal Value As Double)
            mvarInitialPressure = Value
        End Set
    End Property

    Public Property InitialPressureType() As Integer
        Get
            InitialPressureType = mvarInitialPressureType
        End Get
        Set(ByVal Value As Integer)
            mvarInitialPressureType = Value
        End Set
    End Property
    ''' <summary>
    ''' Location 1, any Location other than 2, or a single elevation all give the inlet value in
    ''' feet. Only Location 2 with SecondElevationUsed gives the outlet value.
    ''' </summary>
    Public ReadOnly Property JctElevation(Optional ByVal Location As Integer = 1) As Single
        Get
            'If single elevation is used or upstream elevation is used
            If (Location = 1) Or (Not SecondElevationUsed) Then
                JctElevation = mvarJctElevation
            ElseIf Location = 2 Then
                'If downstream elevation is used
                JctElevation = mvarJctElevationOut
            Else
                JctElevation = mvarJctElevation
            End If
        End Get
    End Property
	
	Public Property ElevationUnits() As String
		Get
			ElevationUnits = mvarElevationUnits
		End Get
		Set(ByVal Value As String)
			'Delete unwanted characters
			
			If EXE_Mode Then On Error Resume Next
			
			'Change the values
			If UnitsExist(Value) Then
                mvarElevationUnits = Trim(Value)
				' The feet value is the conversion factor times the raw value. For example, a unit
				' worth 3.28084 feet and an elevation of 10 give 32.8084.
				mvarJctElevation = Convert_To_Feet(mvarElevationUnits) * mvarElevation
                If SecondElevationUsed Then
                    mvarJctElevationOut = Convert_To_Feet(mvarElevationUnits) * mvarElevationOut
                Else
                    mvarJctElevationOut = mvarJctElevation
                End If
			Else
				' Unknown units zero both feet values but leave Elevation and ElevationOut as they
				' are. Setting valid units later recomputes the feet values from those raw values.
				mvarElevationUnits = "None"
				mvarJctElevation = 0
				mvarJctElevationOut = 0
			End If
		End Set
	End Property
    Public Property Elevation() As Single
        Get
            Elevation = mvarElevation

        End Get
        Set(ByVal Value As Single)
            ' Assigning the same value returns before any recalculation. If the units are not
            ' valid, the raw value changes but the feet values stay as before.
            If EXE_Mode Then On Error Resume Next

            'If the value is unchanged then exit
            If mvarElevation = Value Then Exit Property

            'Set the new value
            mvarElevation = Value

            'If there are existing units
            If UnitsExist(mvarElevationUnits) Then
                'Change the values
                mvarJctElevation = Convert_To_Feet(mvarElevationUnits) * mvarElevation

                'If there's no downstream elevation, then make the downstream =
                'the upstream elevation
                If Not SecondElevationUsed Then
                    ' With a single elevation, the outlet is kept equal to the inlet.
                    mvarJctElevationOut = mvarJctElevation
                End If
            End If
        End Set
    End Property
    Public ReadOnly Property PipeNumber(ByVal Index As Integer) As Integer
        Get

            If EXE_Mode Then On Error Resume Next

            ' For JctType 7 and 27 the valid range is fixed at 1 to 3, whatever mvarNumberOfPipes
            ' holds. An index outside the range gives 0, not an error.
            If (JctType = 7) Or (JctType = 27) Then
                If (Index <= 0) Or (Index > 3) Then
                    PipeNumber = 0
                Else
                    PipeNumber = mvarPipeNumber(Index)
                End If
            Else
                If (Index <= 0) Or (Index > mvarNumberOfPipes) Then
                    PipeNumber = 0
                Else
                    PipeNumber = mvarPipeNumber(Index)
                End If
            End If
        End Get
    End Property
    Public ReadOnly Property NumberOfPipes() As Integer
        Get
            NumberOfPipes = mvarNumberOfPipes
        End Get
    End Property
	
	Public Property Name() As String
		Get
            Name = mvarName
		End Get
		Set(ByVal Value As String)
			
			If EXE_Mode Then On Error Resume Next
			
			Value = Clean_String(Value)
			' The comparison is made after Clean_String, so a name that differs only in removed
			' characters is not treated as a change.
			If mvarName <> Value Then
                'If the label has been changed flag flowsheet as modified
                If Not ThisIsATempObj Then GraphicsChange = True

                mvarName = Value

                ' The label is not redrawn while the junction is being loaded.
                If Not LoadFlag Then
                    UpdateJctLabel(True)
                End If
            End If
        End Set
	End Property
	Public ReadOnly Property NumCostDBsUsed() As Integer
		Get
			NumCostDBsUsed = mvarNumCostDBsUsed
		End Get
	End Property
	Public ReadOnly Property NumCostItems() As Integer
		Get
			NumCostItems = mvarNumCostItems
		End Get
	End Property
	Public ReadOnly Property NumCostMults() As Integer
		Get
			NumCostMults = mvarNumCostMults
		End Get
	End Property
    ''' <summary>
    ''' Renumbering has to run in this order. The register, scenario, graph, raw data and heat
    ''' exchanger updates all look up the old tag in mvarNumber, so they must run before mvarNumber
    ''' is assigned. They are skipped while LoadFlag is set, but the connected pipes are updated
    ''' during loading as well.
    ''' </summary>
    Public Property Number() As Integer
        Get
            Number = mvarNumber
        End Get
        Set(ByVal Value As Integer)
            Dim PipeCount As Integer
            Dim OperLoop As Integer
            Dim PipeIndex As Integer
            Dim DummyCode As Integer
            Dim SigPh As Integer
            Dim ItemCount As Integer
            Dim TempCheck As Integer

            If EXE_Mode Then On Error Resume Next

            'If the value is the same as it was then: exit
            If Value = mvarNumber Then Exit Property

            'only need to try and find duplicate numbers and
            'update data links if it is a UI change
            If LoadFlag = False Then
                'change tag for the JctNumber entries in the master number register (list of all numbers in scenarios)
                JctTagRegister.ChangeTag(mvarNumber, Value, ScenarioMgr.CurrentPathName, JctIndex, JctType)

                'change tag in the current scenario
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).ChangeScenarioJctPipe(1, mvarNumber, Value, mvarName, JctType)
                'now we need to make the same change in all children linked junctions, and their children, etc.
                ScenarioMgr.ChangeChildrenTags(1, ScenarioMgr.CurrentPathName, mvarNumber, Value, mvarName, JctType)

                'need to change tag in the controls and branches
                'In case the Objects are not normal JunctionNodes but graph groups (i.e. in Branches or in complex nodes),
                'rename the Nodes also inside these groups
                Graph.GraphItemsUpdateJctTags(mvarNumber, Value)

                'remove tag from raw data
                If Not EmptyString(RawDataFileName) Then
                    '   Remove old reference
                    RawDataManager.RemoveRawDataReference(RawDataFileName, mvarNumber, ScenarioMgr.CurrentNumber)
                    '   add new one
                    DummyCode = RawDataManager.AddRawDataReference(RawDataFileName, Value, ScenarioMgr.CurrentNumber, 1)
                End If

                ' The raw data link is given both the old and the new number, so it must be
                ' updated before mvarNumber changes.
                If JctType = 17 Then
                    mvarInternalType.UpdateRawDataLink(mvarNumber, Value)
                End If
                'Update the thermal link of a linked heat exchanger junction
                If (JctType = 15) And IsHeatTransferModeled() Then
                    If JHeatExch.LinkThermalToHexNumber > 0 Then
                        ' The cached partner index is refreshed from the partner's tag before it
                        ' is used.
                        JHeatExch.LinkThermalToHexIndex = JctIndexFromTag(JHeatExch.LinkThermalToHexNumber)
                        ' The partner is updated only when its tag resolves to an index. It is
                        ' then pointed back at this junction's new number.
                        If JHeatExch.LinkThermalToHexIndex > 0 Then JctObj(JHeatExch.LinkThermalToHexIndex).JHeatExch.LinkThermalToHexNumber = Value
                    End If
                End If
            End If 'LoadFlag=False

            'if a UI change caused this then flag the file as changed
            If Not ThisIsATempObj Then GraphicsChange = True

            'Update the junction tag in the connected pipes
            For PipeCount = 1 To mvarNumberOfPipes
                ' Math.Abs gives the pipe tag to look up, and Math.Sign tells the pipe which end
                ' meets this junction. For example, -12 finds pipe 12 with sign -1.
                PipeIndex = PipeIndexFromTag(Math.Abs(mvarPipeNumber(PipeCount)))
                If Not PipeObj(PipeIndex) Is Nothing Then
                    DummyCode = PipeObj(PipeIndex).UpdateJctTag(Math.Sign(mvarPipeNumber(PipeCount)), Value, JctIndex, True)
                End If
            Next PipeCount

            'Find out if this junction is a part of an event
            SigPh = mvarNumber
            For OperLoop = 1 To MaxJctIndex
                'Check all objects that might be part of an event to see if this junction is an event
                With JctObj(OperLoop).SpecificJunctionType
                    'Is the junction part of an event
                    If CBool(.JctHasEvents) Then
                        'If yes, then is there an absolute time
                        If .AbsoluteTime >= TransientTypeEnum.TransientTypeSingleEvent Then
                            'Loop through all potential events to change for the appropriate one
                            For ItemCount = 0 To 1
                                TempCheck = EventParameterType(.EventParameter(ItemCount))
                                If TempCheck >= 1 And SigPh > 0 Then
                                    If .EventFirstObject(ItemCount) = SigPh Then
                                        .EventFirstObject(ItemCount) = Value
                                    End If
                                End If
                            Next ItemCount
                        End If
                    End If
                End With
            Next OperLoop

            'Update the junction number saved in the pfa form
            If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then
                ' The pulse location follows this junction only if it held the old number.
                If PFAParameters.PFAPulseLocationTag = mvarNumber Then PFAParameters.PFAPulseLocationTag = Value
            End If

            'need to change the actual number now
            mvarNumber = Value

            'if it is UI need to update the label on the screen
            If LoadFlag = False Then
                ' The label is redrawn only after mvarNumber holds the new value, so it shows the
                ' new number.
                UpdateJctLabel(True)
            End If
        End Set
    End Property
    Public ReadOnly Property MaxNumPipes() As Integer
        Get
            MaxNumPipes = mvarMaxNumPipes
        End Get
    End Property
    Public ReadOnly Property JValve() As CJctValve
        Get
            If Not mvarValve Is Nothing Then
                JValve = mvarValve
            End If
        End Get
    End Property
	Public ReadOnly Property JBranch() As CJctBranch
		Get
			If Not mvarBranch Is Nothing Then
				JBranch = mvarBranch
			End If
		End Get
	End Property
	Public ReadOnly Property JControlValve() As CJctControlValve
		Get
			If Not mvarControlValve Is Nothing Then
				JControlValve = mvarControlValve
			End If
		End Get
	End Property
	Public ReadOnly Property JElbow() As CJctElbow
		Get
			If Not mvarElbow Is Nothing Then
				JElbow = mvarElbow
			End If
		End Get
	End Property
	Public ReadOnly Property JHeatExch() As CJctHeatExch
		Get
			If Not mvarHeatExch Is Nothing Then
				JHeatExch = mvarHeatExch
			End If
		End Get
	End Property
	Public ReadOnly Property JFlowKnown() As CJctFlowKnown
		Get
			If Not mvarFlowKnown Is Nothing Then
				JFlowKnown = mvarFlowKnown
			End If
		End Get
	End Property
	Public ReadOnly Property JGenComp() As CJctGenComp
		Get
			If Not mvarGenComp Is Nothing Then
				JGenComp = mvarGenComp
			End If
		End Get
	End Property
	Public ReadOnly Property JThreeWayValve() As CJctThreeWayValve
		Get
			If Not mvarThreeWayValve Is Nothing Then
				JThreeWayValve = mvarThreeWayValve
			End If
		End Get
	End Property
	Public ReadOnly Property JAreaChange() As CJctAreaChange
		Get
			If Not mvarAreaChange Is Nothing Then
				JAreaChange = mvarAreaChange
			End If
		End Get
	End Property
	Public ReadOnly Property JctSupportsTransientData() As Boolean
		Get
            JctSupportsTransientData = mvarInternalType.JctSupportsTransientData
		End Get
	End Property
	Public ReadOnly Property JctIconSize_DEAD() As Single
		Get
		End Get
	End Property
    Private Property mvarNumberOfPipes() As Integer
        Get
            mvarNumberOfPipes = mvarTempNumPipes
        End Get
        Set(ByVal Value As Integer)
            'If the number of pipes in the junction changed then
            If mvarTempNumPipes <> Value Then
                'Set the value
                mvarTempNumPipes = Value
                'Update jct type specific objects
                If Not mvarInternalType Is Nothing Then
                    ' The type-specific pipe count is pushed only when the count actually changes.
                    mvarInternalType.NumJctTypePipes = Value
                End If
            End If
        End Set
    End Property
    Public ReadOnly Property JctOptimizationLevel() As optlevelEnum
        Get
            If EXE_Mode Then On Error Resume Next

            ' If this read fails while errors are skipped, the default value of 0 is returned.
            JctOptimizationLevel = mvarInternalType.OptimizeFlag
        End Get
    End Property
    Public ReadOnly Property KBaseCostIndex(ByVal Index As Integer) As Integer
        Get
            ' The index is 1-based. Any index outside 1 to mvarNumKBaseCosts returns 0.
            If (Index > 0) And (Index <= mvarNumKBaseCosts) Then
                KBaseCostIndex = mvarKBaseCostIndex(Index)
            End If
        End Get
    End Property
	Public ReadOnly Property NumCostTypeAmounts() As Integer
		Get
			NumCostTypeAmounts = mvarNumCostTypeAmounts
		End Get
	End Property
	Public ReadOnly Property NumEnergyCostDBsUsed() As Integer
		Get
			NumEnergyCostDBsUsed = mvarNumEnergyCostDBsUsed
		End Get
	End Property
	Public ReadOnly Property NumKBaseCosts() As Integer
		Get
			NumKBaseCosts = mvarNumKBaseCosts
		End Get
	End Property
	Public ReadOnly Property NumMaxCostGroups() As Integer
		Get
			NumMaxCostGroups = mvarNumMaxCostGps
		End Get
	End Property
    Public Property ElevationOut() As Single
        Get
            ElevationOut = mvarElevationOut
        End Get
        Set(ByVal Value As Single)
            ' Unlike Elevation, this updates the outlet feet value whether or not
            ' SecondElevationUsed is set. JctElevation still ignores that value when a single
            ' elevation is used.
            If EXE_Mode Then On Error Resume Next

            'If the value is unchanged then exit
            If mvarElevationOut = Value Then Exit Property

            'Set the new value
            mvarElevationOut = Value

            'If there are existing units
            If UnitsExist(mvarElevationUnits) Then
                'Change the values
                mvarJctElevationOut = Convert_To_Feet(mvarElevationUnits) * mvarElevationOut
            End If
        End Set
    End Property
    ''' <summary>
    ''' Returns True if any cost database listed for this junction is missing or not connected.
    ''' Unless CheckOnly is set, those entries are also removed.
    ''' </summary>
    Public Function RemoveDisconnectedDBs(Optional ByRef CheckOnly As Boolean = False) As Boolean
        Dim CostCount As Integer
        Dim TempStr As String
        Dim DBIndex As Integer
        Dim OutFlag As Boolean

        If EXE_Mode Then On Error Resume Next

        RemoveDisconnectedDBs = False

        OutFlag = True

        '   Start with operating databases
        'Corrected the loop structure for the operating cost databases, to prevent the disconnected ones to remain used
        '"OutFlag" should be reset to "True" before the "DO..Loop", to reduce unnecessary iteration
        Do While OutFlag
            ' Each pass stops at the first removal and starts again from entry 1, because
            ' RemoveCostDB changes the list the For loop is walking. In CheckOnly mode OutFlag
            ' stays False, so the search ends at the first disconnected database found.
            OutFlag = False

            For CostCount = 1 To mvarNumCostDBsUsed
                ' An %ALL% entry ends the current pass, so entries listed after it are not
                ' examined.
                If mvarCostDBDesc(CostCount) = "%ALL%" Then GoTo EndCheckForDisconnectedDbs1
                TempStr = mvarCostDBDesc(CostCount)
                DBIndex = GetDBIndex(TempStr)

                ' A description with no matching database counts as disconnected, the same as one
                ' whose field 11 is not connected.
                If (DBIndex = 0) Then
                    If Not CheckOnly Then
                        RemoveCostDB(TempStr, False)
                        OutFlag = True
                    End If
                    ' The result is True whenever a disconnected database was seen, whether or not
                    ' it was removed.
                    RemoveDisconnectedDBs = True
                    GoTo EndCheckForDisconnectedDbs1
                End If

                'Check if the database is linked to anything
                With DatabaseObj(DBIndex)
                    If Not .IsDBFieldConnected(11) Then
                        If Not CheckOnly Then
                            RemoveCostDB(TempStr, False)
                            OutFlag = True
                        End If
                        RemoveDisconnectedDBs = True
                        GoTo EndCheckForDisconnectedDbs1
                    End If
                End With
            Next CostCount
EndCheckForDisconnectedDbs1:
        Loop

        'Now, check for default add all databases
        If mvarNumCostDBsUsed = 0 Then
            AddCostDB("%ALL%", False)
        End If

        ' Only JctType 17 checks the energy cost list. The same restart-after-removal pass runs on
        ' it, with field 15 as the link check.
        If (JctType = 17) Then
            '   Holding tank junction
            'Corrected the loop structure for the holding tank cost databases, to prevent the disconnected ones to remain used
            '"OutFlag" should be reset to "True" before the "DO..Loop", to reduce unnecessary iteration

            OutFlag = True

            Do While OutFlag
                OutFlag = False

                For CostCount = 1 To mvarNumEnergyCostDBsUsed
                    If mvarEnergyCostDBDesc(CostCount) = "%ALL%" Then GoTo EndCheckForDisconnectedDbs2
                    TempStr = mvarEnergyCostDBDesc(CostCount)
                    DBIndex = GetDBIndex(TempStr)

                    If (DBIndex = 0) Then
                        If Not CheckOnly Then
                            RemoveCostDB(TempStr, True)
                            OutFlag = True
                        End If
                        RemoveDisconnectedDBs = True
                        GoTo EndCheckForDisconnectedDbs2
                    End If

                    'Check if the database is linked to a descendant
                    With DatabaseObj(DBIndex)
                        If Not .IsDBFieldConnected(15) Then
                            If Not CheckOnly Then
                                RemoveCostDB(TempStr, True)
                                OutFlag = True
                            End If
                            RemoveDisconnectedDBs = True
                            GoTo EndCheckForDisconnectedDbs2
                        End If
                    End With
                Next CostCount
EndCheckForDisconnectedDbs2:
            Loop

            'Now, check for default add all databases
            If mvarNumEnergyCostDBsUsed = 0 Then
                AddCostDB("%ALL%", True)
            End If
        End If
    End Function
    Public Sub SaveRecentOutputToTempVars()
        mvarRecentOutputTemperatureStag = OutputTemperatureStag
        mvarRecentOutputPressureStag = OutputPressureStag
    End Sub
    ''' <summary>
    ''' This restores the values from the last SaveRecentOutputToTempVars call. Before any save,
    ''' both values come back as zero.
    ''' </summary>
    Public Sub LoadRecentOutputFromTempVars()
        OutputTemperatureStag = mvarRecentOutputTemperatureStag
        OutputPressureStag = mvarRecentOutputPressureStag
    End Sub

End Class
