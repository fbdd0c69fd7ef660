Option Compare Text

' The texts the output tables show: special values that stand in place of a number, and the
' program's texts with their values filled in.
Public Class OutputTextTests

    Public Sub New()
        ' As the start-up sets it.
        If CodeBase.GlobalMod.LanguageObj Is Nothing Then CodeBase.GlobalMod.LanguageObj = New CodeBase.CLanguage
    End Sub

    <Fact>
    Public Sub SpecialOutputValuesShowTheirTexts_RealNumbersShowAsNumbers()
        Assert.Equal("See General", CodeBase.COMMON.GetSpecialOutputText(CodeBase.COMMON.GetSpecialOutputFlags(1)))
        Assert.Equal("See Losses", CodeBase.COMMON.GetSpecialOutputText(CodeBase.COMMON.GetSpecialOutputFlags(2)))
        Assert.Equal("N/A", CodeBase.COMMON.GetSpecialOutputText(CodeBase.COMMON.GetSpecialOutputFlags(3)))
        Assert.Equal("No Solution", CodeBase.COMMON.GetSpecialOutputText(CodeBase.COMMON.GetSpecialOutputFlags(4)))

        ' Every flag lies below the threshold, every real result above it.
        Dim Threshold As Double = CodeBase.COMMON.GetSpecialOutputFlags(0, True)
        For Index As Integer = 0 To 4
            Assert.True(CodeBase.COMMON.GetSpecialOutputFlags(Index) < Threshold)
        Next
        Assert.Equal("-12.5", CodeBase.COMMON.GetSpecialOutputText(-12.5))
    End Sub

    <Fact>
    Public Sub TextsTakeTheirValuesInPlaceOfThePlaceholders()
        Dim Text As String = CodeBase.GlobalMod.LanguageObj.GetLangString(CodeBase.GlobalMod.LangGroupEnum.langgroupGENERAL, "Pipe xxxx joins yyyy", "12", "J3")
        Assert.Equal("Pipe 12 joins J3", Text)
    End Sub

End Class
