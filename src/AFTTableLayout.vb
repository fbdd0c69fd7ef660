''' <summary>
''' A two-column table panel that, when AFTPerformLayout is set, restyles its child controls on
''' every layout pass and then sizes its rows and its own height to fit them. OnLayout first
''' normalises each child: fill docking, margins that leave AFTControlborder-wide gaps between
''' cells, padding, flat drop-down-list combo boxes, left-aligned text boxes, and a
''' collapse-dependent colour for AFTTableLayoutDropDown headers. It then makes the measured rows
''' absolute and sums their heights into the panel height. The mouse overrides let the user drag the
''' boundary between the two columns. OnMouseMove shows a split cursor near the boundary,
''' OnMouseDown records a start point only while that cursor is shown, and a later left-button move
''' resizes both columns.
''' </summary>
Public Class AFTTableLayout : Inherits TableLayoutPanel

    Public Property AFTControlborder As Integer = 1
    Public Property AFTControlPadding As Integer = 4
    Public Property AFTColorLeft As Color = Color.Gainsboro
    Public Property AFTColorRight As Color = Color.FromArgb(232, 232, 232)
    Public Property AFTCellHeight As Integer = 20
    Public Property AFTPerformLayout As Boolean = False
    Public Property AFTHeightAdjust As Integer = 1

    Protected Overrides Sub OnLayout(levent As System.Windows.Forms.LayoutEventArgs)
        MyBase.OnLayout(levent)

        ' Nothing beyond the base layout happens unless the flag is set, so by default the panel
        ' behaves like a plain TableLayoutPanel.
        If Not AFTPerformLayout Then Exit Sub

        Try
            ' Changing Dock, Margin and RowStyles inside the loops would otherwise trigger nested
            ' layouts; the Finally block resumes layout even when a step throws.
            Me.SuspendLayout()
            For Each ctrl As Control In Controls
                ' An exception from one child is swallowed here so the remaining children are
                ' still styled.
                Try
                    Dim pos As TableLayoutPanelCellPosition = GetCellPosition(ctrl)

                    If ctrl.Dock <> DockStyle.Fill Then ctrl.Dock = DockStyle.Fill

                    If pos.Column = 0 Then
                        ctrl.Padding = New Padding(AFTControlPadding)
                        If TypeOf ctrl Is Label AndAlso CType(ctrl, Label).AutoSize Then CType(ctrl, Label).AutoSize = False

                        If TypeOf ctrl Is ListBox Or TypeOf ctrl Is Panel Then

                        End If

                        ' Left-column cells get left and top gaps but no right gap, and only the
                        ' last row adds a bottom gap, so neighbouring rows share a single line;
                        ' with a border of 1 a middle row gets (1,1,0,0) and the last row
                        ' (1,1,0,1).
                        If pos.Row < RowCount - 1 Then
                            If ctrl.Margin.Left <> AFTControlborder Or ctrl.Margin.Top <> AFTControlborder Or ctrl.Margin.Right <> 0 Or ctrl.Margin.Bottom <> 0 Then ctrl.Margin = New Padding(AFTControlborder, AFTControlborder, 0, 0)
                        Else
                            If ctrl.Margin.Left <> AFTControlborder Or ctrl.Margin.Top <> AFTControlborder Or ctrl.Margin.Right <> 0 Or ctrl.Margin.Bottom <> AFTControlborder Then ctrl.Margin = New Padding(AFTControlborder, AFTControlborder, 0, AFTControlborder)
                        End If
                    Else
                        If TypeOf ctrl Is Label Or TypeOf ctrl Is TextBox Then

                            ' Each property is reassigned only when it differs, which avoids an
                            ' extra layout request on every pass.
                            If ctrl.Padding.Left <> 0 Or ctrl.Padding.Top <> AFTControlPadding Or ctrl.Padding.Right <> AFTControlPadding Or ctrl.Padding.Bottom <> AFTControlPadding Then ctrl.Padding = New Padding(0, AFTControlPadding, AFTControlPadding, AFTControlPadding)

                        End If
                        ' A collapsed header takes AFTColorRight and an expanded one AFTColorLeft.
                        If TypeOf ctrl Is AFTTableLayoutDropDown Then

                            If CType(ctrl, AFTTableLayoutDropDown).AFTCollapse Then
                                ctrl.BackColor = AFTColorRight
                            Else
                                ctrl.BackColor = AFTColorLeft
                            End If

                        End If

                        ' Right-column cells also get a right gap, which closes the grid on the
                        ' panel's right edge.
                        If pos.Row < RowCount - 1 Then
                            If ctrl.Margin.Left <> AFTControlborder Or ctrl.Margin.Top <> AFTControlborder Or ctrl.Margin.Right <> AFTControlborder Or ctrl.Margin.Bottom <> 0 Then ctrl.Margin = New Padding(AFTControlborder, AFTControlborder, AFTControlborder, 0)
                        Else
                            If ctrl.Margin.Left <> AFTControlborder Or ctrl.Margin.Top <> AFTControlborder Or ctrl.Margin.Right <> AFTControlborder Or ctrl.Margin.Bottom <> AFTControlborder Then ctrl.Margin = New Padding(AFTControlborder, AFTControlborder, AFTControlborder, AFTControlborder)
                        End If
                    End If

                    If TypeOf ctrl Is ComboBox Then
                        Dim cmb As ComboBox = CType(ctrl, ComboBox)
                        If cmb.FlatStyle <> FlatStyle.Flat Then cmb.FlatStyle = FlatStyle.Flat
                        If cmb.DropDownStyle <> ComboBoxStyle.DropDownList Then cmb.DropDownStyle = ComboBoxStyle.DropDownList
                    End If
                    If TypeOf ctrl Is TextBox Then
                        Dim txt As TextBox = CType(ctrl, TextBox)
                        If txt.TextAlign <> HorizontalAlignment.Left Then
                            txt.TextAlign = HorizontalAlignment.Left
                        End If
                    End If

                    ' Rows are reset to AutoSize here, but the second loop turns every row it
                    ' measures to Absolute, so only rows without a qualifying control stay
                    ' AutoSize.
                    If RowStyles.Item(pos.Row).SizeType <> SizeType.AutoSize Then RowStyles.Item(pos.Row).SizeType = SizeType.AutoSize

                    ctrl.Invalidate()
                    ' Removing before adding keeps exactly one handler per control, even though
                    ' OnLayout runs many times.
                    RemoveHandler ctrl.MouseMove, AddressOf CtrlMouseMove
                    AddHandler ctrl.MouseMove, AddressOf CtrlMouseMove
                Catch ex As Exception
                End Try
            Next

            ' A row is measured from its right-column control, or from a left-column control
            ' spanning both columns; hidden right-column controls add nothing. The total counts
            ' top and bottom margins but the row height only the top one: height 20 with margins
            ' (1 top, 0 bottom) gives row 21 and adds 21, while the last row with bottom 1 gives
            ' row 21 and adds 22.
            Dim lastAFTRowAbsoluteHeight As Integer = 0
            For Each ctrl As Control In Controls
                Dim pos As TableLayoutPanelCellPosition = GetCellPosition(ctrl)
                If pos.Column = 1 And ctrl.Visible Then
                    lastAFTRowAbsoluteHeight = lastAFTRowAbsoluteHeight + ctrl.Height + ctrl.Margin.Top + ctrl.Margin.Bottom
                    RowStyles.Item(pos.Row).SizeType = SizeType.Absolute
                    RowStyles.Item(pos.Row).Height = ctrl.Height + ctrl.Margin.Top
                ElseIf pos.Column = 0 And GetColumnSpan(ctrl) = 2 Then
                    lastAFTRowAbsoluteHeight = lastAFTRowAbsoluteHeight + ctrl.Height + ctrl.Margin.Top + ctrl.Margin.Bottom
                    RowStyles.Item(pos.Row).SizeType = SizeType.Absolute
                    RowStyles.Item(pos.Row).Height = ctrl.Height + ctrl.Margin.Top
                End If
            Next
            ' Three such rows plus the default adjustment of 1 give 21 + 21 + 22 + 1 = 65.
            If Height <> lastAFTRowAbsoluteHeight + AFTHeightAdjust Then Height = lastAFTRowAbsoluteHeight + AFTHeightAdjust

            ' The right column takes whatever width the left column leaves; without two column
            ' styles this throws into the outer Catch.
            If ColumnStyles.Item(1).Width <> Width - ColumnStyles.Item(0).Width Then ColumnStyles.Item(1).Width = Width - ColumnStyles.Item(0).Width


        Catch ex As Exception
        Finally
            Me.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' Swallows the key and opens the combo box's list instead of letting the key change the
    ''' selection.
    ''' </summary>
    Private Sub ComboBoxKeyPress(sender As Object, e As KeyEventArgs)
        e.Handled = True
        e.SuppressKeyPress = True
        CType(sender, ComboBox).DroppedDown = True
    End Sub

    Private Sub ComboBoxEnter(sender As Object, e As EventArgs)
        CType(sender, ComboBox).SelectedText = ""
        If CType(sender, ComboBox).DroppedDown Then
            CType(sender, ComboBox).DroppedDown = True
        Else
            CType(sender, ComboBox).DroppedDown = True
        End If
    End Sub

    ''' <summary>
    ''' Resets the cursor over a child so the split cursor chosen by the panel does not stay visible
    ''' over it; the Cursor access is late-bound on Object.
    ''' </summary>
    Private Sub CtrlMouseMove(ByVal o As Object, ByVal e As MouseEventArgs)
        o.Cursor = Cursors.Default
    End Sub

    Private leftWidthPCT As Single = 0

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)

        Dim ColLeft As ColumnStyle = ColumnStyles(0)
        Dim ColRight As ColumnStyle = ColumnStyles(1)

        ' Dragging needs both the held left button and a start point from OnMouseDown; splitX is
        ' clamped to [0, Width], so with width 300 a move to X = 350 gives 300/0 and X = -10 gives
        ' 0/300.
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso StartSplit <> Point.Empty Then
            Dim splitX As Integer = Math.Max(0, Math.Min(e.X, Me.Width))
            ColLeft.Width = splitX
            ColRight.Width = Me.Width - splitX
        ElseIf e.Button = Windows.Forms.MouseButtons.None Then
            ' The hover band is strict on both sides: with a left width of 120, X values 119, 120
            ' and 121 show the split cursor.
            If e.X < ColLeft.Width + 2 And e.X > ColLeft.Width - 2 Then
                Me.Cursor = Cursors.VSplit
            Else
                Me.Cursor = Cursors.Default
            End If
        End If

    End Sub
    ''' <summary>
    ''' Point.Empty means no drag is in progress.
    ''' </summary>
    Private StartSplit As Point
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        ' The cursor was set by the hover test in OnMouseMove, so a drag can only start on the
        ' column boundary.
        If Me.Cursor = Cursors.VSplit Then
            StartSplit = e.Location
        Else
            StartSplit = Point.Empty
        End If
    End Sub
End Class
