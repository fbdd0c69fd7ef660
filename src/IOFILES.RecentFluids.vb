Option Compare Text
Option Strict Off
Option Explicit On

Partial Module IOFILES

    Private Const INI_RECENTFLUIDS As String = "Recent Fluids"
    Private Const NUM_RECENT_FLUIDS As Integer = 10

    ''' <summary>
    ''' Puts the model's project fluids at the head of the recent fluid list of the INI file
    ''' (Fluid1 the newest), keeping NUM_RECENT_FLUIDS names without repeats.
    ''' </summary>
    Public Sub UpdateRecentFluidList()
        If EXE_Mode Then On Error Resume Next
        Dim Names As New List(Of String)
        Dim Name As String
        Dim i As Integer
        With COMPDATA.SystemData
            For i = 1 To .NumberOfProjectFluids
                Name = Trim(.ProjectFluid(i).FluidName)
                If Len(Name) > 0 And Not Names.Contains(Name) Then Names.Add(Name)
            Next i
        End With
        For i = 1 To NUM_RECENT_FLUIDS
            Name = Trim(INIRead(INI_RECENTFLUIDS, "Fluid" & ToSTR(i), ""))
            If Len(Name) > 0 And Not Names.Contains(Name) Then Names.Add(Name)
        Next i
        For i = 1 To NUM_RECENT_FLUIDS
            If i <= Names.Count Then
                INIWrite(INI_RECENTFLUIDS, "Fluid" & ToSTR(i), Names(i - 1))
            Else
                INIWrite(INI_RECENTFLUIDS, "Fluid" & ToSTR(i), "")
            End If
        Next i
    End Sub

End Module
