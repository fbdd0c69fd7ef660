Option Compare Text
Option Strict Off
Option Explicit On

Partial Module WORKMOD

    ''' <summary>
    ''' Puts every workspace label that lies off the sheet (left of or above its origin) back at its
    ''' default place beside its junction or pipe.
    ''' </summary>
    Public Sub CheckOutOfBoundsWSLabels()
        Dim i As Integer

        For i = 1 To MaxJctIndex
            With JctObj(i)
                If .GoJunction.AFTLabel.Left < 0 Or .GoJunction.AFTLabel.Top < 0 Then
                    .WSLabelDefaultLocation = True
                    .UpdateJctLabel(True)
                End If
            End With
        Next i

        For i = 1 To MaxPipeIndex
            With PipeObj(i)
                If .GoPipe.AFTLabel.Left < 0 Or .GoPipe.AFTLabel.Top < 0 Then
                    .WSLabelDefaultLocation = True
                    .UpdateLabel(True)
                End If
            End With
        Next i
    End Sub

End Module
