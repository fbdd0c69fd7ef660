Option Compare Text

' The heat transfer results along a pipe's wall, one set a section, kept in the output archive
' as "number of sections, values of each section".
Friend Class CPipeWallHT

    Public NumSections As Integer
    Private mvarSectionValues() As Single
    Private Const VALUES_PER_SECTION As Integer = 3

    Public Function ArchiveOutput() As String
        Dim s As String = ToSTR(NumSections)
        For i As Integer = 1 To NumSections * VALUES_PER_SECTION
            s = s & "," & CDecimalWrite(ToSTR(mvarSectionValues(i)))
        Next i
        Return s
    End Function

    Public Sub UnarchiveOutput(ByRef ArchiveString As String, ByRef IPos As Integer)
        Dim ErrFlag As Integer
        Call GetIntegerData(ArchiveString, IPos, SEP_TAB, NumSections, ErrFlag)
        If ErrFlag <> 0 Or NumSections < 0 Then NumSections = 0
        ReDim mvarSectionValues(NumSections * VALUES_PER_SECTION)
        For i As Integer = 1 To NumSections * VALUES_PER_SECTION
            Call GetSingleData(ArchiveString, IPos, SEP_TAB, mvarSectionValues(i), ErrFlag)
        Next i
    End Sub

End Class
