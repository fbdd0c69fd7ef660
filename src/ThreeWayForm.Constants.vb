Option Compare Text
Option Strict Off
Option Explicit On

' The rest of ThreeWayForm: the constants and small routines its other pieces name.
Partial Friend Class ThreeWayForm

    ' CopyMeFrom levels between the form's junction and the global junction 0 (all but type).
    Private Const MOVE_THIS_SCREEN_TO_GLOBAL As Integer = 1
    Private Const MOVE_GLOBAL_TO_THIS_SCREEN As Integer = 1

    ' The design factor must be above zero and has no upper limit.
    Private Const ZERO_NOT_ALLOWED As magnitudeValueTypeEnum = magnitudeValueTypeEnum.magnitudeGreaterThan
    Private Const MAX_APPROVAL As magnitudeValueTypeEnum = magnitudeValueTypeEnum.valueCheckNone

    ' The Y set of the percent open data whose units the flow area list shows.
    Private Const SECOND_DATA As Integer = eIndexVariables.POCV2index

    Private Const OBJTYPE_JCT As Integer = COMPDATA.objtypesEnum.objtypeJct

    ' The first and second transient.
    Private Const TDATUM0 As Integer = 0
    Private Const TDATUM1 As Integer = 1

    ' The shade of optional data, as the designer gives the optional data label.
    Private ReadOnly OptionalColor As Color = Color.FromArgb(192, 255, 255)

    ' Fills the custom component list with the library's three-way valves.
    Private Sub LoadCustomData(ByVal CustomList As AFTComboBox, ByVal CustType As EUSERDX)
        Call SetCustomCombo(Me)
    End Sub

    ' A blank elevation starts from the last one entered, when the preferences say so.
    Private Sub SetLastElevationData(ByVal UnitsList As AFTComboBox, ByVal ElevationBox As TextBox)
        With COMPDATA.ParameterData
            If .ElevationSpecified = eBooleanVariable.BooleanTrue And UnitsExist(.LastElevationUnits) Then
                ElevationBox.Text = ToSTR(.LastElevation)
                Call Change_ComboBox_ListIndex(UnitsList, .LastElevationUnits, False, False, False)
            End If
        End With
    End Sub

End Class
