Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' Junction lists, icons and look-ups shared by the junction windows and graphs.
''' </summary>
Partial Module JUNCTION

    ''' <summary>
    ''' The icon of a junction type: icon number, rotation (a RotateFlipType) and fill colour;
    ''' with RealImage only an image the type has itself, else the type's first image.
    ''' </summary>
    Public Function GetJunctionIcon(ByVal JctType As Integer, ByVal IconIndex As Integer, ByVal Rotation As Integer, ByVal FillColor As Color, ByVal RealImage As Boolean) As Bitmap
        Return JunctionImages.GetImage(JctType.ToString("0") & IconIndex.ToString("00") & Rotation.ToString("0"), FillColor, RealImage)
    End Function

    ''' <summary>
    ''' Shows a junction's icon in a window's picture, with the toolbox defaults of its type for
    ''' an unset colour, icon or rotation.
    ''' </summary>
    Public Sub ChangeJctIcon(ByVal Picture As PictureBox, ByVal Jct As CJctCommon)
        Dim IconColor As Color = Jct.WSLabelColor
        Dim IconIndex As Integer = Jct.IconIndex
        Dim Rotation As Integer = Jct.IconRotation

        With COMPDATA.ToolboxData(Jct.JctType)
            If IconColor.IsEmpty Then IconColor = .UserDefaultColor
            If IconIndex < 0 Then IconIndex = .UserDefaultIcon
            If Rotation < 0 Then Rotation = .UserDefaultRotation
        End With
        Picture.Image = GetJunctionIcon(Jct.JctType, IconIndex, Rotation, IconColor, False)
    End Sub

    ''' <summary>
    ''' The back colour of the fields that still need an entry.
    ''' </summary>
    Public Function GetHighlightColor() As Color
        Return Color.FromArgb(255, 255, 192)
    End Function

    ''' <summary>
    ''' The index of a custom component in the component library, 0 when there is none by that
    ''' name.
    ''' </summary>
    Public Function GetCustomCompIndex(ByVal CustomName As String) As Integer
        Dim i As Integer

        If CommonStrings.EmptyString(CustomName) Or COMPDATA.CustomJctObj Is Nothing Then Return 0
        For i = 1 To UBound(COMPDATA.CustomJctObj)
            If COMPDATA.CustomJctObj(i) IsNot Nothing AndAlso Trim(COMPDATA.CustomJctObj(i).CustomName) = Trim(CustomName) Then Return i
        Next i
        Return 0
    End Function

    ''' <summary>
    ''' The junction after (or, with Previous, before) junction Index in number order, going
    ''' round at the end; a negative Index keeps to junctions of its type. Index itself when there
    ''' is no other.
    ''' </summary>
    Public Function FindNextJct(ByVal Index As Integer, ByVal Previous As Boolean) As Integer
        Dim Current As Integer = Math.Abs(Index)
        Dim SameType As Boolean = Index < 0
        Dim Best As Integer = 0
        Dim Wrap As Integer = 0
        Dim j, Num, CurrentNum As Integer

        If Current < 1 Or Current > MaxJctIndex Then Return Current
        CurrentNum = JctObj(Current).Number
        For j = 1 To MaxJctIndex
            If j = Current Then Continue For
            If SameType And JctObj(j).JctType <> JctObj(Current).JctType Then Continue For
            Num = JctObj(j).Number
            If Previous Then
                If Num < CurrentNum And (Best = 0 OrElse Num > JctObj(Best).Number) Then Best = j
                If Wrap = 0 OrElse Num > JctObj(Wrap).Number Then Wrap = j
            Else
                If Num > CurrentNum And (Best = 0 OrElse Num < JctObj(Best).Number) Then Best = j
                If Wrap = 0 OrElse Num < JctObj(Wrap).Number Then Wrap = j
            End If
        Next j
        If Best > 0 Then Return Best
        If Wrap > 0 Then Return Wrap
        Return Current
    End Function

    ''' <summary>
    ''' Lists junctions, by number and name, with the junction index as each item's value.
    ''' ObjType 0 lists all; a transient object type lists its kind (pumps, valves, control
    ''' valves, or of those only PRVs, PSVs or FCVs, heat exchangers, tanks). SelectedOnly keeps
    ''' the junctions selected on the Workspace, OutputOnly those shown in the output, and
    ''' ClearFirst empties the list first.
    ''' </summary>
    Public Sub LoadJctsIntoList(ByVal List As AFTCheckedListBox, ByVal ObjType As Integer, ByVal SelectedOnly As Boolean, ByVal Unused1 As Integer, ByVal OutputOnly As Boolean, ByVal Unused2 As Boolean, ByVal ClearFirst As Boolean, ByVal Unused3 As Boolean)
        Dim i As Integer

        If ClearFirst Then List.BindStart()
        For i = 1 To MaxJctIndex
            With JctObj(i)
                If SelectedOnly And Not .Selected Then Continue For
                If OutputOnly And .ShowInOutput = 0 Then Continue For
                If Not IsJctOfObjType(JctObj(i), ObjType) Then Continue For
                List.AFTListAdd(.NumberAndName(True, 1, False), i)
            End With
        Next i
        List.BindEnd()
    End Sub

    Private Function IsJctOfObjType(ByVal Jct As CJctCommon, ByVal ObjType As Integer) As Boolean
        Select Case ObjType
            Case objtypesEnum.objtypePumpTransient
                Return Jct.JctType = modJctCommon.jcttypesfromSimulate.jctPUMP
            Case objtypesEnum.objtypeValveTransient
                Return Jct.JctType = modJctCommon.jcttypesfromSimulate.jctVALVE
            Case objtypesEnum.objtypeCVTransient
                Return Jct.JctType = modJctCommon.jcttypesfromSimulate.jctCONTROLVALVE
            Case objtypesEnum.objtypePRVTransient
                Return Jct.JctType = modJctCommon.jcttypesfromSimulate.jctCONTROLVALVE AndAlso Jct.JControlValve.ValveType = 0
            Case objtypesEnum.objtypePSVTransient
                Return Jct.JctType = modJctCommon.jcttypesfromSimulate.jctCONTROLVALVE AndAlso Jct.JControlValve.ValveType = 1
            Case objtypesEnum.objtypeFCVTransient
                Return Jct.JctType = modJctCommon.jcttypesfromSimulate.jctCONTROLVALVE AndAlso Jct.JControlValve.ValveType = 2
            Case objtypesEnum.objtypeHexTransient
                Return Jct.JctType = modJctCommon.jcttypesfromSimulate.jctHEATEXCH
            Case objtypesEnum.objtypeTankTransient
                Return Jct.JctType = modJctCommon.jcttypesfromSimulate.jctTANK
            Case Else
                Return True
        End Select
    End Function

    ''' <summary>
    ''' Fills an event parameter list with every transient event parameter, valued by its number.
    ''' </summary>
    Public Sub LoadEventsinCombo(ByVal List As AFTComboBox)
        List.BindStart()
        For Each EventParameter As Integer In [Enum].GetValues(GetType(eventEnum))
            List.AFTListAdd(GetEventText(EventParameter, False), EventParameter)
        Next
        List.BindEnd()
        If List.Items.Count > 0 Then List.SelectedIndex = 0
    End Sub

End Module
