Option Compare Text

' A model connected to a fluid database of the user's: the database's fluids are offered while
' the model is open, the model's fluid is set up from it and kept with its data when the model is
' saved and opened again, and a new model keeps no other model's connections.
<Collection("Program")>
Public Class DatabaseTests

    Private ReadOnly mSession As ProgramSession

    Public Sub New(ByVal Session As ProgramSession)
        mSession = Session
    End Sub

    <Fact>
    Public Sub AConnectedDatabasesFluidIsOfferedChosenAndKept()
        mSession.Run(
            Sub()
                Dim Here As String = IO.Path.GetDirectoryName(GetType(DatabaseTests).Assembly.Location)
                ' The user's database: the standard water renamed, denser by 80 kg/m3.
                Dim Water As String = IO.File.ReadAllLines(IO.Path.Combine(Here, "Fluids.dat")).First(Function(L) L.StartsWith("Water at 1 atm,"))
                Dim Fields() As String = Water.Split(","c)
                Fields(0) = "Brine"
                Fields(9) = " 1080"
                Dim DBFile As String = IO.Path.Combine(mSession.TempDir, "MyFluids.dat")
                IO.File.WriteAllText(DBFile, "MY FLUIDS" & vbCrLf & "[FLUIDS]" & vbCrLf & "Number= 1" & vbCrLf & String.Join(",", Fields) & vbCrLf)
                ' The model connected to it (database fields: fluids only).
                Dim Model As String = IO.File.ReadAllText(IO.Path.Combine(Here, "SimpleNetwork.psm")).Replace("[FLUID DATA]",
                    "[DATABASE CONNECTIONS]" & vbCrLf & "Number of Databases= 1" & vbCrLf & "Database1= My Fluids," & DBFile & ",2,,,0,1" & vbCrLf & vbCrLf & "[FLUID DATA]")
                Dim FileName As String = IO.Path.Combine(mSession.TempDir, "Connected.psm")
                IO.File.WriteAllText(FileName, Model)
                Dim DialogsBefore As Integer = mSession.DialogsShown.Count

                CodeBase.GlobalMod.ProjectPathName = FileName
                CodeBase.Dialog.OpenNamedBuildFile()
                Dim Index As Integer = CodeBase.CUSTOM.GetCustomFluidIndex("Brine")
                Assert.True(Index > 0)
                Assert.Equal(1080.0!, CodeBase.COMPDATA.CustomFluidObj(Index).DensityConstant(0))

                ' Chosen for the model as System Properties sets it up, then saved and opened again.
                Dim NotFound As Integer = -1
                CodeBase.CUSTOM.SetUpCustomFluidData("Brine", CodeBase.COMPDATA.SystemData.ProjectFluid(1), 0, NotFound)
                Assert.Equal(0, NotFound)
                Dim Saved As String = IO.Path.Combine(mSession.TempDir, "Saved.psm")
                CodeBase.GlobalMod.ProjectPathName = Saved
                CodeBase.GlobalMod.ProjectName = "Saved.psm"
                CodeBase.Dialog.SaveProjectDialog(False)

                CodeBase.GlobalMod.ModelSavedFlag = True
                CodeBase.GlobalMod.FORMMDI.MNU_FileNew()
                Assert.Equal(0, CodeBase.CUSTOM.GetCustomFluidIndex("Brine"))

                CodeBase.GlobalMod.ProjectPathName = Saved
                CodeBase.Dialog.OpenNamedBuildFile()
                Assert.True(CodeBase.CUSTOM.GetCustomFluidIndex("Brine") > 0)
                With CodeBase.COMPDATA.SystemData.ProjectFluid(1)
                    Assert.Equal("Brine", .FluidName)
                    Assert.Equal(1080.0!, .DensityConstant(0))
                    Assert.Equal(100.0!, .MaxTemp)
                    Assert.Equal("deg. C", .TemperatureUnits)
                End With
                Assert.Empty(mSession.DialogsShown.Skip(DialogsBefore))
            End Sub)
    End Sub

End Class
