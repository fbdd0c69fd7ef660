Option Compare Text
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid.Classic

Imports System.Runtime.InteropServices
Imports DevExpress.XtraEditors

Partial Module CommonControls
    Public Function NumberOfSelectedItemsInGrid(ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Column As Integer) As Integer
        ' With EXE_Mode set, an error on one row is skipped and counting goes on; otherwise the
        ' error reaches the caller. Row 0 is never counted, and only flexChecked counts.
        If EXE_Mode Then On Error Resume Next
        NumberOfSelectedItemsInGrid = 0
        With Grid1
            For i As Integer = 1 To .Rows - 1
                If .Cell(CellPropertySettings.flexcpChecked, i, Column) = CellCheckedSettings.flexChecked Then
                    NumberOfSelectedItemsInGrid = NumberOfSelectedItemsInGrid + 1
                End If
            Next
        End With
    End Function
    Public Sub EnableGrid(ByRef LocalGrid As C1FlexGridClassic, ByRef State As Boolean, Optional ByRef ClearText As Boolean = False)
        With LocalGrid
            If State Then
                .BackColor = System.Drawing.SystemColors.Window
                .TextStyle = TextStyleSettings.flexTextFlat
            Else
                .BackColor = System.Drawing.SystemColors.Control
                .TextStyle = TextStyleSettings.flexTextInsetLight
                'clear grid
                If .Rows > 1 Then
                    If ClearText Then
                        ' Only scrollable cells lose their text; fixed rows and columns keep
                        ' theirs. This happens only when disabling a grid with more than one row.
                        .Clear(ClearWhereSettings.flexClearScrollable, ClearWhatSettings.flexClearText)
                    End If
                End If
            End If
            .Enabled = State
        End With
    End Sub
    Public Sub EnableOptions(ByRef opts As Control, ByRef State As Boolean)
        Dim ctl As Control
        ' Only direct children are checked, so radio buttons inside a nested panel or group box
        ' keep their state.
        For Each ctl In opts.Controls
            If TypeOf ctl Is RadioButton Then
                ctl.Enabled = State
            End If
        Next ctl
    End Sub
    Public Sub TransferTreeViewToListBox(ByRef LocalTVW As System.Windows.Forms.TreeView, ByRef LocalListBox As AFTListBox)
        Dim i As Integer
        Dim ListLevel As Integer
        Dim localTreeNode As System.Windows.Forms.TreeNode

        ' With EXE_Mode set, an error while adding items is skipped, so BindEnd still runs after
        ' BindStart.
        If EXE_Mode Then On Error Resume Next
        LocalListBox.BindStart()
        For i = 0 To LocalTVW.Nodes.Count - 1
            ListLevel = 0
            localTreeNode = LocalTVW.Nodes(i)
            If localTreeNode.Parent Is Nothing Then
                ' Each top-level node text is added with value -1, then its branch from FillBranch
                ' starting at level 0.
                LocalListBox.AFTListAdd(LocalTVW.Nodes(i).Text, -1)
                FillBranch(localTreeNode, LocalListBox, ListLevel)
            End If
        Next i
        LocalListBox.BindEnd()
    End Sub
    Public Sub CollapseEntireGrid(ByRef ActiveGrid As C1FlexGridClassic)
        Dim Row As Integer

        If EXE_Mode Then On Error Resume Next
        With ActiveGrid
            For Row = 0 To .Nodes.Length - 1
                .Nodes(Row).Collapsed = True
            Next Row
        End With
    End Sub
    Public Sub ExpandGridNode(ByRef ActionType As Integer, ByRef ActiveGrid As C1FlexGridClassic, ByRef NodeRow As Integer)
        Dim Row As Integer
        Dim NodeLevel As Integer
        If EXE_Mode Then On Error Resume Next
        'collapse selected node
        With ActiveGrid
            NodeLevel = .RowOutlineLevel(NodeRow)
            'collapse all node rows (expand/collapse entire tree)
            If NodeRow < .Rows - 1 Then
                For Row = NodeRow + 1 To .Rows - 1
                    If .RowOutlineLevel(Row) > NodeLevel Then
                        ' ActionType 0 expands and any other value collapses. The loop does not
                        ' stop at the node's next sibling, so every later row deeper than
                        ' NodeLevel is changed.
                        .IsCollapsed(Row) = (ActionType <> 0)
                    End If
                Next Row
            End If
            ' Row 0 is left out of the clearing, and NodeRow is the only row selected afterwards.
            For Row = 1 To .Rows - 1
                'clear any row selection
                .IsSelected(Row) = False
            Next Row
            .IsSelected(NodeRow) = True
        End With
    End Sub
    Public Sub ExpandEntireGrid(ByRef ActiveGrid As C1FlexGridClassic)
        Dim Row As Integer

        If EXE_Mode Then On Error Resume Next
        With ActiveGrid
            For Row = 1 To .Rows - 1
                ' Rows with a negative outline level keep their collapsed and selected state.
                If .RowOutlineLevel(Row) >= 0 Then
                    .IsCollapsed(Row) = False
                    .IsSelected(Row) = False
                End If
            Next Row
        End With
    End Sub
    Public Sub ExpandEntireTree(ByRef ActionType As Boolean, ByRef ActiveTreeView As System.Windows.Forms.TreeView)
        If ActionType Then
            ActiveTreeView.ExpandAll()
        Else
            ActiveTreeView.CollapseAll()
        End If
    End Sub
    Public Function FormWasCancelled(ByRef AForm As System.Windows.Forms.Form) As Boolean
        '---------------------------------------------------------------------------------------------
        'Description: Checks returned value of AForm to determine if it was canceled.
        'Arguments: AForm is the form to check for a canceling.
        'Returns: True if canceled, false otherwise.
        '---------------------------------------------------------------------------------------------

        If AForm.DialogResult = Windows.Forms.DialogResult.OK Then
            FormWasCancelled = False
        Else
            FormWasCancelled = True
        End If
    End Function
    Public Sub SetCheckBox(ByRef LocalCheckBox As CheckBox, ByRef LocalValue As Boolean)
        If LocalValue Then
            LocalCheckBox.CheckState = CheckState.Checked
        Else
            LocalCheckBox.CheckState = CheckState.Unchecked
        End If
    End Sub
    Public Sub ExpandTreeView(ByRef ActionType As Boolean, ByRef ActiveTreeView As System.Windows.Forms.TreeView)
        '---------------------------------------------------------------------------------------------
        'Description: Expands a treeview based on the level of a selected node.
        'Arguments: ActionType, True for expanding tree, False for collapsing tree
        '           ActiveTreeView, treeview to change whose SelectedNode property is used
        '---------------------------------------------------------------------------------------------
        Dim localTreeNode As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode
        If EXE_Mode Then On Error Resume Next

        'if treeview has selected node, expand from that node.
        If ActiveTreeView.SelectedNode IsNot Nothing Then
            localTreeNode = ActiveTreeView.SelectedNode
            ExpTreeViewRecursive(ActionType, localTreeNode)
        End If
    End Sub
    Public Sub ExpandTreeViewAtNode(ByRef ActionType As Boolean, ByRef ActiveTreeView As System.Windows.Forms.TreeView, _
     ByVal StartNode As TreeNode)
        Dim localTreeNode As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode
        If EXE_Mode Then On Error Resume Next
        If ActiveTreeView IsNot Nothing Then
            If StartNode IsNot Nothing Then
                localTreeNode = StartNode
                ' Climbs to the highest collapsed ancestor below the nearest expanded one, or to
                ' the root. If root A is expanded and C sits under collapsed B, the walk starts
                ' from B.
                While localTreeNode.Parent IsNot Nothing
                    If localTreeNode.Parent.IsExpanded Then
                        Exit While
                    Else
                        localTreeNode = localTreeNode.Parent
                    End If
                End While
                ExpTreeViewRecursive(ActionType, localTreeNode)
            End If
        End If
    End Sub
    Private Sub ExpTreeViewRecursive(ByRef ActionType As Boolean, ByRef localTreeNode As System.Windows.Forms.TreeNode)
        Dim oneVarTreeNode As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode
        If EXE_Mode Then On Error Resume Next
        If localTreeNode IsNot Nothing Then
            With localTreeNode
                ' Children are handled before this node, so its whole subtree is set before the
                ' node itself opens or closes.
                If .Nodes.Count > 0 Then
                    'expand first node
                    oneVarTreeNode = .FirstNode
                    ExpTreeViewRecursive(ActionType, oneVarTreeNode)
                    'expand children of last node of immediate children
                    For Each oneVarTreeNode In localTreeNode.Nodes
                        ' Later children are reached through NextNode up to LastNode, so every
                        ' child subtree is visited.
                        While oneVarTreeNode.Index <> .LastNode.Index
                            oneVarTreeNode = oneVarTreeNode.NextNode
                            ExpTreeViewRecursive(ActionType, oneVarTreeNode)
                        End While
                    Next
                End If
                'expand or collapse this node
                If ActionType Then
                    .Expand()
                Else
                    .Collapse()
                End If
            End With
        End If
    End Sub
    Public Function NumLinesInLabel(ByRef AForm As System.Windows.Forms.Form, ByRef Label1 As Label) As Integer
        Const MaxLines As Integer = 20
        Dim Length As Integer
        Dim RemSentence As String


        RemSentence = Label1.Text
    End Function
    Public Sub SizeGridGeneric(ByRef grd As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, Optional ByRef ExtraColPadding As Integer = 10, Optional ByRef ExtraRowPadding As Integer = 0, Optional ByRef ColOnly As Boolean = False, Optional ByRef RowOnly As Boolean = False)
        With grd
            ' RowOnly skips columns and ColOnly skips rows; with both True nothing is sized.
            If Not RowOnly Then
                .AutoSizeCols(0, 0, .Rows - 1, .Cols - 1, ExtraColPadding, 0)
            End If
            If Not ColOnly Then
                .AutoSizeRows(0, 0, .Rows - 1, .Cols - 1, ExtraRowPadding, 0)
            End If
        End With
    End Sub
    Public Sub SizeGridGenericTopBottomRowsOnly(ByRef Grid1 As C1FlexGridClassic, Optional ByRef ExtraColPadding As Integer = 10, Optional ByRef ExtraRowPadding As Integer = 0)
        Dim Col As Integer, OldW As Integer, MaxRow As Integer
        Dim FrozenLastRow As Integer
        With Grid1
            If .Rows > 0 Then
                ' FrozenRows serves as the last row index, so rows 0 through FrozenRows are sized
                ' together; with 1 frozen row that means rows 0 and 1.
                MaxRow = .FrozenRows
                'this code "smooths" out a really wide value in the last row by
                'first sizing the last row value, and then resizing the
                'frozen columns; the frozen column width is then compared to
                'the last row's column width and if it's larger we must resize
                'the last row value again.
                For Col = 0 To .Cols - 1
                    If .TextMatrix(.Rows - 1, Col).Length > 0 Then
                        .AutoSizeCols(.Rows - 1, Col, .Rows - 1, Col, ExtraColPadding, 0)
                        ' The width fitted to the last row is kept so that sizing the top rows
                        ' cannot leave that row too narrow. If the top rows fit in 80 but the last
                        ' row needs 120, the last row is sized again.
                        OldW = .ColWidth(Col)
                        .AutoSizeCols(0, Col, MaxRow, Col, ExtraColPadding, 0)
                        If OldW > .ColWidth(Col) Then
                            .AutoSizeCols(.Rows - 1, Col, .Rows - 1, Col, ExtraColPadding, 0)
                        End If
                    Else
                        .AutoSizeCols(0, Col, MaxRow, Col, ExtraColPadding, 0)
                    End If
                Next
                ' Only row 0 has its height fitted.
                .AutoSizeRows(0, 0, 0, 0, ExtraRowPadding, 0)
            End If
        End With
    End Sub

    Public Sub SetGridMaxRows(ByRef Grid1 As C1FlexGridClassic, Optional ByRef NumHeaderRows As Integer = 1)
        'this routine is for increasing the row count only; the row count
        'is only allowed to increase and never decrease.
        With Grid1
            ' A non-positive preference sets exactly 50 data rows plus headers, whatever the
            ' current count.
            If COMPDATA.GeneralPref.MaxDataPointsInTables <= 0 Then
                .Rows = 50 + NumHeaderRows
                Exit Sub
            End If
            ' Otherwise rows only grow. With a preference of 100 and 1 header, a grid below 101
            ' rows becomes 101 and a larger one keeps its count.
            If .Rows > COMPDATA.GeneralPref.MaxDataPointsInTables + NumHeaderRows Then
            Else
                .Rows = COMPDATA.GeneralPref.MaxDataPointsInTables + NumHeaderRows
            End If
        End With
    End Sub
    Public Sub ResetMaxGridRowsOnDataLoad(ByRef Grid1 As C1FlexGridClassic, ByVal NumDataPoints As Integer, Optional ByRef NumHeaderRows As Integer = 1)
        '  this is for use when a data load increases the number or data points past its current capacity
        '  the grid seems to give itself a small cushion on the number of allowed rows; therefore, you
        '  should resize its max row count by the precise number of points needed + header rows in order
        '  to populate the points without obnoxious "out of range" messages.
        Dim OldRowCount As Integer
        Dim RetVal As Integer
        Dim i As Integer
        Dim MaxRow As Integer
        Dim ErrR As String
        With Grid1
            OldRowCount = .Rows
            MaxRow = NumDataPoints + NumHeaderRows
            ' Rows only grow here. When the grid already holds the points plus headers, nothing
            ' changes, including numbering and sizing.
            If OldRowCount >= MaxRow Then
            Else
                .Rows = MaxRow
                ' Numbering continues from the value in column 0 of the last existing row. With 51
                ' rows, 1 header and 60 points, rows 51 to 60 get that value plus 1 through plus
                ' 10.
                RetVal = CInteger(Grid1.TextMatrix(OldRowCount - 1, 0))
                For i = OldRowCount + 1 To MaxRow
                    RetVal = RetVal + 1
                    Grid1.TextMatrix(i - 1, 0) = RetVal.ToString
                Next
                SizeGridGenericTopBottomRowsOnly(Grid1)
            End If
        End With
    End Sub
    Public Function FirstSelectedItemInList(ByRef List1 As CodeBase.AFTListBox) As Integer
        'Returns the first selected item index; if nothing is selected then
        '   -1 is returned; this is to be compatible with a list box's RetVal
        '   if nothing is selected

        'this function is mainly for use with lists capable of multiselect
        'such as a checklistbox or one with multiselect capability enabled
        Dim i As Integer
        FirstSelectedItemInList = -1
        With List1
            ' The scan stops at the first hit, so with several items selected the lowest index is
            ' returned.
            For i = 0 To .Items.Count - 1
                If .GetSelected(i) Then
                    FirstSelectedItemInList = i
                    Exit For
                End If
            Next i
        End With
    End Function
    Public Function FirstSelectedItemInList(ByRef List1 As CodeBase.AFTCheckedListBox) As Integer
        'Returns the first selected item index; if nothing is selected then
        '   -1 is returned; this is to be compatible with a list box's RetVal
        '   if nothing is selected

        'this function is mainly for use with lists capable of multiselect
        'such as a checklistbox or one with multiselect capability enabled
        Dim i As Integer
        FirstSelectedItemInList = -1
        With List1
            ' The scan stops at the first hit, so with several items selected the lowest index is
            ' returned.
            For i = 0 To .Items.Count - 1
                If .GetSelected(i) Then
                    FirstSelectedItemInList = i
                    Exit For
                End If
            Next i
        End With
    End Function
    Public Function Change_ComboBox_ListIndex(ByRef Combo As CodeBase.AFTComboBox, ByVal ComboBox_Text As String, Optional ByRef PartialMatch As Boolean = False, Optional ByRef ResetIndex As Boolean = False, Optional ByRef STDPartialMatch As Boolean = False) As Boolean
        Dim OldListIndex, NewListIndex As Integer

        OldListIndex = Combo.SelectedIndex
        If ResetIndex Then
            ' With ResetIndex set and no match, the selection stays at -1 rather than returning to
            ' its earlier value.
            Combo.SelectedIndex = -1
        End If
        NewListIndex = Find_ComboBox_ListIndex(Combo, ComboBox_Text, PartialMatch, STDPartialMatch)
        If NewListIndex >= 0 Then
            Combo.SelectedIndex = NewListIndex
            Change_ComboBox_ListIndex = True
        Else
            'if match is not found then no changes are made
            Change_ComboBox_ListIndex = False
        End If
    End Function
    Public Function Change_ListBox_ListIndex(ByRef List1 As CodeBase.AFTListBox, ByVal ListBox_Text As String, Optional ByRef PartialMatch As Boolean = False, Optional ByRef ResetIndex As Boolean = False, Optional ByRef STDPartialMatch As Boolean = False) As Boolean
        Dim OldListIndex, NewListIndex As Integer

        OldListIndex = List1.SelectedIndex
        If ResetIndex Then
            ' With ResetIndex set and no match, the selection stays at -1 rather than returning to
            ' its earlier value.
            List1.SelectedIndex = -1
        End If
        NewListIndex = Find_ListBox_ListIndex(List1, ListBox_Text, PartialMatch, STDPartialMatch)
        If NewListIndex >= 0 Then
            List1.SelectedIndex = NewListIndex
            Change_ListBox_ListIndex = True
        Else
            'if match is not found then no changes are made
            Change_ListBox_ListIndex = False
        End If
    End Function
    Public Function Find_ComboBox_ItemData_ListIndex_DEAD(ByRef LocalCombo As AFTComboBox, ByVal ListItemData As Integer) As Integer
    End Function

    Public Function Find_ListBox_ListIndex(ByRef List1 As CodeBase.AFTListBox, ByVal ListBox_Text As String, Optional ByRef PartialMatch As Boolean = False, Optional ByRef STDPartialMatch As Boolean = False) As Integer
        'Returns the list index in a listbox of specified text; this function
        '   trims leading/trailing spaces; returns -1 if no match is found
        'Uses AFTListBox instead of built-in listbox

        Dim i As Integer
        If EXE_Mode Then On Error Resume Next

        Const stdSpaceKey = "STD"
        Const stdXSSpaceKey = "XS"
        Const stdXXSSpaceKey = "XXS"

        ' Only the search text is trimmed; item names are compared as stored.
        ListBox_Text = Trim(ListBox_Text)
        For i = 0 To List1.Items.Count - 1
            ' The exact pass covers the whole list before any partial pass, so an exact hit wins
            ' even when an earlier item contains the text.
            If (ListBox_Text = List1.Items(i).Name) Then
                Find_ListBox_ListIndex = i
                Exit Function
            End If
        Next i
        If PartialMatch Then
            For i = 0 To List1.Items.Count - 1
                ' The text may appear anywhere in the name; the lowest index containing it is
                ' returned.
                If InStr(List1.Items(i).Name, ListBox_Text) > 0 Then
                    Find_ListBox_ListIndex = i
                    Exit Function
                End If
            Next i
        End If
        'Added for STD pipe naming in Sewer Pipes Candidate screen
        'this is a modified partial match.
        If STDPartialMatch Then
            ' This pass runs only when the trimmed text is exactly one of the three keys, ignoring
            ' case; any other text falls through to -1.
            If ListBox_Text = stdSpaceKey Or ListBox_Text = stdXXSSpaceKey Or ListBox_Text = stdXSSpaceKey Then
                For i = 0 To List1.Items.Count - 1
                    ' Both tests are prefix matches in opposite directions: "STD" finds an item
                    ' named "STD 40", and an item whose whole name starts the search text also
                    ' matches. Option Compare Text makes this and every other text comparison here
                    ' case-insensitive.
                    If InStr(List1.Items(i).Name, ListBox_Text) = 1 Or InStr(ListBox_Text, List1.Items(i).Name) = 1 Then
                        Find_ListBox_ListIndex = i
                        Exit Function
                    End If
                Next i
            End If
        End If
        Find_ListBox_ListIndex = -1
    End Function
    Public Function Find_ListBox_ListIndex(ByRef List1 As CodeBase.AFTCheckedListBox, ByVal ListBox_Text As String, Optional ByRef PartialMatch As Boolean = False, Optional ByRef STDPartialMatch As Boolean = False) As Integer
        'Returns the list index in a listbox of specified text; this function
        '   trims leading/trailing spaces; returns -1 if no match is found
        'Uses AFTCheckedListBox instead of built-in listbox

        Dim i As Integer
        If EXE_Mode Then On Error Resume Next

        Const stdSpaceKey = "STD"
        Const stdXSSpaceKey = "XS"
        Const stdXXSSpaceKey = "XXS"

        ' Only the search text is trimmed; item names are compared as stored, and comparisons
        ' ignore case.
        ListBox_Text = Trim(ListBox_Text)
        For i = 0 To List1.Items.Count - 1
            If (ListBox_Text = List1.Items(i).Name) Then
                Find_ListBox_ListIndex = i
                Exit Function
            End If
        Next i
        If PartialMatch Then
            For i = 0 To List1.Items.Count - 1
                If InStr(List1.Items(i).Name, ListBox_Text) > 0 Then
                    Find_ListBox_ListIndex = i
                    Exit Function
                End If
            Next i
        End If
        'Added for STD pipe naming in Sewer Pipes Candidate screen
        'this is a modified partial match.
        If STDPartialMatch Then
            ' This pass runs only when the trimmed text is exactly one of the three keys, ignoring
            ' case.
            If ListBox_Text = stdSpaceKey Or ListBox_Text = stdXXSSpaceKey Or ListBox_Text = stdXSSpaceKey Then
                For i = 0 To List1.Items.Count - 1
                    If InStr(List1.Items(i).Name, ListBox_Text) = 1 Or InStr(ListBox_Text, List1.Items(i).Name) = 1 Then
                        Find_ListBox_ListIndex = i
                        Exit Function
                    End If
                Next i
            End If
        End If
        Find_ListBox_ListIndex = -1
    End Function

    Public Function Find_ListBox_ItemData_ListIndex(ByRef LocalList As AFTListBox, ByVal ListItemData As Integer) As Integer
        'Returns the listbox's listindex of the listitemdata
        'the item data property is the .Value portion of the list item
        'Uses AFTListBox (listbox of listboxclass items)

        Dim i As Integer
        If EXE_Mode Then On Error Resume Next
        With LocalList
            ' Values are checked in list order, so with duplicate values the lowest index is
            ' returned.
            For i = 0 To .Items.Count - 1
                If (.Items(i).Value = ListItemData) Then
                    Find_ListBox_ItemData_ListIndex = i
                    Exit Function
                End If
            Next i
        End With
        Find_ListBox_ItemData_ListIndex = -1
    End Function
    Public Function Find_ListBox_ItemData_ListIndex(ByRef LocalList As AFTCheckedListBox, ByVal ListItemData As Integer) As Integer
        'Returns the listbox's listindex of the listitemdata
        'the item data property is the .Value portion of the list item
        'Uses AFTCheckedListBox (listbox of listboxclass items)

        Dim i As Integer
        If EXE_Mode Then On Error Resume Next
        With LocalList
            ' Values are checked in list order, so with duplicate values the lowest index is
            ' returned.
            For i = 0 To .Items.Count - 1
                If (.Items(i).Value = ListItemData) Then
                    Find_ListBox_ItemData_ListIndex = i
                    Exit Function
                End If
            Next i
        End With
        Find_ListBox_ItemData_ListIndex = -1
    End Function
    Public Function Find_ComboBox_ListIndex(ByRef Combo As AFTComboBox, ByVal ComboBox_Text As String, Optional ByRef PartialMatch As Boolean = False, Optional ByRef STDPartialMatch As Boolean = False) As Integer
        'Returns the list index in a Combobox of specified text; this function
        '   trims leading/trailing spaces; returns -1 if no match is found
        'Uses AFTComboBox instead of built-in Comboboxbox

        Dim i As Integer
        If EXE_Mode Then On Error Resume Next

        Const stdSpaceKey = "STD"
        Const stdXSSpaceKey = "XS"
        Const stdXXSSpaceKey = "XXS"

        ComboBox_Text = Trim(ComboBox_Text)
        ' The exact lookup goes through AFTListGetIndex; the partial passes below match those of
        ' the list box versions.
        i = Combo.AFTListGetIndex(ComboBox_Text)
        If i >= 0 Then
            Find_ComboBox_ListIndex = i
            Exit Function
        End If
        If PartialMatch Then
            For i = 0 To Combo.Items.Count - 1
                If InStr(Combo.Items(i).Name, ComboBox_Text) > 0 Then
                    Find_ComboBox_ListIndex = i
                    Exit Function
                End If
            Next
        End If

        If STDPartialMatch Then
            ' This pass runs only when the trimmed text is exactly one of the three keys, ignoring
            ' case.
            If ComboBox_Text = stdSpaceKey Or ComboBox_Text = stdXXSSpaceKey Or ComboBox_Text = stdXSSpaceKey Then
                For i = 0 To Combo.Items.Count - 1
                    If InStr(Combo.Items(i).Name, ComboBox_Text) = 1 Or InStr(ComboBox_Text, Combo.Items(i).Name) = 1 Then
                        Find_ComboBox_ListIndex = i
                        Exit Function
                    End If
                Next
            End If
        End If
        Find_ComboBox_ListIndex = -1
    End Function
    Public Sub ListSelect(ByVal Setting As Integer, ByRef List1 As AFTListBox, Optional ByRef ItemDataIsObjIndex As Boolean = True)
        Dim i As Integer, Index As Integer
        With List1
            '   suppress visible property to avoid annoying screen refresh issues
            '  otherwise the list will refresh all selections one by one
            .Visible = False
            Select Case Setting
                Case -1, 0
                    For i = .Items.Count - 1 To 0 Step -1
                        ' Setting is converted to Boolean, so -1 selects every item and 0 clears
                        ' every item.
                        .SetSelected(i, Setting)
                    Next
                Case 1
                    For i = .Items.Count - 1 To 0 Step -1
                        .SetSelected(i, Not .GetSelected(i))
                    Next
                Case 2
                    For i = .Items.Count - 1 To 0 Step -1
                        If ItemDataIsObjIndex Then
                            Index = .Items(i).Value
                        Else
                            Index = PipeIndexFromTag(.Items(i).Value)
                        End If
                        ' Only indexes above 0 are applied; items whose lookup gives 0 or less
                        ' keep their current selection.
                        If Index > 0 Then
                            .SetSelected(i, PipeObj(Index).Selected)
                        End If
                    Next
                Case 3
                    For i = .Items.Count - 1 To 0 Step -1
                        If ItemDataIsObjIndex Then
                            Index = .Items(i).Value
                        Else
                            Index = JctIndexFromTag(.Items(i).Value)
                        End If
                        ' Only indexes above 0 are applied; items whose lookup gives 0 or less
                        ' keep their current selection.
                        If Index > 0 Then
                            .SetSelected(i, JctObj(Index).Selected)
                        End If
                    Next
            End Select
            .Visible = True
        End With
    End Sub
End Module
