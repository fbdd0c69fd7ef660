Option Compare Text

Partial Module CommonControls
    Public Sub AlignForm(ByVal frm As System.Windows.Forms.Form, ByVal obj As Northwoods.Go.GoObject, ByVal vw As Northwoods.Go.GoView)
 
        Dim pt As Point
        pt = vw.PointToScreen(New Point(obj.Left, obj.Top))
        Dim tlb_height = 64 'approx
        Dim box_width = 32
        ' The object's top-left corner is in screen coordinates. If it lies off the primary
        ' screen, the form is just centred.
        If pt.X < 0 Or pt.X > Screen.PrimaryScreen.Bounds.Width Or pt.Y < 0 Or pt.Y > Screen.PrimaryScreen.Bounds.Height Then
            frm.StartPosition = FormStartPosition.CenterScreen
        Else
            frm.StartPosition = FormStartPosition.Manual
            ' A form on the right half goes to the left of the object, and on the left half to the
            ' right of it. The vertical position is centred on the object's top edge and then kept
            ' on screen.
            If pt.X > Screen.PrimaryScreen.Bounds.Width / 2 Then
                'object on right side of screen
                If pt.Y > Screen.PrimaryScreen.Bounds.Height / 2 And pt.X > frm.Width + box_width Then
                    'bottom-right and enough room on the left
                    If pt.Y - frm.Height / 2 + frm.Height > Screen.PrimaryScreen.Bounds.Height Then
                        ' The form would run past the bottom, so its bottom edge is held
                        ' tlb_height above the screen's bottom.
                        frm.Location = New Point(pt.X - frm.Width - box_width, Screen.PrimaryScreen.Bounds.Height - frm.Height - tlb_height)
                    Else
                        ' For example, a 1920x1080 screen, a 400x300 form and pt = (1500, 900) fit
                        ' below the bottom edge (750 + 300 <= 1080). That gives a location of
                        ' (1500 - 400 - 32, 900 - 150) = (1068, 750).
                        frm.Location = New Point(pt.X - frm.Width - box_width, pt.Y - frm.Height / 2)
                    End If
                ElseIf pt.Y < Screen.PrimaryScreen.Bounds.Height / 2 And pt.X > frm.Width + box_width Then
                    'top-right and enough room on the left
                    If pt.Y - frm.Height / 2 < 0 Then
                        ' The form would run past the top, so its top edge is placed tlb_height
                        ' below the screen's top.
                        frm.Location = New Point(pt.X - frm.Width - box_width, tlb_height)
                    Else
                        frm.Location = New Point(pt.X - frm.Width - box_width, pt.Y - frm.Height / 2)
                    End If
                Else
                    ' An object exactly on the horizontal midline, or without room beside it,
                    ' falls through to a centred form.
                    frm.StartPosition = FormStartPosition.CenterScreen
                End If

            Else
                'object on left side of screen
                If pt.Y > Screen.PrimaryScreen.Bounds.Height / 2 And (Screen.PrimaryScreen.Bounds.Width - pt.X > (frm.Width + 32) + box_width) Then
                    'bottom-left and enough room on the Right
                    If pt.Y - frm.Height / 2 + frm.Height > Screen.PrimaryScreen.Bounds.Height Then
                        frm.Location = New Point(pt.X + 32 + box_width, Screen.PrimaryScreen.Bounds.Height - frm.Height - tlb_height)
                    Else
                        frm.Location = New Point(pt.X + 32 + box_width, pt.Y - frm.Height / 2)
                    End If
                ElseIf pt.Y < Screen.PrimaryScreen.Bounds.Height / 2 And (Screen.PrimaryScreen.Bounds.Width - pt.X > (frm.Width + 32) + box_width) Then
                    'top-Left and enough room on the Right
                    If pt.Y - frm.Height / 2 < 0 Then
                        frm.Location = New Point(pt.X + 32 + box_width, tlb_height)
                    Else
                        frm.Location = New Point(pt.X + 32 + box_width, pt.Y - frm.Height / 2)
                    End If
                Else
                    frm.StartPosition = FormStartPosition.CenterScreen
                End If
            End If
        End If

    End Sub

    '************************************************************************************************
    'Called by      :  Various
    'Calls          :  None
    'Parameters     :  Control array base object reference
    'Returns        :  None
    '
    'Description    :  Clears the options in the passed control array.
    '
    'Modification history:
    '
    ' Date      Reason
    ' 04/10/96  Added header
    '************************************************************************************************
    Public Sub ClearOptions(ByRef opts As System.Windows.Forms.Control)

        ' Only direct children are visited. Radio buttons inside nested group boxes or panels are
        ' left as they are.
        For Each itm As Control In opts.Controls
            If TypeOf itm Is RadioButton Then
                ' Checked is set late-bound through Object, which needs Option Strict Off.
                CObj(itm).Checked = False
            End If
        Next

    End Sub

    '************************************************************************************************
    'Called by      :  Various
    'Calls          :  None
    'Parameters     :  Form reference
    '
    'Returns        :  None
    '
    'Description    :  Clears the radio button options on provided form
    '
    'Modification history:
    '
    ' Date        Reason
    ' 09/25/2002  Started and finished modifying
    '************************************************************************************************
    Public Sub ClearOptionsOnForm(ByRef SourceForm As System.Windows.Forms.Form)

        Dim counter As Integer

        For counter = 0 To SourceForm.Controls.Count - 1

            Err.Clear()

            ' Only the form's direct controls are checked, so radio buttons inside containers are
            ' not cleared.
            If TypeOf SourceForm.Controls.Item(counter) Is System.Windows.Forms.RadioButton Then
                CObj(SourceForm.Controls(counter)).Checked = False
            End If
        Next counter

        Err.Clear()

    End Sub

    '************************************************************************************************
    'Called by      :  Various
    'Calls          :  None
    'Parameters     :  TextBox reference, Flag to set
    '
    'Returns        :  None
    '
    'Description    :  Sets the provided text control's editing state.
    '
    'Modification history:
    '
    ' Date      Reason
    ' 02/05/98  Added ParameterText
    '************************************************************************************************
    Public Sub ChangeTextBoxEditing(ByVal Flag As Boolean, ByRef Text1 As System.Windows.Forms.TextBox)

        If Not Flag Then
            Text1.ReadOnly = True
        Else
            Text1.ReadOnly = False
        End If

    End Sub

    '************************************************************************************************
    'Called by      :  Various
    'Calls          :  None
    'Parameters     :  Grid reference
    '
    'Returns        :  None
    '
    'Description    :  Deletes the currently selected column in a grid
    '
    'Modification history:
    '
    ' Date      Reason
    ' 07/01/97  Started
    ' 07/10/97  Totally changed
    '************************************************************************************************
    Public Sub DeleteColumn(ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Col As Integer)

        With Grid1
            ' Moving the current column to the end first leaves the other columns in their order.
            ' Shrinking Cols by one then drops it.
            .set_ColPosition(.Col, .Cols - 1)
            .Cols = .Cols - 1
        End With

    End Sub

    '************************************************************************************************
    'Called by      :  Various
    'Calls          :  Nothing
    'Parameters     :  The listbox to check for highlighted items
    '
    'Returns        :  Zero if there is an item selected, -1 otherwise
    '
    'Description    :  Simply checks the selected index property of the listbox to determine whether
    '                  or not there are was an item selected in the listbox.
    '                  
    '
    'Modification history:
    '
    ' Date      Reason
    ' 09-11-98  Started
    '************************************************************************************************
    Public Function IsEmptyListBox(ByRef List1 As AFTListBox) As Integer

        ' In EXE_Mode errors are skipped, and the function returns -1 unless a selected item was
        ' found before the error.
        If EXE_Mode = True Then On Error Resume Next

        Dim counter As Integer

        ' Returns 0 when at least one item is selected and -1 otherwise, including for an empty
        ' list.
        IsEmptyListBox = -1

        With List1
            For counter = 0 To .Items.Count - 1 Step 1
                If .GetSelected(counter) = True Then
                    IsEmptyListBox = 0
                    Exit Function
                End If
            Next counter
        End With

    End Function

    '************************************************************************************************
    'Called by      :  Various
    'Calls          :  EnableGraph, EnableComboBox, EnableTextBox, EnableGrid
    'Parameters     :  Form reference to find controls, Source container reference,
    '                  ActionFlag to set, OPTIONAL flags to change all valid controls
    '                  only if they differ from current setting.
    '
    'Returns        :  None
    '
    'Description    :  Enables/disables all applicable controls in provided container.
    '                  The ChangeOnlyIfDifferent flag is really handy if you want to
    '                  enable all controls in a particular container using this sub.
    '                  Basically, if you set it, it only enables controls which
    '                  are not already enabled - thus preserving any difference from the
    '                  base state you set AND preventing unnecessary screen redraws
    '                  on controls which are already in the state you want to set.
    '                  (unnecessary painting of the screen=screen flashing, which irritates users)
    '                  As long as you do not change controls from this sub or the routines
    '                  it calls (you shouldn't anyway) then you should find that it
    '                  works beautifully with the change routine.
    'Notes          :  Changed to support grouping of radiobuttons - 6/20/2003
    '
    'Modification history:
    '
    ' Date      Reason
    '08/14/2003 Use As Group Containers to ID groups and radio buttons
    '07/01/2010 fixed the issue that when group hinding controls behind the checkbox control.
    '************************************************************************************************
    Public Sub EnableControlsInContainer(ByRef SourceForm As System.Windows.Forms.Form, ByRef SourceContainer As Object, ByVal ActionFlag As Boolean, Optional ByRef ChangeOnlyIfDifferent As Boolean = False, Optional ByRef ClearText As Boolean = True)

        Dim cntr As Integer
        If ChangeOnlyIfDifferent And (ActionFlag = SourceContainer.Enabled) Then GoTo ExitFunction

        For cntr = 0 To SourceContainer.Controls.Count - 1

            ' Every direct child gets Enabled set here first. The type-specific calls below then
            ' only adjust appearance, editing and contents.
            SourceContainer.Controls(cntr).Enabled = ActionFlag

            If TypeOf SourceContainer.Controls(cntr) Is CheckBox Then
                ' Check boxes are unchecked on both enable and disable, so their checked state is
                ' never kept across a call.
                SourceContainer.Controls(cntr).CheckState = CheckState.Unchecked

            ElseIf TypeOf SourceContainer.Controls(cntr) Is AFTComboBox Then
                EnableComboBox(CType(SourceContainer.Controls(cntr), AFTComboBox), ActionFlag, False)

            ElseIf TypeOf SourceContainer.Controls(cntr) Is System.Windows.Forms.TextBox Then
                EnableTextBox(CType(SourceContainer.Controls(cntr), System.Windows.Forms.TextBox), ActionFlag, False, ClearText)

            ElseIf TypeOf SourceContainer.Controls(cntr) Is GroupBox Then
                ' Group boxes and docking tabs are handled recursively, so their nested controls
                ' get the same treatment.
                EnableControlsInContainer(SourceForm, CType(SourceContainer.Controls(cntr), Object), ActionFlag, False, ClearText)

            ElseIf TypeOf SourceContainer.Controls(cntr) Is C1.Win.C1Command.C1DockingTab Then
                EnableControlsInContainer(SourceForm, CType(SourceContainer.Controls(cntr), Object), ActionFlag, False, ClearText)

            ElseIf TypeOf SourceContainer.Controls(cntr) Is C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Then
                EnableGrid(CType(SourceContainer.Controls(cntr), C1.Win.C1FlexGrid.Classic.C1FlexGridClassic), ActionFlag, ClearText)

            ElseIf TypeOf SourceContainer.Controls(cntr) Is C1.Win.C1Chart.C1Chart Then
                EnableGraph(CType(SourceContainer.Controls(cntr), C1.Win.C1Chart.C1Chart), ActionFlag)

            End If

        Next cntr

        ' The container is switched last so that the test at the top sees the state of the last
        ' full pass.
        SourceContainer.Enabled = ActionFlag
        Err.Clear()

ExitFunction:

    End Sub

    '************************************************************************************************
    'Called by      :  UTL
    'Calls          :  None
    'Parameters     :  Chart reference, Flag to set
    '
    'Returns        :  None
    '
    'Description    :  Sets the provided chart's enabled state and background color.
    '
    'Modification history:
    '
    ' Date        Reason
    ' 06/25/97    Started, Finished
    ' 10/22/2010  CQ12322: add Containers to SRM Rights Cannot be disabled
    '************************************************************************************************
    Public Sub EnableGraph(ByRef LocalGraph As C1.Win.C1Chart.C1Chart, ByRef State As Boolean)

        With LocalGraph

            If State = True Then
                ' Enabled charts take the user's preferred background colour, and disabled ones
                ' are shown light grey.
                .BackColor = GRAPHICS.GraphPreference.BackgroundColor
            Else
                .BackColor = System.Drawing.Color.LightGray
            End If

            .Enabled = State

        End With

    End Sub

    '************************************************************************************************
    'Called by      :  various
    'Calls          :  nothing
    'Parameters     :  Combobox to enable/disable, boolean flag, optional setenable flag
    '
    'Returns        :  none.
    '
    'Description    :  Enables/disables the combobox, all changes are local unless SetEnable True.
    '
    'Modification history:
    '
    ' Date        Reason
    ' 06/18/97    Started+Completed
    ' 10/22/2010  CQ12322: add Containers to SRM Rights Cannot be disabled
    '************************************************************************************************
    Public Sub EnableComboBox(ByRef Combo1 As AFTComboBox, ByRef State As Boolean, Optional ByRef SetEnable As Boolean = False)

        With Combo1
            If State = True Then
                .Enabled = State
                .BackColor = System.Drawing.SystemColors.Window
                .Cursor = Cursors.Default
            Else

                .BackColor = System.Drawing.SystemColors.Control
                .Cursor = Cursors.Arrow

                ' Without SetEnable, disabling only greys the combo and resets the cursor. Enabled
                ' is left as it was, so the caller decides whether input is really blocked.
                If SetEnable = True Then
                    .Enabled = State
                End If
            End If

        End With

    End Sub

    '************************************************************************************************
    'Called by      :  Various
    'Calls          :  ChangeTextBoxEditing
    'Parameters     :  TextBox reference, Flag to set.
    '
    'Returns        :  None
    '
    'Description    :  Sets the provided text control's enabled state.
    '
    'Modification history:
    '
    ' Date        Reason
    ' 06/18/97    Started+Finished
    ' 10/22/2010  CQ12322: add Containers to SRM Rights Cannot be disabled
    '************************************************************************************************
    Public Sub EnableTextBox(ByRef Text1 As System.Windows.Forms.TextBox, ByRef State As Boolean, Optional ByRef SetEnable As Boolean = False, Optional ByRef ClearText As Boolean = False)

        With Text1

            If State = True Then
                .Enabled = State
                .BackColor = System.Drawing.SystemColors.Window
                .Cursor = Cursors.IBeam
                If ClearText = True Then
                    .text = ""
                End If
            Else
                .BackColor = System.Drawing.SystemColors.Control
                .Cursor = Cursors.Arrow
                If SetEnable = True Then
                    .Enabled = State
                End If

                ' With ClearText the text is emptied in both states, not only when disabling.
                If ClearText = True Then
                    .text = ""
                End If
            End If

        End With

        ' ReadOnly is always set to the opposite of State. A box that stays Enabled after a
        ' disable call (SetEnable False) still rejects typing.
        Call ChangeTextBoxEditing(State, Text1)

    End Sub

    Public Function GetTreeViewNodeFromKey_DEAD(ByRef LocalTreeView As System.Windows.Forms.TreeView, ByRef LocalKey As String) As Integer

    End Function
    '************************************************************************************************
    'Called by      :  Various
    'Calls          :  Nothing
    'Parameters     :  Grid reference, optional row/column.
    '
    'Returns        :  None
    '
    'Description    :  If passed row/col values are cleared out and non-numeric strings replaced
    '                  with an empty string.  If no optional parameters are passed the entire
    '                  grid is cleared.
    '
    'Modification history:
    '
    ' Date      Reason
    ' 08/01/97  Started (needed to clear out non-numeric strings)
    ' 08/26/97  Finished
    ' 08/09/99  Added handling for out of range RowOnly and ColOnly values
    '************************************************************************************************
    Public Sub RemoveNonNumericInGrid(ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, Optional ByRef RowOnly As Integer = -1, Optional ByRef ColOnly As Integer = -1)

        Dim cntrr As Integer
        Dim cntrc As Integer
        Dim MinRow As Integer
        Dim MinCol As Integer
        Dim MaxRow As Integer
        Dim MaxCol As Integer

        With Grid1

            ' A negative or out-of-range RowOnly means all rows from 1 down, with row 0 skipped.
            ' For example, RowOnly = 7 on a 5-row grid cleans rows 1 to 4. A 1-row grid gives
            ' MinRow 1, MaxRow 0, so the loop does nothing.
            If RowOnly < 0 Or RowOnly > (.Rows - 1) Then
                MinRow = 1
                MaxRow = .Rows - 1
            Else
                MinRow = RowOnly
                MaxRow = RowOnly
            End If

            If ColOnly < 0 Or ColOnly > (.Cols - 1) Then
                MinCol = 1
                MaxCol = .Cols - 1
            Else
                MinCol = ColOnly
                MaxCol = ColOnly
            End If

            For cntrr = MinRow To MaxRow
                For cntrc = MinCol To MaxCol

                    ' IsNumeric follows the current culture, so decimal and group separators
                    ' depend on the user's settings.
                    If Not IsNumeric(.get_TextMatrix(cntrr, cntrc)) Then .set_TextMatrix(cntrr, cntrc, "")

                    ' Line feeds and carriage returns are stripped after the numeric test, from
                    ' whatever text is left.
                    .set_TextMatrix(cntrr, cntrc, CommonStrings.StripCharacter(.get_TextMatrix(cntrr, cntrc), Chr(10)))
                    .set_TextMatrix(cntrr, cntrc, CommonStrings.StripCharacter(.get_TextMatrix(cntrr, cntrc), Chr(13)))

                Next cntrc
            Next cntrr

        End With

    End Sub

    Public Sub StoreListSelections(ByRef List1 As AFTCheckedListBox, ByRef NumSelectedObjectsLocal As Integer, ByRef SelectedObjectsLocal() As Boolean)

        Dim counter As Integer

        With List1
            If .Items.Count = 0 Then
                NumSelectedObjectsLocal = 0
                ' An empty list stores a count of 0 and no array. CheckListSelectionChanged then
                ' returns False without reading it while the selection count is also 0.
                SelectedObjectsLocal = Nothing
            Else
                NumSelectedObjectsLocal = List1.SelectedIndices.Count
                ' Entries are only filled when something is selected. Otherwise the array stays
                ' all False from the ReDim.
                ReDim SelectedObjectsLocal(.items.count - 1)

                If NumSelectedObjectsLocal > 0 Then
                    For counter = 0 To .items.count - 1
                        SelectedObjectsLocal(counter) = (.getselected(counter))
                    Next counter
                End If
            End If
        End With

    End Sub

    '************************************************************************************************
    'Called by      :  Various
    'Calls          :  None
    'Parameters     :  ListBox.
    '
    'Returns        :  None
    '
    'Description    :  Determines if a blank line is needed at the end of a listbox of strings
    '                  and adds it as necessary.
    '
    'Added to Reduce Code Duplication
    'Modification history:
    '
    ' Date      Reason
    ' 09/01/99  Created to reduce duplicate code.
    '************************************************************************************************
    Public Sub AddBlankLineIfNeeded(ByRef LocalList As System.Windows.Forms.ListBox)

        With LocalList
            ' The added line is a single space, which trims to length 0, so a second call does not
            ' add another. An empty list gets nothing.
            If .Items.Count > 0 AndAlso (Trim(CStr(.Items(.Items.Count - 1))).Length > 0) Then .Items.Add(" ")
        End With

    End Sub

    Public Sub StoreGridSelections(ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Column As Integer, ByRef NumSelectedObjectsLocal As Integer, ByRef SelectedObjectsLocal() As Boolean, Optional ByRef IgnoreTopRow As Boolean = True)

        Dim counter As Integer

        With Grid1

            ' A grid with no rows, or only the top row when it is ignored, stores a count of 0 and
            ' no array.
            If .Rows = 0 Or (.Rows = 1 And IgnoreTopRow = True) Then
                NumSelectedObjectsLocal = 0
                SelectedObjectsLocal = Nothing
            Else
                NumSelectedObjectsLocal = NumberOfSelectedItemsInGrid(Grid1, Column)
                ' The array has one entry per grid row, with row 0 included even when it is
                ' ignored, so row numbers index it directly. Entries that are not set stay False
                ' from the ReDim.
                ReDim SelectedObjectsLocal(.Rows - 1)

                If NumSelectedObjectsLocal > 0 Then
                    For counter = 0 To .Rows - 1
                        If (counter = 0 And IgnoreTopRow = True) Then
                            SelectedObjectsLocal(counter) = False
                        ElseIf (.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, counter, Column) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked) Then
                            SelectedObjectsLocal(counter) = True
                        End If

                    Next counter
                End If
            End If

        End With

    End Sub

    Public Function CheckListSelectionChanged(ByRef List1 As AFTCheckedListBox, ByRef NumSelectedObjectsLocal As Integer, ByRef SelectedObjectsLocal() As Boolean) As Boolean

        Dim counter As Integer

        Dim ReturnValue As Boolean
        ReturnValue = False

        ' Any difference in selection count counts as a change without comparing items.
        If NumSelectedObjectsLocal <> List1.SelectedIndices.Count Then
            'See If What Is Selected Has Changed
            ReturnValue = True
        ElseIf NumSelectedObjectsLocal = 0 Then
            ' With nothing selected before and now, the stored array is not read, so it may be
            ' Nothing here.
            ReturnValue = False
        Else
            With List1
                For counter = 0 To .Items.Count - 1

                    ' SelectedObjectsLocal must hold one entry per current item. This is reached
                    ' only when the stored and current counts match and are above zero.
                    If SelectedObjectsLocal(counter) <> .GetSelected(counter) Then
                        ReturnValue = True
                        Exit For
                    End If

                Next counter
            End With
        End If

        Return (ReturnValue)

    End Function

    Public Function CheckGridSelectionChanged(ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Column As Integer, ByRef NumSelectedObjectsLocal As Integer, ByRef SelectedObjectsLocal() As Boolean, Optional ByRef IgnoreTopRow As Boolean = True) As Boolean

        Dim counter As Integer

        Dim ReturnValue As Boolean
        ReturnValue = False

        If NumSelectedObjectsLocal <> NumberOfSelectedItemsInGrid(Grid1, Column) Then
            'See if what is selected has changed
            ReturnValue = True
        ElseIf NumSelectedObjectsLocal = 0 Then
            ReturnValue = False
        Else
            With Grid1
                For counter = 0 To .Rows - 1

                    If (IgnoreTopRow = True And counter = 0) Then
                        'Skip
                    ElseIf (SelectedObjectsLocal(counter) <> (.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, counter, Column) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked)) Then
                        ReturnValue = True
                        Exit For
                    End If

                Next counter
            End With
        End If

        Return (ReturnValue)

    End Function

    Public Sub ClearGridCheckBoxSelections(ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Column As Integer)

        If EXE_Mode = True Then On Error Resume Next

        Dim counter As Integer

        With Grid1
            ' Starts at row 1, so the top row's check box is never cleared.
            For counter = 1 To .Rows - 1
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, counter, Column) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexUnchecked
            Next counter
        End With

    End Sub
End Module
