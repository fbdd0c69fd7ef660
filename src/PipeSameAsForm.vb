Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' Asks whether a junction window takes the data of another junction (ShowJctSameAs) or of its
''' parent scenario's junction (ShowJctSameAsParent). The window's data waits in JctObj(0); on
''' OK the chosen data is copied into JctObj(0), which the window reads back; Cancelled says the
''' user declined.
''' </summary>
Friend Class PipeSameAsForm

    Public OtherObjTag As Integer
    Public OtherObjIndex As Integer
    Public OtherJctType As Integer      ' the kind of the junction asking for its parent data
    Public Cancelled As Boolean

    Public Sub ShowJctSameAs(ByVal Owner As Form)
        LBL_Message.Text = "Copy the data of junction " & JctObj(OtherObjIndex).NumberAndName() & " into this junction?"
        If ShowDialog(Owner) <> System.Windows.Forms.DialogResult.OK Then
            Cancelled = True
            Exit Sub
        End If
        ' Level 5 leaves the number, index, image size, position and selection as they are.
        JctObj(0).CopyMeFrom(JctObj(OtherObjIndex), 5)
        Cancelled = False
    End Sub

    Public Sub ShowJctSameAsParent(ByVal Owner As Form)
        Dim ParentIndex As Integer
        Dim ParentTag As Integer
        Dim ParentData As String = ""
        ParentIndex = ScenarioMgr.FindParentArrayIndex(1, JctObj(OtherObjIndex).Number)
        If ParentIndex <= 0 Then
            MsgBox("This junction has no data in the parent scenario.", MsgBoxStyle.Information, AFTAppName)
            Cancelled = True
            Exit Sub
        End If
        LBL_Message.Text = "Copy the parent scenario's data of this junction into it?"
        If ShowDialog(Owner) <> System.Windows.Forms.DialogResult.OK Then
            Cancelled = True
            Exit Sub
        End If
        ScenarioMgr.GetParentJctInfo(ParentIndex, ParentTag, ParentData)
        JctObj(0).ParseData(ParentData)
        Cancelled = False
    End Sub

End Class
