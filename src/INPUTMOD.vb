Option Compare Text
''' <summary>
''' With Option Compare Text in force, every string = and &lt; in this module compares without
''' regard to letter case. This includes Select Case on tab page names and the alphabetical ordering
''' of loss types in SetAddLossInfo.
''' </summary>
Module INPUTMOD

    'Critical Global Variables
    Private Const NumCommonParams = 8
    ''' <summary>
    ''' Junction indices into JctObj in tag-sorted order, 1-based and rebuilt by SortInputDataByTag.
    ''' Loops read JctIndexSortedByTag(I) for I = 1 To MaxJctIndex, so rows and list blocks come out
    ''' in junction number order.
    ''' </summary>
    Private JctIndexSortedByTag() As Integer
    ''' <summary>
    ''' Pipe indices into PipeObj in tag-sorted order, rebuilt by SortInputDataByTag. The pipe grid,
    ''' detail list, elevation grid and notes all iterate through this array.
    ''' </summary>
    Private PipeIndexSortedByTag() As Integer
    ''' <summary>
    ''' Pipe numbers in the same order as PipeIndexSortedByTag, so PipeTagArray(I) is the Number of
    ''' PipeObj(PipeIndexSortedByTag(I)).
    ''' </summary>
    Private PipeTagArray() As Integer
    ''' <summary>
    ''' Junction numbers in sorted order. FindNextGridJctNumber steps through this array and maps
    ''' each number back to an object index with WORKMOD.JctIndexFromTag.
    ''' </summary>
    Private JctTagArray() As Integer
    ''' <summary>
    ''' Highest used index in AddLossCats and AddLossTypes, equal to the last column index of
    ''' GRD_PipeLossInput. Index 1 is the Total K column and indices from 2 up are loss type
    ''' columns; grid column 0, the pipe label, has no entry.
    ''' </summary>
    Private NumUniqueAddLoses As Integer
    ''' <summary>
    ''' Category of each loss grid column, indexed like the grid columns. A column is identified by
    ''' its category together with the type text stored at the same index in AddLossTypes.
    ''' </summary>
    Private AddLossCats() As CAddLoss.addlossCatEnum
    ''' <summary>
    ''' Loss type text of each loss grid column, compared with a loss's derived type name to find
    ''' the column where it is shown.
    ''' </summary>
    Private AddLossTypes() As String
    Public GridFocus As Integer

#Region "  Local functions made public for speed"

    ''' <summary>
    ''' Returns True as soon as one of the pipe's additional losses has no matching loss grid
    ''' column, that is, GetAddLossColumn gives 0. FillMDPipeGrid uses this to abandon a single-row
    ''' refresh and rebuild the whole pipe screen. A pipe with no losses returns False.
    ''' </summary>
    Private Function DidAddLossesChange(ByRef PipeIndex As Integer) As Boolean

        Dim J As Integer
        Dim Changes As Boolean
        Dim Column As Integer
        Dim Category As CAddLoss.addlossCatEnum
        Dim AddLossType As String

        Changes = False
        With GlobalMod.PipeObj(PipeIndex).AddLossObj
            For J = 1 To .NumAddLosses
                Category = .AddLoss(J)
                ' Special-category losses, and any loss with no library index (LossIndex 0), are
                ' keyed by the special category text for their LossID; all others by the library
                ' item's type name. SetAddLossInfo and PipeLossCellString derive the type the same
                ' way, so the keys compare equal.
                If Category = CAddLoss.addlossCatEnum.addlossCatSpecial Or .LossIndex(J) = 0 Then
                    AddLossType = COMPDATA.AddLossMgr.GetAddLossCatText(CAddLoss.addlossCatEnum.addlossCatSpecial, .LossID(J))
                Else
                    AddLossType = COMPDATA.AddLossMgr.AddLossItem(.LossIndex(J)).AddLossType
                End If
                Column = GetAddLossColumn(Category, AddLossType)
                If Column = 0 Then
                    Changes = True
                    Exit For
                End If
            Next J

        End With    'Pipe loss obj

        DidAddLossesChange = Changes

    End Function
    ''' <summary>
    ''' Rebuilds LST_PipeDetail with one block of text lines per shown pipe in tag order, each block
    ''' followed by a blank line. FillMDPipeGrid calls it on both a single-row refresh and a full
    ''' rebuild.
    ''' </summary>
    Private Sub FillMDPipeDetail()

        'This subroutine fills the MD pipe detail item list

        If EXE_Mode Then On Error Resume Next

        Dim I As Integer
        Dim J As Integer
        Dim K As Integer
        Dim PipeIndex As Integer
        Dim PrintString() As String

        ' The list is hidden while items are added and shown again at the end, so it is not
        ' redrawn item by item.
        With FORMInput.LST_PipeDetail
            .Visible = False
            .Items.Clear()
            ReDim PrintString(1)
            K = 1
            For I = 1 To MaxPipeIndex
                PipeIndex = PipeIndexSortedByTag(I)
                If PipeObj(PipeIndex).ShowInModelData Then
                    ' After this call, entries 1 through K of PrintString are copied to the list,
                    ' so K carries back the number of lines produced for this pipe.
                    Call PIPEMod.MakePipeLossPrintString(PipeIndex, PrintString, K)
                    For J = 1 To K
                        .Items.Add(PrintString(J))
                    Next J
                    .Items.Add(" ")
                End If
            Next I
            .Visible = True
        End With

        Exit Sub

    End Sub
    ''' <summary>
    ''' Keeps the junction Curve_Data tab in step with MDPref.ShowJctRawData. It then lists, for
    ''' each shown junction that has a raw data file, a title, its curve-fit equations, column
    ''' headings with units and the raw data points. The list is cleared first and gets a
    ''' placeholder line when nothing qualifies.
    ''' </summary>
    Public Sub FillOrHideJctRawData()

        ' When EXE_Mode is set, runtime errors are skipped and execution resumes at the next
        ' statement, so a failing step leaves the display partly filled instead of raising.
        If EXE_Mode Then On Error Resume Next

        Dim I As Integer
        Dim J As Integer
        Dim K As Integer
        Dim JctIndex As Integer
        Dim JumpToSection As Boolean
        Dim CurveSetNum As Integer
        Dim SectionNum As Integer
        Dim CurveFitCurveNum As Integer
        Dim TitleText As String
        Dim CurveFitYData As String
        Dim XData As String
        Dim ChoiceText As String
        Dim ChoiceUnitsText As String
        Dim FlowString As String
        Dim FlowUnitsString As String
        Dim DHString As String
        Dim DHUnitsString As String
        Dim NPSHString As String
        Dim NPSHUnitsString As String
        Dim EFFString As String
        Dim EFFUnitsString As String

        With FORMInput.LST_JctRawData
            .Visible = False
            .Items.Clear()
        End With

        Dim JctRawTab As C1.Win.C1Command.C1DockingTab = FORMInput.TAB_MDJunctions
        Dim JctRawTabsExist As Boolean
        ' JctRawTabsExist records whether a page named Curve_Data is already on the junction tab
        ' strip when the call begins.
        If JctRawTab.TabPages.Contains(JctRawTab.TabPages("Curve_Data")) = True Then
            JctRawTabsExist = True
        Else
            JctRawTabsExist = False
        End If

        ' There are three outcomes. When the option is on and the page is missing, a page hosting
        ' LST_JctRawData is created. When the option is off or there are no junctions and the page
        ' exists, it is removed and nothing is filled. Otherwise execution falls through and the
        ' list is refilled.
        If COMPDATA.MDPref.ShowJctRawData > 0 And Not JctRawTabsExist Then
            Dim JctRawTabPage As New C1.Win.C1Command.C1DockingTabPage
            With JctRawTabPage
                .Name = "Curve_Data"
                .Text = "Curve Data"
                ' Tag -2 is the code SetJctGridToTab reads to make LST_JctRawData visible when
                ' this page is selected.
                .Tag = CommonStrings.ToSTR(-2)
                .Padding = New System.Windows.Forms.Padding(8)
                .Controls.Add(FORMInput.LST_JctRawData)
                .BackColor = System.Drawing.SystemColors.Control
                FORMInput.LST_JctRawData.Visible = True
                FORMInput.LST_JctRawData.Dock = DockStyle.Fill
            End With
            JctRawTab.TabPages.Add(JctRawTabPage)
        ElseIf (COMPDATA.MDPref.ShowJctRawData = 0 Or MaxJctIndex = 0) And JctRawTabsExist Then
            With FORMInput
                'Remove from Input tab strip
                CommonControls.RemoveTabFromTabStrip(.TAB_MDJunctions, "Curve_Data")
            End With
            FORMInput.LST_JctRawData.Visible = False
            Exit Sub
        End If

        ' Each junction is scanned with a Do loop in which SectionNum counts sections: a loss-type
        ' junction can supply only section 1, a pump one section per pump configuration. The loop
        ' ends on the first pass that finds no raw data set, or for a pump when its configurations
        ' run out. So a pump configuration without a raw data file also stops listing of the
        ' configurations after it.
        For I = 1 To MaxJctIndex
            JctIndex = JctIndexSortedByTag(I)
            SectionNum = 0
            With JctObj(JctIndex)
                If .ShowInModelData Then
                    Do
                        JumpToSection = False
                        CurveSetNum = 0
                        Select Case .JctType
                            ' For these loss-type junctions only the first section qualifies, and
                            ' only when the loss model is variable K or polynomial and the raw
                            ' data file name resolves to a data set index above zero.
                            ' CurveFitCurveNum 1 then selects the loss-data layout. On the second
                            ' pass JumpToSection stays False, which ends the loop.
                            Case VERSION.JctTypeEnum.JCT_VALVE, VERSION.JctTypeEnum.JCT_FLOW_CONTROL, VERSION.JctTypeEnum.JCT_TANK_MIXER, VERSION.JctTypeEnum.JCT_LOSS_FROM_TO_INVERSE, VERSION.JctTypeEnum.JCT_GENERIC_X_TO_Y, VERSION.JctTypeEnum.JCT_TURBINE_WH, VERSION.JctTypeEnum.JCT_LOSS_FROM_TO, VERSION.JctTypeEnum.JCT_RCV, VERSION.JctTypeEnum.JCT_CONTROL_VALVE, VERSION.JctTypeEnum.JCT_TURBINE, VERSION.JctTypeEnum.JCT_SAFETY_VALVE
                                SectionNum = SectionNum + 1
                                If SectionNum = 1 Then
                                    If .SpecificJunctionType.LossType = GlobalMod.lossModelEnum.lossModelKVariable Or .SpecificJunctionType.LossType = GlobalMod.lossModelEnum.lossModelPolynomial Then
                                        If Not CommonStrings.EmptyString(.RawDataFileName) Then
                                            CurveSetNum = COMPDATA.RawDataManager.GetDataSetIndex(.RawDataFileName)
                                            If CurveSetNum > 0 Then
                                                JumpToSection = True
                                                CurveFitCurveNum = 1
                                            End If
                                        End If
                                    End If
                                End If
                            ' A pump's pass ends the loop once SectionNum exceeds NumConfigs or
                            ' the configuration slot is Nothing. CurveFitCurveNum 2 selects the
                            ' pump layout.
                            Case VERSION.JctTypeEnum.JCT_PUMP
                                SectionNum = SectionNum + 1
                                If .JPump.NumConfigs < SectionNum Then Exit Do
                                If (.JPump.PumpConfig(SectionNum) Is Nothing) Then Exit Do
                                If Not CommonStrings.EmptyString(.JPump.PumpConfig(SectionNum).RawDataFileName) Then
                                    CurveSetNum = COMPDATA.RawDataManager.GetDataSetIndex(.JPump.PumpConfig(SectionNum).RawDataFileName)
                                    If CurveSetNum > 0 Then
                                        JumpToSection = True
                                        CurveFitCurveNum = 2
                                    End If
                                End If
                        End Select
                        If JumpToSection And CurveSetNum > 0 Then
                            Select Case CurveFitCurveNum
                                Case 1
                                    'Print loss data
                                    If .SpecificJunctionType.FlowType = GlobalMod.FlowTypeEnum.TYPE_VOLFLOW Then
                                        FlowString = "Q"
                                    Else
                                        FlowString = "mdot"
                                    End If
                                    FlowUnitsString = .SpecificJunctionType.FlowUnits
                                    If .SpecificJunctionType.PressureType = GlobalMod.PressureTypeEnum.TYPE_HGL Then
                                        DHString = "dH"
                                    Else
                                        DHString = "dP"
                                    End If
                                    DHUnitsString = .SpecificJunctionType.PressureUnits
                                    TitleText = COMPDATA.JunctionTypeText(.JctType) & " -- " & .NumberAndName(True, 1, True) & " -- Loss Data --"
                                    FORMInput.LST_JctRawData.Items.Add(TitleText)
                                    If .SpecificJunctionType.LossType = GlobalMod.lossModelEnum.lossModelKVariable Then
                                        DHString = "K"
                                        DHUnitsString = ""
                                    End If
                                    CurveFitYData = "Curve Fit: " & DHString & " = "
                                    ' Zero constants are skipped and the power of flow comes from
                                    ' the constant's position. Example: constants 1.5, 0 and 0.02
                                    ' give text of the form "Curve Fit: dH = 1.5 + 0.02 * Q^2".
                                    ' When constant 0 is zero, the text after the equals sign
                                    ' begins with " + ".
                                    If .SpecificJunctionType.CurveFitType = GlobalMod.curvefittypeEnums.curvefittypePolynomial Then
                                        For J = 0 To .SpecificJunctionType.NumCurveFitConsts - 1
                                            If .SpecificJunctionType.CurveFitConstant(J) <> 0 Then
                                                If J = 0 Then
                                                    CurveFitYData = CurveFitYData & CommonStrings.ToSTR(.SpecificJunctionType.CurveFitConstant(J))
                                                ElseIf J = 1 Then
                                                    CurveFitYData = CurveFitYData & " + " & CommonStrings.ToSTR(.SpecificJunctionType.CurveFitConstant(J)) & " * " & FlowString
                                                Else
                                                    CurveFitYData = CurveFitYData & " + " & CommonStrings.ToSTR(.SpecificJunctionType.CurveFitConstant(J)) & " * " & FlowString & "^" & CommonStrings.ToSTR(J)
                                                End If
                                            End If
                                        Next J
                                    ElseIf .SpecificJunctionType.CurveFitType = GlobalMod.curvefittypeEnums.curvefittypeXYInterpolation Then
                                        CurveFitYData = CurveFitYData & "X-Y Interpolated Data"
                                    End If
                                    FORMInput.LST_JctRawData.Items.Add(CurveFitYData)
                                    FORMInput.LST_JctRawData.Items.Add("")
                                    ChoiceText = vbTab & FlowString & vbTab & DHString
                                    FORMInput.LST_JctRawData.Items.Add(ChoiceText)
                                    ' With no pressure units, as for K, the units line carries
                                    ' only the flow units followed by a tab, leaving the second
                                    ' column label blank.
                                    If Len(DHUnitsString) = 0 Then
                                        ChoiceUnitsText = vbTab & "(" & FlowUnitsString & ")" & vbTab
                                    Else
                                        ChoiceUnitsText = vbTab & "(" & FlowUnitsString & ")" & vbTab & "(" & DHUnitsString & ")"
                                    End If
                                    FORMInput.LST_JctRawData.Items.Add(ChoiceUnitsText)
                                    'Data
                                    XData = COMPDATA.RawDataManager.RawDataSet(CurveSetNum).DataList(1, False, GlobalMod.sepTypeEnum.sepTypeTab, True, False, True)
                                    ' The raw data set, rendered as tab-separated text, is
                                    ' appended to the list under the two heading lines above.
                                    Call CommonControls.AddStringArrayToListBox_NotRENVEVIA(FORMInput.LST_JctRawData, XData, True, False)
                                    FORMInput.LST_JctRawData.Items.Add("")
                                Case 2
                                    ' Pump labels: FlowType 0 gives Q, else mdot. PressureType 0
                                    ' gives dH with NPSHR, else dP with NPSPR, and the NPSH column
                                    ' reuses the pressure units. PowerType 0 gives Eff, else
                                    ' Power.
                                    If .JPump.FlowType = 0 Then
                                        FlowString = "Q"
                                    Else
                                        FlowString = "mdot"
                                    End If
                                    FlowUnitsString = .JPump.FlowUnits
                                    If .JPump.PressureType = 0 Then
                                        DHString = "dH"
                                        NPSHString = "NPSHR"
                                    Else
                                        DHString = "dP"
                                        NPSHString = "NPSPR"
                                    End If
                                    DHUnitsString = .JPump.PressureUnits
                                    NPSHUnitsString = DHUnitsString
                                    If .JPump.PowerType = 0 Then
                                        EFFString = "Eff"
                                    Else
                                        EFFString = "Power"
                                    End If
                                    EFFUnitsString = .JPump.PowerUnits
                                    ' The pump title is written only before the first
                                    ' configuration. The configuration line naming its RPM and
                                    ' impeller size appears only when the pump has more than one
                                    ' configuration.
                                    If SectionNum = 1 Then
                                        TitleText = COMPDATA.JunctionTypeText(.JctType) & " -- " & .NumberAndName(True, 1, True) & " -- Pump Curve Data --"
                                        FORMInput.LST_JctRawData.Items.Add(TitleText)
                                    End If
                                    If .JPump.NumConfigs > 1 Then
                                        ChoiceText = "Pump Configuration: " & .JPump.PumpConfig(SectionNum).ConfigName & ", RPM = " & CStr(.JPump.PumpConfig(SectionNum).RPM) & ", Impeller = " & CStr(.JPump.PumpConfig(SectionNum).ImpellerDia) & " " & .JPump.PumpConfig(SectionNum).ImpellerDiaUnits
                                        FORMInput.LST_JctRawData.Items.Add(ChoiceText)
                                    End If
                                    With .JPump.PumpConfig(SectionNum)
                                        'Head versus flow
                                        CurveFitYData = "  " & DHString & " = "
                                        ' CurveFitType 1 is written out term by term as a
                                        ' polynomial, in the same way as the loss curve above, and
                                        ' 2 as interpolated data. Any other value leaves only the
                                        ' label and equals sign.
                                        If .CurveFitType = 1 Then
                                            For K = 0 To .NumCurveFitConsts - 1
                                                If .CurveFitConstant(K) <> 0 Then
                                                    If K = 0 Then
                                                        CurveFitYData = CurveFitYData & CommonStrings.ToSTR(.CurveFitConstant(K))
                                                    ElseIf K = 1 Then
                                                        CurveFitYData = CurveFitYData & " + " & CommonStrings.ToSTR(.CurveFitConstant(K)) & " * " & FlowString
                                                    Else
                                                        CurveFitYData = CurveFitYData & " + " & CommonStrings.ToSTR(.CurveFitConstant(K)) & " * " & FlowString & "^" & CommonStrings.ToSTR(K)
                                                    End If
                                                End If
                                            Next K
                                        ElseIf .CurveFitType = 2 Then
                                            CurveFitYData = CurveFitYData & "X-Y Interpolated Data"
                                        End If
                                        FORMInput.LST_JctRawData.Items.Add(CurveFitYData)
                                        'NPSHR versus flow
                                        If .NumNPSHCurveFitConsts > 0 Then
                                            ' The NPSH equation, like the efficiency equation
                                            ' below, is written only when that curve has at least
                                            ' one constant.
                                            CurveFitYData = "  " & NPSHString & " = "
                                            If .NPSHCurveFitType = 1 Then
                                                For K = 0 To .NumNPSHCurveFitConsts - 1
                                                    If .NPSHCurveFitConstant(K) <> 0 Then
                                                        If K = 0 Then
                                                            CurveFitYData = CurveFitYData & CommonStrings.ToSTR(.NPSHCurveFitConstant(K))
                                                        ElseIf K = 1 Then
                                                            CurveFitYData = CurveFitYData & " + " & CommonStrings.ToSTR(.NPSHCurveFitConstant(K)) & " * " & FlowString
                                                        Else
                                                            CurveFitYData = CurveFitYData & " + " & CommonStrings.ToSTR(.NPSHCurveFitConstant(K)) & " * " & FlowString & "^" & CommonStrings.ToSTR(K)
                                                        End If
                                                    End If
                                                Next K
                                            ElseIf .NPSHCurveFitType = 2 Then
                                                CurveFitYData = CurveFitYData & "X-Y Interpolated Data"
                                            End If
                                            FORMInput.LST_JctRawData.Items.Add(CurveFitYData)
                                        End If
                                        'Efficiency versus flow
                                        If .NumEffCurveFitConsts > 0 Then
                                            CurveFitYData = "  " & EFFString & " = "
                                            If .EffCurveFitType = 1 Then
                                                For K = 0 To .NumEffCurveFitConsts - 1
                                                    If .EffCurveFitConstant(K) <> 0 Then
                                                        If K = 0 Then
                                                            CurveFitYData = CurveFitYData & CommonStrings.ToSTR(.EffCurveFitConstant(K))
                                                        ElseIf K = 1 Then
                                                            CurveFitYData = CurveFitYData & " + " & CommonStrings.ToSTR(.EffCurveFitConstant(K)) & " * " & FlowString
                                                        Else
                                                            CurveFitYData = CurveFitYData & " + " & CommonStrings.ToSTR(.EffCurveFitConstant(K)) & " * " & FlowString & "^" & CommonStrings.ToSTR(K)
                                                        End If
                                                    End If
                                                Next K
                                            ElseIf .EffCurveFitType = 2 Then
                                                CurveFitYData = CurveFitYData & "X-Y Interpolated Data"
                                            End If
                                            FORMInput.LST_JctRawData.Items.Add(CurveFitYData)
                                        End If
                                    End With    'Pump configuration object
                                    FORMInput.LST_JctRawData.Items.Add("")
                                    ' The data headings have four tab-separated columns: flow,
                                    ' head or pressure rise, NPSH, and efficiency or power. Each
                                    ' is followed by its units in brackets on the next line.
                                    ChoiceText = vbTab & FlowString & vbTab & DHString & vbTab & NPSHString & vbTab & EFFString
                                    FORMInput.LST_JctRawData.Items.Add(ChoiceText)
                                    ChoiceUnitsText = vbTab & "(" & FlowUnitsString & ")" & vbTab & "(" & DHUnitsString & ")" & vbTab & "(" & NPSHUnitsString & ")" & vbTab & "(" & EFFUnitsString & ")"
                                    FORMInput.LST_JctRawData.Items.Add(ChoiceUnitsText)
                                    'Data
                                    XData = COMPDATA.RawDataManager.RawDataSet(CurveSetNum).DataList(0, False, GlobalMod.sepTypeEnum.sepTypeTab, True, False, True)
                                    Call CommonControls.AddStringArrayToListBox_NotRENVEVIA(FORMInput.LST_JctRawData, XData, True, False)
                                    FORMInput.LST_JctRawData.Items.Add("")
                            End Select
                        Else
                            Exit Do
                        End If
                    Loop
                End If
            End With    'Junction object
        Next I

        ' A single placeholder line keeps the list from appearing blank when no junction had curve
        ' data.
        If FORMInput.LST_JctRawData.Items.Count = 0 Then FORMInput.LST_JctRawData.Items.Add("No curve data")

        Exit Sub

    End Sub
    ''' <summary>
    ''' Keeps the Pipe_Elevations tab in step with MDPref.PipeElevStyle and fills GRD_PipeElevation
    ''' with an elevation profile per selected pipe: a header row naming the pipe with units, a
    ''' zero-length row at the begin elevation, then one row per length segment. Style 1 selects
    ''' pipes with more than one segment. Style 2 also selects single-segment pipes whose end
    ''' elevation differs from the begin elevation. Style 3 selects every shown pipe.
    ''' </summary>
    Private Sub FillOrHidePipeElevations()

        'Normal arrangement of pipe data.  Fills pipe data on a scenario basis.

        If EXE_Mode Then On Error Resume Next

        Dim I As Integer
        Dim J As Integer
        Dim K As Integer
        Dim TotalLength As Single
        Dim PipeIndex As Integer
        Dim PrintString As String
        Dim PipeCounter As Integer
        Dim PipeHasElevationSegments As Boolean

        ' The grid is cut back to its header row and four columns (label, length along pipe,
        ' segment length, elevation) before any rows are added.
        With FORMInput.GRD_PipeElevation
            .Visible = False
            .Rows = 1
            .Cols = 4
        End With
        PipeCounter = 0

        Dim PipeTab As C1.Win.C1Command.C1DockingTab = FORMInput.TAB_MDPipes
        Dim PipeTabsExist As Boolean
        If PipeTab.TabPages.Contains(PipeTab.TabPages("Pipe_Elevations")) = True Then
            PipeTabsExist = True
        Else
            PipeTabsExist = False
        End If

        ' The page is created with Tag 3 when the style is on and the page is missing. It is only
        ' shown when it already exists, and removed with an immediate exit when the style is off
        ' or there are no pipes.
        If COMPDATA.MDPref.PipeElevStyle > 0 And Not PipeTabsExist Then
            Dim PipeTabPage As New C1.Win.C1Command.C1DockingTabPage
            With PipeTabPage
                .Name = "Pipe_Elevations"
                .Text = "Pipe Elevations"
                .Tag = CommonStrings.ToSTR(3)
                .Padding = New System.Windows.Forms.Padding(8)
                .Controls.Add(FORMInput.GRD_PipeElevation)
                .BackColor = System.Drawing.SystemColors.Control
            End With
            PipeTab.TabPages.Add(PipeTabPage)
            FORMInput.GRD_PipeElevation.Visible = True
        ElseIf COMPDATA.MDPref.PipeElevStyle > 0 And PipeTabsExist Then
            FORMInput.GRD_PipeElevation.Visible = True
        ElseIf (COMPDATA.MDPref.PipeElevStyle = 0 Or MaxPipeIndex = 0) And PipeTabsExist Then
            With FORMInput
                'Remove from Input tab strip
                CommonControls.RemoveTabFromTabStrip(.TAB_MDPipes, "Pipe_Elevations")
            End With
            FORMInput.GRD_PipeElevation.Visible = False
            Exit Sub
        End If

        With FORMInput.GRD_PipeElevation
            .Dock = DockStyle.Fill
            Call .InitAFTGrid(FORMInput.Name, True)
            For I = 1 To MaxPipeIndex
                PipeIndex = PipeIndexSortedByTag(I)
                If PipeObj(PipeIndex).ShowInModelData Then
                    PipeHasElevationSegments = False
                    Select Case COMPDATA.MDPref.PipeElevStyle
                        Case 1
                            If PipeObj(PipeIndex).NumLengthSegments > 1 Then
                                PipeHasElevationSegments = True
                            End If
                        Case 2
                            ' Style 2 example: a single-segment pipe starting at elevation 10 and
                            ' ending at 12 is listed, while one starting and ending at 10 is not.
                            If PipeObj(PipeIndex).NumLengthSegments > 1 Or Not PipeObj(PipeIndex).BeginElevation = PipeObj(PipeIndex).LengthSegmentEndElev(PipeObj(PipeIndex).NumLengthSegments) Then
                                PipeHasElevationSegments = True
                            End If
                        Case 3
                            PipeHasElevationSegments = True   'Show all pipes
                    End Select
                    If PipeHasElevationSegments Then
                        PipeCounter = PipeCounter + 1
                        ' The two-line column captions are written once, when the first pipe
                        ' qualifies. Each later pipe instead draws a border under the previous
                        ' block's last row to separate the profiles.
                        If PipeCounter = 1 Then
                            .set_TextMatrix(0, 1, "Length" & vbCrLf & "Along Pipe")
                            .set_TextMatrix(0, 2, "Length" & vbCrLf & "of Segement")
                            .set_TextMatrix(0, 3, "Elevation" & vbCrLf)
                            .set_RowHeight(0, 29)
                        Else
                            .DrawBottomBorder(.Rows - 1, 0, .Rows - 1, .Cols - 1, 1)
                        End If
                        'Pipe Header
                        PrintString = PipeObj(PipeIndex).NumberAndName(True, 1, True)
                        PrintString = PrintString & vbTab & "(" & PipeObj(PipeIndex).LengthUnits & ")"
                        PrintString = PrintString & vbTab & "(" & PipeObj(PipeIndex).LengthUnits & ")"
                        PrintString = PrintString & vbTab & "(" & PipeObj(PipeIndex).ElevationUnits & ")"
                        .AddItem(PrintString)
                        .InitCellDataStructForRow(.Rows - 1)
                        'Zero length line:
                        PrintString = ""
                        PrintString = PrintString & vbTab & "0"
                        PrintString = PrintString & vbTab & "n/a"
                        PrintString = PrintString & vbTab & PipeObj(PipeIndex).BeginElevation
                        .AddItem(PrintString)
                        .InitCellDataStructForRow(.Rows - 1)
                        ' Length along pipe is a running total: segments of 100 and 50 give rows
                        ' at 100 and 150, each also showing its own segment length and end
                        ' elevation.
                        TotalLength = 0
                        For J = 1 To PipeObj(PipeIndex).NumLengthSegments
                            TotalLength = TotalLength + PipeObj(PipeIndex).LengthSegmentLength(J)
                            PrintString = vbTab & CommonStrings.ToSTR(TotalLength) & vbTab & PipeObj(PipeIndex).LengthSegmentLength(J) & vbTab & PipeObj(PipeIndex).LengthSegmentEndElev(J)
                            .AddItem(PrintString)
                            .InitCellDataStructForRow(.Rows - 1)
                        Next J
                    End If
                End If
            Next I
            ' Column sizing and alignment are applied only when at least one pipe was listed.
            If PipeCounter > 0 Then
                .AutoSizeCols()
                'Set left column alignment
                Call CommonControls.SetGridColAlignment(FORMInput.GRD_PipeElevation, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, 0, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom)
                For K = 1 To .Cols - 1
                    Call CommonControls.SetGridColAlignment(FORMInput.GRD_PipeElevation, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, K, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom)
                Next K
            End If
            ' Row and Col of -1 clear the current cell, and TopRow and LeftCol scroll the grid
            ' back to its first data row and column. The same four lines reset the other grids in
            ' this module.
            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1
        End With
        'Remove Pipe elevations tab is nothing is shown in it.
        If PipeCounter = 0 And PipeTabsExist Then
            ' PipeTabsExist describes the state at entry, so this removal acts only on a page that
            ' was present before the call.
            With FORMInput
                'Remove from Input tab strip
                CommonControls.RemoveTabFromTabStrip(.TAB_MDPipes, "Pipe_Elevations")
            End With
            FORMInput.GRD_PipeElevation.Visible = False
        End If
        Exit Sub

    End Sub
    ''' <summary>
    ''' Searches the loss column arrays from index 2, skipping Total K, for the first column whose
    ''' category and type text both match. The search covers only NumUniqueAddLoses entries, so
    ''' after FillMDPipeGrid drops unused columns, a loss type with no visible column returns 0.
    ''' </summary>
    Private Function GetAddLossColumn(ByRef LocalCategory As CAddLoss.addlossCatEnum, ByRef LocalAddLossType As String) As Integer

        'This function returns the column number in the PipeLossInput grid
        'A return of zero means the column was not found

        Dim I As Integer
        Dim Column As Integer

        Column = 0
        For I = 2 To NumUniqueAddLoses
            If LocalCategory = AddLossCats(I) Then
                If LocalAddLossType = AddLossTypes(I) Then
                    Column = I
                    Exit For
                End If
            End If
        Next I

        GetAddLossColumn = Column

    End Function
    ''' <summary>
    ''' Picks a row tint from MDPref.ScenarioColors by how many generations the shown scenario sits
    ''' above the workspace scenario. The last color marks the workspace level or deeper; ancestors
    ''' cycle through the other colors from the next-to-last down to the first. Example with four
    ''' colors: one generation up gives index 3, two gives 2, three gives 1, four wraps to 3 and
    ''' five to 2. With one color, ancestors get Color.Empty, which callers replace with the grid
    ''' back color.
    ''' </summary>
    Private Function GetScenarioColorToUse(ByRef ShowScenarioPath As String, ByRef WorkspaceScenarioLevel As Integer) As System.Drawing.Color

        ' The ScenarioLevel variable returned indicates which level the scenario is at in comparison to the active one.
        ' For example, if the active scenario is B1 and we are showing A1.ROOT.B1, the ScenarioLevel will be 0.
        ' If you were showing A1.ROOT or A2.ROOT.B1.Cnew, the ScenarioLevel will be 1 and 2, respectively.

        Dim ShowScenarioLevel As Integer
        Dim ColorIndex As Integer

        ' With no colors configured, Color.Empty is returned so callers fall back to the grid back
        ' color.
        If COMPDATA.MDPref.NumScenarioColors = 0 Then
            GetScenarioColorToUse = System.Drawing.Color.Empty
            Exit Function
        End If

        'Get color to change to depending on scenario level
        ShowScenarioLevel = CInt(CommonStrings.CountCharacterOccurence(ShowScenarioPath, ScenarioMgr.ScenarioPathSeparator))
        ' The shown scenario's depth is the count of path separators in its path, and subtracting
        ' it from the workspace level gives the generation gap. For example, a workspace level of
        ' 3 and a path holding one separator give 2.
        ShowScenarioLevel = WorkspaceScenarioLevel - ShowScenarioLevel
        If ShowScenarioLevel > 0 And COMPDATA.MDPref.NumScenarioColors = 1 Then
            GetScenarioColorToUse = System.Drawing.Color.Empty
            Exit Function
        ElseIf ShowScenarioLevel <= 0 Or COMPDATA.MDPref.NumScenarioColors = 1 Then
            GetScenarioColorToUse = COMPDATA.MDPref.ScenarioColors(COMPDATA.MDPref.NumScenarioColors)
            Exit Function
        Else
            If ShowScenarioLevel <= COMPDATA.MDPref.NumScenarioColors - 1 Then
                ColorIndex = COMPDATA.MDPref.NumScenarioColors - ShowScenarioLevel
                GetScenarioColorToUse = COMPDATA.MDPref.ScenarioColors(ColorIndex)
            Else
                ' Beyond the first NumScenarioColors - 1 ancestors, the level wraps with Mod so
                ' indices repeat. Example: with four colors and level 6, (6 - 1) Mod 3 = 2, which
                ' gives index 4 - 1 - 2 = 1.
                ShowScenarioLevel = ((ShowScenarioLevel - 1) Mod (COMPDATA.MDPref.NumScenarioColors - 1))
                ColorIndex = COMPDATA.MDPref.NumScenarioColors - 1 - ShowScenarioLevel
                If ColorIndex > 0 Then
                    GetScenarioColorToUse = COMPDATA.MDPref.ScenarioColors(ColorIndex)
                Else
                    GetScenarioColorToUse = COMPDATA.MDPref.ScenarioColors(1)
                End If
            End If
        End If

        Exit Function

    End Function

#End Region

#Region "  Input form main sub to change MD screens based on Ribbon Model Data buttons"

    Public Sub ModelDataToolbar_Click(ByRef Index As Object)

    End Sub
    Public Sub LoadLumpPipes(ByRef LocalList As Object, ByVal SelectObjects As Boolean)

    End Sub

#End Region

#Region "  Clearing input data before loading a new input file"

    ''' <summary>
    ''' Makes the model data tab strips, lists and grids visible ahead of a new input file. The GSC
    ''' list and the junction transient list are touched only when their feature flags are on.
    ''' </summary>
    Public Sub ClearModelInput()

        If EXE_Mode Then On Error Resume Next

        Dim I As Integer

        'Make all grids visible so they will be recognized by FormGridTextSetup
        With FORMInput
            .TAB_MDGeneral.Visible = True
            .LST_GeneralInput.Visible = True
            .LST_GeneralNotes.Visible = True
            If GSCEnabled Then .LST_GeneralGSC.Visible = True
            .TAB_MDPipes.Visible = True
            .GRD_PipeInput.Visible = True
            .GRD_PipeLossInput.Visible = True
            .LST_PipeDetail.Visible = True
            .TAB_MDJunctions.Visible = True
            ' Junction input grids are indexed by junction type number 1 through 29, and only
            ' types valid for the application have a grid to show.
            For I = 1 To 29
                If VERSION.IsJctTypeValidForApp(I) Then
                    .GRDLST_JunctionInput(I).Visible = True
                End If
            Next I
            If XTSEnabled Then .LST_JunctionTransientInput.Visible = True
            .LST_JctRawData.Visible = True
        End With    'FORMInput

    End Sub

#End Region

#Region "  Edit Copy"

    ''' <summary>
    ''' Copies the last active control's selection on FORMInput to the clipboard as text. For a grid
    ''' this is the selected cell block, with tabs between cells and line breaks between rows; for a
    ''' list box, the selected lines. StringObj is the text buffer and is cleared before and after
    ''' use.
    ''' </summary>
    Public Sub InputEditCopy()

        'This sub copies the highlighted input field to the clipboard

        If EXE_Mode Then On Error Resume Next

        Dim I As Integer
        Dim J As Integer
        Dim K As Integer
        Dim L As Integer
        Dim M As Integer
        Dim Q As Integer

        StringObj.Clear()

        With StringObj
            .Add("")

            'Determine if data is coming from a flexgrid or listbox
            If TypeOf FORMInput.ActiveControlLast Is C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Then

                Dim G1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = FORMInput.ActiveControlLast
                System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
                With G1
                    ' The copied block runs from Row to RowSel and from Col to ColSel of the grid
                    ' selection.
                    M = .Row
                    J = .RowSel
                    ' Selecting rows 1 through the last row widens the copy to include header row
                    ' 0. For example, in a grid with rows 0 to 4, selecting rows 1 to 4 copies
                    ' rows 0 to 4. Likewise, selecting columns 1 through the last adds column 0
                    ' with the item names.
                    If M = 1 And J = .Rows - 1 Then
                        'Full top row headers are selected.  Do not allow.
                        M = 0
                    End If
                    L = .Col
                    I = .ColSel
                    If L = 1 And I = .Cols - 1 Then
                        'Full row item names are selected.  Do not allow.
                        L = 0
                    End If
                    For K = M To J
                        ' Rows hidden in the grid are left out of the copied text.
                        If Not .get_RowHidden(K) Then
                            For Q = L To I
                                If K = 0 Then
                                    ' Header captions are built with line breaks, so header cells,
                                    ' and only those, go through RemoveNotesCRLF with a space
                                    ' argument before they join the tab-separated text.
                                    StringObj.Add(CommonStrings.RemoveNotesCRLF(.get_TextMatrix(K, Q), " ", True))
                                Else
                                    StringObj.Add(.get_TextMatrix(K, Q))
                                End If
                                If Q < I Then StringObj.Add(vbTab) Else StringObj.Add(vbCrLf)
                            Next Q
                        End If
                    Next K
                End With    'G1
                System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

            ElseIf TypeOf FORMInput.ActiveControlLast Is System.Windows.Forms.ListBox Then
                Dim LST1 As System.Windows.Forms.ListBox = FORMInput.ActiveControlLast
                System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
                With LST1
                    ' Each selected list line is copied in list order and ends with a line break.
                    For J = 0 To .Items.Count - 1
                        If .SelectedIndices.Contains(J) Then
                            StringObj.Add(.Items.Item(J).ToString & vbCrLf)
                        End If
                    Next J
                End With    'LST1
                System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            End If

            ' The clipboard is cleared even when nothing was selected; text is placed on it only
            ' when the buffer is non-empty.
            My.Computer.Clipboard.Clear()
            If Len(.Data()) > 0 Then
                My.Computer.Clipboard.SetText(.Data())
            End If
            .Clear()
        End With    'StrMod

        FORMWorkspace.UndoFlag = editEnum.EditCopy

    End Sub

#End Region

#Region "  Subroutines to fill Model Data grids"

    ''' <summary>
    ''' JctType 0 rebuilds every junction type's tab and grid, while a nonzero JctType limits the
    ''' work to that type. RowFill 0 fills whole grids; a positive RowFill redraws just that row of
    ''' the JctType grid. With JctType 0 the tab strip is rebuilt from scratch, with one page per
    ''' valid type that has at least one shown junction, ordered by type name.
    ''' </summary>
    Public Sub FillMDJctGrid(ByRef JctType As Integer, ByRef RowFill As Integer)

        'This sub fills the junction data items above the input pane to display the user's input data.

        Dim I As Integer
        Dim FirstJctType As Integer
        Dim LastJctType As Integer
        Dim CurrJctType As Integer
        Dim GridRowIndex As Integer
        Dim DataChangeColor As System.Drawing.Color
        Dim JctName() As String
        Dim SortIndex() As Integer

        ReDim JctName(29)
        ReDim SortIndex(29)

        If EXE_Mode Then On Error Resume Next

        ' CurrJctType is set only for a specific type, and the single-row branch indexes the grid
        ' by it, so a positive RowFill needs a nonzero JctType.
        If JctType = 0 Then
            FirstJctType = 1
            LastJctType = 29
        Else
            FirstJctType = JctType
            LastJctType = JctType
            CurrJctType = JctType
        End If

        If JctType = 0 Then
            For I = 1 To 29
                JctName(I) = COMPDATA.JunctionTypeText(I)
                SortIndex(I) = I
            Next I
            ' The names are sorted with their type numbers carried along, so SortIndex(I) is the
            ' type number of the I-th name in alphabetical order and pages are added in that
            ' order.
            Call CommonSort.Sort_String_Array_With_LongData(JctName, SortIndex, 29)
            With FORMInput.TAB_MDJunctions
                .Visible = False
                ' Clearing the pages also drops the transient and curve data pages.
                ' FormInputFillData calls FillMDJctTransient and FillOrHideJctRawData afterwards,
                ' and they add those pages back.
                .TabPages.Clear()
                Dim JctTabNum As Integer = 0
                For I = 1 To 29
                    If VERSION.IsJctTypeValidForApp(SortIndex(I)) Then
                        If OUTPUT.IsAtleastOneShown(SortIndex(I), 2) Then
                            Dim JctTabPage As New C1.Win.C1Command.C1DockingTabPage
                            ' A page name is the type text plus "_Table", with spaces turned into
                            ' underscores. The removal step below rebuilds the same name to find
                            ' the page.
                            Dim JctTabPageName As String = JctName(I) & "_Table"
                            JctTabPageName = CommonStrings.ReplaceStringWithString(JctTabPageName, " ", "_", False)
                            With JctTabPage
                                .Name = JctTabPageName
                                .Text = JctName(I)
                                ' The page Tag holds the junction type number, which
                                ' SetJctGridToTab reads to show the matching grid.
                                .Tag = CommonStrings.ToSTR(CInt(SortIndex(I)))
                                .Padding = New System.Windows.Forms.Padding(8)
                                .Controls.Add(FORMInput.GRDLST_JunctionInput(SortIndex(I)))
                                .BackColor = System.Drawing.SystemColors.Control
                                FORMInput.GRDLST_JunctionInput(SortIndex(I)).Visible = True
                                FORMInput.GRDLST_JunctionInput(SortIndex(I)).Dock = DockStyle.Fill
                            End With
                            .TabPages.Add(JctTabPage)
                        End If
                    End If
                Next I
            End With    'junction input forms
        End If

        'For each junction type, load data above the Junction Input Grid
        If RowFill = 0 Then
            ' Every qualifying grid is filled in a first pass before the tab strip is shown. A
            ' second pass then shows each filled grid or removes its page.
            For CurrJctType = FirstJctType To LastJctType
                If VERSION.IsJctTypeValidForApp(CurrJctType) Then
                    If OUTPUT.IsAtleastOneShown(CurrJctType, 2) Then
                        Call FillMDGridForType(CurrJctType, FORMInput.GRDLST_JunctionInput(CurrJctType), RowFill)
                    End If
                End If
            Next CurrJctType
            FORMInput.TAB_MDJunctions.Visible = True
            For CurrJctType = FirstJctType To LastJctType
                If VERSION.IsJctTypeValidForApp(CurrJctType) Then
                    If OUTPUT.IsAtleastOneShown(CurrJctType, 2) Then
                        'If no control in the grid, do not show it.
                        If FORMInput.GRDLST_JunctionInput(CurrJctType).Cols > 1 Then
                            ' Reached only when the grid has more than its label column. Data
                            ' change highlighting then applies only in ancestors mode with
                            ' MDPref.DataChangeType above zero.
                            If COMPDATA.MDPref.DataChangeType > 0 And COMPDATA.MDPref.MDDisplayType = COMPDATA.MDDisplayTypeEnum.mddisplaytypeAncentors Then
                                CommonControls.ShowDataChangesOnGrid(FORMInput.GRDLST_JunctionInput(CurrJctType), 0, DataChangeColor)
                            End If
                            FORMInput.GRDLST_JunctionInput(CurrJctType).Visible = True
                        Else
                            ' A grid left with only its label column holds no junction data, so
                            ' its page is removed, found by the same name built when the page was
                            ' added.
                            Dim TabPageName As String = COMPDATA.JunctionTypeText(CurrJctType) & "_Table"
                            TabPageName = CommonStrings.ReplaceStringWithString(TabPageName, " ", "_", False)
                            With FORMInput
                                'Remove from Input tab strip
                                CommonControls.RemoveTabFromTabStrip(.TAB_MDJunctions, TabPageName)
                            End With    'FORMInput
                        End If
                    End If
                End If
                'Blank out the grid to force the removing of flashing dots not working in form drag/drop of open data file.
                If FORMInput.GRDLST_JunctionInput.Count > 0 Then
                    ' Each grid in the range is reset to no current cell and scrolled to its
                    ' top-left, whether or not it was filled.
                    If Not FORMInput.GRDLST_JunctionInput(CurrJctType) Is Nothing Then
                        With FORMInput.GRDLST_JunctionInput(CurrJctType)
                            .Row = -1
                            .Col = -1
                            .TopRow = 1
                            .LeftCol = 1
                        End With
                    End If
                End If
            Next CurrJctType
        Else
            ' RowData of the edited row holds the junction index. Rows that stand for ancestor
            ' scenarios carry 0, so they are not redrawn here.
            GridRowIndex = CInt(FORMInput.GRDLST_JunctionInput(CurrJctType).get_RowData(RowFill))
            If GridRowIndex > 0 Then
                If JctObj(GridRowIndex).ShowInModelData Then
                    With JctObj(GridRowIndex)
                        ' Current-only mode redraws the row with no scenario label and a centred
                        ' first cell. Ancestors mode labels it with the active scenario name and
                        ' left-aligns it. It then tints it with the last scenario color (white
                        ' when none are set), borders it unless it is the last row, and reapplies
                        ' data change highlighting.
                        Select Case COMPDATA.MDPref.MDDisplayType
                            Case COMPDATA.MDDisplayTypeEnum.mddisplaytypeCurrentOnly
                                .FillMDGrid(JctType, RowFill, FORMInput.GRDLST_JunctionInput(CurrJctType), RowFill, "")
                                Call CommonControls.SetGridCellAlignment(FORMInput.GRDLST_JunctionInput(CurrJctType), C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, RowFill, 0)
                            Case COMPDATA.MDDisplayTypeEnum.mddisplaytypeAncentors
                                Call .FillMDGrid(JctType, RowFill, FORMInput.GRDLST_JunctionInput(CurrJctType), RowFill, ScenarioMgr.ActiveScenario.Name)
                                Call CommonControls.SetGridCellAlignment(FORMInput.GRDLST_JunctionInput(CurrJctType), C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, RowFill, 0)
                                Dim GridToShowColors As InputForm.JunctionInputGrid = FORMInput.GRDLST_JunctionInput(CurrJctType)
                                Dim ColorToSet As System.Drawing.Color = System.Drawing.Color.White
                                If COMPDATA.MDPref.NumScenarioColors > 0 Then ColorToSet = COMPDATA.MDPref.ScenarioColors(COMPDATA.MDPref.NumScenarioColors)
                                Call CommonControls.SetGridCellColor(FORMInput.GRDLST_JunctionInput(CurrJctType), ColorToSet, RowFill, 1, RowFill, GridToShowColors.Cols - 1)
                                If RowFill < GridToShowColors.Rows - 1 Then
                                    GridToShowColors.DrawBottomBorder(RowFill, 1, RowFill, GridToShowColors.Cols - 1, 1)
                                End If
                                If COMPDATA.MDPref.DataChangeType > 0 Then CommonControls.ShowDataChangesOnGrid(FORMInput.GRDLST_JunctionInput(CurrJctType), RowFill, ColorToSet)
                        End Select
                    End With
                End If
            End If
            With FORMInput.GRDLST_JunctionInput(CurrJctType)
                .Row = -1
                .Col = -1
                .TopRow = 1
                .LeftCol = 1
            End With
        End If
        ' After either path, the grid for the currently selected junction tab is made visible.
        Call SetJctGridToTab(2)

        Exit Sub

    End Sub
    ''' <summary>
    ''' Fills one junction type's grid. In current-only mode each shown junction of the type gets
    ''' one row from its own object. In ancestors mode the workspace scenario path is walked from
    ''' the root; from the first scenario holding changes for the junction onward, each scenario on
    ''' the path adds a row built from the changes merged so far. Returns with the grid hidden when
    ''' the type has no components or no row was added.
    ''' </summary>
    Private Sub FillMDGridForType(ByRef JctType As Integer, ByRef LocalGrid As AFTGrid, ByVal RowFill As Integer)
        'Note that there is no JumpIndex in the MD input screen because the MD screen only shows regular constituents.

        If EXE_Mode Then On Error Resume Next

        LocalGrid.Clear()
        LocalGrid.InitAFTGrid(FORMInput.Name, True)

        If COMPDATA.NumberOfComponentTypes(JctType) = 0 Then
            LocalGrid.Visible = False
            Exit Sub
        End If

        Dim CurrJctIndex As Integer
        Dim ScenarioData As String
        Dim JctIndex As Integer
        Dim NumRows As Integer
        Dim Number As Integer
        Dim ColorToUse As System.Drawing.Color
        Dim SepType As Integer
        Dim StringPosition As Integer
        Dim JctNumber As Integer
        Dim JctTypeIndex As Integer
        Dim RowActive As Boolean
        Dim ZeroBrackets As String
        Dim WorkspaceScenarioFullPath As String
        Dim ScenarioName As String
        Dim ScenarioNameBeingEvaluated As String
        Dim WorkspaceScenarioLevel As Integer
        Dim ScenarioIndexToLoadFrom As Integer
        Dim ScenarioJctIndex As Integer
        Dim JctData As String

        SepType = 5
        ' ScenarioMgr.Generation is passed to GetScenarioColorToUse as the workspace level when
        ' tinting ancestor rows.
        WorkspaceScenarioLevel = ScenarioMgr.Generation
        NumRows = 0
        CurrJctIndex = 1

        'Load joint data above grid
        With LocalGrid
            ' A fixed 150 columns is set before any junction writes into the grid; SizeGridGeneric
            ' sets their widths afterwards.
            .Rows = 1
            .Cols = 150
        End With

        If LocalGrid.Cols <= 1 Then
            LocalGrid.Visible = False
            Exit Sub
        End If

        'JctObj(0) variable is used to sort DB data for current control
        JctObj(0) = Nothing
        ' Slot 0 of JctObj is not a real junction, since junction loops start at 1. Here it holds
        ' a fresh temporary object of this type, flagged with ThisIsATempObj. Each scenario's
        ' merged changes are parsed into it before that scenario's row is drawn.
        JctObj(0) = New CJctCommon
        Call JctObj(0).InitializeJctType(JctType)
        JctObj(0).ThisIsATempObj = True

        ' The workspace scenario's full path is read segment by segment from StringPosition, which
        ' restarts at 1 for each junction.
        WorkspaceScenarioFullPath = ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).FullPath

        ' CurrJctIndex is a cursor into JctTagArray that FindNextGridJctNumber advances past each
        ' junction it returns. Once no junction of this type is left, the cursor moves past
        ' MaxJctIndex and the loop ends.
        Do While CurrJctIndex <= MaxJctIndex

            'Get the next junction number to consider
            JctTypeIndex = FindNextGridJctNumber(JctType, CurrJctIndex, JctIndex, JctNumber)

            'Initialize variables
            ZeroBrackets = ""
            RowActive = False
            StringPosition = 1

            If JctIndex > 0 Then
                If JctObj(JctIndex).ShowInModelData Then
                    Select Case COMPDATA.MDPref.MDDisplayType
                        Case COMPDATA.MDDisplayTypeEnum.mddisplaytypeCurrentOnly
                            'Do not worry about changes from ancestor scenarios
                            NumRows = NumRows + 1
                            With JctObj(JctIndex)
                                Call .FillMDGrid(JctType, NumRows, LocalGrid, RowFill, "")
                            End With
                        Case COMPDATA.MDDisplayTypeEnum.mddisplaytypeAncentors
                            'Test from root to this scenario all scenarios to consider even if this junction
                            'has no scenario data.  Continue adding to scenario data as long as you find
                            'scenario data to add.  To add scenario details to other grid cells simply borrow
                            'code in BuildJctScenarioData.
                            Call ReadMod.GetStringData(WorkspaceScenarioFullPath, StringPosition, SepType, ScenarioName, Number, True)
                            ScenarioNameBeingEvaluated = ScenarioName
                            ' The first read gave the root scenario name. Each pass looks up the
                            ' path built so far (the root, then the root plus separator plus
                            ' child, and so on). The loop ends when GetStringData returns a
                            ' nonzero Number or a path has no scenario index.
                            Do While Number = 0
                                ScenarioIndexToLoadFrom = ScenarioMgr.GetScenarioIndex(ScenarioNameBeingEvaluated)
                                If ScenarioIndexToLoadFrom = 0 Then
                                    'Something wrong.  Exit.
                                    Exit Do
                                End If
                                With ScenarioMgr.Scenario(ScenarioIndexToLoadFrom)
                                    ' The first argument selects the kind of object searched (1
                                    ' here, 2 in the pipe version). A positive result means this
                                    ' scenario stores data for the junction's number.
                                    ScenarioJctIndex = .FindScenarioArrayIndex(1, JctObj(JctIndex).Number, 0)
                                    If ScenarioJctIndex > 0 Then
                                        RowActive = True
                                        JctData = .ScenarioJctData(ScenarioJctIndex, False)
                                        'sep type 4 is for only changes.
                                        ScenarioData = ScenarioMgr.BuildJctScenarioData(4, ZeroBrackets, JctData, .Name)
                                        ' ZeroBrackets accumulates: each scenario's change data is
                                        ' combined with what the earlier scenarios on the path
                                        ' contributed, so later rows show the combined changes.
                                        ZeroBrackets = ScenarioData
                                    End If
                                    ' Once any scenario on the path had data, RowActive stays
                                    ' True, so every later scenario found on the path also gets a
                                    ' row, even if it stores nothing for this junction.
                                    If RowActive Then
                                        'Load main active scenario to pass to jct object so that its Jct object
                                        'gets the active scenario name rather than the combined full scenario path.
                                        'Ambiguous JctObj(x).ScenarioData must always deal with changes only.
                                        Call JctObj(0).ParseData(ZeroBrackets, False, appNumbers.appNumberCurrent, 0, -1)
                                        NumRows = NumRows + 1
                                        Call JctObj(0).FillMDGrid(JctType, NumRows, LocalGrid, RowFill, ScenarioName)
                                        ' RowData 0 marks a row that belongs to a scenario layer
                                        ' rather than to a junction.
                                        LocalGrid.set_RowData(NumRows, 0)
                                        If (COMPDATA.MDPref.NumScenarioColors > 0) Then
                                            ColorToUse = GetScenarioColorToUse(ScenarioNameBeingEvaluated, WorkspaceScenarioLevel)
                                            ' An empty color from GetScenarioColorToUse falls back
                                            ' to the grid's own back color.
                                            If ColorToUse.IsEmpty Then ColorToUse = LocalGrid.BackColor
                                            Call CommonControls.SetGridCellColor(LocalGrid, ColorToUse, NumRows, 1, NumRows, LocalGrid.Cols - 1)
                                        End If
                                    End If
                                End With
                                'Read the ancestor scenario name
                                Call ReadMod.GetStringData(WorkspaceScenarioFullPath, StringPosition, SepType, ScenarioName, Number, True)
                                ' Path growth example: with root R, child A and grandchild B, the
                                ' paths evaluated are R, then R joined to A by the separator, then
                                ' that path joined to B.
                                ScenarioNameBeingEvaluated = ScenarioNameBeingEvaluated & ScenarioMgr.ScenarioPathSeparator & ScenarioName
                            Loop
                            'Assign the RowData to be the JctIndex just like the DataChange comparisons are compared correctly
                            LocalGrid.set_RowData(NumRows, JctIndex)

                            'Force selection of entire row for copy and paste
                            With LocalGrid
                                ' The whole row is selected and a border is drawn under it,
                                ' closing off the junction's block of scenario rows.
                                .Select(NumRows, 0, NumRows, .Cols - 1)
                                .DrawBottomBorder(NumRows, 0, NumRows, .Cols - 1, 1)
                            End With
                    End Select    'COMPDATA.MDPref.MDDisplayType
                End If
            End If
        Loop    'For each junction in the JctType

        ' No rows added means no junction of this type is shown, and the grid is hidden.
        If NumRows = 0 Then
            LocalGrid.Visible = False
            Exit Sub
        End If

        'Fill junction data names to left of grid
        AllJctTypeObj.LoadMDHeader(JctType, LocalGrid)

        'Set grid column width
        Call CommonControls.SizeGridGeneric(LocalGrid, 10, 0, False, False)
        With LocalGrid
            ' A height of 15 is set for every row first (row -1), then 29 for the header so
            ' two-line captions fit.
            .set_RowHeight(-1, 15)
            .set_RowHeight(0, 29)
        End With
        'Left justify the scenario path
        If COMPDATA.MDPref.MDDisplayType = COMPDATA.MDDisplayTypeEnum.mddisplaytypeAncentors Then
            Call CommonControls.SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, 0, 1)
        Else
            Call CommonControls.SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, 0, 1)
        End If
        ' Cell (1, 1) is selected only when the grid has both a data row and a data column to
        ' select.
        If LocalGrid.Cols > 1 And LocalGrid.Rows > 1 Then
            'Makes grid selected and will hide blue initial selected color.
            'Also, will highlight the selected position of user.
            LocalGrid.Select(1, 1)
        End If

    End Sub
    ''' <summary>
    ''' Fills GRD_PipeInput and GRD_PipeLossInput, and through their own routines the pipe detail
    ''' and elevation views. A positive RowFill redraws just that pipe row and its loss row. RowFill
    ''' 0, or a single-row edit whose losses no longer fit the loss columns, goes to
    ''' RedoEntireScreen and rebuilds everything, following the same current-only and ancestors
    ''' modes as FillMDGridForType. The grids are hidden at the start and re-hosted, docked and
    ''' shown at the end.
    ''' </summary>
    Public Sub FillMDPipeGrid(ByRef RowFill As Integer)

        'Note that there is no JumpIndex in the MD input screen because the MD screen only shows regular constituents.

        If EXE_Mode Then On Error Resume Next

        Dim I As Integer
        Dim ScenarioData As String
        Dim PipeIndex As Integer
        Dim GridIndex As Integer
        Dim Number As Integer
        Dim ColorToUse As System.Drawing.Color
        Dim JumpRow As Boolean
        Dim PipeLossPresentFlag As Boolean  'Tracks if losses have been shown on MD pipe screen
        Dim i2 As Integer
        Dim SepType As Integer
        Dim StringPosition As Integer
        Dim LocalRowCount As Integer
        Dim DataChangeFlag As System.Drawing.Color
        Dim DataChangeColor As System.Drawing.Color
        Dim PipeLossRowInColor As Integer
        Dim ScenarioName As String
        Dim ScenarioNameBeingEvaluated As String
        Dim ZeroBrackets As String
        Dim WorkspaceScenarioFullPath As String
        Dim WorkspaceScenarioLevel As Integer
        Dim LossFound As Boolean
        Dim ScenarioIndexToLoadFrom As Integer
        Dim ScenarioPipeIndex As Integer
        Dim PipeData As String

        ' Set Pipe Details Invisible
        With FORMInput
            .GRD_PipeInput.Visible = False
            .GRD_PipeLossInput.Visible = False
            .LST_PipeDetail.Visible = False
            .GRD_PipeElevation.Visible = False
        End With

        'Fill the symbol map and time history data grids
        If RowFill > 0 Then
            'One pipe is being edited.
            GridIndex = CInt(FORMInput.GRD_PipeInput.get_RowData(RowFill))
            ' RowData of the edited row holds the pipe index. Current-only mode redraws that row
            ' with no scenario label and a centred first cell.
            Select Case COMPDATA.MDPref.MDDisplayType
                Case COMPDATA.MDDisplayTypeEnum.mddisplaytypeCurrentOnly
                    'Do not worry about changes from ancestor scenarios
                    PipeObj(GridIndex).FillMDGrid(RowFill, FORMInput.GRD_PipeInput, "")
                    CommonControls.SetGridCellAlignment(FORMInput.GRD_PipeInput, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, RowFill, 0)
                Case COMPDATA.MDDisplayTypeEnum.mddisplaytypeAncentors
                    PipeObj(GridIndex).FillMDGrid(RowFill, FORMInput.GRD_PipeInput, ScenarioMgr.ActiveScenario.Name)
                    CommonControls.SetGridCellAlignment(FORMInput.GRD_PipeInput, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, RowFill, 0)
                    ' In ancestors mode the edited row is tinted with the last scenario color, or
                    ' with the grid back color when no colors are set, and bordered unless it is
                    ' the last row.
                    PipeLossRowInColor = RowFill
                    Dim GridToShowColors As AFTGrid = FORMInput.GRD_PipeInput
                    If COMPDATA.MDPref.NumScenarioColors > 0 Then
                        DataChangeFlag = COMPDATA.MDPref.ScenarioColors(COMPDATA.MDPref.NumScenarioColors)
                    Else
                        DataChangeFlag = FORMInput.GRD_PipeInput.BackColor
                    End If
                    CommonControls.SetGridCellColor(FORMInput.GRD_PipeInput, DataChangeFlag, PipeLossRowInColor, 1, PipeLossRowInColor, GridToShowColors.Cols - 1)
                    If PipeLossRowInColor < GridToShowColors.Rows - 1 Then
                        GridToShowColors.DrawBottomBorder(PipeLossRowInColor, 0, PipeLossRowInColor, GridToShowColors.Cols - 1, 1)
                    End If
            End Select
            'If PipeLossRowInColor is greater than 0, the pipe is in scenario input screen
            PipeLossRowInColor = CommonControls.GridRowForObjIndex(FORMInput.GRD_PipeLossInput, GridIndex, 1)
            ' The loss column check runs before the loss row is touched, so a new loss type sends
            ' control straight to the full rebuild.
            If DidAddLossesChange(GridIndex) = True Then GoTo RedoEntireScreen
            If PipeLossRowInColor > 0 Then
                Select Case COMPDATA.MDPref.MDDisplayType
                    Case COMPDATA.MDDisplayTypeEnum.mddisplaytypeCurrentOnly
                        ' In current-only mode a pipe whose losses were all removed loses its loss
                        ' grid row; otherwise the row is overwritten in place.
                        If PipeObj(GridIndex).AddLossObj.NumAddLosses > 0 Then
                            FillMDPipeLossGrid(PipeLossRowInColor, GridIndex, "", System.Drawing.Color.White, LossFound)
                        Else
                            FORMInput.GRD_PipeLossInput.RemoveItem(PipeLossRowInColor)
                        End If
                    Case COMPDATA.MDDisplayTypeEnum.mddisplaytypeAncentors
                        If PipeObj(GridIndex).AddLossObj.NumAddLosses > 0 Then
                            ' In ancestors mode the loss row is refilled only when the pipe still
                            ' has losses. It is then tinted and bordered like the pipe row.
                            FillMDPipeLossGrid(PipeLossRowInColor, GridIndex, ScenarioMgr.ActiveScenario.Name, System.Drawing.Color.White, LossFound)
                        End If
                        Dim GridToShowColors As AFTGrid = FORMInput.GRD_PipeLossInput
                        If COMPDATA.MDPref.NumScenarioColors > 0 Then
                            DataChangeFlag = COMPDATA.MDPref.ScenarioColors(COMPDATA.MDPref.NumScenarioColors)
                        Else
                            DataChangeFlag = FORMInput.GRD_PipeLossInput.BackColor
                        End If
                        CommonControls.SetGridCellColor(FORMInput.GRD_PipeLossInput, DataChangeFlag, PipeLossRowInColor, 1, PipeLossRowInColor, GridToShowColors.Cols - 1)
                        With GridToShowColors
                            .Row = PipeLossRowInColor
                            .Col = 0
                            If PipeLossRowInColor < .Rows - 1 Then
                                .DrawBottomBorder(PipeLossRowInColor, 1, PipeLossRowInColor, .Cols - 1, 1)
                            End If
                        End With    'GridToShowColors
                End Select
            End If
            'Fill pipe details list box
            FillMDPipeDetail()
            ' Data change marking follows the same rule as the junction grids, ancestors mode with
            ' DataChangeType above zero. It also marks the loss row when the pipe has one.
            If COMPDATA.MDPref.DataChangeType > 0 And COMPDATA.MDPref.MDDisplayType = COMPDATA.MDDisplayTypeEnum.mddisplaytypeAncentors Then
                CommonControls.ShowDataChangesOnGrid(FORMInput.GRD_PipeInput, RowFill, DataChangeFlag)
                If PipeLossRowInColor > 0 Then
                    CommonControls.ShowDataChangesOnGrid(FORMInput.GRD_PipeLossInput, PipeLossRowInColor, DataChangeFlag)
                End If
            End If
            ' Adding a grid to a page's Controls moves it onto that page, after which it is docked
            ' to fill and shown.
            FORMInput.TAB_Pipes.Controls.Add(FORMInput.GRD_PipeInput)
            FORMInput.GRD_PipeInput.Dock = DockStyle.Fill
            FORMInput.GRD_PipeInput.Visible = True
            FORMInput.TAB_FittingsAndLosses.Controls.Add(FORMInput.GRD_PipeLossInput)
            FORMInput.GRD_PipeLossInput.Dock = DockStyle.Fill
            FORMInput.GRD_PipeLossInput.Visible = True
            FORMInput.GRD_PipeInput.AutoSizeCols()
            FORMInput.GRD_PipeLossInput.AutoSizeCols()
            ' Exit Sub keeps the single-row path from running on into the full rebuild below.
            Exit Sub

        End If

RedoEntireScreen:
        'Redo entire pipe input screen
        ScenarioMgr.UpdateCurrentScenario(False)
        SepType = 5  'Tab delimited

        With FORMInput.GRD_PipeInput
            'Prepare to transfer data to grid
            Call .Clear()
            Call .InitAFTGrid(FORMInput.Name, True)
            WorkspaceScenarioLevel = ScenarioMgr.Generation
            'initialize grid counter to zero
            LocalRowCount = 0

            'Set the pipe input grid columns
            With FORMInput.GRD_PipeInput
                .Rows = 1
                ' Column 0 holds the row labels, so the grid has one column per model data
                ' parameter plus one.
                .Cols = GeneralPipeDataObj.NumMDParams + 1
                Call .InitAFTGrid(FORMInput.Name, True)
            End With

            'Setup the add loss grid
            SetAddLossInfo(True)
            ' SetAddLossInfo(True) has just loaded every known loss type, so the loss grid starts
            ' with a column per type plus the pipe and Total K columns. RemoveUnusedColumns runs
            ' once all rows are filled.
            With FORMInput.GRD_PipeLossInput
                Call .Clear()
                .Rows = 1
                .Cols = NumUniqueAddLoses + 1
                Call .InitAFTGrid(FORMInput.Name, True)
            End With
            Call GeneralPipeDataObj.ResetMDGridSize(FORMInput.GRD_PipeInput)

            'PipeObj(0) variable is used to sort DB data for current control
            PipeObj(0) = Nothing
            ' PipeObj(0) is a fresh temporary pipe, flagged with ThisIsATempObj. In ancestors mode
            ' each scenario's merged changes are parsed into it.
            PipeObj(0) = New CPipe
            PipeObj(0).ThisIsATempObj = True

            WorkspaceScenarioFullPath = ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).FullPath

            'Load pipe data above grid
            For I = 1 To MaxPipeIndex

                PipeIndex = PipeIndexSortedByTag(I)
                'Initialize variables
                ZeroBrackets = ""
                JumpRow = False
                PipeLossPresentFlag = False
                StringPosition = 1

                If PipeObj(PipeIndex).ShowInModelData Then

                    Select Case COMPDATA.MDPref.MDDisplayType
                        Case COMPDATA.MDDisplayTypeEnum.mddisplaytypeCurrentOnly
                            'Do not worry about changes from ancestor scenarios
                            PipeIndex = PipeIndexSortedByTag(I)
                            LocalRowCount = LocalRowCount + 1
                            Call PipeObj(PipeIndex).FillMDGrid(0, FORMInput.GRD_PipeInput, "")
                            ' In current-only mode a loss row is always appended. It is then kept
                            ' and tagged with the pipe index when any loss was found, or removed
                            ' again.
                            Call FillMDPipeLossGrid(0, PipeIndex, "", System.Drawing.Color.White, LossFound)
                            With FORMInput.GRD_PipeLossInput
                                If LossFound Then
                                    .set_RowData(.Rows - 1, PipeIndex)
                                Else
                                    .RemoveItem(.Rows - 1)
                                End If
                            End With    'GRD_PipeLossInput
                        Case COMPDATA.MDDisplayTypeEnum.mddisplaytypeAncentors
                            'Test from root to this scenario all scenarios to consider even if this pipe
                            'has no scenario data.  Continue adding to scenario data as long as you find
                            'scenario data to add.  Load into help pipe object and then add rows to grid
                            Call ReadMod.GetStringData(WorkspaceScenarioFullPath, StringPosition, SepType, ScenarioName, Number, True)
                            ScenarioNameBeingEvaluated = ScenarioName
                            ' Same path walk as in FillMDGridForType: each scenario on the path
                            ' with data for this pipe number merges its changes into ZeroBrackets.
                            ' Once JumpRow is set, every later scenario found adds both a pipe row
                            ' and a loss row.
                            Do While Number = 0
                                ScenarioIndexToLoadFrom = ScenarioMgr.GetScenarioIndex(ScenarioNameBeingEvaluated)
                                If ScenarioIndexToLoadFrom = 0 Then
                                    'Something wrong.  Exit.
                                    Exit Do
                                End If
                                With ScenarioMgr.Scenario(ScenarioIndexToLoadFrom)
                                    ScenarioPipeIndex = .FindScenarioArrayIndex(2, PipeObj(PipeIndex).Number, 0)
                                    If ScenarioPipeIndex > 0 Then
                                        JumpRow = True
                                        PipeData = .ScenarioPipeData(ScenarioPipeIndex, False)
                                        'sep type 4 is for only changes
                                        ScenarioData = ScenarioMgr.BuildPipeScenarioData(4, ZeroBrackets, PipeData, .Name, False, appNumbers.appNumberCurrent, 0)
                                        ZeroBrackets = ScenarioData
                                    End If
                                    If JumpRow Then
                                        'Load main active scenario to pass to jct object so that its Jct object
                                        'gets the active scenario name rather than the combined full scenario path.
                                        PipeObj(0).ParseData(ZeroBrackets, appNumbers.appNumberCurrent, 0)
                                        LocalRowCount = LocalRowCount + 1
                                        Call PipeObj(0).FillMDGrid(0, FORMInput.GRD_PipeInput, ScenarioName)
                                        ' RowData 0 marks this row as a scenario layer rather than
                                        ' a pipe.
                                        FORMInput.GRD_PipeInput.set_RowData(LocalRowCount, 0)
                                        If (COMPDATA.MDPref.NumScenarioColors > 0) Then
                                            With FORMInput.GRD_PipeInput
                                                ColorToUse = GetScenarioColorToUse(ScenarioNameBeingEvaluated, WorkspaceScenarioLevel)
                                                If ColorToUse.IsEmpty Then ColorToUse = FORMInput.GRD_PipeInput.BackColor
                                                Call CommonControls.SetGridCellColor(FORMInput.GRD_PipeInput, ColorToUse, LocalRowCount, 1, LocalRowCount, FORMInput.GRD_PipeInput.Cols - 1)
                                            End With    'GRD_PipeInput
                                        Else
                                            ' ColorToUse is passed on below to tint the matching
                                            ' loss row.
                                            ColorToUse = System.Drawing.Color.Empty
                                        End If
                                    End If
                                End With
                                If JumpRow Then
                                    ' Index 0 fills the loss row from PipeObj(0), which holds the
                                    ' merged scenario data, and labels it with the scenario name.
                                    Call FillMDPipeLossGrid(0, 0, ScenarioName, ColorToUse, LossFound)
                                    ' PipeLossPresentFlag becomes True if any scenario layer
                                    ' showed a loss.
                                    PipeLossPresentFlag = PipeLossPresentFlag Or LossFound
                                End If
                                'Read the ancestor scenario name
                                Call ReadMod.GetStringData(WorkspaceScenarioFullPath, StringPosition, SepType, ScenarioName, Number, True)
                                ScenarioNameBeingEvaluated = ScenarioNameBeingEvaluated & ScenarioMgr.ScenarioPathSeparator & ScenarioName
                            Loop
                            'Assign the RowData to be the PipeIndex just like the DataChange comparisons are compared correctly
                            FORMInput.GRD_PipeInput.set_RowData(LocalRowCount, PipeIndex)
                            ' The border between pipe blocks is skipped after the last pipe in
                            ' sort order.
                            If Not I = MaxPipeIndex Then
                                With FORMInput.GRD_PipeInput
                                    .DrawBottomBorder(LocalRowCount, 0, LocalRowCount, .Cols - 1, 1)
                                End With
                            End If
                            'Display loss data
                            With FORMInput.GRD_PipeLossInput
                                ' When some layer had losses, the last loss row gets the pipe
                                ' index. Otherwise the layer rows just added are removed from the
                                ' bottom up until a row with positive RowData (the previous pipe's
                                ' tagged row) or the header is reached. Example: with row 5 tagged
                                ' 3 and rows 6 and 7 untagged, rows 7 and 6 go and the scan stops
                                ' at 5.
                                If PipeLossPresentFlag Then
                                    .set_RowData(.Rows - 1, PipeIndex)
                                    If Not I = MaxPipeIndex Then
                                        .DrawBottomBorder(.Rows - 1, 0, .Rows - 1, .Cols - 1, 1)
                                    End If
                                Else
                                    i2 = .Rows - 1
                                    Do
                                        If i2 = 0 Then Exit Do
                                        If .get_RowData(i2) > 0 Then Exit Do
                                        .RemoveItem(i2)
                                        i2 = i2 - 1
                                    Loop
                                End If
                            End With    'GRD_PipeLossInput
                    End Select    'MDDisplayType
                End If  'ShowInModelData
            Next I

            ' With no pipe rows, the grid is hidden and the method returns before the loss grid
            ' columns are set and before SetPipeGridToTab.
            If LocalRowCount = 0 Then
                FORMInput.GRD_PipeInput.Visible = False
                Exit Sub
            End If

            'Fill pipe data names to left of grid
            GeneralPipeDataObj.LoadMDHeader(FORMInput.GRD_PipeInput)

            'Set left column alignment
            'Left justify the scenario path
            With FORMInput.GRD_PipeInput
                'Set grid row height
                .set_RowHeight(-1, 15)
                .set_RowHeight(0, 29)
                If .Rows > 1 Then
                    If COMPDATA.MDPref.MDDisplayType = COMPDATA.MDDisplayTypeEnum.mddisplaytypeAncentors Then
                        Call CommonControls.SetGridColAlignment(FORMInput.GRD_PipeInput, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, 0, 1)
                        ' Column 0 alignment is set both through the shared helper and directly on
                        ' the grid.
                        .set_ColAlignment(0, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftBottom)
                    Else
                        Call CommonControls.SetGridColAlignment(FORMInput.GRD_PipeInput, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, 0, 1)
                        .set_ColAlignment(0, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterBottom)
                    End If
                End If
                .AutoSizeCols()
                .Row = -1
                .Col = -1
                .TopRow = 1
                .LeftCol = 1
            End With

            'Set pipe Loss column information
            With FORMInput.GRD_PipeLossInput
                ' FillPipeLossColHead writes the captions and stores each column's number as its
                ' header cell data string before any column is removed.
                Call FillPipeLossColHead()
                ' The pipe and Total K columns get ColData 1, like the loss columns that
                ' FillMDPipeLossGrid marked as holding data, ahead of RemoveUnusedColumns.
                .set_ColData(0, 1)
                .set_ColData(1, 1)
                Call CommonControls.RemoveUnusedColumns(FORMInput.GRD_PipeLossInput, 0)
                ' After removal, each header cell still holds its original column number, so the
                ' arrays are compacted to the visible layout. Example: if original columns 0, 1, 4
                ' and 7 remain, entry 2 takes entry 4 and entry 3 takes entry 7. Going upward is
                ' sound because an original number is never below its new position.
                For I = 2 To .Cols - 1
                    AddLossCats(I) = (AddLossCats(CInt(CommonControls.GetGridCellDataString(FORMInput.GRD_PipeLossInput, 0, I))))
                    AddLossTypes(I) = AddLossTypes(CInt(CommonControls.GetGridCellDataString(FORMInput.GRD_PipeLossInput, 0, I)))
                Next I

                ' From here on, GetAddLossColumn and PipeLossCellString see only the visible loss
                ' columns, which is what DidAddLossesChange checks against on later edits.
                NumUniqueAddLoses = .Cols - 1

                Call .set_RowHeight(-1, 15)
                Call .set_RowHeight(0, 29)
                If .Rows > 1 Then
                    'The column title of the Total K is one line which sets the indent back to normal.
                    If COMPDATA.MDPref.MDDisplayType = COMPDATA.MDDisplayTypeEnum.mddisplaytypeAncentors Then
                        CommonControls.SetGridColAlignment(FORMInput.GRD_PipeLossInput, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, 0, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    Else
                        CommonControls.SetGridColAlignment(FORMInput.GRD_PipeLossInput, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, 0, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    End If
                End If

                Call .AutoSizeCols()
                .Row = -1
                .Col = -1
                .TopRow = 1
                .LeftCol = 1
            End With    'GRD_PipeLossInput

            ' In ancestors mode with data change display on, both grids are marked and scrolled to
            ' their top-left.
            If COMPDATA.MDPref.DataChangeType > 0 And COMPDATA.MDPref.MDDisplayType = COMPDATA.MDDisplayTypeEnum.mddisplaytypeAncentors Then
                CommonControls.ShowDataChangesOnGrid(FORMInput.GRD_PipeInput, 0, DataChangeColor)
                FORMInput.GRD_PipeInput.TopRow = 0
                FORMInput.GRD_PipeInput.LeftCol = 0
                CommonControls.ShowDataChangesOnGrid(FORMInput.GRD_PipeLossInput, 0, DataChangeColor)
                FORMInput.GRD_PipeLossInput.TopRow = 0
                FORMInput.GRD_PipeLossInput.LeftCol = 0
            End If
            ' The full rebuild refreshes the detail list and the elevation grid before the grids
            ' are re-hosted and shown.
            FillMDPipeDetail()
            FillOrHidePipeElevations()
            FORMInput.TAB_Pipes.Controls.Add(FORMInput.GRD_PipeInput)
            FORMInput.GRD_PipeInput.Dock = DockStyle.Fill
            FORMInput.GRD_PipeInput.Visible = True
            FORMInput.TAB_FittingsAndLosses.Controls.Add(FORMInput.GRD_PipeLossInput)
            FORMInput.GRD_PipeLossInput.Dock = DockStyle.Fill
            FORMInput.GRD_PipeLossInput.Visible = True
        End With    'GRD_PipeInput

        ' Shows whatever pipe view the selected tab calls for.
        Call SetPipeGridToTab(2)

    End Sub
    ''' <summary>
    ''' Totals one pipe's losses that fall in one loss grid column, counting quantities and summing
    ''' quantity times K, and returns the cell text, with SumK passed back to the caller. Example:
    ''' matching entries of quantity 2 at K 0.3 and quantity 1 at K 0.5 give 3 occurrences and SumK
    ''' 1.1, shown as "3 (1.1)". Any matching dynamic-K item makes the cell "n (variable)" and SumK
    ''' -1, which FillMDPipeLossGrid reads as a variable column.
    ''' </summary>
    Public Function PipeLossCellString(ByRef PipeIndex As Integer, ByVal Column As Integer, ByRef SumK As Single) As String

        'This function returns the text string for each cell

        Dim I As Integer
        Dim Occurences As Integer
        Dim LossK As Single
        Dim VariableKPresentFlag As Boolean

        Occurences = 0
        SumK = 0
        VariableKPresentFlag = False

        With GlobalMod.PipeObj(PipeIndex).AddLossObj
            For I = 1 To .NumAddLosses
                ' A loss must first match the column's category, then its type name, derived as in
                ' DidAddLossesChange.
                If .AddLoss(I) = AddLossCats(Column) Then
                    If .AddLoss(I) = 0 Or .LossIndex(I) = 0 Then
                        'Special K losses
                        If COMPDATA.AddLossMgr.GetAddLossCatText(CAddLoss.addlossCatEnum.addlossCatSpecial, .LossID(I)) = AddLossTypes(Column) Then
                            Occurences = Occurences + .Quantity(I)
                            LossK = .CalcSpecialAddLoss(I)
                            SumK = SumK + .Quantity(I) * LossK
                        End If
                    Else
                        'Regular K losses
                        If COMPDATA.AddLossMgr.AddLossItem(.LossIndex(I)).AddLossType = AddLossTypes(Column) Then
                            Occurences = Occurences + .Quantity(I)
                            ' A dynamic-K item adds to the count but not to SumK, since its K is
                            ' not fixed.
                            If COMPDATA.AddLossMgr.AddLossItem(.LossIndex(I)).IsDynamicK Then
                                VariableKPresentFlag = True
                            Else
                                ' Fixed K comes from the library item for this pipe and is scaled
                                ' by the entry's quantity.
                                LossK = COMPDATA.AddLossMgr.AddLossItem(.LossIndex(I)).CalcLossForItem(PipeIndex, 0, 0)
                                SumK = SumK + .Quantity(I) * LossK
                            End If
                        End If
                    End If
                End If
            Next I
        End With    'Pipe loss obj

        ' Zero occurrences, or a zero sum with no dynamic-K item, gives an empty cell; for
        ' example, a matching item whose K works out to 0 shows nothing.
        If SumK = 0 Or Occurences = 0 Then
            If VariableKPresentFlag = False Then
                'If SumK is not zero, a mix of fixed and dynamic K  are present.  Do not reset SumK to zero.
                PipeLossCellString = ""
                Exit Function
            End If
        End If

        If VariableKPresentFlag Then
            SumK = -1
            PipeLossCellString = CommonStrings.ToSTR(Occurences) & " (variable)"
        ElseIf AddLossCats(Column) = CAddLoss.addlossCatEnum.addlossCatSpecial Then
            ' The special "Additional K" column shows only the bracketed K sum, without a count.
            If AddLossTypes(Column) = "Additional K" Then
                PipeLossCellString = "(" & Format(SumK, "###0.0#") & ")"
            Else
                PipeLossCellString = CommonStrings.ToSTR(Occurences) & " (" & Format(SumK, "###0.0#") & ")"
            End If
        Else
            ' Format "###0.0#" keeps one or two decimals: 2 shows as 2.0, 2.5 as 2.5 and 0.333 as
            ' 0.33.
            PipeLossCellString = CommonStrings.ToSTR(Occurences) & " (" & Format(SumK, "###0.0#") & ")"
        End If

    End Function
    ''' <summary>
    ''' Rebuilds the loss column arrays. With LoadAllLosses, every type of every loss category is
    ''' listed in category order after two special entries. Otherwise only the types actually used
    ''' by some pipe are listed, sorted by category then type with no duplicates. In both cases
    ''' Total K is finally placed at index 1, so an array index equals the loss grid column.
    ''' </summary>
    Private Sub SetAddLossInfo(ByRef LoadAllLosses As Boolean)

        'This function loads the add loss arrays that contains the addloss column information.
        'AddLossCats() contains the add loss categories taken from CAddLossMgr.mvbAddLossObj array within CAddLoss object
        'AddLossTypes() strings contain the add loss type taken from CAddLossMgr.mvbAddLossObj array within CAddLoss object

        If EXE_Mode Then On Error Resume Next

        Dim I As Integer
        Dim J As Integer
        Dim K As Integer
        Dim Category As CAddLoss.addlossCatEnum
        Dim Column As Integer
        Dim ColumnIndex As Integer
        Dim AddLossType As String

        NumUniqueAddLoses = 0

        'Load ALL losses to entire list in order to allow viewing of all possible data options.
        'This can jam up the input screen is many losses are input.  This scenario is rare.
        If LoadAllLosses Then

            'First reassign array size to pipe loss grid column
            NumUniqueAddLoses = 2
            ReDim Preserve AddLossCats(NumUniqueAddLoses)
            ReDim Preserve AddLossTypes(NumUniqueAddLoses)

            'First 2 columns are not losses
            For I = 1 To 2
                ' The two leading entries are special-category types: one named by
                ' GetSpecialTypeTextFrom and one by the special category text for ID 1.
                AddLossCats(I) = CAddLoss.addlossCatEnum.addlossCatSpecial
            Next I

            'Assign types and categories to first 2 items in list
            AddLossTypes(1) = COMPDATA.AddLossMgr.GetSpecialTypeTextFrom(800)
            AddLossTypes(2) = COMPDATA.AddLossMgr.GetAddLossCatText(CAddLoss.addlossCatEnum.addlossCatSpecial, 1)

            'Start loop with first loss type name added after the total K column.  Skip over special loss.
            For Category = CAddLoss.addlossCatEnum.addlossCatElbow To 7
                ' Categories from Elbow up to 7 are taken in order. A category whose type list is
                ' empty is populated by SetTypeInfo first.
                With COMPDATA.AddLossMgr.AddLossCategory(CommonNumbers.CInteger(CStr(Category), False))
                    If .NumTypes = 0 Then Call .SetTypeInfo()
                    'Figure out how many loss types have already been added to the array.
                    ColumnIndex = NumUniqueAddLoses
                    'Increment size of arrays by the number of loss type in that category
                    NumUniqueAddLoses = NumUniqueAddLoses + .NumTypes
                    ' Each category's types are appended after the entries already present; after
                    ' the two specials, a category with four types fills entries 3 to 6.
                    ReDim Preserve AddLossCats(NumUniqueAddLoses)
                    ReDim Preserve AddLossTypes(NumUniqueAddLoses)
                    For I = 1 To .NumTypes
                        AddLossCats(ColumnIndex + I) = Category
                        AddLossTypes(ColumnIndex + I) = .TypeName(I)
                    Next I
                End With 'Add loss cat
            Next Category

        Else
            'Loop thru all pipes and add losses to cume list to include on grid
            For I = 1 To MaxPipeIndex
                ' Only pipes with losses contribute. PipeObj is scanned by index rather than tag
                ' order, since the result is sorted by the insertion below anyway.
                If PipeObj(I).AddLossObj.NumAddLosses > 0 Then
                    With PipeObj(I).AddLossObj
                        For J = 1 To .NumAddLosses
                            Column = 1
                            Category = .AddLoss(J)
                            'Determine the loss type (AddLossType) by scanning the AddLossCollection within GlobalMT
                            If Category = CAddLoss.addlossCatEnum.addlossCatSpecial Or .LossIndex(J) = 0 Then
                                AddLossType = COMPDATA.AddLossMgr.GetAddLossCatText(CAddLoss.addlossCatEnum.addlossCatSpecial, .LossID(J))
                            Else
                                AddLossType = COMPDATA.AddLossMgr.AddLossItem(.LossIndex(J)).AddLossType
                            End If
                            'Search in the AddLoss array (AddLossCats and AddLossTypes)d column and set AddLossCats() and AddLossTypes().  If this loss has alredy been accounted for, set column to False..
                            For K = NumUniqueAddLoses To 1 Step -1
                                ' The scan goes backward and stops at the first entry of the same
                                ' category whose type equals the new one (a duplicate, Column 0)
                                ' or sorts before it, or at the first entry of a lower category;
                                ' the new entry goes just after it, or at position 1 when nothing
                                ' stops the scan. Example: with (Elbow, A) and (Elbow, C) present,
                                ' (Elbow, B) passes C, stops at A and is inserted at 2.
                                If AddLossCats(K) = Category Then
                                    If AddLossTypes(K) = AddLossType Then
                                        ' Have already loaded this one
                                        Column = 0
                                        Exit For
                                    ElseIf AddLossTypes(K) < AddLossType Then
                                        Column = K + 1
                                        Exit For
                                    End If
                                ElseIf AddLossCats(K) < Category Then
                                    Column = K + 1
                                    Exit For
                                End If
                            Next K

                            'If this is the first time the loss has been accounted for, resize the arrays.
                            If Column > 0 Then
                                NumUniqueAddLoses = NumUniqueAddLoses + 1
                                'NumUniqueAddLoses = Total loss columns + TotalK category.
                                ReDim Preserve AddLossCats(NumUniqueAddLoses)
                                ReDim Preserve AddLossTypes(NumUniqueAddLoses)
                                'Shift loss arrays down to accomodate current loops loss data
                                For K = NumUniqueAddLoses - 1 To Column Step -1
                                    ' Entries from Column up are shifted one place right, starting
                                    ' from the end, to open the slot.
                                    AddLossCats(K + 1) = AddLossCats(K)
                                    AddLossTypes(K + 1) = AddLossTypes(K)
                                Next K
                                AddLossCats(Column) = Category
                                AddLossTypes(Column) = AddLossType
                            End If
                        Next J  'For add loss elements in a given pipe
                    End With    'Add loss obj
                End If
            Next I
        End If

        'Assign the first two columns to the total K category.
        NumUniqueAddLoses = NumUniqueAddLoses + 1
        ' One more slot is added and every entry shifts right, so index 1 can hold the Total K
        ' entry and loss types start at index 2, as in the grid.
        ReDim Preserve AddLossCats(NumUniqueAddLoses)
        ReDim Preserve AddLossTypes(NumUniqueAddLoses)
        For K = NumUniqueAddLoses - 1 To 1 Step -1
            AddLossCats(K + 1) = AddLossCats(K)
            AddLossTypes(K + 1) = AddLossTypes(K)
        Next K

        ' Category -1 with label "Total K" fills the slot matching loss grid column 1.
        AddLossCats(1) = -1
        AddLossTypes(1) = "Total K"

        Exit Sub

    End Sub
    ''' <summary>
    ''' Shows the control belonging to the selected tab of the junction tab strip, decoded from the
    ''' page Tag. CurrentWindow 3 works on FORMOutput and 2 on FORMInput. Nothing happens when the
    ''' strip is hidden or has no pages.
    ''' </summary>
    Public Sub SetJctGridToTab(ByRef CurrentWindow As Integer)

        If EXE_Mode Then On Error Resume Next

        Dim I As Integer
        Dim J As Integer

        If CurrentWindow = 3 Then
            'Output data grid
            With FORMOutput.TAB_JunctionOutput
                'First tab is for junction loss data.  Must setup name based on the flow dir and results type active.
                If Not FORMOutput.TAB_JunctionOutput.Visible Then Exit Sub
                If .TabPages.Count = 0 Then Exit Sub
                I = .SelectedIndex
                If I = 0 Then I = 1
                ' The selected page's Tag is read as an integer code naming the control to show.
                J = CommonNumbers.CInteger(CStr(.TabPages(I).Tag), False)
            End With
            ' Output tag codes: -1 is GRD_JunctionLoss, -2 GRD_JctComposition (set hidden), -5
            ' GRD_JunctionDBSource and -7 GRD_JunctionTransient. A tag of -300 or lower selects a
            ' constraints grid numbered by its distance from -300, so -303 gives 3. Any other tag
            ' selects the junction output grid for that type number.
            If J = -1 Then
                FORMOutput.GRD_JunctionLoss.Visible = True
            ElseIf J = -2 Then
                FORMOutput.GRD_JctComposition.Visible = False
            ElseIf J = -5 Then
                FORMOutput.GRD_JunctionDBSource.Visible = True
            ElseIf J = -7 Then
                FORMOutput.GRD_JunctionTransient.Visible = True
            ElseIf J <= -300 Then
                J = Math.Abs(J + 300)
                FORMOutput.GRDLST_JunctionConstraints(J).Visible = True
            Else
                FORMOutput.GRDLST_JunctionOutput(J).Visible = True
            End If
        ElseIf CurrentWindow = 2 Then
            'Input data grid
            With FORMInput.TAB_MDJunctions
                'First tab is for junction loss data.  Must setup name based on the flow dir and results type active.
                If Not FORMInput.TAB_MDJunctions.Visible Then Exit Sub
                If .TabPages.Count = 0 Then Exit Sub
                I = .SelectedIndex
                'Do not make the first tab visible unnecessarily
                'Fix for switching scenarios and losing PipeIndex tab.
                J = CommonNumbers.CInteger(CStr(.TabPages.Item(I).Tag), False)
            End With    'TAB_MDJunctions

            ' Input tag codes: a positive tag is a junction type grid, -1 the transient list (only
            ' with XTSEnabled) and -2 the curve data list. These match the Tags set by
            ' FillMDJctGrid, FillMDJctTransient and FillOrHideJctRawData.
            If J > 0 Then
                FORMInput.GRDLST_JunctionInput(J).Visible = True
            ElseIf XTSEnabled And J = -1 Then
                'Put these items in a display module
                FORMInput.LST_JunctionTransientInput.Visible = True
            ElseIf J = -2 Then
                FORMInput.LST_JctRawData.Visible = True
            End If

        End If

    End Sub
    ''' <summary>
    ''' Shows the pipe output control named by the selected output tab's Tag, from 0 for the main
    ''' pipe output grid down to -9. The grids made visible are also brought to the front of their
    ''' container.
    ''' </summary>
    Public Sub SetPipeGridToTab(ByRef CurrentWindow As Integer)

        If EXE_Mode Then On Error Resume Next

        Dim I As Integer

        If CurrentWindow = 3 Then
            Dim J As Integer
            With FORMOutput.TAB_PipeOutput
                If Not FORMOutput.TAB_PipeOutput.Visible Then Exit Sub
                If .TabPages.Count = 0 Then Exit Sub
                I = .SelectedIndex
                J = CommonNumbers.CInteger(CStr(.TabPages.Item(I).Tag), False)
            End With    'TAB_PipeOutput
            With FORMOutput
                Select Case J
                    Case 0
                        .GRD_PipeOutput.Visible = True
                    Case -1
                        .GRD_PipeInternal.Visible = False
                    Case -2
                        .GRD_PipeComposition.Visible = False
                    Case -3
                        .GRD_PipeConstraints.Visible = True
                        .GRD_PipeConstraints.BringToFront()
                    Case -4
                        .GRD_PipeOptOutput.Visible = True
                        .GRD_PipeOptOutput.BringToFront()
                    Case -5
                        .GRD_PipeDBSource.Visible = True
                        .GRD_PipeDBSource.BringToFront()
                    Case -6
                        .GRD_PipeHeatTransfer.Visible = True
                        .GRD_PipeHeatTransfer.BringToFront()
                    Case -7
                        .GRD_TransientPipeOutput.Visible = True
                        .GRD_TransientPipeOutput.BringToFront()
                    Case -8
                        .GRD_PipeSlurry.Visible = True
                        .GRD_PipeSlurry.BringToFront()
                    Case -9
                        .GRD_PipeSlurryTransient.Visible = True
                        .GRD_PipeSlurryTransient.BringToFront()
                End Select
            End With    'FORMOutput
        ElseIf CurrentWindow = 2 Then
            With FORMInput.TAB_MDPipes
                If Not FORMInput.TAB_MDPipes.Visible Then Exit Sub
                If .TabPages.Count = 0 Then Exit Sub
                I = .SelectedIndex
                If I = 0 Then I = 1
            End With    'TAB_MDPipes
        End If

    End Sub
    ''' <summary>
    ''' Shows the general output or input control for the selected tab. Output pages are matched by
    ''' page Name, which Option Compare Text makes case-insensitive. Input pages are matched by
    ''' position with index 0 treated as 1, so the first two pages both map to LST_GeneralInput and
    ''' the third to the notes list.
    ''' </summary>
    Public Sub SetGeneralToTab(ByRef CurrentWindow As Integer)

        If EXE_Mode Then On Error Resume Next

        Dim I As Integer

        If CurrentWindow = 3 Then
            With FORMOutput.TAB_GeneralOutput
                If Not FORMOutput.TAB_GeneralOutput.Visible Then Exit Sub
                If .TabPages.Count = 0 Then Exit Sub
                I = .SelectedIndex
                ' A negative selected index is read as page 0.
                If I < 0 Then I = 0
            End With    'TAB_GeneralOutput

            With FORMOutput
                ' Show particular general Output window
                Select Case .TAB_GeneralOutput.TabPages(I).Name
                    Case "General"
                        .LST_GeneralOutput.Visible = True
                    Case "Warnings"
                        .LST_GeneralWarnings.Visible = True
                    Case "Sonic_Choking"
                        .LST_SonicChoking.Visible = False
                    Case "PFA"
                        .LST_PFA.Visible = False
                    Case "Pump_Summary"
                        .GRDLST_Summary(1).Visible = True
                    Case "Pump_Transient"
                        .GRDLST_Summary(2).Visible = True
                    Case "Valve_Summary"
                        .GRDLST_Summary(3).Visible = True
                    Case "Valve_Transient"
                        .GRDLST_Summary(4).Visible = True
                    Case "Heat_Exchanger_Summary"
                        .GRDLST_Summary(5).Visible = True
                    Case "Heat_Exchanger_Transient"
                        .GRDLST_Summary(6).Visible = True
                    Case "Reservoir_Summary"
                        .GRDLST_Summary(7).Visible = True
                    Case "Reservoir_Transient"
                        .GRDLST_Summary(8).Visible = True
                    Case "Junction_Deltas"
                        .GRDLST_Summary(9).Visible = True
                    Case "Solution_Balance_Summary"
                        .GRDLST_Summary(11).Visible = True
                    Case "Event_Messages_By_Jct"
                        .LST_EventMessagesByJct.Visible = True
                    Case "Event_Messages_By_Time"
                        .LST_EventMessagesByTime.Visible = True
                    Case "Cost_Report"
                        .GRD_CostReport.Visible = True
                    Case "GSC_Variables"
                        .GRD_GSCVariables.Visible = True
                    Case "GSC_Goals"
                        .GRD_GSCGoals.Visible = True
                End Select  'Show particular MD window
            End With
        ElseIf CurrentWindow = 2 Then
            With FORMInput.TAB_MDGeneral
                If Not FORMInput.TAB_MDGeneral.Visible Then Exit Sub
                If .TabPages.Count = 0 Then Exit Sub
                I = .SelectedIndex
                If I = 0 Then I = 1
            End With    'TAB_MDGeneral
            With FORMInput
                ' Show particular MD window
                Select Case I
                    Case 1
                        .LST_GeneralInput.Visible = True
                    Case 2
                        .LST_GeneralNotes.Visible = True
                    Case 3
                        If GSCEnabled Then .LST_GeneralGSC.Visible = True
                End Select  'Show particular MD window
            End With
        End If

        Exit Sub

    End Sub
    ''' <summary>
    ''' Makes the model data tabs and their controls visible, then hides the pipe tab and pipe views
    ''' when there are no pipes and the junction tab when there are no junctions. Finally it applies
    ''' border style 3 to the three tab strips.
    ''' </summary>
    Public Sub SizeAllInputGrids()

        Dim JctType As Integer
        Dim J As Integer
        Dim K As Integer

        With FORMInput
            .TAB_MDGeneral.Visible = True
            .LST_GeneralInput.Visible = True
            .LST_GeneralNotes.Visible = True
            If GSCEnabled Then .LST_GeneralGSC.Visible = True
            .TAB_MDPipes.Visible = True
            .GRD_PipeInput.Visible = True
            .GRD_PipeLossInput.Visible = True
            .LST_PipeDetail.Visible = True
            .TAB_MDJunctions.Visible = True
            For K = 0 To .TAB_MDJunctions.TabPages.Count - 1
                JctType = CommonNumbers.CInteger(CStr(.TAB_MDJunctions.TabPages(K).Tag), False)
                If JctType > 0 Then
                End If
            Next K
            If XTSEnabled Then .LST_JunctionTransientInput.Visible = True
            .LST_JctRawData.Visible = True
        End With    'FORMInput

        'Hide modeling input tabs if there are no items to show on them.
        If MaxPipeIndex = 0 Then
            With FORMInput
                .TAB_MDPipes.Visible = False
                .GRD_PipeInput.Visible = False
                .GRD_PipeLossInput.Visible = False
                .LST_PipeDetail.Visible = False
                .GRD_PipeElevation.Visible = False
            End With    'FORMInput
        End If
        If MaxJctIndex = 0 Then
            With FORMInput
                .TAB_MDJunctions.Visible = False
                For K = 1 To 29
                    If VERSION.IsJctTypeValidForApp(K) Then
                    End If
                Next K
            End With    'FORMInput
        End If

        J = 3
        Call CommonControls.SetControlBorders(FORMInput.TAB_MDGeneral, J)
        Call CommonControls.SetControlBorders(FORMInput.TAB_MDJunctions, J)
        Call CommonControls.SetControlBorders(FORMInput.TAB_MDPipes, J)

    End Sub
    Public Sub ShowJctCols(ByRef JctType As Integer)

        Exit Sub

    End Sub
    Public Sub ShowPipeCols()

        Exit Sub

    End Sub
    Public Sub ShowPipeLossCols()

        Exit Sub

    End Sub
    ''' <summary>
    ''' Keeps the Junction_Transient_Data tab (Tag -1) in step with XTSEnabled. When the flag is on
    ''' and there are junctions, it lists in tag order the transient text of each junction whose
    ''' type supports it, with a blank line between junction blocks and a placeholder when nothing
    ''' was added.
    ''' </summary>
    Public Sub FillMDJctTransient()

        'This procedure loads the junction transient data back into the input grid/dat screens
        'To determine whether to show the transient data screen or not, a quick check must be made
        'to see if any junctions have transient data.  If one has, then you load the junction in to
        'the transient input screen.

        If EXE_Mode Then On Error Resume Next

        Dim I As Integer
        Dim JctIndex As Integer
        Dim TransientData As String

        Dim JctTransientTabsExist As Boolean
        ' A tab index from GetTabIndex above zero is taken to mean the page is already present.
        If OUTPUT.GetTabIndex(FORMInput.TAB_MDJunctions, -9999, "Junction_Transient_Data") > 0 Then
            JctTransientTabsExist = True
        Else
            JctTransientTabsExist = False
        End If

        If XTSEnabled And Not JctTransientTabsExist Then
            Dim JctTransientTab As C1.Win.C1Command.C1DockingTab = FORMInput.TAB_MDJunctions
            Dim JctTransientPage As New C1.Win.C1Command.C1DockingTabPage
            With JctTransientPage
                .Name = "Junction_Transient_Data"
                .Text = "Transient Data"
                .Tag = CommonStrings.ToSTR(-1)
                .Padding = New System.Windows.Forms.Padding(8)
                .Controls.Add(FORMInput.LST_JunctionTransientInput)
                .BackColor = System.Drawing.SystemColors.Control
                FORMInput.LST_JunctionTransientInput.Dock = DockStyle.Fill
                FORMInput.LST_JunctionTransientInput.Visible = True
            End With
            JctTransientTab.TabPages.Add(JctTransientPage)
        ElseIf Not XTSEnabled And JctTransientTabsExist Then
            With FORMInput
                'Remove from Input tab strip
                CommonControls.RemoveTabFromTabStrip(.TAB_MDJunctions, "Junction_Transient_Data")
            End With
            FORMInput.LST_JunctionTransientInput.Visible = False
        End If
        If XTSEnabled = False Then Exit Sub
        If MaxJctIndex = 0 Then Exit Sub

        FORMInput.LST_JunctionTransientInput.Items.Clear()

        For I = 1 To MaxJctIndex
            JctIndex = JctIndexSortedByTag(I)
            With JctObj(JctIndex).SpecificJunctionType
                If .JctSupportsTransientData Then
                    TransientData = .GetTransientTextData()
                    If Len(TransientData) > 0 Then
                        ' The blank separator goes in only when the list already has lines, so the
                        ' first block starts at the top.
                        If FORMInput.LST_JunctionTransientInput.Items.Count > 0 Then FORMInput.LST_JunctionTransientInput.Items.Add("")
                        Call CommonControls.AddStringArrayToListBox_NotRENVEVIA(FORMInput.LST_JunctionTransientInput, TransientData, True, False)
                    End If
                End If
            End With    'SpecfiicJctType object
        Next I

        If FORMInput.LST_JunctionTransientInput.Items.Count = 0 Then FORMInput.LST_JunctionTransientInput.Items.Add("No transient data")

    End Sub
    ''' <summary>
    ''' FormInputFillData runs this before the other fillers. It rebuilds the tag-sorted index
    ''' arrays and the matching number arrays from the current pipe and junction sets. Each array is
    ''' first sized to one element, so it exists even when there are no junctions or pipes.
    ''' </summary>
    Public Sub SortInputDataByTag()

        If EXE_Mode Then On Error Resume Next

        Dim I As Integer

        ReDim JctIndexSortedByTag(1)
        ReDim JctTagArray(1)
        If MaxJctIndex > 0 Then
            ReDim JctTagArray(MaxJctIndex)
            ' SortedObjects writes the sorted junction indices into JctIndexSortedByTag, and the
            ' tag array then takes each junction's Number in that order.
            Call CommonSort.SortedObjects(COMPDATA.objtypesEnum.objtypeJct, CommonSort.sortsetEnum.sortsetAll, MaxJctIndex, JctIndexSortedByTag, 0)
            For I = 1 To MaxJctIndex
                'Assign junction tag to the sorted tag array
                JctTagArray(I) = JctObj(JctIndexSortedByTag(I)).Number
            Next I
        End If

        ReDim PipeIndexSortedByTag(1)
        ReDim PipeTagArray(1)
        If MaxPipeIndex > 0 Then
            ReDim PipeTagArray(MaxPipeIndex)
            ' Pipes are handled the same way: SortedObjects fills PipeIndexSortedByTag, and
            ' PipeTagArray takes each pipe's Number in that order.
            Call CommonSort.SortedObjects(COMPDATA.objtypesEnum.objtypePipe, CommonSort.sortsetEnum.sortsetAll, MaxPipeIndex, PipeIndexSortedByTag, 0)
            For I = 1 To MaxPipeIndex
                'Assign pipe tag to the sorted tag array
                PipeTagArray(I) = PipeObj(PipeIndexSortedByTag(I)).Number
            Next I
        End If

        Exit Sub

    End Sub

#End Region

    Private Function TotalNumberOfJunctionParametersWritten() As Integer
    End Function
    Private Function TotalNumberOfPipeStationsWritten() As Integer
    End Function
    Public Sub WaterhammerAssistant(Optional ByRef CancelFlag As Boolean = False, Optional ByRef AllowCancel As Boolean = False)
    End Sub

    ''' <summary>
    ''' Returns 0 when some row whose column 0 text reads as a number above zero has text in the
    ''' given column, and -1 otherwise. It moves the grid's current cell while scanning.
    ''' </summary>
    Public Function EmptyColumn(ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, Column As Integer) As Integer

        Dim I As Integer

        EmptyColumn = -1
        For I = 1 To Grid1.Rows - 1
            '(Easier to handle column 0)
            Grid1.Col = 0
            Grid1.Row = I
            ' Rows without a positive number in column 0 are passed over whatever they hold in the
            ' tested column.
            If CommonNumbers.CSingle(Grid1.Text, False, False) > 0 Then
                Grid1.Col = Column
                If Len(Grid1.Text) > 0 Then
                    EmptyColumn = 0
                    Exit For
                End If
            End If
        Next I

    End Function
    ''' <summary>
    ''' Fills LST_GeneralInput with the title, input file, scenario path, pipe and junction counts
    ''' and, for the two transient analysis types, the output file. It then appends solution, fluid,
    ''' system and optional PFA details through OUTPUT routines, plus two optional setting lines.
    ''' </summary>
    Public Sub FillGeneralList()

        'Input general information

        If EXE_Mode Then On Error Resume Next

        With FORMInput.LST_GeneralInput
            'Must do reset grid now because need to know whether data is present.
            .Items.Clear()
            .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Title", "", "", "", "") & ": " & Trim(COMPDATA.OutputData.Title))
            .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Input File", "", "", "", "") & ": " & ProjectPathName)
            ' The scenario path line is added only when the model has more than one scenario.
            If ScenarioMgr.NumScenarios > 1 Then
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Scenario", "", "", "", "") & ": " & ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).FullPath)
            End If
            .Items.Add(" ")
            .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Number Of Pipes", "", "", "", "") & "= " & CommonStrings.ToSTR(MaxPipeIndex))
            .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Number Of Junctions", "", "", "", "") & "= " & CommonStrings.ToSTR(MaxJctIndex))
            .Items.Add(" ")
            If FORMMDI.AnalysisType = GlobalMod.analysisTypeEnum.analysisTypeTransientXTS Or FORMMDI.AnalysisType = GlobalMod.analysisTypeEnum.analysisTypeTransientWH Then
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Output File", "", "", "", "") & ": " & ScenarioMgr.ActiveScenario.TransientOutputFileNameFullPath)
            End If
            Call OUTPUT.GeneralSolutionControlInfo(FORMInput.LST_GeneralInput, -1, -1)
            Call OUTPUT.GeneralFluidInfo_FathomImpulse(FORMInput.LST_GeneralInput)
            Call OUTPUT.GeneralSystemInfo(FORMInput.LST_GeneralInput)
            If FORMMDI.pfaAccess = GlobalMod.pfaAccessEnum.pfaAccessUse Then
                Call OUTPUT.GeneralPFAInfo(FORMInput.LST_GeneralInput, False)
            End If
            ' The minimum tee flow split line appears only for values from 0 to 0.1 inclusive; for
            ' example, 0.05 is listed while -1 and 0.2 are not.
            If UserMinFlowSplit >= 0 And UserMinFlowSplit <= 0.1 Then
                Call CommonControls.AddBlankLineIfNeeded(FORMInput.LST_GeneralInput)
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "User minimum tee flow split", "", "", "", "") & " = " & CommonStrings.ToSTR(UserMinFlowSplit))
            End If
            ' The dead-branch tee line appears only when the setting equals -1.
            If UseStaticPressureAtDeadTee = -1 Then
                Call CommonControls.AddBlankLineIfNeeded(FORMInput.LST_GeneralInput)
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Use static pressure at detailed tees with dead branches", "", "", "", ""))
            End If
        End With    'LST_GeneralInput

    End Sub
    Public Function EstimatedOutFileSize() As Single
    End Function
    Public Function EstimatedRunTime() As Single
    End Function
    ''' <summary>
    ''' Writes the loss grid captions: "Pipe" over column 0, "Total K" over column 1, the type name
    ''' over special-category columns, and the category text plus a line break and the type name
    ''' over the others. Each header cell also gets its column number as data, which FillMDPipeGrid
    ''' reads back after removing unused columns to remap AddLossCats and AddLossTypes.
    ''' </summary>
    Public Sub FillPipeLossColHead()

        'This procedure fills the headers columns and Sets column data with the addloss column number

        Dim I As Integer

        If EXE_Mode Then On Error Resume Next

        With FORMInput.GRD_PipeLossInput
            .Row = 0
            For I = 0 To .Cols - 1
                .Col = I
                With FORMInput
                    Call CommonControls.SetGridColAlignment(FORMInput.GRD_PipeLossInput, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop, I, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                End With
                If I = 0 Then
                    .Text = "Pipe"
                ElseIf I = 1 Then
                    .Text = "Total K"
                ElseIf AddLossCats(I) = CAddLoss.addlossCatEnum.addlossCatSpecial Then
                    .Text = AddLossTypes(I)
                Else
                    'There are K losses
                    .Text = COMPDATA.AddLossMgr.GetAddLossCatText(AddLossCats(I), 0) & vbCrLf & AddLossTypes(I)
                End If
                Call CommonControls.SetGridCellDataString(FORMInput.GRD_PipeLossInput, CStr(I), 0, I)
            Next I
            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1
        End With

    End Sub
    ''' <summary>
    ''' Builds one tab-separated loss row: a label, the total K, then one cell per loss column from
    ''' PipeLossCellString. Each column that received a value is marked with ColData True. RowFill 0
    ''' appends the row, tinted when GridRowColor is not White, while a positive RowFill overwrites
    ''' that row in place. LossFound reports whether any column got a value.
    ''' </summary>
    Private Sub FillMDPipeLossGrid(ByVal RowFill As Integer, ByRef FillPipeIndex As Integer, ByRef ScenarioName As String, ByRef GridRowColor As System.Drawing.Color, ByRef LossFound As Boolean)

        'Subroutine to fill the PipeLoss pane above the input screen.

        Dim I As Integer
        Dim VariableKPresentFlag As Boolean
        Dim PrintString As String
        Dim LossK As Single
        Dim SumK As Single

        ' A negative index returns at once, leaving LossFound as the caller passed it.
        If FillPipeIndex < 0 Then
            Exit Sub
        End If

        LossFound = False
        With FORMInput.GRD_PipeLossInput
            SumK = 0
            LossK = 0
            PrintString = ""
            For I = 2 To .Cols - 1
                PrintString = PrintString & vbTab & PipeLossCellString(FillPipeIndex, I, LossK)
                ' A negative LossK is the -1 that PipeLossCellString returns for a dynamic-K
                ' column.
                If LossK < 0 Then
                    VariableKPresentFlag = True
                    LossFound = True
                    .set_ColData(I, True)
                ElseIf LossK > 0 Then
                    SumK = SumK + LossK
                    LossFound = True
                    .set_ColData(I, True)
                End If
            Next I
            ' The total is the sum of the fixed column sums, so 0.5 and 1.1 give 1.6. A single
            ' variable column replaces the whole total with "Variable".
            If Not VariableKPresentFlag Then
                PrintString = Format(SumK, "###0.0#") & PrintString
            Else
                PrintString = "Variable" & PrintString
            End If
            ' The label is the pipe number, plus " - " and the scenario name when one is given, as
            ' in "12 - B1". With index 0, the number comes from the temporary pipe holding the
            ' merged scenario data.
            If ScenarioName = "" Then
                PrintString = Format(PipeObj(FillPipeIndex).Number, "###0") & vbTab & PrintString
            Else
                PrintString = Format(PipeObj(FillPipeIndex).Number, "###0") & " - " & ScenarioName & vbTab & PrintString
            End If

            If RowFill = 0 Then
                Call .AddItem(PrintString)
                Call .InitCellDataStructForRow(.Rows - 1)
                If GridRowColor <> System.Drawing.Color.White Then
                    Call CommonControls.SetGridCellColor(FORMInput.GRD_PipeLossInput, GridRowColor, .Rows - 1, 1, .Rows - 1, .Cols - 1)
                End If
            Else
                ' Selecting the whole row and assigning Clip spreads the tab-separated text across
                ' its cells from column 0.
                .Row = RowFill
                .Col = 0
                .RowSel = RowFill
                .ColSel = .Cols - 1
                .Clip = PrintString
            End If
            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1
        End With    'GRD_PipeLossInput

        Exit Sub

    End Sub
    ''' <summary>
    ''' Advances the cursor j through JctTagArray to the next junction of the given type. It returns
    ''' that junction's JctTypeIndex, puts its index and tag in the ByRef arguments, and leaves j
    ''' one past it. Example: with types pump, valve, pump, searching for pumps from j = 2 returns
    ''' the third entry and leaves j = 4. When none remain it returns 0, with JctIndex and JctTag
    ''' set to 0.
    ''' </summary>
    Public Function FindNextGridJctNumber(ByVal JctType As Integer, ByRef j As Integer, ByRef JctIndex As Integer, ByRef JctTag As Integer) As Integer

        'This function returns the next junction number of the junction type specified that is to be printed on the grid.
        'j is cumulative value that gets passed in/out of the function

        If j > MaxJctIndex Then
            JctIndex = 0
            JctTag = 0
            FindNextGridJctNumber = 0
        Else
            ' Each tag is mapped back to an object index to test its type, so JctTagArray must
            ' have been rebuilt by SortInputDataByTag for the current junctions.
            Do While (JctObj(WORKMOD.JctIndexFromTag(JctTagArray(j))).JctType <> JctType) 'Get next junction of the class specified
                j = j + 1
                If j > MaxJctIndex Then
                    JctIndex = 0
                    JctTag = 0
                    FindNextGridJctNumber = 0
                    Exit Function
                End If
            Loop
            JctTag = JctTagArray(j)
            JctIndex = WORKMOD.JctIndexFromTag(JctTag)
            FindNextGridJctNumber = JctObj(JctIndex).JctTypeIndex
            j = j + 1    'increment for grid
        End If

    End Function
    ''' <summary>
    ''' Fills the whole input form in dependency order: sort by tag first, then the pipe screen,
    ''' then the junction grids. The junction grids clear the junction tab strip before the
    ''' transient and curve data tabs are added back, and the general, notes and GSC lists come
    ''' last. The wait cursor is shown meanwhile and the previous cursor restored afterwards.
    ''' </summary>
    Public Sub FormInputFillData()

        If EXE_Mode Then On Error Resume Next

        Dim PreviousCursor As System.Windows.Forms.Cursor

        'Turn WaitCursor on
        PreviousCursor = System.Windows.Forms.Cursor.Current()
        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        'Sort pipe and junction data by tag number
        Call SortInputDataByTag()

        'PIPE data
        Call FillMDPipeGrid(0)

        'JUNCTION data
        Call FillMDJctGrid(0, 0)
        Call FillMDJctTransient()
        Call FillOrHideJctRawData()

        'GENERAL data
        Call FillGeneralList()
        Call FillMDNotes()
        Call FillMDGSC()

        'Set input screen size
        Call CommonControls.SetFormStyles(FORMInput, 0)
        'Set active control and grid focus at startup
        FORMInput.TAB_MDPipes.SelectedTab = FORMInput.TAB_Pipes

        Windows.Forms.Cursor.Current = PreviousCursor

        ' The font size scales 8.25 by the zoom track bar percentage, so 120 gives 9.9.
        Call OutputForm.SetFontsize(FORMInput, (FORMInput.tb_ZoomGlobalTrack.Value / 100) * 8.25, 3)

    End Sub
    Public Sub FillJctDesignAlerts()
    End Sub
    Public Sub FillPipeDesignAlerts()
    End Sub
    ''' <summary>
    ''' Fills LST_GeneralNotes with three sections: scenario, pipes and junctions. Pipes and
    ''' junctions appear in tag order, only when shown and carrying notes, each under a banner with
    ''' its number and name.
    ''' </summary>
    Public Sub FillMDNotes()

        'Read the notes field and place into the Notes TextBox for Input

        If EXE_Mode Then On Error Resume Next

        Dim NotesString As String
        Dim I As Integer
        Dim SeparatorIndex As Integer
        Dim JctIndex As Integer
        Dim PipeIndex As Integer

        With FORMInput.LST_GeneralNotes
            .Items.Clear()

            .Items.Add("=============== SCENARIO ===============")

            If Len(ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).Notes) > 0 Then
                NotesString = ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).Notes
                ' Stored notes use Chr(21) as the line separator. Each piece before a separator
                ' becomes a list line, an empty piece a blank line, and the remainder after the
                ' last separator is added after the loop. Example: "a", separator, separator, "b"
                ' gives the lines "a", "" and "b".
                SeparatorIndex = InStr(NotesString, Chr(21))

                Do While SeparatorIndex <> 0
                    If SeparatorIndex = 1 Then .Items.Add("") Else .Items.Add(Left(NotesString, SeparatorIndex - 1))
                    NotesString = Right(NotesString, Len(NotesString) - SeparatorIndex)
                    SeparatorIndex = InStr(NotesString, Chr(21))
                Loop
                .Items.Add(NotesString)
            End If
            .Items.Add("")
            .Items.Add("")

            .Items.Add("=============== PIPES ===============")
            For I = 1 To MaxPipeIndex
                PipeIndex = PipeIndexSortedByTag(I)
                If PipeObj(PipeIndex).ShowInModelData Then
                    If Len(PipeObj(PipeIndex).Notes) > 0 Then
                        .Items.Add("")
                        .Items.Add(">>>>> Pipe " & PipeObj(PipeIndex).NumberAndName(False, 2, False) & " <<<<<")
                        NotesString = PipeObj(PipeIndex).Notes
                        SeparatorIndex = InStr(NotesString, Chr(21))

                        Do While SeparatorIndex <> 0
                            If SeparatorIndex = 1 Then .Items.Add("") Else .Items.Add(Left(NotesString, SeparatorIndex - 1))
                            NotesString = Right(NotesString, Len(NotesString) - SeparatorIndex)
                            SeparatorIndex = InStr(NotesString, Chr(21))
                        Loop
                        .Items.Add(NotesString)
                    End If
                End If
            Next I
            .Items.Add("")
            .Items.Add("")

            .Items.Add("================ JUNCTIONS ===============")
            For I = 1 To MaxJctIndex
                JctIndex = JctIndexSortedByTag(I)
                If JctObj(JctIndex).ShowInModelData Then
                    If Len(JctObj(JctIndex).Notes) > 0 Then
                        .Items.Add("")
                        .Items.Add(">>>>> Junction " & JctObj(JctIndex).NumberAndName(False, 2, False) & " <<<<<")
                        NotesString = JctObj(JctIndex).Notes
                        SeparatorIndex = InStr(NotesString, Chr(21))

                        Do While SeparatorIndex <> 0
                            If SeparatorIndex = 1 Then .Items.Add("") Else .Items.Add(Left(NotesString, SeparatorIndex - 1))
                            NotesString = Right(NotesString, Len(NotesString) - SeparatorIndex)
                            SeparatorIndex = InStr(NotesString, Chr(21))
                        Loop
                        .Items.Add(NotesString)
                    End If
                End If
            Next I
        End With    'LST_GeneralNotes

    End Sub
    ''' <summary>
    ''' Re-applies input form visibility through SizeAllInputGrids and resets the undo state and
    ''' edit menus when the form is visible. It also shows or hides the pipe design alerts page
    ''' according to MDPref.ShowDesignAlerts, with the wait cursor shown meanwhile.
    ''' </summary>
    Public Sub ArrangeFormInput()

        ' The Nothing check runs before error suppression is switched on, so a missing form
        ' returns at once.
        If FORMInput Is Nothing Then Exit Sub

        If EXE_Mode Then On Error Resume Next

        Dim PreviousCursor As System.Windows.Forms.Cursor

        'Turn WaitCursor on
        PreviousCursor = System.Windows.Forms.Cursor.Current()
        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Call SizeAllInputGrids()

        If FORMInput.Visible Then
            FORMWorkspace.UndoFlag = editEnum.EditNone
            WORKMOD.UpdateEditMenus()
        End If

        If COMPDATA.MDPref.ShowDesignAlerts = 1 Then
            FORMInput.Pipe_Design_Alerts.TabVisible = True
            FORMInput.Pipe_Design_Alerts.BackColor = System.Drawing.SystemColors.Control
            FillPipeDesignAlerts()
        Else
            FORMInput.Pipe_Design_Alerts.TabVisible = False
        End If

        'Turn WaitCursor off
        Windows.Forms.Cursor.Current = PreviousCursor

        Exit Sub

    End Sub
    Public Sub FillMDGSC()

    End Sub
    ''' <summary>
    ''' Compares column Col of every data row with the object tag as converted by ToSTR. It returns
    ''' the last matching row, since the loop does not stop at a match, and -1 when no data row
    ''' matches.
    ''' </summary>
    Private Function GridRowForObjTag(ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef ObjTag As Integer, Optional ByRef Col As Integer = 0) As Integer

        'Returns the row of the object tag in the grid if it exists.  If the object is not found -1 is returned

        Dim I As Integer

        GridRowForObjTag = -1
        With Grid1
            For I = 1 To .Rows - 1
                If .get_TextMatrix(I, Col) = CommonStrings.ToSTR(ObjTag) Then
                    GridRowForObjTag = I
                End If
            Next I
        End With

    End Function
    ''' <summary>
    ''' Narrows to a width of 1 each column from 2 onward that EmptyColumn finds empty, so it takes
    ''' almost no space while staying in the grid.
    ''' </summary>
    Public Sub HideEmptyColumns(ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)

        Dim Column As Integer

        For Column = 2 To Grid1.Cols - 1    'Assume only name is left column
            If EmptyColumn(Grid1, Column) = -1 Then
                Grid1.set_ColWidth(Column, 1)
            End If
        Next
    End Sub
    ''' <summary>
    ''' For every junction using a second elevation, turns that off and sets ElevationOut equal to
    ''' the inlet Elevation. Junctions already using one elevation are left untouched.
    ''' </summary>
    Public Sub ResetAllElevationsToInletOnly()

        Dim J As Integer

        For J = 1 To MaxJctIndex

            If JctObj(J).SecondElevationUsed Then
                JctObj(J).SecondElevationUsed = False
                JctObj(J).ElevationOut = JctObj(J).Elevation
            End If
        Next J
    End Sub
    ''' <summary>
    ''' Sets SpecialCondition back to 0 on every pipe where it is nonzero.
    ''' </summary>
    Public Sub ResetAllClosedPipesToOpen()
        Dim I As Integer

        For I = 1 To MaxPipeIndex
            If Not PipeObj(I).SpecialCondition = 0 Then
                PipeObj(I).SpecialCondition = 0
            End If
        Next I
    End Sub

End Module
