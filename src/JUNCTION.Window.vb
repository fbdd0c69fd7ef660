Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' The junction property windows' name, number, "same as" and custom component lists.
''' </summary>
Partial Module JUNCTION

    Private Const NoCustomComponent As String = "(None)"

    ''' <summary>
    ''' True when the fields still needing an entry are to be highlighted.
    ''' </summary>
    Public Function CheckHighlight() As Boolean
        Return COMPDATA.ParameterData.Highlight <> 0
    End Function

    ''' <summary>
    ''' Checks a property window's junction number: a whole number above 0 that no other junction
    ''' has. Failed is set, and the user told, when it is not.
    ''' </summary>
    Public Sub ChkJctNum(ByVal F As iCommonJunctionForm, ByRef Failed As Boolean)
        Dim Entry As String = Trim(F.cTXT_JctNumber.Text)
        Dim Num, j As Integer

        If Not IsNumeric(Entry) OrElse CDbl(Entry) <> Int(CDbl(Entry)) OrElse CDbl(Entry) < 1 Then
            MsgBox("The junction number must be a whole number greater than zero.", MsgBoxStyle.Exclamation, AFTAppName)
            Failed = True
            Exit Sub
        End If
        Num = CInteger(Entry, False)
        For j = 1 To MaxJctIndex
            If j <> F.cCurrentJctIndex AndAlso JctObj(j).Number = Num Then
                MsgBox("Junction number " & ToSTR(Num) & " is already used. Please enter another number.", MsgBoxStyle.Exclamation, AFTAppName)
                Failed = True
                Exit Sub
            End If
        Next j
    End Sub

    ''' <summary>
    ''' Fills a property window's name list with the names the junctions of its type already have,
    ''' and shows its junction's name.
    ''' </summary>
    Public Sub SetupJctName(ByVal F As iCommonJunctionForm)
        Dim Names As New List(Of String)
        Dim j As Integer

        For j = 1 To MaxJctIndex
            If JctObj(j).JctType = F.cFormJCTObj.JctType AndAlso Len(JctObj(j).Name) > 0 AndAlso Not Names.Contains(JctObj(j).Name) Then Names.Add(JctObj(j).Name)
        Next j
        Names.Sort()
        With F.cCMB_Name
            .BindStart()
            For j = 0 To Names.Count - 1
                .AFTListAdd(Names(j), j)
            Next j
            .BindEnd()
            .SelectedIndex = -1
            .Text = F.cFormJCTObj.Name
        End With
    End Sub

    ''' <summary>
    ''' Fills a property window's custom component list: "(None)", then the library's components
    ''' of its junction's type (valued by their index), and selects its junction's component.
    ''' </summary>
    Public Sub SetCustomCombo(ByVal F As iCommonJunctionForm)
        Dim i As Integer

        With F.cCMB_CustomList
            .BindStart()
            .AFTListAdd(NoCustomComponent, 0)
            If COMPDATA.CustomJctObj IsNot Nothing Then
                For i = 1 To UBound(COMPDATA.CustomJctObj)
                    If COMPDATA.CustomJctObj(i) IsNot Nothing AndAlso COMPDATA.CustomJctObj(i).JctType = F.cFormJCTObj.JctType Then
                        .AFTListAdd(COMPDATA.CustomJctObj(i).CustomName, i)
                    End If
                Next i
            End If
            .BindEnd()
            .SelectedIndex = Math.Max(.AFTListGetIndex(F.cFormJCTObj.CustomName), 0)
        End With
    End Sub

    ''' <summary>
    ''' A change to a value the custom component sets unlinks the junction from it: its list goes
    ''' back to "(None)".
    ''' </summary>
    Public Sub ChkCustomVal(ByVal CustomList As AFTComboBox)
        If CustomList.Text = NoCustomComponent Or CustomList.SelectedIndex < 0 Then Exit Sub
        CustomList.SelectedIndex = Math.Max(CustomList.AFTListGetIndex(NoCustomComponent), -1)
    End Sub

    ''' <summary>
    ''' Lists the junctions of a type, by number and name valued by their index, leaving out the
    ''' junction numbered ExcludeNumber (a property window's own), for "same as" lists.
    ''' SelectedOnly keeps the junctions selected on the Workspace; ClearFirst empties the list.
    ''' </summary>
    Public Sub LoadJctsIntoCombo(ByVal List As AFTComboBox, ByVal JctType As Integer, ByVal SelectedOnly As Boolean, ByVal ExcludeNumber As Integer, ByVal Unused1 As Boolean, ByVal Unused2 As Boolean, ByVal ClearFirst As Boolean, ByVal Unused3 As Boolean)
        Dim j As Integer

        If ClearFirst Then List.BindStart()
        For j = 1 To MaxJctIndex
            With JctObj(j)
                If .JctType <> JctType Or .Number = ExcludeNumber Then Continue For
                If SelectedOnly And Not .Selected Then Continue For
                List.AFTListAdd(.NumberAndName(True, 1, False), j)
            End With
        Next j
        List.BindEnd()
    End Sub

End Module
