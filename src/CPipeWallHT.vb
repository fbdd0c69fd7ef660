Option Compare Text

' The temperatures through a pipe's wall: at each heat transfer layer (1 to 6, as
' CPipe.HTResistance) and each section end (0 to NumSections) along the pipe. The output
' archive keeps "number of sections, temperatures layer by layer".
Friend Class CPipeWallHT

    Private Const NUM_LAYERS As Integer = 6
    Public NumSections As Integer
    ''' <summary>
    ''' Sized with one section (index 0) at first; the Temp setter widens the second dimension as
    ''' sections are written, and UnarchiveOutput resizes it to the archived count.
    ''' </summary>
    Private mvarTemp(NUM_LAYERS, 0) As Single

    Default Public Property Temp(ByVal Layer As Integer, ByVal Section As Integer) As Single
        Get
            ' A layer or section outside the array reads as -1, so a NumSections set higher than
            ' the array archives -1 for the missing sections.
            If Layer < 0 Or Layer > NUM_LAYERS Or Section < 0 Or Section > UBound(mvarTemp, 2) Then Return -1
            Return mvarTemp(Layer, Section)
        End Get
        Set(ByVal Value As Single)
            If Layer < 0 Or Layer > NUM_LAYERS Or Section < 0 Then Exit Property
            ' Writing past the last section grows the array and moves NumSections to that section;
            ' writing a lower one leaves NumSections alone.
            If Section > UBound(mvarTemp, 2) Then
                NumSections = Section
                ReDim Preserve mvarTemp(NUM_LAYERS, Section)
            End If
            mvarTemp(Layer, Section) = Value
        End Set
    End Property

    Public Function ArchiveOutput() As String
        Dim s As String = ToSTR(NumSections)
        For Layer As Integer = 1 To NUM_LAYERS
            For Section As Integer = 0 To NumSections
                ' Values go layer by layer, sections 0 to NumSections within each, so NumSections
                ' 2 gives 18 values after the count.
                s = s & "," & CDecimalWrite(ToSTR(Temp(Layer, Section)))
            Next Section
        Next Layer
        Return s
    End Function

    Public Sub UnarchiveOutput(ByRef ArchiveString As String, ByRef IPos As Integer)
        Dim ErrFlag As Integer
        Call GetIntegerData(ArchiveString, IPos, SEP_TAB, NumSections, ErrFlag)
        ' A failed or negative count falls back to 0, so the ReDim bound is valid and one section
        ' per layer is read.
        If ErrFlag <> 0 Or NumSections < 0 Then NumSections = 0
        ReDim mvarTemp(NUM_LAYERS, NumSections)
        For Layer As Integer = 1 To NUM_LAYERS
            For Section As Integer = 0 To NumSections
                Call GetSingleData(ArchiveString, IPos, SEP_TAB, mvarTemp(Layer, Section), ErrFlag)
            Next Section
        Next Layer
    End Sub

End Class
