Option Compare Text

' A junction's property window as the workspace opens it: what is chosen in it is kept as the
' values the junction's texts, file and solver read.
<Collection("Program")>
Public Class JunctionWindowTests

    ''' <summary>
    ''' Every test hands its body to mSession.Run, so all of them work on this one ProgramSession
    ''' and on the program's globals it drives.
    ''' </summary>
    Private ReadOnly mSession As ProgramSession

    ''' <summary>
    ''' The session comes in through the constructor, so each test of the "Program" collection sees
    ''' the same session and the model the previous test left open.
    ''' </summary>
    Public Sub New(ByVal Session As ProgramSession)
        mSession = Session
    End Sub

    <Fact>
    Public Sub TheNumberOnlyDisplayChosenInTheReservoirWindowIsKept()
        mSession.Run(
            Sub()
                mSession.OpenModel("SimpleNetwork")
                Dim Reservoir As Integer = 0
                ' The loop keeps the last reservoir between 1 and MaxJctIndex; if the model has
                ' none, Reservoir stays 0 and the next assert fails before any window opens.
                For I As Integer = 1 To CodeBase.GlobalMod.MaxJctIndex
                    If CodeBase.GlobalMod.JctObj(I).JctType = CodeBase.GlobalMod.JunctionTypeEnum.RESERVOIR Then Reservoir = I
                Next
                Assert.NotEqual(0, Reservoir)
                Dim Cancelled As Boolean = False
                Dim Shown As String = ""
                ' The junction index is set before ShowJctSpecForm is called, so the window opens
                ' for the reservoir; Open is reused for both openings below, and Cancelled,
                ' captured by the lambda, is read after the first one closes.
                Dim Open As Action = Sub()
                                         CodeBase.GlobalMod.FORMWorkspace.WorkspaceJctIndex = Reservoir
                                         CodeBase.WORKMOD.ShowJctSpecForm(1, Cancelled)
                                     End Sub

                ' Number on and name off is the one choice whose stored value, ShowNameNum 1, the
                ' asserts below expect.
                SettingsWindowsTests.OpenWindow(Of CodeBase.TankForm)(Open, Sub(F)
                                                                             F.CHK_DisplayNumber.Checked = True
                                                                             F.CHK_DisplayName.Checked = False
                                                                             F.BTN_OK.PerformClick()
                                                                         End Sub)
                Assert.False(Cancelled)
                ' 1 is number only, as the junction's texts read it (0 would show neither).
                Assert.Equal(1, CodeBase.GlobalMod.JctObj(Reservoir).ShowNameNum)
                SettingsWindowsTests.OpenWindow(Of CodeBase.TankForm)(Open, Sub(F)
                                                                             ' VB turns each Boolean into "True" or "False" when
                                                                             ' joined with &, so Shown reads "True/False" when
                                                                             ' only the number box is ticked; Cancel closes this
                                                                             ' second opening without storing anything.
                                                                             Shown = F.CHK_DisplayNumber.Checked & "/" & F.CHK_DisplayName.Checked
                                                                             F.BTN_Cancel.PerformClick()
                                                                         End Sub)
                Assert.Equal("True/False", Shown)
            End Sub)
    End Sub

    ' Opens the window of junction Jct as a double-click on the workspace does.
    Friend Shared Sub OpenJct(Of T As System.Windows.Forms.Form)(ByVal Jct As Integer, ByVal Answer As Action(Of T))
        Dim Cancelled As Boolean
        ' As in the reservoir test, WorkspaceJctIndex must be set before ShowJctSpecForm, because
        ' the window is opened for the junction at that index.
        SettingsWindowsTests.OpenWindow(Of T)(Sub()
                                                  CodeBase.GlobalMod.FORMWorkspace.WorkspaceJctIndex = Jct
                                                  CodeBase.WORKMOD.ShowJctSpecForm(1, Cancelled)
                                              End Sub, Answer)
    End Sub

    ' The edit of a property window's entry Caption (beside its label).
    Friend Shared Function Entry(ByVal F As CodeBase.SpecForm, ByVal Caption As String) As System.Windows.Forms.Control
        ' With Option Compare Text, = ignores case, so "speed (%)" would also match; First throws
        ' if no control in TBL_Data has the caption.
        Dim Label As System.Windows.Forms.Control = F.TBL_Data.Controls.Cast(Of System.Windows.Forms.Control).First(Function(C) C.Text = Caption)
        ' Column 1 of the label's row holds the edit and column 2 the units list (see UnitsOf);
        ' GetControlFromPosition gives Nothing for an empty cell.
        Return F.TBL_Data.GetControlFromPosition(1, F.TBL_Data.GetRow(Label))
    End Function

    ' Chooses Item in the list of entry Caption.
    Private Shared Sub Choose(ByVal F As CodeBase.SpecForm, ByVal Caption As String, ByVal Item As String)
        ' The entry must be a ComboBox, or this conversion fails.
        Dim List As System.Windows.Forms.ComboBox = Entry(F, Caption)
        ' IndexOf gives -1 for an item the list lacks, and SelectedIndex -1 clears the choice
        ' rather than throwing, so a misspelt Item surfaces only in the test's later asserts.
        List.SelectedIndex = List.Items.IndexOf(Item)
    End Sub

    <Fact>
    Public Sub TheKvLossChosenInTheThreeWayValveWindowIsReadBackAfterSaveAndOpen()
        mSession.Run(
            Sub()
                ' The current model is marked saved before File New, so the test starts from an
                ' empty model.
                CodeBase.GlobalMod.ModelSavedFlag = True
                CodeBase.GlobalMod.FORMMDI.MNU_FileNew()
                Dim Ws As CodeBase.WorkspaceForm = CodeBase.GlobalMod.FORMWorkspace
                ' In the new model the valve is junction 1, which every index 1 below relies on.
                Ws.IMG_Toolbox(CodeBase.GlobalMod.JunctionTypeEnum.THREEWAY_VALVE).PerformClick()
                ' The centre is moved to (288, 288) so that each pipe drawn below ends on the
                ' valve.
                CodeBase.GlobalMod.JctObj(1).GoJunction.Center = New PointF(288, 288)
                ' AddPipeFromToolbox is a non-public instance method, so reflection is the way in;
                ' each call draws one pipe between the two points, here from the left, the right
                ' and below, giving the valve its three pipes.
                Dim AddPipe As Reflection.MethodInfo = GetType(CodeBase.WorkspaceForm).GetMethod("AddPipeFromToolbox", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                AddPipe.Invoke(Ws, New Object() {New PointF(96, 288), New PointF(288, 288)})
                AddPipe.Invoke(Ws, New Object() {New PointF(288, 288), New PointF(480, 288)})
                AddPipe.Invoke(Ws, New Object() {New PointF(288, 288), New PointF(288, 480)})

                OpenJct(Of CodeBase.ThreeWayForm)(1, Sub(F)
                                                         F.TXT_Elevation.Text = "10"
                                                         ' Index 0 takes the first unit in the list for the
                                                         ' elevation of 10.
                                                         F.CMB_ElevationUnits.SelectedIndex = 0
                                                         F.OPT_Loss_KvConstant.Checked = True
                                                         F.BTN_OK.PerformClick()
                                                     End Sub)
                ' A non-zero result is what the test takes as the valve being fully defined after
                ' OK.
                Assert.True(CodeBase.GlobalMod.JctObj(1).IsJctDefined(False, False) <> 0)
                ' Its number stays shown on the workspace, as the window showed it.
                Assert.Equal(CInt(CodeBase.GlobalMod.ShowNameNumberEnum.number), CodeBase.GlobalMod.JctObj(1).ShowNameNum)
                ' The file goes to the session's temp directory, so saving doesn't touch any real
                ' model.
                Dim FileName As String = IO.Path.Combine(mSession.TempDir, "ThreeWay.psm")
                CodeBase.GlobalMod.ProjectPathName = FileName
                CodeBase.GlobalMod.ProjectName = "ThreeWay.psm"
                CodeBase.Dialog.SaveProjectDialog(False)
                ' File New clears the model, so whatever the window shows afterwards can only have
                ' come from the saved file.
                CodeBase.GlobalMod.FORMMDI.MNU_FileNew()
                ' The path is set again after File New so that the open reads the file just saved.
                CodeBase.GlobalMod.ProjectPathName = FileName
                CodeBase.Dialog.OpenNamedBuildFile()
                Dim Shown As String = ""
                OpenJct(Of CodeBase.ThreeWayForm)(1, Sub(F)
                                                         ' Kv on and Cv off means the loss choice came back
                                                         ' from the file as it was made.
                                                         Shown = F.OPT_Loss_KvConstant.Checked & "/" & F.OPT_Loss_CvConstant.Checked
                                                         F.BTN_Cancel.PerformClick()
                                                     End Sub)
                Assert.Equal("True/False", Shown)
            End Sub)
    End Sub

    ' A letter typed into a cell of the three-way valve's table starts its editor, as a digit does,
    ' and the table's check refuses it; the window's mnemonic "c" (Copy Data From J&ct) doesn't take it.
    <Fact>
    Public Sub ALetterTypedIntoTheThreeWayValveTableIsRefusedByItsCheck()
        mSession.Run(
            Sub()
                mSession.OpenModel("ThreeWayNetwork")
                ' Dialogs already counted are skipped at the end, so only messages shown during
                ' this test are searched.
                Dim Before As Integer = mSession.DialogsShown.Count
                OpenJct(Of CodeBase.ThreeWayForm)(2, Sub(F)
                                                         Dim Grid = F.GRD_PctOpen
                                                         Grid.Focus()
                                                         ' Row 1, column 1 is a data cell of the table.
                                                         Grid.Row = 1
                                                         Grid.Col = 1
                                                         ' "c" typed, as the message loop hands it on: the window's mnemonics first, then the grid.
                                                         Dim Key As System.Windows.Forms.Message = System.Windows.Forms.Message.Create(Grid.Handle, &H102, New IntPtr(AscW("c"c)), IntPtr.Zero)
                                                         Dim Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                                                         ' If the form's mnemonic handling reports the key as
                                                         ' processed, the grid never gets it and no check
                                                         ' runs; otherwise Control.WndProc, which is
                                                         ' protected, is called through reflection to deliver
                                                         ' it.
                                                         If Grid.PreProcessControlMessage(Key) <> System.Windows.Forms.PreProcessControlState.MessageProcessed Then
                                                             GetType(System.Windows.Forms.Control).GetMethod("WndProc", Flags).Invoke(Grid, New Object() {Key})
                                                         End If
                                                         ' FinishEditing is non-public; it ends the edit the
                                                         ' letter started, which is when the table's check
                                                         ' runs.
                                                         Grid.GetType().GetMethod("FinishEditing", Flags).Invoke(Grid, New Object() {True})
                                                         F.BTN_Cancel.PerformClick()
                                                     End Sub)
                Assert.Contains(mSession.DialogsShown.Skip(Before), Function(D) D.Contains("Only real numbers are allowed."))
            End Sub)
    End Sub

    <Fact>
    Public Sub TheStaticPressureChosenInTheAssignedPressureWindowIsKeptAsStatic()
        mSession.Run(
            Sub()
                CodeBase.GlobalMod.ModelSavedFlag = True
                CodeBase.GlobalMod.FORMMDI.MNU_FileNew()
                CodeBase.GlobalMod.FORMWorkspace.IMG_Toolbox(CodeBase.GlobalMod.JunctionTypeEnum.PRESSURE_KNOWN).PerformClick()
                ' The junction just placed from the toolbox is the highest index.
                Dim Jct As Integer = CodeBase.GlobalMod.MaxJctIndex
                Dim Names As Integer = 0
                OpenJct(Of CodeBase.PressureJctForm)(Jct, Sub(F)
                                                              ' The list is counted before anything is chosen, so
                                                              ' the count shows what the window offered when it
                                                              ' opened.
                                                              Names = F.CMB_Name.Items.Count
                                                              Choose(F, "Pressure Type", "Static")
                                                              F.BTN_OK.PerformClick()
                                                          End Sub)
                ' The name list offers the names of the assigned pressures.
                Assert.NotEqual(0, Names)
                ' As the junction's texts and the solver read it (0 is stagnation).
                Assert.Equal(CodeBase.GlobalMod.ConstStatic, CodeBase.GlobalMod.JctObj(Jct).JPresKnown.Stagnation)
            End Sub)
    End Sub

    <Fact>
    Public Sub ThePumpWindowKeepsItsSpeedAsAFractionAndItsFixedFlow()
        mSession.Run(
            Sub()
                CodeBase.GlobalMod.ModelSavedFlag = True
                CodeBase.GlobalMod.FORMMDI.MNU_FileNew()
                CodeBase.GlobalMod.FORMWorkspace.IMG_Toolbox(CodeBase.GlobalMod.JunctionTypeEnum.Pump).PerformClick()
                Dim Jct As Integer = CodeBase.GlobalMod.MaxJctIndex
                OpenJct(Of CodeBase.PumpForm)(Jct, Sub(F)
                                                       ' Speed is typed as a percentage, and 85 is expected
                                                       ' back as the fraction 0.85, checked to 3 decimals.
                                                       Entry(F, "Speed (%)").Text = "85"
                                                       ' "Fixed Flow (Volumetric)" is expected to be stored
                                                       ' as PumpType 1, with the value 2 below kept as
                                                       ' DesignFlowHead.
                                                       Choose(F, "Pump Model", "Fixed Flow (Volumetric)")
                                                       Entry(F, "Design Flow or Fixed Value").Text = "2"
                                                       F.BTN_OK.PerformClick()
                                                   End Sub)
                With CodeBase.GlobalMod.JctObj(Jct).JPump
                    Assert.Equal(0.85F, .Speed, 3)
                    Assert.Equal(1, .PumpType)
                    Assert.Equal(2.0F, .DesignFlowHead)
                    Assert.True(CodeBase.CommonStrings.UnitsExist(.DesignFlowHeadUnits))
                End With
            End Sub)
    End Sub

    ' H = 120 - 0.005 Q^2 (feet, gal/min) entered as four points: the pump reads the fitted curve
    ' in the units chosen, 81.605 ft at 87.63 gal/min (see PumpSolveTests), and shows it again as
    ' points in those units.
    <Fact>
    Public Sub CurvePointsEnteredInThePumpWindowGiveTheCurveThePumpReads()
        mSession.Run(
            Sub()
                CodeBase.GlobalMod.ModelSavedFlag = True
                CodeBase.GlobalMod.FORMMDI.MNU_FileNew()
                CodeBase.GlobalMod.FORMWorkspace.IMG_Toolbox(CodeBase.GlobalMod.JunctionTypeEnum.Pump).PerformClick()
                Dim Jct As Integer = CodeBase.GlobalMod.MaxJctIndex
                Dim Shown As String = ""
                OpenJct(Of CodeBase.PumpForm)(Jct, Sub(F)
                                                       ' The points follow H = 120 - 0.005 Q^2: at 50
                                                       ' gal/min, 120 - 12.5 = 107.5; at 100, 120 - 50 =
                                                       ' 70; at 150, 120 - 112.5 = 7.5.
                                                       Entry(F, "Curve Flows").Text = "0, 50, 100, 150"
                                                       CodeBase.CommonControls.Change_ComboBox_ListIndex(UnitsOf(F, "Curve Flows"), "gal/min")
                                                       Entry(F, "Curve Heads").Text = "120, 107.5, 70, 7.5"
                                                       CodeBase.CommonControls.Change_ComboBox_ListIndex(UnitsOf(F, "Curve Heads"), "feet")
                                                       F.BTN_OK.PerformClick()
                                                   End Sub)
                With CodeBase.GlobalMod.JctObj(Jct).JPump
                    Assert.Equal("gal/min", .FlowUnits)
                    Assert.Equal("feet", .PressureUnits)
                    ' On the exact curve, 87.63^2 = 7679.02, times 0.005 is 38.395, and 120 -
                    ' 38.395 = 81.605; the fitted curve has to match this to 2 decimals.
                    Assert.Equal(81.605, .CalcHeadRise(.CurrentConfig, 87.63), 2)
                End With
                OpenJct(Of CodeBase.PumpForm)(Jct, Sub(F)
                                                       Shown = Entry(F, "Curve Flows").Text & " " & UnitsOf(F, "Curve Flows").Text
                                                       F.BTN_Cancel.PerformClick()
                                                   End Sub)
                ' The reopened window shows five points spaced 150 / 4 = 37.5 apart rather than
                ' the four typed, still in gal/min.
                Assert.Equal("0, 37.5, 75, 112.5, 150 gal/min", Shown)
            End Sub)
    End Sub

    ' Units chosen for curve points typed convert them: 0, 50, 100 gal/min are 0, 3000, 6000
    ' gal/hr; 120, 70 ft of head are 36.576, 21.336 m, and the NPSH required, in head units, follows.
    <Fact>
    Public Sub CurvePointsTypedAreConvertedToTheUnitsChosen()
        mSession.Run(
            Sub()
                CodeBase.GlobalMod.ModelSavedFlag = True
                CodeBase.GlobalMod.FORMMDI.MNU_FileNew()
                CodeBase.GlobalMod.FORMWorkspace.IMG_Toolbox(CodeBase.GlobalMod.JunctionTypeEnum.Pump).PerformClick()
                Dim Shown As String = ""
                OpenJct(Of CodeBase.PumpForm)(CodeBase.GlobalMod.MaxJctIndex, Sub(F)
                                                                                  ' Units are chosen before the numbers are typed, so
                                                                                  ' the numbers are taken as gal/min and feet, and
                                                                                  ' only the later change of lists converts them.
                                                                                  CodeBase.CommonControls.Change_ComboBox_ListIndex(UnitsOf(F, "Curve Flows"), "gal/min")
                                                                                  CodeBase.CommonControls.Change_ComboBox_ListIndex(UnitsOf(F, "Curve Heads"), "feet")
                                                                                  Entry(F, "Curve Flows").Text = "0, 50, 100"
                                                                                  Entry(F, "Curve Heads").Text = "120, 70"
                                                                                  Entry(F, "Curve NPSH Required (head units)").Text = "2,6"
                                                                                  ' 0, 50 and 100 gal/min times 60 are 0, 3000 and
                                                                                  ' 6000 gal/hr; 120 and 70 ft times 0.3048 are 36.576
                                                                                  ' and 21.336 m.
                                                                                  CodeBase.CommonControls.Change_ComboBox_ListIndex(UnitsOf(F, "Curve Flows"), "gal/hr")
                                                                                  CodeBase.CommonControls.Change_ComboBox_ListIndex(UnitsOf(F, "Curve Heads"), "meters")
                                                                                  Shown = Entry(F, "Curve Flows").Text & " / " & Entry(F, "Curve Heads").Text & " / " & Entry(F, "Curve NPSH Required (head units)").Text
                                                                                  F.BTN_Cancel.PerformClick()
                                                                              End Sub)
                ' NPSH "2,6" ft becomes 0.6096 and 1.8288 m, because it follows the head units; it
                ' is also shown back with ", " between the values.
                Assert.Equal("0, 3000, 6000 / 36.576, 21.336 / 0.6096, 1.8288", Shown)
            End Sub)
    End Sub

    ' The units list beside entry Caption.
    Friend Shared Function UnitsOf(ByVal F As CodeBase.SpecForm, ByVal Caption As String) As CodeBase.AFTComboBox
        ' Same label lookup as Entry, but column 2 of the row holds the units list; the return is
        ' converted to AFTComboBox, so that cell must hold one.
        Dim Label As System.Windows.Forms.Control = F.TBL_Data.Controls.Cast(Of System.Windows.Forms.Control).First(Function(C) C.Text = Caption)
        Return F.TBL_Data.GetControlFromPosition(2, F.TBL_Data.GetRow(Label))
    End Function

    ' A valve of 3-K loss, as a model file gives it, shows the constants of its own type on the
    ' workspace: a standard globe valve's 1500, 1.7 and 3.6; the user's type (11) only what was entered.
    <Fact>
    Public Sub AValveOf3KLossShowsTheConstantsOfItsValveType()
        mSession.Run(
            Sub()
                CodeBase.GlobalMod.ModelSavedFlag = True
                CodeBase.GlobalMod.FORMMDI.MNU_FileNew()
                CodeBase.GlobalMod.FORMWorkspace.IMG_Toolbox(CodeBase.GlobalMod.JunctionTypeEnum.VALVE).PerformClick()
                Dim Jct As CodeBase.CJctCommon = CodeBase.GlobalMod.JctObj(CodeBase.GlobalMod.MaxJctIndex)
                ' The valve's fields are set directly, as a model file would set them, without
                ' opening its window.
                Jct.JValve.ValveSource = CodeBase.GlobalMod.valveSourceEnum.valveSourceDarby3K
                Jct.JValve.LossType = 1
                Jct.JValve.Darby3KLossType = 2
                ' Shown keeps the popup rows whose first cell starts with "K" (String.StartsWith,
                ' not affected by Option Compare Text) and joins name and value with "/".
                Dim Shown As Func(Of String) = Function() String.Join("/", CodeBase.WORKMOD.FillPopupJctData(Jct, CodeBase.GlobalMod.PopUpConstants.popupSelectData, False).Where(Function(R) R(0).StartsWith("K")).Select(Function(R) R(0) & R(1)))
                Assert.Equal("K1 1500/Ki 1.7/Kd 3.6", Shown())
                ' With type 11 no row starts with "K", and String.Join over no items gives "".
                Jct.JValve.Darby3KLossType = 11
                Assert.Equal("", Shown())
            End Sub)
    End Sub

    <Fact>
    Public Sub AHeatExchangerFromTheToolboxIsPlacedWithItsLabel()
        mSession.Run(
            Sub()
                CodeBase.GlobalMod.ModelSavedFlag = True
                CodeBase.GlobalMod.FORMMDI.MNU_FileNew()
                Dim Before As Integer = CodeBase.GlobalMod.MaxJctIndex
                CodeBase.GlobalMod.FORMWorkspace.IMG_Toolbox(CodeBase.GlobalMod.JunctionTypeEnum.HEAT_EXCHANGER).PerformClick()
                ' Exactly one junction is added, at the next index.
                Assert.Equal(Before + 1, CodeBase.GlobalMod.MaxJctIndex)
                ' The label is "J" followed by the junction's number.
                Assert.Equal("J" & CodeBase.GlobalMod.JctObj(Before + 1).Number, CodeBase.GlobalMod.JctObj(Before + 1).JctLabelText())
            End Sub)
    End Sub

End Class
