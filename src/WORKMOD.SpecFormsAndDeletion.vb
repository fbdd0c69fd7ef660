' Opens the specification dialog for the selected junction after checking that its pipe count
' suits its type. It also toggles the on-screen object status display, deletes junctions and pipes
' from the model, and computes a zoom percentage that fits the visible pipes and junctions. These
' routines share the workspace selection indexes FORMWorkspace.WorkspaceJctIndex and
' WorkspacePipeIndex. They also share the JctObj and PipeObj arrays, used from index 1 up to
' MaxJctIndex and MaxPipeIndex. Deleting a pipe moves the last pipe into the freed slot. Every
' index that refers to the moved pipe, in the tag register and in its junctions' pipe slots, is
' then rewritten.
Option Compare Text
Option Strict Off
Option Explicit On
Imports C1.Win.C1Command
Imports Northwoods.Go
Imports C1.Win.C1Chart
Imports System.Windows.Forms
Partial Module WORKMOD

#Region "Workspace Verification Module"
#Region "Show Specification Forms"

    ''' <summary>
    ''' The subject junction is read from FORMWorkspace.WorkspaceJctIndex. Cancel_Op comes back True
    ''' when the pipe-count check fails or the dialog is cancelled. On return, WorkspaceJctIndex and
    ''' WorkspacePipeIndex are 0, unless the dialog asked to jump to another pipe or junction.
    ''' SourceForm is 0 when the call does not come from another form. Only then is the dialog
    ''' placed next to the selected diagram object.
    ''' </summary>
    Friend Sub ShowJctSpecForm(ByRef SourceForm As Integer, ByRef Cancel_Op As Boolean, Optional ByRef SpecWindowUsageFlag As specwinUsageEnum =
                                                                            specwinUsageEnum.specwinUsageNormal, Optional ByRef LoadObjIndex As Integer = 0)
        ' Declared as Object so that FormUsage, CurrentJctIndex, SetupFormBeforeLoad,
        ' JumpToPipeIndex and the other members are bound at run time under Option Strict Off.
        ' Every form class created below must provide them.
        Dim JctForm As Object
        Dim IconHgt As Single = 32
        Dim SpecError As String = ""
        Cancel_Op = False
        Dim Kount As Integer
        Dim NumberOfPipes As Integer

        ' The index is kept here because WorkspaceJctIndex is cleared, and may be replaced by a
        ' jump target, before the refresh steps at the end use it. With index 0, NumberOfPipes
        ' stays 0, so every maximum-pipe check passes.
        Dim JctIndex As Integer = FORMWorkspace.WorkspaceJctIndex
        If (JctIndex <> 0) Then
            NumberOfPipes = JctObj(JctIndex).NumberOfPipes
        End If
        '
        ' *** Check junction type and remove specification window from
        ' *** lexicon if necessary
        Select Case JctObj(FORMWorkspace.WorkspaceJctIndex).JctType
            ' Each case follows the same rule. If the junction has more pipes than its type's
            ' MaxNumPipes, an error text is built; otherwise the matching form is created. For
            ' example, with MaxNumPipes 2 and 3 pipes connected, the text starts "A maximum of 2
            ' pipes".
            Case JctTypeEnum.JctTypeAreaChange
                If NumberOfPipes > JctObj(FORMWorkspace.WorkspaceJctIndex).MaxNumPipes Then
                    SpecError = "A maximum of " & ToSTR(JctObj(FORMWorkspace.WorkspaceJctIndex).MaxNumPipes) _
                        & " pipes may be connected to an Area Change junction. Move unwanted pipes"
                    SpecError = SpecError & " off of junction."
                Else                                      'no error
                    JctForm = New AreaChangeForm          'bring it into lexicon
                End If
            Case JctTypeEnum.JctTypeBranch
                If NumberOfPipes > JctObj(FORMWorkspace.WorkspaceJctIndex).MaxNumPipes Then
                    SpecError = "A maximum of " & ToSTR(JctObj(FORMWorkspace.WorkspaceJctIndex).MaxNumPipes) _
                        & " pipes may be connected to a Branch junction. Move unwanted pipes"
                    SpecError = SpecError & " off of junction."
                Else                                      'no error
                    JctForm = New BranchForm              'bring in lexicon
                End If
            Case JctTypeEnum.JctTypeControlValve
                If NumberOfPipes > JctObj(FORMWorkspace.WorkspaceJctIndex).MaxNumPipes Then
                    SpecError = "A maximum of " & ToSTR(JctObj(FORMWorkspace.WorkspaceJctIndex).MaxNumPipes) _
                        & " pipes may be connected to a Control Valve junction. Move unwanted pipes"
                    SpecError = SpecError & " off of junction."
                Else                                      'no error
                    JctForm = New ControlValveForm        'bring it into lexicon
                End If
            Case JctTypeEnum.JctType90Bend
                If NumberOfPipes > JctObj(FORMWorkspace.WorkspaceJctIndex).MaxNumPipes Then
                    SpecError = "A maximum of " & ToSTR(JctObj(FORMWorkspace.WorkspaceJctIndex).MaxNumPipes) _
                        & " pipes may be connected to a 90 Degree Bend junction. Move unwanted pipes"
                    SpecError = SpecError & " off of junction."
                Else                                      'no error
                    JctForm = New ElbowForm               'bring in lexicon
                End If
            Case JctTypeEnum.JctTypeFlow
                ' An assigned flow junction is limited to one pipe only while JFlowKnown.Position
                ' is below 2. At Position 2 or more, any number of pipes is accepted. Because And
                ' does not short-circuit in VB, both operands are evaluated.
                If NumberOfPipes > 1 And JctObj(FORMWorkspace.WorkspaceJctIndex).JFlowKnown.Position < 2 Then
                    SpecError = "A maximum of " & ToSTR(JctObj(FORMWorkspace.WorkspaceJctIndex).MaxNumPipes) _
                        & " pipe may be connected to an Assigned Flow"
                    SpecError = SpecError & " junction. Please move extra pipes off of junction."
                Else                                      'no error
                    JctForm = New FlowJctForm             'bring it into lexicon
                End If
            Case JctTypeEnum.JctTypeGeneralComponent
                If NumberOfPipes > JctObj(FORMWorkspace.WorkspaceJctIndex).MaxNumPipes Then
                    SpecError = "A maximum of " & ToSTR(JctObj(FORMWorkspace.WorkspaceJctIndex).MaxNumPipes) _
                        & " pipes may be connected to a "
                    SpecError = SpecError & "General Component"
                    SpecError = SpecError & " junction. Move unwanted pipes"
                    SpecError = SpecError & " off of junction."
                Else                                      'no error
                    JctForm = New GeneralComponentForm    'bring it into lexicon
                End If
            Case JctTypeEnum.JctTypeHEX
                If NumberOfPipes > JctObj(FORMWorkspace.WorkspaceJctIndex).MaxNumPipes Then
                    SpecError = "A maximum of " & ToSTR(JctObj(FORMWorkspace.WorkspaceJctIndex).MaxNumPipes) _
                        & " pipes may be connected to a Heat Exchanger junction. Move unwanted pipes"
                    SpecError = SpecError & " off of junction."
                Else                                      'no error
                    JctForm = New HexForm                 'bring it into lexicon
                End If
            Case JctTypeEnum.JctTypeOrifice
                If NumberOfPipes > JctObj(FORMWorkspace.WorkspaceJctIndex).MaxNumPipes Then
                    SpecError = "A maximum of " & ToSTR(JctObj(FORMWorkspace.WorkspaceJctIndex).MaxNumPipes) _
                        & " pipes may be connected to an Orifice junction. Move unwanted pipes"
                    SpecError = SpecError & " off of junction."
                Else                                      'no error
                    JctForm = New OrificeForm             'bring it into lexicon
                End If
            Case JctTypeEnum.JctTypePressure
                If NumberOfPipes > JctObj(FORMWorkspace.WorkspaceJctIndex).MaxNumPipes Then
                    SpecError = "A maximum of " & ToSTR(JctObj(FORMWorkspace.WorkspaceJctIndex).MaxNumPipes) _
                        & " pipes may be connected to an"
                    SpecError = SpecError & " Assigned Pressure junction. Move unwanted pipes off of junction."
                Else                                      'no error
                    JctForm = New PressureJctForm         'bring it into lexicon
                End If
            Case JctTypeEnum.JctTypePump
                If NumberOfPipes > JctObj(FORMWorkspace.WorkspaceJctIndex).MaxNumPipes Then
                    SpecError = "A maximum of " & ToSTR(JctObj(FORMWorkspace.WorkspaceJctIndex).MaxNumPipes) _
                        & " pipes may be connected to a Pump junction. Please move extra pipes"
                    SpecError = SpecError & " off of junction."
                ElseIf NumberOfPipes > 1 And JctObj(FORMWorkspace.WorkspaceJctIndex).JPump.SubmergedPump = -1 Then
                    SpecError = "A maximum of 1 pipe may be connected to a submerged type Pump junction. Move extra pipes"
                    SpecError = SpecError & " off of junction."
                Else                                      'no error
                    JctForm = New PumpForm
                End If
            Case JctTypeEnum.JctTypeReservoir
                If NumberOfPipes > JctObj(FORMWorkspace.WorkspaceJctIndex).MaxNumPipes Then
                    SpecError = "A maximum of " & ToSTR(JctObj(FORMWorkspace.WorkspaceJctIndex).MaxNumPipes) _
                        & " pipes may be connected to a"
                    SpecError = SpecError & " Reservoir junction. Move unwanted pipes off of junction."
                Else                                      'no error
                    JctForm = New TankForm
                End If
            Case JctTypeEnum.JctTypeSprayHeader
                If NumberOfPipes > JctObj(FORMWorkspace.WorkspaceJctIndex).MaxNumPipes Then
                    SpecError = "A maximum of " & ToSTR(JctObj(FORMWorkspace.WorkspaceJctIndex).MaxNumPipes) _
                        & " pipes may be connected to a"
                    SpecError = SpecError & " Spray Discharge junction. Move unwanted pipes off of junction."
                Else                                      'no error
                    JctForm = New SprayForm
                End If
            Case JctTypeEnum.JctTypeTee
                If NumberOfPipes > JctObj(FORMWorkspace.WorkspaceJctIndex).MaxNumPipes Then
                    SpecError = "A maximum of 3 pipes may be connected to Tee/Wye junction. Move unwanted pipes"
                    SpecError = SpecError & " off of junction."
                ElseIf NumberOfPipes < 3 And FORMWorkspace.WorkspaceJctIndex > 0 Then
                    SpecError = "Tees and Wyes require three connecting pipes before specifications can be performed."
                Else                                      'no error
                    JctForm = New TeeWyeForm
                End If
            Case JctTypeEnum.JctTypeThreeWayValve
                If NumberOfPipes > JctObj(FORMWorkspace.WorkspaceJctIndex).MaxNumPipes Then
                    SpecError = "A maximum of 3 pipes may be connected to Three Way Valve junction. Move unwanted pipes"
                    SpecError = SpecError & " off of junction."
                ElseIf NumberOfPipes < 3 And FORMWorkspace.WorkspaceJctIndex > 0 Then
                    SpecError = "Three Way Valves require three connecting pipes before specifications can be performed."
                Else                                      'no error
                    JctForm = New ThreeWayForm
                End If
            Case JctTypeEnum.JctTypeValve
                If NumberOfPipes > JctObj(FORMWorkspace.WorkspaceJctIndex).MaxNumPipes Then
                    SpecError = "A maximum of " & ToSTR(JctObj(FORMWorkspace.WorkspaceJctIndex).MaxNumPipes) _
                        & " pipes may be connected to a Valve junction. Move extra pipes"
                    SpecError = SpecError & " off of junction."
                ElseIf NumberOfPipes > 1 And JctObj(FORMWorkspace.WorkspaceJctIndex).JValve.ExitType = -1 Then
                    SpecError = "A maximum of 1 pipe may be connected to an exit type Valve junction. Move extra pipes"
                    SpecError = SpecError & " off of junction."
                Else                                      'no error
                    JctForm = New ValveForm
                End If
            ' Any other junction type gets no form, so JctForm stays Nothing and only the message
            ' is shown.
            Case Else : SpecError = "Junction type not available yet."
        End Select
        '
        ' *** If this junction cannot be specified right now, then inform the user
        If Len(SpecError) > 0 Then
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox(SpecError, vbOKOnly Or MsgBoxStyle.Information, AFTAppName)
            Cancel_Op = True
            ' The selection is cleared so that the caller does not carry on with a junction that
            ' could not be specified.
            FORMWorkspace.WorkspaceJctIndex = 0
        Else
            ' FormUsage and CurrentJctIndex are assigned before SetupFormBeforeLoad and
            ' ShowDialog, so the form has both values when it sets itself up.
            JctForm.FormUsage = SpecWindowUsageFlag
            JctForm.CurrentJctIndex = FORMWorkspace.WorkspaceJctIndex
            If GeneralDebugFlag = gendebugEnum.gendebugSpecWinClose Then WriteDebugLineToFile("  Loading spec window", 0, "", 1, 0, False)
            '
            ' *** Load and center the spec window
            If FORMWorkspace.DiagramWS.Selection.Count = 1 And SourceForm = 0 Then
                Try
                    AlignForm(JctForm, FORMWorkspace.DiagramWS.Selection.Last, FORMWorkspace.DiagramWS)
                Catch ex As Exception
                    CType(JctForm, Form).StartPosition = FormStartPosition.CenterScreen
                End Try
            Else
                CType(JctForm, Form).StartPosition = FormStartPosition.CenterScreen
            End If
            If GeneralDebugFlag = gendebugEnum.gendebugSpecWinClose Then _
                WriteDebugLineToFile("  Ready to show spec window -- " & ToSTR(CInt(SpecWindowUsageFlag)), 0, "", 1, 0, False)
            JctForm.SetupFormBeforeLoad()
            ' Only custom junction edit usage needs the extra step, which hands LoadObjIndex to
            ' the form before it is shown.
            Select Case SpecWindowUsageFlag
                Case specwinUsageEnum.specwinUsageCustomJctEdit : JctForm.ShowCustomJctEdit(LoadObjIndex)
            End Select
            ' The active MDI child is saved before the modal dialog and made active again
            ' afterwards, so the user returns to the child window they were in.
            Dim ActiveChild As Form = FORMMDI.DockLayer.ActiveMDIChild
            JctForm.showdialog(FORMMDI)
            FORMMDI.SetActiveForm(ActiveChild)
            ' Only normal usage re-aligns pipe end elevations with the junction. The loop reads
            ' NumberOfPipes after the dialog closes, and slots holding pipe index 0 are skipped.
            If SpecWindowUsageFlag = specwinUsageEnum.specwinUsageNormal Then
                If JctIndex > 0 Then
                    For Kount = 1 To JctObj(JctIndex).NumberOfPipes
                        Dim PipeIndex As Integer = JctObj(JctIndex).PipeIndex(Kount)
                        If PipeIndex > 0 Then _
                            PipeObj(PipeIndex).SetEndElevationsToJcts()
                    Next Kount
                End If
            End If
            ' These steps use the saved JctIndex, so they still address the junction just edited.
            JctObj(JctIndex).UpdateJctImageSize()
            JctObj(JctIndex).UpdateJctLabel(True)
            FORMWorkspace.OpeningSpecWindow = False
            If GeneralDebugFlag = gendebugEnum.gendebugSpecWinClose Then WriteDebugLineToFile("  Done showing spec window", 0, "", 1, 0, False)
            '
            ' *** All done with subject junction, so turn off any selected junction
            FORMWorkspace.WorkspaceJctIndex = 0 : FORMWorkspace.WorkspacePipeIndex = 0
            If GeneralDebugFlag = gendebugEnum.gendebugSpecWinClose Then WriteDebugLineToFile("  Setting workspace pipe/jct for jump", 0, "", 1, 0, False)
            If JctForm.Dialogresult = Windows.Forms.DialogResult.Cancel Then
                Cancel_Op = True
            ElseIf JctForm.JumpToPipeIndex > 0 Then 'jumping to a pipe?
                FORMWorkspace.WorkspacePipeIndex = JctForm.JumpToPipeIndex
            ElseIf JctForm.JumpToJctIndex > 0 Then 'Jumping to a junction?
                FORMWorkspace.WorkspaceJctIndex = JctForm.JumpToJctIndex
            End If
            If GeneralDebugFlag = gendebugEnum.gendebugSpecWinClose Then WriteDebugLineToFile("  Spec window unloaded", 0, "", 1, 0, False)
            If GeneralDebugFlag = gendebugEnum.gendebugSpecWinClose Then WriteDebugLineToFile("  Setting JctForm = nothing", 0, "", 1, 0, False)
            ' A form shown with ShowDialog is hidden, not disposed, when it closes, so it is
            ' disposed here after its results have been read.
            JctForm.Dispose()
            JctForm = Nothing
            If GeneralDebugFlag = gendebugEnum.gendebugSpecWinClose Then _
                WriteDebugLineToFile("  Setting specific form = nothing", 0, "", 1, 0, False)
            ' The model is flagged unsaved and the status bar is refreshed even after Cancel.
            ModelSavedFlag = False : FORMMDI.UpdateStatusBarObjectInfo(True)
            ' An OK changed the model: Model Data fills its tables again when shown.
            If Not Cancel_Op Then WorkspaceChangeFlag = True
            If GeneralDebugFlag = gendebugEnum.gendebugSpecWinClose Then WriteDebugLineToFile("  Leaving ShowJctSpecForm", 0, "", 1, 0, False)

        End If
    End Sub

#End Region

#Region "Show object status of in-active objects on screen"

    ''' <summary>
    ''' Each call flips the toolbar button's pressed state. When the button becomes pressed, all
    ''' objects are auto-connected, labels are refreshed and the model's defined status is updated.
    ''' When it becomes released, only the labels are refreshed, which removes the status text.
    ''' DisplayMessage is not read by this routine.
    ''' </summary>
    Friend Sub ShowObjStatus(Optional ByRef DisplayMessage As Boolean = True)
        ' Errors are ignored only in EXE_Mode; otherwise they reach the caller.
        If EXE_Mode Then On Error Resume Next

        Cursor.Current = Cursors.WaitCursor 'show cursor as busy
        '
        ' *** Set toolbar button to flip() state
        '
        FORMMenus.tb_View_ShowObjectStatus.Pressed = Not FORMMenus.tb_View_ShowObjectStatus.Pressed
        ' The menu check mark copies the toolbar button, so both always show the same state.
        FORMMenus.tb_Workspace_status.Checked = FORMMenus.tb_View_ShowObjectStatus.Pressed   'copy
        '
        ' *** Now, update the status of the project and display the status of all
        ' *** connected pipe.  Conversely, if we are NOT displaying object
        ' *** status, remove all 'in connected state messages already on screen.
        '
        Dim Index As Integer
        If FORMMenus.tb_View_ShowObjectStatus.Pressed Then
            COMPDATA.AutoConnectAll(True)  'auto connect & update all furniture
            Index = 0
            UpdateWorkspaceLabels(Index) 'update all on screen labels
            ' Index is set to 0 again before this call, in case the label update changed it.
            Index = 0 : COMPDATA.SetModelDefinedStatus(Index, True)
        Else         'Remove project status options and status for all pipe on screen
            Index = 0 : UpdateWorkspaceLabels(Index)
        End If
        FORMWorkspace.UndoFlag = editEnum.EditNone  'code does not modify the model
        Cursor.Current = Cursors.Default
    End Sub

#End Region

#Region "Show Pipe End Handles on Selected Pipe"

    ''' <summary>
    ''' Calls HidePipeHandles(True); nothing here reads PipeIndex.
    ''' </summary>
    Friend Sub ShowPipeHandles(ByRef PipeIndex As Integer)
        If EXE_Mode Then On Error Resume Next
        HidePipeHandles(True)

    End Sub

#End Region
#End Region

#Region "WORKSPACE VERIFICATION MODULE: DELETION ROUTINES"
    ''' <summary>
    ''' Only the image counter changes: MaxImageIndex drops by one when the junction has an image
    ''' (ImageIndex above 0).
    ''' </summary>
    Friend Sub SwitchAndDeleteImage(ByRef jct As Integer)
        Dim ImageIndex As Integer
        ImageIndex = JctObj(jct).ImageIndex
        If ImageIndex > 0 Then MaxImageIndex = MaxImageIndex - 1
    End Sub

    ''' <summary>
    ''' The steps run in this order: unlock, detach all pipes, remove the label and image, delete
    ''' the tag, remove the scenario and child tag entries, drop the raw data file references, and
    ''' then destroy the junction object. NeedToResetConditions is only ever set to -1 here, when
    ''' the junction has a special condition. Otherwise it keeps the value the caller passed in, so
    ''' the caller must initialise it.
    ''' </summary>
    Friend Sub SwitchAndDelJct(ByRef jct As Integer, ByRef NeedToResetConditions As Integer, Optional ByRef MorphingJct As Boolean = False, Optional ByVal RemoveGoJunction As Boolean = True)

        If EXE_Mode Then On Error Resume Next
        Dim GoJct As CJctCommon, KountPipes As Integer
        JctObj(jct).Locked = False 'unlock the junction object
        If JctObj(jct).SpecialCondition > 0 Then NeedToResetConditions = -1
        JctObj(jct).RemoveAllPipes()
        SwitchAndDeleteLabel(jct)
        SwitchAndDeleteImage(jct)
        Dim Index As Integer
        If MorphingJct Then
            ' A morphing junction deletes its tag with False as the third argument; an ordinary
            ' delete passes True.
            COMPDATA.JctTagRegister.DeleteTag(JctObj(jct).Number, COMPDATA.ScenarioMgr.CurrentPathName, False)
        Else                                         'delete tag register item for specification
            COMPDATA.JctTagRegister.DeleteTag(JctObj(jct).Number, COMPDATA.ScenarioMgr.CurrentPathName, True)
        End If

        With COMPDATA.ScenarioMgr
            ' The first argument 1 marks a junction; SwitchAndDelPipe passes 2 for a pipe.
            .Scenario(.CurrentNumber).RemoveScenarioJctPipe(1, JctObj(jct).Number)
            .RemoveChildrenTags(1, .CurrentPathName, JctObj(jct).Number)
        End With
        ' A pump keeps a raw data file name for each configuration, from 1 to NumConfigs, and
        ' every non-empty one is released. KountPipes is reused here as the configuration counter.
        ' Every other type has a single RawDataFileName.
        GoJct = JctObj(jct)
        Select Case GoJct.JctType
            Case JctTypeEnum.JctTypePump : With GoJct.JPump
                    For KountPipes = 1 To .NumConfigs
                        If Not EmptyString(.PumpConfig(KountPipes).RawDataFileName) Then _
                    COMPDATA.RawDataManager.RemoveRawDataReference(.PumpConfig(KountPipes).RawDataFileName,
                                                                   JctObj(jct).Number, COMPDATA.ScenarioMgr.CurrentNumber)
                    Next KountPipes
                End With
            Case Else
                If Not EmptyString(GoJct.RawDataFileName) Then COMPDATA.RawDataManager.RemoveRawDataReference(
                          GoJct.RawDataFileName, GoJct.Number, COMPDATA.ScenarioMgr.CurrentNumber)
        End Select
        GoJct = Nothing
        ' Index is still 0 here, because nothing has assigned it since its declaration.
        COMPDATA.DestroyJctObject(jct, False, Index, RemoveGoJunction)


    End Sub
    ''' <summary>
    ''' Removes pipe p from the diagram (if RemoveGoPipe is True), from its junctions, from its
    ''' label, tag and scenario entries, and finally from PipeObj. The array is compacted by moving
    ''' the last pipe into slot p. NeedToResetConditions is overwritten here, not only raised.
    ''' </summary>
    Friend Sub SwitchAndDelPipe(ByRef p As Integer, ByRef NeedToResetConditions As Integer, Optional ByVal RemoveGoPipe As Boolean = True)
        Dim jct As Integer, TempPipe As CPipe, lbl As Integer, JctIndex As Integer,
            KountJct As Integer, FoundIt As Integer

        TempPipe = PipeObj(p) 'assign temp variable our pipe object
        ' Diagram removal is skipped when there is no GoPipe or it is not in a document. Any
        ' exception is swallowed, so the model-side deletion always continues.
        Try
            If PipeObj(p).GoPipe Is Nothing Then Exit Try
            If PipeObj(p).GoPipe.Document Is Nothing Then Exit Try
            If RemoveGoPipe Then PipeObj(p).GoPipe.Document.Remove(PipeObj(p).GoPipe)
        Catch ex As Exception
        End Try
        FORMWorkspace.WorkspacePipeIndex = p 'make so that we can actually select it
        ' NeedToResetConditions starts from SetConnectedJcts and is OR-ed with each RemovePipe
        ' result. A -1 result sets all bits and therefore stays -1. The upstream junction gets the
        ' negated pipe number and the downstream junction the positive one.
        NeedToResetConditions = TempPipe.SetConnectedJcts(True)
        If TempPipe.UpstreamJctIndex > 0 Then
            FoundIt = JctObj(TempPipe.UpstreamJctIndex).RemovePipe(-TempPipe.Number)
            NeedToResetConditions = NeedToResetConditions Or FoundIt
        End If
        If TempPipe.DownstreamJctIndex > 0 Then
            FoundIt = JctObj(TempPipe.DownstreamJctIndex).RemovePipe(TempPipe.Number)
            NeedToResetConditions = NeedToResetConditions Or FoundIt
        End If
        If TempPipe.SpecialCondition > 0 Then NeedToResetConditions = -1
        TempPipe = Nothing
        ' A negative index tells SwitchAndDeleteLabel this is a pipe; SwitchAndDelJct passes a
        ' positive junction index.
        SwitchAndDeleteLabel(-p)
        ' The tag and scenario entries are removed using PipeObj(p).Number. This must happen
        ' before slot p is overwritten below.
        COMPDATA.PipeTagRegister.DeleteTag(PipeObj(p).Number, COMPDATA.ScenarioMgr.CurrentPathName, True)

        With COMPDATA.ScenarioMgr
            .Scenario(.CurrentNumber).RemoveScenarioJctPipe(2, PipeObj(p).Number)
            .RemoveChildrenTags(2, COMPDATA.ScenarioMgr.CurrentPathName, PipeObj(p).Number)
        End With

        ' Example: with MaxPipeIndex 5 and p 2, pipe 5 moves into slot 2, MaxPipeIndex becomes 4
        ' and the array shrinks to 4. When p is already the last slot, the pipe is copied onto
        ' itself, cleared, and no index fix-ups follow. With a single pipe the array ends at
        ' PipeObj(0).
        PipeObj(p) = PipeObj(MaxPipeIndex)
        PipeObj(p).PipeIndex = p
        PipeObj(MaxPipeIndex) = Nothing
        MaxPipeIndex = MaxPipeIndex - 1
        ReDim Preserve PipeObj(MaxPipeIndex)
        ' The moved pipe's tag now maps to its new index p.
        If MaxPipeIndex > 0 And p <= MaxPipeIndex Then _
            COMPDATA.PipeTagRegister.UpdateTagIndexMap(PipeObj(p).Number, p)
        ' Each junction stores the array index of every pipe it holds. The moved pipe's junctions
        ' are found from their labels with JctIndexFromTag, and its slot on each junction is
        ' located with PipeConnectedAt and rewritten to p. The variable jct holds the downstream
        ' label, not an index.
        If p <= MaxPipeIndex Then
            With PipeObj(p)
                lbl = .UpstreamJctLabel
                jct = .DownstreamJctLabel
                JctIndex = JctIndexFromTag(lbl)
                If JctIndex > 0 Then
                    KountJct = JctObj(JctIndex).PipeConnectedAt(.Number)
                    If KountJct > 0 Then JctObj(JctIndex).PipeIndex(KountJct) = p
                End If


                JctIndex = JctIndexFromTag(jct)
                If JctIndex > 0 Then
                    KountJct = JctObj(JctIndex).PipeConnectedAt(.Number)
                    If KountJct > 0 Then JctObj(JctIndex).PipeIndex(KountJct) = p
                End If
            End With
        End If
    End Sub


#End Region

#Region "Workspace Resize Form Functions"
    ''' <summary>
    ''' Always returns 0.
    ''' </summary>
    Private Function TopWorkWindowHeight() As Single
        TopWorkWindowHeight = 0
    End Function

    ''' <summary>
    ''' Only the image and workspace label counters are reset to 0.
    ''' </summary>
    Private Sub UnloadWrkspc()
        '
        ' *** Now initialize all necessary storage & counters, etc.
        MaxImageIndex = 0
        MaxWSLabelIndex = 0

    End Sub

    ''' <summary>
    ''' Every pipe from 1 to MaxPipeIndex is expected to have a GoPipe, since its label is updated
    ''' and its diagram views are redrawn with no Nothing check.
    ''' </summary>
    Private Sub UpdateAllPipeLabels()
        Dim PipeIndex As Integer
        For PipeIndex = 1 To MaxPipeIndex
            PipeObj(PipeIndex).UpdateLabel(True)
            PipeObj(PipeIndex).GoPipe.InvalidateViewsResetColor()

        Next PipeIndex
    End Sub
#End Region

#Region "Change Global Settings and Objects on Workspace"
    ''' <summary>
    ''' Only the default ObjSelectWorkspaceSelected flag has any effect. It centres all diagram
    ''' objects; any other flag leaves the view unchanged.
    ''' </summary>
    Friend Sub ChangeWorkspaceCenter(Optional ByRef TypeFlag As ObjSelectEnum = ObjSelectEnum.ObjSelectWorkspaceSelected)
        If TypeFlag = ObjSelectEnum.ObjSelectWorkspaceSelected Then _
            FORMWorkspace.DiagramWS.RENVEVIASetCenter(RENVEVIADiagram.RENVEVIASetCenterEnum.CenterAllObjects, New Point(0, 0))
    End Sub

#End Region
#Region "Zoom Global & Specific Settings & Objects on Workspace"
    ''' <summary>
    ''' Returns a zoom percentage, where 100 means 100%. An empty model returns 100. Otherwise the
    ''' result comes from the bounding box of the visible pipe vertices and junction centres, and is
    ''' clamped to the range 2 to 200.
    ''' </summary>
    Friend Function ZoomFitToWorkspace() As Integer
        '
        ' *** Zoom to fit the visible workspace
        Dim Index As Integer = 100
        Dim Ratio As Integer
        Dim JctCount As Integer, PipeCount As Integer, AnnotCount As Integer,
            WorkHi As Single, WorkWd As Single
        Dim Lowx, LowY, HiX, HiY As Single, XRatio As Single, YRatio As Single
        If MaxPipeIndex + MaxJctIndex = 0 Then
        Else
            ' The arrays start with one element. The Fill routines return the number of visible
            ' items in the counts, and the loops below read only that many.
            Dim Pipe_Index_Array(1) As Integer, Jct_Index_Array(1) As Integer,
                Annot_Index_Array(1) As Integer
            FillPipeArray(ObjSelectEnum.ObjSelectWorkspaceVisible, Pipe_Index_Array, PipeCount, False, -1) 'find all pipe visible on screen
            FillJctArray(ObjSelectEnum.ObjSelectWorkspaceVisible, Jct_Index_Array, JctCount, False, -1, 0) 'fill junction array; all visible junction
            FillAnnotArray(ObjSelectEnum.ObjSelectWorkspaceVisible, Annot_Index_Array, AnnotCount) 'fill annoation array
            ' The extents of the visible pipes' vertices and junctions' centres.
            Lowx = Single.MaxValue
            LowY = Single.MaxValue
            HiX = Single.MinValue
            HiY = Single.MinValue
            For PipeNum As Integer = 1 To PipeCount
                With PipeObj(Pipe_Index_Array(PipeNum))
                    For Vertex As Integer = 1 To .NumVerticies
                        Lowx = Math.Min(Lowx, .Xwksp(Vertex))
                        HiX = Math.Max(HiX, .Xwksp(Vertex))
                        LowY = Math.Min(LowY, .Ywksp(Vertex))
                        HiY = Math.Max(HiY, .Ywksp(Vertex))
                    Next
                End With
            Next
            For JctNum As Integer = 1 To JctCount
                With JctObj(Jct_Index_Array(JctNum))
                    Lowx = Math.Min(Lowx, .CenterX)
                    HiX = Math.Max(HiX, .CenterX)
                    LowY = Math.Min(LowY, .CenterY)
                    HiY = Math.Max(HiY, .CenterY)
                End With
            Next
            ' The usable width leaves out the toolbox background panel.
            WorkHi = FORMWorkspace.Height
            WorkWd = (FORMWorkspace.Width - FORMWorkspace.PIC_ToolboxBckgrnd.Width)
            ' A zero extent leaves that ratio at 0. It then counts as the smaller ratio, so Ratio
            ' becomes 0 and is raised to the minimum of 2.
            If HiX <> Lowx Then XRatio = WorkWd / (HiX - Lowx)
            If HiY <> LowY Then YRatio = WorkHi / (HiY - LowY)
            ' The smaller ratio wins so that both directions fit. Example: width 800 over an X
            ' extent of 400 gives 2, and height 600 over a Y extent of 500 gives 1.2. That yields
            ' CInt(100 * 1.2 * 0.95) = 114.
            If XRatio < YRatio Then
                Ratio = CInt(100 * XRatio * 0.95) '100=100%; 0.95 for some padding to fit on screen
            Else
                Ratio = CInt(100 * YRatio * 0.95)
            End If
            '
            ' *** Set zoom factor if not at a maximum
            '
            If Ratio > 200 Then Ratio = 200
            If Ratio < 2 Then Ratio = 2
            Index = Ratio
        End If
        '
        '
        Return Index
    End Function
#End Region

End Module
