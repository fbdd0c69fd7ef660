Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' The plain property window the pipe and junction windows build on: a table of labelled
''' entries, each with its units where the object keeps units, the notes, and OK and Cancel. A
''' window fills its entries from a copy of its object and writes them back on OK only, so Cancel
''' leaves the object as it was.
''' </summary>
Friend Class SpecForm

    Public Cancelled As Boolean
    Public JumpToJctIndex As Integer
    Public JumpToPipeIndex As Integer
    Private mvarFormUsage As GlobalMod.specwinUsageEnum

    ' One entry of the table: its edit control, its units list (Nothing without units), the value
    ' an empty box stands for, and for a choice the value of each item.
    Private Class Entry
        Public Edit As Control
        Public UnitsCombo As AFTComboBox
        Public Unset As Single
        Public Values() As Integer
        Public Numeric As Boolean
        ' Lists of numbers kept in this entry's units (see FollowUnits).
        Public Also As New List(Of Control)
    End Class
    Private Entries As New Dictionary(Of String, Entry)

    Public Property FormUsage() As GlobalMod.specwinUsageEnum
        Get
            FormUsage = mvarFormUsage
        End Get
        Set(ByVal Value As GlobalMod.specwinUsageEnum)
            mvarFormUsage = Value
        End Set
    End Property

    ' Writes the entries into the object; False keeps the window open.
    Protected Overridable Function SaveData() As Boolean
        SaveData = True
    End Function

    Protected Sub ClearEntries()
        TBL_Data.Controls.Clear()
        TBL_Data.RowStyles.Clear()
        TBL_Data.RowCount = 0
        Entries.Clear()
    End Sub

    Protected Sub AddEntry(ByVal Caption As String, ByVal Edit As Control, Optional ByVal UnitsCombo As AFTComboBox = Nothing)
        Dim Row As Integer = TBL_Data.RowCount
        TBL_Data.RowCount = Row + 1
        TBL_Data.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        TBL_Data.Controls.Add(New Label With {.Text = Caption, .AutoSize = True, .Anchor = AnchorStyles.Left}, 0, Row)
        Edit.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        TBL_Data.Controls.Add(Edit, 1, Row)
        ' A units list is bound: it takes the window's binding context now, or showing the window
        ' would set it back to its first units.
        If UnitsCombo IsNot Nothing Then UnitsCombo.Anchor = AnchorStyles.Left : UnitsCombo.BindingContext = BindingContext : TBL_Data.Controls.Add(UnitsCombo, 2, Row)
        If Not Entries.ContainsKey(Caption) Then Entries(Caption) = New Entry With {.Edit = Edit, .UnitsCombo = UnitsCombo}
    End Sub

    ''' <summary>
    ''' A number, with a list of units of UnitType when UnitType is 0 or more. The box stays empty
    ''' while the value is unspecified: its units are not set, or it equals Unset.
    ''' </summary>
    Protected Sub AddValue(ByVal Caption As String, ByVal Value As Single, Optional ByVal Units As String = Nothing, _
                           Optional ByVal UnitType As Integer = -1, Optional ByVal Unset As Single = Single.NaN)
        Dim E As New Entry With {.Edit = New TextBox, .Unset = Unset, .Numeric = True}
        If UnitType >= 0 Then
            E.UnitsCombo = New AFTComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
            LoadUnitsInCombo(E.UnitsCombo, UnitType)
        End If
        Entries(Caption) = E
        AddEntry(Caption, E.Edit, E.UnitsCombo)
        If E.UnitsCombo IsNot Nothing Then
            If Not Change_ComboBox_ListIndex(E.UnitsCombo, Units) Then SelectPreferredUnits(E.UnitsCombo, UnitType)
            If UnitsExist(Units) Then E.Edit.Text = ToSTR(Value)
            ConvertWithUnits(Caption)
        ElseIf Value <> Unset Then
            E.Edit.Text = ToSTR(Value)
        End If
    End Sub

    ' A units change converts the numbers shown, one or a list separated by commas, and those of
    ' the lists that follow its units (the units list's Tag holds the units they are in), as the
    ' program's own windows do; units of another kind leave them as they are.
    Private Sub ConvertEntry(ByVal E As Entry)
        With E.UnitsCombo
            If UnitsExist(.Tag) AndAlso UnitsExist(.Text) AndAlso _
               GetUnitFamilyIndexFromUnitName(.Tag) = GetUnitFamilyIndexFromUnitName(.Text) Then
                For Each Edit As Control In E.Also.Prepend(E.Edit)
                    Edit.Text = String.Join(", ", Split(Edit.Text, ",").Select(Function(N) If(IsNumeric(N), ToSTR(CSng(ConvertValue(0, CDbl(N), .Tag, .Text))), Trim(N))))
                Next
            End If
            .Tag = .Text
        End With
    End Sub

    ' The numbers of entry Caption are converted when its units change.
    Protected Sub ConvertWithUnits(ByVal Caption As String)
        Dim E As Entry = Entries(Caption)
        E.UnitsCombo.Tag = E.UnitsCombo.Text
        AddHandler E.UnitsCombo.SelectedIndexChanged, Sub() ConvertEntry(E)
    End Sub

    ' The numbers of entry Caption are kept in the units of entry UnitsCaption and converted with its own.
    Protected Sub FollowUnits(ByVal Caption As String, ByVal UnitsCaption As String)
        Entries(UnitsCaption).Also.Add(Entries(Caption).Edit)
    End Sub

    ' A list of choices; Values gives each item's value (0, 1, 2 … when left out). Returns the
    ' list, so a window can follow its changes.
    Protected Function AddChoice(ByVal Caption As String, ByVal Items() As String, ByVal Current As Integer, Optional ByVal Values() As Integer = Nothing) As ComboBox
        Dim C As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
        Dim E As New Entry With {.Edit = C, .Unset = Current}
        E.Values = If(Values, Enumerable.Range(0, Items.Length).ToArray)
        C.Items.AddRange(Items)
        C.SelectedIndex = Array.IndexOf(E.Values, Current)
        Entries(Caption) = E
        AddEntry(Caption, C)
        AddChoice = C
    End Function

    ' Refills the units list of an entry with the units of UnitType, keeping the units shown when
    ' they are among them.
    Protected Sub SetEntryUnitType(ByVal Caption As String, ByVal UnitType As Integer)
        Dim Combo As AFTComboBox = Entries(Caption).UnitsCombo
        Dim Shown As String = Combo.Text
        LoadUnitsInCombo(Combo, UnitType)
        If Not Change_ComboBox_ListIndex(Combo, Shown) Then SelectPreferredUnits(Combo, UnitType)
    End Sub

    ' Shows the preferred units of UnitType, else the first units of the list.
    Protected Sub SelectPreferredUnits(ByVal Combo As AFTComboBox, ByVal UnitType As Integer)
        If Change_ComboBox_ListIndex(Combo, COMPDATA.ParameterData.PreferredUnits(UnitType)) Then Exit Sub
        If Combo.Items.Count > 0 Then Combo.SelectedIndex = 0
    End Sub

    Protected Sub AddCheck(ByVal Caption As String, ByVal Checked As Boolean)
        AddEntry(Caption, New CheckBox With {.Checked = Checked})
    End Sub

    Protected Sub AddText(ByVal Caption As String, ByVal Text As String, Optional ByVal ReadOnlyText As Boolean = False)
        AddEntry(Caption, New TextBox With {.Text = Text, .ReadOnly = ReadOnlyText})
    End Sub

    Protected Function EntryEdit(ByVal Caption As String) As Control
        EntryEdit = Entries(Caption).Edit
    End Function

    Protected Function EntryUnitsCombo(ByVal Caption As String) As AFTComboBox
        EntryUnitsCombo = Entries(Caption).UnitsCombo
    End Function

    Protected Function EntryEmpty(ByVal Caption As String) As Boolean
        EntryEmpty = Len(Trim(Entries(Caption).Edit.Text)) = 0
    End Function

    ' The number entered; an empty box gives the value that stands for unspecified (0 if none).
    Protected Function EntryValue(ByVal Caption As String) As Single
        Dim E As Entry = Entries(Caption)
        If EntryEmpty(Caption) Then
            If Single.IsNaN(E.Unset) Then EntryValue = 0 Else EntryValue = E.Unset
        Else
            EntryValue = CSng(E.Edit.Text)
        End If
    End Function

    ' The units chosen, or "None" while the box is empty.
    Protected Function EntryUnits(ByVal Caption As String) As String
        Dim E As Entry = Entries(Caption)
        If EntryEmpty(Caption) Or E.UnitsCombo Is Nothing Then EntryUnits = "None" Else EntryUnits = E.UnitsCombo.Text
    End Function

    Protected Function EntryChoice(ByVal Caption As String) As Integer
        Dim E As Entry = Entries(Caption)
        Dim C As ComboBox = E.Edit
        If C.SelectedIndex < 0 Then EntryChoice = CInt(E.Unset) Else EntryChoice = E.Values(C.SelectedIndex)
    End Function

    Protected Function EntryChecked(ByVal Caption As String) As Boolean
        EntryChecked = CType(Entries(Caption).Edit, CheckBox).Checked
    End Function

    Protected Function EntryText(ByVal Caption As String) As String
        EntryText = Trim(Entries(Caption).Edit.Text)
    End Function

    ' Every number box must hold a number, and a number with units needs its units.
    Private Function CheckEntries() As Boolean
        Dim Pair As KeyValuePair(Of String, Entry)
        For Each Pair In Entries
            With Pair.Value
                If .Numeric AndAlso Not EntryEmpty(Pair.Key) Then
                    If Not IsNumeric(.Edit.Text) Then
                        MsgBox(Pair.Key & " must be a number.", MsgBoxStyle.Exclamation, AFTAppName)
                        .Edit.Focus()
                        Return False
                    End If
                    If .UnitsCombo IsNot Nothing AndAlso Not UnitsExist(.UnitsCombo.Text) Then
                        MsgBox("Select the units of " & Pair.Key & ".", MsgBoxStyle.Exclamation, AFTAppName)
                        Return False
                    End If
                End If
            End With
        Next Pair
        CheckEntries = True
    End Function

    Protected Sub SetupReadOnly()
        BTN_OK.Visible = False
        BTN_Cancel.Text = "Close"
        TBL_Data.Enabled = False
        TXT_Notes.ReadOnly = True
        LBL_ReadOnly.Visible = True
    End Sub

    Private Sub BTN_OK_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_OK.Click
        If Not CheckEntries() Then Exit Sub
        If Not SaveData() Then Exit Sub
        Cancelled = False
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BTN_Cancel_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles BTN_Cancel.Click
        Cancelled = True
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ' Closing the window any other way than OK counts as Cancel.
    Private Sub SpecForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If DialogResult <> System.Windows.Forms.DialogResult.OK Then Cancelled = True
    End Sub

End Class
