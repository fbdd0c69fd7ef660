Option Compare Text

' The program's settings file: preferences and the recent files (IOFILES).
Public Class SettingsFileTests
    Implements IDisposable

    ''' <summary>
    ''' Each test object gets its own temporary folder, named from a new GUID, so the settings file
    ''' written here starts absent and is never shared.
    ''' </summary>
    Private ReadOnly mDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "cbtests_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        IO.Directory.CreateDirectory(mDir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.Directory.Delete(mDir, True)
    End Sub

    Private Shared Function Read(ByVal Section As String, ByVal Key As String, ByVal FileName As String) As String
        Dim Value As New Text.StringBuilder(256)
        ' The default "(none)" comes back for a missing file, section or key, so the asserts can
        ' tell absence from an empty value; the 256-character buffer bounds what is read.
        CodeBase.IOFILES.GetPrivateProfileString(Section, Key, "(none)", Value, Value.Capacity, FileName)
        Return Value.ToString()
    End Function

    <Fact>
    Public Sub ValuesWrittenToTheSettingsFileReadBack()
        Dim FileName As String = IO.Path.Combine(mDir, "PSIM2.INI")
        ' No file exists yet, so this read returns the default.
        Assert.Equal("(none)", Read("General", "Units", FileName))

        ' A return of 1 reports that the write succeeded; this first write creates the file.
        Assert.Equal(1, CodeBase.IOFILES.WritePrivateProfileString("General", "Units", "1", FileName))
        CodeBase.IOFILES.WritePrivateProfileString("Last Files", "File1", "C:\models\a.psm", FileName)
        CodeBase.IOFILES.WritePrivateProfileString("General", "Backups", "3", FileName)
        ' Writing Units again replaces its value 1 with 2 rather than adding a second Units key.
        CodeBase.IOFILES.WritePrivateProfileString("General", "Units", "2", FileName)
        Assert.Equal("2", Read("General", "Units", FileName))
        Assert.Equal("3", Read("General", "Backups", FileName))
        Assert.Equal("C:\models\a.psm", Read("Last Files", "File1", FileName))
        ' A key of one section is not found in another.
        Assert.Equal("(none)", Read("Last Files", "Units", FileName))

        ' Nothing removes the key.
        CodeBase.IOFILES.WritePrivateProfileString("General", "Units", Nothing, FileName)
        Assert.Equal("(none)", Read("General", "Units", FileName))
        ' Removing Units leaves the other key of its section in place.
        Assert.Equal("3", Read("General", "Backups", FileName))
    End Sub

    <Fact>
    Public Sub TheOpenProjectGoesToTheTopOfTheRecentFilesOnce()
        ' LastFile and ProjectPathName are shared program state, so they are saved here and
        ' restored in Finally even when an assert fails.
        Dim OldList() As String = CodeBase.GlobalMod.LastFile
        Dim OldPath As String = CodeBase.GlobalMod.ProjectPathName
        Try
            ' Element 0 stays empty; the recent files are entries 1 to 4.
            CodeBase.GlobalMod.LastFile = New String() {"", "a.psm", "b.psm", "c.psm", "d.psm"}
            ' Already on the list: moved up, the ones above it down.
            CodeBase.GlobalMod.ProjectPathName = "c.psm"
            CodeBase.IOFILES.Update_INI_LastFiles()
            Assert.Equal(New String() {"", "c.psm", "a.psm", "b.psm", "d.psm"}, CodeBase.GlobalMod.LastFile)
            ' New: the last one drops off.
            CodeBase.GlobalMod.ProjectPathName = "e.psm"
            CodeBase.IOFILES.Update_INI_LastFiles()
            ' With the list full, d.psm drops off to make room for e.psm at the top.
            Assert.Equal(New String() {"", "e.psm", "c.psm", "a.psm", "b.psm"}, CodeBase.GlobalMod.LastFile)
        Finally
            CodeBase.GlobalMod.LastFile = OldList
            CodeBase.GlobalMod.ProjectPathName = OldPath
        End Try
    End Sub

End Class
