' Drives the transient-result animation of a graph, where each position on a time slider is one
' step of results. The Play, Pause, Stop, Next and Previous buttons start playback or move one
' step. The speed slider is turned into a delay (DelaySpeed) and a step stride (SkipSteps), which
' StepAnimation and RunAnimation use to move the time slider. Each change of the time slider
' replots the profile or gradeline for that step, can write a movie frame, and pushes the same
' slider value to every graph in GraphsToAnimate. Option Compare Text makes every string "=" in
' this file ignore case.
Option Compare Text

Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class GraphForm
    Inherits System.Windows.Forms.UserControl



    Private Sub BTN_DefaultSpeed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_DefaultSpeed.Click
        ' Ten is the neutral setting: the speed handler maps it to no delay, and CalcSkipSteps
        ' maps it to a stride of one step.
        sld_AnimateSpeed.Value = 10
    End Sub

    Private Sub BTN_Pause_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Pause.Click
        If EXE_Mode Then On Error Resume Next
        AnimationMode = AnimationModeEnum.AnimationModePause
    End Sub

    Private Sub BTN_Play_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Play.Click
        If EXE_Mode Then On Error Resume Next
        AnimationMode = AnimationModeEnum.AnimationModePlay
    End Sub

    Friend Sub BTN_Record_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Record.Click
        ' Recording first clears the temp movie folder and fixes a screen rectangle over the graph
        ' area, then starts playback. If any step throws, RecordAnimation is reset to False, but
        ' playback still starts.
        Dim recordLocation As System.Drawing.Point
        Dim recordBounds As System.Drawing.Rectangle
        Dim movieFile As String

        Try
            RecordAnimation = True
            If Not System.IO.Directory.Exists(My.Computer.FileSystem.SpecialDirectories.Temp & "\RENVEVIAMovie") Then
                System.IO.Directory.CreateDirectory(My.Computer.FileSystem.SpecialDirectories.Temp & "\RENVEVIAMovie")
            End If

            If System.IO.Directory.Exists(My.Computer.FileSystem.SpecialDirectories.Temp & "\RENVEVIAMovie") Then
                ' Every file left from an earlier recording is deleted, so the folder holds only
                ' frames from this run.
                For Each movieFile In System.IO.Directory.GetFiles(My.Computer.FileSystem.SpecialDirectories.Temp & "\RENVEVIAMovie", "*.*")
                    System.IO.File.Delete(movieFile)
                Next
            End If

            ' The recorder is created on first use and reused on later clicks.
            If recorder Is Nothing Then
                recorder = New AFTScreenRecorder
            End If

            recordBounds = docGraphTiler.ClientRectangle
            ' The height loses the offset of the main graph control, so the captured area starts
            ' at that control and not at the tiler's top edge.
            recordBounds.Height = recordBounds.Height - docGraphTiler.GraphTilerMainUC1.Top
            ' When the results toolbar is shown, 24 pixels are taken from the height and added to
            ' the top offset, so the toolbar stays out of the frames.
            If docGraphTiler.GraphTilerMainUC1.Graph.tsb_Graph_Results.Visible Then
                recordBounds.Height = recordBounds.Height - 24
                ' PointToScreen turns the client point into screen coordinates, which are used as
                ' the capture origin.
                recordLocation = docGraphTiler.PointToScreen(New System.Drawing.Point(0, docGraphTiler.GraphTilerMainUC1.Top + 24))
            Else
                recordLocation = docGraphTiler.PointToScreen(New System.Drawing.Point(0, docGraphTiler.GraphTilerMainUC1.Top))
            End If
            recordBounds.Location = recordLocation

            ' If the recorder cannot start, it is stopped at once so no half-started session is
            ' left open.
            If Not recorder.RecordStart(recordBounds, False) Then
                recorder.RecordStop()
            End If
        Catch ex As Exception
            RecordAnimation = False
        End Try

        ' Playback starts whether or not recording started.
        BTN_Play_Click(eventSender, eventArgs)
    End Sub

    Private Sub btn_Stop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Stop.Click
        If EXE_Mode Then On Error Resume Next
        AnimationMode = AnimationModeEnum.AnimationModeStop
        ' Stop is set first and then Pause, so the mode passes through Stop and comes to rest at
        ' Pause.
        AnimationMode = AnimationModeEnum.AnimationModePause
    End Sub

    Public Sub AnimationStart()
        ' Every control in the animation frame is disabled, then only Stop, Pause and the
        ' time/speed panel are enabled again, so the user can only halt or adjust a running
        ' animation.
        For Each ctrl As Control In FRM_Animation.Controls
            ctrl.Enabled = False
        Next
        btn_Stop.Enabled = True
        BTN_Pause.Enabled = True
        pnl_TimeSpeed.Enabled = True

    End Sub

    Public Sub AnimationStop()
        ' Re-enables every control in the animation frame, undoing AnimationStart.
        For Each ctrl As Control In FRM_Animation.Controls
            ctrl.Enabled = True
        Next
    End Sub


    Public Property AnimationMode() As AnimationModeEnum
        Get
            AnimationMode = mvarAnimationMode
        End Get

        Set(value As AnimationModeEnum)
        End Set
    End Property


    Public Property TimerAnimation() As Boolean
        Get
            TimerAnimation = mvarTimerAnimation
        End Get
        Set(ByVal Value As Boolean)
            ' Assigning the current value again does nothing, so a second True cannot start a loop
            ' inside the running one.
            If mvarTimerAnimation = Value Then Exit Property
            mvarTimerAnimation = Value
            If mvarTimerAnimation = True Then
                btn_Stop.Focus()
                ' Each pass moves one stride, raises AnimationStepped, waits DelaySpeed when it is
                ' positive, and calls DoEvents. DoEvents lets button clicks run between steps, so
                ' the loop can end through CancelAnimation, PauseAnimation or FinishedAnimation.
                Do While Not (CancelAnimation Or PauseAnimation Or FinishedAnimation)
                    Me.StepAnimation(True)
                    RaiseEvent AnimationStepped(Me, AnimationMode)
                    If DelaySpeed > 0 Then
                        Call COMMON.Delay(DelaySpeed)
                    End If
                    System.Windows.Forms.Application.DoEvents() 'essential for continuous animation
                Loop
                ' Only a natural end, where StepAnimation went past the slider maximum, puts the
                ' mode through Stop to Pause here; a cancel or pause leaves the mode as it is.
                If FinishedAnimation = True Then
                    AnimationMode = AnimationModeEnum.AnimationModeStop
                    AnimationMode = AnimationModeEnum.AnimationModePause
                End If
            End If
        End Set

    End Property

    Public Sub SetupSpeedSlider()
        With Me.sld_AnimateSpeed
            ' The speed slider runs 0 to 20. Values 0–9 set a delay, 10 is neutral, and 11–20 skip
            ' steps (see CalcSkipSteps and the speed handler).
            .SmallChange = 2
            .Minimum = 0
            .Maximum = 20
        End With

        Me.SkipSteps = CalcSkipSteps()

    End Sub
    ''' <summary>
    ''' Returns how many steps to skip between shown frames. Values 0–10 give 0, so every step is
    ''' shown. For 15, DisplayRows is 19, so SkipRows = 1*(19+1)-1 = 19, and each move advances 20
    ''' steps.
    ''' </summary>
    Private Function CalcSkipSteps() As Integer
        Dim SkipRows As Integer
        Dim TimesPerRow As Integer = 1
        Dim DisplayRows As Integer

        Select Case Me.sld_AnimateSpeed.Value
            Case 0 To 10
                DisplayRows = 0
            Case 11
                DisplayRows = 1
            Case 12
                DisplayRows = 2
            Case 13
                DisplayRows = 4
            Case 14
                DisplayRows = 9
            Case 15
                DisplayRows = 19
            Case 16
                DisplayRows = 39
            Case 17
                DisplayRows = 99
            Case 18
                DisplayRows = 199
            Case 19
                DisplayRows = 399
            Case 20
                DisplayRows = 999
        End Select
        SkipRows = TimesPerRow * (DisplayRows + 1)
        SkipRows = SkipRows - 1

        CalcSkipSteps = SkipRows
    End Function

    ''' <summary>
    ''' In output-file mode, only every Frequency-th step is stored, so the slider gets
    ''' TotalTimeSteps \ Frequency positions. For example, 1000 steps at frequency 10 give a maximum
    ''' of 100.
    ''' </summary>
    Public Sub SetupTimeSlider()
        Dim TotalSteps As Integer
        If AnimationType = paramValEnum.paramValAnimateOutfile Then
            TotalSteps = COMPDATA.TransientControl.TotalTimeSteps \ COMPDATA.TransientControl.Frequency
        Else
            TotalSteps = COMPDATA.TransientControl.TotalTimeSteps
        End If
        With Me.sld_AnimateTime
            ' A maximum of at least 1 keeps the slider usable when no steps are defined.
            If TotalSteps > 0 Then
                .Maximum = TotalSteps
            Else
                .Maximum = 1
            End If

            .Value = 0
        End With
    End Sub
    Private Sub RunAnimation()
        Dim index As Integer

        With Me.sld_AnimateTime
            ' Playback resumes from LastStep and moves SkipSteps+1 positions each time. For
            ' example, with LastStep 0, Maximum 100 and SkipSteps 19, index is 0, 20, 40, 60, 80,
            ' 100. Only values below Maximum are written, so the last one (100) is not assigned to
            ' the slider.
            For index = LastStep To .Maximum Step SkipSteps + 1
                If index < .Maximum Then
                    .Value = index
                End If
                If DelaySpeed > 0 Then
                    Call COMMON.Delay(DelaySpeed)
                Else
                    System.Windows.Forms.Application.DoEvents() 'essential for continuous animation
                End If
                ' A cancel resets LastStep to 0, so the next run starts at the beginning.
                If Me.CancelAnimation = True Then
                    LastStep = 0
                    Exit Sub
                End If
                ' A pause keeps the current index, so the next run resumes here.
                If Me.PauseAnimation Then
                    Me.LastStep = index
                    Exit Sub
                End If
            Next
        End With
        If Me.CancelAnimation = False And Me.PauseAnimation = False Then
            AnimationMode = AnimationModeEnum.AnimationModeStop
            AnimationMode = AnimationModeEnum.AnimationModePause
        End If
    End Sub

    ''' <summary>
    ''' Moves the time slider one stride (SkipSteps+1) forward or back. A target inside the slider
    ''' range is applied and saved in LastStep. Going past the maximum during Play sets
    ''' FinishedAnimation and resets LastStep to 0. A target below the minimum is ignored, so the
    ''' slider stays put.
    ''' </summary>
    Friend Sub StepAnimation(Optional ByRef Forward As Boolean = True)
        Dim NewTime As Integer
        Dim SkipRows As Integer

        With Me.sld_AnimateTime
            SkipRows = SkipSteps + 1
            If Forward Then
                NewTime = .Value + SkipRows
            Else
                NewTime = .Value - SkipRows
            End If

            If NewTime <= .Maximum And NewTime >= .Minimum Then
                .Value = NewTime
                LastStep = NewTime
            ElseIf NewTime > .Maximum And AnimationMode = AnimationModeEnum.AnimationModePlay Then
                FinishedAnimation = True
                LastStep = 0
            End If
        End With
    End Sub
    Friend Sub SLD_AnimateSpeed_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles sld_AnimateSpeed.ValueChanged
        'ticks for animation speed!

        If EXE_Mode Then On Error Resume Next
        ' Values 0 to 9 give delays that get shorter as the value rises. Ten and above give -1,
        ' which every DelaySpeed > 0 check treats as no delay; those speeds come from skipping
        ' steps instead.
        Select Case Me.sld_AnimateSpeed.Value
            Case 0
                DelaySpeed = 3
            Case 1
                DelaySpeed = 2
            Case 2
                DelaySpeed = 1
            Case 3
                DelaySpeed = 0.4
            Case 4
                DelaySpeed = 0.1
            Case 5
                DelaySpeed = 0.04
            Case 6
                DelaySpeed = 0.02
            Case 7
                DelaySpeed = 0.01
            Case 8
                DelaySpeed = 0.005
            Case 9
                DelaySpeed = 0.002
            Case Else
                DelaySpeed = -1.0
        End Select
        SkipSteps = CalcSkipSteps()
    End Sub

    Friend Sub SLD_AnimateTime_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles sld_AnimateTime.ValueChanged
        If EXE_Mode Then On Error Resume Next

        Dim time As Single
        Dim TimeStart As Single
        Dim TimeEnd As Single

        With Me.sld_AnimateTime

        End With


        ' A non-zero time with magnitude below 0.001 is shown in scientific form, because "0.0000"
        ' would show it as zero. For example, 0.0005 is shown as "5.00000E-04"; exactly 0 still
        ' shows "0.0000".
        If Math.Abs(CurrentTime) < 0.001 Then
            If CurrentTime = 0 Then
                LBL_Time.Text = Format(CurrentTime, "0.0000")
            Else
                LBL_Time.Text = Format(CurrentTime, "0.00000E+00")
            End If
        Else
            LBL_Time.Text = Format(CurrentTime, "0.0000")
        End If

        LBL_TimeStep.Text = ToSTR(CurrentStep)
        time = UNITS.ConvertValue(TransObjTypeEnum.TransObjTypePipe, CurrentTime, Me.AnimtaionTimeUnits, COMPDATA.TransientControl.TimeUnits)
        TimeEnd = UNITS.ConvertValue(TransObjTypeEnum.TransObjTypePipe, COMPDATA.TransientControl.StopTime, Me.AnimtaionTimeUnits, COMPDATA.TransientControl.TimeUnits)
        TimeStart = UNITS.ConvertValue(TransObjTypeEnum.TransObjTypePipe, COMPDATA.TransientControl.StartTime, Me.AnimtaionTimeUnits, COMPDATA.TransientControl.TimeUnits)

        Call UpdateTime()

        ' During Play and Pause, the output file is opened before each plot. In the Stop case, the
        ' file is closed, and a movie frame is written only when recording.
        Select Case AnimationMode
            Case AnimationModeEnum.AnimationModePlay, AnimationModeEnum.AnimationModePause
                ' The plot is only made when CurrentStep lies in 0..TotalTimeSteps. PlotType 0
                ' picks the profile plot; any other value picks the gradeline.
                If (CurrentStep >= 0 And CurrentStep <= COMPDATA.TransientControl.TotalTimeSteps) Then
                    TransOutFile.OpenFile(False, -1, False)

                    If PlotType = 0 Then
                        GraphGrTransObj.PlotProfile(0.0!, CurrentStep, False)
                    Else
                        GraphGrTransObj.PlotGradeline(0.0!, CurrentStep, False)
                    End If
                End If

                If docGraphTiler.ControllerGraphAnimationMode = AnimationModeEnum.AnimationModePause Then
                    Call ShowDataPointData(True)
                End If


            Case AnimationModeEnum.AnimationModeStop
                If CurrentStep >= 0 And CurrentStep <= COMPDATA.TransientControl.TotalTimeSteps Then
                    If PlotType = 0 Then
                        GraphGrTransObj.PlotProfile(0.0!, CurrentStep, False)
                    Else
                        GraphGrTransObj.PlotGradeline(0.0!, CurrentStep, False)
                    End If
                    If AnimationType = paramValEnum.paramValAnimateOutfile Then
                        TransOutFile.CloseFile(False)
                    End If
                    'Only record when video is stopped
                    If RecordAnimation Then
                        WriteMovie()
                    End If
                    Call ShowDataPointData(True)
                End If

        End Select
        ' The other linked graphs are only given the value when it differs. That assignment raises
        ' their own ValueChanged, which runs this same sync, so the check stops the graphs from
        ' updating each other in an endless loop.
        For Each otherGraph As GraphForm In GraphsToAnimate
            If otherGraph.sld_AnimateTime.Value <> sld_AnimateTime.Value Then
                otherGraph.sld_AnimateTime.Value = sld_AnimateTime.Value
            End If
        Next

    End Sub

    Friend Property ShowTime As Boolean

    Friend Property ShowTimeValue As Double
    Friend Property ShowCrosshairOther As Boolean
    Friend Property ShowCrosshairOtherValue As Double
    ''' <summary>
    ''' The X-axis tag holds the unit with one wrapping character on each side, such as "(sec)".
    ''' Those two characters are stripped off. If the unit is in the "Time Units" family, the time
    ''' in seconds is converted into that unit for the marker. A missing tag or one shorter than two
    ''' characters throws, and the catch turns the marker off.
    ''' </summary>
    Public Sub AddTimeLabel(ByVal seconds As Double)
        Dim strAxisXUnits As String
        Try
            strAxisXUnits = GraphAxisX.Tag.ToString
            strAxisXUnits = strAxisXUnits.Substring(1, strAxisXUnits.Length - 2)


            If UNITS.GetUnitFamilyName(UNITS.GetUnitFamilyIndexFromUnitName(strAxisXUnits)) = "Time Units" Then
                ShowTimeValue = Convert_From_seconds(strAxisXUnits) * seconds
                ShowTime = True
            Else
                ShowTimeValue = 0.0#
                ShowTime = False
            End If

        Catch ex As Exception
            ShowTime = False
        End Try
    End Sub

    Public Sub GraphPropertiesChanged(ByVal GS As CGraphSet)

        ' Nothing is updated until the graph sits in a docking panel.
        If DocPanel Is Nothing Then Exit Sub

        Dim docGraphTab As DevExpress.XtraBars.Docking2010.Views.BaseDocument

        docGraphTab = docTabMain

        DocPanel.Text = ""
        ' The toolbar is only shown when the graph is hosted in a GraphTilerGraphUC.
        If TypeOf (Me.Parent) Is GraphTilerGraphUC Then
            ShowToolbar(True)
        Else
            ShowToolbar(False)
        End If


        GRA_Data.Update()
        If docGraphTab Is Nothing Then Exit Sub
        ' The icon index is the graph type plus an offset. A graph with no name gets the "changed"
        ' icon set, and a named graph gets the "loaded" set.
        If GraphGraphset.Name = "" Then
            docGraphTab.Image = Graph.GraphIcons.Images(GraphGraphset.GraphType + Graph.GraphIconsChanged)
            DocPanel.Image = Graph.GraphIcons.Images(GraphGraphset.GraphType + Graph.GraphIconsChanged)
        Else
            docGraphTab.Image = Graph.GraphIcons.Images(GraphGraphset.GraphType + Graph.GraphIconsloaded)
            DocPanel.Image = Graph.GraphIcons.Images(GraphGraphset.GraphType + Graph.GraphIconsloaded)
        End If

        ' A tiler that holds graphs shows the folder icon (index 10 plus the loaded offset) on its
        ' panel.
        If docGraphTiler.Graphs.Count > 0 Then
            DocPanel.Image = Graph.GraphIcons.Images(10 + Graph.GraphIconsloaded)
        End If

        ' Captions are cleared each time, and the descriptive text goes into the tab's Tag
        ' instead. A GraphType of -1 marks an empty graph. A graph group's folder name is used
        ' first, or its DisplayName when the name is blank.
        If GraphGraphset.GraphType = -1 Then
            docGraphTab.Caption = ""
            docGraphTab.Tag = "New Graph (empty)"
        ElseIf docGraphTiler.GraphGroup IsNot Nothing Then
            If docGraphTiler.GraphGroup.Name = "" Then
                docGraphTab.Caption = ""
                docGraphTab.Tag = "Graph Folder: " & docGraphTiler.GraphGroup.DisplayName
            Else
                docGraphTab.Caption = ""
                docGraphTab.Tag = "Graph Folder: " & docGraphTiler.GraphGroup.Name
            End If
            docGraphTab.Image = Graph.GraphIcons.Images(10 + Graph.GraphIconsloaded)
        Else
            If GraphGraphset.Name = "" Then
                'There is no graph list, but info is stored with this graph, so show everything.
                'This allows quick load of container file
                docGraphTab.Caption = ""
                docGraphTab.Tag = "Title: " & GraphHeaderNoTime
            Else
                docGraphTab.Caption = ""
                docGraphTab.Tag = "Title: " & GraphHeaderNoTime & vbNewLine & vbNewLine & "Graph List Item: " & GraphGraphset.Name
            End If
        End If

        RangeControl1.Client = GRA_Data
        ' Only the first error message is shown, and the error button stays hidden either way.
        If ErrorMessages.Count > 0 Then
            lblError.Text = ErrorMessages(0)
            lblError.Visible = True
            btnError.Visible = False
        Else
            lblError.Text = ""
            lblError.Visible = False
            btnError.Visible = False
        End If

        ResizeMe()
        AddPFARecords()

    End Sub
    Friend Sub Form_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim btn As C1.Win.C1Command.C1Command
        Dim bmp As System.Drawing.Bitmap

        sld_AnimateTime.ColorElapsedInner = SystemColors.ControlDark
        sld_AnimateTime.ColorElapsedOuter = SystemColors.ControlDark

        sld_AnimateSpeed.ColorElapsedInner = SystemColors.ControlDark
        sld_AnimateSpeed.ColorElapsedOuter = SystemColors.ControlDark

        ' From here on, every PropertiesChanged event of the graph set refreshes the tab text,
        ' icons and error label through GraphPropertiesChanged.
        AddHandler GraphGraphset.PropertiesChanged, AddressOf GraphPropertiesChanged

        Me.tsb_Graph_Results.VisualStyle = FORMMenus.MDIStyle
        Me.tsb_GraphGuide.VisualStyle = FORMMenus.MDIStyle

        Me.tsb_GraphGuide.Location = New System.Drawing.Point(Me.Width - Me.tsb_GraphGuide.Width, 0)



        bmp = New System.Drawing.Bitmap(FORMMenus.tb_Window_GraphResults.Image)


        Call clear(False)

        If TypeOf (Me.Parent) Is GraphTilerGraphUC Then
            ShowToolbar(True)
        Else
            ShowToolbar(False)
        End If


        Call CommonControls.SetFonts(Me)


        ' Every command in the holder is sent to the single CommandClick handler.
        For Each btn In C1CommandHolder1.Commands
            AddHandler btn.Click, AddressOf CommandClick
        Next btn

        'Link the graph panel buttons to their panels
        Me.tb_gr_LegendAlign.Control = Me.pnlLegend
        Me.tb_gr_Font.Control = Me.pnlFont
        Me.tb_gr_Text.Control = Me.pnlText
        Me.tb_gr_Scale.Control = Me.pnlScale

        AnimationMode = AnimationModeEnum.AnimationModeNotUsed
        RunningSolverForSystemCurve = False

        Me.Tag = PrimaryWindowEnum.GRAPH_RESULTS_WINDOW

        With Me.GRA_Data
            .SetBounds(VB6.TwipsToPixelsX(240), VB6.TwipsToPixelsY(360), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
            .Series.Clear()
            .Text = AFTAppName & " Graph"
            .Dock = Windows.Forms.DockStyle.Fill
            .BringToFront()
        End With

        ' The slider range must be set before the value 10 is assigned, because 10 lies outside a
        ' range narrower than 0..20.
        Call SetupSpeedSlider()
        sld_AnimateSpeed.Value = 10

    End Sub

    ''' <summary>
    ''' While dragging, only the labels are updated; the plot is not redrawn. In output-file mode,
    ''' the slider position is scaled back by Frequency, so position 100 at frequency 10 is step
    ''' 1000. Time = step × TimeStep × TimeFactor + StartTime. Any other AnimationType leaves
    ''' StepNum at 0.
    ''' </summary>
    Private Sub SLD_AnimateTime_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles sld_AnimateTime.Scroll
        Dim StepNum As Integer
        Dim CurTime As Single

        With Me.sld_AnimateTime
            If AnimationType = paramValEnum.paramValAnimateOutfile Then
                StepNum = .Value * COMPDATA.TransientControl.Frequency
            ElseIf AnimationType = paramValEnum.paramValAnimateSolver Then
                StepNum = .Value
            End If
            CurTime = StepNum * COMPDATA.SectioningData.TimeStep * TimeFactor + COMPDATA.TransientControl.StartTime
        End With

        LBL_Time.Text = Format(CurTime, "0.00000E+00")
        LBL_TimeStep.Text = ToSTR(StepNum)
    End Sub
    Friend Sub BTN_PreviousStep_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles BTN_PreviousStep.Click

        If EXE_Mode Then On Error Resume Next

        ' Stepping back only works in output-file mode; in other modes this button does nothing.
        If AnimationType = paramValEnum.paramValAnimateOutfile Then
            Me.StepAnimation(False)
            RaiseEvent AnimationStepped(Me, AnimationMode)
            For Each otherGraph As GraphForm In GraphsToAnimate
                otherGraph.StepAnimation(False)
            Next
        End If
    End Sub


    Friend Sub BTN_NextStep_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles BTN_NextStep.Click


        If EXE_Mode Then On Error Resume Next

        ' Steps this graph and raises AnimationStepped, then steps each linked graph by its own
        ' stride.
        Me.StepAnimation(True)
        RaiseEvent AnimationStepped(Me, AnimationMode)
        For Each otherGraph As GraphForm In GraphsToAnimate
            otherGraph.StepAnimation(True)
        Next

    End Sub
    ''' <summary>
    ''' Returns True when both Y axes plot the same parameter. Each parameter name is the title tag
    ''' with the unit tag removed. Because of Option Compare Text, the comparison ignores case, so
    ''' "Pressure" and "pressure" match. A blank second axis returns False. An exception reaches End
    ''' Function, which returns the default value False.
    ''' </summary>
    Public Function SameYParameterCheck() As Boolean

        If GraphAxisY2.Title.Tag Is Nothing Then Return False
        If GraphAxisY2.Title.Tag.ToString.Trim = "" Then Return False

        Try
            Dim ParameterName1 As String
            Dim ParameterName2 As String
            Dim UnitName1 As String
            Dim UnitName2 As String

            If GraphAxisY.Tag.ToString.Trim = "" Then
                ParameterName1 = GraphAxisY.Title.Tag.ToString
            Else
                ParameterName1 = GraphAxisY.Title.Tag.ToString.Replace(GraphAxisY.Tag.ToString, "").Trim
            End If

            If GraphAxisY2.Tag.ToString.Trim = "" Then
                ParameterName2 = GraphAxisY2.Title.Tag.ToString
            Else
                ParameterName2 = GraphAxisY2.Title.Tag.ToString.Replace(GraphAxisY2.Tag.ToString, "").Trim
            End If

            UnitName1 = GraphAxisY.Tag.ToString.Replace("(", "").Replace(")", "")
            UnitName2 = GraphAxisY2.Tag.ToString.Replace("(", "").Replace(")", "")

            If ParameterName1 = ParameterName2 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception

        End Try

    End Function

End Class
