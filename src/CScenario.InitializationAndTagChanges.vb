Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Friend Class CScenario

#Region "Parent and Root Object Properties and Methods"
	
	'Scenario Name Property
	
	'Scenario Notes Property
	
	'flag indicating that this scenario is to be processed by the batch runner
	
	'Flag to show that this scenario represents read-only analysis,
	'Created by an external application
	
	'the scenario type flag -- this flag reflects whether, and how, the scenario has been deleted,
	'as well as flags for the various possible scenario types (See the SCENARIO_TYPE enumeration in modEnums.bas
	'for a complete list and the definition of all the flag bits).  A scenario can be deleted and undeleted (with
	'memory still allocated) by flipping the delete bit (i.e. 4 = deleted; 0 = not deleted).  Once the changes are
	'committed the deleted scenario will be permanently deleted. Other scenario types can be summed
	'to create compound scenarios.  New scenario types are readily added by simply choosing a new
	'bit (i.e. 16, 32, 64...) in SCENARIO_TYPE which represents the new scenario type.
	
	'Output display order
	
	'Output display color

	
	'***********************************************************************************

	'The following properties are numeric lists of the tags of the
	'scenario junctions or pipes as they appear on the current graphics workspace in
	'the main interface.  The order of the tags
	'(and the scenario data strings which contain characteristic scenario data) corresponds
	'to the order in which the junctions and pipes are listed in the current workspace's
	'overall junction-pipe arrays.  This ordering is used in adding/deleting
	'junctions and pipes to/from the scenario and when determining whether
	'or not a scenario is done (has been analyzed).
	'This matrix holds a module (0/1) indicating whether
	'or not the current junction/pipe is represented in this scenario.
	'When junctions or pipes are added to a
	'scenario they are marked as being "done" (i.e. represented, for the
	'current purposes), except when they are added as part of a bulk add, for
	'some function which involves a transient.
	
	'***********************************************************************************

	'The following numeric matrix holds the tags of all of the
	'scenario junctions or pipes in the original set listed in the previous set of
	'properties, and all of the junctions and pipes referenced in the scenario
	'data strings in that original set, and possibly new junctions/pipes brought into
	'the scenario later.  Although junctions or pipes can be
	'added or deleted from a scenario, their tags will always remain in the list, as
	'must be done if the scenario is to remain robust in the face of changes in
	'the workspace.
	'The following string matrix holds the actual name (i.e., this is a snapshot)
	'of the scenario junction or pipe at the time of its original addition to the
	'junction or pipe list.  The original workspace names can be retrieved from the tags.
	'The following numeric matrix holds the type for each scenario junction or pipe
	'listed in the junction tag and name matrices defined below.
	
	'***********************************************************************************
	
	'***********************************************************************************
	
	'The following properties are used to hold system properties
	'values.  These values are only applicable to a scenario if the scenario
	'is using parent system properties (the default).  The parent system properties
	'are copied to the scenario when the user initially opens the scenario,
	'so the properties are locally stored in the scenario properties copy
	'The parent system properties are transferred into the working scenario for
	'fluids only
	
    'Parent/root object system properties
    Private mvarParentSysProps As New COMPDATA.SystemProperties
	
	'configurable system properties -- if this scenario uses parent props then
	'there is a local copy here, but otherwise the properties are taken from
	'here; in either case the property values can be changed by the user,
	'and when that happens, these values will always be set accordingly.
    Private ScenarioSysProps As New COMPDATA.SystemProperties
	
	'Number of lines of system properties data

	
	'The following properties are used if the scenario is using
	'local (non-parent) Fluid Group data.  In that case, a fluid group
	'node is applied to fluid (or air) pipe(s) in the scenario, and at the
	'time of application, a copy of all of the fluid data relevant to that
	'particular scenario is pulled out of the parent and stored a local
	'copy here.  Then, any time a component is opened and fluid data needs
	'to be retrieved, the fluid data can be retrieved from the pre-existing
	'fluid data files in the scenario folder, to provide consistency with
	'the base file information that was used to create the original
	'scenario fluid data.
	'In the present version, when a scenario is first created the
	'fluid group is not applied, and every pipe which uses fluids is assumed to use the
	'fluid properties specified in the workspace.
	'Thus, it is currently assumed that each pipe is representing an effective hydraulic equivalent
	'for n real pipes;  these numbers of pipes are recorded in the input data
	'tables and in the scenario pipe data strings for each pipe.  In modifying
	'the code to accommodate fail-freeze analysis, discussion pointed to there
	'being an inconsistency between assuming a single scenario fluid group,
	'but allowing each individual pipe to have its own parallel value.  Thus,
	'the implementation of the fluid group function has been modified to
	'include the number of pipes in the spec, and the data stored here
	'shows both the fluid characteristics, and number of parallel pipes.
	
	'parent fluid group applied -- this property is a string array
	'containing one string for every applied fluid group.  Each such string
	'contains all of the fluid properties for the associated fluid group;
	'the first portion of the string contains the fluid identifier, and the
	'rest of the string contains a comma-separated list of numeric values
	'for the various fluid properties.  See the mvarParentFluidGroupApplied()
	'array dimension parameters below for the syntax of this string -- the
	'comma-separated fluid property values occur in the same order as the
	'fluid property values are listed in FLUIDCD.TBL (or any other fluid
	'properties file).  This parent data is only applicable if the scenario is
	'using parent fluid data (the default).
    'configurable scenario fluid group applied values -- (if the scenario
    'uses parent fluid data, there is a local copy of all of the data here,
    'used to create the scenario's fluid group data files -- otherwise the
    'fluid properties used for the scenario are taken from here)
	
	'The following properties are used to hold solution
	'control values.  These values are only applicable to a scenario
	'if the scenario is using parent "solution control" properties
	'(the default).  The parent "solution control" properties are
	'copied to the scenario when the user initially opens the scenario,
	'so the properties are held locally in the scenario's property copies.  The
	'parent solution control properties are transferred into the working scenario
	
    'scenario solution control variables
	
	'Number of lines of solution control data
	
	'The following properties are used to hold output style preference
	'values.  These values are only applicable to a scenario if the scenario
	'is using parent output style properties (the default).  The parent output properties
	'are copied to the scenario when the user initially opens the scenario,
	'so the properties are locally stored in the scenario property copies
	
    'configurable output style options
	
	'Number of lines of output style data
	
	'The following properties are used to hold output style preference
	'values.  These values are only applicable to a scenario if the scenario
	'is not using parent output style properties (the default).  The parent output properties
	'are copied to the scenario when the user initially opens the scenario,
	'so the properties are locally stored in the current (specific) scenario property copies
	
    'configurable transient control options
	
	'Number of lines of transient data
	
	'The following properties are used to hold costing data for optimization
	'which may be inherited from a parent directory or may be defined specifically
	'for the scenario
	
	'scenario costing settings
	'# lines of costing settings

	'# lines of optimization control settings
	
	'The following variables are used in the goal seek analyses
	'# lines of goal seek control settings
	
	'The following properties are used to hold junction delta
	'values for initial system conditions.  These values are only applicable
	'to a scenario if the scenario is using parent initial conditions
	'(the default).  The parent sytem initial conditions are copied to
	'the scenario when the user initially opens the scenario, so the
	'properties are locally stored here.
	
	'NOTE: these properties are only applicable to a scenario
	'if the scenario is using parent system initial conditions
	'(the default).  The parent system initial conditions are copied to the
	'scenario when a scenario is initially opened, and then this information
	'is used in all subsequent analysis for that scenario.
	
	'These are the parent junction data arrays, intended to mirror
	'the corresponding arrays in current workspaces
	
	'These are the scenario junction data arrays, intended to mirror
	'the corresponding arrays in current workspaces
	
	'Note - for now, the addition variables are identical to deltas
	
	'The following properties are used to hold the visual
	'preference values for this scenario.  These values are only applicable
	'to a scenario if the scenario is NOT a read-only scenario and they
	'are not to be shared with the parent.  For read-only scenarios and
	'for non-read-only scenarios that use the parent information the
	'parent visual preference and background picture are copied to the
	'scenario at the time of opening the scenario, and shared for all
	'analyses in that scenario.
	
	'configurable visual preference variables
	
	'[VISUAL LAYOUT]
	'[VISUAL GROUP]
	
	'[DATABASE CONNECTIONS]

    'Last workspace position information
	
	'Background picture path for this scenario
	
	'This property holds the current background picture
	'path for the current parent workspace
	
	'The following integer array holds module indicating how many of the (275) possible warning and error
	' messages have occurred in the current scenario,
	'and if so, whether they have been acknowledged(see "WARNINGFLAG" data type).
	'In addition, this property array holds 5 modules at the beginning of the array which hold a module indicating
	'whether or not the system has been reformatted (flag 0), whether a database change has been made (flag 1)
	'a backdrop drawing has been added (flag 2), background image has been modified (flag 3), and the geometry_status
	' the scenario, which equals zero if no other geometry modules (reach length, elevation, roughness, hydraulic diameter,
	'or aft index) are needed, otherwise flags modules indicating shich module is needed.
	Private ScenarioChecklist(8) As Integer
	
	'output file name
	
	'analysis type
	
	'Goal Seek access type
	
	'variable for determining pipe model to be used for the system
	'this variable can take on the following values:
	'1 - orifice plate data, 2 - pipe reducers/expanders
	'3 - multiple orifice data for U-Bends
	
	'variable for determining sizing and/or costing/scaling type
	'this variable can take on the following values:
	'1 - calculation only
	'2 - calculation + APS
	'3 - calculation + ANS
	
	'variable for determining cost calc mode for the scenario
	'assume that this will be the same across all juctions
	
	'this variable can take on the following values:
	'0 - Do not perform costing calcs
	'1 - Find minimum cost solution
	'2 - Find minimum size + do costing calculations
	
	
	'The following array holds the network solution snapshot data
	'values -- these are the pressures, fluid densities, and relative
	' humidities for all of the active junctions in f
	'This matrix holds "number of archive sets" rows and n columns, where n is the
	'number of archive fields in the fluid property file for the default fluid (i.e. FLUIDCD.TBL).
	'
	'Note, if more archive sets are present than will fit in the mvarJctSnapshotData array,
	'the new data overwrites the oldest data in the matrix.  This amounts to
	'a "stack" of memory banks.

	'***********************************************************************************
	
	'open flag for that scenario
	


	
#End Region


	''' <summary>
	''' No section header is written here. Each stored archive line goes out exactly as held.
	''' </summary>
	Public Sub WriteScenarioArchivePipeData(ByRef FileNum As Integer)
		Dim VarIndex As Integer
		Dim i As Integer
		
		' In EXE_Mode a failing line is skipped and writing continues, so an error can leave a
		' partial section instead of being raised.
		If EXE_Mode Then On Error Resume Next
		
		'write number of archive pipes
		PrintLine(FileNum, "NumberOfArchivePipes= " & ToSTR(mvarNumArchivePipes))
		' Output goes set by set: all pipes of set 1, then all pipes of set 2, and so on. A reader
		' must take mvarNumArchivePipes lines per set in this order. Only the pipe count is
		' written, not the number of sets. Example: 3 sets of 4 pipes give the count line plus 12
		' data lines.
		For VarIndex = 1 To mvarNumArchiveSets
			For i = 1 To mvarNumArchivePipes
				PrintLine(FileNum, mvarPipeArchiveData(i, VarIndex))
			Next 
		Next 
	End Sub
	
	Public Sub WriteScenarioArchiveJctData(ByRef FileNum As Integer)
		Dim VarIndex As Integer
		Dim i As Integer
		
		If EXE_Mode Then On Error Resume Next
		
		'write number of archive junctions
		PrintLine(FileNum, "NumberOfArchiveJcts= " & ToSTR(mvarNumArchiveJcts))
		' Output goes set by set, all junctions of one set before the next, and only the junction
		' count is written. Example: 2 sets of 5 junctions give the count line plus 10 data lines.
		For VarIndex = 1 To mvarNumArchiveSets
			For i = 1 To mvarNumArchiveJcts
				PrintLine(FileNum, mvarJctArchiveData(i, VarIndex))
			Next 
		Next 
	End Sub
	
	
	Public Sub WriteScenarioOutput(ByRef FileNum As Integer, ByRef ScenarioNum As Integer)
        If EXE_Mode Then On Error Resume Next


        ' With no stored output lines the whole section, header included, is left out. Because the
        ' constructor sets this count to 0, a new scenario writes nothing here.
        If mvarNumOutputLines = 0 Then Exit Sub


        Dim i As Integer
        Dim tmpString As String
        ' Scenario 1 uses the plain section header, and every other scenario adds its number and
        ' name. This keeps each scenario's section distinct within one file. Example: scenario 3
        ' named Peak gives "[OUTPUT -- SCENARIO #3 -- Peak]".
        If ScenarioNum = 1 Then
            tmpString = COMPDATA.DatabaseObj(1).GetDBSectionHeader(4, False)
        Else
            'Create file header for scenario data (0 specifies part of
            'first character)

            tmpString = "[OUTPUT -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"
        End If
        'Write file header
        PrintLine(FileNum, "")
        PrintLine(FileNum, tmpString)

        For i = 1 To mvarNumOutputLines
            ' Each line is the name, then "= ", then the value. The name and line arrays are
            ' parallel and unit-indexed.
            PrintLine(FileNum, mvarOutputDataName(i) & "= " & mvarOutputDataLine(i))
        Next i
    End Sub
	
	Public Sub WriteScenarioVRControl(ByRef FileNum As Integer, ByRef ScenarioNum As Integer)
        If EXE_Mode Then On Error Resume Next
        If mvarNumVRLines = 0 Then Exit Sub


        Dim i As Integer
        Dim tmpString As String
        If ScenarioNum = 1 Then
            tmpString = COMPDATA.DatabaseObj(1).GetDBSectionHeader(10, False)
        Else
            'Create file header for scenario data (0 specifies part of
            'first character)
            tmpString = COMPDATA.DatabaseObj(1).GetDBSectionHeader(10, True) & " -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"
        End If
        'Write file header
        PrintLine(FileNum, "")
        PrintLine(FileNum, tmpString)

        For i = 1 To mvarNumVRLines
            PrintLine(FileNum, mvarVRDataName(i) & "= " & mvarVRDataLine(i))
        Next i
	End Sub
	
	Public Sub WriteScenarioDBConnects(ByRef FileNum As Integer, ByRef ScenarioNum As Integer)
        If EXE_Mode Then On Error Resume Next


        If mvarNumDBConnectionLines = 0 Then Exit Sub


        Dim i As Integer
        Dim tmpString As String
        If ScenarioNum = 1 Then
            ' Scenario 1 gets the fixed header, and other scenarios add their number and name.
            tmpString = "[DATABASE CONNECTIONS]"
        Else
            'Create file header for scenario data (0 specifies part of
            'first character)

            tmpString = "[DATABASE CONNECTIONS -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"
        End If
        'Write file header
        PrintLine(FileNum, "")
        PrintLine(FileNum, tmpString)

        For i = 1 To mvarNumDBConnectionLines
            PrintLine(FileNum, mvarDBConnectionName(i) & "= " & mvarDBConnectionLine(i))
        Next i
    End Sub

    Public Sub WriteScenarioPipeData(ByRef FileNum As Integer)
        Dim i As Integer

        If EXE_Mode Then On Error Resume Next

        ' The count line is written even when there are no pipes, so this block always has at
        ' least "NumberOfPipes= 0".
        PrintLine(FileNum, "NumberOfPipes= " & ToSTR(NumScenarioPipes))
        For i = 1 To NumScenarioPipes
            PrintLine(FileNum, mvarScenarioPipeData(i))
        Next
    End Sub

#Region "Initialization and Termination Methods"

    '===========================================================================
    'Class constructor and destructor
    '===========================================================================

    'The scenarios are dynamically allocated memory blocks
    'which store data and objects which define problem scenarios.

    Private Sub SetJctDeltaDefaults()
        If EXE_Mode Then On Error Resume Next

        'set the junction delta defaults to be blank --
        'blank arrays means there are no deltas specified for this
        'scenario -- set delta for parent and scenario

        'parent object junction deltas
        NumParentJctDeltas = 0
        ' ReDim(5) gives slots 0 to 5 while the count stays 0. The count, not the array size, says
        ' how many deltas exist.
        ReDim ParentJctDeltas(5)

        'scenario junction deltas
        NumScenarioJctDeltas = 0
        ReDim ScenarioJctDeltas(5)

    End Sub

    Private Sub SetOtherSettingDefaults()
        If EXE_Mode Then On Error Resume Next


        'set the checklist module values for first two values to indicate
        '(never checked) for database version, user type, and system reformat, and database change.
        'others set depending on analysis type
        ScenarioChecklist(0) = True
        ' ScenarioChecklist is an Integer array, so True is stored as -1, not 1, in entries 0, 1,
        ' 4 and 6. Tests on these entries must treat -1 as set.
        ScenarioChecklist(1) = True
        ScenarioChecklist(2) = 0
        ScenarioChecklist(3) = 0
        ' The array has nine entries, 0 through 8, and every one of them is set in this routine.
        ScenarioChecklist(8) = 0
        ScenarioChecklist(5) = 0
        ScenarioChecklist(4) = True
        ScenarioChecklist(6) = True
        ScenarioChecklist(7) = 0

        If XTSEnabled Then
            ScenarioAnalysisType = 2
        Else
            ScenarioAnalysisType = 1
        End If

        If GSCEnabled Then
            ScenarioGscAccess = 2
        Else
            ScenarioGscAccess = 0
        End If

        If SSLEnabled Then
            ScenarioSSLModel = 2
        Else
            ScenarioSSLModel = 0
        End If

        ' ANS is tested first, so when both ANS and APS are enabled the sizing type is 3.
        If ANSEnabled Then
            ScenarioSizingDesignType = 3
        ElseIf APSEnabled Then
            ScenarioSizingDesignType = 2
        Else
            ScenarioSizingDesignType = 1
        End If

        ' The cost mode is set only for calculation-only sizing. For types 2 and 3 it keeps its
        ' current value, which is 0 in a new object.
        If ScenarioSizingDesignType = 1 Then
            ScenarioCostCalcMode = 0
        End If


        'output file name
        mvarScenarioOutputFileName = ""

        'last workspace information
        ScenarioLastWorkspaceXValue = 0
        ScenarioLastWorkspaceYValue = 0
        ' The zoom starts at 1 while both offsets start at 0.
        ScenarioLastZoom = 1

        'last background picture path
        ScenarioBackgroundPicturePath = ""
        mvarParentBackgroundPicturePath = ""
    End Sub

	
	Public Sub WriteScenarioSettings(ByRef FileNum As Integer, ByRef ScenarioNum As Integer)
		Dim i As Integer
		Dim tmpString As String
		
		If EXE_Mode Then On Error Resume Next
		
		If mvarNumSettingsLines = 0 Then
            Exit Sub
        End If
		
		' As for the other sections, scenario 2 named Base would get "[SETTINGS -- SCENARIO #2 --
		' Base]".
		If ScenarioNum = 1 Then
			tmpString = "[SETTINGS]"
		Else
			'Create file header for scenario data (0 specifies part of
			'first character)
			
			tmpString = "[SETTINGS -- SCENARIO #" & ToSTR(ScenarioNum) & " -- " & Name & "]"
		End If
		'Write file header
		
		PrintLine(FileNum, "")
		PrintLine(FileNum, tmpString)
		
		For i = 1 To mvarNumSettingsLines
			PrintLine(FileNum, mvarSettingsDataName(i) & "= " & mvarSettingsDataLine(i))
		Next i
	End Sub
	
	'This method initializes this object when the scenario
	'is first created.  Note that the value property array
	'has the format:
	'
	'(1) - scenario type -- usually will be referenced with
	'      headerline name to see what the field data refers to.
	
	Private Sub Class_Initialize_Renamed()
		' In EXE_Mode a failing step is skipped and the routine goes on. The Catch in New
		' therefore sees errors only when EXE_Mode is off.
		If EXE_Mode Then On Error Resume Next
		
		'Initialize all class-wide variables to default
		'values.
		
		'Initialize the dynamic arrays
		'Note that all arrays are unit-indexed (i.e. array(1 to n)
		'The zero indexed field cannot be used
		
		'flag to indicate that a possibly ill-conditioned scenario has been disconnected
		DisconnectedFlag = False
		
		'scenario type flag and output display order
		ReadOnlyScenarioFlag = False
		ScenarioTypeFlag = 0
		OutputDisplayOrder = 0
		OutputDisplayColor = Drawing.Color.White
		
		'set the scenario solution control preference defaults
		'This routine will locally store all of the solution control properties
		'(parent and scenario)
		LoadSolutionCtrlPrefDefaults(mvarScenarioSolutionCtrl)
		
		'set other settings
		'This routine will locally store all of the output
		'data properties
		SetOtherSettingDefaults()
		
		'initially set number of settings to zero
		mvarNumSettingsLines = 0
		
		'set the system property defaults for both parent and local component
		LoadSysDataDefaults(ScenarioSysProps)

		'initially set number of system properties lines to zero
		mvarNumSysPropLines = 0
		
		'initialize the fluid group data
		'Set the fluid defaults to be blank --
		mvarParentFluidGroupApplied = New CDynArray
		
		' The parent and the scenario fluid groups are separate empty arrays, so changing one does
		' not change the other.
		ScenarioFluidGroupApplied = New CDynArray

        'set the output default values (for parent and object) and
        'and initially set number of output lines to zero
        LoadOutputPrefDefaults(ScenarioOutputData, objtypesEnum.objtypeBoth, True)
		
		'set the junction deltas
		SetJctDeltaDefaults()
		
		'initialize number of output style lines to zero
		mvarNumOutputLines = 0
		
		'set the transient control defaults and and initially
		'set number of transient control lines to zero
		LoadTransientControlDefaults(ScenarioTransientControlData)
		' Each defaults routine fills its structure, but the matching line count is zeroed. No
		' line is written for that section until lines are stored.
		mvarNumTransientControlLines = 0

		'set the visual preference defaults
		'initially set number of visual preference lines to zero
		ResetVRSettings(ScenarioVRData)
		
		mvarNumVRLines = 0


		
		'set the optimization control defaults amd number of optimization control lines to zero
		LoadOptControlDefaults(ScenarioOptCtrl, False, False, False)
		mvarNumOptCtrlLines = 0
		'set the cost settings defaults and and initially
        'set number of costing settings lines to zero
        LoadCostSettingsDefaults(ScenarioCostSettings)
		mvarNumCostSettingsLines = 0
		
		'set the ien goal seek and optimization control defaults and initially
		'set number of goal seek control lines to zero
		LoadOptControlDefaults(ScenarioGSCCtrl, True, False, True)
		mvarNumGSCCtrlLines = 0
		mvarParentGSCGoals = New CDynArray
		
		mvarParentGSCVariables = New CDynArray
		
		ScenarioGSCGoals = New CDynArray
		
		ScenarioGSCVariables = New CDynArray
		
		'Initially, junction and pipe totals are zero
		NumScenarioJcts = 0
		' With these counts at zero, FindScenarioArrayIndex returns 0 for any tag and
		' WriteScenarioPipeData writes only "NumberOfPipes= 0".
		NumScenarioPipes = 0
		NumScenarioJctsTotal = 0
		NumScenarioPipesTotal = 0
		
		'Set the scenario notes to nothing
		Notes = ""
		
		'initially set the number of sets of archived system results to zero
		mvarNumArchiveSets = 0
		
		'set DB connection lines to zero
		mvarNumDBConnectionLines = 0


		'Scenario data has not yet been saved
		ScenarioDataSavedFlag = False
		
		'Initially set the run in batch indication to false -- as this
		'goes into the batch INI file users must want to set it to
		'true to have the scneario run
		IncludeInBatchFile = False

    End Sub

    Public Sub New()
        Try
            ' An exception from initialization is caught and dropped. The object is still
            ' returned, with fields after the failing step left at their type defaults.
            Class_Initialize_Renamed()
        Catch ex As Exception
        End Try
    End Sub


#End Region

#Region "Internal Object Management Methods"
	
	'This method will return the scenario array index given an
	'object type and tag.  It looks in the main scenario object tag
	'array unless the optional variable is set to 1 in which case it
	'looks in the total tag array, which allows the total array object
	'names to be retrieved.
	
	Public Function FindScenarioArrayIndex(ByRef ObjType As Integer, ByRef ObjTag As Integer, Optional ByRef ArrayType As Integer = 0) As Integer
		Dim i As Integer
		
		If EXE_Mode Then On Error Resume Next
		
		' Returns 0 when the tag is not found, when ObjType is neither junction nor pipe, or when
		' ArrayType is neither 0 nor 1. Valid indexes start at 1, so 0 always means not found. If
		' a tag appears twice, the first match wins.
		If ArrayType = 0 Then
            Select Case ObjType
            Case COMPDATA.objtypesEnum.objtypeJct
                For i = 1 To NumScenarioJcts
                    If mvarScenarioJctTags(i) = ObjTag Then
                        FindScenarioArrayIndex = i
                        Exit Function
                    End If
                Next i
            Case COMPDATA.objtypesEnum.objtypePipe
                For i = 1 To NumScenarioPipes
                    If mvarScenarioPipeTags(i) = ObjTag Then
                        FindScenarioArrayIndex = i
                        Exit Function
                    End If
                Next i
            End Select
        ElseIf ArrayType = 1 Then
            Select Case ObjType
            Case COMPDATA.objtypesEnum.objtypeJct
                For i = 1 To NumScenarioJctsTotal
                    If mvarScenarioJctTagsTotal(i) = ObjTag Then
                        FindScenarioArrayIndex = i
                        Exit Function
                    End If
                Next i
            Case COMPDATA.objtypesEnum.objtypePipe
                For i = 1 To NumScenarioPipesTotal
                    If mvarScenarioPipeTagsTotal(i) = ObjTag Then
                        FindScenarioArrayIndex = i
                        Exit Function
                    End If
                Next i
            End Select
        End If

	End Function
	
    ''' <summary>
    ''' Removes one junction or pipe, found by tag, from both the current list and the total list. A
    ''' tag found in neither list changes nothing.
    ''' </summary>
    Public Sub RemoveScenarioJctPipe(ByRef ObjType As Integer, ByRef ObjTag As Integer)
		Dim i As Integer
		Dim ScenarioIndex As Integer
		
		If EXE_Mode Then On Error Resume Next
		
		ScenarioIndex = FindScenarioArrayIndex(ObjType, ObjTag)
		If ScenarioIndex > 0 Then
            Select Case ObjType
            Case COMPDATA.objtypesEnum.objtypeJct
                ' The last entry is copied into the freed slot and the count drops by one. Later
                ' entries are not shifted, so the former last entry changes position. Tag, data
                ' and done flag move together, which keeps the three arrays aligned by index.
                ' Removing the last entry copies it onto itself.
                mvarScenarioJctTags(ScenarioIndex) = mvarScenarioJctTags(NumScenarioJcts)
                mvarScenarioJctData(ScenarioIndex) = mvarScenarioJctData(NumScenarioJcts)
                mvarScenarioJctDone(ScenarioIndex) = mvarScenarioJctDone(NumScenarioJcts)
                NumScenarioJcts = NumScenarioJcts - 1

                ' At zero the arrays keep their old size, and only the count marks them empty.
                ' ReDim Preserve to n keeps indices 0 to n, and slot 0 stays unused.
                If NumScenarioJcts > 0 Then
                    ReDim Preserve mvarScenarioJctTags(NumScenarioJcts)
                    ReDim Preserve mvarScenarioJctData(NumScenarioJcts)
                    ReDim Preserve mvarScenarioJctDone(NumScenarioJcts)
                End If

            Case COMPDATA.objtypesEnum.objtypePipe
                mvarScenarioPipeTags(ScenarioIndex) = mvarScenarioPipeTags(NumScenarioPipes)
                mvarScenarioPipeData(ScenarioIndex) = mvarScenarioPipeData(NumScenarioPipes)
                mvarScenarioPipeDone(ScenarioIndex) = mvarScenarioPipeDone(NumScenarioPipes)
                NumScenarioPipes = NumScenarioPipes - 1

                If NumScenarioPipes > 0 Then
                    ReDim Preserve mvarScenarioPipeTags(NumScenarioPipes)
                    ReDim Preserve mvarScenarioPipeData(NumScenarioPipes)
                    ReDim Preserve mvarScenarioPipeDone(NumScenarioPipes)
                End If
            End Select
        End If
		
		' The total list is searched on its own with ArrayType 1. An element found in only one of
		' the two lists is still removed from that list.
		ScenarioIndex = FindScenarioArrayIndex(ObjType, ObjTag, 1)
		If ScenarioIndex > 0 Then
            Select Case ObjType
            Case COMPDATA.objtypesEnum.objtypeJct
                ' The total list is compacted by shifting every later entry down one place, so the
                ' remaining entries keep their order. Junctions also shift their type, while pipes
                ' have no type array.
                For i = ScenarioIndex + 1 To NumScenarioJctsTotal
                    mvarScenarioJctTagsTotal(i - 1) = mvarScenarioJctTagsTotal(i)
                    mvarScenarioJctNameTotal(i - 1) = mvarScenarioJctNameTotal(i)
                    mvarScenarioJctTypeTotal(i - 1) = mvarScenarioJctTypeTotal(i)
                Next i
                NumScenarioJctsTotal = NumScenarioJctsTotal - 1
                ' This shrink also runs when the count reaches zero, which leaves only the unused
                ' slot 0.
                ReDim Preserve mvarScenarioJctTagsTotal(NumScenarioJctsTotal)
                ReDim Preserve mvarScenarioJctNameTotal(NumScenarioJctsTotal)
                ReDim Preserve mvarScenarioJctTypeTotal(NumScenarioJctsTotal)

            Case COMPDATA.objtypesEnum.objtypePipe
                For i = ScenarioIndex + 1 To NumScenarioPipesTotal
                    mvarScenarioPipeTagsTotal(i - 1) = mvarScenarioPipeTagsTotal(i)
                    mvarScenarioPipeNameTotal(i - 1) = mvarScenarioPipeNameTotal(i)
                Next i
                NumScenarioPipesTotal = NumScenarioPipesTotal - 1
                ReDim Preserve mvarScenarioPipeTagsTotal(NumScenarioPipesTotal)
                ReDim Preserve mvarScenarioPipeNameTotal(NumScenarioPipesTotal)
            End Select
        End If

	End Sub
	
    ''' <summary>
    ''' Changes a junction or pipe tag in both lists. ObjName and JctType are used only when OldTag
    ''' is 0 and has no total-list entry; in that case NewTag is added to the total list instead of
    ''' being renamed.
    ''' </summary>
    Public Sub ChangeScenarioJctPipe(ByRef ObjType As Integer, ByRef OldTag As Integer, ByRef NewTag As Integer, ByRef ObjName As String, ByRef JctType As Integer)
        Dim ScenarioIndex As Integer

        If EXE_Mode Then On Error Resume Next

        ScenarioIndex = FindScenarioArrayIndex(ObjType, OldTag)
        If ScenarioIndex > 0 Then
            'change the tag in the tag array

            Select Case ObjType
            Case COMPDATA.objtypesEnum.objtypeJct
                mvarScenarioJctTags(ScenarioIndex) = NewTag

            Case COMPDATA.objtypesEnum.objtypePipe
                mvarScenarioPipeTags(ScenarioIndex) = NewTag
            End Select

            ' The tag is also stored inside the data string, so it is rewritten there to keep the
            ' string in step with the tag array.
            ChangeTagInDataString(ObjType, ScenarioIndex, OldTag, NewTag)
        End If

        ScenarioIndex = FindScenarioArrayIndex(ObjType, OldTag, 1)
        ' If a total-list entry does carry tag 0, it is found here and renamed in the branch below
        ' rather than added again.
        If OldTag = 0 And ScenarioIndex = 0 Then

            'add the tag and name to the list -- change needs to be made for cases where OldTag=0 (and OldTag objectindex is zero)
            'this is an inserted pipe to be added to the scenario because of a (pipe donor-jct) split
            Select Case ObjType
            Case COMPDATA.objtypesEnum.objtypeJct
                AddTagNameToList(ObjType, NewTag, ObjName, JctType)

            Case COMPDATA.objtypesEnum.objtypePipe
                ' The pipe total list holds no type, so 0 is passed.
                AddTagNameToList(ObjType, NewTag, ObjName, 0)

            End Select

        ElseIf ScenarioIndex > 0 Then
            'change the tag in the tag array
            Select Case ObjType
            Case COMPDATA.objtypesEnum.objtypeJct
                mvarScenarioJctTagsTotal(ScenarioIndex) = NewTag

            Case COMPDATA.objtypesEnum.objtypePipe
                mvarScenarioPipeTagsTotal(ScenarioIndex) = NewTag
            End Select

        End If

    End Sub
	
	''' <summary>
	''' Replaces the tag field of one current-list data string and leaves every other character as
	''' it was. For a pipe the tag is the first comma-separated field; for a junction it is the
	''' second. ObjIndex must be a current-list index, as returned by FindScenarioArrayIndex with
	''' ArrayType 0. Example: the pipe string "12,3.5,7" with NewTag 40 becomes "40,3.5,7", the
	''' junction string "5,12,7" becomes "5,40,7", and the pipe string "DELETED,12,3" becomes
	''' "DELETED,40,3".
	''' </summary>
	Private Sub ChangeTagInDataString(ByRef ObjType As Integer, ByRef ObjIndex As Integer, ByRef OldTag As Integer, ByRef NewTag As Integer)
        If EXE_Mode Then On Error Resume Next

        Dim tDataString As String
        Select Case ObjType
        Case COMPDATA.objtypesEnum.objtypeJct
            tDataString = mvarScenarioJctData(ObjIndex)
        Case COMPDATA.objtypesEnum.objtypePipe
            tDataString = mvarScenarioPipeData(ObjIndex)
        End Select


        Dim Pos1 As Integer
        Dim NumEntries As Integer
        ' "DELETED" is seven characters and the comma search then starts at character 9. The first
        ' eight characters are kept unchanged, and the tag is read from character 9 up to the next
        ' comma.
        If Left(tDataString, 7) = "DELETED" Then
            NumEntries = 9
        Else
            NumEntries = 1
        End If
        Pos1 = InStr(NumEntries, tDataString, ",", CompareMethod.Text)
        'Skip an extra data field for junctions
        If ObjType = COMPDATA.objtypesEnum.objtypeJct Then
            ' For junctions the first field is skipped. The start moves past the first comma, and
            ' Pos1 becomes the comma that ends the second field.
            NumEntries = Pos1 + 1
            Pos1 = InStr(NumEntries, tDataString, ",", CompareMethod.Text)
        End If

        Dim tempString As String
        tempString = ""
        If NumEntries > 1 Then tempString = Left(tDataString, NumEntries - 1)
        ' Pos1 is the comma that ends the tag field. Taking the right part from Pos1 keeps that
        ' comma and everything after it.
        tempString = tempString & ToSTR(NewTag) & Right(tDataString, Len(tDataString) - Pos1 + 1)


        Select Case ObjType
        Case COMPDATA.objtypesEnum.objtypeJct
            mvarScenarioJctData(ObjIndex) = tempString
        Case COMPDATA.objtypesEnum.objtypePipe
            mvarScenarioPipeData(ObjIndex) = tempString
        End Select

    End Sub
#End Region

#Region "Internal Class Object Termination Methods"

    Private Sub Class_Terminate_Renamed()

        Dim i As Integer
        'Reset the fluid properties, the parent fluid npdes, and the
        'fluid's NPDE List
        For i = 1 To ScenarioSysProps.NumberOfProjectFluids
            ' Project fluids are unit-indexed from 1 to NumberOfProjectFluids. Each slot is set to
            ' Nothing, but the count is left as it is.
            ScenarioSysProps.ProjectFluid(i) = Nothing
        Next

        ' Only this object's references are dropped here.
        mvarParentFluidGroupApplied = Nothing

        ScenarioFluidGroupApplied = Nothing

        mvarParentGSCGoals = Nothing

        mvarParentGSCVariables = Nothing

        ScenarioGSCGoals = Nothing

        ScenarioGSCVariables = Nothing

    End Sub

#End Region

End Class
