Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' Lists the junctions the solver finds without a defined pressure; the solver fills
''' GRD_PressuresNotDefined before showing it.
''' </summary>
Friend Class PressureNotDefinedForm

    Public IsSystemCurve As Boolean
    Public IsAfterSpecialJctChange As Boolean

    Private Sub PressureNotDefinedForm_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        Dim Msg As String
        Msg = "The pressure is not defined on the listed sides of these junctions. Each part of the model needs a junction that sets the pressure, such as a reservoir or an assigned pressure."
        If IsAfterSpecialJctChange Then Msg = Msg & " This follows a change of a junction's special condition during the solution."
        If IsSystemCurve Then Msg = Msg & " The system curve cannot be generated."
        LBL_Message.Text = Msg
        GRD_PressuresNotDefined.AutoSizeCols()
    End Sub

End Class
