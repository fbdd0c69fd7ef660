Option Compare Text

Imports System.Reflection

' A scenario keeps only the lines that differ from its parent; reading it lays them over the
' parent's values (CScenario, the Visual Report settings).
Public Class ScenarioDataTests

    <Fact>
    Public Sub AScenariosVisualReportLinesOverrideOnlyWhatTheyHold()
        Dim Scenario As New CodeBase.CScenario
        ' The scenario's lines, as SendDataToReadMod hands them to READMOD: show field 4 (title)
        ' and 12 (grid) set, the rest left to the parent; digits and font style.
        Dim Names() As String = {"", "VRShowOptions", "VRNumDigits", "VRFontStyle"}
        Dim Data() As String = {"", ",,,,0,,,,,,,,1,,,", "6", "12,-1,0"}
        CodeBase.READMOD.PutLinesStored(3, Names, Data)

        Dim VR As CodeBase.GRAPHICS.VisualPrefInfo = Nothing
        CodeBase.GRAPHICS.ResetVRSettings(VR)
        VR.AutoRefresh = 1
        ' The parent's full show string: four spare fields, then title, file name, comment,
        ' units, first pipe, closed symbols, closed style, picture, grid, scenario name, time,
        ' linked pipes.
        Dim ParentShow As String = "0,0,0,0,1,1,1,1,0,1,0,0,0,1,1,0"
        Dim Args() As Object = {0, VR, ParentShow, "before"}
        GetType(CodeBase.CScenario).GetMethod("BuildVRControlData", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Scenario, Args)
        VR = CType(Args(1), CodeBase.GRAPHICS.VisualPrefInfo)

        Assert.Equal("", CStr(Args(3)))
        Assert.Equal(0, VR.ShowTitle)
        Assert.Equal(1, VR.ShowGrid)
        Assert.Equal(1, VR.ShowFilename)
        Assert.Equal(1, VR.ShowScenarioName)
        Assert.Equal(6, VR.Digits)
        Assert.Equal(12.0!, VR.Font.Size)
        Assert.True(VR.Font.Bold)
        Assert.False(VR.Font.Italic)
        ' No line: kept as it was.
        Assert.Equal(1, VR.AutoRefresh)
    End Sub

End Class
