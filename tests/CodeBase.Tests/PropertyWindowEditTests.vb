Option Compare Text

' Edits in the property windows: units lists convert, Model Data follows an OK and opens the
' windows itself, the reservoir window's table tab, the titles of the messages.
<Collection("Program")>
Public Class PropertyWindowEditTests

    Private ReadOnly mSession As ProgramSession

    Public Sub New(ByVal Session As ProgramSession)
        mSession = Session
    End Sub

    ' The control in Column (1 the entry, 2 its units) of a property window's entry Caption.
    Private Shared Function Cell(ByVal F As CodeBase.SpecForm, ByVal Caption As String, ByVal Column As Integer) As System.Windows.Forms.Control
        ' The label is matched on its whole text, case-insensitively under Option Compare Text,
        ' and the wanted control is then taken from that label's row; a caption that matches no
        ' label makes First throw, so the test fails at once rather than editing the wrong
        ' control.
        Dim Label As System.Windows.Forms.Control = F.TBL_Data.Controls.Cast(Of System.Windows.Forms.Control).First(Function(C) C.Text = Caption)
        Return F.TBL_Data.GetControlFromPosition(Column, F.TBL_Data.GetRow(Label))
    End Function

    ' The texts of the Model Data row of object Index, each between bars.
    Private Shared Function RowText(ByVal G As CodeBase.AFTGrid, ByVal Index As Integer) As String
        ' Header rows are skipped by starting at FixedRows, and each row is identified by its
        ' RowData, compared as text with the object index. Cells "1", "175" and "feet" give
        ' "|1|175|feet|", so a check for "|175|" matches only a whole cell and not, say, 1750.
        For R As Integer = G.FixedRows To G.Rows - 1
            If CStr(G.get_RowData(R)) = CStr(Index) Then Return "|" & String.Join("|", Enumerable.Range(0, G.Cols).Select(Function(C) Trim(G.get_TextMatrix(R, C)))) & "|"
        Next
        ' No row for the index gives an empty string, so a later Contains fails with no match.
        Return ""
    End Function

    ''' <summary>
    ''' The lowest junction index from 1 to MaxJctIndex whose type matches; a model without such a
    ''' junction makes First throw.
    ''' </summary>
    Private Shared Function JctOfType(ByVal JctType As Integer) As Integer
        Return Enumerable.Range(1, CodeBase.GlobalMod.MaxJctIndex).First(Function(I) CodeBase.GlobalMod.JctObj(I).JctType = JctType)
    End Function

    ''' <summary>
    ''' The opener selects junction Jct in the workspace before calling ShowJctSpecForm, and
    ''' OpenWindow hands the window of type T to Answer.
    ''' </summary>
    Private Shared Sub OpenJct(Of T As System.Windows.Forms.Form)(ByVal Jct As Integer, ByVal Answer As Action(Of T))
        SettingsWindowsTests.OpenWindow(Of T)(Sub()
                                                  CodeBase.GlobalMod.FORMWorkspace.WorkspaceJctIndex = Jct
                                                  CodeBase.WORKMOD.ShowJctSpecForm(1, False)
                                              End Sub, Answer)
    End Sub

    <Fact>
    Public Sub APressureSwitchedFromPsigToBarGIsConverted()
        mSession.Run(
            Sub()
                mSession.OpenModel("SimpleNetwork")
                Dim Jct As Integer = JctOfType(CodeBase.GlobalMod.JunctionTypeEnum.PRESSURE_KNOWN)
                Dim Shown As String = ""
                OpenJct(Of CodeBase.PressureJctForm)(Jct, Sub(F)
                                                              ' The units are switched before the entry is read,
                                                              ' so Shown holds the value as the window converted
                                                              ' it.
                                                              CodeBase.CommonControls.Change_ComboBox_ListIndex(Cell(F, "Pressure", 2), "barG")
                                                              Shown = Cell(F, "Pressure", 1).Text
                                                              F.BTN_OK.PerformClick()
                                                          End Sub)
                ' 10 psig is 0.68948 barG.
                Assert.Equal(0.68948, CDbl(Shown), 4)
                ' After OK the junction keeps both the new units and the converted number, so the
                ' stored pressure is no longer in psig.
                Assert.Equal("barG", CodeBase.GlobalMod.JctObj(Jct).JPresKnown.PressureUnits)
                Assert.Equal(0.68948, CodeBase.GlobalMod.JctObj(Jct).JPresKnown.Pressure, 4)
            End Sub)
    End Sub

    <Fact>
    Public Sub ModelDataShowsALengthChangedInThePipeWindow()
        mSession.Run(
            Sub()
                mSession.OpenModel("SimpleNetwork")
                ' Model Data is made active once before the edit, each switch followed by
                ' DoEvents, so the grid checked at the end has already been filled and has to
                ' follow the change.
                CodeBase.GlobalMod.FORMMDI.SetActiveForm(CodeBase.GlobalMod.FORMInput)
                System.Windows.Forms.Application.DoEvents()
                CodeBase.GlobalMod.FORMMDI.SetActiveForm(CodeBase.GlobalMod.FORMWorkspace)
                System.Windows.Forms.Application.DoEvents()
                ' Pipe 1 is the one edited, and RowText later looks up the same index 1.
                CodeBase.GlobalMod.FORMWorkspace.WorkspacePipeIndex = 1
                SettingsWindowsTests.OpenWindow(Of CodeBase.PipeForm)(Sub() CodeBase.WORKMOD.OpenSpecWindow(0, 0), Sub(F)
                                                                                                                     Cell(F, "Length", 1).Text = "175"
                                                                                                                     F.BTN_OK.PerformClick()
                                                                                                                 End Sub)
                CodeBase.GlobalMod.FORMMDI.SetActiveForm(CodeBase.GlobalMod.FORMInput)
                System.Windows.Forms.Application.DoEvents()
                Assert.Contains("|175|", RowText(CodeBase.GlobalMod.FORMInput.GRD_PipeInput, 1))
            End Sub)
    End Sub

    ' OrificeNetwork.psm, ready to run: the orifice's flow area emptied, then (the model opened
    ' again) a pipe's length emptied, and OK leaves the model not ready, as Run reads it.
    <Fact>
    Public Sub AnEntryEmptiedInAWindowLeavesTheModelNotReady()
        mSession.Run(
            Sub()
                mSession.OpenModel("OrificeNetwork")
                ' The model is checked ready first, so the False that follows comes from the
                ' emptied entry alone.
                Assert.True(CodeBase.GlobalMod.FORMMDI.ModelReady)
                ' Junction 2 is opened as the orifice window of OrificeNetwork.
                OpenJct(Of CodeBase.OrificeForm)(2, Sub(F)
                                                       Cell(F, "Flow Area", 1).Text = ""
                                                       F.BTN_OK.PerformClick()
                                                   End Sub)
                Assert.False(CodeBase.GlobalMod.FORMMDI.ModelReady)
                ' Opening the model again restores a ready state, so the second check depends only
                ' on the emptied pipe length.
                mSession.OpenModel("OrificeNetwork")
                Assert.True(CodeBase.GlobalMod.FORMMDI.ModelReady)
                PipeWindowTests.OpenPipe(Sub(F)
                                             Cell(F, "Length", 1).Text = ""
                                             F.BTN_OK.PerformClick()
                                         End Sub)
                Assert.False(CodeBase.GlobalMod.FORMMDI.ModelReady)
            End Sub)
    End Sub

    <Fact>
    Public Sub ADoubleClickOnAJunctionRowOpensItsWindowAndTheRowShowsItsOK()
        mSession.Run(
            Sub()
                mSession.OpenModel("SimpleNetwork")
                CodeBase.GlobalMod.FORMMDI.SetActiveForm(CodeBase.GlobalMod.FORMInput)
                System.Windows.Forms.Application.DoEvents()
                Dim Jct As Integer = JctOfType(CodeBase.GlobalMod.JunctionTypeEnum.PRESSURE_KNOWN)
                Dim G As CodeBase.AFTGrid = CodeBase.GlobalMod.FORMInput.GRDLST_JunctionInput(CodeBase.GlobalMod.JunctionTypeEnum.PRESSURE_KNOWN)
                ' The current row is set to the first data row, the row the double-click acts on.
                G.Row = G.FixedRows
                ' OnDoubleClick is protected on Control, so it is reached through reflection and
                ' invoked on the grid with empty event arguments, as a real double-click would
                ' raise it.
                Dim DoubleClick As Reflection.MethodInfo = GetType(System.Windows.Forms.Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                SettingsWindowsTests.OpenWindow(Of CodeBase.PressureJctForm)(Sub() DoubleClick.Invoke(G, New Object() {EventArgs.Empty}), Sub(F)
                                                                                                                                          Cell(F, "Pressure", 1).Text = "12"
                                                                                                                                          F.BTN_OK.PerformClick()
                                                                                                                                      End Sub)
                ' The typed 12 is stored in the junction's own pressure.
                Assert.Equal(12.0!, CodeBase.GlobalMod.JctObj(Jct).JPresKnown.Pressure)
                ' The grid row is found by the junction's index, the same index that JctOfType
                ' returned.
                Assert.Contains("|12|", RowText(G, Jct))
            End Sub)
    End Sub

    <Fact>
    Public Sub TheReservoirTableTabDepthTypeIsTheDefaultChosen()
        mSession.Run(
            Sub()
                mSession.OpenModel("SimpleNetwork")
                ' Starting from -1 means the later check for 0 can pass only if the Default button
                ' wrote the setting.
                CodeBase.COMPDATA.ParameterData.TankDefaultUseElevation = -1
                ' The model's reservoir gives its pipes by elevation; Depth is chosen on the table tab.
                Dim Other As Boolean
                OpenJct(Of CodeBase.TankForm)(JctOfType(CodeBase.GlobalMod.JunctionTypeEnum.RESERVOIR), Sub(F)
                                                                                                           F.TAB_Specs.SelectedTab = F.TAB_PipeDepthAndLossCoefficiencts
                                                                                                           F.OPT_TableTab_DepthType_Depth.Checked = True
                                                                                                           F.BTN_DepthDefault.PerformClick()
                                                                                                           ' This is the depth option on the main tab, read
                                                                                                           ' after Default was pressed on the table tab, so it
                                                                                                           ' shows whether the table tab's choice carried over.
                                                                                                           Other = F.OPT_DepthType_Depth.Checked
                                                                                                           ' Cancel discards the window's edits, yet the
                                                                                                           ' default checked below stays 0, so the Default
                                                                                                           ' button stores its choice at once.
                                                                                                           F.BTN_Cancel.PerformClick()
                                                                                                       End Sub)
                Assert.Equal(0, CInt(CodeBase.COMPDATA.ParameterData.TankDefaultUseElevation))
                Assert.True(Other)
            End Sub)
    End Sub

    <Fact>
    Public Sub AJunctionNumberMessageIsTitledWithTheProgramName()
        mSession.Run(
            Sub()
                mSession.OpenModel("SimpleNetwork")
                OpenJct(Of CodeBase.TankForm)(JctOfType(CodeBase.GlobalMod.JunctionTypeEnum.RESERVOIR), Sub(F)
                                                                                                           ' Junction number 0 is rejected: OK raises a message
                                                                                                           ' and leaves the window open, and the session's
                                                                                                           ' timer closes that message and records it. Cancel
                                                                                                           ' then closes the window.
                                                                                                           F.TXT_JctNumber.Text = "0"
                                                                                                           F.BTN_OK.PerformClick()
                                                                                                           F.BTN_Cancel.PerformClick()
                                                                                                       End Sub)
                ' Each recorded dialog starts with its caption followed by ": ", so this
                ' StartsWith checks both the title and the start of the message.
                Assert.Contains(mSession.DialogsShown, Function(D) D.StartsWith(CodeBase.GlobalMod.AFTAppName & ": The junction number must be"))
            End Sub)
    End Sub

End Class
