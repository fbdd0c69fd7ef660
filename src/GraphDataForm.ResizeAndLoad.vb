' Lays out and wires up the graph data form. ResizeMe sizes the tab control and the bottom apply
' panel, in one way when the form is shown modally and in another when it sits inside the MDI
' window. ResizeMe is rerun when the form is shown, when a parameter section collapses and when
' the force views are toggled. Load sets defaults and icons, then restores any saved parameters,
' and the input handlers all call ValidateMe. Force selection keeps chklst_Forces and column 0 of
' GRD_ForcesGraphData in step, and can move the grid into a borderless popup and back. Option
' Compare Text makes string comparisons in this file case-insensitive, including the Select Case
' on item names.
Option Compare Text

Partial Friend Class GraphDataForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Recomputes the layout for the currently selected tab page, so it must run again whenever the
    ''' page, the enabled state or the error list changes.
    ''' </summary>
    Public Sub ResizeMe()

        ' The parameter trees are resized first, outside the suspended-layout block, so their new
        ' sizes are in place before the tab height is derived.
        tvw_ProfileParameters.ResizeTree()
        tvw_TransientPipeParameters.ResizeTree()
        tvw_TransientJunctionParameters.ResizeTree()
        tvw_XTSParameters.ResizeTree()

        Try
            Me.SuspendLayout()
            Dim pnl_Add As Control = Nothing
            ' Keeps the last Panel found on the selected page; its height drives the non-modal
            ' sizing below, and Nothing means the page has no panel.
            For Each c As Control In tab_Specs.SelectedTabPage.Controls
                If TypeOf c Is Panel Then
                    pnl_Add = c
                End If

            Next
            If Modal = True Then
                tab_Specs.Dock = DockStyle.Fill
                tab_Specs.BringToFront()
                pnlBottom.Height = 42
                ' The tab stops 5 pixels above the 42-pixel bottom strip.
                tab_Specs.Height = pnlBottom.Top - 5 - tab_Specs.Top
                pnl_Apply.Visible = True
                pnl_Apply.Width = 200
                ' Centres the apply panel; for example, a client width of 600 and a panel width of
                ' 200 give Left = 300 - 100 = 200.
                pnl_Apply.Left = ClientRectangle.Width / 2 - pnl_Apply.Width / 2
                Me.BringToFront()
            Else
                ' When not modal, the form takes the MDI back colour and the tab is undocked and
                ' pinned at (-1, 8). Each value is assigned only when it differs, so a repeated
                ' ResizeMe does not set it again.
                If Not Me.BackColor.Equals(FORMMDI.BackColor) Then
                    Me.BackColor = FORMMDI.BackColor
                End If
                If tab_Specs.Dock <> DockStyle.None Then
                    tab_Specs.Dock = DockStyle.None
                End If

                If tab_Specs.Top <> 8 Or tab_Specs.Left <> -1 Then
                    tab_Specs.Location = New Point(-1, 8)
                End If

                ' The tab is made 6 pixels wider than the form.
                Dim iWidth As Integer = Me.Width + 6
                pnl_Apply.Visible = True
                pnl_Apply.Width = 100
                pnl_Apply.Left = ClientRectangle.Width / 2 - pnl_Apply.Width / 2

                Dim iHeight As Integer
                ' With no panel on the page, the tab fills the form except the 42-pixel bottom
                ' strip, plus a 2-pixel overlap. A disabled form grows the bottom strip by the
                ' stacked-graph label's height.
                If pnl_Add Is Nothing Then
                    iWidth = Me.Width + 6
                    iHeight = Me.Height - 42 + 2
                    pnlBottom.Height = 42
                    If Me.Enabled = True Then
                    Else
                        pnlBottom.Height = 42 + lbl_Stacked.Height
                    End If
                Else
                    ' h is the height the page content needs: page top + panel height + top and
                    ' bottom padding + 10. For example, 25 + 300 + 3 + 3 + 10 = 341. On a
                    ' 600-pixel form 341 is under 558, so the tab gets 343 and the bottom panel
                    ' takes the remaining 259. An h of 700 would cap the tab at 560 with a
                    ' 42-pixel bottom.
                    Dim h As Integer = tab_Specs.SelectedTabPage.Top + pnl_Add.Height + tab_Specs.SelectedTabPage.Padding.Top + tab_Specs.SelectedTabPage.Padding.Bottom + 10
                    If Me.Enabled = True Then
                        If h > Me.Height - 42 Then
                            iHeight = Me.Height - 42 + 2
                            pnlBottom.Height = 42
                        Else
                            iHeight = h + 2
                            pnlBottom.Height = Me.Height - h
                        End If
                    Else
                        ' A disabled form with the stacked label visible reserves that label's
                        ' height too, so both the tab cap and the bottom strip account for it.
                        If lbl_Stacked.Visible Then
                            If h > Me.Height - 42 - lbl_Stacked.Height Then
                                iHeight = Me.Height - 42 + 2 - lbl_Stacked.Height
                                pnlBottom.Height = 42 + lbl_Stacked.Height
                            Else
                                iHeight = h + 2
                                pnlBottom.Height = Me.Height - h
                            End If
                        Else
                            If h > Me.Height - 42 Then
                                iHeight = Me.Height - 42 + 2
                                pnlBottom.Height = 42
                            Else
                                iHeight = h + 2
                                pnlBottom.Height = Me.Height - h
                            End If
                        End If
                    End If
                End If
                ' The tab is resized only when width or height actually changed.
                If tab_Specs.Width <> iWidth Or tab_Specs.Height <> iHeight Then
                    tab_Specs.Size = New Size(iWidth, iHeight)
                End If

                Me.BringToFront()
                ' The bottom panel is raised above the tab so the 2-pixel overlap is covered by
                ' it.
                pnlBottom.BringToFront()
            End If

            ' The error icon is cleared on every pass so an old message does not linger once
            ' ErrorMessages is empty or the label is hidden.
            ErrorProvider1.SetError(pnl_Apply, "")
            ' Only the first message is shown; both conditions are always evaluated because And
            ' does not short-circuit.
            If FORMGraph.ErrorMessages.Count > 0 And lbl_Error.Visible Then
                lbl_Error.Text = FORMGraph.ErrorMessages.Item(0)
                lbl_Error.AutoSize = True
                lbl_Error.Dock = DockStyle.Top
                ' A maximum height of 0 leaves height unbounded, so the auto-sized label wraps at
                ' the tab's width.
                lbl_Error.MaximumSize = New Size(tab_Specs.Width, 0)
                ' Modal: the label is docked into the selected page. Otherwise: the label is
                ' placed below the apply panel and the same text is attached to an error icon at
                ' the panel's top-right, padded 8 pixels.
                If Me.Modal = True Then
                    tab_Specs.SelectedTabPage.Controls.Add(lbl_Error)
                    lbl_Error.BringToFront()
                Else
                    lbl_Error.Dock = DockStyle.Top
                    lbl_Error.Padding = New Padding(4, 4, 4, 4)
                    lbl_Error.Top = pnl_Apply.Top + pnl_Apply.Height
                    lbl_Error.AutoSize = True
                    lbl_Error.BringToFront()
                    ErrorProvider1.SetError(pnl_Apply, lbl_Error.Text)
                    ErrorProvider1.SetIconAlignment(pnl_Apply, ErrorIconAlignment.TopRight)
                    ErrorProvider1.SetIconPadding(pnl_Apply, 8)

                End If
            End If

            ' The parameter columns get a fixed width tied to their time-frame labels, less 12
            ' pixels.
            tvw_TransientPipeParameters.clParameter.OptionsColumn.FixedWidth = True
            tvw_TransientJunctionParameters.clParameter.OptionsColumn.FixedWidth = True

            tvw_TransientPipeParameters.clParameter.Width = lbl_TransientPipeTimeFrame.Width - 12
            tvw_TransientJunctionParameters.clParameter.Width = lbl_TransientJunctionsTimeFrame.Width - 12


        Catch exc As Exception
        Finally
            Me.ResumeLayout()
        End Try


    End Sub
    ''' <summary>
    ''' Serialized graph settings; Load passes them to GraphParamsLoad when present.
    ''' </summary>
    Friend Property GraphParametersString() As String
    Private Sub GraphDataForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lbl_Error.Text = ""
        ' Zero is treated as unset and replaced with a 500000-point limit.
        If GraphMaxTotalPoints = 0 Then GraphMaxTotalPoints = 500000
        ' Owner-draw variable mode leaves item drawing and item heights to draw and measure
        ' handlers.
        chklst_ProfilePipes.DrawMode = DrawMode.OwnerDrawVariable


        Me.opt_DisplayPairs_ShowApplied.Image = My.Resources.aft16_showSelected
        Me.opt_DisplayPairs_ShowAll.Image = My.Resources.aft16_showAll
        btn_Apply.Image = My.Resources.aft16_Check_Blue
        ' Click handlers are wired only when the form is hosted non-modally.
        If Me.Modal Then
        Else
            InitializeClickHandlers()

        End If

        ' Saved parameters are reapplied only when a string has been supplied.
        If GraphParametersString = "" Then
        Else
            GraphParamsLoad(GraphParametersString)
        End If
        ' The CSV export item and its separator are hidden on every load.
        mnuGenerateToCSVFile.Visible = False
        mnuSeparator.Visible = False


    End Sub

    Private Sub ControlsClick(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Walks the whole tab order forward from the form, nested controls included, until
    ''' GetNextControl returns Nothing. It attaches ControlsClick to every control except Labels and
    ''' Panels.
    ''' </summary>
    Private Sub InitializeClickHandlers()
        Dim c As Control = Me
        Do
            c = GetNextControl(c, True)
            If c Is Nothing Then
                Exit Do
            Else
                If TypeOf c Is Label OrElse TypeOf c Is Panel Then
                Else
                    AddHandler c.Click, AddressOf ControlsClick
                End If
            End If
        Loop
    End Sub

    ''' <summary>
    ''' The Y parameter decides the Y unit list and which overlays are allowed. The pump curve can
    ''' stay enabled only for "Head Total" and "Pressure Total", and only when
    ''' SlurryPumpsExistAllHaveCurves; other choices uncheck it first. "SEC" also unchecks and
    ''' disables the water curve. A name not listed leaves the units and checkboxes unchanged.
    ''' </summary>
    Private Sub cmb_SlurryPressureParameter_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_SlurryPressureParameter.SelectedIndexChanged
        If cmb_SlurryPressureParameter.SelectedIndex = -1 Then Exit Sub
        ' SelectedItem is late-bound, so each item must expose a name member.
        Select Case cmb_SlurryPressureParameter.SelectedItem.name
            Case "Head Frictional"
                Load_Length_Units(cmb_SlurryYUnits)
                chk_SlurryShowPumpCurve.CheckState = CheckState.Unchecked
                chk_SlurryShowPumpCurve.Enabled = False
                chk_SlurryShowWaterCurve.Enabled = True
            Case "Head Total"
                Load_Length_Units(cmb_SlurryYUnits)

                chk_SlurryShowPumpCurve.Enabled = SlurryPumpsExistAllHaveCurves
                chk_SlurryShowWaterCurve.Enabled = True
            Case "Im", "Jm"
                Load_HeadGradient_Units(cmb_SlurryYUnits)
                chk_SlurryShowPumpCurve.CheckState = CheckState.Unchecked
                chk_SlurryShowPumpCurve.Enabled = False
                chk_SlurryShowWaterCurve.Enabled = True
            Case "Pressure Frictional"
                Load_PressureDifferential_Units(cmb_SlurryYUnits)
                chk_SlurryShowPumpCurve.CheckState = CheckState.Unchecked
                chk_SlurryShowPumpCurve.Enabled = False
                chk_SlurryShowWaterCurve.Enabled = True

            Case "Pressure Total"
                Load_PressureDifferential_Units(cmb_SlurryYUnits)
                chk_SlurryShowPumpCurve.Enabled = SlurryPumpsExistAllHaveCurves
                chk_SlurryShowWaterCurve.Enabled = True

            Case "SEC"
                Load_SEC_Units(cmb_SlurryYUnits)
                chk_SlurryShowPumpCurve.CheckState = CheckState.Unchecked
                chk_SlurryShowPumpCurve.Enabled = False
                chk_SlurryShowWaterCurve.CheckState = CheckState.Unchecked
                chk_SlurryShowWaterCurve.Enabled = False


            Case "Tau"
                Load_PressureAbsolute_Units(cmb_SlurryYUnits)
                chk_SlurryShowPumpCurve.CheckState = CheckState.Unchecked
                chk_SlurryShowPumpCurve.Enabled = False
                chk_SlurryShowWaterCurve.Enabled = True


        End Select

        ' Validation runs after the unit list is reloaded, so it sees the new units; the form is
        ' then marked dirty.
        ValidateMe()
        DirtySet = True

    End Sub

    Private Sub cmb_SlurryFlowParameter_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_SlurryFlowParameter.SelectedIndexChanged
        ' An index of -1 occurs while the list is cleared or unselected, and is ignored.
        If cmb_SlurryFlowParameter.SelectedIndex = -1 Then Exit Sub
        ' The inverse-time label is hidden first and shown again only for "8V/D", which reuses the
        ' time unit list.
        Me.lbl_SlurryInverseTime.Visible = False
        Select Case cmb_SlurryFlowParameter.SelectedItem.name
            Case "Mass Flowrate"
                Load_MassFlowRate_Units(cmb_SlurryXUnits)
            Case "Velocity"
                Load_Velocity_Units(cmb_SlurryXUnits)
            Case "Volumetric Flowrate"
                Load_VolumetricFlowRate_Units(cmb_SlurryXUnits)

            Case "8V/D"
                Load_Time_Units(cmb_SlurryXUnits)
                Me.lbl_SlurryInverseTime.Visible = True

        End Select
        ValidateMe()
        DirtySet = True

    End Sub
    ''' <summary>
    ''' Each slurry input change revalidates the form and marks it dirty.
    ''' </summary>
    Private Sub txt_SlurryStart_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt_SlurryStart.TextChanged
        ValidateMe()
        DirtySet = True
    End Sub
    Private Sub txt_SlurryEnd_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt_SlurryEnd.TextChanged
        ValidateMe()
        DirtySet = True
    End Sub
    Private Sub cmb_SlurryDataPoints_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_SlurryDataPoints.SelectedIndexChanged
        ValidateMe()
        DirtySet = True
    End Sub
    Private Sub chk_SlurryShowWaterCurve_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chk_SlurryShowWaterCurve.CheckedChanged
        ValidateMe()
        DirtySet = True
    End Sub
    Private Sub chk_SlurryShowPumpCurve_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chk_SlurryShowPumpCurve.CheckedChanged
        ValidateMe()
        DirtySet = True
    End Sub

    ''' <summary>
    ''' Despite its name, this handler is bound to SelectedIndexChanged rather than ItemCheck.
    ''' </summary>
    Private Sub chklst_XTSObjects_ItemCheck(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chklst_XTSObjects.SelectedIndexChanged
        ValidateMe()
        DirtySet = True
    End Sub

    Private Sub txt_XTSTimeRangeStart_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt_XTSTimeRangeStart.TextChanged
        ValidateMe()
        DirtySet = True
    End Sub
    Private Sub txt_XTSTimeRangeStop_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt_XTSTimeRangeStop.TextChanged
        ValidateMe()
        DirtySet = True
    End Sub
    Private Sub chk_XTSDesignAlerts_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chk_XTSDesignAlerts.CheckedChanged
        ValidateMe()
        DirtySet = True
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Close.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' GraphProcessEnd sits in Finally, so it pairs with GraphProcessStart even when ShowGraph
    ''' throws. A modal form closes only when ShowGraph reports success.
    ''' </summary>
    Private Sub btnApplyTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            FORMMDI.GraphList.GraphProcessStart(False)

            If ShowGraph("") = True Then
                Me.Cursor = System.Windows.Forms.Cursors.Default
                If Me.Modal Then Close()
            End If
        Catch ex As Exception
        Finally
            FORMMDI.GraphList.GraphProcessEnd(False, False)
        End Try

    End Sub
    ''' <summary>
    ''' The first layout pass waits for Shown, when the form's real size is known.
    ''' </summary>
    Private Sub GraphDataForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ResizeMe()

    End Sub
    ''' <summary>
    ''' Builds an HTML tooltip for one grid row. Headers come from row 0, columns 1 to Cols-1, cut
    ''' at the first "(", so "Force (lbf)" becomes "Force ". The values come from the given row. The
    ''' first value becomes a bold title and is removed before the rest are tabulated.
    ''' </summary>
    Public Function GetForceTooltip(ByVal row As Integer) As String
        Dim l As New List(Of String())
        For i As Integer = 1 To GRD_ForcesGraphData.Cols - 1
            Dim s(1) As String
            s(0) = GRD_ForcesGraphData.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 0, i)
            If s(0).Contains("(") Then
                s(0) = s(0).Substring(0, s(0).IndexOf("("))

            End If
            l.Add(s)
        Next
        ' List index i maps to grid column i + 1. With Cols = 4 there are three pairs, filled from
        ' columns 1 to 3.
        For i As Integer = 0 To GRD_ForcesGraphData.Cols - 2
            l(i)(1) = GRD_ForcesGraphData.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, row, i + 1)
        Next
        Dim s1 As String = "<TABLE cellpadding=4><TR><TD><strong>" & l(0)(1) & "</strong></TD><TR><TD>"
        l.RemoveAt(0)
        ' The remaining header/value pairs are rendered by ToHTMLTable with the given table and
        ' cell style attributes.
        s1 &= ToHTMLTable(l, "1", " width=""100%"" style=""width:100%; border-collapse:collapse; border: 1px outset #999999"" Cellpadding=""4"" border=""0"" cellspacing=""0""  ", " style=""vertical-align: top; horizontal-align: center; border: 1px solid #DBDBDB"" ")

        s1 &= "</TD></TR></TABLE>"

        Return s1
    End Function
    ''' <summary>
    ''' Clearing lasttip makes the next hover show its tooltip again.
    ''' </summary>
    Private Sub AftCheckedListBox1_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles chklst_Forces.MouseLeave
        tip.Hide()
        lasttip = ""
    End Sub
    ''' <summary>
    ''' Hovering selects the item under the cursor and shows its tooltip. Item i maps to grid row i
    ''' + 1 because row 0 holds the headers.
    ''' </summary>
    Private Sub CheckedListBox1_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles chklst_Forces.MouseMove
        Dim i As Integer = chklst_Forces.IndexFromPoint(e.Location)
        If i > -1 Then
            chklst_Forces.SelectedIndex = i
            Dim s = GetForceTooltip(i + 1)
            ' Identical text is not re-shown, so moving within one item does not redisplay the
            ' tooltip.
            If s = lasttip Then
                Exit Sub
            Else
                tip.Show(s, chklst_Forces, 0, e.Y + 20)
                lasttip = s
            End If

        Else
            tip.Hide()
            lasttip = ""
        End If
    End Sub

    ''' <summary>
    ''' Swaps the checked-list view for the grid view or back, then relayouts because the visible
    ''' panel heights change.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As Object, ByVal e As EventArgs)
        If pnl_ForceGrid.Visible Then
            pnl_Forces.Visible = True
            pnl_ForceSelected.Visible = True
            pnl_ForceGrid.Visible = False
        Else
            pnl_Forces.Visible = False
            pnl_ForceSelected.Visible = False
            pnl_ForceGrid.Visible = True
        End If
        ResizeMe()

    End Sub
    ''' <summary>
    ''' Moves pnl_ForceGrid into the popup frmF, which is created once and reused. The popup is 800
    ''' by 160 and its top is 168 pixels above chklst_Forces on screen, leaving an 8-pixel gap.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_ForcesDetails.Click
        If frmF Is Nothing Then frmF = New Form
        frmF.Padding = New Padding(1)
        frmF.Controls.Add(pnl_ForceGrid)
        frmF.BackColor = Color.Gray
        GRD_ForcesGraphData.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        pnl_ForceGrid.Visible = True
        pnl_ForceGrid.Dock = DockStyle.Fill
        pnl_ForceGrid.Height = 0
        frmF.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        frmF.MinimizeBox = False
        frmF.MaximizeBox = False
        frmF.ControlBox = False
        frmF.Width = 800
        frmF.Height = 160
        frmF.StartPosition = Windows.Forms.FormStartPosition.Manual
        If Me.Modal = True Then
            frmF.Top = chklst_Forces.PointToScreen(New Point(0, 0)).Y - 160 - 8
            frmF.Left = Me.Location.X

        Else
            frmF.Top = chklst_Forces.PointToScreen(New Point(0, 0)).Y - 160 - 8
            ' Non-modal: the right edge sits 5 pixels inside the form. For a client origin at
            ' screen X 100 and a width of 900, Left = 100 + 900 - 800 - 5 = 195.
            frmF.Left = PointToScreen(New Point(0, 0)).X + Me.Width - frmF.Width - 5

        End If
        ' The Deactivate handler returns the grid when the popup loses focus; it removes itself,
        ' so each show attaches it only once.
        AddHandler frmF.Deactivate, AddressOf frmFLostFocus

        frmF.Show()
    End Sub

    ''' <summary>
    ''' Hides the popup and re-parents the grid into pnl_ForcesAll. Sending it to the back makes it
    ''' dock first, at the very top of that panel.
    ''' </summary>
    Public Sub frmFLostFocus(ByVal o As Object, ByVal e As EventArgs)
        ' The guard covers direct calls made before any popup exists.
        If frmF Is Nothing Then Exit Sub
        RemoveHandler frmF.Deactivate, AddressOf frmFLostFocus
        frmF.Hide()
        pnl_ForceGrid.Visible = False
        pnl_ForcesAll.Controls.Add(pnl_ForceGrid)
        pnl_ForceGrid.Dock = DockStyle.Top
        pnl_ForceGrid.SendToBack()

    End Sub
    Private Sub Button8_Click(ByVal sender As Object, ByVal e As EventArgs)
        If frmF Is Nothing Then Exit Sub
        frmF.Close()
    End Sub


    Private Sub GRD_ForcePairGraphData_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_ForcesGraphData.AfterEdit
        SetForceCheckList()
    End Sub

    ''' <summary>
    ''' Copies the column 0 check states into the list, with grid row i mapping to item i - 1. The
    ''' list therefore needs at least Rows - 1 items.
    ''' </summary>
    Public Sub SetForceCheckList()

        For i As Integer = 1 To GRD_ForcesGraphData.Rows - 1
            If GRD_ForcesGraphData.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, i, 0) = C1.Win.C1FlexGrid.CheckEnum.Checked Then
                chklst_Forces.SetItemChecked(i - 1, True)
            Else
                chklst_Forces.SetItemChecked(i - 1, False)
            End If
        Next

    End Sub
    ''' <summary>
    ''' The reverse sync: e.NewValue is the state the item is about to take, and it is written to
    ''' the matching grid row.
    ''' </summary>
    Private Sub AftCheckedListBox1_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles chklst_Forces.ItemCheck

        If e.NewValue = Windows.Forms.CheckState.Checked Then
            GRD_ForcesGraphData.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, e.Index + 1, 0) = C1.Win.C1FlexGrid.CheckEnum.Checked
        Else
            GRD_ForcesGraphData.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, e.Index + 1, 0) = C1.Win.C1FlexGrid.CheckEnum.Unchecked
        End If

    End Sub
    ''' <summary>
    ''' The All, None and Invert buttons reuse the grid pair selection handlers with no sender or
    ''' arguments.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_ForcesAll.Click
        BTN_SelectGridPair_All_Click(Nothing, Nothing)
    End Sub

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_ForcesNone.Click
        BTN_SelectGridPair_None_Click(Nothing, Nothing)
    End Sub

    Private Sub Button5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_ForcesInvert.Click
        BTN_SelectGridPair_Invert_Click(Nothing, Nothing)
    End Sub

    Private Sub Button6_Click_1(ByVal sender As Object, ByVal e As EventArgs)
        frmFLostFocus(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' After a section collapses or expands, the form is relaid out, the header text refreshed and
    ''' the related combos repainted.
    ''' </summary>
    Private Sub lbl_TransientJunctionsParameterY1_Collapse(ByVal collapsed As Boolean) Handles lbl_TransientJunctionsParameterY1.Collapse
        ResizeMe()
        lbl_TransientJunctionsParameterY1.UpdateText()
        cmb_TransientJunctionsParameter.Invalidate()
        cmb_TransientJunctionsParameterY2.Invalidate()
        cmb_TransientJunctionsYUnits.Invalidate()
        cmb_TransientJunctionsY2Units.Invalidate()
    End Sub

    Private Sub lbl_TransientPipeParameterY1_Collapse(ByVal collapsed As Boolean) Handles lbl_TransientPipeParameterY1.Collapse
        ResizeMe()
        lbl_TransientPipeParameterY1.UpdateText()
        cmb_TransientPipeParameters.Invalidate()
        cmb_TransientPipeParametersY2.Invalidate()
        cmb_TransientPipeYUnits.Invalidate()
        cmb_TransientPipeYUnitsY2.Invalidate()

    End Sub

    Private Sub lbl_ProfileParameter_Collapse(ByVal collapsed As Boolean) Handles lbl_ProfileParameter.Collapse
        ResizeMe()

        lbl_ProfileParameter.UpdateText()
        cmb_ProfileParameters.Invalidate()
        cmb_ProfileYUnits.Invalidate()
    End Sub
    Private Sub lbl_XTSParameters_Collapse(ByVal collapsed As Boolean) Handles lbl_XTSParameters.Collapse
        ResizeMe()
        lbl_XTSParameters.UpdateText()
        cmb_XTSParameterY.Invalidate()
        cmb_XTSParameterY.Invalidate()
        cmb_XTSYUnits.Invalidate()
        cmb_XTSY2Units.Invalidate()


    End Sub

    Private Sub pnl_Profile_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles pnl_Profile.Paint

    End Sub
    Private Sub tab_Specs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tab_Specs.Click
    End Sub

    ''' <summary>
    ''' The transient time boxes only revalidate; unlike the slurry and XTS inputs, they do not set
    ''' DirtySet.
    ''' </summary>
    Private Sub txt_TransientPipeStartTime_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt_TransientPipeStartTime.TextChanged
        ValidateMe()
    End Sub

    Private Sub txt_TransientPipeStoptime_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt_TransientPipeStoptime.TextChanged
        ValidateMe()
    End Sub

    Private Sub txt_TransientJunctionsStartTime_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt_TransientJunctionsStartTime.TextChanged
        ValidateMe()

    End Sub

    Private Sub txt_TransientJunctionsStoptime_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt_TransientJunctionsStoptime.TextChanged
        ValidateMe()
    End Sub

    Private Sub pnl_TransientJunction_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles pnl_TransientJunction.Paint


    End Sub

    ''' <summary>
    ''' One handler serves three parameter trees.
    ''' </summary>
    Private Sub tvw_ProfileParameters_Changed() Handles tvw_ProfileParameters.Changed, tvw_TransientJunctionParameters.Changed, tvw_TransientPipeParameters.Changed
        ValidateMe()

    End Sub

    ''' <summary>
    ''' Draws a dark grey vertical divider 3 pixels left of each panel's stop-time box, spanning the
    ''' panel's height; sender is late-bound for Height. Drawing errors are ignored so painting
    ''' carries on.
    ''' </summary>
    Private Sub tl_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles tl_XTSTimes.Paint, tl_TransientJunctionTimes.Paint, tl_TransientPipeTimes.Paint, tl_PvSFlowRateUser.Paint, tl_ForcesTimes.Paint
        Try
            Dim t As Control
            Select Case True
                Case sender Is tl_TransientJunctionTimes : t = Me.txt_TransientJunctionsStoptime
                Case sender Is Me.tl_TransientPipeTimes : t = Me.txt_TransientPipeStoptime
                Case sender Is Me.tl_ForcesTimes : t = Me.txt_Stoptimeforce
                Case sender Is Me.tl_PvSFlowRateUser : t = Me.txt_PvSFlowEnd
                Case sender Is Me.tl_XTSTimes : t = txt_XTSTimeRangeStop
            End Select
            Dim a As Object = sender

            e.Graphics.DrawLine(Pens.DarkGray, t.Location.X - 3, 0, t.Location.X - 3, a.Height)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Both headers toggle together, keyed on the section header's visibility.
    ''' </summary>
    Private Sub lbl_TransientPipeSelect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lbl_TransientPipeSelect.Click
        If Me.lbl_TransientPipeSectionHeader.Visible Then
            lbl_TransientPipeSectionHeader.Visible = False
            lbl_TransientPipeSelectPipeStationsHeader.Visible = False
        Else
            lbl_TransientPipeSectionHeader.Visible = True
            lbl_TransientPipeSelectPipeStationsHeader.Visible = True

        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        frmF.Hide()
    End Sub

    ''' <summary>
    ''' The reset item passes False to Generate and the plain item passes True.
    ''' </summary>
    Private Sub mnuGenerateReset_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuGenerateReset.Click
        Me.Generate(False)
    End Sub

    Private Sub mnuGenerate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuGenerate.Click
        Me.Generate(True)
    End Sub

    Private Sub tvw_ProfileParameters_Load(ByVal sender As Object, ByVal e As EventArgs) Handles tvw_ProfileParameters.Load

    End Sub

    Private Sub lbl_Error_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lbl_Error.Click

    End Sub

    Private Sub lbl_Error_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles lbl_Error.Paint

    End Sub

    Private Sub lbl_Stacked_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lbl_Stacked.Click

    End Sub

    ''' <summary>
    ''' An enabled label paints blank white. A disabled label shows its text in red, inset 10
    ''' pixels, only when FORMGraph holds more than one graph. The inset is taken from
    ''' ClipRectangle, which covers only the region being repainted.
    ''' </summary>
    Private Sub lbl_Stacked_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles lbl_Stacked.Paint
        If lbl_Stacked.Enabled Then
            e.Graphics.Clear(Color.White)
            Exit Sub
        End If
        If FORMGraph.GetGraphs.Count > 1 Then
            e.Graphics.Clear(Color.White)
            Dim rf As RectangleF = e.ClipRectangle
            rf.Inflate(-10, -10)
            e.Graphics.DrawString(lbl_Stacked.Text, lbl_Stacked.Font, Brushes.Red, rf)
        Else
            e.Graphics.Clear(Color.White)
        End If
    End Sub
End Class
