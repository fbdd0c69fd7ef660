Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' Loss factors of bends, elbows, tees and valves: the Darby 3-K tables, the equivalent lengths
''' (L/D) of standard fittings and the bend K from its geometry.
''' </summary>
Partial Module JUNCTION

    ' Darby 3-K constants K1, Ki, Kd of the elbows and tees used as elbows; type 16 is the user's.
    Private ReadOnly Darby3KElbows(,) As Single = { _
        {800, 0.14, 4.0}, {800, 0.091, 4.0}, {800, 0.056, 3.9}, {1000, 0.27, 4.0}, {800, 0.068, 4.1}, {800, 0.035, 4.2}, _
        {500, 0.071, 4.2}, {500, 0.052, 4.0}, {500, 0.086, 4.0}, {500, 0.052, 4.0}, _
        {1000, 0.23, 4.0}, {1000, 0.12, 4.0}, {1000, 0.1, 4.0}, _
        {500, 0.274, 4.0}, {800, 0.28, 4.0}, {1000, 0.34, 4.0}}
    Private ReadOnly Darby3KElbowTexts() As String = { _
        "90 deg Elbow, Threaded, Standard (R/D=1)", "90 deg Elbow, Flanged/Welded, Standard (R/D=1)", "90 deg Elbow, Long Radius (R/D=1.5)", _
        "90 deg Elbow, Mitered, 1 Weld (90 deg)", "90 deg Elbow, Mitered, 2 Welds (45 deg)", "90 deg Elbow, Mitered, 3 Welds (30 deg)", _
        "45 deg Elbow, Standard (R/D=1)", "45 deg Elbow, Long Radius (R/D=1.5)", "45 deg Elbow, Mitered, 1 Weld (45 deg)", "45 deg Elbow, Mitered, 2 Welds (22.5 deg)", _
        "180 deg Bend, Threaded, Close Return (R/D=1)", "180 deg Bend, Flanged (R/D=1)", "180 deg Bend, All Types (R/D=1.5)", _
        "Tee Used as Elbow, Threaded, Standard", "Tee Used as Elbow, Flanged/Welded, Standard", "Tee Used as Elbow, Stub-in Branch"}

    ' Darby 3-K constants of the valves; type 11 is the user's.
    Private ReadOnly Darby3KValves(,) As Single = { _
        {950, 0.25, 4.0}, {1000, 0.69, 4.0}, {1500, 1.7, 3.6}, {500, 0.41, 4.0}, {300, 0.084, 3.9}, {300, 0.14, 4.0}, _
        {300, 0.037, 3.9}, {300, 0.017, 3.5}, {1000, 0.69, 4.9}, {1500, 0.46, 4.0}, {2000, 2.85, 3.8}}
    Private ReadOnly Darby3KValveTexts() As String = { _
        "Angle Valve, 45 deg", "Angle Valve, 90 deg", "Globe Valve, Standard", "Plug Valve, Branch Flow", "Plug Valve, Straight Through", _
        "Plug Valve, Three-Way (Flow Through)", "Gate Valve, Standard", "Ball Valve, Standard", "Diaphragm Valve, Dam Type", _
        "Check Valve, Swing", "Check Valve, Lift"}

    ' Equivalent lengths L/D of standard fittings; type 3 is the user's length.
    Private ReadOnly EquivLDElbows() As Single = {30, 16, 20}
    Private ReadOnly EquivLDElbowTexts() As String = {"90 deg Standard Elbow", "45 deg Standard Elbow", "90 deg Long Radius Elbow"}
    Private ReadOnly EquivLDTees() As Single = {20, 60}
    Private ReadOnly EquivLDValves() As Single = {8, 340, 3}
    Private ReadOnly EquivLDValveTexts() As String = {"Gate Valve, Fully Open", "Globe Valve, Fully Open", "Ball Valve, Fully Open"}

    ''' <summary>
    ''' The name of an elbow's 3-K type; the user's own constants past the table. Short leaves
    ''' out the kind of fitting.
    ''' </summary>
    Public Function Darby3KLossTypeText_Elbows(ByVal LossType As Integer, ByVal ShortText As Boolean) As String
        If LossType < 0 Or LossType > Darby3KElbowTexts.Length - 1 Then Return "User Specified"
        If ShortText Then Return Darby3KElbowTexts(LossType).Substring(Darby3KElbowTexts(LossType).IndexOf(",") + 2)
        Return Darby3KElbowTexts(LossType)
    End Function

    ''' <summary>
    ''' The 3-K constants K1, Ki and Kd of an elbow type; zeros for the user's type.
    ''' </summary>
    Public Sub Darby3KLossTypeValues_Elbows(ByVal LossType As Integer, ByRef K1 As Single, ByRef Ki As Single, ByRef Kd As Single)
        Darby3KRow(Darby3KElbows, LossType, K1, Ki, Kd)
    End Sub

    ''' <summary>
    ''' The name of a valve's 3-K type; the user's own constants past the table.
    ''' </summary>
    Public Function Darby3KLossTypeText_Valves(ByVal LossType As Integer, ByVal ShortText As Boolean) As String
        If LossType < 0 Or LossType > Darby3KValveTexts.Length - 1 Then Return "User Specified"
        If ShortText Then Return Darby3KValveTexts(LossType).Substring(Darby3KValveTexts(LossType).IndexOf(",") + 2)
        Return Darby3KValveTexts(LossType)
    End Function

    ''' <summary>
    ''' The 3-K constants K1, Ki and Kd of a valve type; zeros for the user's type.
    ''' </summary>
    Public Sub Darby3KLossTypeValues_Valves(ByVal LossType As Integer, ByRef K1 As Single, ByRef Ki As Single, ByRef Kd As Single)
        Darby3KRow(Darby3KValves, LossType, K1, Ki, Kd)
    End Sub

    Private Sub Darby3KRow(ByVal Table(,) As Single, ByVal Row As Integer, ByRef K1 As Single, ByRef Ki As Single, ByRef Kd As Single)
        If Row < 0 Or Row > Table.GetUpperBound(0) Then
            K1 = 0 : Ki = 0 : Kd = 0
        Else
            K1 = Table(Row, 0) : Ki = Table(Row, 1) : Kd = Table(Row, 2)
        End If
    End Sub

    ''' <summary>
    ''' The name of an elbow's equivalent length type.
    ''' </summary>
    Public Function EquivLengthLossTypeText_Elbows(ByVal LossType As Integer) As String
        If LossType < 0 Or LossType > EquivLDElbowTexts.Length - 1 Then Return "User Specified"
        Return EquivLDElbowTexts(LossType)
    End Function

    ''' <summary>
    ''' The name of a valve's equivalent length type.
    ''' </summary>
    Public Function EquivLengthLossTypeText_Valves(ByVal LossType As Integer) As String
        If LossType < 0 Or LossType > EquivLDValveTexts.Length - 1 Then Return "User Specified"
        Return EquivLDValveTexts(LossType)
    End Function

    ''' <summary>
    ''' An elbow's equivalent length: LD its L/D, Length that times the pipe diameter (in the
    ''' diameter's length unit). Method and Roughness are left as they are.
    ''' </summary>
    Public Sub EquivLengthLossTypeValues_Elbows(ByVal Method As Integer, ByVal LossType As Integer, ByVal Diameter As Double, ByRef LD As Double, ByRef Length As Double, ByRef Roughness As Double)
        EquivLengthOf(EquivLDElbows, LossType, Diameter, LD, Length)
    End Sub

    ''' <summary>
    ''' A tee's equivalent length (0 flow through the run, 1 through the branch).
    ''' </summary>
    Public Sub EquivLengthLossTypeValues_Tees(ByVal Method As Integer, ByVal LossType As Integer, ByVal Diameter As Double, ByRef LD As Double, ByRef Length As Double, ByRef Roughness As Double)
        EquivLengthOf(EquivLDTees, LossType, Diameter, LD, Length)
    End Sub

    ''' <summary>
    ''' A valve's equivalent length.
    ''' </summary>
    Public Sub EquivLengthLossTypeValues_Valves(ByVal Method As Integer, ByVal LossType As Integer, ByVal Diameter As Double, ByRef LD As Double, ByRef Length As Double, ByRef Roughness As Double)
        EquivLengthOf(EquivLDValves, LossType, Diameter, LD, Length)
    End Sub

    Private Sub EquivLengthOf(ByVal Table() As Single, ByVal LossType As Integer, ByVal Diameter As Double, ByRef LD As Double, ByRef Length As Double)
        If LossType < 0 Or LossType > Table.Length - 1 Then
            LD = 0
        Else
            LD = Table(LossType)
        End If
        Length = LD * Diameter
    End Sub

    ''' <summary>
    ''' The K of a bend from its geometry, by the equivalent length method: K = fT L/D, with fT
    ''' the fully turbulent friction factor of clean steel pipe of the Diameter (feet). Type 0 a
    ''' smooth bend of radius ratio R_D, 1 a threaded standard elbow, 2 a mitre bend; Angle in
    ''' degrees. AreaRatio is not needed: K refers to the bend's own diameter.
    ''' </summary>
    Public Function CalcBend_K(ByVal BendType As Integer, ByVal Diameter As Double, ByVal Angle As Double, ByVal R_D As Double, ByVal AreaRatio As Double) As Single
        Dim fT, K90, N As Double

        If Diameter <= 0 Or Angle <= 0 Then Return 0
        fT = 0.25 / Math.Log10(0.00015 / (3.7 * Diameter)) ^ 2

        Select Case BendType
            Case 1
                ' Threaded standard elbow: L/D 16 at 45 deg, 30 at 90 deg, 50 at 180 deg.
                Return CSng(fT * TableValue({0, 45, 90, 180}, {0, 16, 30, 50}, Angle))
            Case 2
                ' Mitre bend: L/D of the deflection angle.
                Return CSng(fT * TableValue({0, 15, 30, 45, 60, 75, 90}, {2, 4, 8, 15, 25, 40, 60}, Math.Min(Angle, 90.0#)))
            Case Else
                ' Smooth bend: L/D of a 90 deg bend by its r/d. Shorter bends take their share of
                ' it; longer ones count as n 90 deg bends, each after the first adding friction
                ' over its length plus half a bend's own loss.
                K90 = fT * TableValue({1, 1.5, 2, 3, 4, 6, 8, 10, 12, 14, 16, 20}, {20, 14, 12, 12, 14, 17, 24, 30, 34, 38, 42, 50}, Math.Max(R_D, 1.0#))
                If Angle <= 90 Then Return CSng(K90 * Angle / 90)
                N = Angle / 90
                Return CSng((N - 1) * (0.25 * Math.PI * fT * Math.Max(R_D, 1.0#) + 0.5 * K90) + K90)
        End Select
    End Function

    ' Straight-line interpolation in a table; the ends hold beyond its range.
    Private Function TableValue(ByVal X() As Double, ByVal Y() As Double, ByVal At As Double) As Double
        Dim i As Integer
        If At <= X(0) Then Return Y(0)
        For i = 1 To X.Length - 1
            If At <= X(i) Then Return Y(i - 1) + (Y(i) - Y(i - 1)) * (At - X(i - 1)) / (X(i) - X(i - 1))
        Next i
        Return Y(Y.Length - 1)
    End Function

End Module
