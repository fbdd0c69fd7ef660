Option Compare Text
Option Strict Off
Option Explicit On

Imports Northwoods.Go

Partial Module WORKMOD
    
    Public Sub ClearAppObjects()
        Dim PipeIndex As Integer

        ' The first branch needs PathObj still allocated with at least 18 elements (0 to 17);
        ' indexing a released array throws, and there is no error handler here.
        If AllJctTypeObj Is Nothing Then
            'clears the PathObj only (otherwise, general data AND graph windows
            'must be closed)
            For PipeIndex = 17 To 0 Step -1
                GlobalMod.PathObj(PipeIndex) = Nothing
            Next
            GlobalMod.PathObj = Nothing
        Else
            ' AllJctTypeObj is cleared first, so a later call takes the PathObj-only branch.
            AllJctTypeObj = Nothing
            GeneralPipeDataObj = Nothing
            For PipeIndex = NumberOfPipeMaterials To 1 Step -1
                PipeMaterialList(PipeIndex) = Nothing
            Next
            PipeMaterialList = Nothing
            'IMPORTANT:  This code is similar to EditGeneralPipeData in UserDataForm
            For PipeIndex = NumDatabases To 1 Step -1
                DatabaseObj(PipeIndex) = Nothing
            Next
            DatabaseObj = Nothing
            ' The fixed upper bounds must match the sizes these arrays were created with; a
            ' smaller array would throw. Index 0 is not cleared in these 1-based lists before the
            ' array itself is released.
            For PipeIndex = 167 To 1 Step -1
                PipeOutputParams(PipeIndex) = Nothing
            Next PipeIndex
            PipeOutputParams = Nothing
            For PipeIndex = 66 To 1 Step -1
                JctOutputParams(PipeIndex) = Nothing
            Next PipeIndex
            JctOutputParams = Nothing
            For PipeIndex = 46 To 1 Step -1
                PumpSumOutputParams(PipeIndex) = Nothing
            Next PipeIndex
            PumpSumOutputParams = Nothing
            For PipeIndex = 24 To 1 Step -1
                ValveSumOutputParams(PipeIndex) = Nothing
            Next PipeIndex
            ValveSumOutputParams = Nothing
            For PipeIndex = 22 To 1 Step -1
                HexSumOutputParams(PipeIndex) = Nothing
            Next PipeIndex
            HexSumOutputParams = Nothing
            For PipeIndex = 14 To 1 Step -1
                TankSumOutputParams(PipeIndex) = Nothing
            Next PipeIndex
            TankSumOutputParams = Nothing
            For PipeIndex = 23 To 1 Step -1
                CostReportOutputParams(PipeIndex) = Nothing
            Next PipeIndex
            CostReportOutputParams = Nothing
            For PipeIndex = 40 To 0 Step -1
                UnitFamily(PipeIndex) = Nothing
            Next PipeIndex
            UnitFamily = Nothing
            For PipeIndex = 17 To 0 Step -1
                GlobalMod.PathObj(PipeIndex) = Nothing
            Next PipeIndex
            GlobalMod.PathObj = Nothing
            LanguageObj = Nothing
            ConductivityObj = Nothing
            StringObj = Nothing
            TransOutFile = Nothing
        End If
    End Sub
    Public Sub ClearScenarioObjects()
        Dim PipeIndex As Integer

        ' In EXE_Mode a failing step is skipped and the reset continues.
        If GlobalMod.EXE_Mode Then On Error Resume Next
        FORMWorkspace.UndoFlag = editEnum.EditNone
        Dim DummyFlag As Boolean = False
        ' Runs while the pipes still exist, so their Selected flags are cleared and the selection
        ' is saved before PipeObj is emptied.
        NoItemsSelected(DummyFlag)
        UnloadWrkspc()
        For PipeIndex = 1 To GlobalMod.MaxPipeIndex
            GlobalMod.PipeObj(PipeIndex) = Nothing
        Next PipeIndex
        ' Leaves slots 0 and 1, both Nothing; with MaxPipeIndex 0, loops from 1 To MaxPipeIndex do
        ' nothing.
        ReDim GlobalMod.PipeObj(1)
        GlobalMod.MaxPipeIndex = 0
        DestroyAllJctObjs()
        ' Reallocates the per-type counts as 30 zeroed entries, 0 to 29.
        ReDim NumberOfComponentTypes(29)
        ' The tag registers may not exist yet, for example before any project has loaded.
        If Not PipeTagRegister Is Nothing Then
            PipeTagRegister.ClearTagIndexMap()
        End If
        If Not JctTagRegister Is Nothing Then
            JctTagRegister.ClearTagIndexMap()
        End If
        ClearSolverLegObjs()
        ClearSolverLoopObjs()
        FORMWorkspace.BackgroundPicturePath = ""
    End Sub
    Public Sub EditAnnotation(ByRef ActiveFormIndex As Integer, ByRef AnnotationIndex As Integer)
   
    End Sub
    Public Sub InitializeProjectObjects()
        'Sets the default values in the FORMWorkspace,
        'units,the workspace menu, if the language DLL has changed.
        Dim PipeConnect As Integer

        ' The startup trace lines here write only when GeneralDebugFlag is the startup value;
        ' otherwise they do nothing.
        If GlobalMod.GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Entered InitializeProjectObjects", 0, "", 1, 0, False)

        If GlobalMod.GeneralDebugFlag = gendebugEnum.gendebugStatup Then DbgWriteGlobalMemoryStatus(False)
        FORMWorkspace.UndoFlag = editEnum.EditNone

        FORMWorkspace.DiagramWS.RENVEVIAClear()
        PrinterMod.PrintPageConfigsInitialize(True)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default 'reset mouse pointer
        ToolboxLabelStyle = TOOLBOXLabelStyleType.TOOLBOXstyleAbbrev
        ' A reset project starts as saved, with no previous pipe tag and no link colouring.
        ModelSavedFlag = True
        PreviousPipeTag = 0
        WorkspaceChangeFlag = True
        WorkspacePipeLinkColorMode = AnnotColorMode.colormodeNone
        'create the database object BEFORE loading units default values
        '  and project preference defaults.
        SetStaticDatabases()
        SetPipeMaterialDBConnect(PipeConnect)
        CUSTOM.ReadCustomFluids()
        LoadUnitPrefDefaults()
        LoadGraphPreferenceDefaults()
        If GlobalMod.GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling LoadParamPrefDefaults", 0, "", 1, 0, False)
        LoadParamPrefDefaults()
        If GlobalMod.GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling LoadMDDefaults", 0, "", 1, 0, False)
        LoadMDDefaults()
        If GlobalMod.GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling LoadToolboxPrefDefaults", 0, "", 1, 0, False)
        LoadToolboxPrefDefaults(System.Drawing.Color.Empty)
        If GlobalMod.GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling LoadWorkspacePrefDefaults", 0, "", 1, 0, False)
        LoadWorkspacePrefDefaults()
        If GlobalMod.GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling RemoveAllCustomUnits", 0, "", 1, 0, False)
        RemoveAllCustomUnits()

        If GlobalMod.EXE_Mode Then
            If GlobalMod.GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("PrintFontName=" & PrintFontName, 0, "", 1, 0, False)
            If Len(PrintFontName) = 0 Then
                If GlobalMod.GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Resetting PrintFontName", 0, "", 1, 0, False)
                If GlobalMod.GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Done Resetting PrintFontName", 0, "", 1, 0, False)
            End If
            ' A zero print font size defaults to 8.
            If GlobalMod.PrintFontSize = 0 Then GlobalMod.PrintFontSize = 8
            If GlobalMod.GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Done with PrintFontName, Err=" & Err.Number & "  " & Err.Description, 0, "", 1, 0, False)
        End If
        If GlobalMod.GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling Read_INI_File(1)", 0, "", 1, 0, False)
        Read_INI_File(1)

        If GlobalMod.GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling UpdateLanguage", 0, "", 1, 0, False)
        LanguageObj.UpdateLanguage(True)
        If GlobalMod.GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling RebuildIndexes", 0, "", 1, 0, False)
        RebuildIndexes()
        If GlobalMod.GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling Set ScenarioMgr", 0, "", 1, 0, False)
        ' New instances replace the old managers, so earlier scenarios, raw data and graph sets
        ' are dropped.
        ScenarioMgr = New CScenarioManager
        If GlobalMod.GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling Set RawDataManager", 0, "", 1, 0, False)
        RawDataManager = New CRawDataManager
        AddLossMgr = New CAddLossMgr
        If GlobalMod.GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling Set GraphSetObj", 0, "", 1, 0, False)
        GraphSetObj = New CGraphSet
        'Move from the Edit_Data_Input_Open_Workspace to InitializeProjImgWin
        '  so the preferences will be reset at each file open.
        If GlobalMod.GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling TB_VIEW_SHOWOBJECTSTATUS)", 0, "", 1, 0, False)
        FORMMenus.tb_View_ShowObjectStatus.Pressed = False
        ' The status menu check mirrors the toolbar button, so both start off.
        FORMMenus.tb_Workspace_status.Checked = FORMMenus.tb_View_ShowObjectStatus.Pressed
        '  MUST be done BEFORE RedrawWorkspace which will toggle the display from the
        '  project load.
        If GlobalMod.GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling CheckList_Status(checkListDefinePipesJcts)", 0, "", 1, 0, False)
        GlobalMod.FORMMDI(FORMNAMESENUM.formCheckListIDX) = False
        If GlobalMod.GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling UpdateEditMenus", 0, "", 1, 0, False)
        UpdateEditMenus()

        If GlobalMod.GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Setting SystemData", 0, "", 1, 0, False)
        '  update linked property forms
        SystemData.Density = 0 'Sysprop form
        SystemData.DensityUnits = "None"
        SystemData.Viscosity = 0 'Sysprop form
        SystemData.ViscosityUnits = "None"
        SystemData.VaporPressure = 0 'Sysprop form
        SystemData.VaporPressureUnits = "None"
        SystemData.Temperature = 0 'Sysprop form
        SystemData.TemperatureUnits = "None"
        SystemData.VariableProperties = 0 'Sysprop form
        SystemData.ConstantDensity = 0 'Sysprop form
        SystemData.ChempakPhase = 0 'Sysprop form

        If GlobalMod.GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Leaving InitializeProjectObjects", 0, "", 1, 0, False)
    End Sub
    Public Function IsAChempakFluidUsed(ByRef LocalUDT As SystemProperties) As Boolean
        '------------------------------------------------
        'Checks if any of the fluids defined in the local UDT is
        '  a chempak fluid.
        '------------------------------------------------
        Dim Idx1 As Integer

        If GlobalMod.EXE_Mode Then On Error Resume Next

        ' Returns False when there are no project fluids. Otherwise it stops at the first built-in
        ' or predefined fluid; indices run from 1 to NumberOfProjectFluids.
        IsAChempakFluidUsed = False

        For Idx1 = 1 To LocalUDT.NumberOfProjectFluids
            With LocalUDT.ProjectFluid(Idx1)
                If .FluidType = FLUIDTYPEEnum.FluidTypeBuiltIn OrElse .FluidType = FLUIDTYPEEnum.fluidtypePredefined Then
                    IsAChempakFluidUsed = True
                    Exit Function
                End If
            End With
        Next Idx1
    End Function
    Public Sub LoadAndSetupJctIcon(ByRef JctIndex As Integer, ByVal WrkSpace As RENVEVIADiagram, ByVal DisaplayMessages As Boolean, Optional ByRef UseImageIndex As Integer = 0)
        '------------------------------------------------------------
        'Sets the workspace image (icon) for an existing junction.
        '------------------------------------------------------------
        Dim MaxImage As Integer
        Dim ImageIndex As Integer
        Dim WSLabelColor As System.Drawing.Color
        Dim IconIdx As Integer
        Dim IconRotate As System.Drawing.RotateFlipType

        ' A positive UseImageIndex is used as given. Otherwise the junction takes the next image
        ' number, MaxImageIndex + 1.
        If UseImageIndex > 0 Then
            MaxImage = UseImageIndex
        Else
            MaxImage = GlobalMod.MaxImageIndex + 1
        End If
        ' ImageIndex stays -1, which Option Strict Off converts to True in the If test below, so
        ' the icon branch runs.
        ImageIndex = -1
        Try
            WrkSpace.Document.Add(GlobalMod.JctObj(JctIndex).GoJunction)
            WrkSpace.Document.DefaultLayer.MoveAfter(Nothing, GlobalMod.JctObj(JctIndex).GoJunction)
            WrkSpace.Document.Add(GlobalMod.JctObj(JctIndex).GoJunction.AFTLabel)
            WrkSpace.Document.DefaultLayer.MoveAfter(Nothing, GlobalMod.JctObj(JctIndex).GoJunction.AFTLabel)
            ' Back-reference from the diagram node to the junction object it draws.
            GlobalMod.JctObj(JctIndex).GoJunction.AFTJunction = GlobalMod.JctObj(JctIndex)
            ' Holding Shift or Ctrl skips grid snapping and moving off other junctions, except
            ' while DoingProcessClipStr is set.
            If (My.Computer.Keyboard.ShiftKeyDown Or My.Computer.Keyboard.CtrlKeyDown) And Not DoingProcessClipStr Then
                'do nothing
            ElseIf FORMWorkspace.DiagramWS.GridSnapDrag = GoViewSnapStyle.After Or FORMWorkspace.DiagramWS.RENVEVIAPipeDrawStyle = RENVEVIADiagram.RENVEVIAPipeDrawStyleEnum.Isometric Then
                ' The junction is snapped first, then moved off any junction it now overlaps.
                GlobalMod.JctObj(JctIndex).GoJunction.AFTSnapToGrid(WrkSpace)
                MoveJunctionOffAJunction((GlobalMod.JctObj(JctIndex).GoJunction), WrkSpace, False)
            End If
        Catch ae As Exception
            ' Failures while adding to the diagram are only logged; the icon is still assigned
            ' below.
            WriteLog(ae)

        End Try
        If ImageIndex Then
            ' The counter advances only when no index was supplied. Example: MaxImageIndex 7 gives
            ' this junction 8 and leaves the counter at 8.
            If UseImageIndex = 0 Then GlobalMod.MaxImageIndex = GlobalMod.MaxImageIndex + 1
            GlobalMod.JctObj(JctIndex).ImageIndex = MaxImage
            WSLabelColor = GlobalMod.JctObj(JctIndex).WSLabelColor
            ' An empty colour, a negative rotation and a negative icon index each fall back to the
            ' toolbox default for the junction type.
            If WSLabelColor.IsEmpty Then WSLabelColor = ToolboxData(GlobalMod.JctObj(JctIndex).JctType).UserDefaultColor
            IconRotate = GlobalMod.JctObj(JctIndex).IconRotation
            If IconRotate < 0 Then IconRotate = ToolboxData(GlobalMod.JctObj(JctIndex).JctType).UserDefaultRotation
            IconIdx = GlobalMod.JctObj(JctIndex).IconIndex
            If IconIdx < 0 Then IconIdx = ToolboxData(GlobalMod.JctObj(JctIndex).JctType).UserDefaultIcon
            GlobalMod.JctObj(JctIndex).GoJunction.Image.Image = GetJunctionIcon(GlobalMod.JctObj(JctIndex).JctType, IconIdx, IconRotate, WSLabelColor, False)

        ElseIf GlobalMod.JctObj(JctIndex).ShowOnWorkspace = 5 Then
            'the following line is probably needed for hex complex crashes
            GlobalMod.JctObj(JctIndex).ImageIndex = 0
            ' A ShowOnWorkspace value of 5 is changed to 8 here.
            GlobalMod.JctObj(JctIndex).ShowOnWorkspace = 8
        Else
            GlobalMod.JctObj(JctIndex).ImageIndex = 0
        End If
    End Sub
    Private Sub MoveWorkspaceObjectsOnZoom(ByVal ScaleRatio As Single)
        ' Move all workspace objects so customized orientation is saved even if zoom is changed
        Dim ObjIndex As Integer
        'Move the JCTs
        For ObjIndex = 1 To MaxJctIndex

            'Move the JCT
            With JctObj(ObjIndex)
                ' Refreshes every junction label, then all pipe labels.
                .UpdateJctLabel(True)
            End With
        Next ObjIndex

        'Move the PIPE labels
        UpdateAllPipeLabels()
    End Sub
    Public Sub MovePipesAligned(ByRef LockFlag As Integer, ByRef AlignFlag As Integer, ByVal FarthestOnLeft As Single, ByVal FarthestOnRight As Single, ByVal FarthestOnTop As Single, ByVal FarthestOnBottom As Single)
        '-------------------------------------------------
        'Updates the selected pipes according with the align option.
        'Called by Edit_Align_XXXX_All pipes
        '   Align Flag = One of the XXXX_All constants.
        '   Lock flag is set to locked status (=ACTIVE_PIPE) if any pipes must be locked
        'AlignFlag = any of the alignment options
        'FarthestOnLeft,FarthestOnRight = left most and right most point on all the selected pipes
        'FarthestOnTop,FarthestOnBottom = top most and bottom most point on all the selected pipes
        '-------------------------------------------------
        Dim PipeSeq As Integer
        Dim PipeIndex As Integer
        Dim XDiff, YDiff As Single

        ' With a grid and snap-after-drag, each bound is pulled 0.1 inward, so the range shrinks
        ' by 0.2 in each direction.
        If GetGridSize() > 0 And FORMWorkspace.DiagramWS.GridSnapDrag = GoViewSnapStyle.After Then
            FarthestOnLeft = FarthestOnLeft + 0.1
            FarthestOnRight = FarthestOnRight - 0.1
            FarthestOnTop = FarthestOnTop + 0.1
            FarthestOnBottom = FarthestOnBottom - 0.1
        End If
        For PipeSeq = 1 To NumberSelectedPipes
            PipeIndex = SelectPipeArray(PipeSeq)
            With PipeObj(PipeIndex)
                ' Locked pipes are not moved; they only set LockFlag to True (-1 as an Integer)
                ' for the caller.
                If .Locked Then
                    LockFlag = True
                Else
                    ' XDiff and YDiff are signed, measured from PointEnd to the first vertex. Only
                    ' vertex 1 and the last vertex (NumVerticies) are moved below; interior
                    ' vertices keep their positions, and each pipe keeps its end-to-end span.
                    XDiff = .PointEnd.X - .Xwksp(1)
                    YDiff = .PointEnd.Y - .Ywksp(1)
                    ' AlignFlag values: 0 left, 1 horizontal centre, 2 right, 3 top, 4 vertical
                    ' centre, 5 bottom. Any other value moves nothing, but the label below is
                    ' still refreshed.
                    If AlignFlag = 0 Then
                        'Algin pipes left option:
                        'Set the leftmost point (on ALL pipes) to be the farthest on the left
                        'and the rightmost point on all selected pipes be XDiff
                        If XDiff > 0 Then
                            .Xwksp(1) = FarthestOnLeft
                            .Xwksp(.NumVerticies) = FarthestOnLeft + XDiff
                        Else
                            .Xwksp(.NumVerticies) = FarthestOnLeft
                            .Xwksp(1) = FarthestOnLeft - XDiff
                        End If
                    ElseIf AlignFlag = 1 Then
                        If XDiff > 0 Then
                            ' Centres the span on the midpoint of the two bounds. Example: left
                            ' 100, right 300, XDiff 40 puts the start at 180 and the end at 220,
                            ' both around 200.
                            .Xwksp(1) = (FarthestOnLeft + FarthestOnRight - XDiff) / 2
                            .Xwksp(.NumVerticies) = (FarthestOnLeft + FarthestOnRight + XDiff) / 2
                        Else
                            .Xwksp(.NumVerticies) = (FarthestOnLeft + FarthestOnRight + XDiff) / 2
                            .Xwksp(1) = (FarthestOnLeft + FarthestOnRight - XDiff) / 2
                        End If
                    ElseIf AlignFlag = 2 Then
                        'Algin pipes right option:
                        'Set the rightmost point (on ALL pipes) to be the farthest on the right
                        'and the leftmost point on all selected pipes be XDiff from the rightmost point
                        If XDiff > 0 Then
                            .Xwksp(.NumVerticies) = FarthestOnRight
                            .Xwksp(1) = FarthestOnRight - XDiff
                        Else
                            .Xwksp(1) = FarthestOnRight
                            .Xwksp(.NumVerticies) = FarthestOnRight + XDiff
                        End If
                    ElseIf AlignFlag = 3 Then
                        '-----------------------
                        'Code similar to above for aligning tops and bottoms
                        '-----------------------
                        If YDiff > 0 Then
                            .Ywksp(1) = FarthestOnTop
                            .Ywksp(.NumVerticies) = FarthestOnTop + YDiff
                        Else
                            .Ywksp(.NumVerticies) = FarthestOnTop
                            .Ywksp(1) = FarthestOnTop - YDiff
                        End If
                    ElseIf AlignFlag = 4 Then
                        If YDiff > 0 Then
                            .Ywksp(1) = (FarthestOnTop + FarthestOnBottom - YDiff) / 2
                            .Ywksp(.NumVerticies) = (FarthestOnTop + FarthestOnBottom + YDiff) / 2
                        Else
                            .Ywksp(.NumVerticies) = (FarthestOnTop + FarthestOnBottom + YDiff) / 2
                            .Ywksp(1) = (FarthestOnTop + FarthestOnBottom - YDiff) / 2
                        End If
                    ElseIf AlignFlag = 5 Then
                        If YDiff > 0 Then
                            .Ywksp(.NumVerticies) = FarthestOnBottom
                            .Ywksp(1) = FarthestOnBottom - YDiff
                        Else
                            .Ywksp(1) = FarthestOnBottom
                            .Ywksp(.NumVerticies) = FarthestOnBottom + YDiff
                        End If
                    End If
                    ' Every unlocked pipe gets its label refreshed after its ends move.
                    .UpdateLabel(True)
                End If

            End With
        Next
    End Sub
    Public Sub NoItemsSelected(Optional ByRef SetTemporaryOnly As Boolean = False)
        '-----------------------------------------------------
        'Called whenever nothing is selected on the workspace.
        'changes the toolbox edit text from "copy" to
        'paste all, removes any selected pipes or junctions, and
        '-----------------------------------------------------
        Dim JctIndex1 As Integer
        Dim PipeLoopCounter As Integer
        Dim SelectItemType As objtypesEnum

        If GlobalMod.EXE_Mode Then On Error Resume Next

        ' With SetTemporaryOnly, the selection is not saved and object Selected flags are left as
        ' they are; only the global counts and arrays are reset.
        If Not SetTemporaryOnly Then SaveSelectedItems()
        GlobalMod.NumberSelectedPipes = 0
        GlobalMod.NumberSelectedJunctions = 0
        GlobalMod.NumberSelectedAnnotations = 0
        ' Erase leaves these arrays as Nothing, so readers must check the selected counts before
        ' indexing them.
        Erase GlobalMod.SelectPipeArray
        Erase GlobalMod.SelectJctArray
        Erase GlobalMod.SelectAnnotationArray

        If Not SetTemporaryOnly Then
            For PipeLoopCounter = 1 To MaxPipeIndex
                If GlobalMod.PipeObj(PipeLoopCounter).Selected Then
                    GlobalMod.PipeObj(PipeLoopCounter).Selected = False
                End If
            Next
            For JctIndex1 = 1 To MaxJctIndex
                If JctObj(JctIndex1).Selected Then
                    JctObj(JctIndex1).Selected = False
                End If
            Next JctIndex1
        End If

        If GlobalMod.NumberSelectedJunctions = 1 And GlobalMod.NumberSelectedPipes = 0 And GlobalMod.NumberSelectedAnnotations = 0 Then
            'The change may have occurred in the status bar that affects the
            'toolbar or the menu bar. Updates them.
            SelectItemType = objtypesEnum.objtypeJct
            SetMenuAndToolbar(SelectItemType, GlobalMod.SelectJctArray(1), -1)
        ElseIf GlobalMod.NumberSelectedJunctions = 0 And GlobalMod.NumberSelectedPipes = 1 And GlobalMod.NumberSelectedAnnotations = 0 Then
            'The change may have occurred in the status bar that affects the
            'toolbar or the menu bar. Updates them.
            SelectItemType = objtypesEnum.objtypePipe
            SetMenuAndToolbar(SelectItemType, GlobalMod.SelectPipeArray(1), -1)

        Else
            ' Restores the Special Conditions menu caption to its default language string.
            GlobalMod.FORMMenus.tb_Edit_specialconditions.Text = GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupMENUS, "Specia&l Conditions", "", "", "", "")
        End If


    End Sub
    Public Sub OldProject()
        '-----------------------------------------------
        'Resets the project name from the INI file list.
        ' the middle slash MUST be a forward slash to split
        ' a path from a file name.
        '-----------------------------------------------
        Dim SlashIndex As Integer
        If GlobalMod.EXE_Mode Then On Error Resume Next
        GlobalMod.ProjectName = Trim(GlobalMod.ProjectName)
        'THIS LOGIC SHOULD BE COMMON WITH Create_Workspace_Names
        GlobalMod.ProjectName = StripQuotes(GlobalMod.ProjectName)
        ' A drive-letter path like "C:\...", a UNC path "\\..." or a "/" path is used as given;
        ' anything else is resolved through BuildFilePath.
        If Mid(GlobalMod.ProjectName, 2, 2) = ":\" Or Left(GlobalMod.ProjectName, 1) = "/" Then
            GlobalMod.ProjectPathName = GlobalMod.ProjectName
        ElseIf Left(GlobalMod.ProjectName, 2) = "\\" Then
            GlobalMod.ProjectPathName = GlobalMod.ProjectName
        Else
            GlobalMod.ProjectPathName = BuildFilePath(GlobalMod.ProjectName, 2, 0)
        End If
        '  We don't need to uppercase them
        SlashIndex = Len(GlobalMod.ProjectPathName)
        Do While Mid(GlobalMod.ProjectPathName, SlashIndex, 1) <> "\" And Mid(GlobalMod.ProjectPathName, SlashIndex, 1) <> "/"
            SlashIndex = SlashIndex - 1
        Loop
        GlobalMod.ProjectName = Right(GlobalMod.ProjectPathName, Len(GlobalMod.ProjectPathName) - SlashIndex)
        ' The old output path, model objects and output windows are cleared, and defaults are
        ' reloaded, before the file is opened.
        GlobalMod.OutputFilePathName = ""
        ClearModelObjects()
        ClearOutputWindows(False, False, False, False, False)
        InitializeProjectObjects()

        ' Without ErrorTrap, errors from opening the file are raised instead of being skipped.
        If Not ErrorTrap Then On Error GoTo 0

        Dialog.OpenNamedBuildFile()

        ' In EXE_Mode, errors are skipped again for the remaining steps.
        If EXE_Mode Then On Error Resume Next
        FORMWorkspace.SaveLastWorkspaceView(False)
        ' A freshly opened project starts as unmodified.
        GlobalMod.ModelSavedFlag = True
    End Sub
    Public Sub OpenCalculator_DEAD()
    End Sub
    Public Sub PipeChangeEffect(ByRef PipeIndex As Integer, Optional doModelStatus As Boolean = True)
        '------------------------------------------
        'Called when changes have been made to selected pipes.
        '------------------------------------------
        Dim PipeSeqIndex, ConnectStatus, CurrentPipeIndex As Integer
        Dim ChangeStart, ChangeEnd As Integer
        Dim CurrentPipe As CPipe
        Dim PipeFlag As Boolean

        If GlobalMod.EXE_Mode Then On Error Resume Next

        GlobalMod.RefreshQuickFind = True
        ' A positive PipeIndex processes only that pipe. Zero or negative processes the selected
        ' pipes 1 to NumberSelectedPipes; with none selected the loop is skipped and
        ' SetModelStatus is not called.
        If PipeIndex > 0 Then
            ChangeStart = PipeIndex
            ChangeEnd = PipeIndex
        Else
            ChangeStart = 1
            ChangeEnd = GlobalMod.NumberSelectedPipes
        End If

        ConnectStatus = 0
        For PipeSeqIndex = ChangeStart To ChangeEnd
            If PipeIndex > 0 Then
                CurrentPipeIndex = PipeIndex
            Else
                CurrentPipeIndex = GlobalMod.SelectPipeArray(PipeSeqIndex)
            End If
            CurrentPipe = GlobalMod.PipeObj(CurrentPipeIndex)
            With CurrentPipe
                ' ConnectStatus is set once any processed pipe reports a connection change,
                ' or by a special-condition override.
                If .SetConnectedJcts(True) Then ConnectStatus = True
                'Then check if all the necessary data has been entered
                'and set the PIPE.ModelStatus to reflect the results
                'NOTE that this is done for cases even when the pipes
                'are split, rather than in FinishSplitLink
                'this may result in some otherwise acceptable definitions
                'being marked not defined when splitting a closed pipe.
                PipeFlag = .IsPipeDefined(True)
                ' Normal pipes get ModelStatus 0 and an empty PipeClosedBy. Disabled pipes keep
                ' their status. Any other condition gets ModelStatus 1 and PipeClosedBy "P" plus
                ' the pipe number, e.g. pipe 12 gives "P12".
                If .SpecialCondition = SPECIALCONDEnum.Normal Then
                    .ModelStatus = 0
                    .PipeClosedBy = ""
                ElseIf .SpecialCondition <> SPECIALCONDEnum.Disabled Then
                    .ModelStatus = 1
                    .PipeClosedBy = "P" & ToSTR(.Number)
                    'Important:  Do NOT use ConnetStatus or set model status correctly
                    'for open pipes.
                    ConnectStatus = True
                End If
            End With

        Next PipeSeqIndex

        If doModelStatus Then
            If ConnectStatus Then
                SetModelStatus(False, False, True)
            End If
        End If
    End Sub
    Public Function PipeIndexFromTag(ByVal PipeTag As Integer) As Integer
        '-------------------------------------------------------
        'Called to return the pipe index for a given pipe tag
        'This is very fast when the pipes are loaded in order.
        'However it is slow when tags are renumbered before saving.
        '-------------------------------------------------------
        Dim PipeIndex, TestIndex As Integer
        Dim DoSimpleSearch As Boolean

        If GlobalMod.EXE_Mode Then On Error Resume Next

        DoSimpleSearch = False
        If DoSimpleSearch Then
            PipeIndex = 1
            If PipeTag = 0 Then
                PipeIndexFromTag = 0
                Exit Function
            End If

            Do While PipeIndex <= MaxPipeIndex
                If Math.Abs(PipeTag) = PipeObj(PipeIndex).Number Then
                    PipeIndexFromTag = PipeIndex
                    Exit Function
                End If
                PipeIndex = PipeIndex + 1
            Loop
            'This should never happen
            If PipeIndex > MaxPipeIndex Then
                PipeIndexFromTag = 0
            End If


        Else

            ' A zero tag returns 0 without consulting the register.
            If PipeTag = 0 Then
                PipeIndex = 0
            Else
                ' The sign of the tag is ignored. A register hit is kept only if it is within 1 to
                ' MaxPipeIndex and that pipe's Number equals the tag; otherwise it falls to 0.
                PipeIndex = PipeTagRegister.GetObjIndexFromTag(Math.Abs(PipeTag))
                If PipeIndex > 0 Then
                    If PipeIndex > MaxPipeIndex Then
                        PipeIndex = 0
                    Else
                        If GlobalMod.PipeObj(PipeIndex).Number <> Math.Abs(PipeTag) Then PipeIndex = 0
                    End If
                End If

                'try the simple search now
                If PipeIndex = 0 And MaxPipeIndex > 0 Then
                    For TestIndex = 1 To MaxPipeIndex
                        If Math.Abs(PipeTag) = PipeObj(TestIndex).Number Then
                            PipeIndex = TestIndex
                            Exit For
                        End If
                    Next TestIndex

                    ' When the scan finds the pipe, the register is rebuilt and queried again. The
                    ' returned index always comes from the rebuilt map, and a mismatch after the
                    ' rebuild is logged and returns 0.
                    If PipeIndex > 0 Then
                        WriteLog()
                        PipeTagRegister.ResetTagIndexMap()
                        PipeIndex = PipeTagRegister.GetObjIndexFromTag(Math.Abs(PipeTag))

                        If PipeIndex > 0 Then
                            If GlobalMod.PipeObj(PipeIndex).Number <> Math.Abs(PipeTag) Then
                                WriteLog()
                                PipeIndex = 0
                            End If
                        End If
                    End If
                End If
            End If

            PipeIndexFromTag = PipeIndex
        End If

    End Function
    Public Sub PipeWindowSize(ByRef PipeForm_Width As Single, ByRef PipeForm_Height As Single)
        'initialize and return the dimensions of a new PipeForm
        PipeForm_Width = 11985
        PipeForm_Height = 8595
    End Sub
End Module
