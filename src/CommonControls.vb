Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1Command


Imports DevExpress.XtraCharts

Imports AFTListBoxes
Imports System.Collections.Generic
Imports DevExpress.XtraEditors

Partial Module CommonControls

#Region "Declarations"
    <DllImport("user32.dll", EntryPoint:="SendMessage")>
    Private Function SendMessage(ByVal hWnd As IntPtr, ByVal wMsg As Int32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Int32
    End Function

    Private Const LB_SETTABSTOPS As Int32 = &H192

#End Region

#Region "ListControl"

    ''' <summary>
    ''' Set the tablet stops of an AFTListBox. 
    ''' </summary>
    ''' <param name="LocalAFTListBox">Reference to AFTListbox to set tablet stops for.</param>
    ''' <param name="TabStops">Array of tablet stops to set. Tab stops are in pixels for every level of the listbox. I.e. if the listbox displays 6 levels of objects, the array should be six long.</param>
    ''' <returns>0 if successful. Non-zero value if failed.</returns>
    Friend Function SetTabStopsInAFTListBox(ByRef LocalAFTListBox As AFTListBox, ByRef TabStops As Integer()) As Int32
        Dim gch As GCHandle
        Dim Pin As IntPtr
        ' The array is pinned so the garbage collector cannot move it while the list box reads the
        ' tab stops through the raw pointer. SendMessage is synchronous, so the pin can be
        ' released as soon as it returns.
        gch = GCHandle.Alloc(TabStops, GCHandleType.Pinned)
        Pin = gch.AddrOfPinnedObject
        ' wParam carries the number of tab stops, and lParam points at the pinned array.
        SetTabStopsInAFTListBox = SendMessage(LocalAFTListBox.Handle, LB_SETTABSTOPS, New IntPtr(TabStops.Length), Pin)
        ' Free must come after SendMessage. The pointer is only valid while the handle is held.
        gch.Free()
    End Function

    ''' <summary>
    ''' Set the tablet stops of an ListBox. 
    ''' </summary>
    ''' <param name="LocalListBox">Reference to Listbox to set tablet stops for.</param>
    ''' <param name="TabStops">Array of tablet stops to set. Tab stops are in pixels for every level of the listbox. I.e. if the listbox displays 6 levels of objects, the array should be six long.</param>
    ''' <returns>0 if successful. Non-zero value if failed.</returns>
    Friend Function SetTabStopsInListBox(ByRef LocalListBox As ListBox, ByRef TabStops As Integer()) As Int32
        Dim gch As GCHandle
        Dim Pin As IntPtr
        gch = GCHandle.Alloc(TabStops, GCHandleType.Pinned)
        Pin = gch.AddrOfPinnedObject
        SetTabStopsInListBox = SendMessage(LocalListBox.Handle, LB_SETTABSTOPS, New IntPtr(TabStops.Length), Pin)
        gch.Free()
    End Function

    Friend Function SetTabStopsInCheckedListBox(ByRef LocalAFTCheckedListBox As AFTCheckedListBox, ByRef TabStops As Integer()) As Int32
        Dim gch As GCHandle
        Dim Pin As IntPtr
        gch = GCHandle.Alloc(TabStops, GCHandleType.Pinned)
        Pin = gch.AddrOfPinnedObject
        SetTabStopsInCheckedListBox = SendMessage(LocalAFTCheckedListBox.Handle, LB_SETTABSTOPS, New IntPtr(TabStops.Length), Pin)
        gch.Free()
    End Function

#End Region

#Region "TabStrip"

    ''' <summary>
    ''' Return the index of the tab that has the given key.
    ''' </summary>
    ''' <param name="LocalTab">Reference to tabstrip to check</param>
    ''' <param name="LocalKey">Key of tab to find</param>
    ''' <returns>Index of located tab</returns>
    ''' <history>
    ''' 08-Oct-03 Support for access to tabstrips
    ''' </history>
    Public Function GetTabStripIndexFromKey(ByRef LocalTab As C1.Win.C1Command.C1DockingTab, ByRef LocalKey As String) As Integer
        Dim TabInd As Integer

        ' A key that is not found also returns 0, the same as a match on the first tab. Names
        ' compare without case because of Option Compare Text.
        GetTabStripIndexFromKey = 0
        With LocalTab
            For TabInd = 0 To .TabPages.Count - 1
                If .TabPages(TabInd).Name = LocalKey Then
                    GetTabStripIndexFromKey = TabInd
                    Exit For
                End If
            Next TabInd
        End With
        ' Clears any Err state left behind, so callers testing Err.Number see none.
        Err.Clear()

    End Function

    ''' <summary>
    ''' Return the index of the tab that has the given key.
    ''' </summary>
    ''' <param name="LocalTab">Reference to tabstrip to check</param>
    ''' <param name="LocalKey">Key of tab to find</param>
    ''' <returns>Index of located tab</returns>
    ''' <history>
    ''' 08-Oct-03 Support for access to tabstrips
    ''' </history>
    Public Function GetTabStripIndexFromKey(ByRef LocalTab As System.Windows.Forms.TabControl, ByRef LocalKey As String) As Integer
        Dim TabInd As Integer

        GetTabStripIndexFromKey = 0
        With LocalTab
            For TabInd = 0 To .TabPages.Count - 1
                If .TabPages(TabInd).Name = LocalKey Then
                    GetTabStripIndexFromKey = TabInd
                    Exit For
                End If
            Next TabInd
        End With
        Err.Clear()

    End Function


    Public Sub DisplayQuickGraphData(ByRef OriginalForm As System.Windows.Forms.Form, ByRef LocalRawDataObj As CRawDataSet, Optional ByRef XTitle As String = "", Optional ByRef YTitle As String = "", Optional ByRef GraphTitle As String = "", _
    Optional ByRef OverlayColumn As Integer = 0, Optional ByRef OverlayTitle As String = "", Optional ByRef Legend1 As String = "", Optional ByRef Legend2 As String = "", Optional ByVal SizeScale As Single = 1, _
    Optional ByVal MaxXVal As Single = -1, Optional ByVal MinXVal As Single = 100000, Optional ByVal MajorXTick As Single = -1, Optional ByVal MinorXTick As Single = -1)

    End Sub


    Public Sub DisplayMultiQuickGraphsData(ByRef OriginalForm As System.Windows.Forms.Form, ByVal LocalRawDataObj As List(Of CRawDataSet), ByRef TabTitleList As List(Of String), Optional ByVal XTitle As List(Of String) = Nothing, Optional ByVal YTitle As List(Of String) = Nothing, Optional ByVal GraphTitle As List(Of String) = Nothing, Optional ByVal OverlayColumn As List(Of Integer) = Nothing, Optional ByVal OverlayTitle As List(Of String) = Nothing, Optional ByVal Legend1 As List(Of String) = Nothing, Optional ByVal Legend2 As List(Of String) = Nothing, Optional ByVal SizeScale As List(Of Single) = Nothing, _
    Optional ByVal MaxXVal As List(Of Single) = Nothing, Optional ByVal MinXVal As List(Of Single) = Nothing, Optional ByVal MajorXTick As List(Of Single) = Nothing, Optional ByVal MinorXTick As List(Of Single) = Nothing)

    End Sub

    ''' <summary>
    ''' Remove a tab with the given key from a tabstrip.
    ''' </summary>
    ''' <param name="LocalTab">Reference to tabstrip to check</param>
    ''' <param name="LocalKey">Key of tab to find</param>
    ''' <remarks>
    ''' 08-Oct-03 Support for access to tabstrips
    ''' </remarks>
    Public Sub RemoveTabFromTabStrip(ByRef LocalTab As C1.Win.C1Command.C1DockingTab, ByRef LocalKey As String)
        Try
            ' A lookup that finds nothing, or that throws, is swallowed, and the tabs are left as
            ' they were.
            Dim tabPage As C1.Win.C1Command.C1DockingTabPage = LocalTab.TabPages(LocalKey)
            If Not tabPage Is Nothing Then
                LocalTab.TabPages.Remove(tabPage)
            End If
        Catch
        End Try
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Remove a tab with the given key from a tabstrip.
    ''' </summary>
    ''' <param name="LocalTab">Reference to tabstrip to check</param>
    ''' <param name="LocalKey">Key of tab to find</param>
    ''' <remarks>
    ''' 08-Oct-03 Support for access to tabstrips
    ''' </remarks>
    Public Sub RemoveTabFromTabStrip(ByRef LocalTab As System.Windows.Forms.TabControl, ByRef LocalKey As String)
        Dim TabInd As Integer

        With LocalTab
            For TabInd = 0 To .TabPages.Count - 1
                If .TabPages(TabInd).Name = LocalKey Then
                    ' Exit For is required: removing a page shortens the collection, but the loop
                    ' bound was fixed at the start.
                    .TabPages.Remove(.TabPages(TabInd))
                    Exit For
                End If
            Next TabInd
        End With
        Err.Clear()
    End Sub

#End Region

#Region "Grid"

    ''' <summary>
    ''' Replace all cells in the given grid that contain the given text with new text.
    ''' </summary>
    ''' <param name="Grid1">Reference to C1FlexGrid control</param>
    ''' <param name="OldText">Old Text</param>
    ''' <param name="NewText">New Text</param>
    ''' <history>
    ''' 14-Apr-05 4.2.023 Initial
    ''' </history>
    Public Sub ReplaceTextInGrid(ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef OldText As String, ByRef NewText As String)
        Dim RowInd, ColInd As Integer

        With Grid1
            ' Both loops start at 1, so row 0 and column 0 are never changed. Matching is on the
            ' whole cell text, without case because of Option Compare Text.
            For RowInd = 1 To .Rows - 1
                For ColInd = 1 To .Cols - 1
                    If .TextMatrix(RowInd, ColInd) = OldText Then
                        .TextMatrix(RowInd, ColInd) = NewText
                    End If
                Next ColInd
            Next RowInd
        End With
    End Sub

    ''' <summary>
    ''' Return the row corresponding to the given y value
    ''' </summary>
    ''' <param name="Grid1">Reference to C1FlexGrid control</param>
    ''' <returns>0 if failure, row index otherwise</returns>
    Public Function GridRowForY(ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Y As Single) As Integer
        Dim ThisRow As Integer
        Dim HalfCumh As Single

        With Grid1
            ' The header height is counted first, then the heights of the rows from TopRow down.
            ' Example: header 20, every row 20, TopRow 5 and Y 50 stop at row 6, whose bottom is
            ' at 60. A Y inside the header returns TopRow - 1, not 0.
            HalfCumh = .RowHeight(0)
            ThisRow = .TopRow - 1
            Do Until Y <= HalfCumh
                ThisRow = ThisRow + 1
                ' Running past the last row leaves ThisRow equal to Rows, which the test below
                ' turns into 0. That is the same value as the header row.
                If ThisRow > .Rows - 1 Then
                    Exit Do
                End If
                HalfCumh = HalfCumh + .RowHeight(ThisRow)
            Loop

            If ThisRow < .Rows Then
                GridRowForY = ThisRow
            Else
                GridRowForY = 0
            End If
        End With
    End Function

    ''' <summary>
    ''' Return the col corresponding to the given x value
    ''' </summary>
    ''' <param name="Grid1">Reference to C1FlexGrid control</param>
    ''' <returns>0 if failure, col index otherwise</returns>
    Public Function GridColForX(ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef X As Single) As Integer
        Dim ThisCol As Integer
        Dim HalfCumw As Single

        With Grid1
            ' Works the same way as GridRowForY: the fixed column width comes first, then columns
            ' from LeftCol on. An X past the last column gives 0.
            HalfCumw = .ColWidth(0)
            ThisCol = .LeftCol - 1
            Do Until X <= HalfCumw
                ThisCol = ThisCol + 1
                If ThisCol > .Cols - 1 Then
                    Exit Do
                End If
                HalfCumw = HalfCumw + .ColWidth(ThisCol)
            Loop

            If ThisCol < .Cols Then
                GridColForX = ThisCol
            Else
                GridColForX = 0
            End If
        End With
    End Function
#End Region

#Region "Checklist Box"

    ''' <summary>
    ''' Returns the checked fields as a List of listitems.
    ''' </summary>
    Public Function SaveCheckedItemsInList(ByRef ListLocal As AFTCheckedListBox) As List(Of AFTListItem)
        SaveCheckedItemsInList = New List(Of AFTListItem)
        ' New items are built from Name and Value, so the returned list holds separate objects
        ' from the ones in the list box.
        For Each LocalItem As AFTListItem In ListLocal.CheckedItems
            SaveCheckedItemsInList.Add(New AFTListItem(LocalItem.Name, LocalItem.Value))
        Next
    End Function

    ''' <summary>
    ''' Get all the values in a checklistbox and save them to an item array. Negative means unchecked.
    ''' </summary>
    ''' <param name="ListLocal">Reference to checklist box</param>
    ''' <param name="ItemArray">Reference to item array</param>
    ''' <param name="SetUnselectedToNegative">Optional boolean to indicate if unchecked items should be set to negative. defaults to true.</param>
    ''' <history>
    ''' 29-Jan-09 enh-02243: Checklists - have option to not automatically negate
    ''' </history>
    Public Sub SaveItemsInListToArray(ByRef ListLocal As AFTCheckedListBox, ByRef ItemArray() As Integer, Optional ByRef SetUnselectedToNegative As Boolean = True)
        Dim CurPos As Integer

        With ListLocal
            ' An empty list yields Nothing, not a zero-length array, so callers must test for
            ' Nothing.
            If .AFTList.Count = 0 Then
                ItemArray = Nothing
            Else
                If (.SelectionMode = SelectionMode.None And .SelectionMode = SelectionMode.One) Then
                    SetUnselectedToNegative = False
                End If
                ReDim ItemArray(.AFTList.Count - 1)
                For CurPos = 0 To .AFTList.Count - 1
                    ItemArray(CurPos) = ListLocal.AFTList(CurPos).Value
                    ' An unchecked item is stored as its value negated, for example 7 becomes -7.
                    ' A value of 0 reads the same either way.
                    If SetUnselectedToNegative AndAlso Not .GetItemChecked(CurPos) Then
                        ItemArray(CurPos) = -ItemArray(CurPos)
                    End If
                Next CurPos
            End If
        End With
    End Sub

#End Region

#Region "Tree"
    ''' **************************************************************************************************
    '''*
    ''' <summary>
    ''' Returns the last row with the given object index in the RowData. Defaults to the second row
    ''' to account for potential column headers.
    ''' </summary>
    '''
    ''' <param name="StartRow">Starting row for search</param>
    ''' <param name="Grid1">Grid control</param>
    ''' <param name="ObjIndex">Index to search for</param>
    ''' <returns>Row with given ObjIndex, or -1 if none is found</returns>
    Public Function GridRowForObjIndex(ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef ObjIndex As Integer, Optional ByRef StartRow As Integer = 1) As Integer
        Dim RowInd As Integer

        ' The loop does not stop at a match, so the last matching row wins. -1 means no row at or
        ' after StartRow matched.
        GridRowForObjIndex = -1

        With Grid1
            For RowInd = StartRow To .Rows - 1
                If .RowData(RowInd) = ObjIndex Then
                    GridRowForObjIndex = RowInd
                End If
            Next RowInd
        End With
    End Function
    ''' **************************************************************************************************
    '''*
    ''' <summary>
    ''' Highlights the current treenode in the project browser
    ''' </summary>
    Public Sub HighlightCurrentNode(ByRef ActiveTreeView As System.Windows.Forms.TreeView, ByRef CurrentKey As String)


        ' With EXE_Mode set, errors in the rest of this routine are skipped. Otherwise they reach
        ' the caller.
        If EXE_Mode Then On Error Resume Next

        ' A key of "NONE" in any case leaves the selection, expansion and focus untouched.
        If UCase(CurrentKey) = "NONE" Then
            Exit Sub
        End If

        'Highlight the current treenode in the tree...
        ActiveTreeView.SelectedNode = FindTreeNodeByNameKey(ActiveTreeView, CurrentKey)

        ExpandTreeView(True, ActiveTreeView)

        With ActiveTreeView
            ' Focus is requested only when the tree can take it.
            If .Enabled And .Visible Then .Focus()
        End With


    End Sub

    ''' <summary>
    ''' Return the treenode with the given name. Search is case insensitive.
    ''' </summary>
    ''' <param name="LocalTreeView">Refrence to treeview to search.</param>
    ''' <returns>Returns the named node if it is found. Otherwise, return nothing.</returns>
    Public Function FindTreeNodeByNameKey(ByVal LocalTreeView As TreeView, ByVal TargetNodeNameKey As String) As TreeNode
        Dim LocalNode As TreeNode
        For Each LocalNode In LocalTreeView.Nodes
            ' Returns Nothing when the tree has no nodes or no node matches.
            FindTreeNodeByNameKey = FindTreeNodeByNameKey_Recursive(TargetNodeNameKey, LocalNode)
            If FindTreeNodeByNameKey IsNot Nothing Then Exit For
        Next    'LocalNode
    End Function

    ''' <summary>
    ''' Search recursively for nodes with the given key.
    ''' </summary>
    ''' <param name="TargetNodeNameKey">Node key to find. Search is case-insensitive.</param>
    ''' <param name="RootNode">Node to start with.</param>
    ''' <returns>Node with the given key is found. Return nothing otherwise.</returns>
    Private Function FindTreeNodeByNameKey_Recursive(ByVal TargetNodeNameKey As String, ByVal RootNode As TreeNode) As TreeNode
        Dim ChildNode As TreeNode
        ' The search is depth-first and pre-order. A match deep under an earlier child wins over a
        ' later sibling. Names compare without case because of Option Compare Text.
        If RootNode.Name = TargetNodeNameKey Then
            Return RootNode
        Else
            For Each ChildNode In RootNode.Nodes
                If ChildNode.Name = TargetNodeNameKey Then
                    FindTreeNodeByNameKey_Recursive = ChildNode
                    Return FindTreeNodeByNameKey_Recursive
                Else
                    FindTreeNodeByNameKey_Recursive = FindTreeNodeByNameKey_Recursive(TargetNodeNameKey, ChildNode)
                    If FindTreeNodeByNameKey_Recursive Is Nothing Then
                        'Do Nothing and keep searching
                    Else
                        Return FindTreeNodeByNameKey_Recursive
                    End If 'ChildNode
                End If  'RootNode
            Next    'ChildNode
        End If  'RootNode
    End Function


    ''' <summary>
    ''' Return the treenode with the given text. Search is case insensitive.
    ''' </summary>
    ''' <param name="LocalTreeView">Refrence to treeview to search.</param>
    ''' <returns>Returns the node with the given text, if it is found. Otherwise, return nothing.</returns>
    Public Function FindTreeNodeByText(ByVal LocalTreeView As TreeView, ByVal TargetNodeText As String) As TreeNode
        Dim LocalNode As TreeNode
        For Each LocalNode In LocalTreeView.Nodes
            FindTreeNodeByText = FindTreeNodeByText_Recursive(TargetNodeText, LocalNode)
            If FindTreeNodeByText IsNot Nothing Then Exit For
        Next    'LocalNode
    End Function

    ''' <summary>
    ''' Search recursively for nodes with the given text.
    ''' </summary>
    ''' <param name="TargetNodeText">Node text to find. Search is case-insensitive.</param>
    ''' <param name="RootNode">Node to start with.</param>
    ''' <returns>Node with the given text is found. Return nothing otherwise.</returns>
    Private Function FindTreeNodeByText_Recursive(ByVal TargetNodeText As String, ByVal RootNode As TreeNode) As TreeNode
        Dim ChildNode As TreeNode
        ' Same order as the name search. Text compares without case because of Option Compare
        ' Text.
        If RootNode.Text = TargetNodeText Then
            Return RootNode
        Else
            For Each ChildNode In RootNode.Nodes
                If ChildNode.Text = TargetNodeText Then
                    FindTreeNodeByText_Recursive = ChildNode
                    Return FindTreeNodeByText_Recursive
                Else
                    FindTreeNodeByText_Recursive = FindTreeNodeByText_Recursive(TargetNodeText, ChildNode)
                    If FindTreeNodeByText_Recursive Is Nothing Then
                        'Do Nothing and keep searching
                    Else
                        Return FindTreeNodeByText_Recursive
                    End If 'ChildNode
                End If  'RootNode
            Next    'ChildNode
        End If  'RootNode
    End Function


    ''' <summary>
    ''' Return the treenodes with the given tag.
    ''' <param name="LocalTreeView">Refrence to treeview to search.</param>
    ''' <param name="PartialMatch">Zero or False to find exact match, non-zero or True to find partial match.</param>
    ''' </summary>
    ''' <returns>Returns the tag's treenodes if they are found. Otherwise, return nothing.</returns>
    Public Function FindTreeNodebyTag(ByVal LocalTreeView As TreeView, ByVal targettag As Integer, Optional ByVal PartialMatch As Boolean = False) As TreeNode
        Dim LocalNode As TreeNode
        For Each LocalNode In LocalTreeView.Nodes
            FindTreeNodebyTag = FindTreeNodebyTag_Recursive(targettag, LocalNode, PartialMatch)

            If FindTreeNodebyTag IsNot Nothing Then Exit For
        Next    'LocalNode
    End Function

    ''' <summary>
    ''' Return the treenodes with the given tag.
    ''' <param name="LocalTreeView">Refrence to treeview to search.</param>
    ''' <param name="PartialMatch">Zero or False to find exact match, non-zero or True to find partial match.</param>
    ''' </summary>
    ''' <returns>Returns the tag's treenodes if they are found. Otherwise, return nothing.</returns>
    Public Function FindTreeNodebyTag(ByVal LocalTreeView As TreeView, ByVal targettag As String, Optional ByVal PartialMatch As Boolean = False) As TreeNode
        Dim LocalNode As TreeNode
        For Each LocalNode In LocalTreeView.Nodes
            FindTreeNodebyTag = FindTreeNodebyTag_Recursive(targettag, LocalNode, PartialMatch)

            If FindTreeNodebyTag IsNot Nothing Then Exit For
        Next    'LocalNode
    End Function
    ''' <summary>
    ''' Search recursively for node(s) with the given tag.
    ''' </summary>
    ''' <param name="PartialMatch">Zero or False to find exact match, non-zero or True to find partial match.</param>
    ''' <param name="RootNode">Node to start with.</param>
    ''' <returns>Node with the given tag is found. Return nothing otherwise.</returns>
    Private Function FindTreeNodebyTag_Recursive(ByVal TargetTag As Integer, ByVal RootNode As TreeNode, Optional ByVal PartialMatch As Boolean = False) As TreeNode
        Dim ChildNode As TreeNode
        If RootNode.Tag = TargetTag Then
            Return RootNode
        Else
            For Each ChildNode In RootNode.Nodes
                If ChildNode.Tag = TargetTag Then
                    FindTreeNodebyTag_Recursive = ChildNode
                    Return FindTreeNodebyTag_Recursive
                Else
                    ' A partial match applies only to children, never to the node passed in or to
                    ' the top-level roots. Example: target 12 matches a child tagged 3120.
                    If PartialMatch AndAlso ChildNode.Tag.ToString.Contains(TargetTag) Then
                        FindTreeNodebyTag_Recursive = ChildNode
                        Return FindTreeNodebyTag_Recursive
                    Else
                        FindTreeNodebyTag_Recursive = FindTreeNodebyTag_Recursive(TargetTag, ChildNode, PartialMatch)
                        If FindTreeNodebyTag_Recursive Is Nothing Then
                            'Do Nothing and keep searching
                        Else
                            Return FindTreeNodebyTag_Recursive
                        End If 'ChildNode
                    End If
                End If  'RootNode
            Next    'ChildNode
        End If  'RootNode
    End Function
    ''' <summary>
    ''' Search recursively for node(s) with the given tag.
    ''' </summary>
    ''' <param name="PartialMatch">Zero or False to find exact match, non-zero or True to find partial match.</param>
    ''' <param name="RootNode">Node to start with.</param>
    ''' <returns>Node with the given tag is found. Return nothing otherwise.</returns>
    Private Function FindTreeNodebyTag_Recursive(ByVal TargetTag As String, ByVal RootNode As TreeNode, Optional ByVal PartialMatch As Boolean = False) As TreeNode
        Dim ChildNode As TreeNode
        If RootNode.Tag = TargetTag Then
            Return RootNode
        Else
            For Each ChildNode In RootNode.Nodes
                If ChildNode.Tag = TargetTag Then
                    FindTreeNodebyTag_Recursive = ChildNode
                    Return FindTreeNodebyTag_Recursive
                Else
                    ' A partial match applies only to children. Example: target "12" matches a
                    ' child tagged "Pipe12".
                    If PartialMatch AndAlso ChildNode.Tag.ToString.Contains(TargetTag) Then
                        FindTreeNodebyTag_Recursive = ChildNode
                        Return FindTreeNodebyTag_Recursive
                    Else
                        FindTreeNodebyTag_Recursive = FindTreeNodebyTag_Recursive(TargetTag, ChildNode, PartialMatch)
                        If FindTreeNodebyTag_Recursive Is Nothing Then
                            'Do Nothing and keep searching
                        Else
                            Return FindTreeNodebyTag_Recursive
                        End If 'ChildNode
                    End If
                End If  'RootNode
            Next    'ChildNode
        End If  'RootNode
    End Function

#End Region

#Region "Controls"

    ''' <summary>
    ''' Hide all controls in a frame.
    ''' </summary>
    ''' <param name="SourceForm">Controls will be searched on this form</param>
    ''' <param name="SourceContainer">Reference to frame to hide controls of</param>
    Public Sub HideAllControlsinFrame(ByRef SourceForm As System.Windows.Forms.Form, ByRef SourceContainer As System.Windows.Forms.Control)
        Dim Controlitem As Control

        ' Only the direct children are hidden. Controls nested deeper keep their own Visible
        ' value.
        For Each Controlitem In SourceContainer.Controls
            Controlitem.Visible = False
        Next Controlitem
    End Sub

#End Region


#Region "Grid Helper"
    ''' **************************************************************************************************
    '''*
    ''' <summary>                        
    ''' Routine used to recursively check all items in @ grid to see if they are used or not        
    ''' </summary>             
    '''
    '''*
    ''' Argument:   LocalGrid    - @ grid object that needs to be operated on
    '''             CheckType    - Type of check (checkbox, X value, etc)
    '''             CheckColumn  - Grid column to check for a used or not used value
    '''             MyCurrentRow - Row number to start checking
    '''             CheckString  - String or substring to look for (when checking strings)
    '''             CheckLong    - Length of substring to look for
    '''             AtLeastOneUsed - True = At least one item that is used was found
    '''                              False= No used items exist.  Flag is passed recursively so that a 
    '''                                     parent can be expanded if a child item is expanded.
    '''             FavoriteCol    - Column that favorites are stored in.
    ''' Returns:    Nothing
    '''
    Private Sub ProcessGridOutlineLevel(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef CheckType As Integer, ByRef CheckColumn As Integer, ByRef MyCurrentRow As Integer, ByRef CheckString As String, ByRef CheckLong As Integer, ByRef AtLeastOneUsed As Boolean, ByRef FavoriteCol As Integer)
        Dim OutlineLevel As Integer
        Dim ItemUsed As usedflagEnum
        Dim StartRow As Integer
        Dim LastUsed As Boolean
        Dim LocalAtLeast As Boolean
        Dim PreviousOutlineLevel As Integer

        If MyCurrentRow >= LocalGrid.Rows Then
            Exit Sub
        End If

        OutlineLevel = 0
        ' The level of the first row sets the level this call handles. Deeper rows recurse, and a
        ' shallower row ends the call. MyCurrentRow is ByRef, so the caller resumes on the row
        ' where this call stopped.
        PreviousOutlineLevel = LocalGrid.RowOutlineLevel(MyCurrentRow)
        LocalGrid.IsCollapsed(MyCurrentRow) = False

        With LocalGrid
            Do 'Loop through each row
                If .RowOutlineLevel(MyCurrentRow) = PreviousOutlineLevel Then
                    StartRow = MyCurrentRow
                    ' Resetting matters because CheckGridRowUsed leaves ItemUsed untouched when a
                    ' type 2 row fails the RowData prefix test, or when CheckType is not 1 to 3.
                    ' Without the reset, the previous row's result would carry over.
                    ItemUsed = usedflagEnum.usedflagNotValid
                    CheckGridRowUsed(LocalGrid, CheckType, CheckColumn, MyCurrentRow, CheckString, CheckLong, FavoriteCol, ItemUsed)   'Check if this row is used and get the return value into ItemUsed
                    If ItemUsed = usedflagEnum.usedflagNo Then                              'Item is not checked
                        .RowHidden(MyCurrentRow) = True                                          'Hide Item
                        LastUsed = False
                    ElseIf ItemUsed = usedflagEnum.usedflagYes Then                         'Item is checked
                        AtLeastOneUsed = True
                        LastUsed = True
                        .RowHidden(MyCurrentRow) = False                                         'Show Item
                    ElseIf ItemUsed = usedflagEnum.usedflagOtherHeader Then                 'In a non-filter header column
                        ' A header-type row at level 1 counts as used for check type 3, so its
                        ' group is not collapsed.
                        If PreviousOutlineLevel = 1 And CheckType = 3 Then
                            LastUsed = True
                        Else
                            LastUsed = False
                        End If
                    Else
                        LastUsed = False                                                    'Item is not checked
                    End If

                    ' OutlineLevel holds a row number here, not a level. It is the first row seen
                    ' at this level since the last reset to 0. That row is the one collapsed,
                    ' hidden or shown below.
                    If OutlineLevel = 0 Then
                        OutlineLevel = MyCurrentRow
                        ' Reset for each group, so a used child in one group does not keep the
                        ' next group open.
                        LocalAtLeast = False
                    End If

                    MyCurrentRow = MyCurrentRow + 1

                ElseIf .RowOutlineLevel(MyCurrentRow) > PreviousOutlineLevel Then      'go down one level in the grid outline.
                    ' On return, MyCurrentRow has moved past the whole deeper block, and
                    ' LocalAtLeast reports whether any row in it was used.
                    ProcessGridOutlineLevel(LocalGrid, CheckType, CheckColumn, MyCurrentRow, CheckString, CheckLong, LocalAtLeast, FavoriteCol)
                    ' The group is collapsed only when no deeper row was used and the last row at
                    ' this level was not used either.
                    If LocalAtLeast = False And LastUsed = False Then 'None of these items will be used, hide the group
                        .IsCollapsed(OutlineLevel) = True
                        ' Rows at outline level 1 are never hidden here, only collapsed.
                        If PreviousOutlineLevel <> 1 Then
                            .RowHidden(OutlineLevel) = True
                        End If
                    Else       'At least one item was used in this grouping, show the group
                        ' Setting the ByRef flag passes "used" up to the caller, so every ancestor
                        ' group stays expanded.
                        AtLeastOneUsed = True
                        .IsCollapsed(OutlineLevel) = False
                        If LastUsed = False Then
                            .RowHidden(OutlineLevel) = False
                        End If
                    End If

                    ' Bounds check before reading RowOutlineLevel, because the recursion may have
                    ' consumed the last row.
                    If MyCurrentRow <= .Rows - 1 Then  'make sure current row has not gone past the last row
                        If .RowOutlineLevel(MyCurrentRow) = PreviousOutlineLevel Then
                            OutlineLevel = 0
                        End If
                    End If

                ElseIf .RowOutlineLevel(MyCurrentRow) < PreviousOutlineLevel Then     'Return to previous level
                    Exit Do
                End If

            Loop While MyCurrentRow <= .Rows - 1
        End With
    End Sub

    ''' <summary>
    ''' Remove columns from the grid that have the given col data
    ''' </summary>
    ''' <param name="Grid1">Reference to C1FlexGrid control</param>
    ''' <history>
    ''' 01-Sep-04 enh-00868: Grid Filter - must remove blank (foreign pipe type) columns
    ''' </history>
    Public Sub RemoveUnusedColumns(ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, Optional ByRef CheckDataValue As Object = 0)
        ' With EXE_Mode set, a failing comparison or move is skipped, and the loop carries on.
        If EXE_Mode Then On Error Resume Next
        Dim ColIndex As Integer
        Dim NumRemovedCols As Integer = 0

        With Grid1
            ' Walking from the last column down matters: moving a column to the end shifts only
            ' the columns after it, which were already checked. Every matching column ends up at
            ' the right edge, and lowering Cols then drops them. Example: with 5 columns, where
            ' columns 1 and 3 match, both end in positions 3 and 4, and Cols becomes 3.
            For ColIndex = .Cols - 1 To 0 Step -1
                If .ColData(ColIndex) = CheckDataValue Then
                    NumRemovedCols += 1
                    .ColPosition(ColIndex) = .Cols - 1
                End If
            Next ColIndex
            If NumRemovedCols > 0 Then _
            .Cols -= NumRemovedCols
        End With
    End Sub


    ''' **************************************************************************************************
    '''*
    ''' <summary>                        
    ''' Check if a row in the grid is used based on the CheckType and CheckColumn
    ''' </summary>             
    '''
    '''*
    ''' Argument:  LocalGrid    - @ grid object that needs to be operated on
    '''            CheckType    - Type of check (checkbox, X value, etc)
    '''            CheckColumn  - Grid column to check for a used or not used value
    '''            CheckRow     - Row to check used value for
    '''            CheckString  - String or substring to look for (when checking strings)
    '''            CheckLong    - Length of substring to look for
    '''            ItemUsed     - Set to the used flag of the row
    '''
    Private Sub CheckGridRowUsed(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef CheckType As Integer, ByRef CheckColumn As Integer, ByRef CheckRow As Integer, ByRef CheckString As String, ByRef CheckLong As Integer, ByRef FavoriteCol As Integer, ByRef ItemUsed As usedflagEnum)
        Dim MyString As String
        Dim MyLong As Integer
        Dim LocalTxt As String

        With LocalGrid

            Select Case CheckType

                Case 1   'Check Box
                    If .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, CheckRow, CheckColumn) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked Then
                        ItemUsed = usedflagEnum.usedflagYes
                    Else
                        ItemUsed = usedflagEnum.usedflagNo
                    End If
                Case 2   'Data (string)
                    ' An empty CheckString accepts every row. Otherwise the first CheckLong
                    ' characters of RowData must equal CheckString, ignoring case under Option
                    ' Compare Text. Example: RowData "PIPE-12", CheckLong 4, CheckString "PIPE"
                    ' matches.
                    If Left(.RowData(CheckRow), CheckLong) = CheckString Or CheckString = "" Then
                        LocalTxt = .TextMatrix(CheckRow, CheckColumn)
                        MyLong = CommonNumbers.CInteger(LocalTxt)
                        ' Only a value greater than zero counts as used. Zero or a negative value
                        ' hides the row.
                        If MyLong > 0 Then
                            ItemUsed = usedflagEnum.usedflagYes
                        Else
                            ItemUsed = usedflagEnum.usedflagNo
                        End If
                    End If
                Case 3   'Data (X's)
                    MyString = .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, CheckRow, CheckColumn)
                    Select Case MyString
                        ' A cell holding the letter for addlossSourceNotUsed is classed as
                        ' usedflagOtherHeader, never as Yes or No.
                        Case COMPDATA.AddLossMgr.GetSourceLetterFromNumber(CAddLoss.addlossSourceEnum.addlossSourceNotUsed)   'This applies only to AddLoss
                            ItemUsed = usedflagEnum.usedflagOtherHeader
                        Case Else
                            ' The cell's data is searched for inside CheckString, so CheckString
                            ' lists the accepted codes. Example: CheckString "ABD" with cell data
                            ' "B" gives used.
                            If InStr(CheckString, MyString, CompareMethod.Text) > 0 Then
                                ItemUsed = usedflagEnum.usedflagYes
                            Else
                                ItemUsed = usedflagEnum.usedflagNo
                            End If
                    End Select
            End Select

            'Determine if a favorite item is being shown
            If FavoriteCol >= 0 Then
                ' A row that is used but has its favorite box checked is turned into unused.
                ' FavoriteCol -1 skips this test.
                If (.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, CheckRow, FavoriteCol) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked) And (ItemUsed = usedflagEnum.usedflagYes) Then ItemUsed = usedflagEnum.usedflagNo
            End If

        End With
    End Sub

    ''' **************************************************************************************************
    '''*
    ''' <summary>                        
    ''' Collapse the grid to only the used items specified by the item passed to this routine.
    ''' All grid rows will be expanded then collapsed to show used items.  Assumes the first
    ''' row in the grid contains the headers.
    ''' </summary>             
    '''
    '''*
    ''' Argument:  LocalGrid    - @ grid object that needs to be operated on
    '''            CheckType    - Type of check (checkbox, X value, etc)
    '''            CheckColumn  - Grid column to check for a used or not used value
    '''            CheckString  - String or substring to look for (when checking strings)
    '''            CheckLong    - Length of substring to look for
    '''            FavoriteCol    - Column that favorites are stored in.
    '''
    ''' Returns:    Nothing
    '''
    Public Sub CollapseGridToUsed(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef CheckType As Integer, ByRef CheckColumn As Integer, ByRef CheckString As String, ByRef CheckLong As Integer, Optional ByRef FavoriteCol As Integer = -1)

        Dim CurrentRow As Integer
        Dim AtLeastOneUsed As Boolean

        ' Row 0 holds the headers, so the walk starts at row 1. The overall AtLeastOneUsed result
        ' is not passed back to callers.
        CurrentRow = 1
        AtLeastOneUsed = False

        ProcessGridOutlineLevel(LocalGrid, CheckType, CheckColumn, CurrentRow, CheckString, CheckLong, AtLeastOneUsed, FavoriteCol)
    End Sub

    ''' <summary>
    ''' Copy the grid to the clipboard
    ''' </summary>
    ''' <param name="Grid1">@ grid</param>
    ''' <remarks>
    ''' 02-Jan-04 Initial
    ''' </remarks>
    Public Sub CopyGridToClipboard(ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
        Dim RowInd, ColInd As Integer
        Dim ClipboardString As String = ""

        With Grid1

            ' Unlike ReplaceTextInGrid, row 0 and column 0 are included. Only header text goes
            ' through RemoveNotesCRLF. Cells are separated by tabs, and each row ends with a CR
            ' alone.
            For RowInd = 0 To .Rows - 1
                For ColInd = 0 To .Cols - 1
                    If RowInd = 0 Then
                        ClipboardString &= CommonStrings.RemoveNotesCRLF(.TextMatrix(RowInd, ColInd), " ", True)
                    Else
                        ClipboardString &= .TextMatrix(RowInd, ColInd)
                    End If
                    If ColInd < .Cols - 1 Then
                        ClipboardString &= vbTab
                    Else
                        ClipboardString &= vbCr
                    End If
                Next ColInd
            Next RowInd
        End With

        ' Clipboard.SetText rejects an empty string, so a grid with no rows or no columns raises
        ' an exception here.
        My.Computer.Clipboard.Clear()
        My.Computer.Clipboard.SetText(ClipboardString)

    End Sub

#End Region

#Region "Click with initial click add only"

    Public Sub GridClickCheck(ByVal grd As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)

        Dim lRow As Integer, lCol As Integer

        ' grid_CellButtonClick, grid_MouseDown
        lRow = grd.Row
        lCol = grd.Col

        ' Only clicks in column 1 act. Rows with RowData 0 toggle the box in column 0: grayed
        ' becomes unchecked, and any other state, including checked, becomes checked.
        If lCol = 1 Then
            If grd.RowData(lRow) = 0 Then
                If grd.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, lRow, 0) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexTSGrayed Then
                    grd.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, lRow, 0) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexUnchecked
                    SetCheckedRows(grd, lRow, C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexUnchecked, 1)
                Else
                    grd.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, lRow, 0) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked
                    SetCheckedRows(grd, lRow, C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked, 1)
                End If
            Else
                SetHeaderRow(grd, lRow)
            End If
        End If

    End Sub


#End Region


End Module
