' Turns the Selected flags on the PipeObj and JctObj collections into compact 1-based index lists
' (SelectPipeArray, SelectJctArray) with matching counts. The special-condition toggle, the menu
' labelling and the lock check read those lists and counts, so SetSelectedArrays must run first
' whenever the selection changes. SetSelectedArraysForDiagram copies the same flags into the
' diagram's selection instead. SetupNewProject resets the project name, paths and analysis type,
' then refreshes the main window caption through SetWindowCaptions. Option Compare Text makes
' string comparisons in this module case-insensitive.
Option Compare Text

Partial Module WORKMOD

    Public Sub SetSelectedArrays()

        ' In EXE_Mode any runtime error is skipped and execution resumes at the next statement;
        ' otherwise errors propagate to the caller.
        If EXE_Mode Then On Error Resume Next

        'save selections for later reselection
        SaveSelectedItems()

        'count the selections
        NumberSelectedJunctions = 0
        NumberSelectedPipes = 0
        NumberSelectedAnnotations = 0

        ' Slot 0 of each list is never filled, and each hit grows the list by one with ReDim
        ' Preserve, so the upper bound equals the count. For example, if pipes 2 and 5 are
        ' selected, SelectPipeArray(1)=2, SelectPipeArray(2)=5 and NumberSelectedPipes=2. If
        ' nothing is selected, the old array contents stay in place, but the count of 0 makes
        ' every reader loop zero times.
        For J = 1 To MaxPipeIndex
            If PipeObj(J).Selected Then
                NumberSelectedPipes = NumberSelectedPipes + 1
                ReDim Preserve SelectPipeArray(NumberSelectedPipes)
                SelectPipeArray(NumberSelectedPipes) = J
            End If
        Next J

        For I = 1 To MaxJctIndex
            If JctObj(I).Selected Then
                NumberSelectedJunctions = NumberSelectedJunctions + 1
                ReDim Preserve SelectJctArray(NumberSelectedJunctions)
                SelectJctArray(NumberSelectedJunctions) = I
            End If
        Next I

    End Sub

    Public Sub SetSelectedArraysForDiagram()
        If EXE_Mode Then On Error Resume Next

        'select the pipes and junctions in the diagram
        FORMWorkspace.DiagramWS.Selection.Clear()

        For J = 1 To MaxPipeIndex
            If PipeObj(J).Selected Then
                FORMWorkspace.DiagramWS.Selection.Add(PipeObj(J).GoPipe)
            End If
        Next J

        For I = 1 To MaxJctIndex
            If JctObj(I).Selected Then
                ' For junctions it is the Image of GoJunction that is added, not the GoJunction
                ' object itself.
                FORMWorkspace.DiagramWS.Selection.Add(JctObj(I).GoJunction.Image)
            End If
        Next I


    End Sub

    Public Sub SetSelectedSpecial()

        If EXE_Mode Then On Error Resume Next

        ' set a special condition to the selected elements
        ' if some are set - turn them off
        ' if some are off - turn them on
        ' type of condidiont is set individually for each type
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Dim lPipeIndex As Integer
        Dim lJctIndex As Integer

        ' The on/off decision comes from the toolbar button's Pressed state, not from the
        ' elements. Both buttons are always set together so they stay in step.
        If Not FORMMenus.tb_Edit_specialconditions.Pressed Then
            FORMMenus.tb_Edit_specialconditions.Pressed = True
            FORMMenus.tb_Workspace_spec_cond.Pressed = True

            Dim lJct As CJctCommon
            For I = 1 To NumberSelectedJunctions
                lJctIndex = SelectJctArray(I)
                lJct = JctObj(lJctIndex)
                ' Junctions whose SpecialCondition is -1 are left untouched here and in the
                ' turn-off branch.
                If Not lJct.SpecialCondition = -1 Then

                    With lJct
                        Select Case .JctType
                            Case 10
                                'add a Boundary pressure and flow rate
                                .SpecialCondition = 1   'default value 1
                            Case 9
                                ' add a Pressure boundary node - Constant Head
                                .SpecialCondition = 1   'default value 1
                            Case 17
                                'General Source
                                .SpecialCondition = 1
                            Case 21
                                'Restriction
                                .SpecialCondition = 2
                            ' Type 27 keeps its current SpecialCondition but still gets its label
                            ' refreshed. In the turn-off branch it is skipped entirely.
                            Case 27
                                'either the resistance or xi coeffiocient
                            Case 28
                                'PQ Control Pressure boundary node
                                .SpecialCondition = 5
                            Case Else
                                .SpecialCondition = 1
                        End Select

                        .UpdateJctLabel(True)
                        .GoJunction.InvalidateViews()
                    End With

                End If
                lJct = Nothing

            Next I

            ' Every selected pipe gets 1, whatever its type.
            For I = 1 To NumberSelectedPipes
                lPipeIndex = SelectPipeArray(I)
                PipeObj(lPipeIndex).SpecialCondition = 1
                PipeObj(lPipeIndex).UpdateLabel(True)
                PipeObj(lPipeIndex).GoPipe.InvalidateViews()
            Next I

        Else

            'turn the values off
            FORMMenus.tb_Edit_specialconditions.Pressed = False
            FORMMenus.tb_Workspace_spec_cond.Pressed = False

            Dim lJct As CJctCommon
            For I = 1 To NumberSelectedJunctions
                lJctIndex = SelectJctArray(I)
                lJct = JctObj(lJctIndex)

                If lJct.JctType = 27 Then
                ElseIf Not lJct.SpecialCondition = -1 Then
                    lJct.SpecialCondition = 0
                    lJct.UpdateJctLabel(True)
                    lJct.GoJunction.InvalidateViews()
                End If

                lJct = Nothing
            Next I

            For I = 1 To NumberSelectedPipes
                lPipeIndex = SelectPipeArray(I)
                PipeObj(lPipeIndex).SpecialCondition = 0
                PipeObj(lPipeIndex).UpdateLabel(True)
                PipeObj(lPipeIndex).GoPipe.InvalidateViews()
            Next
        End If

        'set the model for solution
        Call ModelChangeEffect(0, False, False)
        SetModelStatus(False, False, True)

        ' Restores the wait cursor that was set before the loops.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Sets both buttons to SetOn and picks the menu wording from the selection counts. Exactly one
    ''' pipe and no junctions gives the pipe wording, and exactly one junction and no pipes gives
    ''' the junction wording. Any other mix, such as one pipe plus one junction or nothing selected,
    ''' gives the plain label. Each label is looked up through LanguageObj.
    ''' </summary>
    Public Sub SetSpclCondMenu(ByVal SetOn As Boolean)
        If EXE_Mode Then On Error Resume Next

        If SetOn = False Then
            FORMMenus.tb_Edit_specialconditions.Pressed = False
            FORMMenus.tb_Workspace_spec_cond.Pressed = False
            If NumberSelectedJunctions = 0 And NumberSelectedPipes = 1 Then
                FORMMenus.tb_Edit_specialconditions.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Specia&l Conditions (close pipe)", "", "", "", "")
            ElseIf NumberSelectedJunctions = 1 And NumberSelectedPipes = 0 Then
                FORMMenus.tb_Edit_specialconditions.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Specia&l Conditions (turn off)", "", "", "", "")
            Else
                FORMMenus.tb_Edit_specialconditions.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Specia&l Conditions", "", "", "", "")
            End If
        Else
            FORMMenus.tb_Edit_specialconditions.Pressed = True
            FORMMenus.tb_Workspace_spec_cond.Pressed = True
            If NumberSelectedJunctions = 0 And NumberSelectedPipes = 1 Then
                FORMMenus.tb_Edit_specialconditions.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Specia&l Conditions (open pipe)", "", "", "", "")
            ElseIf NumberSelectedJunctions = 1 And NumberSelectedPipes = 0 Then
                FORMMenus.tb_Edit_specialconditions.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Specia&l Conditions (turn on)", "", "", "", "")
            Else
                FORMMenus.tb_Edit_specialconditions.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Specia&l Conditions", "", "", "", "")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns True at the first locked pipe or junction in the selection lists. It returns False
    ''' when nothing is selected or none of the selected items is locked. Only entries up to the
    ''' counts are checked, so any stale array slots are ignored.
    ''' </summary>
    Function SelectedItemLocked() As Boolean

        'look to see if there are locked items in the selections
        SelectedItemLocked = False

        Dim pipeIndex As Integer
        For I = 1 To NumberSelectedPipes
            pipeIndex = SelectPipeArray(I)
            If PipeObj(pipeIndex).Locked Then
                SelectedItemLocked = True
                Exit Function
            End If
        Next

        Dim jctIndex As Integer
        For I = 1 To NumberSelectedJunctions
            jctIndex = SelectJctArray(I)
            If JctObj(jctIndex).Locked Then
                SelectedItemLocked = True
                Exit For
            End If
        Next

    End Function

    Public Sub SetupNewProject()

        If EXE_Mode Then On Error Resume Next

        Dim sError As String

        ' A new project starts with the placeholder name and path "Untitled" and no output file.
        ProjectName = "Untitled"
        ProjectPathName = "Untitled"
        ' Records the running application's version as the version the project was created with.
        ProjectOrigAppVer = AppVersion
        OutputFilePathName = ""
        OutputData.Title = ""

        SetWindowCaptions()
        With FORMWorkspace
            ' Focus is requested only when the form can actually take it.
            If .Enabled And .Visible Then .Focus()
            FORMMDI.SetActiveForm(FORMWorkspace)
        End With
        WorkspaceChangeFlag = True

        ' XTS-enabled builds start new projects in transient XTS mode; all others start in steady
        ' mode.
        If XTSEnabled Then
            FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS
        Else
            FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady
        End If

        ' Activates the first scenario in ScenarioMgr by its FullPath.
        sError = ScenarioMgr.SetScenario(ScenarioMgr.Scenario(1).FullPath)

        ArrangeWorkspaceToolbox()

    End Sub

    Public Sub SetWindowCaptions()

        ' For example, ProjectName "Untitled" gives a caption of AFTAppName followed by " -
        ' Untitled".
        FORMMDI.Text = AFTAppName & " - " & ProjectName

    End Sub

End Module
