Option Compare Text

' The Model Data window: after the workspace changes, its tables show the model's pipes and
' junctions (INPUTMOD fills them as the window comes up).
<Collection("Program")>
Public Class ModelDataTests

    ''' <summary>
    ''' The shared session that every test hands its body to through mSession.Run.
    ''' </summary>
    Private ReadOnly mSession As ProgramSession

    Public Sub New(ByVal Session As ProgramSession)
        mSession = Session
    End Sub

    <Fact>
    Public Sub TheTablesShowAPipeAndTwoJunctionsAddedOnTheWorkspace()
        mSession.Run(
            Sub()
                CodeBase.GlobalMod.ModelSavedFlag = True
                CodeBase.GlobalMod.FORMMDI.MNU_FileNew()
                ' The workspace is made active before junctions are placed on it.
                CodeBase.GlobalMod.FORMMDI.SetActiveForm(CodeBase.GlobalMod.FORMWorkspace)
                Dim DialogsBefore As Integer = mSession.DialogsShown.Count

                ' Two reservoirs from the toolbox, then a pipe drawn from one to the other.
                Dim Ws As CodeBase.WorkspaceForm = CodeBase.GlobalMod.FORMWorkspace
                ' The same enum value indexes both the toolbox image and the input window's table
                ' for reservoirs.
                Dim Reservoir As Integer = CodeBase.GlobalMod.JunctionTypeEnum.RESERVOIR
                Ws.IMG_Toolbox(Reservoir).PerformClick()
                ' Each reservoir is moved so that the pipe's end points, (100, 100) and (300,
                ' 100), land on their centres.
                CodeBase.GlobalMod.JctObj(1).GoJunction.Center = New PointF(100, 100)
                Ws.IMG_Toolbox(Reservoir).PerformClick()
                CodeBase.GlobalMod.JctObj(2).GoJunction.Center = New PointF(300, 100)
                Ws.GetType().GetMethod("AddPipeFromToolbox", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Ws, New Object() {New PointF(100, 100), New PointF(300, 100)})
                Assert.Equal(2, CodeBase.GlobalMod.MaxJctIndex)
                Assert.Equal(1, CodeBase.GlobalMod.MaxPipeIndex)

                ' Activating the input window and pumping messages with DoEvents lets its tables
                ' fill before they are read.
                CodeBase.GlobalMod.FORMMDI.SetActiveForm(CodeBase.GlobalMod.FORMInput)
                System.Windows.Forms.Application.DoEvents()

                Dim Input As CodeBase.InputForm = CodeBase.GlobalMod.FORMInput
                ' Rows minus FixedRows counts only data rows: one pipe.
                Assert.Equal(1, Input.GRD_PipeInput.Rows - Input.GRD_PipeInput.FixedRows)
                Assert.Equal(CodeBase.GlobalMod.PipeObj(1).Number.ToString(), Trim(Input.GRD_PipeInput.get_TextMatrix(Input.GRD_PipeInput.FixedRows, 0)))
                Dim JctGrid As CodeBase.AFTGrid = Input.GRDLST_JunctionInput(Reservoir)
                Assert.Equal(2, JctGrid.Rows - JctGrid.FixedRows)
                ' No dialog may appear while the model is built and the tables fill.
                Assert.Empty(mSession.DialogsShown.Skip(DialogsBefore))
            End Sub)
    End Sub

End Class
