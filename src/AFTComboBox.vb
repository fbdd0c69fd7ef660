' Turns a ComboBox into a picker over name and value pairs held in a BindingList of AFTListItem,
' shown by Name and keyed by Value. Callers run BindStart to detach the control and begin a fresh
' list, add rows through AFTListAdd or AFTListInsert, then call BindEnd to attach that list as the
' DataSource. BindEnum runs that whole cycle from an enum type. The lookup and selection helpers
' scan the bound Items and cast each entry to AFTListItem.
Option Compare Text
Imports System.ComponentModel

Public Class AFTComboBox
    Inherits System.Windows.Forms.ComboBox

    Implements CodeBase.AFTListControl

    Private mAFTDefaultValue As Integer
    Private mAFTDefaultNAme As String

    Public Sub New()
        MyBase.New()

    End Sub
    Private mAFTList As New BindingList(Of AFTListItem)
    Private BindStarted As Boolean = False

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
        ' Once set, the AFTList getter stops calling Debugger.Break; nothing in this class clears
        ' the flag again.
        BindStarted = True
        Me.IntegralHeight = False
    End Sub

    Public Sub BindEnum(ByVal enumType As System.Type)

        Dim tList() As String = System.Enum.GetNames(enumType)
        Dim numList As Array = System.Enum.GetValues(enumType)

        Me.BindStart()

        ' Enum.GetNames and Enum.GetValues return entries in the same order, so index lid pairs
        ' each name with its own value; CInt needs that value to fit in an Integer.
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
            ' Debugger.Break is called only when BindStart has never run, and the list is returned
            ' either way.
            If BindStarted = False Then
                System.Diagnostics.Debugger.Break()
            End If
            Return mAFTList
        End Get
    End Property

    Public Sub AFTListAdd(ByVal Name As String, ByVal value As Integer)
        Me.AFTList.Add(New AFTListItem(Name, value))
    End Sub


    ''' <summary>
    ''' BindingList.Insert throws ArgumentOutOfRangeException when LineNum is below zero or above
    ''' the count; a LineNum equal to the count appends.
    ''' </summary>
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
            ' Under Option Compare Text this equality ignores case but not surrounding spaces,
            ' unlike AFTListGetValue, which trims both sides.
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
        ' No match gives -1, so a row whose Value is -1 looks the same as a missing name.
        Return -1
    End Function

    Public Sub AFTListSetSelectedItem(ByVal name As String)
        'LIST ONLY
        For i As Integer = 0 To Me.Items.Count - 1

            ' The first row whose trimmed ToUpperAFT name equals the argument's is selected; with
            ' no match the first row is selected, and an empty list is left as it is.
            If CommonStrings.ToUpperAFT(name).Trim() = CommonStrings.ToUpperAFT(DirectCast(Items(i), AFTListItem).Name).Trim() Then
                Me.SelectedItem() = Me.Items(i)
                Exit Sub
            End If
        Next i
        If Items.Count > 0 Then Me.SelectedItem = Me.Items(0)

    End Sub

    Public Sub AFTListSetSelectedItem(ByVal value As Integer)
        'LIST ONLY
        For i As Integer = 0 To Me.Items.Count - 1
            If value = DirectCast(Me.Items(i), AFTListItem).Value Then
                Me.SelectedItem() = Me.Items(i)
                Exit Sub
            End If
        Next i
        If Items.Count > 0 Then Me.SelectedItem = Me.Items(0)
    End Sub

    Public Function AFTListSelectedNameText() As String
        Try
            If Me.SelectedIndex < 0 Then Return ""
            Return DirectCast(Me.SelectedItem, AFTListItem).Name.Trim
        Catch ex As Exception
            Return ""
        End Try
    End Function


    Public Function AFTListSelectedValue() As Integer
        Try
            ' Both no selection and a failed cast give -1, which a row with Value -1 also returns.
            If Me.SelectedIndex < 0 Then Return -1
            Return DirectCast(Me.SelectedItem, AFTListItem).Value
        Catch ex As Exception
            Return -1
        End Try
    End Function

End Class
  ' class AFTComboBox
  ' namespace CodeBase
