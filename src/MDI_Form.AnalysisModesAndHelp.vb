' Menu handlers of the main MDI form set analysis modes, open help files and web addresses, reset
' diagram layout and labels, toggle developer options and lock the interface around a paste. Mode
' changes share one pattern: if the requested mode differs from the stored one, the output windows
' are cleared first, and the change is dropped when the user cancels. The sizing mode handler
' passes its result to the cost calculation handler, which stores the mode and refreshes dependent
' controls. Help handlers build a path or address, sometimes taking it from the distributor text,
' and hand it to LaunchApp; a runtime error there ends the call silently. SetForPrePaste is meant
' to be called with True and later with False, to lock and then unlock the interface.
Option Compare Text
Option Strict Off
Option Explicit On
Imports Northwoods.Go
Imports C1.Win.C1Ribbon
Imports Microsoft.VisualBasic.Compatibility
Imports DevExpress.XtraBars.Docking
Imports C1.Win.C1Command
Imports DevExpress.Utils.Frames
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Partial Friend Class MDI_Form
    Inherits System.Windows.Forms.Form

#Region "Member Variables"

#End Region

#Region "Menu Event Handlers"
    '*********************************************************************************************************************************************************************
    '																								Analysis Menu
    '*********************************************************************************************************************************************************************

    '********************************************************************************************************************************
    '*      ANALYSIS.COSTCALC
    '*
    '*      Select analysis mode, including None, Cost Report Only, AFT Tank Optimization, or GAMS Optimization
    '*
    '*********************************************************************************************************************************************************************
    Friend Sub MNU_Analysis_CostCalc(ByRef CalcCosts As optlevelEnum)
        'Set to costcalcmode enum if changing modes

        Dim RequestCancel As Boolean
        ' The stored mode is compared first, so reselecting the current mode leaves the output
        ' untouched. Only a real change clears the output windows.
        If CalcCosts <> FORMMDI.mvarCostCalcMode Then
            Call ClearOutputWindows(False, True, True, RequestCancel, True)
            ' A cancel from the clear step returns before the mode is written, so the stored mode
            ' and the menu state stay as they were.
            If RequestCancel = True Then Exit Sub
        End If

        ' The new mode is stored before the two refresh calls below, which read it back through
        ' FORMMDI.costcalcMode.
        FORMMDI.costcalcMode = CalcCosts
        Call SetCostReportParamAvailibility(FORMMDI.costcalcMode, CostSettings.CostDataType, CostSettings.CostType(1))
        Call SetOptControlStatus()
    End Sub

    '*********************************************************************************************************************************************************************
    '																								Applications Menu
    '*********************************************************************************************************************************************************************

    '**********************************************************************************************************************
    '*      MNU_Analysis_APS_ANS
    '*
    '*      Change size/select mode
    '*          1 = Cost Report Only
    '*          2 = AFT Tank Sizing
    '*          3 = GAMS Economic Sizing
    '***********************************************************************************************************************

    Friend Sub MNU_Analysis_ApsAns(ByVal SizingModeEnum As Integer)

        'Set to aps_ans_sizingmode enum if changing modes

        Dim RequestCancel As Boolean
        ' With neither APS nor ANS enabled, the requested value is ignored: the mode is forced to
        ' none and the cost mode and GSC menu items are not touched.
        If APSEnabled = False And ANSEnabled = False Then
            APS_ANS_SizingMode = aps_ans_sizingmodeEnum.aps_ans_sizingmodeNone
        Else
            ' Same pattern as the cost handler: only a changed mode clears output, and cancelling
            ' leaves the sizing mode unchanged.
            If SizingModeEnum <> APS_ANS_SizingMode Then
                Call ClearOutputWindows(False, True, True, RequestCancel, True)
                If RequestCancel = True Then Exit Sub
            End If
            APS_ANS_SizingMode = SizingModeEnum
            ' Value 1 maps to cost mode none. Every other value, including 2, 3 or anything out of
            ' range, maps to cost report only; for example 3 gives optlevelCostReportOnly. The
            ' nested call compares cost modes again and may clear output a second time if the cost
            ' mode itself changes.
            Select Case SizingModeEnum
                Case 1  'None
                    MNU_Analysis_CostCalc(optlevelEnum.optlevelNone)
                Case Else
                    MNU_Analysis_CostCalc(optlevelEnum.optlevelCostReportOnly)
            End Select
            ' GSC use is only offered with sizing value 1. Any other value forces GSC access to
            ' ignore, ticks the ignore item and disables the use item. With value 1 the use item
            ' is re-enabled, but the current GSC access is left as it was.
            If GSCEnabled = True Then
                Select Case SizingModeEnum
                    Case 1
                        FORMMenus.tb_Analysis_GSC_USE.Enabled = True
                    Case Else
                        gscAccess = gscAccessEnum.gscAccessIgnore
                        FORMMenus.tb_Analysis_GSC_Ignore.Checked = True
                        FORMMenus.tb_Analysis_GSC_USE.Enabled = False
                End Select
            End If
        End If

    End Sub

    '*******************************************************************************************************************************************************************
    '*      MNU_Analysis_NFPAMode
    '*
    '*      Change use modes for IBC/IPC
    '*      1: Follow rules of NFPA codes
    '*      2: Ignore rules of NFPA codes
    '********************************************************************************************************************************************************************

    Friend Sub MNU_Analysis_NFPAMode(ByVal NFPAModeEnum As Integer)
        ' Stored as given, with no range check.
        NFPAMode = NFPAModeEnum
    End Sub

    Friend Sub MNU_AnalysisTypeIndex(ByRef Index As Integer)

    End Sub

    Public Sub MNU_AnalysisTransientControl()

    End Sub

    Public Sub MNU_FileAEXExportPump()

    End Sub

    Public Sub MNU_FileAEXImportPump()

    End Sub

    '**********************************************************************************************************************
    '************************************************************************************************************************
    '************************************************************************************************************************
    '																												Options Menu
    '************************************************************************************************************************
    '************************************************************************************************************************
    '**********************************************************************************************************************

    '********************************************************************************************************************************
    '*      OPTIONS.GRAPHFMTG
    '*
    '*
    '********************************************************************************************************************************
    Friend Sub MNU_OptionsAuxiliaryGraphFormatting()

        Dim GraphFormattingFormLoc As GraphFormattingForm = New GraphFormattingForm
        Dim Hold As System.Windows.Forms.DialogResult
        ' Shown modally. The dialog result is not acted on, and the form is disposed whatever the
        ' user chose.
        Hold = GraphFormattingFormLoc.ShowDialog
        GraphFormattingFormLoc.Dispose()
        GraphFormattingFormLoc = Nothing

    End Sub


    Friend Sub MNU_DatabaseKbaseBuild()

    End Sub
    Friend Sub MNU_DatabaseKbaseEdit()

    End Sub

    '*******************************************************************************************************************************
    '*      DATABASE.KBASE.READ
    '*      Sets ASCII file knowledge base filename
    '********************************************************************************************************************************
    Friend Sub MNU_DatabaseKbaseRead()

    End Sub


    Friend Sub MNU_DatabaseKbaseDelete()

    End Sub
    Friend Sub MNU_DatabaseKbaseValidate()

    End Sub

    '***************************************************************************************************************************
    '*      MNU_FileExcelImport
    '*
    '*      Read and save excel object data
    '*
    '****************************************************************************************************************************

    Friend Sub MNU_FileExcelImport()

        Call ReadExcelObjChanges()

    End Sub
#End Region

#Region "Online Help"
    '*********************************************************************************************************************
    '*********************************************************************************************************************
    '*********************************************************************************************************************
    '																				HELP Section
    '*********************************************************************************************************************
    '*********************************************************************************************************************
    ' Open User Guide pdf. This requires that Adobe Acrobat Reader v8.1 or better be installed on user's machine

    Friend Sub MNU_HelpUserGuide(ByVal UnitType As unitsystemEnum)

        ' Any runtime error jumps to ErrorHandler, which is just the end of the method, so a
        ' missing file or failed launch ends the call silently. The label is also reached on
        ' normal completion.
        On Error GoTo ErrorHandler

        Dim TmpStr As String
        Dim FilePathStr As String
        Dim Hold As Boolean
        If EXE_Mode = True Then
            On Error GoTo ErrorHandler
        End If
        ' The guide is only opened when DemoType is NoDemo; for other demo types nothing happens.
        If DemoType = DemoTypeEnum.NoDemo Then
            ' English units pick the standard guide and SI units the metric guide. Both names
            ' start with AppNameVer, and BuildFilePath combines the chosen name with FilePathBase.
            Select Case UnitType
                Case unitsystemEnum.unitsystemEnglish
                    TmpStr = AppNameVer & " Users Guide.pdf"
                Case unitsystemEnum.unitsystemSI
                    TmpStr = AppNameVer & " Users Guide Metric.pdf"
            End Select
            FilePathStr = BuildFilePath(TmpStr, FilePathBase)
            Hold = LaunchApp(FilePathStr)
        End If


ErrorHandler:

    End Sub

    Friend Sub MNU_HelpWebHome()

        On Error GoTo ErrorHandler

        Dim TextStr As String
        Dim SearchStr As String = "http://www.vendor.example"

        Dim mvarOpenFlag As Boolean
        Dim HoldFlag As Boolean = False

        If EXE_Mode = True Then
            On Error GoTo ErrorHandler
        End If
        ' Distributor text, when present, can replace the default home address.
        TextStr = Get_DistributorText()
        If Len(TextStr) > 0 Then
            HoldFlag = True
            ' Under Option Compare Text the prefix test ignores case, so an upper-case prefix also
            ' matches. The address is then taken with GetStringBeforeDelimiter, using
            ' AbrDataFrmt_Add and the CR/LF delimiter. If the text lacks the prefix, the default
            ' address is kept.
            If Strings.Left(TextStr, 7) = "http://" Then SearchStr = GetStringBeforeDelimiter(TextStr, AbrDataFrmt_Add, TextDelimEnum.CRLFDelim)
        End If
        ' LaunchApp returns a Boolean that is stored but never checked.
        mvarOpenFlag = LaunchApp(SearchStr)

ErrorHandler:
    End Sub

    Friend Sub MNU_HelpWebLatestRelease()

        On Error GoTo ErrorHandler

        Dim SearchStr As String = "http://www.association.example/tools"

        Dim mvarOpenFlag As Boolean
        If EXE_Mode = True Then
            On Error GoTo ErrorHandler
        End If
        ' Opens a fixed address with no distributor override. Errors end the call silently through
        ' ErrorHandler, as in the subscriptions handler below.
        mvarOpenFlag = LaunchApp(SearchStr)

ErrorHandler:
    End Sub
    Friend Sub MNU_HelpWebSubscriptions()

        On Error GoTo ErrorHandler

        Dim SearchStr As String = "http://www.subscriptions.example"

        Dim mvarOpenFlag As Boolean
        If EXE_Mode = True Then
            On Error GoTo ErrorHandler
        End If
        mvarOpenFlag = LaunchApp(SearchStr)

ErrorHandler:
    End Sub

    Friend Sub MNU_HelpWebSupport()

        On Error GoTo ErrorHandler

        Dim TextStr As String
        Dim SearchStr As String = "mailto:support@vendor.example"
        Dim mvarOpenFlag As Boolean
        Dim HoldFlag As Boolean = False
        Dim strPos As Integer
        If EXE_Mode = True Then
            On Error GoTo ErrorHandler
        End If
        TextStr = Get_DistributorText()
        If Len(TextStr) > 0 Then
            HoldFlag = True

            ' GetPosOfNthCharacter locates the CR/LF occurrence selected by AbrDataFrmt_Add. A
            ' result of 0 means it was not found, and the default support address is kept.
            strPos = GetPosOfNthCharacter(TextStr, CRLF, AbrDataFrmt_Add)
            If strPos > 0 Then
                strPos = strPos + 2     'the email address should come after 2 characters past the cr/lf
                ' Example: if the CR/LF starts at position 40, the next line starts at 42.
                ' Mid(TextStr, 42, 7) must then equal the mail prefix, compared
                ' case-insensitively, for that line to replace the default; the address is read up
                ' to the null delimiter.
                If Mid(TextStr, strPos, 7) = "mailto:" Then SearchStr = GetStringBeforeDelimiter(TextStr, strPos, TextDelimEnum.NullDelim)
            End If
        End If
        mvarOpenFlag = LaunchApp(SearchStr)

ErrorHandler:
    End Sub
    Private Sub CMDialogOpen_HelpRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMDialogOpen.HelpRequest
        ' Opens the application help file at a fixed topic when the help button of the open dialog
        ' is pressed. The save dialog handler below does the same with its own topic id.
        Help.ShowHelp(CMDialogOpen.Container, FORMMDI.Application_Help.HelpNamespace, HelpNavigator.TopicId, CStr(568))
    End Sub

    Private Sub CMDialogSave_HelpRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMDialogSave.HelpRequest
        Help.ShowHelp(CMDialogSave.Container, FORMMDI.Application_Help.HelpNamespace, HelpNavigator.TopicId, CStr(574))
    End Sub

    Public Sub BandMove(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Public Sub HideParents(ByVal ts As ToolStrip)
        'Hide the toolbar
        Try
            ' A MenuStrip is itself a ToolStrip, so this test must come before the ToolStrip
            ' branch. Otherwise a strip hosted in a menu would recurse into the menu instead of
            ' being hidden. Any exception raised while walking or hiding is swallowed.
            If ts.Parent Is Nothing Or TypeOf ts.Parent Is MenuStrip Then
                ts.Visible = False
                Me.Refresh()
            ElseIf TypeOf ts.Parent Is ToolStrip Then
                ' Climbs one level at a time. Recursion stops at the first strip whose parent is
                ' absent or a MenuStrip, and that strip is the one hidden. A parent of any other
                ' control type hides nothing. The parent is passed as a Control and converted
                ' late-bound under Option Strict Off.
                HideParents(ts.Parent)
            End If
        Catch ex As Exception
        End Try
    End Sub
    '*********************************************************************************************************************
    '*********************************************************************************************************************
    '*********************************************************************************************************************
    '																				DEVELOPER Section
    '*********************************************************************************************************************
    '*********************************************************************************************************************

    Friend Sub MNU_AnalysisSlurry()

        '********************************************************************************************************************************
        '*      ANALYSIS.SLURRY_DISABLE
        '*      ANALYSIS.SLURRY_Settling
        '*      ANALYSIS.SLURRY.Settling No Corrections
        '*
        '*      Responds when a slurry module is selected
        '*
        '*      Users can select ONLY one of the following
        '*          Disabled
        '*          Settling
        '*          Settling no corrections
        '*********************************************************************************************************************
        If SSLEnabled = True Then
            ' Runs only when neither the Disable nor the Settling item is checked; the
            ' settling-without-corrections item named in the header is not tested here. The stored
            ' access value then decides which item to tick again.
            If FORMMenus.tb_Analysis_Slurry_Disable.Checked = False And FORMMenus.tb_Analysis_Slurry_Settling.Checked = False Then
                WriteLog()
                If mvarSlurryModulesAccess = slurrymodulesAccessEnum.slurrymodulesDisable Then
                    FORMMenus.tb_Analysis_Slurry_Disable.Checked = True
                ElseIf mvarSlurryModulesAccess = slurrymodulesAccessEnum.slurrymodulesSettling Then
                    FORMMenus.tb_Analysis_Slurry_Settling.Checked = True
                Else
                    ' Any stored access other than disable or settling is reset through the
                    ' SlurryModulesAccess property rather than the field, and no menu item is
                    ' ticked here.
                    SlurryModulesAccess = slurrymodulesAccessEnum.slurrymodulesDisable
                End If
            End If
        End If
    End Sub


    '*******************************************************************************************************************************
    '*      DATABASE.SOLID
    '*      Sets ASCII file solid particle database filename
    '********************************************************************************************************************************

    Friend Sub MNU_DatabaseSolid()

    End Sub
    '********************************************************************************************************************************
    '*      EDIT.INCREMENT
    '*
    '********************************************************************************************************************************
    Friend Sub MNU_EditRenumberIncrement()

    End Sub

    '**************************************************************************************************************************************************************************
    '*      Main Menu Enter Menu Item
    '*
    '**************************************************************************************************************************************************************************
    Public Sub ABR_Main_MenuItemEnter(ByVal o As Object, ByVal eventArgs As System.EventArgs)
        ' Implicit conversion under Option Strict Off. A sender that is not a ToolStripItem throws
        ' InvalidCastException, which this handler does not catch.
        Dim Sender As System.Windows.Forms.ToolStripItem = o
        Dim MainMenu As Integer
        Dim Name As String = Sender.Name
        ' Names are compared case-insensitively under Option Compare Text. MainMenu is never
        ' assigned in this method, so every matching branch writes 0. Item names not listed change
        ' nothing.
        Select Case Name
            Case FORMMenus.TB_ARRANGE_ALIGN_BOTH.Name
                MenuItemFlag = MainMenu
            Case FORMMenus.TB_ARRANGE_ALIGN_JUNCTIONS.Name
                MenuItemFlag = MainMenu
            Case FORMMenus.TB_ARRANGE_ALIGN_PIPES.Name
                MenuItemFlag = MainMenu
            Case FORMMenus.tb_Help_UserGuides.Name, _
                FORMMenus.tb_Help_UserGuides_Standard.Name, _
                FORMMenus.tb_Help_UserGuides_Quick_Start.Name, _
                FORMMenus.tb_Help_UserGuides_Modules.Name, _
                FORMMenus.tb_Help_UserGuides_SlurryModules.Name, _
                FORMMenus.tb_Help_ShowWalkThru.Name

                DocumentSelection = MainMenu
        End Select

    End Sub

    Friend Sub MNU_DatabaseInsulation()

    End Sub

    Friend Sub MNU_ArrangeSetLocationsToParent()
        Dim MsgBoxResp As System.Windows.Forms.DialogResult

        Dim OptionsForm As GeneralOptionsForm
        OptionsForm = New GeneralOptionsForm
        Dim CurrJct As Integer
        Dim CurrPipe As Integer
        Dim DescStr As String
        Dim ObjIndex As Integer
        Dim ParentIndex As Integer
        Dim TempCPipe As CPipe
        Dim vIndex2 As Integer
        Dim Index2 As Integer
        Dim ValueType As Integer
        With OptionsForm
            .Text = "Set Pipe and Junction Locations To Parent"
            .LBL_GeneralOptions.Text = "Reset pipe and junctions to locations in parent scenario"
            ' Two options. The Select Case below treats OptChosen 0 as the first option (all pipes
            ' and junctions) and 1 as the second (selected only).
            .NumOptions = 2
            .OPT_GeneralOptions_Option1.Text = "Reset All Pipes and Junctions"
            .OPT_GeneralOptions_Option2.Text = "Reset Currently Selected Pipes and Junctions"
            .OPT_GeneralOptions_Option1.Checked = True
            .ArrangeForm(False)
            .HelpID = 564

            MsgBoxResp = .ShowDialog
            ' Any result other than OK disposes the form and exits without changing the model.
            If MsgBoxResp <> System.Windows.Forms.DialogResult.OK Then
                OptionsForm.Dispose()
                OptionsForm = Nothing
                Exit Sub
            Else
                Select Case .OptChosen
                    Case 0
                        ' Pipes 1 to MaxPipeIndex are visited. Slot 0 is never part of the loop
                        ' and serves as a scratch pipe for parsing the parent data.
                        For CurrPipe = 1 To MaxPipeIndex
                            ParentIndex = COMPDATA.ScenarioMgr.FindParentArrayIndex(2, PipeObj(CurrPipe).Number)
                            ' A ParentIndex of 0 or less means no parent record was found, so the
                            ' pipe keeps its current layout.
                            If ParentIndex > 0 Then
                                Call COMPDATA.ScenarioMgr.GetParentPipeInfo(ParentIndex, ObjIndex, DescStr)
                                ' A fresh CPipe replaces the scratch slot for each pipe, so values
                                ' from the previous parent pipe cannot carry over into the parse.
                                PipeObj(0) = Nothing
                                PipeObj(0) = New CPipe
                                PipeObj(0).ParseData(DescStr, appNumbers.appNumberCurrent, 0)   'Load data into the temporary pipe object

                                PipeObj(CurrPipe).WSLabelDefaultLocation = PipeObj(0).WSLabelDefaultLocation
                                PipeObj(CurrPipe).LabelX = PipeObj(0).LabelX
                                PipeObj(CurrPipe).LabelY = PipeObj(0).LabelY
                                ' In this branch the drawn link's points are cleared and rebuilt
                                ' straight from the parent vertex coordinates, one point per
                                ' vertex; a parent with 4 vertices gives 4 points. The vertex type
                                ' is copied as well.
                                PipeObj(CurrPipe).GoPipe.RealLink.ClearPoints()
                                With PipeObj(0)
                                    PipeObj(CurrPipe).VertexType = .VertexType
                                    For vIndex2 = 1 To .NumVerticies
                                        PipeObj(CurrPipe).GoPipe.RealLink.AddPoint(New PointF(.Xwksp(vIndex2), .Ywksp(vIndex2)))
                                    Next vIndex2
                                End With
                                TempCPipe = Nothing
                            End If
                        Next CurrPipe

                        ' Same lookup for junctions, passing 1 instead of 2 as the first argument
                        ' of FindParentArrayIndex.
                        For CurrJct = 1 To MaxJctIndex
                            ParentIndex = COMPDATA.ScenarioMgr.FindParentArrayIndex(1, JctObj(CurrJct).Number)
                            If ParentIndex > 0 Then
                                Call COMPDATA.ScenarioMgr.GetParentJctInfo(ParentIndex, ObjIndex, DescStr)
                                ' AllJctTypeObj is one shared object reused for every junction. It
                                ' is first set to this junction's own type, then filled from the
                                ' parent description, and its label, centre and image size are
                                ' copied across. The returned ValueType is not used.
                                ValueType = AllJctTypeObj.SetInteralToJctType(JctObj(CurrJct).JctType, True)
                                Call AllJctTypeObj.ParseData(DescStr, True, appNumbers.appNumberCurrent, 0, -1)        'Load data into the temporary junction object
                                JctObj(CurrJct).WSLabelDefaultLocation = AllJctTypeObj.WSLabelDefaultLocation
                                JctObj(CurrJct).LabelX = AllJctTypeObj.LabelX
                                JctObj(CurrJct).LabelY = AllJctTypeObj.LabelY
                                JctObj(CurrJct).CenterX = AllJctTypeObj.CenterX
                                JctObj(CurrJct).CenterY = AllJctTypeObj.CenterY
                                JctObj(CurrJct).ImageSize = AllJctTypeObj.ImageSize
                            End If
                        Next CurrJct

                    Case 1
                        ' Only the selected pipes are reset: entries 1 to NumberSelectedPipes of
                        ' SelectPipeArray.
                        For vIndex2 = 1 To NumberSelectedPipes
                            CurrPipe = SelectPipeArray(vIndex2)
                            ParentIndex = COMPDATA.ScenarioMgr.FindParentArrayIndex(2, PipeObj(CurrPipe).Number)
                            If ParentIndex > 0 Then
                                Call COMPDATA.ScenarioMgr.GetParentPipeInfo(ParentIndex, ObjIndex, DescStr)
                                PipeObj(0) = Nothing
                                PipeObj(0) = New CPipe
                                PipeObj(0).ParseData(DescStr, appNumbers.appNumberCurrent, 0)   'Load data into the temporary pipe object
                                PipeObj(CurrPipe).WSLabelDefaultLocation = PipeObj(0).WSLabelDefaultLocation
                                PipeObj(CurrPipe).LabelX = PipeObj(0).LabelX
                                PipeObj(CurrPipe).LabelY = PipeObj(0).LabelY
                                ' This branch rebuilds through the pipe object instead. All
                                ' vertices are removed, AddVertex is called for parent vertices 3
                                ' onwards, and then X and Y of every vertex are copied. With 4
                                ' parent vertices, AddVertex runs for 3 and 4 and coordinates 1 to
                                ' 4 are copied. Z is only passed to AddVertex, and the vertex type
                                ' is not copied here.
                                PipeObj(CurrPipe).RemoveAllVertices()
                                With PipeObj(0)
                                    For Index2 = 3 To .NumVerticies
                                        PipeObj(CurrPipe).AddVertex(0, .Xwksp(Index2), .Ywksp(Index2), .Zwksp(Index2))
                                    Next Index2
                                    For Index2 = 1 To .NumVerticies
                                        PipeObj(CurrPipe).Xwksp(Index2) = .Xwksp(Index2)
                                        PipeObj(CurrPipe).Ywksp(Index2) = .Ywksp(Index2)
                                    Next Index2
                                End With
                                TempCPipe = Nothing
                            End If
                        Next vIndex2

                        ' Selected junctions get the same reset as in the all branch, through the
                        ' shared AllJctTypeObj.
                        For vIndex2 = 1 To NumberSelectedJunctions
                            CurrJct = SelectJctArray(vIndex2)
                            ParentIndex = COMPDATA.ScenarioMgr.FindParentArrayIndex(1, JctObj(CurrJct).Number)
                            If ParentIndex > 0 Then
                                Call COMPDATA.ScenarioMgr.GetParentJctInfo(ParentIndex, ObjIndex, DescStr)
                                ValueType = AllJctTypeObj.SetInteralToJctType(JctObj(CurrJct).JctType, True)
                                Call AllJctTypeObj.ParseData(DescStr, True, appNumbers.appNumberCurrent, 0, -1)        'Load data into the temporary junction object
                                JctObj(CurrJct).WSLabelDefaultLocation = AllJctTypeObj.WSLabelDefaultLocation
                                JctObj(CurrJct).LabelX = AllJctTypeObj.LabelX
                                JctObj(CurrJct).LabelY = AllJctTypeObj.LabelY
                                JctObj(CurrJct).CenterX = AllJctTypeObj.CenterX
                                JctObj(CurrJct).CenterY = AllJctTypeObj.CenterY
                                JctObj(CurrJct).ImageSize = AllJctTypeObj.ImageSize
                            End If
                        Next vIndex2

                End Select
            End If

        End With

        ' Reached only after OK; the cancel path disposes the form earlier.
        OptionsForm.Dispose()
        OptionsForm = Nothing

    End Sub

    Friend Sub MNU_DatabaseCostDatabaseCreate()

        Call CostDBCreate()
    End Sub

    Friend Sub MNU_DatabaseSuggestPump()

    End Sub

    Friend Sub MNU_DevClearArchive()

        Call COMPDATA.ScenarioMgr.ClearCurrentArchive(False)
    End Sub

    Friend Sub MNU_DevDOTPrint()
        ' Toggles the menu check and copies the new state into DOTPrint, so the two stay in step.
        FORMMenus.TB_DEVELOPER_OPT_DOTPRINT.Checked = Not FORMMenus.TB_DEVELOPER_OPT_DOTPRINT.Checked
        DOTPrint = FORMMenus.TB_DEVELOPER_OPT_DOTPRINT.Checked
    End Sub
    Friend Sub MNU_DevEnableToolbars()
        Call EnableAllToolbarItems()
    End Sub
    Friend Sub MNU_DevLabelIndex()
        ' Only the menu check is toggled; no flag is stored here.
        FORMMenus.TB_DEVELOPER_PRINT_LABEL_INDEX.Checked = Not FORMMenus.TB_DEVELOPER_PRINT_LABEL_INDEX.Checked
    End Sub

    Friend Sub MNU_ArrangeResetLabels()

        Dim OptionsForm As GeneralOptionsForm
        Dim Pipe As AFTDiagramPipe
        Dim MsgBoxResp As System.Windows.Forms.DialogResult
        Dim Jct As AFTDiagramJunction

        OptionsForm = New GeneralOptionsForm
        With OptionsForm

            .Text = "Reset Label Locations"
            .LBL_GeneralOptions.Text = "Reset pipe and junction labels to default locations"
            .NumOptions = 2
            .OPT_GeneralOptions_Option1.Text = "Reset All Labels"
            .OPT_GeneralOptions_Option2.Text = "Reset Labels For Currently Selected Pipes and Junctions"
            .OPT_GeneralOptions_Option1.Checked = True
            .ArrangeForm(False)
            .HelpID = 564
            MsgBoxResp = .ShowDialog
            ' Cancelling disposes the form and leaves every label where it is.
            If MsgBoxResp <> System.Windows.Forms.DialogResult.OK Then
                OptionsForm.Dispose()
                OptionsForm = Nothing
                Exit Sub
            Else
                ' The choice only changes the Boolean passed to RENVEVIABoundsCompute: the first
                ' option passes False, the second True.
                Select Case .OptChosen
                    Case 0
                        FORMWorkspace.DiagramWS.RENVEVIABoundsCompute(False)
                    Case 1
                        FORMWorkspace.DiagramWS.RENVEVIABoundsCompute(True)
                End Select


                ' The two RENVEVIA lists are read after the bounds call. Each junction and pipe in
                ' them is reset, whichever option was picked. The default flag is set before the
                ' label update so that the update sees it.
                For Each Jct In FORMWorkspace.DiagramWS.RENVEVIAListJunctionsSelected
                    Jct.AFTJunction.WSLabelDefaultLocation = True 'Use the default position for the label
                    Call Jct.AFTJunction.UpdateJctLabel(True) 'Update the label position on the diagram
                Next

                For Each Pipe In FORMWorkspace.DiagramWS.RENVEVIAListPipesSelected
                    Pipe.AFTPipe.WSLabelDefaultLocation = True 'Use the default position for the label
                    Call Pipe.AFTPipe.UpdateLabel(True) 'Update the label position on the diagram
                Next
            End If

        End With

        OptionsForm.Dispose()
        OptionsForm = Nothing
    End Sub


    Friend Sub MNU_Dev_UnloadABRMenu()


    End Sub

    Public Sub MNU_DevDefaultToolbar()
        Dim DefaultFilePath As String
        Dim iToolbar As Integer
        ' Error trapping is only active in EXE_Mode; otherwise runtime errors propagate to the
        ' caller.
        If EXE_Mode = True Then On Error GoTo ErrorHandler

        ' The default toolbar path is read from PathObj. Err.Number is tested right after to see
        ' whether that lookup raised an error.
        DefaultFilePath = PathObj(PathObjEnum.FileToolbarsDefault).FileNameAndPath
        ' Set before ChangeVisibleToolbars and cleared after it, so code reading this flag can
        ' tell that toolbar combo events come from this refresh.
        SuppressToolbarComboEvent = True

        If Err.Number > 0 Then

            Err.Clear()
            Dim msg As String = "Could not reset. Default toolbar file '" & DefaultFilePath & "' was not found."
            On Error GoTo ErrorHandler
        Else
            ' reorder explicitly
            For iToolbar = 2 To MaxToolbars
            Next
        End If

        Call ChangeVisibleToolbars()
        SuppressToolbarComboEvent = False
ErrorHandler:

    End Sub




    Friend Sub MNU_ViewAnnotationManager()

    End Sub
    '********************************************************************************************************************************
    '*      OPTIONS.HOTSPOT
    '*
    '*
    '********************************************************************************************************************************
    Public Sub MNU_OptionsHotspot()
    End Sub




    '*********************************************************************************************************************
    '*********************************************************************************************************************
    '*********************************************************************************************************************
    '																				UTILITY SUBROUTINES Section
    '*********************************************************************************************************************
    '*********************************************************************************************************************		

    Public Sub SetForPrePaste(ByVal Locked As Boolean)
        Dim ctl As Control
        ' Locking disables the scenario, properties, overview and checklist tabs, the main child
        ' forms and the top dock; unlocking enables them again.
        FORMmdiControls.tbScenario.Enabled = Not Locked
        FORMmdiControls.tabTop.Enabled = Not Locked
        FORMmdiControls.tbProperties.Enabled = Not Locked
        FORMmdiControls.tbOverview.Enabled = Not Locked
        FORMmdiControls.tbChecklist.Enabled = Not Locked

        FORMInput.Enabled = Not Locked
        FORMOutput.Enabled = Not Locked
        FORMGraph.Enabled = Not Locked
        FormGraphTabber.Enabled = Not Locked
        FORMVisual.Enabled = Not Locked

        FORMMDI.C1CommandDockTop.Enabled = Not Locked

        ' Every top-level control on the workspace form is switched except the diagram panel and
        ' the diagram itself, which stay enabled so the diagram remains usable while locked.
        ' Nested controls are affected only through their parent.
        For Each ctl In FORMWorkspace.Controls
            If ctl Is FORMWorkspace.pnlDiagram Or ctl Is FORMWorkspace.DiagramWS Then
            Else
                ctl.Enabled = Not Locked
            End If
        Next
        ' Activation of the five docked documents is blocked while locked and allowed again on
        ' unlock, so the user cannot switch windows during the paste.
        If Locked = False Then
            FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.GRAPH_RESULTS_WINDOW).Properties.AllowActivate = DefaultBoolean.True
            FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.MODEL_DATA_WINDOW).Properties.AllowActivate = DefaultBoolean.True
            FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.OUTPUT_WINDOW).Properties.AllowActivate = DefaultBoolean.True
            FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.VISUAL_REPORT_WINDOW).Properties.AllowActivate = DefaultBoolean.True
            FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.WORKSPACE_WINDOW).Properties.AllowActivate = DefaultBoolean.True
        Else
            FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.GRAPH_RESULTS_WINDOW).Properties.AllowActivate = DefaultBoolean.False
            FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.MODEL_DATA_WINDOW).Properties.AllowActivate = DefaultBoolean.False
            FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.OUTPUT_WINDOW).Properties.AllowActivate = DefaultBoolean.False
            FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.VISUAL_REPORT_WINDOW).Properties.AllowActivate = DefaultBoolean.False
            FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.WORKSPACE_WINDOW).Properties.AllowActivate = DefaultBoolean.False
        End If

        ' The workspace mode is set last: prepaste when locking, none when unlocking. A True call
        ' must be followed by a False call, since nothing here restores the state on its own.
        If Locked Then
            Call FORMWorkspace.setWorkspaceMode(workspaceModeEnum.workspaceModePrepaste)
        Else
            Call FORMWorkspace.setWorkspaceMode(workspaceModeEnum.workspaceModeNone)
        End If


    End Sub

#End Region
End Class
