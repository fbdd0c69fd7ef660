Option Compare Text
Imports System.ComponentModel
''' <summary>
''' A checked list of AFTListItem entries, filled the same way: BindStart, adds, BindEnd. Checks and
''' selections are separate, and the check methods never uncheck an entry.
''' </summary>
Public Class AFTCheckedListBox
    Inherits CheckedListBox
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
        ' Detach the old list before the new one is built. BindEnd attaches it.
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
            ' Pairs each name with its value by position, since GetNames and GetValues share one
            ' order.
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
            ' Breaks into an attached debugger if the list is used before BindStart.
            If BindStarted = False Then
                System.Diagnostics.Debugger.Break()
            End If

            Return mAFTList
        End Get
    End Property

    Public Sub AFTListAdd(ByVal Name As String, ByVal value As Integer)
        'LIST ONLY
        Me.AFTList.Add(New AFTListItem(Name, value))
    End Sub


    Public Sub AFTListInsert(ByVal LineNum As Integer, ByVal Name As String, ByVal value As Integer)
        'LIST ONLY
        Me.AFTList.Insert(LineNum, New AFTListItem(Name, value))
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
            ' Option Compare Text makes this match ignore case. Unlike AFTListGetValue, it does
            ' not trim.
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


    ''' <summary>
    ''' Ends with the matching entry selected, or the first entry when none matches. An empty list
    ''' is left alone.
    ''' </summary>
    Public Sub AFTListSetSelectedItem(ByVal name As String)
        'LIST ONLY
        For i As Integer = 0 To Me.Items.Count - 1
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

    Public Sub AFTListSetCheckedItem(ByVal name As String)
        For i As Integer = 0 To Me.Items.Count - 1
            ' Checks only the first matching entry and leaves the others as they are. No match
            ' changes nothing.
            If CommonStrings.ToUpperAFT(name).Trim() = CommonStrings.ToUpperAFT(DirectCast(Items(i), AFTListItem).Name).Trim() Then
                Me.SetItemChecked(i, True)
                Exit For
            End If
        Next i
    End Sub

    Public Sub AFTListSetCheckedItem(ByVal value As Integer)
        For i As Integer = 0 To Me.Items.Count - 1
            If value = DirectCast(Me.Items(i), AFTListItem).Value Then
                Me.SetItemChecked(i, True)
                Exit For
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

    Public Function AFTListItemDataIsChecked(ByRef Item1 As Integer) As Boolean
        'LIST ONLY
        For Each itm As AFTListItem In Me.CheckedItems
            If itm.Value = Item1 Then
                Return True
            End If
        Next itm
        Return False
    End Function


    Public Function AFTListItemDataIsChecked(ByRef ItemText As String) As Boolean
        'LIST ONLY
        For Each itm As AFTListItem In Me.CheckedItems
            ' ToString gives the Name field. With Option Compare Text the match ignores case but
            ' not spaces.
            If itm.ToString() = ItemText Then
                Return True
            End If
        Next itm
        Return False
    End Function

    ''' <summary>
    ''' The control never writes this value; callers store and read it.
    ''' </summary>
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
            ' With nothing selected this gives 0, which can also be a real entry value.
            If Me.SelectedIndex = -1 Then Return 0
            Return DirectCast(Me.SelectedItem, AFTListItem).Value
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Public Sub AFTDeleteSelectedItems()
        'LIST ONLY

        If Me.SelectedIndices.Count = 0 Then Exit Sub
        ' Copy the indices first, because removing entries changes SelectedIndices.
        Dim tList As Integer() = New Integer((Me.SelectedIndices.Count - 1)) {}
        Me.SelectedIndices.CopyTo(tList, 0)
        ' Remove from the highest index down so the lower indices still point at the same entries.
        ' For indices {1, 3}, removing 3 and then 1 removes both intended entries.
        For lid As Integer = tList.Length - 1 To 0 Step -1
            AFTList.RemoveAt(tList(lid))
        Next
        Me.BindEnd()
    End Sub
    Public Sub AFTDeleteCheckedItems()
        'LIST ONLY

        If Me.CheckedIndices.Count = 0 Then Exit Sub
        Dim tList As Integer() = New Integer((Me.CheckedIndices.Count - 1)) {}
        Me.CheckedIndices.CopyTo(tList, 0)
        For lid As Integer = tList.Length - 1 To 0 Step -1
            AFTList.RemoveAt(tList(lid))
        Next
        Me.BindEnd()
    End Sub

    ''' <summary>
    ''' Change the name text of the line
    ''' </summary>
    ''' <param name="ItemIndex">index
    ''' </param>
    ''' <param name="NewNameString">new name text of the item
    ''' </param>
    ''' <returns> true yes false no
    ''' </returns>
    ''' <remarks>
    ''' Change the name text of the line
    ''' Changed the "List" object name to "AFTList" in V3.2
    ''' </remarks>
    ''' <history> V3.5
    '''             Wednesday, October 03, 2001
    ''' </history>
    Public Function AFTListChangeNameText(ByVal ItemIndex As Integer, ByVal NewNameString As String) As Boolean
        'LIST ONLY
        Try
            ' Valid indices run from 0 to Count - 1. Any other index returns False and changes
            ' nothing.
            If (ItemIndex >= 0) And (ItemIndex <= Items.Count - 1) Then
                DirectCast(Items(ItemIndex), AFTListItem).Name = NewNameString
                ' AFTListItem raises no change notice when Name is set, so ResetItem is what makes
                ' the control redraw that row.
                AFTList.ResetItem(ItemIndex)

                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Delete the first item with the given value from the list
    ''' </summary>
    ''' <param name="value">value of the item to delete
    ''' </param>
    ''' <remarks>
    ''' Delete the first item with the given value from the list
    ''' </remarks>
    ''' <history> V3.5
    '''             Tuesday, October 09, 2001
    ''' </history>
    Public Sub AFTDeleteItem(ByVal value As Integer)
        'LIST ONLY

        'Find the index
        Dim bFound As Boolean
        Dim i As Integer
        ' i is declared outside the loop so it still holds the matching index after Exit For.
        ' bFound guards the case where the loop ran off the end. Only the first entry with the
        ' value is removed.
        For i = 0 To AFTList.Count - 1
            If AFTList.Item(i).Value = value Then
                bFound = True
                Exit For
            End If
        Next i
        If bFound = True Then
            AFTList.RemoveAt(i)
        End If
    End Sub

End Class
  ' class AFTCheckedListBox
  ' namespace CodeBase
