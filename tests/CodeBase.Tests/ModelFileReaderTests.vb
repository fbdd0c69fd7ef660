Option Compare Text

Imports System.Globalization
Imports System.Threading

' The tests share the program's module state (the lines kept by READMOD, the units, the globals).
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' How the model file is read: its "[SECTION]" headings and "Key= value" lines, and the
' comma-separated data strings inside them (READMOD).
Public Class ModelFileReaderTests
    Implements IDisposable

    Private ReadOnly mDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "cbtests_" & Guid.NewGuid().ToString("N"))
    Private mFileNum As Integer

    Public Sub New()
        IO.Directory.CreateDirectory(mDir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If mFileNum > 0 Then CodeBase.READMOD.NewFileClose(mFileNum)
        IO.Directory.Delete(mDir, True)
    End Sub

    Private Function OpenText(ByVal ParamArray Lines() As String) As Integer
        Dim FileName As String = IO.Path.Combine(mDir, "model.txt")
        IO.File.WriteAllLines(FileName, Lines)
        mFileNum = CodeBase.READMOD.newFreeFile()
        Assert.Equal("", CodeBase.READMOD.NewFileOpen(mFileNum, FileName, OpenMode.Input))
        Return mFileNum
    End Function

    <Fact>
    Public Sub ASectionsKeyLinesAreKeptUpToTheBlankLine_AMissingHeadingKeepsNone()
        Dim F As Integer = OpenText("PSIM INPUT FILE", "", "[APPLICATION]", "Version= 9.0", "Serial =  A12 ", "", "After= blank", "[OTHER]", "Key= x")
        Dim NumLines As Integer, NumFound As Integer, Value As String = "", ErrStr As String = ""

        CodeBase.READMOD.NEWLoadHeadingData(F, "[application]", NumLines)
        Assert.Equal(2, NumLines)
        CodeBase.READMOD.GetInputLine("Serial", NumFound, Value, ErrStr)
        Assert.Equal(1, NumFound)
        Assert.Equal("A12", Value)
        CodeBase.READMOD.GetInputLine("After", NumFound, Value, ErrStr)
        Assert.Equal(0, NumFound)

        ' A heading the file lacks leaves nothing for GetInputLine, not the last section's lines.
        CodeBase.READMOD.NEWLoadHeadingData(F, "[SCENARIO MANAGER]", NumLines)
        Assert.Equal(0, NumLines)
        CodeBase.READMOD.GetInputLine("Version", NumFound, Value, ErrStr)
        Assert.Equal(0, NumFound)
        Assert.Equal("", Value)
    End Sub

    <Fact>
    Public Sub AWrongCountKeyIsAnErrorAndLeavesTheLineToBeRead()
        Dim F As Integer = OpenText("[PIPES]", "", "Number Of Pipes= 3", "next")
        Dim ErrFlag As Integer, NumItems As Integer = -1, ErrNum As Integer

        CodeBase.READMOD.NEWFindHeading(F, "[PIPES]", ErrFlag)
        Assert.Equal(0, ErrFlag)
        CodeBase.READMOD.NEWReadNumberOfItems(F, "Number Of Junctions", NumItems, ErrNum)
        Assert.Equal(1, ErrNum)
        Assert.Equal(-1, NumItems)
        CodeBase.READMOD.NEWReadNumberOfItems(F, "Number Of Pipes", NumItems, ErrNum)
        Assert.Equal(0, ErrNum)
        Assert.Equal(3, NumItems)
        Assert.Equal("next", CodeBase.READMOD.NewLineInput(F))
    End Sub

    <Fact>
    Public Sub DataStringsReadDotDecimalsAndSayWhenTheyRunOut()
        Dim OldCulture As CultureInfo = Thread.CurrentThread.CurrentCulture
        Dim OldSymbol As String = CodeBase.GlobalMod.DecimalSymbol
        Try
            ' A user whose numbers use a decimal comma: files still hold ".".
            Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
            CodeBase.CommonFiles.SetRegionalSettings()
            Dim Data As String = "1.5,2.25,7"
            Dim Pos As Integer = 1, ErrCode As Integer
            Dim D As Double, S As Single, I As Integer

            CodeBase.READMOD.GetDoubleData(Data, Pos, CodeBase.GlobalMod.sepTypeEnum.SepTypeComma, D, ErrCode)
            Assert.Equal(0, ErrCode)
            Assert.Equal(1.5, D)
            CodeBase.READMOD.GetSingleData(Data, Pos, CodeBase.GlobalMod.sepTypeEnum.SepTypeComma, S, ErrCode)
            Assert.Equal(2.25!, S)
            CodeBase.READMOD.GetIntegerData(Data, Pos, CodeBase.GlobalMod.sepTypeEnum.SepTypeComma, I, ErrCode)
            Assert.Equal(0, ErrCode)
            Assert.Equal(7, I)

            ' Past the end: ErrCode 1 and the value left as it was.
            CodeBase.READMOD.GetDoubleData(Data, Pos, CodeBase.GlobalMod.sepTypeEnum.SepTypeComma, D, ErrCode)
            Assert.Equal(1, ErrCode)
            Assert.Equal(1.5, D)
        Finally
            Thread.CurrentThread.CurrentCulture = OldCulture
            CodeBase.GlobalMod.DecimalSymbol = OldSymbol
        End Try
    End Sub

    ' The lines are read at once: the file is not held, so the model can be saved over it.
    <Fact>
    Public Sub AnOpenedFileCanBeWrittenOver()
        OpenText("PSIM INPUT FILE", "[APPLICATION]")
        Using Writer As New IO.FileStream(IO.Path.Combine(mDir, "model.txt"), IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.None)
        End Using
    End Sub

    ' A file whose loading stops (a heading given twice) is not held either.
    <Fact>
    Public Sub AFileThatFailsToLoadCanBeWrittenOver()
        Dim FileName As String = IO.Path.Combine(mDir, "twice.txt")
        IO.File.WriteAllLines(FileName, {"[APPLICATION]", "[APPLICATION]"})
        Assert.NotEqual("", CodeBase.READMOD.NewFileOpen(CodeBase.READMOD.newFreeFile(), FileName, OpenMode.Input))
        Using Writer As New IO.FileStream(FileName, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.None)
        End Using
    End Sub

End Class
