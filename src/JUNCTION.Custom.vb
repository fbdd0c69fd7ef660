Option Compare Text
Option Strict Off
Option Explicit On

Partial Module JUNCTION

    ''' <summary>
    ''' Gives the listed junctions (JctIndexes(1) to JctIndexes(NumJcts), JctObj indexes) the data
    ''' of custom component CompIndex: its name, and its saved type data when the junction is of
    ''' the component's type. With UpdateAllOfComponent every junction already named after the
    ''' component is updated too. With ShowErrors a junction of another type is reported.
    ''' </summary>
    Public Sub UpdateCustomJcts(ByVal CompIndex As Integer, ByVal NumJcts As Integer, ByRef JctIndexes() As Integer, ByVal ShowErrors As Boolean, ByVal UpdateAllOfComponent As Boolean)
        Dim Targets As New List(Of Integer)
        Dim i As Integer
        Dim IPos As Integer
        Dim ErrFlag As Integer

        If COMPDATA.CustomJctObj Is Nothing Then Exit Sub
        If CompIndex < 1 Or CompIndex > UBound(COMPDATA.CustomJctObj) Then Exit Sub
        With COMPDATA.CustomJctObj(CompIndex)
            For i = 1 To NumJcts
                If JctIndexes(i) > 0 And JctIndexes(i) <= MaxJctIndex Then Targets.Add(JctIndexes(i))
            Next i
            If UpdateAllOfComponent Then
                For i = 1 To MaxJctIndex
                    If JctObj(i) IsNot Nothing AndAlso Trim(JctObj(i).CustomName) = Trim(.CustomName) AndAlso Not Targets.Contains(i) Then Targets.Add(i)
                Next i
            End If
            For Each i In Targets
                If JctObj(i).JctType <> .JctType Then
                    If ShowErrors Then MsgBox("J" & ToSTR(JctObj(i).Number) & " is not of the type of " & .CustomName & ".", MsgBoxStyle.Exclamation, AFTAppName)
                Else
                    JctObj(i).CustomName = .CustomName
                    If Len(.CustomData) > 0 Then
                        IPos = 1
                        ErrFlag = 0
                        Call JctObj(i).SpecificJunctionType.ParseJctTypeData(.CustomData, IPos, sepTypeEnum.SepTypeComma, True, .DataVersion, ErrFlag)
                    End If
                End If
            Next i
        End With
    End Sub

End Module
