Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' Checks and tab marks shared by the property windows.
''' </summary>
Partial Module JUNCTION

    ''' <summary>
    ''' Fills the property windows' tab icons: 0 transient data, 1 notes, 2 sizing, 3 a design
    ''' alert, 4 optional data that differs from its default.
    ''' </summary>
    Public Sub SetTabIconImages()
        If TabIcons IsNot Nothing Then Exit Sub
        TabIcons = New ImageList
        TabIcons.ColorDepth = ColorDepth.Depth32Bit
        TabIcons.ImageSize = New Size(16, 16)
        TabIcons.Images.Add(My.Resources.transient)
        TabIcons.Images.Add(My.Resources.aft16_Notebook_Blue_Details)
        TabIcons.Images.Add(My.Resources.MTL_AFTSize)
        TabIcons.Images.Add(My.Resources.DesignAlertRed_16)
        TabIcons.Images.Add(My.Resources.aft16_warning_yellowTriangle)
    End Sub

    ''' <summary>
    ''' Marks a tab with the notes icon while there are notes.
    ''' </summary>
    Public Sub CheckNotesOnTab(ByVal Tab As C1.Win.C1Command.C1DockingTabPage, ByVal Notes As String)
        Tab.Text = Trim(Tab.Text)
        If Len(Trim(Notes)) > 0 Then
            Tab.ImageIndex = 1
        Else
            Tab.ImageIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Marks the sizing tab with the sizing icon while the object is sized (SizingLevel above 0)
    ''' or takes part in constraints.
    ''' </summary>
    Public Sub CheckOptimizationOnTab(ByVal Tab As C1.Win.C1Command.C1DockingTabPage, ByVal SizingLevel As Integer, ByVal SizingOption As Integer, ByVal NumConstraints As Integer)
        Tab.Text = Trim(Tab.Text)
        If SizingLevel > 0 Or NumConstraints > 0 Then
            Tab.ImageIndex = 2
        Else
            Tab.ImageIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Checks a temperature entry: a number, in known units, not below absolute zero. Failed is
    ''' set, and the user told, when it is not.
    ''' </summary>
    Public Sub CheckSpecWinTemperature(ByVal Entry As Control, ByVal UnitsList As Control, ByRef Failed As Boolean)
        Dim Value As Double

        If Len(Trim(Entry.Text)) = 0 Then Exit Sub
        If Not IsNumeric(Entry.Text) Then
            MsgBox("Improper entry for temperature.", MsgBoxStyle.Exclamation, AFTAppName)
            Failed = True
            Exit Sub
        End If
        If Not CommonStrings.UnitsExist(UnitsList.Text) Then
            MsgBox("Please select the temperature units.", MsgBoxStyle.Exclamation, AFTAppName)
            Failed = True
            Exit Sub
        End If
        Value = CDbl(Entry.Text)
        If ConvertTemperature(Value, UnitsList.Text, "deg. R") < 0 Then
            MsgBox("A temperature below absolute zero is not allowed.", MsgBoxStyle.Exclamation, AFTAppName)
            Failed = True
        End If
    End Sub

    ''' <summary>
    ''' Checks a pressure entry when Check is set: a number, in known units, not negative in
    ''' absolute units. Failed is set, and the user told, when it is not.
    ''' </summary>
    Public Sub CheckSpecWinPressure(ByVal Entry As Control, ByVal UnitsList As Control, ByVal Description As String, ByRef Failed As Boolean, ByVal Check As Boolean)
        If Not Check Then Exit Sub
        If Len(Trim(Entry.Text)) = 0 Then Exit Sub
        If Not IsNumeric(Entry.Text) Then
            MsgBox("Improper entry for " & Description & ".", MsgBoxStyle.Exclamation, AFTAppName)
            Failed = True
            Exit Sub
        End If
        If Not CommonStrings.UnitsExist(UnitsList.Text) Then
            MsgBox("Please select the units of " & Description & ".", MsgBoxStyle.Exclamation, AFTAppName)
            Failed = True
            Exit Sub
        End If
        If IsPressAbsolute(UnitsList.Text) And CDbl(Entry.Text) < 0 Then
            MsgBox("A negative absolute " & Description & " is not allowed.", MsgBoxStyle.Exclamation, AFTAppName)
            Failed = True
        End If
    End Sub

    ''' <summary>
    ''' The same check as CheckSpecWinPressure.
    ''' </summary>
    Public Sub ChkSpecWinPress(ByVal Entry As Control, ByVal UnitsList As Control, ByVal Description As String, ByRef Failed As Boolean, ByVal Check As Boolean)
        CheckSpecWinPressure(Entry, UnitsList, Description, Failed, Check)
    End Sub

End Module
