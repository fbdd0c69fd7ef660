Option Compare Text

Imports CodeBase.Graphics
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1Chart
Imports devexpress.xtracharts
Imports DevExpress.XtraBars
Imports DevExpress.XtraTreeList
Imports C1.Win.C1FlexGrid.Classic
Imports DevExpress.XtraEditors


Partial Module CommonControls

#Region " Listbox Utilities"


    Public Function ListItemAlreadyExists(ByRef List1 As AFTListBox, ByRef TextString As String) As Boolean
        Dim i As Integer
        Dim Exists As Boolean = False

        With List1
            For i = 0 To .Items.Count - 1
                ' Option Compare Text makes this name match case-insensitive. An empty list
                ' returns False.
                If List1.Items(i).Name = TextString Then
                    Exists = True
                    Exit For
                End If
            Next
        End With

        Return Exists
    End Function


    '------------------------------------------------------------------------------
    '   FUNCTION:   BuildFlexComboString
    '   
    '   PURPOSE:    To build a String which is used to build a "combolist"
    '               string for a FlexGrid combo box in certain cells.  The
    '               "combolist" string is the items delimited with the pipe
    '               symbol (|).  It is used to return the string rather than
    '               use an array in order to make the code simpler to read.
    '               (One function call as opposed to declaring several arrays
    '               then filling each.)
    '------------------------------------------------------------------------------
    Public Function BuildFlexComboString(ByRef StringArray() As String, _
                                         Optional ByRef FirstItemIndex As Integer = 1, _
                                         Optional ByRef LastItemIndex As Integer = 0) As String
        Dim d As String = "|"
        Dim ReturnStr As String = ""
        Dim FirstItem As Boolean
        Dim i As Integer

        FirstItem = True
        ' With the default indexes (1 to 0) the loop never runs and the result is "". Index 0 is
        ' skipped unless FirstItemIndex is 0. Example: items A, B, C at 1..3 give "A|B|C".
        For i = FirstItemIndex To LastItemIndex
            If Not FirstItem Then ReturnStr = ReturnStr & d
            ReturnStr = ReturnStr & StringArray(i)
            FirstItem = False
        Next i

        Return ReturnStr
    End Function


    Public Function GridHasData(ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
                                Optional ByRef StartRow As Integer = 1, _
                                Optional ByRef StartCol As Integer = 1, _
                                Optional ByRef EndCol As Integer = 1, _
                                Optional ByRef AllColumnsRequired As Boolean = False) As Boolean

        Dim rtncode As Boolean = False
        Dim Col As Integer
        Dim Row As Integer

        With Grid1
            ' Only the single row StartRow is examined. If StartCol > EndCol the result is False
            ' in both modes.
            Row = StartRow
            For Col = StartCol To EndCol
                ' In this mode the result is True only when every cell from StartCol to EndCol is
                ' non-empty. Otherwise one non-empty cell is enough.
                If AllColumnsRequired Then
                    rtncode = True
                    If Len(.TextMatrix(Row, Col)) = 0 Then
                        rtncode = False
                        Exit For
                    End If
                ElseIf Len(.TextMatrix(Row, Col)) > 0 Then
                    rtncode = True
                    Exit For
                End If
            Next
        End With

        Return rtncode
    End Function


    Public Function GetSelectedItemDataList(ByVal List1 As AFTCheckedListBox) As Integer
        With List1
            ' This uses the highlighted item, not the checked ones. A result of 0 cannot be told
            ' apart from an item whose Value is 0.
            If .SelectedIndex >= 0 Then
                GetSelectedItemDataList = List1.Items(.SelectedIndex).Value
            Else
                GetSelectedItemDataList = 0
            End If
        End With

    End Function


    Sub RemoveListBoxUnselectedItems(List1 As AFTCheckedListBox)

        Dim TempList As New List(Of AFTListItem)
        Dim Ttem As AFTListItem
        Dim Itm As AFTListItem
        Dim i As Integer

        ' Since the list box is hard bound, we need to do a few tricks to
        ' re-order the list.
        '
        ' First build a list of all checked items
        For Each Itm In List1.CheckedItems
            ' Copies of the name and value are taken before BindStart empties the list, so the
            ' rebuild does not depend on the old item objects. The kept items stay in CheckedItems
            ' order.
            TempList.Add(New AFTListItem(Itm.Name, Itm.Value))
        Next

        ' Then remove all items from the list
        List1.BindStart()

        ' Now re-add only the checked items
        For Each Ttem In TempList
            List1.AFTList.Add(New AFTListItem(Ttem.Name, Ttem.Value))
        Next

        ' Now bind the list back
        List1.BindEnd()

        ' Now check all the items again since they were
        ' the checked items before.

        For i = 0 To List1.Items.Count - 1
            List1.SetItemChecked(i, True)
        Next
    End Sub


    Public Sub HideGridUncheckedRows(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
                                ByRef CheckColumn As Integer, _
                                ByRef HideRows As Boolean)

        Dim Row As Integer

        With LocalGrid

            .BeginUpdate()

            ' Set after BeginUpdate so that any failure still reaches EndUpdate and the grid is
            ' not left frozen.
            On Error GoTo getout


            ' First Turn all rows Viewable
            '
            For Row = 1 To .Rows - 1 ' don't set the heading row to show
                .RowHidden(Row) = False
            Next

            ' Now Hide the unchecked Rows if Hide Rows is active
            '
            For Row = 1 To .Rows - 1
                ' Only rows marked flexUnchecked are hidden. When HideRows is False, every data
                ' row ends up visible. Row 0, the header, is never changed.
                If .Cell(CellPropertySettings.flexcpChecked, Row, CheckColumn) = CellCheckedSettings.flexUnchecked Then
                    If HideRows Then
                        .RowHidden(Row) = True
                    Else
                        .RowHidden(Row) = False
                    End If
                End If
            Next

getout:
            .EndUpdate()

        End With


    End Sub


    Public Sub SelectItemsInListfromListOfAFTITems(ByRef ListLocal As AFTCheckedListBox, _
                                                   ByRef ItemArray As List(Of AFTListItem))
        Dim idx As Integer
        Dim Itm As AFTListItem

        With ListLocal
            For idx = 0 To .Items.Count - 1
                For Each Itm In ItemArray
                    ' Items are matched by Value, not by name. Items are only ever checked here,
                    ' and existing checks stay as they are.
                    If Itm.Value = .Items(idx).value Then
                        .SetItemChecked(idx, True)
                        Exit For
                    End If
                Next
            Next
        End With
    End Sub

    Public Sub SelectItemsInListFromArray(ByRef ListLocal As AFTCheckedListBox, _
                                              ByRef ItemArray() As Integer, _
                                              ByRef NumItemArray As Integer, _
                                              Optional ByRef AllowSelectNonPositiveItemData As Boolean = False)

        ' For each item in the array, make sure that itemdata for that
        ' item is in the array.  We assume the item array is a list of
        ' ItemData, not item index.
        '
        With ListLocal
            If NumItemArray <= 0 Or .SelectionMode = SelectionMode.None Then
                Return
            End If
        End With

        Dim ItemIndex As Integer
        Dim idx As Integer

        ' Only the first NumItemArray entries are read. Values of zero or below are skipped unless
        ' AllowSelectNonPositiveItemData is set.
        For idx = 0 To NumItemArray - 1
            If (ItemArray(idx) > 0) Or AllowSelectNonPositiveItemData Then
                ItemIndex = ListLocal.AFTListGetIndex(ItemArray(idx))

                ' List mgt can send us a value for code that is not actually part of this
                ' list.  Don't trap on that error.  If we don't find the SelectedIndex
                ' value that is passed, then just ignore since it doesn't have anything 
                ' to do with this list.  This used to generate a fatal exception
                If ItemIndex >= 0 Then
                    ListLocal.SetItemChecked(ItemIndex, True)
                End If
            End If
        Next
    End Sub

    Public Sub EnableListBox(ByRef List1 As AFTListBox, ByRef State As Boolean, _
                  Optional ByRef SetEnable As Boolean = False, Optional ByRef ClearText As Boolean = False)
        With List1
            ' Enabling always turns the list on. Disabling greys the background but leaves the
            ' list usable unless SetEnable is passed.
            If State Then
                .Enabled = State
                .BackColor = SystemColors.Window
            Else
                .BackColor = SystemColors.Control
                If SetEnable Then .Enabled = State
                If ClearText Then
                    ' BindStart followed straight by BindEnd, with nothing added in between, is
                    ' how the items are cleared.
                    .BindStart()
                    .BindEnd()
                End If
            End If
        End With
    End Sub

    Public Sub SortListBox(ByRef List1 As AFTCheckedListBox)
        Dim i As Integer
        Dim SortIndex() As Integer
        Dim SortItem() As String

        Dim NumItems As Integer

        ' Sort the reason list alphabetically  ' Just sort the name list, but pass
        ' the index list to to see how the index numbers are changed for each
        ' name so we can set the proper item in the item list to the proper
        ' value
        With List1
            ' Lists of zero or one item are left untouched.
            If .Items.Count > 1 Then
                NumItems = .Items.Count

                ReDim SortItem(NumItems)
                ReDim SortIndex(NumItems)

                ' The arrays are 1-based, and slot 0 from the ReDim is unused. Unlike
                ' RemoveListBoxUnselectedItems, no check marks are put back after the rebuild.
                For i = 1 To NumItems
                    SortItem(i) = List1.Items(i - 1).Name
                    SortIndex(i) = List1.Items(i - 1).Value
                Next i

                CommonSort.Sort_String_Array_With_LongData(SortItem, SortIndex, NumItems)

                .BindStart()
                For i = 1 To NumItems
                    .AFTListAdd(SortItem(i), SortIndex(i))
                Next i
                .BindEnd()
            End If
        End With
    End Sub

    Public Function GraphOverlayDataExists(ByRef LocalGraph As C1.Win.C1Chart.C1Chart) As Boolean
        ' Determine if there are any overlay series defined
        Dim OverlayDataExists As Boolean = False

        Try
            ' Only the first series of Group1 is checked. Any exception, such as no series at all,
            ' is read as no overlay data.
            If LocalGraph.ChartGroups.Group1.ChartData.SeriesList(0).X.Length > 0 Then
                OverlayDataExists = True
            End If
        Catch
            OverlayDataExists = False
        End Try

        Return OverlayDataExists
    End Function


    Public Function BuildSelectedItemCountDescription(ByRef ListLocal As AFTCheckedListBox, _
                                                  Optional ByRef NumTotal As Integer = 0, _
                                                  Optional ByRef PreText As String = "Selected:") As String
        Dim NumSelected As Integer
        Dim NumDisplayed As Integer
        Dim retl As String

        NumSelected = ListLocal.CheckedItems.Count

        ' If AFTList is Nothing, NumDisplayed stays 0 and the text reads "n of 0".
        If Not ListLocal.AFTList Is Nothing Then
            NumDisplayed = ListLocal.Items.Count
        End If
        retl = ToSTR(NumSelected) & " of " & ToSTR(NumDisplayed)

        ' Example: 3 checked, 10 shown and NumTotal 12 gives "Selected: 3 of 10" followed by the
        ' AddParen form of "2 not shown". With the default NumTotal of 0 that part never appears.
        If NumDisplayed < NumTotal Then
            retl = retl & " " & AddParen(ToSTR(NumTotal - NumDisplayed) & " not shown")
        End If

        ' An empty PreText leaves off both the prefix and its separating space.
        If Len(PreText) > 0 Then retl = PreText & " " & retl

        Return retl
    End Function

#End Region


#Region "Tabs"
    Public Sub DisableTabs(ByVal ts As C1DockingTab)

    End Sub

#End Region


#Region " Set control borders color"

    Public Sub SetControlBorders(dt As C1DockingTab, Optional ExtraPadOnHeaderRow As Integer = 0)
        Dim Page As C1.Win.C1Command.C1DockingTabPage
        Dim Ctl As Control

        For Each Page In dt.TabPages
            Page.Padding = New Padding(8)
            ' Only the direct children of each page are styled. Grids or lists inside nested
            ' containers are skipped.
            For Each Ctl In Page.Controls
                If TypeOf Ctl Is C1FlexGridClassic Then
                    CType(Ctl, C1FlexGridClassic).BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
                    ' Rows are auto-sized first so that the extra header padding is added on top.
                    ' Auto-sizing afterwards would undo it. Each call adds the padding again.
                    CType(Ctl, C1FlexGridClassic).AutoSizeRows()
                    If ExtraPadOnHeaderRow > 0 Then
                        CType(Ctl, C1FlexGridClassic).RowHeight(0) = CType(Ctl, C1FlexGridClassic).RowHeight(0) + ExtraPadOnHeaderRow
                    End If
                End If

                If TypeOf Ctl Is AFTListBox Then
                    CType(Ctl, AFTListBox).BorderStyle = BorderStyle.FixedSingle
                End If
            Next Ctl
        Next Page
    End Sub


#End Region


#Region " Set Styles"


    Public Sub SetGeneralTabStyle(sourcecontainer As Object)

        ' Every docking tab found, at any depth, gets the main tab style. SetFormStyles gives
        ' nested tabs the secondary style instead.
        If TypeOf sourcecontainer Is C1DockingTab Then
            CType(sourcecontainer, C1DockingTab).TabsSpacing = 0
            CType(sourcecontainer, C1DockingTab).VisualStyle = FORMMenus.MDIStyle
            CType(sourcecontainer, C1DockingTab).TabStyle = FORMMenus.MDIMainTabStyle
        End If

        Dim objcontrol As Control
        ' Late-bound: sourcecontainer must expose a Controls collection, or this line throws.
        For Each objcontrol In sourcecontainer.controls
            SetGeneralTabStyle(objcontrol)
        Next
    End Sub


    Public Sub SetFonts(ByVal frm As ContainerControl)
        ' If running on a high DPI screen we need to change the font sizes
        ' since the font sizes are set to match a 96 dpi screen
        If CurrentDPI = 0 Then
            Dim g As System.Drawing.Graphics = frm.CreateGraphics()
            ' DpiX usually 96 on low res screens and 120 on high res screens
            CurrentDPI = g.DpiX
        End If

        ' If not running on a high res screen then all the fonts are correct
        If CurrentDPI = 96 Then
            Exit Sub
        End If

        ' We are on a High-res screen.  All the point fonts were set to correspond
        ' to a 96 DPI screen.  If we are on a higher-res screen (like 150% size, which would be
        ' 144 dpi), then we must decrease the point size so that the screen will
        ' look the same on low and high-res screens

        SetFonts(frm.Controls)
        ' Scaled only after the children. A child that inherits the form's font is given its own
        ' explicit font in the pass above. If the form were shrunk first, those children would
        ' read the already reduced size and shrink twice.
        frm.Font = New Font(frm.Font.FontFamily.Name, (frm.Font.SizeInPoints * 96.0F) / CurrentDPI, frm.Font.Style)
    End Sub


    Public Sub SetFonts(ByVal ctrls As Control.ControlCollection)
        ' If running on a high DPI screen we need to change the font sizes
        ' since the font sizes are set to match a 96 dpi screen.  This function
        ' will change the sizes of all the fonts inproper proportion
        For Each ctl As Control In ctrls
            ' Children are scaled before their parent, for the same inherited-font reason as in
            ' the form-level overload.
            If ctl.Controls.Count > 0 Then SetFonts(ctl.Controls)
            Select Case True
                Case TypeOf ctl Is System.Windows.Forms.Label, TypeOf ctl Is Button, TypeOf ctl Is TextBox, TypeOf ctl Is AFTListBox, _
                    TypeOf ctl Is AFTCheckedListBox, TypeOf ctl Is AFTComboBox, TypeOf ctl Is ListBox, _
                    TypeOf ctl Is CheckedListBox, TypeOf ctl Is ComboBox, TypeOf ctl Is RadioButton, _
                    TypeOf ctl Is CheckBox, TypeOf ctl Is AFTTableLayout, TypeOf ctl Is GroupBox, _
                    TypeOf ctl Is GraphDatMultiGraph, TypeOf ctl Is System.Windows.Forms.ToolStrip, _
                    TypeOf ctl Is DevExpress.XtraTreeList.TreeList, TypeOf ctl Is TableLayoutPanel, _
                    TypeOf ctl Is AFTGrid, TypeOf ctl Is C1FlexGridClassic
                    ' Example: a 10 pt font at 120 dpi becomes 10 * 96 / 120 = 8 pt. A 9 pt font
                    ' at 144 dpi becomes 6 pt, which the floor below then raises to 6.5 pt.
                    ctl.Font = New Font(ctl.Font.FontFamily, (ctl.Font.SizeInPoints * 96.0F) / CurrentDPI, ctl.Font.Style)
            End Select

            ' This floor applies to every control visited, including types not listed above whose
            ' size was not changed.
            If ctl.Font.SizeInPoints < 6.5 Then ctl.Font = New Font(ctl.Font.FontFamily.Name, 6.5F, ctl.Font.Style)
        Next
    End Sub

    '------------------------------------------------------------------------------
    '   SUBROUTINE:  SetFormStyles
    '
    '   PURPOSE:     Called to set the style of each item on the form.
    '                Recursive calls, so it can do the whole form
    '
    '------------------------------------------------------------------------------
    Public Sub SetFormStyles(ByVal SourceControl As Object, Optional ByVal TabLevel As Integer = 0)
        Dim tc As Control

        Try
            If TypeOf SourceControl Is C1DockingTab Then
                CType(SourceControl, C1DockingTab).TabsSpacing = 0
                CType(SourceControl, C1DockingTab).VisualStyle = FORMMenus.MDIStyle
                Select Case TabLevel
                    Case 0      'Main page tab
                        CType(SourceControl, C1DockingTab).TabStyle = FORMMenus.MDIMainTabStyle
                    Case Else
                        CType(SourceControl, C1DockingTab).TabStyle = FORMMenus.MDISecondaryTabStyle
                End Select
                ' TabLevel is ByVal, so this increment reaches only this tab's descendants. The
                ' outermost docking tab gets the main style and any nested tab gets the secondary
                ' style.
                TabLevel = TabLevel + 1

            ElseIf TypeOf SourceControl Is C1FlexGridClassic Then
                CType(SourceControl, C1FlexGridClassic).VisualStyle = FORMMenus.GridStyle
                CType(SourceControl, C1FlexGridClassic).AllowSorting = AllowSortingEnum.None
                CType(SourceControl, C1FlexGridClassic).EditOptions = C1.Win.C1FlexGrid.EditFlags.None
                CType(SourceControl, C1FlexGridClassic).TabBehavior = TabBehaviorSettings.flexTabCells
                CType(SourceControl, C1FlexGridClassic).AllowDragging = AllowDraggingEnum.None

            ElseIf TypeOf SourceControl Is AFTGrid Then
                CType(SourceControl, AFTGrid).VisualStyle = FORMMenus.GridStyle
                CType(SourceControl, AFTGrid).AllowSorting = AllowSortingEnum.None
                CType(SourceControl, AFTGrid).EditOptions = C1.Win.C1FlexGrid.EditFlags.None
                CType(SourceControl, AFTGrid).TabBehavior = TabBehaviorSettings.flexTabCells
                CType(SourceControl, AFTGrid).AllowDragging = AllowDraggingEnum.None
            ElseIf TypeOf SourceControl Is Form Then
                ' Let's not show the control box on the top of a MDI form
                AddOrRemoveControlBox(CType(SourceControl, Form), False)
            ElseIf TypeOf SourceControl Is C1ToolBar Then
                CType(SourceControl, C1ToolBar).VisualStyle = FORMMenus.MDIStyle
            End If

            For Each tc In SourceControl.Controls
                SetFormStyles(tc, TabLevel)
            Next
        Catch eX As System.Exception
        End Try
    End Sub
#End Region

#Region " Set Grid Colors "
    Public Sub SetGridTextColor(ByRef SourceGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef cellcolor As Color, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer)
        Dim row As Integer
        Dim col As Integer

        ' Both row and column ranges are inclusive. A reversed range (row2 < row1) does nothing.
        For row = row1 To row2
            For col = col1 To col2
                SetGridTextColor(SourceGrid, cellcolor, row, col)
            Next
        Next
    End Sub

    Public Sub SetGridTextColor(ByRef SourceGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef cellcolor As Color, row As Integer, col As Integer)
        Dim mycell As AFTGrid.AFTCellDataStruct
        Dim CellData As Object
        Try
            'Check to see if we are dealing with an AFT Grid (new code) or a
            'flexgrid classic (old code) control
            If TypeOf SourceGrid Is AFTGrid Then
                With SourceGrid
                    ' An AFTGrid keeps its colours inside the cell's Data object instead of the
                    ' cell ForeColor. A cell whose Data is of another type throws in the cast, and
                    ' the cell is left unchanged without notice.
                    CellData = .Cell(CellPropertySettings.flexcpData, row, col)
                    mycell = CType(CellData, AFTGrid.AFTCellDataStruct)
                    mycell.TextColor = cellcolor
                    mycell.TextColorSet = True
                    ' The changed copy must be stored back into the cell's Data. Without this
                    ' write the colour change is not kept.
                    .Cell(CellPropertySettings.flexcpData, row, col) = mycell
                End With


            Else
                SourceGrid.Cell(CellPropertySettings.flexcpForeColor, row, col) = cellcolor
            End If
        Catch
        End Try
    End Sub

    Public Function GetGridTextColor(ByRef SourceGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, row As Integer, col As Integer) As Color
        Dim mycell As AFTGrid.AFTCellDataStruct
        Dim CellData As Object
        Dim retcolor As Color
        Try
            'Check to see if we are dealing with an AFT Grid (new code) or a
            'flexgrid classic (old code) control
            If TypeOf SourceGrid Is AFTGrid Then
                With SourceGrid
                    CellData = .Cell(CellPropertySettings.flexcpData, row, col)
                    mycell = CType(CellData, AFTGrid.AFTCellDataStruct)
                    retcolor = mycell.TextColor
                End With
            Else
                CellData = SourceGrid.Cell(CellPropertySettings.flexcpForeColor, row, col)
                retcolor = CType(CellData, Color)
            End If
        Catch
        End Try
        ' Stays at the default Color (Color.Empty) if the read fails. For an AFTGrid the stored
        ' TextColor is returned even when TextColorSet is False.
        Return retcolor
    End Function

    Public Sub ClearGridTextColor(ByRef SourceGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer)
        Dim row As Integer
        Dim col As Integer
        For row = row1 To row2
            For col = col1 To col2
                ClearGridTextColor(SourceGrid, row, col)
            Next
        Next
    End Sub
    Public Sub ClearGridTextColor(ByRef SourceGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, row As Integer, col As Integer)
        Dim mycell As AFTGrid.AFTCellDataStruct
        Dim CellData As Object
        Try
            'Check to see if we are dealing with an AFT Grid (new code) or a
            'flexgrid classic (old code) control
            If TypeOf SourceGrid Is AFTGrid Then
                With SourceGrid
                    CellData = .Cell(CellPropertySettings.flexcpData, row, col)
                    mycell = CType(CellData, AFTGrid.AFTCellDataStruct)
                    ' Clearing means black with TextColorSet reset, not a return to the grid's
                    ' style colour.
                    mycell.TextColor = Color.Black
                    mycell.TextColorSet = False
                    .Cell(CellPropertySettings.flexcpData, row, col) = mycell
                End With
            Else 'not an AFTGrid
                SourceGrid.Cell(CellPropertySettings.flexcpForeColor, row, col) = Color.Black
            End If
        Catch
        End Try

    End Sub

    Public Sub SetGridCellColor(ByRef SourceGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef cellcolor As Color, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer)
        Dim row As Integer
        Dim col As Integer

        For row = row1 To row2
            For col = col1 To col2
                SetGridCellColor(SourceGrid, cellcolor, row, col)
            Next
        Next
    End Sub

    Public Sub SetGridCellColor(ByRef SourceGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef cellcolor As Color, row As Integer, col As Integer)
        Dim mycell As AFTGrid.AFTCellDataStruct
        Dim CellData As Object
        Try
            'Check to see if we are dealing with an AFT Grid (new code) or a
            'flexgrid classic (old code) control
            If TypeOf SourceGrid Is AFTGrid Then
                With SourceGrid
                    CellData = .Cell(CellPropertySettings.flexcpData, row, col)
                    mycell = CType(CellData, AFTGrid.AFTCellDataStruct)
                    ' Unlike the text colour, no flag records that a back colour was set.
                    mycell.BackColor = cellcolor
                    .Cell(CellPropertySettings.flexcpData, row, col) = mycell
                End With
            Else
                SourceGrid.Cell(CellPropertySettings.flexcpBackColor, row, col) = cellcolor
            End If
        Catch
        End Try
    End Sub

#End Region

#Region " Initl preload List data "
    Public Sub InitListControls(c As Control)
        Dim LocalControl As Control
        For Each LocalControl In c.Controls
            ' Recursion stops at a list control, so list controls nested inside another list
            ' control are not bound here.
            If TypeOf LocalControl Is AFTListControl Then
                CType(LocalControl, AFTListControl).BindStart()
                CType(LocalControl, AFTListControl).BindEnd()
            Else
                If LocalControl.Controls.Count > 0 Then InitListControls(LocalControl)
            End If
        Next
    End Sub
#End Region

End Module
