' Adds a right-click menu and Ctrl+A / Ctrl+C handling to multi-select ListBoxes as a Windows
' Forms extender, so their selected text items can be copied to the clipboard. The per-control
' flag lives in a hashtable keyed by control, and adding a control to it is also what hooks that
' control's keyboard and mouse events. Each handler first checks the component-wide Enabled switch
' and the control's own flag. It then records the sender in CurrentControl, which the shared
' menu's Select All and Copy callbacks read later, so a menu action applies to the list last
' right-clicked.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Text
Imports System.Collections
<ProvideProperty("AFTListCopyEnabled", GetType(System.Windows.Forms.Control))> Public Class AFTListCopy
    Inherits Component
    Implements IExtenderProvider
    Private menu As ContextMenu = New ContextMenu()
    ''' <summary>
    ''' Maps each registered control to its AFTListCopyProperties; a control not in the table reads
    ''' as enabled.
    ''' </summary>
    Friend htProvidedProperties As New System.Collections.Hashtable
    Private Class AFTListCopyProperties
        Public AFTListCopyEnabled As Boolean = True
    End Class

    Public Sub New()
        Dim mnuItem As MenuItem
        mnuItem = New MenuItem("Select All", AddressOf MenuSelectAll)
        menu.MenuItems.Add(mnuItem)
        mnuItem = New MenuItem("Copy", AddressOf MenuCopy)
        menu.MenuItems.Add(mnuItem)

    End Sub

    ''' <summary>
    ''' Only ListBoxes in MultiSimple or MultiExtended mode are offered the property;
    ''' single-selection and None lists are refused.
    ''' </summary>
    Public Function CanExtend(ByVal extendee As Object) As Boolean Implements IExtenderProvider.CanExtend
        If TypeOf extendee Is System.Windows.Forms.ListBox Then
            If CType(extendee, System.Windows.Forms.ListBox).SelectionMode = Windows.Forms.SelectionMode.MultiSimple Or CType(extendee, System.Windows.Forms.ListBox).SelectionMode = Windows.Forms.SelectionMode.MultiExtended Then
                Return True
            End If
        End If
        Return False
    End Function
    Private mEnabled As Boolean = True
    <Description("Enable or disable Copy"), DefaultValue(True)> Public Property Enabled() As Boolean
        Get
            Return mEnabled
        End Get
        Set(ByVal value As Boolean)
            mEnabled = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the control's entry and creates it on first use; handlers are attached only at
    ''' creation, so each control is hooked once however often its flag is set.
    ''' </summary>
    Private Function GetAddControl(ByVal ctrl As Control) As AFTListCopyProperties
        If htProvidedProperties.Contains(ctrl) Then
            Return CType(htProvidedProperties(ctrl), AFTListCopyProperties)
        Else
            Dim ctrlOthp As New AFTListCopyProperties
            htProvidedProperties.Add(ctrl, ctrlOthp)
            AddHandler ctrl.KeyPress, AddressOf KeyPress
            AddHandler ctrl.KeyUp, AddressOf KeyUp
            AddHandler ctrl.MouseDown, AddressOf ControlClick
            Return ctrlOthp
        End If
    End Function
    ''' <summary>
    ''' Returns True for unregistered controls, matching the field default in AFTListCopyProperties.
    ''' </summary>
    <Category("_AFT")> _
    Public Function GetAFTListCopyEnabled(ByVal ctrl As Control) As Boolean
        If htProvidedProperties.Contains(ctrl) Then
            Return CType(htProvidedProperties(ctrl), AFTListCopyProperties).AFTListCopyEnabled
        End If
        Return True
    End Function
    ''' <summary>
    ''' Setting the flag, even to False, registers the control and wires its handlers through
    ''' GetAddControl.
    ''' </summary>
    <Category("_AFT")> _
    Public Sub SetAFTListCopyEnabled(ByVal ctrl As Control, ByVal value As Boolean)
        Me.GetAddControl(ctrl).AFTListCopyEnabled = value
    End Sub
    Private Sub KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)
        If Not Me.Enabled OrElse Not GetAFTListCopyEnabled(CType(sender, Control)) Then Exit Sub
        ' A key released without Ctrl, or with Ctrl and any key other than A or C, is marked
        ' handled.
        If (e.KeyCode = System.Windows.Forms.Keys.A Or e.KeyCode = Windows.Forms.Keys.C) And e.Control Then
            If e.KeyCode = Windows.Forms.Keys.A Then
                CurrentControl = CType(sender, Control)
                SelectAll()
            End If
            If e.KeyCode = Windows.Forms.Keys.C Then
                CurrentControl = CType(sender, Control)
                copySelected()
            End If
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        If Not Me.Enabled OrElse Not GetAFTListCopyEnabled(CType(sender, Control)) Then Exit Sub
        ' Swallows every typed character while the feature is active for this control, so typing
        ' does not reach the list.
        e.Handled = True
    End Sub
    Private Sub ControlClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If Not Me.Enabled OrElse Not GetAFTListCopyEnabled(CType(sender, Control)) Then Exit Sub
        If e.Button = MouseButtons.Right Then
            CurrentControl = CType(sender, Control)
            ' Opens the shared menu at the cursor, converted from screen to the list's client
            ' coordinates.
            menu.Show(CurrentControl, CurrentControl.PointToClient(Cursor.Position))
        End If
    End Sub
    ''' <summary>
    ''' Set by the key and mouse handlers before an action runs; one field serves all extended
    ''' lists.
    ''' </summary>
    Private CurrentControl As Control
    Private Sub MenuSelectAll(ByVal sender As Object, ByVal e As System.EventArgs)
        If TypeOf CurrentControl Is System.Windows.Forms.ListBox Then
            SelectAll()
        End If
    End Sub
    Public Sub SelectAll()
        If CurrentControl Is Nothing Then
            Exit Sub
        End If
        With CType(CurrentControl, System.Windows.Forms.ListBox)
            Dim i As Integer
            ' Clears the selection, then selects each index in turn; an empty list ends with
            ' nothing selected.
            .SelectedIndices.Clear()
            For i = 0 To .Items.Count - 1
                .SetSelected(i, True)
            Next
        End With
    End Sub
    Private Sub MenuCopy(ByVal sender As Object, ByVal e As System.EventArgs)
        If CurrentControl Is Nothing Then
            Exit Sub
        End If
        If TypeOf CurrentControl Is System.Windows.Forms.ListBox Then
            copySelected()
        End If
    End Sub

    ''' <summary>
    ''' Builds one line per selected item, so items "a" then "b" give "a" CR LF "b" CR LF, and a
    ''' non-string item adds only a blank line.
    ''' </summary>
    Private Sub copySelected()
        Dim sb As New StringBuilder
        Dim obj As Object
        With CType(CurrentControl, System.Windows.Forms.ListBox)
            For Each obj In .SelectedItems
                If TypeOf obj Is String Then
                    sb = sb.Append(obj & ControlChars.NewLine)
                Else
                    sb = sb.Append(ControlChars.NewLine)
                End If
            Next
        End With
        ' The clipboard is cleared even when nothing is selected, so an empty selection leaves it
        ' empty rather than holding older content.
        Clipboard.Clear()
        If sb.Length > 0 Then Clipboard.SetText(sb.ToString)
    End Sub
End Class
