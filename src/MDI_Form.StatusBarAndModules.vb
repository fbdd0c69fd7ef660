' Routes the main window's menu commands to workspace actions, and keeps the Properties tab and
' status bar in step with the diagram selection. UpdateStatusBarObjectInfo recounts the selected
' pipes, junctions and annotations into shared counters on every call. It loads the properties
' panel when exactly one pipe or junction is selected and writes the pipe and junction counts to
' the workspace status bar. MNU_ArrangeFlipVertex reads those counters later, so it depends on
' that refresh having run since the selection last changed. The rotate and arrange commands change
' the diagram or WorkspacePref, then mark the model unsaved or resync the toolbar. Option Compare
' Text makes every string comparison here case-insensitive, including the LastCaption checks.
Option Compare Text
Imports AFTApp_DLL
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Northwoods.Go
Imports C1.Win.C1Command
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1FlexGrid
Imports C1.Win
Imports C1.Win.C1Ribbon
Imports DevExpress.Utils

Imports C1.Win.C1Report


Partial Friend Class MDI_Form
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Maps a status bar index to its ribbon button; for example 8 returns bSection and 0 returns
    ''' bSolution. Index 1, or any value not listed, falls through and the function returns Nothing.
    ''' The ByRef argument is only read.
    ''' </summary>
    Friend Function GetStatusBarIndex(ByRef Index As Integer) As RibbonItem

        '*/ now get the levels here...
        '*/ <Local Variables> ---------------------------

        '*/ Begin Code --------------------------------------------------------------------------------

        Select Case Index
            Case 4
                Return FORMMDIControls.bOptimization
            Case 0
                Return FORMMDIControls.bSolution
            Case 2
                Return FORMMDIControls.bSystem
            Case 3
                Return FORMMDIControls.bPJ
            Case 8
                Return FORMMDIControls.bSection
            Case 5
                Return FORMMDIControls.bTransient
            Case 6
                Return FORMMDIControls.bCost
            Case 7
                Return FORMMDIControls.bGSCSettings

        End Select

    End Function


    Public Sub SetupAllToolbarCombos()

        '*/ Begin Code --------------------------------------------------------------------------------
    End Sub

#Region "Menus"

    ''' <summary>
    ''' Sends the current report through PrintReport with the PDF export type.
    ''' </summary>
    Friend Sub MNU_FileExportPDF()
        PrintReport(PrinterMod.ExportEnum.pdf)
    End Sub

    ''' <summary>
    ''' Shows the list of undefined pipes and junctions as a modal dialog pinned to the right edge
    ''' of the workspace diagram. If the model is empty, it only shows a message. If every object is
    ''' defined, it sets AllObjectsDefined and shows a message. When called from the checklist, the
    ''' checklist is hidden while the dialog is open and closed afterwards.
    ''' </summary>
    Public Sub MNU_ViewUndefined(ByVal CallingForm As Form)

        Dim msg As String
        Dim f As Form
        Dim FrmUndefinedObjects As UndefinedObjectsForm
        Dim BottomRight As System.Drawing.Point


        ' Leaves at once if an UndefinedObjectsForm is already open, so only one instance is ever
        ' shown.
        For Each f In My.Application.OpenForms
            If TypeOf f Is UndefinedObjectsForm Then Exit Sub
        Next f

        '*/ Begin Code --------------------------------------------------------------------------------
        If MaxPipeIndex = 0 And MaxJctIndex = 0 Then
            ' Reached only when both model counters are zero.
            msg = "There are no pipe or junction objects on the Workspace."
            MsgBox(msg, vbInformation, AFTAppName)

        ElseIf AreAllObjDefined() = True Then

            '*/ Raise flag to indicate that you have already identified undefined items once and should only
            ' enable the ValveToolBar button from now on.
            Me.AllObjectsDefined = True

            msg = "All pipe and junction objects are defined."
            MsgBox(msg, vbInformation, AFTAppName)

        Else

            '*/ 15 March 2005 - Need to set the workspace window active so that the undefined list box shows up in the right place

            FORMMDI.SetActiveForm(FORMWorkspace)
            ' DoEvents processes the pending activation and layout messages before the screen
            ' coordinates below are read.
            My.Application.DoEvents()
            FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.WORKSPACE_WINDOW
            '*/ Create new undefined objects form
            FrmUndefinedObjects = New UndefinedObjectsForm()

            ' The anchor is the diagram's right and top values mapped to screen coordinates. The
            ' dialog's top edge and right edge are placed on it.
            BottomRight = FORMWorkspace.DiagramWS.PointToScreen(New System.Drawing.Point(FORMWorkspace.DiagramWS.Right, FORMWorkspace.DiagramWS.Top))
            ' If AftPanel1 lies to the right of the diagram, the anchor moves to the panel's
            ' top-right corner, mapped through the workspace form.
            If FORMWorkspace.AftPanel1.Left > FORMWorkspace.DiagramWS.Left Then
                BottomRight = FORMWorkspace.PointToScreen(New System.Drawing.Point(FORMWorkspace.AftPanel1.Right, FORMWorkspace.AftPanel1.Top))
            End If
            ' Manual placement is needed so ShowDialog keeps the Top and Left set here instead of
            ' using the default Windows location.
            FrmUndefinedObjects.StartPosition = FormStartPosition.Manual
            FrmUndefinedObjects.Top = BottomRight.Y
            ' Right-aligns the dialog on the anchor; for example, anchor X 1200 and width 250 give
            ' Left 950.
            FrmUndefinedObjects.Left = BottomRight.X - FrmUndefinedObjects.Width
            ' The dialog's height is matched to the diagram's height.
            FrmUndefinedObjects.Height = FORMWorkspace.DiagramWS.Height

            ' The checklist caller is made borderless and shrunk to 1x1 pixels at the anchor, so
            ' it stays open but is almost invisible behind the modal dialog.
            If TypeOf CallingForm Is CheckListForm Then
                CallingForm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                CallingForm.Top = BottomRight.Y
                CallingForm.Left = BottomRight.X
                CallingForm.Width = 1
                CallingForm.Height = 1
            End If

            ' Shows the workspace's undefined panel and lets the diagram fill the space that is
            ' left.
            FORMWorkspace.pnlUndefined.Visible = True
            FORMWorkspace.DiagramWS.Dock = DockStyle.Fill

            '*/ undefined listbox not at front
            FORMWorkspace.DiagramWS.BringToFront()
            FORMWorkspace.DiagramWS.Refresh()

            ' Blocks until the dialog closes; its result decides whether a spec window opens.
            Dim ReturnVal As DialogResult = FrmUndefinedObjects.ShowDialog()


            ' A Retry result asks for the selected object to be edited. The spec window opens only
            ' when exactly one diagram object is selected.
            If ReturnVal = Windows.Forms.DialogResult.Retry Then
                If FORMWorkspace.DiagramWS.Selection.Count = 1 Then OpenSpecWindow(0, 0)
            End If

            '*/ Close if this was the checklist
            If TypeOf (CallingForm) Is CheckListForm Then
                ' The checklist was only hidden above, so it is closed here once the dialog is
                ' done.
                CallingForm.Close()
            End If

        End If

    End Sub

    Friend Sub MNU_ViewGSCManager()
        '*/ <Local Variables> ---------------------------


        '*/ Begin Code --------------------------------------------------------------------------------

    End Sub

    ''' <summary>
    ''' Rebuilds the selection counters, then fills or clears the Properties tab and dock panel
    ''' title. It then sets the status bar pipe and junction counts, icons and tooltips, refreshes
    ''' the checklist and scenario text, and refreshes object labels when object status display is
    ''' on. ForceRefresh reloads the properties panel even when the selected object's label has not
    ''' changed.
    ''' </summary>
    Public Sub UpdateStatusBarObjectInfo(Optional ByVal ForceRefresh As Boolean = False)
        '*/ 8 April 2004 - I added this sub to bring the FORMMDI methods more in line with
        ' what is expected in Windows based ACAD.


        '*/ <Local Variables> ---------------------------
        '*/ Begin Code --------------------------------------------------------------------------------
        Dim xy, ITEM As GoObject
        Dim i As Integer
        Dim captionstr As String
        Dim ST As String = ""
        Dim TB As String = "<body  style=""font-family: 'Verdana'; overflow:auto; font-size: x-small; border-style: outset; " & _
                           "border-width: 1px; width: 100%; padding: 0px; margin: 4px"">"
        Dim TE As String = "</body></html>"
        Dim khash As Hashtable
        Dim p As CPipe
        Dim TSize As System.Drawing.Size
        ' -----------------------------------


        '*/ Reset num object counts to 0
        NumberSelectedAnnotations = 0
        ' The counters are reset on each call, so they describe only the current selection; other
        ' members such as MNU_ArrangeFlipVertex read them.
        NumberSelectedPipes = 0
        NumberSelectedJunctions = 0
        khash = New Hashtable
        xy = Nothing
        '*/ set count of num selected
        ITEM = Nothing
        ' The enumerator is moved forward by hand once per selected item. After the loop, xy holds
        ' the last item visited, whatever its type.
        Dim ITEMS As GoCollectionEnumerator = FORMWorkspace.DiagramWS.Selection.GetEnumerator
        For i = 0 To FORMWorkspace.DiagramWS.Selection.Count - 1
            ITEMS.MoveNext()
            ITEM = ITEMS.Current
            If TypeOf ITEM Is AFTDiagramPipe Then
                NumberSelectedPipes = NumberSelectedPipes + 1
            ElseIf TypeOf ITEM Is AFTDiagramJunction Then
                NumberSelectedJunctions = NumberSelectedJunctions + 1
            ElseIf TypeOf ITEM Is AFTDiagramImage Then
                ' A selected junction image counts as a junction, because its Parent is later
                ' treated as an AFTDiagramJunction.
                NumberSelectedJunctions = NumberSelectedJunctions + 1
            ElseIf TypeOf ITEM Is AFTDiagramAnnotation Then
                NumberSelectedAnnotations = NumberSelectedAnnotations + 1
            End If
            xy = ITEM
        Next

        Dim DATASET As DataSet = Nothing
        Dim SmallImg As System.Drawing.Bitmap = Nothing
        Dim NewLabel As String = Nothing
        Dim newLabel2 As String
        ' The panel is filled only when exactly one pipe or junction is selected; selected
        ' annotations do not affect this test.
        If NumberSelectedPipes + NumberSelectedJunctions = 1 Then
            ' Any exception while reading the object is swallowed, which leaves DATASET, NewLabel
            ' and SmallImg at whatever was set before the failure.
            Try
                If TypeOf xy Is AFTDiagramPipe Then
                    ' Gets all popup data for the pipe, including output only if COMPDATA reports
                    ' that output exists.
                    DATASET = ObjectData(CType(xy, AFTDiagramPipe).AFTPipe, PopUpConstants.popupAllData, COMPDATA.OutputData.IsThereOutput)
                    p = CType(xy, AFTDiagramPipe).AFTPipe
                    NewLabel = p.NumberAndName(True)
                    newLabel2 = CType(xy, AFTDiagramPipe).AFTLabel.Text
                    SmallImg = FORMWorkspace.ToolboxPipe.Image
                ElseIf TypeOf (xy) Is AFTDiagramImage Then

                    ' For a selected image, the data, label and icon come from the junction that
                    ' owns it.
                    DATASET = ObjectData(CType(CType(xy, AFTDiagramImage).Parent, AFTDiagramJunction).AFTJunction, PopUpConstants.popupAllData, COMPDATA.OutputData.IsThereOutput)
                    NewLabel = CType(CType(xy, AFTDiagramImage).Parent, AFTDiagramJunction).AFTJunction.NumberAndName(True)
                    newLabel2 = CType(CType(xy, AFTDiagramImage).Parent, AFTDiagramJunction).AFTLabel.Text
                    SmallImg = CType(CType(xy, AFTDiagramImage).Parent, AFTDiagramJunction).Image.Image

                ElseIf TypeOf (xy) Is AFTDiagramJunction Then
                    DATASET = ObjectData(CType(xy, AFTDiagramJunction).AFTJunction, PopUpConstants.popupAllData, COMPDATA.OutputData.IsThereOutput)
                    NewLabel = CType(xy, AFTDiagramJunction).AFTJunction.NumberAndName(True)
                    newLabel2 = CType(xy, AFTDiagramJunction).AFTLabel.Text
                    SmallImg = CType(xy, AFTDiagramJunction).Image.Image
                End If
            Catch ex As Exception

            End Try
            Try
                ' Scales the object's icon to 16x16 for the tab. If this fails, the whole block is
                ' skipped and the panel keeps its previous contents.
                SmallImg = New System.Drawing.Bitmap(SmallImg, New Size(16, 16))
                '*/ Don't fill in new data if it's the same as the last time.
                If NewLabel = LastCaption And ForceRefresh = False Then
                Else
                    ' The reload is skipped when the label matches LastCaption (compared
                    ' case-insensitively) unless ForceRefresh is True.
                    FORMMDI.WrkspaceObjProps1.LoadData(NewLabel, DATASET)
                    ' Takes the text before the first "(": IndexOf is zero-based and Mid is
                    ' one-based, so for "J3 Tank (Reservoir)" IndexOf gives 8 and Mid returns "J3
                    ' Tank ". With no "(" the length is -1, Mid raises an exception and the Catch
                    ' ends the update.
                    FORMMDIControls.tbProperties.Text = Mid(NewLabel, 1, NewLabel.IndexOf("("))
                    If FORMMDIControls.tabTop.SelectedTabPage Is FORMMDIControls.tbProperties Then
                        FORMMDIControls.Text = Mid(NewLabel, 1, NewLabel.IndexOf("("))
                    End If
                    If SmallImg Is Nothing Then
                        FORMMDIControls.tbProperties.Image = My.Resources.aft16_text_columns
                    Else
                        FORMMDIControls.tbProperties.Image = SmallImg
                    End If
                    ' Remembers the label so the next call can skip an unchanged reload.
                    LastCaption = NewLabel
                End If
                ' The dock panel title follows the tab text only while the Properties tab is the
                ' selected page.
                If FORMMDIControls.tabTop.SelectedTabPage Is FORMMDIControls.tbProperties Then
                    FORMMDI.DockLayer.DockPanelScenario.Text = "Properties - " & FORMMDIControls.tbProperties.Text
                End If
            Catch ex As Exception

            End Try
        ElseIf NumberSelectedPipes + NumberSelectedJunctions = 0 Then
            ' "Properties" in LastCaption marks the cleared state, so HideData and the icon reset
            ' run once, not on every call.
            If LastCaption = "Properties" Then
            Else
                FORMMDI.WrkspaceObjProps1.HideData()
                FORMMDIControls.tbProperties.Text = "Properties"
                If FORMMDIControls.tabTop.SelectedTabPage Is FORMMDIControls.tbProperties Then
                    FORMMDIControls.Text = "Properties"
                End If
                FORMMDIControls.tbProperties.Image = My.Resources.aft16_text_columns
                LastCaption = "Properties"
            End If
            If FORMMDIControls.tabTop.SelectedTabPage Is FORMMDIControls.tbProperties Then
                FORMMDI.DockLayer.DockPanelScenario.Text = "Properties"
            End If
        Else
            ' More than one pipe or junction selected clears the panel exactly as an empty
            ' selection does.
            If LastCaption = "Properties" Then
            Else
                FORMMDI.WrkspaceObjProps1.HideData()
                FORMMDIControls.tbProperties.Text = "Properties"
                If FORMMDIControls.tabTop.SelectedTabPage Is FORMMDIControls.tbProperties Then
                    FORMMDIControls.Text = "Properties"
                End If
                FORMMDIControls.tbProperties.Image = My.Resources.aft16_text_columns
                LastCaption = "Properties"
            End If
            If FORMMDIControls.tabTop.SelectedTabPage Is FORMMDIControls.tbProperties Then
                FORMMDI.DockLayer.DockPanelScenario.Text = "Properties"
            End If
        End If

        Dim NumPipesWS As Integer
        Dim NumJctsWS As Integer


        ' Picks the numbers to show. With the workspace active and something selected, it shows
        ' the selection counts with the selected icons; otherwise it shows the model totals. For
        ' example, 2 pipes and 1 junction selected show 2 and 1, while an empty selection shows
        ' MaxPipeIndex and MaxJctIndex.
        Select Case PrimaryWindowActive
            Case PrimaryWindowEnum.WORKSPACE_WINDOW
                '*/ Replacing some stuff here because here we should be managing the workspace labels and not
                '*/ there being done by calling the workspace to update itself.  This is a cleaner way to 
                '*/ manage it.
                '*/ Do we need to set specific label definitions, or let this occur automatically by the
                '*/ workspace?  
                If NumberSelectedPipes + NumberSelectedJunctions = 0 Then
                    NumPipesWS = MaxPipeIndex
                    NumJctsWS = MaxJctIndex
                    FORMWorkspace.SB_JunctionInfo.SmallImage = My.Resources.aft16_jctnotSelect
                    FORMWorkspace.SB_PipeInfo.SmallImage = My.Resources.aft16_PipeNotSelect
                Else
                    NumPipesWS = NumberSelectedPipes
                    NumJctsWS = NumberSelectedJunctions
                    FORMWorkspace.SB_JunctionInfo.SmallImage = My.Resources.aft16_jctSelect
                    FORMWorkspace.SB_PipeInfo.SmallImage = My.Resources.aft16_PipeSelect
                End If


            Case Else
                NumPipesWS = MaxPipeIndex
                NumJctsWS = MaxJctIndex
                FORMWorkspace.SB_JunctionInfo.SmallImage = My.Resources.aft16_jctnotSelect
                FORMWorkspace.SB_PipeInfo.SmallImage = My.Resources.aft16_PipeNotSelect

        End Select

        Dim PipeStr As String = ""
        Dim JunctionStr As String = ""
        ' The tooltip wording follows the same test as the counts above and is looked up through
        ' LanguageObj.
        If Me.PrimaryWindowActive = PrimaryWindowEnum.WORKSPACE_WINDOW And NumberSelectedPipes + NumberSelectedJunctions > 0 Then
            PipeStr = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Selected Pipes on Workspace") & " = " & ToSTR(NumPipesWS)
            JunctionStr = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Selected Junctions on Workspace") & " = " & ToSTR(NumJctsWS)
        Else
            PipeStr = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipes in Model") & " = " & ToSTR(NumPipesWS)
            JunctionStr = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Junctions in Model") & " = " & ToSTR(NumJctsWS)
        End If

        '*/ Set the text for the status bar
        FORMWorkspace.SB_PipeInfo.ToolTip = PipeStr
        FORMWorkspace.SB_JunctionInfo.ToolTip = JunctionStr
        ' The count is padded with two trailing spaces.
        FORMWorkspace.SB_PipeInfo.Text = ToSTR(NumPipesWS) & "  "
        FORMWorkspace.SB_JunctionInfo.Text = ToSTR(NumJctsWS) & "  "

        '*/ This will update the checklist form
        FormChecklist.CheckListUC_OnForm.SetupUCBeforeLoad()


        '*/ Try to update the current active scenario's name in the status bar
        If ScenarioMgr.ActiveScenario IsNot Nothing Then
            ' The status text shows the active scenario's full path; with no active scenario, the
            ' previous text stays.
            CurrentStatusBarText.Text = ScenarioMgr.ActiveScenario.FullPath
        End If

        ' Labels and model-defined statuses on the workspace are refreshed only while the object
        ' status button is pressed.
        If FORMMenus.tb_View_ShowObjectStatus.Pressed Then
            '*/ This will automatically update the labels for all elements on the workspace and
            '*/ set their modeldefinedstatuses
            UpdateWorkspaceLabels()
            SetModelDefinedStatus(0, True)
        End If

    End Sub
    Friend Sub MNU_EditGroupFluid()
        '*/ <Local Variables> ---------------------------

        '*/ Begin Code --------------------------------------------------------------------------------
    End Sub
    ''' <summary>
    ''' Rotates the selection right, unless UserCancelCheck returns True. Any pending diagram
    ''' transaction is aborted first. SelectionMoved then updates the model data, the undo state is
    ''' cleared to EditNone and the model is marked unsaved.
    ''' </summary>
    Friend Sub MNU_ArrangeRotateObjectsRight()
        '*/ <Local Variables> ---------------------------

        '*/ Begin Code --------------------------------------------------------------------------------
        If UserCancelCheck(False) = True Then Exit Sub

        FORMWorkspace.DiagramWS.AbortTransaction()

        '*/ Rotate selected objects
        FORMWorkspace.DiagramWS.RENVEVIARotateSelection(True)

        '*/ Call sub to properly update data
        SelectionMoved(FORMWorkspace.DiagramWS)

        FORMWorkspace.UndoFlag = editEnum.EditNone
        ModelSavedFlag = False
    End Sub

    ''' <summary>
    ''' Same steps as rotating right, but passes False to rotate the other way.
    ''' </summary>
    Friend Sub MNU_ArrangeRotateObjectsLeft()
        '*/ <Local Variables> ---------------------------


        '*/ Begin Code --------------------------------------------------------------------------------
        If UserCancelCheck(False) = True Then Exit Sub

        FORMWorkspace.DiagramWS.AbortTransaction()

        '*/ Rotate selected objects
        FORMWorkspace.DiagramWS.RENVEVIARotateSelection(False)

        '*/ Call sub to properly update data
        SelectionMoved(FORMWorkspace.DiagramWS)

        FORMWorkspace.UndoFlag = editEnum.EditNone
        ModelSavedFlag = False
    End Sub

    Friend Sub MNU_DatabaseEnergyCreate()
        '*/ <Local Variables> ---------------------------
        ' -----------------------------------

        '*/ Begin Code --------------------------------------------------------------------------------

    End Sub

#End Region

    Friend Sub MNU_ViewCostAppManager()
        '*/ <Local Variables> ---------------------------

        '*/ Begin Code --------------------------------------------------------------------------------

    End Sub

    Friend Sub MNU_DatabaseFittingsAndLosses()
        '*/ <Local Variables> ---------------------------
        Dim form2 As AddLossEditForm
        ' -----------------------------------

        '*/ Begin Code --------------------------------------------------------------------------------
        form2 = New AddLossEditForm()
        ' Opened modally with the main form as owner.
        form2.ShowDialog(Me)
    End Sub

    Friend Sub MNU_AnalysisTime()
        '*/ <Local Variables> ---------------------------

        '*/ Begin Code --------------------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' When GSC is enabled, this writes a log entry if neither GSC menu item is checked. It then
    ''' syncs the menu with gscAccess: ignore checks the Ignore item. Otherwise, a steady analysis
    ''' checks Use, while any other analysis type sets gscAccess to ignore without changing the
    ''' checks.
    ''' </summary>
    Friend Sub MNU_AnalysisGSC()

        '*/ <Local Variables> ---------------------------

        '*/ Begin Code --------------------------------------------------------------------------------
        If GSCEnabled Then
            If FORMMenus.tb_Analysis_GSC_Ignore.Checked = False And FORMMenus.tb_Analysis_GSC_USE.Checked = False Then
                WriteLog()
            End If

            If gscAccess = gscAccessEnum.gscAccessIgnore Then
                FORMMenus.tb_Analysis_GSC_Ignore.Checked = True
            Else
                '*/ Change to steady state or undefined...
                If AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                    FORMMenus.tb_Analysis_GSC_USE.Checked = True
                Else
                    gscAccess = gscAccessEnum.gscAccessIgnore
                End If
            End If


        End If

    End Sub

    ''' <summary>
    ''' Same pattern as MNU_AnalysisGSC, applied to PFA, pfaAccess and the PFA menu items.
    ''' </summary>
    Friend Sub MNU_AnalysisPFA()

        '*/ <Local Variables> ---------------------------

        '*/ Begin Code --------------------------------------------------------------------------------
        If PFAEnabled = True Then
            If FORMMenus.tb_Analysis_PFA_Ignore.Checked = False And FORMMenus.tb_Analysis_PFA_Use.Checked = False Then
                WriteLog()
            End If

            If pfaAccess = pfaAccessEnum.pfaAccessIgnore Then
                FORMMenus.tb_Analysis_PFA_Ignore.Checked = True
            Else
                '*/ Change to steady state or undefined...
                If AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                    FORMMenus.tb_Analysis_PFA_Use.Checked = True
                Else
                    pfaAccess = pfaAccessEnum.pfaAccessIgnore
                End If
            End If

        End If


    End Sub

    Friend Sub MNU_ViewCostSummary()
        '*/ <Local Variables> ---------------------------


        '*/ Begin Code --------------------------------------------------------------------------------
    End Sub

    Friend Sub MNU_OptionsModules(ByVal location As Drawing.Point)

        '*/ <Local Variables> ---------------------------


        '*/ Begin Code --------------------------------------------------------------------------------

    End Sub

    Friend Sub MNU_OptionsModules()
        ' Parameterless overload; it passes the origin point (0, 0).
        Me.MNU_OptionsModules(New System.Drawing.Point(0, 0))
    End Sub

    Friend Sub MNU_Tools_DesignAlerts()
        '*/ <Local Variables> ---------------------------


        ' -----------------------------------

        '*/ Begin Code --------------------------------------------------------------------------------

    End Sub

    Friend Sub MNU_Tools_NFPAOptions()
        '*/ <Local Variables> ---------------------------

        '*/ Begin Code --------------------------------------------------------------------------------

    End Sub

    Private Sub MNU_File_PrintNFPA()
        '*/ <Local Variables> ---------------------------
        ' -----------------------------------

        '*/ Begin Code --------------------------------------------------------------------------------

    End Sub

    Friend Sub MNU_Analysis_ExtendedOpt()
        '*/ <Local Variables> ---------------------------

        '*/ Begin Code --------------------------------------------------------------------------------


    End Sub


    ''' <summary>
    ''' Returns False for any CheckType.
    ''' </summary>
    Private Function KbaseCheck(ByRef CheckType As String) As Boolean
        '*/ <Local Variables> ---------------------------


        '*/ Begin Code --------------------------------------------------------------------------------
        KbaseCheck = False

    End Function


    ''' <summary>
    ''' Opens the quick start PDF that matches the unit system: English or metric. Any other unit
    ''' value leaves FileName as Nothing. The path is built with BuildFilePath and opened with
    ''' LaunchApp.
    ''' </summary>
    Sub MNU_HelpQuickStartGuide(ByRef UnitType As UNITS.unitsystemEnum)
        '*/ <Local Variables> ---------------------------

        '*/ Begin Code --------------------------------------------------------------------------------
        If EXE_Mode = True Then
            ' Errors are suppressed only in EXE mode; in other modes, a failure to build the path
            ' or launch the file raises normally.
            On Error Resume Next
        End If

        Dim FileName As String = Nothing

        Select Case UnitType
            Case UNITS.unitsystemEnum.unitsystemEnglish
                FileName = AppNameVer & " Quick Start.pdf"
            Case UNITS.unitsystemEnum.unitsystemSI
                FileName = AppNameVer & " Quick Start Metric.pdf"
        End Select
        Dim WebSiteRegPath As String = BuildFilePath(FileName, 1)
        Dim ReturnStatus As Boolean = LaunchApp(WebSiteRegPath)

    End Sub

    Sub MNU_HelpModuleGuide(ByRef UnitType As UNITS.unitsystemEnum)
        '*/ <Local Variables> ---------------------------
        '*/ Begin Code --------------------------------------------------------------------------------
    End Sub


    Friend Sub MNU_FileImportSmartPlant()
        '*/ <Local Variables> ---------------------------

        '*/ Begin Code --------------------------------------------------------------------------------

    End Sub


    Sub MNU_FileExportSmartPlant()


    End Sub

#Region "Arrange Menu"

    ''' <summary>
    ''' Toggles isometric drawing. If it is already isometric, it returns to Line mode and clears
    ''' the isometric state. Otherwise, it turns on isometric mode and snap to grid. Both paths then
    ''' run one SnapAllPipeAndJunctions pass with (True, False) and resync the toolbar from
    ''' WorkspacePref.
    ''' </summary>
    Sub MNU_ArrangeIsometric()
        '*/ This is not the best implementation of this code...
        '*/ Begin Code --------------------------------------------------------------------------------
        Dim Setting As Boolean
        Dim Setting2 As Boolean
        If WorkspacePref.PipeDrawMode = PipeDrawModeEnum.Isometric Then
            WorkspacePref.PipeDrawMode = PipeDrawModeEnum.Line
            '*/ Turn off all drawing modes
            Setting = False
            Setting2 = False
            SetIsometricState(Setting, Setting2)

            '*/ Since we are enabling one arrangement type, there's no need to perform two
            ' SnapAll's.
            Setting2 = True
            Setting = False
            SnapAllPipeAndJunctions(Setting2, Setting)
        Else
            WorkspacePref.PipeDrawMode = PipeDrawModeEnum.Isometric
            ' Snap to grid is turned on together with isometric mode, both in the menu check and
            ' through SetSnapToState. Leaving isometric mode does not turn it off.
            FORMMenus.tb_Arrange_SnaptoGrid.Checked = True
            SetSnapToState(True)
            '*/ Turn off all the other options
            Setting2 = True
            Setting = False
            SetIsometricState(Setting2, Setting)

            '*/ Since we are enabling one arrangement type, there's no need to perform two
            ' SnapAll's.
            Setting2 = True
            Setting = False
            SnapAllPipeAndJunctions(Setting2, Setting)
        End If

        '*/ Now update the toolbar view attributes to match those in the preferences
        UpdateViewSettings(WorkspacePref, FORMWorkspace.DiagramWS)

    End Sub

    ''' <summary>
    ''' Toggles orthogonal drawing between Orthogonal and Line mode, sets the orthogonal state to
    ''' match and resyncs the toolbar. Unlike the isometric toggle, it does not snap objects.
    ''' </summary>
    Public Sub MNU_ArrangeOrthogonal()
        '*/ Begin Code --------------------------------------------------------------------------------
        Dim Setting2 As Boolean
        Dim Setting As Boolean
        If WorkspacePref.PipeDrawMode = PipeDrawModeEnum.Orthogonal Then
            WorkspacePref.PipeDrawMode = PipeDrawModeEnum.Line
            '*/ Turn off all drawing modes
            Setting2 = False
            Setting = False
            SetOrthogonalState(Setting2, Setting)
        Else
            WorkspacePref.PipeDrawMode = PipeDrawModeEnum.Orthogonal
            Setting2 = True
            Setting = False
            SetOrthogonalState(Setting2, Setting)
        End If

        '*/ Now update the toolbar view attributes to match those in the preferences
        UpdateViewSettings(WorkspacePref, FORMWorkspace.DiagramWS)

    End Sub

    ''' <summary>
    ''' Calls MakeOrthogonal on every selected pipe; other selected objects are ignored.
    ''' </summary>
    Public Sub MNU_ArrangeOrthogonalizeSelected()
        '*/ Make all selected pipes orthogonal
        For Each xy As Northwoods.Go.GoObject In FORMWorkspace.DiagramWS.Selection
            If TypeOf xy Is AFTDiagramPipe Then
                CType(xy, AFTDiagramPipe).MakeOrthogonal()
            End If
        Next xy
    End Sub

    ''' <summary>
    ''' Works from NumberSelectedPipes and the 1-based SelectPipeArray, so those must reflect the
    ''' current selection. Only orthogonal pipes are changed. Each interior vertex, from 2 to
    ''' NumVerticies - 1, is flipped: a pipe with 4 vertices flips 2 and 3, and a pipe with 2 has
    ''' none to flip. The pipe's label is updated afterwards.
    ''' </summary>
    Public Sub MNU_ArrangeFlipVertex()
        '*/ For all selected pipes, flip the vertices
        Dim i, j As Integer
        Dim VertexFlipped As Boolean = False

        If NumberSelectedPipes > 0 Then
            For i = 1 To NumberSelectedPipes
                j = SelectPipeArray(i)
                With PipeObj(j)
                    If .IsPipeOrthogonal = True Then

                        For ueloop As Integer = 2 To .NumVerticies - 1
                            '*/ Need to flip the bend
                            Call .FlipVertex(ueloop)
                            VertexFlipped = True
                        Next ueloop

                        '*/ replace labels
                        Call .UpdateLabel()
                    End If
                End With
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Toggles the grid by passing the opposite of the current preference to SetShowGrid.
    ''' </summary>
    Public Sub MNU_ArrangeShowGrid()
        '*/ <Local Variables> ---------------------------


        '*/ Begin Code --------------------------------------------------------------------------------
        SetShowGrid(Not WorkspacePref.ShowGrid)

    End Sub


    Friend Sub MNU_DevLumpPipes()

        '*/ Begin Code --------------------------------------------------------------------------------

    End Sub

#End Region

    Public Sub MNU_CreateNewGraph()


        '*/ Begin Code --------------------------------------------------------------------------------

    End Sub

    ''' <summary>
    ''' Saves the docking tab layout of this form to the chosen XML file; cancelling the dialog does
    ''' nothing.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim sfd As New SaveFileDialog
        sfd.Filter = "xml|*.xml"
        If sfd.ShowDialog = DialogResult.OK Then
            C1.Win.C1Command.C1DockingTab.SaveLayout(Me, sfd.FileName)
        End If

    End Sub

    ''' <summary>
    ''' Restores a docking tab layout from the chosen XML file; cancelling the dialog does nothing.
    ''' </summary>
    Private Sub LoadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ofd As New OpenFileDialog
        ofd.Filter = "xml|*.xml"
        If ofd.ShowDialog = DialogResult.OK Then
            C1.Win.C1Command.C1DockingTab.RestoreLayout(Me, ofd.FileName)
        End If

    End Sub

    ''' <summary>
    ''' On every layout pass, the two toolbars are stretched to the form's width. Any exception is
    ''' ignored so that a layout pass does not fail.
    ''' </summary>
    Private Sub MDI_Form_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        Try
            tsb_Common.Width = Me.Width
            ts_Main.Width = Me.Width
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Gives access to the dock layer, which UpdateStatusBarObjectInfo uses to set the dock panel
    ''' title through DockPanelScenario.
    ''' </summary>
    Public Property DockLayer() As MDIFormDockLayer
        Get
            Return _DockLayer
        End Get
        Set(ByVal Value As MDIFormDockLayer)
            _DockLayer = Value
        End Set
    End Property

End Class
