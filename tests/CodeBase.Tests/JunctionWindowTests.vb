Option Compare Text

' A junction's property window as the workspace opens it: the name and number display chosen
' with its two boxes is kept as the number the junction's label and texts read.
<Collection("Program")>
Public Class JunctionWindowTests

    Private ReadOnly mSession As ProgramSession

    Public Sub New(ByVal Session As ProgramSession)
        mSession = Session
    End Sub

    <Fact>
    Public Sub TheNumberOnlyDisplayChosenInTheReservoirWindowIsKept()
        mSession.Run(
            Sub()
                Dim Name As String = "SimpleNetwork" & Guid.NewGuid().ToString("N") & ".psm"
                Dim FileName As String = IO.Path.Combine(mSession.TempDir, Name)
                IO.File.Copy(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(JunctionWindowTests).Assembly.Location), "SimpleNetwork.psm"), FileName, True)
                CodeBase.GlobalMod.ProjectPathName = FileName
                CodeBase.GlobalMod.ProjectName = Name
                CodeBase.Dialog.OpenNamedBuildFile()
                Dim Reservoir As Integer = 0
                For I As Integer = 1 To CodeBase.GlobalMod.MaxJctIndex
                    If CodeBase.GlobalMod.JctObj(I).JctType = CodeBase.GlobalMod.JunctionTypeEnum.RESERVOIR Then Reservoir = I
                Next
                Assert.NotEqual(0, Reservoir)
                Dim Cancelled As Boolean = False
                Dim Shown As String = ""
                Dim Open As Action = Sub()
                                         CodeBase.GlobalMod.FORMWorkspace.WorkspaceJctIndex = Reservoir
                                         CodeBase.WORKMOD.ShowJctSpecForm(1, Cancelled)
                                     End Sub

                SettingsWindowsTests.OpenWindow(Of CodeBase.TankForm)(Open, Sub(F)
                                                                             F.CHK_DisplayNumber.Checked = True
                                                                             F.CHK_DisplayName.Checked = False
                                                                             F.BTN_OK.PerformClick()
                                                                         End Sub)
                Assert.False(Cancelled)
                ' 1 is number only, as the junction's texts read it (0 would show neither).
                Assert.Equal(1, CodeBase.GlobalMod.JctObj(Reservoir).ShowNameNum)
                SettingsWindowsTests.OpenWindow(Of CodeBase.TankForm)(Open, Sub(F)
                                                                             Shown = F.CHK_DisplayNumber.Checked & "/" & F.CHK_DisplayName.Checked
                                                                             F.BTN_Cancel.PerformClick()
                                                                         End Sub)
                Assert.Equal("True/False", Shown)
            End Sub)
    End Sub

End Class
