Option Compare Text
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Imports Northwoods.Go
Imports DevExpress.XtraEditors
Imports C1.Win.C1FlexGrid
Imports NwGoDraw
Imports DevExpress.XtraTreeList
Imports System.ComponentModel

Partial Class CJctCommon

    
    '
    ' ParseData
    '
    ''' <summary>
    ''' Parses the string passed in (previously read in from a file or
    ''' copied to the clipboard) and initializes the object's variables.
    ''' </summary>
    ''' <param name="DataString">String to parse</param>
    ''' <param name="CommonJctDataOnly">Flag which indicates how much of the string is common data (true) and how much is type-specific data (false; typically at the end of the string)</param>
    ''' <param name="OrigFileAppNum">Application identifier of original file data was saved in (see GlobalMod.appNumbers)</param>
    ''' <param name="OrigFileVer">File version of original file the data was saved in </param>
    ''' <param name="OrigJctType">Junction type to keep instead of the saved one (values of 0 or less use the saved type)</param>
    ''' <includevb>False</includevb>
    Public Sub ParseData(ByRef DataString As String, Optional ByRef CommonJctDataOnly As Boolean = False, Optional ByRef OrigFileAppNum As GlobalMod.appNumbers = GlobalMod.appNumbers.appNumberCurrent, Optional ByRef OrigFileVer As Single = 0, Optional ByVal OrigJctType As Integer = -1)

        Dim localsep As Integer
        Dim sepchar As Integer
        Dim loadint, loadint2 As Integer
        Dim loadsng, loadsng2 As Single
        Dim loadbool As Boolean
        Dim getlng As Integer
        Dim error_number As Integer
        Dim loadstring As String
        Dim loaddbl As Double
        Dim loadsng3 As Single
        Dim loadint3, loadint4 As Integer
        Dim loadsng4, loadsng5 As Single
        Dim j, k As Integer
        Dim costdbname As String
        Dim NumCostPipes, NumFixedCost As Integer
        Dim loadsng6 As Single
        Dim NumPipes As Integer
        Dim PipeVal As Integer
        Dim getvar As Boolean
        Dim OrigPipeNumList() As Integer


        ' now get values from string and assign them to member variables
        '-----------------------------------------------------------------------------------
#If DebugOpt <> 0 Then
		    If GlobalMod.EXE_Mode Then On Error GoTo ParseData_ErrorHandler
#End If
        ' LoadFlag stays true for the whole parse and is cleared only before the tag map is
        ' updated.
        LoadFlag = True
        ' localsep is a 1-based character position in DataString that every reader advances.
        localsep = 1
        sepchar = 0

        ' check whether original data file was created in older version of Arrow or program; if so, units for
        ' some values will need to be converted to work with the current application
        getvar = False
        ' getvar marks files from application versions whose coordinates are in twips and whose
        ' icon sizes use the old index scheme. It controls every unit conversion below.
        If ((OrigFileAppNum = GlobalMod.appNumbers.appNumberFathom) And (OrigFileVer <= 7)) Or ((OrigFileAppNum = GlobalMod.appNumbers.appNumberArrow) And (OrigFileVer <= 4)) Or ((OrigFileAppNum = GlobalMod.appNumbers.appNumberImpulse) And (OrigFileVer <= 4)) Or ((OrigFileAppNum = GlobalMod.appNumbers.appNumberMercury) And (OrigFileVer <= 7)) Or ((OrigFileAppNum = GlobalMod.appNumbers.appNumberTitan) And (OrigFileVer <= 4)) Then
            getvar = True
        End If

        ' Every Get call advances localsep, so fields must be read in exactly the order they were
        ' written. A value that is not used, such as the saved type when OrigJctType is kept, must
        ' still be read.
        GetIntegerData(DataString, localsep, sepchar, loadint, error_number)
        ' A positive OrigJctType keeps the junction's current type even though the saved type has
        ' already been read.
        If OrigJctType > 0 Then
            'keep original JctType of junction, since previously saved type may not be supported for current version
        Else
            JctType = loadint
        End If
        GetIntegerData(DataString, localsep, sepchar, mvarNumber, error_number)
        GetIntegerData(DataString, localsep, sepchar, JctDataAppNum, error_number)
        GetIntegerData(DataString, localsep, sepchar, JctDataVersion, error_number)
        GetStringData(DataString, localsep, sepchar, mvarName, error_number, True)

        ' For non-temporary objects the connection list is rebuilt from scratch out of the saved
        ' pipe numbers.
        If ThisIsATempObj = False Then
            Call RemoveAllPipes()
        ElseIf Not mvarInternalType Is Nothing Then
            ' RemoveAllPipes is causing the count of connected pipes to be updated in the original
            ' object data which is referenced as the Internal Type. So even though we're just parsing
            ' the data and creating a temp object, the internal type data is getting side effected
            ' in such a way as to corrupt it. So instead, we'll just create a new AddPipe method which
            ' is essentially a mirror of RemoveAllPipes except for the part which resets NUMJCTTYPEPIPES
            Call Me.AddPipe(0, 0, True)
            ' This is reset after the pipes are cleared so that a temporary object starts from
            ' zero connected pipes in the type data. With no pipes saved, it stays 0.
            mvarInternalType.NumJctTypePipes = 0
        End If

        'Get the connected pipes
        '-----------------------------------------------------------------------------------
        GetIntegerData(DataString, localsep, sepchar, NumPipes, error_number)
        ' The list is 1-based, so index 0 is unused.
        ReDim OrigPipeNumList(NumPipes)
        For j = 1 To NumPipes
            GetIntegerData(DataString, localsep, sepchar, PipeVal, error_number)
            OrigPipeNumList(j) = PipeVal
            If ThisIsATempObj = False Then
                k = AddPipe(PipeVal, 0, False)
            Else
                Call AddPipe(PipeVal, 0, True)
                ' Each pass sets the count to the full saved total rather than incrementing it.
                If Not mvarInternalType Is Nothing Then mvarInternalType.NumJctTypePipes = NumPipes
            End If
        Next j

        ' Get position values
        '-----------------------------------------------------------------------------------

        GetSingleData(DataString, localsep, sepchar, loadsng, error_number)
        GetSingleData(DataString, localsep, sepchar, loadsng2, error_number)

        ' Get image size
        GetSingleData(DataString, localsep, sepchar, loadsng3, error_number)

        If (OrigFileAppNum = GlobalMod.appNumbers.appNumberArrow) And (OrigFileVer = 2) Then
            ' Arrow 2 stored 1.0x as 1. Remapping it to -1 means the Case below (getvar is true
            ' for these files) keeps it as -1 through ProcessOK instead of treating it as an old
            ' index.
            If loadsng3 = 1 Then loadsng3 = -1 'new convention with size as 1.5x, 1.25x, etc.; old convention was -1=1.5x, 0=1.25x, 1=1.0x, etc.
        End If

        If getvar Then
            ' This converts old size indexes to percentages: 0 gives 100, 1 gives 75, 2 gives 50,
            ' 3 gives 25, 4 gives 200, 5 gives 150, and anything larger gives 100. Values below
            ' -0.5 jump past the conversion and are kept unchanged.
            Select Case loadsng3
                Case Is < -0.5
                    'note: for some junctions only (not all), 1.5x < 1.25x < 1.0x in this older scheme...in later versions
                    '          these sizes are now 1.5x > 1.25 > 1.0x (same as other equipment)
                    GoTo ProcessOK
                Case Is < 0.5 : loadsng3 = 100
                Case Is < 1.5 : loadsng3 = 75
                Case Is < 2.5 : loadsng3 = 50
                Case Is < 3.5 : loadsng3 = 25
                Case Is < 4.5 : loadsng3 = 200
                Case Is < 5.5 : loadsng3 = 150
                Case Else : loadsng3 = 100
            End Select
        End If
ProcessOK:

        ' When loading from a file (OrigFileVer > 0), a temporary object has its flag cleared so
        ' the ImageSize setter runs as it does for a non-temporary object. The flag is restored
        ' straight afterwards.
        If ThisIsATempObj = True And OrigFileVer > 0 Then
            ThisIsATempObj = False
			ImageSize = loadsng3
            ThisIsATempObj = True
        Else
            ImageSize = loadsng3
		End If

        GetIntegerData(DataString, localsep, sepchar, IconRotation, error_number)
        GetIntegerData(DataString, localsep, sepchar, IconIndex, error_number)

        ' If the kept type differs from the saved one, the saved icon may not belong to this type,
        ' so the type's default icon is used with no rotation.
        If JctType <> OrigJctType And OrigJctType > 0 Then
            'in this case set graphic icon to default for newly assigned JctType
            IconIndex = ToolboxData(JctType).UserDefaultIcon
            IconRotation = 0
        End If

        ' Older files used a different icon for type 21, so it is reset to the application
        ' default.
        If ((OrigFileAppNum = GlobalMod.appNumbers.appNumberFathom) And (OrigFileVer <= 5)) _
        Or ((OrigFileAppNum = GlobalMod.appNumbers.appNumberArrow) And (OrigFileVer <= 3)) Then
            'note: changed the Fathom Gas Junction icon (used for Gas Junction and Biphase Separator Drum) 
            '  from #20 (now used for Biphase Mixing Tee) to #21 for version 6 of Fathom 6...for version 6/4 of Arrow
            If JctType = 21 Then IconIndex = ToolboxData(21).RENVEVIADefaultIcon
        End If

        GetBooleanData(DataString, localsep, sepchar, Defined, error_number)
        GetBooleanData(DataString, localsep, sepchar, Locked, error_number)

        'Get elevation
        '-----------------------------------------------------------------------------------
        If OrigFileAppNum = GlobalMod.appNumbers.appNumberArrow And OrigFileVer <= 2 Then 'version 2.x
            GetSingleData(DataString, localsep, sepchar, loadsng5, error_number)
            loadsng6 = loadsng5

            GetStringData(DataString, localsep, sepchar, loadstring, error_number, True)

            SecondElevationUsed = 0
        Else
            GetSingleData(DataString, localsep, sepchar, loadsng5, error_number)
            GetSingleData(DataString, localsep, sepchar, loadsng6, error_number)
            GetStringData(DataString, localsep, sepchar, loadstring, error_number, True)
            GetIntegerData(DataString, localsep, sepchar, SecondElevationUsed, error_number)
        End If
        ElevationUnits = loadstring
        Elevation = loadsng5
        ' A value of 1E30 or more marks an unset outlet elevation and is stored as 0.
        If loadsng6 >= 1.0E+30 Then loadsng6 = 0
        ElevationOut = loadsng6

        'Get actual x, y, and z coordinates
        '----------------------------------------------------------------------------------
        GetSingleData(DataString, localsep, sepchar, XActual, error_number)
        GetSingleData(DataString, localsep, sepchar, YActual, error_number)
        GetSingleData(DataString, localsep, sepchar, ZActual, error_number)
        GetStringData(DataString, localsep, sepchar, ActualXYZUnits, error_number, True)

        'Get connecting pipe extrapolation factor
        '-----------------------------------------------------------------------------------
        GetSingleData(DataString, localsep, sepchar, DesignFactor, error_number)

        'Get junction Initial Conditions
        '-----------------------------------------------------------------------------------
        GetIntegerData(DataString, localsep, sepchar, loadint, error_number)
        InitialPressureType = loadint

        GetDoubleData(DataString, localsep, sepchar, loaddbl, error_number)
        InitialPressure = loaddbl
        GetStringData(DataString, localsep, sepchar, loadstring, error_number, True)
        InitialPressureUnits = loadstring

        GetDoubleData(DataString, localsep, sepchar, loaddbl, error_number)
        InitialTemperature = loaddbl
        GetStringData(DataString, localsep, sepchar, loadstring, error_number, True)
        InitialTemperatureUnits = loadstring

        GetIntegerData(DataString, localsep, sepchar, NumInitialConcentrations, error_number)

        'Get the custom name
        '------------------------------------------------------------------------------------
        GetStringData(DataString, localsep, sepchar, CustomName, error_number, True)
        ' Names are passed through AddFluidComma because they are stored in a different form in
        ' the file.
        Me.CustomName = CommonStrings.AddFluidComma(CustomName, True)

        'Get the raw data file name
        '------------------------------------------------------------------------------------
        GetStringData(DataString, localsep, sepchar, RawDataFileName, error_number, True)

        'Get the processing flags
        '------------------------------------------------------------------------------------
        GetIntegerData(DataString, localsep, sepchar, loadint, error_number)
        ' When the type has changed, a special condition of -1 is kept and any other value is
        ' reset to 0.
        If JctType <> OrigJctType And OrigJctType > 0 Then
            'if comparing on a junction, reset special condition if jcttype is different because it might not be possible
            If loadint <> -1 Then loadint = 0
        End If
        SpecialCondition = loadint
        GetIntegerData(DataString, localsep, sepchar, loadint, error_number)
        ModelStatus = loadint
        GetStringData(DataString, localsep, sepchar, JctClosedBy, error_number, True)
        ' The stored text "None" means the junction is not closed by anything and is kept as an
        ' empty string.
        JctClosedBy = IIf(JctClosedBy = "None", "", JctClosedBy)

        GetIntegerData(DataString, localsep, sepchar, WorkspaceID, error_number)

        'Get Label location
        '-----------------------------------------------------------------------------------
        GetSingleData(DataString, localsep, sepchar, loadsng4, error_number)
        GetSingleData(DataString, localsep, sepchar, loadsng5, error_number)
        ' Old files stored label positions in twips, and these are converted to pixels. At 96 DPI,
        ' 1500 twips is 100 px.
        If getvar = True Then
            LabelX = VB6.TwipsToPixelsX(loadsng4)
            LabelY = VB6.TwipsToPixelsY(loadsng5)
        Else
            LabelX = loadsng4
            LabelY = loadsng5
        End If

        'Get Value/Report label location
        '-----------------------------------------------------------------------------------
        GetSingleData(DataString, localsep, sepchar, loadsng4, error_number)
        GetSingleData(DataString, localsep, sepchar, loadsng5, error_number)
        If getvar = True Then
            ' -999999 and its negative multiples mark an unset position. Such values are kept as
            ' they are and not converted, so -1999998 stays -1999998.
            If loadsng4 > -999999.0# Then 'if loadsng4 = -999999 then not set (all values must be negative and "n" times this (-999999) value)
                VRLabelX = VB6.TwipsToPixelsX(loadsng4)
            Else
                VRLabelX = loadsng4
            End If
            If loadsng5 > -999999.0# Then
                VRLabelY = VB6.TwipsToPixelsY(loadsng5)
            Else
                VRLabelY = loadsng5
            End If
        Else
            VRLabelX = loadsng4
            VRLabelY = loadsng5
        End If

        'Get Name Label display status
        '-----------------------------------------------------------------------------------
        GetIntegerData(DataString, localsep, sepchar, ShowNameNum, error_number)

        'Get Density and Flowrate Label display status
        '-----------------------------------------------------------------------------------
        GetIntegerData(DataString, localsep, sepchar, loadint, error_number)

        'Get Show in Model and Data and Show in Output status
        '-----------------------------------------------------------------------------------
        GetIntegerData(DataString, localsep, sepchar, ShowInModelData, error_number)
        GetIntegerData(DataString, localsep, sepchar, ShowInOutput, error_number)
        GetIntegerData(DataString, localsep, sepchar, ShowOnVR, error_number)

        'Get Notes
        '-----------------------------------------------------------------------------------
        GetIntegerData(DataString, localsep, sepchar, loadint, error_number)
        ' Notes are stored with their length first because the text can contain separators. For
        ' example, a length of 5 takes five characters from localsep and then moves localsep on by
        ' 6 to skip the trailing separator. A zero length or a length that runs past the string
        ' skips only one separator.
        If loadint > 0 And (localsep + loadint - 1) <= Len(DataString) Then
            Notes = Mid(DataString, localsep, loadint)
            localsep = localsep + loadint + 1
        Else
            localsep += 1
        End If

        'Get WS label information.
        '-----------------------------------------------------------------------------------
        GetIntegerData(DataString, localsep, sepchar, getlng, error_number)
        ' Files without label blocks, or Arrow 2.x files, hold four plain integers here instead.
        ' They are read only to stay aligned, then the tag is set to -999 so the loop is skipped,
        ' and error_number is cleared.
        If error_number <> 0 Or (OrigFileAppNum = GlobalMod.appNumbers.appNumberArrow And OrigFileVer <= 2) Then
            ' apparently data file was not created with label data so set variables to "not defined" values
            getlng = -999
            GetIntegerData(DataString, localsep, sepchar, loadint, error_number)
            GetIntegerData(DataString, localsep, sepchar, loadint, error_number)
            GetIntegerData(DataString, localsep, sepchar, loadint, error_number)
            GetIntegerData(DataString, localsep, sepchar, loadint, error_number)
            error_number = 0
        End If
        ' Each optional block begins with an integer tag (1 to 5), and the loop stops on tag -999
        ' or on a read error. An unknown tag consumes only the tag itself, so whatever follows it
        ' is read as the next tag.
        Do Until (getlng = -999)
            Select Case getlng
                Case 1
                    GetBooleanData(DataString, localsep, sepchar, WSLabelDefaultLocation, error_number)
                    GetStringData(DataString, localsep, sepchar, WSLabelFontname, error_number, True)
                    GetSingleData(DataString, localsep, sepchar, WSLabelFontSize, error_number)
                    GetIntegerData(DataString, localsep, sepchar, WSLabelFontBold, error_number)
                    GetIntegerData(DataString, localsep, sepchar, WSLabelFontItalic, error_number)

                    ' An empty or numeric font name means no font was saved, so all font fields
                    ' fall back to their defaults of "" or -1.
                    If CommonStrings.EmptyString(WSLabelFontname) Or IsNumeric(WSLabelFontname) Then
                        WSLabelFontname = ""
                        WSLabelFontSize = -1
                        WSLabelFontBold = -1
                        WSLabelFontItalic = -1
                    End If

                    ' getlng is reused for the colour. That is harmless because the next tag
                    ' overwrites it at the end of the loop. A stored value of 0 or less is treated
                    ' as no colour, and so is any colour in an old-format file.
                    GetLongData(DataString, localsep, sepchar, getlng, error_number)
                    If getvar Then
                        WSLabelColor = Color.Empty
                    ElseIf getlng <= 0 Then
                        WSLabelColor = Color.Empty
                    Else
                        WSLabelColor = System.Drawing.ColorTranslator.FromOle(getlng)
                    End If

                Case 2
                    GetIntegerData(DataString, localsep, sepchar, KbaseComponentType, error_number)
                Case 3
                    ' for version 7 and later, loadint represents count of fixed cost databases; for version 6.5 and earlier,
                    ' these are "file numbers" which can't be easily converted now so just use database #1=hydrauliccosts.mdb
                    ' and #2=micropaincosts.mdb; then loadint2 represents count of costmult databases
                    Call ClearAllCostDBs(False)

                    loadint = 0
                    GetIntegerData(DataString, localsep, sepchar, loadint, error_number)
                    If loadint > 0 Then
                        For k = 1 To loadint
                            costdbname = ""
                            GetStringData(DataString, localsep, sepchar, costdbname, error_number, True)
                            If Len(costdbname) > 0 Then
                                costdbname = CommonStrings.AddFluidComma(costdbname, True)
                                Call AddCostDB(costdbname, False)
                            End If
                        Next
                    End If

                    ' Type 17 has a second, primary list of cost databases, which is stored
                    ' immediately after the first list.
                    If JctType = 17 Then 'for machine shop, need to initially set hydrauliccosts.mdb cost db as primary
                        Call ClearAllCostDBs(True)

                        loadint = 0
                        GetIntegerData(DataString, localsep, sepchar, loadint, error_number)
                        If loadint > 0 Then
                            For k = 1 To loadint
                                costdbname = ""
                                GetStringData(DataString, localsep, sepchar, costdbname, error_number, True)
                                If Len(costdbname) > 0 Then
                                    costdbname = CommonStrings.AddFluidComma(costdbname, True)
                                    Call AddCostDB(costdbname, True)
                                End If
                            Next
                        End If
                    End If

                    loadint = 0
                    GetIntegerData(DataString, localsep, sepchar, loadint, error_number)
                    If loadint > 0 Then
                        ' The units string is present only when at least one multiplier follows.
                        costdbname = ""
                        GetStringData(DataString, localsep, sepchar, costdbname, error_number, True)
                        If Len(costdbname) > 0 Then
                            mvarCostMultUnits = Trim(costdbname)
                        End If
                        For k = 1 To loadint
                            GetLongData(DataString, localsep, sepchar, NumCostPipes, error_number)
                            GetSingleData(DataString, localsep, sepchar, loadsng5, error_number)
                            j = 0
                            ' NumPipes is no longer needed after the pipe list is read, so it is
                            ' reused here as a search index. A multiplier type that is already
                            ' present is overwritten, and a new one extends the 1-based arrays by
                            ' one.
                            For NumPipes = 1 To mvarNumCostMults
                                If mvarCostMultType(NumPipes) = NumCostPipes Then
                                    j = NumPipes
                                    Exit For
                                End If
                            Next NumPipes
                            If j = 0 Then
                                mvarNumCostMults += 1
                                ReDim Preserve mvarCostMultType(mvarNumCostMults)
                                ReDim Preserve mvarCostMultValue(mvarNumCostMults)
                                j = mvarNumCostMults
                            End If
                            mvarCostMultType(j) = NumCostPipes
                            mvarCostMultValue(j) = loadsng5
                        Next
                    End If

                    loadint = 0
                    GetIntegerData(DataString, localsep, sepchar, loadint, error_number)
                    If loadint > 0 Then
                        For k = 1 To loadint
                            GetLongData(DataString, localsep, sepchar, NumFixedCost, error_number)
                            GetStringData(DataString, localsep, sepchar, costdbname, error_number, True)
                            j = 0
                            ' This is the same upsert as for cost multipliers. A duplicate group
                            ' type keeps a single entry and the last name read wins.
                            For NumPipes = 1 To mvarNumMaxCostGps
                                If mvarMaxCostGroupType(NumPipes) = NumFixedCost Then
                                    j = NumPipes
                                    Exit For
                                End If
                            Next NumPipes
                            If j = 0 Then
                                mvarNumMaxCostGps += 1
                                ReDim Preserve mvarMaxCostGroupType(mvarNumMaxCostGps)
                                ReDim Preserve mvarMaxCostGroupName(mvarNumMaxCostGps)
                                j = mvarNumMaxCostGps
                            End If
                            mvarMaxCostGroupType(j) = NumFixedCost
                            mvarMaxCostGroupName(j) = CommonStrings.AddFluidComma(costdbname, True)
                        Next k
                    End If

                    GetIntegerData(DataString, localsep, sepchar, NumService, error_number)
                    GetStringData(DataString, localsep, sepchar, ServiceUnits, error_number, True)
                    GetSingleData(DataString, localsep, sepchar, ServiceStart, error_number)
                    GetSingleData(DataString, localsep, sepchar, ServiceEnd, error_number)

                Case 4
                    Call GetIntegerData(DataString, localsep, sepchar, TransientOutput, error_number)
                    ' Transient output is switched off for junction types that cannot write
                    ' transient data.
                    If TransientOutput Then
                        If JctSupportsTransientDataInOutfile() = False Then TransientOutput = 0
                    End If
                Case 5
                    'Get design alert data
                    '------------------------------------------------------------------------------------
                    Call GetIntegerData(DataString, localsep, sepchar, loadint, error_number)
                    ' Alerts are cleared first, and each saved record holds three integers. All
                    ' three must be read to keep later fields aligned.
                    Call ClearAllDesignAlerts()
                    For j = 1 To loadint
                        Call GetIntegerData(DataString, localsep, sepchar, loadint2, error_number)
                        Call GetIntegerData(DataString, localsep, sepchar, loadint3, error_number)
                        Call GetIntegerData(DataString, localsep, sepchar, loadint4, error_number)
                        Call AddDesignAlert(loadint2, loadint3, loadint4)
                    Next j
                Case Else
                    ' not defined here
            End Select

            ' A failed tag read ends the loop, which allows the file to stop after any block.
            GetIntegerData(DataString, localsep, sepchar, getlng, error_number)
            If error_number <> 0 Then getlng = -999
        Loop

        'Get specific fluid type status data (if applicable): indicates junction has specific type data after the common type data
        '----------------------------------------------------------------------------------------------------------------------------------------
        If CommonJctDataOnly = False Then

            ' When the junction type has changed, only types 1 and 20 are handled. For any other
            ' type the type-specific data is not read at all.
            If JctType <> OrigJctType And OrigJctType > 0 Then
                Select Case JctType
                    Case 1 'connector
                        'no type-specific data
                    Case 20
                        'handle case in which JctTypeID is not equal to original JctTypeID but both JctTypeIDs are assigned to the
                        ' same data origin junction object (so, not a case in which the JctTypeIDs are for completely different
                        ' objects/data origins as in the Connector and Gen. Component Junctions)
                        JGenComp.ParseAndConvertJctTypeData(DataString, localsep, sepchar, False, JctDataVersion, error_number, OrigFileAppNum, OrigFileVer, OrigJctType)
                End Select
            Else
                ' The type object reads its own data starting from the current position.
                Call mvarInternalType.ParseJctTypeData(DataString, localsep, sepchar, False, JctDataVersion, error_number, OrigFileAppNum, OrigFileVer)
                'check if number of connected pipes for this element (if previously loaded) has been changed. 
                'If so, then order of pipes referenced previously may no longer be the same as in the current
                'list of connected pipes, so the previously loaded values may need to be reordered. It may
                'also be the case that there are now extra connected pipes in the list but the JctType
                'may not be able to handle them.
                If mvarInternalType.JctHasPipeValues And ThisIsATempObj = False Then
                    'note that both lists (the original pipe number list, and the current pipe number list) should
                    ' be in ascending order of pipe numbers
                    loadbool = False
                    ' Both pipe lists are in ascending pipe-number order. Any position that
                    ' differs means the type-specific per-pipe values were saved in a different
                    ' order and have to be remapped to the current connection list.
                    For k = 1 To NumberOfPipes
                        If OrigPipeNumList(k) <> mvarPipeNumber(k) Then
                            'pipe at this index is different/out of order in
                            ' relation to current list of connected pipes
                            loadbool = True
                            Exit For
                        End If
                    Next k

                    'need to reassign values to new order of connected pipes; if there are extra
                    ' connected pipes in the list (beyond the original number in the original data
                    ' file), values will be not be initialized
                    If loadbool = True Then
                        ' Pipes beyond the saved count are left uninitialised by the reorder.
                        Call mvarInternalType.ReorderPipeValues(OrigPipeNumList, NumberOfPipes)
                    End If
                End If
            End If

            ' After parsing, the junction is stamped with the current application and type
            ' version, so any later save uses the current format rather than the file's.
            JctDataAppNum = GetAppNumber("")
            JctDataVersion = mvarInternalType.JctTypeVerNum

            If mvarInternalType.JctHasCostData Then
                If IsAutomatedSizingUsedAny() Or ((OrigFileAppNum = GlobalMod.appNumbers.appNumberMercury) And (OrigFileVer <= 7)) Or ((OrigFileAppNum = GlobalMod.appNumbers.appNumberTitan) And (OrigFileVer <= 4)) Then
                    ' "All Cost Databases" is added as the %ALL% marker. A specific database
                    ' replaces an existing %ALL% entry in the first slot.
                    If mvarInternalType.JctCostDBDesc = "All Cost Databases" Then
                        'in earlier app versions, was stored as "All Fluid Databases"
                        Call AddCostDB("%ALL%", False)
                        If JctType = 17 Then Call AddCostDB("%ALL%", True)
                    ElseIf mvarInternalType.JctCostDBDesc <> "NA" Then
                        If Len(mvarInternalType.JctCostDBDesc) > 0 Then
                            If mvarNumCostDBsUsed > 0 Then
                                If mvarCostDBDesc(1) = "%ALL%" Then
                                    Call RemoveCostDB("%ALL%", False)
                                    If JctType = 17 Then Call RemoveCostDB("%ALL%", True)
                                End If
                            End If
                            Call AddCostDB(mvarInternalType.JctCostDBDesc, False)
                            If JctType = 17 Then
                                Call AddCostDB(mvarInternalType.JctCostDBDesc, True)
                            End If
                        End If
                    End If
                Else
                    'if don't want cost data initialized, set cost optimization flags to appropriate level
                    If mvarInternalType.OptimizeFlag > GlobalMod.optlevelEnum.optlevelNone Then
                        ' Without cost initialisation, any optimisation level above none is
                        ' lowered to report-only.
                        mvarInternalType.OptimizeFlag = GlobalMod.optlevelEnum.optlevelCostReportOnly
                    End If
                End If
                ' The description is set to "NA" once it has been applied, so the cost database it
                ' names is added at most once.
                mvarInternalType.JctCostDBDesc = "NA"
            End If
        End If

        LoadFlag = False

        'Now that we have the key field values, update the Junction Tag Index Map in the Component Data Manager.
        '------------------------------------------------------------------------------------------------------------
        If Not ThisIsATempObj Then COMPDATA.JctTagRegister.UpdateTagIndexMap(mvarNumber, mvarJctIndex)

        'Set the center properties to the new values
        '------------------------------------------------------------------------------------
        If getvar Then
            ' Old files stored the icon's top-left corner in twips, so the centre is that corner
            ' plus half the image size. At 96 DPI, 1500 twips is 100 px, so a 32 px wide image
            ' gives CenterX = 116. ImageSize is already set by this point.
            CenterX = VB6.TwipsToPixelsX(loadsng) + GoJunction.Image.Image.Size.Width / 2.0#
            CenterY = VB6.TwipsToPixelsY(loadsng2) + GoJunction.Image.Image.Size.Height / 2.0#

            ' For old files the Value/Report label was stored relative to the junction's top-left
            ' corner, so it is shifted to absolute here. This has to come after the centre is set.
            VRLabelX = GoJunction.Left + VRLabelX
            VRLabelY = GoJunction.Top + VRLabelY

        Else
            CenterX = loadsng
            CenterY = loadsng2
        End If

        Exit Sub

ParseData_ErrorHandler:
        ' This handler is installed only when DebugOpt is set and EXE_Mode is on. After the
        ' message, Resume Next carries on parsing with the data read so far.
        Call MsgBox(Err.Description)
        Resume Next

    End Sub

End Class
