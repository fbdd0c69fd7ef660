' Wraps a ListBox around a BindingList of AFTListItem so rows show by Name and are identified by
' Value, filled in the order BindStart, then adds or inserts, then BindEnd, or from an enum
' through BindEnum. On top of that it supports name-only rows carrying the Value -1, reads and
' renames by index, tests over the current multi-selection, and deletion of the selected rows or
' of the first row with a given value. Helpers that scan Items cast each entry to AFTListItem.
Option Compare Text
Imports System.ComponentModel

Public Class AFTListBox
    Inherits ListBox
    Implements CodeBase.AFTListControl
    Private mAFTDefaultValue As Integer
    Private mAFTDefaultNAme As String

    Public Sub New()
        MyBase.New()

    End Sub
    Private mAFTList As New BindingList(Of AFTListItem)
    Private BindStarted As Boolean = False
    Private _SelectedIndexLast As Integer

    Public Sub BindEnd() Implements CodeBase.AFTListControl.BindEnd
        Me.DataSource = mAFTList
    End Sub

    Public Sub BindStart() Implements CodeBase.AFTListControl.BindStart
        Me.DataSource = Nothing
        mAFTList = New BindingList(Of AFTListItem)

        mAFTList.AllowNew = True
        mAFTList.AllowRemove = True
        mAFTList.RaiseListChangedEvents = True
        mAFTList.AllowEdit = True

        Me.FormattingEnabled = True

        Me.DisplayMember = "Name"
        Me.ValueMember = "Value"
        BindStarted = True
    End Sub

    Public Sub BindEnum(ByVal enumType As System.Type)

        Dim tList() As String = System.Enum.GetNames(enumType)
        Dim numList As Array = System.Enum.GetValues(enumType)

        Me.BindStart()

        For lid As Integer = 0 To tList.Length - 1
            Me.AFTList.Add(New AFTListItem(tList(lid), CInt(numList.GetValue(lid))))
        Next
        Me.BindEnd()
    End Sub

    ''' <summary>
    ''' This is the only property that should be 
    ''' used to access the list. It protects the 
    ''' underlying list from runtime errors.
    ''' </summary>
    ''' <value>the list of  items</value>
    ''' <returns>the list of  items </returns>
    ''' <remarks>
    ''' This is the only property that should be used to 
    ''' access the list. It insures that it will not be 
    ''' reset from within the code.</remarks>
    ''' <history> V3.5
    '''             Wednesday, October 04, 2001
    ''' </history>
    <Browsable(False)> _
    Friend ReadOnly Property AFTList() As BindingList(Of AFTListItem)
        Get
            If BindStarted = False Then
                System.Diagnostics.Debugger.Break()
            End If
            Return mAFTList
        End Get
    End Property

    Public Function AFTListcontains(ByVal Name As String, ByVal value As Integer) As Boolean
        ' LIST ONLY
        For Each li As AFTListItem In AFTList()
            ' Name and Value must both match; the Name equality ignores case under Option Compare
            ' Text but does not trim spaces.
            If li.Name = Name And li.Value = value Then Return True
        Next
        Return False
    End Function

    Public Function AFTListcontains(ByVal Name As String) As Boolean
        ' LIST ONLY
        For Each li As AFTListItem In AFTList()
            ' Only rows with Value -1, the marker the name-only AFTListAdd and AFTListInsert
            ' overloads give, can match, so a name added with any other value returns False.
            If li.Name = Name And li.Value = -1 Then Return True
        Next
        Return False
    End Function

    Public Sub AFTListAdd(ByVal Name As String, ByVal value As Integer)
        'LIST ONLY
        Me.AFTList.Add(New AFTListItem(Name, value))
    End Sub

    Public Sub AFTListAdd(ByVal Name As String)
        'LIST ONLY
        If AFTList Is Nothing Then Exit Sub
        Me.AFTList.Add(New AFTListItem(Name, -1))
    End Sub

    Public Sub AFTListInsert(ByVal LineNum As Integer, ByVal Name As String, ByVal value As Integer)
        'LIST ONLY
        Me.AFTList.Insert(LineNum, New AFTListItem(Name, value))
        ' ResetBindings raises a full Reset list change so the bound ListBox rebuilds its rows
        ' after the insert.
        Me.AFTList.ResetBindings()
    End Sub

    Public Sub AFTListInsert(ByVal LineNum As Integer, ByVal Name As String)
        'LIST ONLY
        Me.AFTList.Insert(LineNum, New AFTListItem(Name, -1))
        Me.AFTList.ResetBindings()
    End Sub

    Public Function AFTListGetIndex(ByVal value As Integer) As Integer
        ' LIST ONLY
        For i As Integer = 0 To Me.Items.Count - 1
            If DirectCast(Me.Items(i), AFTListItem).Value = value Then
                Return i
            End If
        Next
        Return -1
    End Function

    Public Function AFTListGetIndex(ByVal name As String) As Integer
        ' LIST ONLY
        For i As Integer = 0 To Me.Items.Count - 1
            If DirectCast(Me.Items(i), AFTListItem).Name = name Then
                Return i
            End If
        Next
        Return -1
    End Function

    Public Function AFTListGetValue(ByVal name As String) As Integer
        'LIST ONLY
        For i As Integer = 0 To Me.Items.Count - 1
            If CommonStrings.ToUpperAFT(DirectCast(Me.Items(i), AFTListItem).Name).Trim() = CommonStrings.ToUpperAFT(name).Trim() Then
                Return DirectCast(Me.Items(i), AFTListItem).Value
            End If
        Next
        Return -1
    End Function

    Public Function AFTListGetValueByIndex(ByVal Index As Integer) As Integer
        'LIST ONLY
        Try
            ' An index outside zero to Count minus one falls through to -1, the same result a
            ' name-only row gives.
            If (Index >= 0) And (Index <= Items.Count - 1) Then
                Return DirectCast(Items(Index), AFTListItem).Value
            End If

        Catch ex As Exception
            ' just drop out of the funtion
        End Try
        Return -1
    End Function

    
    Public Function AFTListChangeNameText(ByVal ItemIndex As Integer, ByVal NewNameString As String) As Boolean
        'LIST ONLY
        Try
            If (ItemIndex >= 0) And (ItemIndex <= Items.Count - 1) Then
                ' While bound, Items holds the same AFTListItem objects as AFTList, so the rename
                ' edits the list entry in place; ResetItem then raises ItemChanged so that row's
                ' text is redrawn.
                DirectCast(Items(ItemIndex), AFTListItem).Name = NewNameString
                AFTList.ResetItem(ItemIndex)

                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function


    Public Sub AFTListSetSelectedItem(ByVal name As String)
        'LIST ONLY
        For i As Integer = 0 To Me.Items.Count - 1
            ' Each row that does not match resets the selection to the first row before the scan
            ' moves on; with rows A, B, C and the name " c ", rows A and B leave A selected, then
            ' row C is selected and the loop exits. An empty list runs no pass and changes
            ' nothing.
            If CommonStrings.ToUpperAFT(name).Trim() = CommonStrings.ToUpperAFT(DirectCast(Items(i), AFTListItem).Name).Trim() Then
                Me.SelectedItem() = Me.Items(i)

                Exit For
            Else
                Me.SelectedItem() = Me.Items(0)
            End If
        Next i
    End Sub

    Public Sub AFTListSetSelectedItem(ByVal value As Integer)
        'LIST ONLY

        For i As Integer = 0 To Me.Items.Count - 1
            If value = DirectCast(Me.Items(i), AFTListItem).Value Then
                Me.SelectedItem() = Me.Items(i)
                Exit For
            Else
                Me.SelectedItem() = Me.Items(0)
            End If
        Next i
    End Sub

    Public Function AFTListItemDataIsSelected(ByRef Item1 As Integer) As Boolean
        'If you select multiple items that you then un-select which Item looses
        Dim i As Integer
        With Me
            For i = 0 To .SelectedItems.Count - 1
                If DirectCast(.SelectedItems(i), AFTListItem).Value = Item1 Then
                    Return True
                End If
            Next
            Return False
        End With
    End Function

    Public Function AFTListItemDataIsSelected(ByRef NewText As String) As Boolean
        'LIST ONLY
        Dim i As Integer
        ' Starting from False lets a scan with no selected match fall out of the function
        ' returning False; the Name equality ignores case under Option Compare Text.
        AFTListItemDataIsSelected = False
        With Me
            For i = 0 To .SelectedItems.Count - 1
                If DirectCast(.SelectedItems(i), AFTListItem).Name = NewText Then
                    Return True
                End If
            Next
        End With
    End Function

    Public Property SelectedIndexLast() As Integer
        Get
            Return _SelectedIndexLast
        End Get
        Set(ByVal Value As Integer)
            _SelectedIndexLast = Value
        End Set
    End Property

    Public Function AFTListSelectedNameText() As String
        Try
            If Me.SelectedIndex = -1 Then Return ""
            Return DirectCast(Me.SelectedItem, AFTListItem).Name.Trim
        Catch ex As Exception
            Return ""
        End Try
    End Function


    Public Function AFTListSelectedValue() As Integer
        Try
            ' No selection or a failed cast gives 0, the same as a selected row whose Value is 0.
            If Me.SelectedIndex = -1 Then Return 0
            Return DirectCast(Me.SelectedItem, AFTListItem).Value
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Public Sub AFTDeleteSelectedItems()
        'LIST ONLY
        Dim deleteItem As List(Of AFTListItem)
        Dim tListitemalldelete As AFTListItem
        If Me.SelectedIndices.Count > 0 Then

            ' The selected rows are copied out first because each removal from AFTList changes
            ' SelectedItems, which would disturb a loop running over it. Remove then matches by
            ' equality, which AFTListItem leaves as reference identity, so other rows with the
            ' same name or value stay.
            deleteItem = New List(Of AFTListItem)
            ' Add each item to Delete to List.
            For Each tListitem As AFTListItem In Me.SelectedItems
                deleteItem.Add(tListitem)
            Next
            ' Remove elements.
            For Each tListitemalldelete In deleteItem
                AFTList.Remove(tListitemalldelete)
            Next

        End If
    End Sub

    Public Sub AFTDeleteItem(ByVal value As Integer)
        'LIST ONLY

        'Find the index
        Dim i As Integer
        Dim bFound As Boolean
        For i = 0 To AFTList.Count - 1
            If AFTList.Item(i).Value = value Then
                bFound = True
                Exit For
            End If
        Next i

        ' After Exit For, i still holds the match; with no match the loop ends with i equal to
        ' Count and bFound False, so nothing is removed. With values 5, 7, 7 and value 7, only the
        ' row at index 1 goes.
        If bFound = True Then
            AFTList.RemoveAt(i)
        End If
    End Sub

End Class
  ' class AFTListBox
  ' namespace CodeBase
