' Mode and license-dependent state of the main MDI form, kept in mvar fields behind properties
' whose setters clamp requested values to what the enabled modules allow. Changes are pushed into
' the UI: menu check states, status-bar and ribbon images, the checklist. Toolbar and tooltip
' preferences are only stored while MDILoadFlag is True and are applied to controls otherwise. The
' indexed CheckList_Status feeds UpdateCheckList, and the AnalysisType setter writes to it. The
' GSC and PFA menu handlers offer ClearOutputWindows before switching access, and stop if the user
' cancels it.
Option Strict Off
Option Explicit On

Imports System
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports System.Windows.Forms
Imports DevExpress.XtraCharts


Partial Friend Class MDI_Form
    Inherits System.Windows.Forms.Form

    Public Property SlurryModulesAccess() As slurrymodulesAccessEnum

        Get
            Return mvarSlurryModulesAccess
        End Get
        Set(ByVal Value As slurrymodulesAccessEnum)
            mvarSlurryModulesAccess = Value

            ' When SSLEnabled is False, any requested value is replaced with
            ' slurrymodulesUnavailable, so the getter can differ from what was assigned.
            If SSLEnabled = False Then
                mvarSlurryModulesAccess = slurrymodulesAccessEnum.slurrymodulesUnavailable
            ElseIf mvarSlurryModulesAccess = slurrymodulesAccessEnum.slurrymodulesSettling And SSLEnabled = False Then
                mvarSlurryModulesAccess = slurrymodulesAccessEnum.slurrymodulesUnavailable
            End If

        End Set
    End Property

    Public Property AnalysisType() As analysisTypeEnum

        Get
            Return mvarAnalysisType
        End Get
        Set(ByVal Value As analysisTypeEnum)

            mvarAnalysisType = Value

            Select Case mvarAnalysisType

                ' Both transient variants share one branch: the Transient menu item is checked and
                ' Transient Control is enabled. Values not listed here leave the menus untouched,
                ' and only UpdateCheckList runs.
                Case analysisTypeEnum.analysisTypeTransientXTS, analysisTypeEnum.analysisTypeTransientWH
                    FORMMenus.tb_Analysis_Transient.Checked = True
                    FORMMenus.tb_Analysis_Steady.Checked = False
                    FORMMenus.tb_Analysis_TransientControl.Enabled = True
                    Dim defined As Boolean
                    FORMMDIControls.bTransient.Visible = True
                    defined = True
                    ' CheckAllDefined gets a local that is always True here, and it is called only
                    ' when checklist item 3 is already set.
                    If Me.CheckList_Status(3) = True Then CheckAllDefined(defined)
                    ' Item 5 is recomputed from the transient control data. Going through the
                    ' indexed property also updates its status-bar icon and calls UpdateCheckList,
                    ' before the call below runs it again.
                    CheckList_Status(5) = CheckTransientControlComplete()

                Case analysisTypeEnum.analysisTypeSteady
                    FORMMenus.tb_Analysis_Transient.Checked = False
                    FORMMenus.tb_Analysis_Steady.Checked = True
                    FORMMenus.tb_Analysis_TransientControl.Enabled = False

            End Select

            UpdateCheckList()

        End Set
    End Property

    Public Property ToolbarsTextStyle() As Integer

        Get
            Return mvarToolbarsTextStyle
        End Get
        Set(ByVal Value As Integer)
            mvarToolbarsTextStyle = Value
            ' During form load (MDILoadFlag True) the value is only stored. SetToolbarTextType is
            ' not called then.
            If MDILoadFlag = False Then SetToolbarTextType()
        End Set
    End Property

    Public Property ShowTooltipsOnToolbars() As Boolean

        Get
            Return mvarShowTooltipsOnToolbars
        End Get
        Set(ByVal Value As Boolean)
            mvarShowTooltipsOnToolbars = Value
            ' As with the text style, the tooltip setting reaches the toolbars only after load.
            If MDILoadFlag = False Then SetToolbarTooltips()
        End Set
    End Property

    Public Property ShowTooltipsOnToolbox() As Boolean

        Get
            Return mvarShowTooltipsOnToolbox
        End Get
        Set(ByVal Value As Boolean)
            mvarShowTooltipsOnToolbox = Value
            If MDILoadFlag = False Then SetToolboxTooltips()
        End Set
    End Property

    Public Property ShowTooltipsOnJunctions() As Boolean

        Get
            Return mvarShowTooltipsOnJunctions
        End Get
        Set(ByVal Value As Boolean)
            mvarShowTooltipsOnJunctions = Value
            If MDILoadFlag = False Then SetJunctionTooltips()
        End Set
    End Property

    Public Property costcalcMode() As costcalcmodeEnum

        Get
            Return mvarCostCalcMode
        End Get
        Set(ByVal Value As costcalcmodeEnum)
            mvarCostCalcMode = costcalcmodeEnum.costcalcPumpEnergy
            UpdateWorkspaceLabels(0)

        End Set
    End Property

    Public Property gscAccess() As gscAccessEnum

        Get
            Return mvarGSCAccess
        End Get
        Set(ByVal Value As gscAccessEnum)


            ' If automated sizing is used anywhere, access is forced to unavailable. For example,
            ' assigning any access level in that state stores gscAccessUnavailable.
            If IsAutomatedSizingUsedAny() = True Then
                mvarGSCAccess = gscAccessEnum.gscAccessUnavailable
            Else
                mvarGSCAccess = Value
            End If

            ' This check comes after the sizing check, so a disabled GSC module overrides whatever
            ' value was chosen above.
            If GSCEnabled = False Then mvarGSCAccess = gscAccessEnum.gscAccessUnavailable

        End Set
    End Property

    Public Property APS_ANS_SizingMode() As aps_ans_sizingmodeEnum

        Get
            Return mvarAPS_ANS_SizingMode
        End Get
        Set(ByVal Value As aps_ans_sizingmodeEnum)
            mvarAPS_ANS_SizingMode = Value
            ' With both modules disabled the mode is always unavailable. With only APS enabled, a
            ' request for network sizing is lowered to pipeline; other requests are kept.
            If APSEnabled = False And ANSEnabled = False Then
                mvarAPS_ANS_SizingMode = aps_ans_sizingmodeEnum.aps_ans_sizingmodeUnavailable
            ElseIf ANSEnabled = False And mvarAPS_ANS_SizingMode = aps_ans_sizingmodeEnum.aps_ans_sizingmodeNetwork Then
                mvarAPS_ANS_SizingMode = aps_ans_sizingmodeEnum.aps_ans_sizingmodePipeline
            End If
        End Set
    End Property

    Public Property NFPAMode() As NFPAmodeEnum

        Get
            Return mvarNFPAMode
        End Get
        Set(ByVal Value As NFPAmodeEnum)
            mvarNFPAMode = Value
        End Set
    End Property

    Public Property pfaAccess() As pfaAccessEnum

        Get
            Return mvarPFAAccess
        End Get
        Set(ByVal Value As pfaAccessEnum)
            mvarPFAAccess = Value
            ' A disabled PFA module turns any requested access into pfaAccessUnavailable.
            If PFAEnabled = False Then mvarPFAAccess = pfaAccessEnum.pfaAccessUnavailable
        End Set
    End Property

    Public Property DockableMainMenu() As Boolean

        Get
            Return mvarDockableMainMenu
        End Get
        Set(ByVal Value As Boolean)
            mvarDockableMainMenu = Value
            If MDILoadFlag = False Then
                With FORMMenus.ts_Main
                    Select Case mvarDockableMainMenu
                        Case False
                        Case True
                    End Select
                End With
            End If
        End Set
    End Property

    Public Property QuitFlag() As Boolean

        Get
            Return mvarQuit
        End Get
        Set(ByVal Value As Boolean)
            mvarQuit = Value
        End Set
    End Property

    ''' <summary>
    ''' Default property, so the form can be indexed directly. The Index must be valid for
    ''' mvarCheckList.
    ''' </summary>
    Default Public Property CheckList_Status(ByVal Index As Integer) As Boolean

        Get
            Return mvarCheckList(Index)
        End Get
        Set(ByVal Value As Boolean)
            ' Item 1 cannot be changed through this setter: the write is silently dropped and no
            ' icon or checklist update happens.
            If Index = 1 Then Exit Property
            mvarCheckList(Index) = Value
            ' The matching status-bar entry shows a tick for True and an exclamation mark for
            ' False.
            GetStatusBarIndex(Index).SmallImage = If(Value = True, My.Resources.checktick, My.Resources.checkexclamation)
            UpdateCheckList()

        End Set
    End Property

    Public Property ModelReady() As Boolean

        Get
            Return mvarModelReady
        End Get
        Set(ByVal Value As Boolean)
            ' Assigning the current value returns early, so the three images are only swapped on a
            ' real change.
            If mvarModelReady = Value Then Exit Property
            mvarModelReady = Value
            If Value = True Then
                FORMMDIControls.SB_ModelReady.SmallImage = My.Resources.aft16_Button_Green_Circular
                FORMMDIControls.rbCheckList.SmallImage = My.Resources.aft16_Button_Green_Circular
                FORMMenus.tb_Common_Run.Image = My.Resources.aft16_mm_Play_Green
            Else
                FORMMDIControls.SB_ModelReady.SmallImage = My.Resources.aft16_Sign_Red
                FORMMDIControls.rbCheckList.SmallImage = My.Resources.aft16_Sign_Red
                FORMMenus.tb_Common_Run.Image = My.Resources.aft16_mm_Play_Green_Forbidden
            End If

        End Set
    End Property

    Friend Sub MNU_HelpWaterhammerAssistant()

        WaterhammerAssistant(False, False)

    End Sub

    Public Sub MNU_DevPrintFlows()

        ' NOT USED AS OF V8i

    End Sub


    Friend Sub MNU_AnalysisGSCAccessIndex(ByRef Index As Integer)

        Dim cancelled As Boolean = False
        ' With GSC disabled, access is forced to unavailable and the requested Index is ignored.
        If GSCEnabled = False Then gscAccess = gscAccessEnum.gscAccessUnavailable : Exit Sub
        ' Index is an Integer compared with the enum (allowed under Option Strict Off). Output
        ' windows are offered for clearing only when the level actually changes, and cancelling
        ' leaves access as it was.
        If Not Index = gscAccess Then
            ClearOutputWindows(False, True, True, cancelled, True)
            If cancelled = True Then Exit Sub
        End If

        ' This goes through the gscAccess setter, so automated sizing or a disabled module can
        ' still store unavailable instead of Index.
        gscAccess = Index
        ' The workspace change flag is set only when the workspace is not the primary window.
        If PrimaryWindowActive = PrimaryWindowEnum.WORKSPACE_WINDOW Then Exit Sub
        WorkspaceChangeFlag = True

    End Sub

    Friend Sub MNU_AnalysisPFAAccess(ByRef Index As Integer)

        Dim cancelled As Boolean = False
        ' Same sequence as the GSC handler: a disabled module forces unavailable, a real change
        ' asks ClearOutputWindows first, and cancelling aborts.
        If PFAEnabled = False Then pfaAccess = pfaAccessEnum.pfaAccessUnavailable : Exit Sub
        If Not Index = pfaAccess Then
            ClearOutputWindows(False, True, True, cancelled, True)
            If cancelled = True Then Exit Sub
        End If

        pfaAccess = Index
        If PrimaryWindowActive = PrimaryWindowEnum.WORKSPACE_WINDOW Then Exit Sub
        WorkspaceChangeFlag = True

    End Sub

End Class
