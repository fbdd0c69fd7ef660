' Builds the legend titles for the graph in the form-level array NumSetTitles, choosing the layout
' from mFormUsageType. Titles start at index 1, and slot 0 is never filled. Each case sizes the
' array from one source: the series already on FORMGraph.GRA_Data, the checked items of a list, or
' the plot and group collections of FORMGraph.GraphGrTransObj. It then writes titles in a fixed
' order: Y1 series, Y1 design alerts, Y2 series, Y2 alerts. Several cases also set the axis and
' graph titles (TempGraphTitle, TempBottomTitle, TempLeftTitle, TempRightTitle), and the profile
' case fills NumSetTitlesVisible slot for slot. Fixed wording goes through
' LanguageObj.GetLangString, with the English text as the lookup key.
Option Compare Text
Option Strict Off
Option Explicit On

Imports RENVEVIAExtensions
Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Partial Friend Class GraphDataForm
    Inherits System.Windows.Forms.Form
    ' Description:  This is part of the GraphDataForm class that provides methods to populate the graph
    ' title collection (GRAPHICS.NumSetTitles).

    Private Sub SetDefaultLegend(ByRef ErrorFlag As Boolean)

        Dim NumPlots As Integer
        Dim TempPipeLabel As String
        Dim PumpCurvesIdentical As Boolean
        Dim NumPumps As Integer
        ' Holds the JctObj indices of the checked pumps, 1-based. It starts with two zeroed slots
        ' and is rebuilt only in the multiple-pump branch below.
        Dim JctNum(1) As Integer
        Dim J As Integer
        Dim SectionCount As Integer
        Dim PointString As String
        Dim Group As AFTListItem
        Dim GroupCount As Integer
        Dim GroupIndex As Integer
        Dim PFileNum As Integer
        Dim ItemVal As transFilePipeEnum
        Dim TempGraphTitle As String
        Dim SteadyStateString As String
        Dim IterationIndex As Integer
        Dim TitleIndex As Integer
        Dim CtrlIndex As Integer
        Dim Y1IterationEnd As Integer
        Dim NumTitlesPerSeries As Integer
        Dim Is1DTSpecified As Boolean()
        Dim TempString As String
        Dim ItemCount As Integer
        Dim ObjTypeVal As Integer
        Dim XTSObjectNum As Integer
        Dim cmb As AFTComboBox
        Dim SelectedIndexCount As Integer
        Dim SelectedParameterCount As Integer
        Dim i_lst As Integer
        Dim cmb2 As AFTComboBox
        Dim cmb3 As AFTComboBox
        Dim iCount As Integer
        ' Multiplier for the forces legend size: 1 for Y1 titles only, 2 when a Y2 copy of every
        ' checked force is added.
        Dim DoForce2 As Integer

        ' Resets the array to a single empty slot. If no case matches, or the profile or gradeline
        ' case finds no plots, the legend is left with no titles.
        ReDim NumSetTitles(0)


        'Set some variables depending on whether pump curve or slurry curve graph
        Dim Temp1 As String = "Pump"
        ' When GetAppNumber returns 6, the word used in the pump and slurry curve titles becomes
        ' "Compressor/Fan" instead of "Pump".
        If GetAppNumber() = 6 Then
            Temp1 = "Compressor/Fan"
        End If

        Select Case mFormUsageType

            Case formusageEnum.formusagePumpSystemCurve

                ' PumpCurvesIdentical decides which SetPumpTitles form is used. NumPumps counts
                ' the checked pumps and sets how many per-pump titles are written.
                If PumpCurveExists() Then
                    PumpCurvesIdentical = CheckPumpCurvesIdentical()
                    NumPumps = Me.chklst_PvSMultiplePumps.CheckedItems.Count
                    'if box checked, put in checked ctrl numbers for stuff that is checked
                    '	in graphing, since want to get all ctrl positions checked and not
                    '	the first n ctrls, only, per original code
                    If (Me.cmb_PvSCurveType.SelectedIndex = 1 Or Me.cmb_PvSCurveType.SelectedIndex = 2) And NumPumps > 1 Then
                        ReDim JctNum(NumPumps)
                        SelectedIndexCount = 0
                        With chklst_PvSMultiplePumps
                            For SelectedParameterCount = 0 To .Items.Count - 1
                                If .GetItemChecked(SelectedParameterCount) Then
                                    SelectedIndexCount = SelectedIndexCount + 1
                                    ' SelectedIndexCount is raised before the write, so the first
                                    ' checked pump goes in JctNum(1) and slot 0 stays unused.
                                    JctNum(SelectedIndexCount) = JctIndexFromTag(chklst_PvSMultiplePumps.Items(SelectedParameterCount).Value)
                                End If
                            Next SelectedParameterCount
                        End With
                    End If

                    ' In every branch the array is sized to the number of series already on the
                    ' chart, so slot n names series n-1. The branches differ only in how the
                    ' titles are filled. SetPumpTitles gets the extra True argument only when the
                    ' curves are not identical under type 1. The type 2 non-identical case writes
                    ' its titles inline.
                    If Me.cmb_PvSCurveType.SelectedIndex = 1 And chk_PvSShowIndividualPumpCurves.CheckState = System.Windows.Forms.CheckState.Checked And chk_PvSShowCompositePumpCurves.CheckState = System.Windows.Forms.CheckState.Checked And PumpCurvesIdentical = True Then
                        NumPlots = FORMGraph.GRA_Data.Series.Count()
                        ReDim NumSetTitles(NumPlots)
                        SetPumpTitles(NumPumps, Temp1)
                    ElseIf Me.cmb_PvSCurveType.SelectedIndex = 1 And chk_PvSShowIndividualPumpCurves.CheckState = System.Windows.Forms.CheckState.Checked And PumpCurvesIdentical = True Then
                        ' for individual in parallel folks, only.
                        NumPlots = FORMGraph.GRA_Data.Series.Count()
                        ReDim NumSetTitles(NumPlots)
                        SetPumpTitles(NumPumps, Temp1)
                    ElseIf Me.cmb_PvSCurveType.SelectedIndex = 1 And chk_PvSShowIndividualPumpCurves.CheckState = System.Windows.Forms.CheckState.Checked And PumpCurvesIdentical = False Then
                        NumPlots = FORMGraph.GRA_Data.Series.Count()
                        ReDim NumSetTitles(NumPlots)
                        SetPumpTitles(NumPumps, Temp1, True)
                    ElseIf Me.cmb_PvSCurveType.SelectedIndex = 2 And chk_PvSShowIndividualPumpCurves.CheckState = System.Windows.Forms.CheckState.Checked And chk_PvSShowCompositePumpCurves.CheckState = System.Windows.Forms.CheckState.Checked And PumpCurvesIdentical = True Then
                        NumPlots = FORMGraph.GRA_Data.Series.Count()
                        ReDim NumSetTitles(NumPlots)
                        SetPumpTitles(NumPumps, Temp1)
                    ElseIf Me.cmb_PvSCurveType.SelectedIndex = 2 And chk_PvSShowIndividualPumpCurves.CheckState = System.Windows.Forms.CheckState.Checked And PumpCurvesIdentical = True Then
                        NumPlots = FORMGraph.GRA_Data.Series.Count()
                        ReDim NumSetTitles(NumPlots)
                        SetPumpTitles(NumPumps, Temp1)
                    ElseIf Me.cmb_PvSCurveType.SelectedIndex = 2 And chk_PvSShowIndividualPumpCurves.CheckState = System.Windows.Forms.CheckState.Checked And PumpCurvesIdentical = False Then
                        ' Writes the titles directly: slot 1 is the composite curve, slot 2 is the
                        ' system curve, and one slot per checked pump follows from slot 3.
                        ' Example: NumPumps = 2 fills slots 3 and 4, each labelled with that
                        ' pump's junction number in parentheses. The pump numbers come from JctNum
                        ' as filled above.
                        NumPlots = FORMGraph.GRA_Data.Series.Count()
                        ReDim NumSetTitles(NumPlots)
                        GroupCount = 1
                        NumSetTitles(GroupCount) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Composite  " & Temp1 & " Curve (All)")
                        NumSetTitles(GroupCount + 1) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve")
                        GroupCount = 2

                        For GroupIndex = 1 To NumPumps
                            NumSetTitles(GroupIndex + GroupCount) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, " " & Temp1 & " Curve") & " " & AddParen("J" & ToSTR(JctObj(JctNum(GroupIndex)).Number))
                        Next GroupIndex
                    Else
                        NumPlots = FORMGraph.GRA_Data.Series.Count()
                        ReDim NumSetTitles(NumPlots)
                        SetPumpTitles(NumPumps, Temp1)
                    End If
                    ' The efficiency title reuses the last slot if nothing was written there;
                    ' otherwise the array grows by one with Preserve. Example: three series with
                    ' slots 1 to 3 filled gives upper bound 3, which is not Nothing, so the array
                    ' grows to 4 and "Efficiency" goes in slot 4.
                    If Me.chk_PvSShowCompositeEfficiencyCurve.CheckState = System.Windows.Forms.CheckState.Checked Then
                        GroupCount = NumSetTitles.GetUpperBound(0)
                        If NumSetTitles(GroupCount) Is Nothing Then
                        Else
                            ReDim Preserve NumSetTitles(0 To NumSetTitles.GetUpperBound(0) + 1)
                            GroupCount = GroupCount + 1
                        End If
                        ' With one pump or none the title is plain "Efficiency". With more pumps
                        ' it is the composite efficiency.
                        If NumPumps <= 1 Then
                            NumSetTitles(GroupCount) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Efficiency")
                        Else
                            NumSetTitles(GroupCount) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Composite Efficiency")
                        End If
                    End If
                Else
                    ' With no pump curve the legend is a single "System Curve" title. NumPlots is
                    ' forced to 1 whatever the chart series count is.
                    NumPlots = FORMGraph.GRA_Data.Series.Count()
                    ReDim NumSetTitles(1)
                    NumSetTitles(1) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve")
                    NumPlots = 1
                End If

            Case formusageEnum.formusageGraphSystemCurve

                ' A system-curve-only graph always has exactly one title, in slot 1.
                ReDim NumSetTitles(1)
                NumSetTitles(1) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve")
                NumPlots = 1

            Case formusageEnum.formusageTransientWHPipeData
                ' The titles follow this order: one per listed station for Y1, then the Y1 design
                ' alerts, then the same stations again for Y2, then the Y2 alerts. GroupCount
                ' always points at the next slot to write.
                NumPlots = FORMGraph.GRA_Data.Series.Count()
                ReDim NumSetTitles(NumPlots)
                GroupCount = 1

                For Each Group In lst_TransientPipeSections.Items
                    ' The list item name carries the pipe number before a tab, with station text
                    ' after the tab. The "P" is stripped and the text up to the tab position is
                    ' converted to the pipe number, which is then used to look up the pipe's
                    ' section count.
                    PFileNum = CInt(Mid(Group.Name.Replace("P", ""), 1, Group.Name.IndexOf(Chr(9)))) ' gets the P file number
                    SectionCount = GlobalMod.PipeObj(PipeIndexFromTag(PFileNum)).NSections

                    ' Uses String.Contains, which is ordinal and not affected by Option Compare
                    ' Text, so both sides are upper-cased first. Inlet is station 0. Outlet is the
                    ' pipe's NSections, so 10 sections gives "Sta. 10 (Outlet)". Any other name
                    ' keeps its text after the tab. Mid is 1-based while IndexOf is 0-based, hence
                    ' the +2: for "P3" & tab & "5" the tab is at 2, Mid starts at 4 and yields
                    ' "5".
                    If CommonStrings.ToUpperAFT(Group.Name).Contains("INLET") Then
                        PointString = ", Sta. 0 (Inlet)"
                    ElseIf CommonStrings.ToUpperAFT(Group.Name).Contains("OUTLET") Then
                        PointString = ", Sta. " & (SectionCount).ToString & " (Outlet)"
                    Else
                        PointString = ", Sta. " & Mid(Group.Name, (Group.Name.IndexOf(Chr(9)) + 2))
                    End If

                    ' The title is the parameter header without units, then " - P", the pipe
                    ' number, a space and the station text. Because PointString starts with ", ",
                    ' the result reads like "header - P3 , Sta. 5".
                    NumSetTitles(GroupCount) = COMPDATA.PipeTransOutputParams(cmb_TransientPipeParameters.AFTListSelectedValue).HeaderNoUnits & " - P" & PFileNum & " " & PointString
                    GroupCount = GroupCount + 1

                Next
                ' The design-alert titles go after the station titles, max before min. GroupCount
                ' moves past each one written, so the Y2 block starts right after them.
                If MaxDesignAlertExistsY1 And MinDesignAlertExistsY1 Then

                    NumSetTitles(GroupCount) = MaxDesignAlertDescriptionY1
                    NumSetTitles(GroupCount + 1) = MinDesignAlertDescriptionY1
                    GroupCount = GroupCount + 2
                Else
                    If MaxDesignAlertExistsY1 Then
                        NumSetTitles(GroupCount) = MaxDesignAlertDescriptionY1
                        GroupCount = GroupCount + 1
                    End If
                    If MinDesignAlertExistsY1 Then
                        NumSetTitles(GroupCount) = MinDesignAlertDescriptionY1
                        GroupCount = GroupCount + 1
                    End If
                End If
                ' AFTListSelectedValue is -1 when no Y2 parameter is chosen. When one is chosen,
                ' every station is listed a second time under the Y2 header. Example: three
                ' stations fill slots 1 to 3, then any Y1 alerts, then three more station titles.
                If cmb_TransientPipeParametersY2.AFTListSelectedValue > -1 Then ' gives pos number if something is selected
                    For Each Group In lst_TransientPipeSections.Items
                        PFileNum = CInt(Mid(Group.Name.Replace("P", ""), 1, Group.Name.IndexOf(Chr(9)))) ' gets the P file number
                        SectionCount = GlobalMod.PipeObj(PipeIndexFromTag(PFileNum)).NSections

                        If CommonStrings.ToUpperAFT(Group.Name).Contains("INLET") Then
                            PointString = ", Sta. 0 (Inlet)"
                        ElseIf CommonStrings.ToUpperAFT(Group.Name).Contains("OUTLET") Then
                            PointString = ", Sta. " & (SectionCount).ToString & " (Outlet)"
                        Else
                            PointString = ", Sta. " & Mid(Group.Name, (Group.Name.IndexOf(Chr(9)) + 2))
                        End If

                        NumSetTitles(GroupCount) = COMPDATA.PipeTransOutputParams(cmb_TransientPipeParametersY2.AFTListSelectedValue).HeaderNoUnits & " - P" & PFileNum & " " & PointString
                        GroupCount = GroupCount + 1

                    Next
                    ' The Y2 alerts are written starting at the current GroupCount. GroupCount is
                    ' not read again in this case after this block.
                    If MaxDesignAlertExistsY2 And MinDesignAlertExistsY2 Then

                        NumSetTitles(GroupCount) = MaxDesignAlertDescriptionY2
                        NumSetTitles(GroupCount + 1) = MinDesignAlertDescriptionY2
                        GroupCount = GroupCount + 1
                    Else

                        If MaxDesignAlertExistsY2 Then
                            NumSetTitles(GroupCount) = MaxDesignAlertDescriptionY2
                        End If
                        If MinDesignAlertExistsY2 Then
                            NumSetTitles(GroupCount) = MinDesignAlertDescriptionY2
                        End If

                    End If
                    GroupCount = GroupCount + 1
                End If

                'axis title:WH
                cmb = Me.cmb_TransientPipeParameters
                ' TempPipeLabel takes the Y1 parameter's control name only when a Y1 entry is
                ' selected. That label feeds the graph title and the left axis title.
                With cmb
                    If .SelectedIndex > -1 Then ' gives pos number if something is selected
                        TempPipeLabel = COMPDATA.PipeTransOutputParams(cmb_TransientPipeParameters.AFTListSelectedValue).OutputCtrlName
                    End If
                End With
                Me.TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, TempPipeLabel)
                ' The Y2 name is added to the graph title only when it differs from Y1, so the
                ' same parameter on both axes is not named twice before " vs. Time".
                If cmb_TransientPipeParametersY2.AFTListSelectedValue > -1 And cmb_TransientPipeParametersY2.AFTListSelectedValue <> Me.cmb_TransientPipeParameters.AFTListSelectedValue Then
                    Me.TempGraphTitle = Me.TempGraphTitle & ", " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, COMPDATA.PipeTransOutputParams(cmb_TransientPipeParametersY2.AFTListSelectedValue).OutputCtrlName)
                End If
                Me.TempGraphTitle = Me.TempGraphTitle & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")
                Me.TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")

                ' Units are appended in parentheses only when UnitsExist accepts the combo text.
                ' For example, a units text of "sec" gives "Time (sec)".
                With cmb_TransientPipeXUnits
                    If UnitsExist(.Text) Then
                        TempBottomTitle = TempBottomTitle & " " & AddParen(cmb_TransientPipeXUnits.Text)
                    End If
                End With

                TempLeftTitle = TempPipeLabel
                With cmb_TransientPipeYUnits
                    If UnitsExist(.Text) Then
                        TempLeftTitle = TempLeftTitle & " " & AddParen(cmb_TransientPipeYUnits.Text)
                    End If
                End With


                ' If no Y2 parameter is selected, TempPipeLabel still holds the Y1 label, so the
                ' right axis title repeats the Y1 parameter name.
                cmb2 = cmb_TransientPipeParametersY2
                With cmb2
                    If cmb_TransientPipeParametersY2.AFTListSelectedValue > -1 Then ' gives pos number if something is selected
                        TempPipeLabel = COMPDATA.PipeTransOutputParams(cmb_TransientPipeParametersY2.AFTListSelectedValue).OutputCtrlName
                    End If
                End With
                TempRightTitle = TempPipeLabel
                With cmb_TransientPipeYUnitsY2
                    If UnitsExist(.Text) Then
                        TempRightTitle = TempRightTitle & " " & AddParen(cmb_TransientPipeYUnitsY2.Text)
                    End If
                End With

            Case formusageEnum.formusageTransientWHJctData

                ' The junction legend has one title per listed junction, using the junction's
                ' number and name, from slot 1. Design-alert titles follow.
                NumPlots = FORMGraph.GRA_Data.Series.Count()
                ReDim NumSetTitles(NumPlots)
                GroupCount = 1
                For Each Group In lst_TransientJunctions.Items
                    ' The item Value is the junction number. JctIndexFromTag converts it to the
                    ' JctObj index.
                    PFileNum = Group.Value ' gets the junc or pipe file number
                    J = JctIndexFromTag(PFileNum)

                    NumSetTitles(GroupCount) = JctObj(J).NumberAndName(True)
                    GroupCount = GroupCount + 1

                Next

                cmb = cmb_TransientJunctionsParameter
                With cmb
                    ' The selected junction parameter's control name drives both the graph title
                    ' and the left axis title.
                    TempPipeLabel = COMPDATA.JctTransGraphOutputParams(cmb_TransientJunctionsParameter.AFTListSelectedValue).OutputCtrlName
                End With

                Me.TempGraphTitle = TempPipeLabel & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")
                Me.TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")
                With Me.cmb_TransientJunctionsXUnits
                    If UnitsExist(.Text) Then
                        TempBottomTitle = TempBottomTitle & " " & AddParen(cmb_TransientJunctionsXUnits.Text)
                    End If
                End With

                TempLeftTitle = TempPipeLabel
                With Me.cmb_TransientJunctionsYUnits
                    If UnitsExist(.Text) Then
                        TempLeftTitle = TempLeftTitle & " " & AddParen(cmb_TransientJunctionsYUnits.Text)
                    End If
                End With


                ' Same layout as the pipe case: max before min, with GroupCount advanced past each
                ' title written.
                If MaxDesignAlertExistsY1 And MinDesignAlertExistsY1 Then
                    NumSetTitles(GroupCount) = MaxDesignAlertDescriptionY1
                    NumSetTitles(GroupCount + 1) = MinDesignAlertDescriptionY1
                    GroupCount = GroupCount + 2
                Else
                    If MaxDesignAlertExistsY1 Then
                        NumSetTitles(GroupCount) = MaxDesignAlertDescriptionY1
                        GroupCount = GroupCount + 1
                    End If
                    If MinDesignAlertExistsY1 Then
                        NumSetTitles(GroupCount) = MinDesignAlertDescriptionY1
                        GroupCount = GroupCount + 1
                    End If
                End If

                ' This Y2 test uses SelectedIndex > 0, so the first entry in the combo never
                ' counts as a Y2 choice, and Y2 must also differ from Y1. The next free slot gets
                ' the Y2 item name and " - " in front of whatever it already holds. The graph
                ' title is then rebuilt to name both parameters.
                If Me.cmb_TransientJunctionsParameterY2.SelectedIndex > 0 And cmb_TransientJunctionsParameterY2.AFTListSelectedValue <> Me.cmb_TransientJunctionsParameter.AFTListSelectedValue Then
                    NumSetTitles(GroupCount) = cmb_TransientJunctionsParameterY2.SelectedItem.name & " - " & NumSetTitles(GroupCount)
                    Me.TempGraphTitle = COMPDATA.JctTransGraphOutputParams(cmb_TransientJunctionsParameter.AFTListSelectedValue).OutputCtrlName & ", " & COMPDATA.JctTransGraphOutputParams(cmb_TransientJunctionsParameterY2.AFTListSelectedValue).OutputCtrlName & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")

                    cmb3 = cmb_TransientJunctionsParameterY2
                    With cmb3
                        TempPipeLabel = COMPDATA.JctTransGraphOutputParams(cmb_TransientJunctionsParameterY2.AFTListSelectedValue).OutputCtrlName
                    End With

                    ' The right axis title is the Y2 control name, with units in parentheses only
                    ' when UnitsExist accepts the units text.
                    With Me.cmb_TransientJunctionsY2Units
                        If UnitsExist(.Text) Then
                            TempRightTitle = TempPipeLabel & " " & AddParen(cmb_TransientJunctionsY2Units.Text)
                        Else
                            TempRightTitle = TempPipeLabel
                        End If
                    End With

                    ' The Y2 alerts go one and two slots past GroupCount, leaving the GroupCount
                    ' slot for the Y2 title written above.
                    If MaxDesignAlertExistsY2 And MinDesignAlertExistsY2 Then
                        NumSetTitles(GroupCount + 1) = MaxDesignAlertDescriptionY2
                        NumSetTitles(GroupCount + 2) = MinDesignAlertDescriptionY2
                        GroupCount = GroupCount + 1
                    Else
                        If MaxDesignAlertExistsY2 Then
                            NumSetTitles(GroupCount + 1) = MaxDesignAlertDescriptionY2
                        End If
                        If MinDesignAlertExistsY2 Then
                            NumSetTitles(GroupCount + 1) = MinDesignAlertDescriptionY2
                        End If
                    End If

                End If

            Case formusageEnum.formusageGraphProfile 'axis title:Profile
                'profile plots
                '+1 to get things going, +1 for legend title
                NumPlots = FORMGraph.GraphGrTransObj.ProfilePlots.Count() - 1
                If NumPlots = 0 Then
                    ' I don't think this happens anymore, but in case; for now, just get out of here...
                    Exit Sub
                End If
                ' With a Y2 parameter selected, every plot and group combination is titled twice,
                ' once per axis.
                NumTitlesPerSeries = 1
                If cmb_ProfileParametersY2.AFTListSelectedValue > -1 Then
                    NumTitlesPerSeries = 2
                End If

                ' Both arrays use the same size, NumProfilePlots × groups × titles per series + 1,
                ' so a title and its visibility flag share an index. Example: 3 plots, 2 groups
                ' and Y2 on give 13, with indices 0 to 13.
                ReDim NumSetTitles(FORMGraph.GraphGrTransObj.NumProfilePlots * FORMGraph.GraphGrTransObj.ProfileGroups.Count * NumTitlesPerSeries + 1)
                ReDim NumSetTitlesVisible(FORMGraph.GraphGrTransObj.NumProfilePlots * FORMGraph.GraphGrTransObj.ProfileGroups.Count * NumTitlesPerSeries + 1)

                ItemVal = cmb_ProfileParameters.SelectedItem.value

                ' The first pass titles the Y1 series and the second pass titles the Y2 series.
                ' ItemVal holds the selected parameter for the pass and is compared with the
                ' elevation member.
                For IterationIndex = 1 To NumTitlesPerSeries
                    If IterationIndex = 1 Then
                        ItemVal = cmb_ProfileParameters.SelectedItem.value
                    Else
                        ItemVal = cmb_ProfileParametersY2.SelectedItem.value
                    End If

                    ' The "Steady-State " prefix is used only in a transient WH analysis with
                    ' transient data, or in an XTS analysis. It is cleared at the start of each
                    ' pass.
                    SteadyStateString = ""
                    If (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientDataExists = True) Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                        SteadyStateString = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Steady-State") & " "
                    End If

                    ' The base title comes from the parameter table header when WH transient data
                    ' exists. Otherwise it is the selected name in the combo for this pass.
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientDataExists = True Then
                        TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, COMPDATA.PipeTransOutputParams(CInt(ItemVal)).HeaderNoUnits)
                    Else
                        If IterationIndex = 1 Then
                            TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, cmb_ProfileParameters.SelectedItem.name)
                        Else
                            TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, cmb_ProfileParametersY2.SelectedItem.name)
                        End If
                    End If

                    ' Y1 titles start at slot 1. The Y2 pass starts after all Y1 slots: 3 plots ×
                    ' 2 groups + 1 = 7. This offset uses NumProfilePlots while the inner loop runs
                    ' ProfilePlots.Count - 1 times, so the Y2 block begins right after the Y1
                    ' block only when those two counts agree.
                    Y1IterationEnd = 1
                    If IterationIndex = 2 Then
                        Y1IterationEnd = FORMGraph.GraphGrTransObj.NumProfilePlots * FORMGraph.GraphGrTransObj.ProfileGroups.Count + 1
                    End If


                    ' Slots are filled group by group, with every plot type for group 0 first,
                    ' then every plot type for group 1, and so on.
                    For TitleIndex = 0 To FORMGraph.GraphGrTransObj.ProfileGroups.Count - 1
                        For CtrlIndex = 1 To FORMGraph.GraphGrTransObj.ProfilePlots.Count - 1

                            ' Each slot starts with the plot type's enum text and visible. The
                            ' select blocks below then overwrite the text and may hide the slot.
                            NumSetTitles(Y1IterationEnd) = FORMGraph.GraphGrTransObj.ProfilePlots.Item(CtrlIndex).ToString()
                            NumSetTitlesVisible(Y1IterationEnd) = True

                            ' For elevation, on either axis, only the steady-state series is shown
                            ' in the legend. Max, min, design alerts and both animate types are
                            ' hidden whatever the user's display settings are.
                            If ItemVal = transFilePipeEnum.transFilePipeElevation Then

                                Select Case IterationIndex
                                    Case 1

                                        Select Case FORMGraph.GraphGrTransObj.ProfilePlots.Item(CtrlIndex)
                                            Case paramValEnum.paramValMax ' Max
                                                NumSetTitlesVisible(Y1IterationEnd) = False

                                            Case paramValEnum.paramValMin ' Min
                                                NumSetTitlesVisible(Y1IterationEnd) = False

                                            Case paramValEnum.paramValDesignAlertMax ' Max Allowed
                                                NumSetTitlesVisible(Y1IterationEnd) = False

                                            Case paramValEnum.paramValDesignAlertMin ' Min Allowed
                                                NumSetTitlesVisible(Y1IterationEnd) = False

                                            Case paramValEnum.paramValSteadyState ' Steady-state
                                                NumSetTitlesVisible(Y1IterationEnd) = True

                                            Case paramValEnum.paramValAnimateOutfile ' Animate
                                                NumSetTitlesVisible(Y1IterationEnd) = False

                                            Case paramValEnum.paramValAnimateSolver ' Animate
                                                NumSetTitlesVisible(Y1IterationEnd) = False

                                            Case Else
                                        End Select
                                    Case 2

                                        Select Case FORMGraph.GraphGrTransObj.ProfilePlots.Item(CtrlIndex)
                                            Case paramValEnum.paramValMax ' Max
                                                NumSetTitlesVisible(Y1IterationEnd) = False

                                            Case paramValEnum.paramValMin ' Min
                                                NumSetTitlesVisible(Y1IterationEnd) = False

                                            Case paramValEnum.paramValDesignAlertMax ' Max Allowed
                                                NumSetTitlesVisible(Y1IterationEnd) = False

                                            Case paramValEnum.paramValDesignAlertMin ' Min Allowed
                                                NumSetTitlesVisible(Y1IterationEnd) = False

                                            Case paramValEnum.paramValSteadyState ' Steady-state
                                                NumSetTitlesVisible(Y1IterationEnd) = True

                                            Case paramValEnum.paramValAnimateOutfile ' Animate
                                                NumSetTitlesVisible(Y1IterationEnd) = False

                                            Case paramValEnum.paramValAnimateSolver ' Animate
                                                NumSetTitlesVisible(Y1IterationEnd) = False

                                            Case Else
                                        End Select
                                End Select
                            Else
                                ' For any other parameter, visibility follows the ParameterCurrent
                                ' display flags for this pass's axis. Both design-alert series
                                ' share one flag. Animate series and any unlisted types stay
                                ' visible.
                                Select Case IterationIndex


                                    Case 1

                                        Select Case FORMGraph.GraphGrTransObj.ProfilePlots.Item(CtrlIndex)
                                            Case paramValEnum.paramValMax ' Max
                                                If Not ParameterCurrent.Y1Maximum Then
                                                    NumSetTitlesVisible(Y1IterationEnd) = False
                                                End If
                                            Case paramValEnum.paramValMin ' Min
                                                If Not ParameterCurrent.Y1Minimum Then
                                                    NumSetTitlesVisible(Y1IterationEnd) = False
                                                End If
                                            Case paramValEnum.paramValDesignAlertMax ' Max Allowed
                                                If Not ParameterCurrent.Y1DesignAlerts Then
                                                    NumSetTitlesVisible(Y1IterationEnd) = False
                                                End If
                                            Case paramValEnum.paramValDesignAlertMin ' Min Allowed
                                                If Not ParameterCurrent.Y1DesignAlerts Then
                                                    NumSetTitlesVisible(Y1IterationEnd) = False
                                                End If
                                            Case paramValEnum.paramValSteadyState ' Steady-state
                                                If Not ParameterCurrent.Y1SteadyState Then
                                                    NumSetTitlesVisible(Y1IterationEnd) = False
                                                End If
                                        End Select
                                    Case 2
                                        Select Case FORMGraph.GraphGrTransObj.ProfilePlots.Item(CtrlIndex)
                                            Case paramValEnum.paramValMax ' Max
                                                If Not ParameterCurrent.Y2Maximum Then
                                                    NumSetTitlesVisible(Y1IterationEnd) = False
                                                End If
                                            Case paramValEnum.paramValMin ' Min
                                                If Not ParameterCurrent.Y2Minimum Then
                                                    NumSetTitlesVisible(Y1IterationEnd) = False
                                                End If
                                            Case paramValEnum.paramValDesignAlertMax ' Max Allowed
                                                If Not ParameterCurrent.Y2DesignAlerts Then
                                                    NumSetTitlesVisible(Y1IterationEnd) = False
                                                End If
                                            Case paramValEnum.paramValDesignAlertMin ' Min Allowed
                                                If Not ParameterCurrent.Y2DesignAlerts Then
                                                    NumSetTitlesVisible(Y1IterationEnd) = False
                                                End If
                                            Case paramValEnum.paramValSteadyState ' Steady-state
                                                If Not ParameterCurrent.Y2SteadyState Then
                                                    NumSetTitlesVisible(Y1IterationEnd) = False
                                                End If
                                        End Select
                                End Select
                            End If

                            ' The final text depends on the plot type. Animate series end with a
                            ' tab, which marks where a group name must be inserted. Max and Min
                            ' get a prefix. Steady state gets SteadyStateString except for
                            ' elevation. Design alerts use the description for this pass's axis.
                            ' Types not listed keep their enum text.
                            Select Case FORMGraph.GraphGrTransObj.ProfilePlots.Item(CtrlIndex)
                                Case paramValEnum.paramValAnimateOutfile, paramValEnum.paramValAnimateSolver
                                    NumSetTitles(Y1IterationEnd) = TempGraphTitle & Chr(9)
                                Case paramValEnum.paramValMax
                                    NumSetTitles(Y1IterationEnd) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Max") & " " & TempGraphTitle
                                Case paramValEnum.paramValMin
                                    NumSetTitles(Y1IterationEnd) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Min") & " " & TempGraphTitle
                                Case paramValEnum.paramValSteadyState
                                    If ItemVal = transFilePipeEnum.transFilePipeElevation Then
                                        NumSetTitles(Y1IterationEnd) = TempGraphTitle
                                    Else
                                        NumSetTitles(Y1IterationEnd) = SteadyStateString & TempGraphTitle
                                    End If
                                Case paramValEnum.paramValDesignAlertMax
                                    Select Case IterationIndex
                                        Case 1
                                            NumSetTitles(Y1IterationEnd) = MaxDesignAlertDescriptionY1
                                        Case 2
                                            NumSetTitles(Y1IterationEnd) = MaxDesignAlertDescriptionY2
                                    End Select
                                Case paramValEnum.paramValDesignAlertMin
                                    Select Case IterationIndex
                                        Case 1
                                            NumSetTitles(Y1IterationEnd) = MinDesignAlertDescriptionY1
                                        Case 2
                                            NumSetTitles(Y1IterationEnd) = MinDesignAlertDescriptionY2
                                    End Select
                            End Select
                            ' A group value of 0 adds no suffix. Otherwise the group name is
                            ' appended, or inserted before the tab so the tab stays last. Example:
                            ' "Pressure" & tab with group "Path A" becomes "Pressure - Path A" &
                            ' tab.
                            If FORMGraph.GraphGrTransObj.ProfileGroups(TitleIndex) > 0 Then
                                GroupCount = FORMGraph.GraphGrTransObj.ProfileGroups(TitleIndex)
                                If NumSetTitles(Y1IterationEnd).Contains(Chr(9)) Then
                                    NumSetTitles(Y1IterationEnd) = NumSetTitles(Y1IterationEnd).Replace(Chr(9), " - " & FORMGraph.GraphGrTransObj(GroupCount).GroupName & Chr(9))
                                Else
                                    NumSetTitles(Y1IterationEnd) = NumSetTitles(Y1IterationEnd) & " - " & FORMGraph.GraphGrTransObj(GroupCount).GroupName
                                End If
                            End If
                            Y1IterationEnd = Y1IterationEnd + 1
                        Next CtrlIndex
                    Next TitleIndex

                Next IterationIndex

            Case formusageEnum.formusageGraphGradeline

                ' As with profiles, index 0 of GradelinePlots is not a plot. With none, the select
                ' ends and the legend keeps the single empty slot.
                NumPlots = FORMGraph.GraphGrTransObj.GradelinePlots.Count() - 1
                If NumPlots = 0 Then
                    ' exit routine, since no default plots to display...
                    Exit Select
                End If
                SteadyStateString = ""
                ' The steady-state prefix uses the same rule as the profile case.
                If (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientDataExists = True) Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                    SteadyStateString = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Steady-State") & " "
                End If

                ' There is no +1 here: slots 1 to NumPlots × groups are filled, and the top index
                ' is exactly the last title.
                ReDim NumSetTitles(NumPlots * FORMGraph.GraphGrTransObj.GradelineGroups.Count)
                ReDim Is1DTSpecified(NumPlots * FORMGraph.GraphGrTransObj.GradelineGroups.Count)
                ' CtrlIndex runs on across groups. Example: with 4 plot types, group 0 fills slots
                ' 1 to 4 and group 1 fills slots 5 to 8.
                CtrlIndex = 1
                For TitleIndex = 0 To FORMGraph.GraphGrTransObj.GradelineGroups.Count() - 1
                    For IterationIndex = 1 To NumPlots

                        NumSetTitles(CtrlIndex) = FORMGraph.GraphGrTransObj.GradelinePlots.Item(IterationIndex).ToString()
                        Select Case FORMGraph.GraphGrTransObj.GradelinePlots.Item(IterationIndex)
                            ' For animate series the tab is part of the lookup key, so the
                            ' translated text already ends with the marker used for group-name
                            ' insertion below.
                            Case paramValGradelineEnum.EGLAnimateOutfile, paramValGradelineEnum.EGLAnimateSolver
                                NumSetTitles(CtrlIndex) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Energy Gradeline [EGL]" & Chr(9))
                            Case paramValGradelineEnum.EGLMax
                                NumSetTitles(CtrlIndex) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Max") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Energy Gradeline (EGL)")
                            Case paramValGradelineEnum.EGLMin
                                NumSetTitles(CtrlIndex) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Min") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Energy Gradeline (EGL)")
                            Case paramValGradelineEnum.EGLSteadyState
                                ' The steady-state titles reuse the descriptions stored at
                                ' positions 0 and 3 of PipeProfileParameters, with the
                                ' steady-state prefix added.
                                NumSetTitles(CtrlIndex) = SteadyStateString & PipeProfileParameters(0).Description
                            Case paramValGradelineEnum.Elevation
                                NumSetTitles(CtrlIndex) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Elevation")
                            Case paramValGradelineEnum.HGLAnimateOutfile, paramValGradelineEnum.HGLAnimateSolver
                                NumSetTitles(CtrlIndex) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Hydraulic Gradeline [HGL]" & Chr(9))
                            Case paramValGradelineEnum.HGLMax
                                NumSetTitles(CtrlIndex) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Max") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Hydraulic Gradeline (HGL)")
                            Case paramValGradelineEnum.HGLMin
                                NumSetTitles(CtrlIndex) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Min") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Hydraulic Gradeline (HGL)")
                            Case paramValGradelineEnum.HGLSteadyState
                                NumSetTitles(CtrlIndex) = SteadyStateString & PipeProfileParameters(3).Description
                            Case paramValGradelineEnum.EGLDesignAlertMax
                                NumSetTitles(CtrlIndex) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Max Allowed") & "  " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Energy Gradeline (EGL)")
                            Case paramValGradelineEnum.EGLDesignAlertMin
                                NumSetTitles(CtrlIndex) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Min Allowed") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Energy Gradeline (EGL)")
                            Case paramValGradelineEnum.HGLDesignAlertMax
                                NumSetTitles(CtrlIndex) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Max Allowed") & "  " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Hydraulic Gradeline (HGL)")
                            Case paramValGradelineEnum.HGLDesignAlertMin
                                NumSetTitles(CtrlIndex) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Min Allowed") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Hydraulic Gradeline (HGL)")
                            ' A None plot type keeps its enum text as the title.
                            Case paramValGradelineEnum.None
                                ' nothing to do here
                            Case Else
                                ' nothing to do here (strictly enforce select case rules)
                        End Select
                        ' Same group suffix rule as the profile case. The group value selects the
                        ' flow path whose GroupName is used.
                        If FORMGraph.GraphGrTransObj.GradelineGroups(TitleIndex) > 0 Then
                            If NumSetTitles(CtrlIndex).Contains(Chr(9)) Then
                                NumSetTitles(CtrlIndex) = NumSetTitles(CtrlIndex).Replace(Chr(9), " - " & FORMGraph.GraphGrTransObj.GradelineFlowPaths(FORMGraph.GraphGrTransObj.GradelineGroups(TitleIndex)).GroupName & Chr(9))
                            Else
                                NumSetTitles(CtrlIndex) = NumSetTitles(CtrlIndex) & " - " & FORMGraph.GraphGrTransObj.GradelineFlowPaths(FORMGraph.GraphGrTransObj.GradelineGroups(TitleIndex)).GroupName
                            End If
                        End If
                        CtrlIndex = CtrlIndex + 1
                    Next IterationIndex
                Next TitleIndex


            Case formusageEnum.formusageGraphSolutions
                ' One title per checked solution parameter, in checked order, from slot 1. With
                ' nothing checked the array keeps only slot 0.
                NumPlots = Me.chklst_SolutionsParameters.CheckedItems.Count
                ReDim NumSetTitles(NumPlots)
                ItemCount = 0
                With chklst_SolutionsParameters
                    For i_lst = 0 To .CheckedItems.Count - 1
                        ItemCount = ItemCount + 1

                        NumSetTitles(ItemCount) = chklst_SolutionsParameters.CheckedItems(i_lst).Name


                    Next i_lst
                End With

            Case formusageEnum.formusageTransientXTSData
                'For y1 parameter:
                NumPlots = CalcNumPlots(ErrorFlag)
                NumTitlesPerSeries = 1
                ' A Y2 selection doubles the plot count and runs the object list a second time
                ' with the Y2 combo.
                If cmb_XTSParameterY2.AFTListSelectedValue = -1 Then
                Else
                    'The axis has data for plotting:
                    NumPlots = NumPlots * 2
                    NumTitlesPerSeries = 2
                End If
                ReDim NumSetTitles(NumPlots)
                ItemCount = 0
                ' ItemCount is not reset between passes, so the Y2 titles follow the Y1 titles.
                ' Example: 3 checked objects fill slots 1 to 3 for Y1 and 4 to 6 for Y2.
                For iCount = 1 To NumTitlesPerSeries
                    If iCount = 1 Then
                        cmb = Me.cmb_XTSParameterY
                    Else
                        cmb = Me.cmb_XTSParameterY2
                    End If

                    With chklst_XTSObjects
                        For i_lst = 0 To .CheckedItems.Count - 1
                            ItemCount = ItemCount + 1
                            ' The object number is converted implicitly under Option Strict Off.
                            ' The selected object type then decides whether it is looked up as a
                            ' pipe or as a junction.
                            XTSObjectNum = ToSTR(.CheckedItems(i_lst).Value)
                            ' With no type selected, ItemCount still advances but nothing is
                            ' written, so those slots stay empty.
                            If cmb_XTSTypes.SelectedIndex >= 0 Then
                                If cmb_XTSTypes.Items(cmb_XTSTypes.SelectedIndex).Value = COMPDATA.objtypesEnum.objtypePipeTransient Then
                                    ObjTypeVal = PipeIndexFromTag(XTSObjectNum)
                                    TempString = PipeObj(ObjTypeVal).NumberAndName(False, 1, True)
                                    ' The title reads as the translated parameter name, " - Pipe
                                    ' ", then the pipe's number and name.
                                    NumSetTitles(ItemCount) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, cmb.AFTListSelectedNameText) & " - " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe") & " " & TempString
                                Else
                                    ObjTypeVal = JctIndexFromTag(XTSObjectNum)
                                    TempString = JctObj(ObjTypeVal).NumberAndName(False, 1, True)
                                    NumSetTitles(ItemCount) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, cmb.AFTListSelectedNameText) & " - " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Junction") & " " & TempString
                                End If
                            End If
                        Next i_lst
                    End With
                Next

            Case formusageEnum.formusageGraphSlurrySystemCurve
                ' Without the pump curve only "System Curve" is listed. With it, the pump or
                ' compressor curve comes first and the system curve second.
                If Me.chk_SlurryShowPumpCurve.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                    ReDim NumSetTitles(1)

                    NumSetTitles(1) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve")
                    NumPlots = 1
                Else
                    ReDim NumSetTitles(2)
                    NumSetTitles(1) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, Temp1 & " Curve")
                    NumSetTitles(2) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve")
                    NumPlots = 2
                End If
                ' The water system curve always goes last. The array grows by one with Preserve,
                ' so both choices checked give three titles.
                If Me.chk_SlurryShowWaterCurve.CheckState = System.Windows.Forms.CheckState.Checked Then
                    NumPlots = NumPlots + 1
                    ReDim Preserve NumSetTitles(NumPlots)
                    NumSetTitles(NumPlots) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Water System Curve")
                End If

            Case formusageEnum.formusageTransientWHForceData
                TempPipeLabel = "Force"
                DoForce2 = 1
                ' The graph title translates "Force", but the left and right axis titles use
                ' TempPipeLabel, which stays untranslated.
                Me.TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, TempPipeLabel) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")
                Me.TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time")

                If UnitsExist(Me.cmb_XUnits_Forces.Text) Then
                    TempBottomTitle = TempBottomTitle & " " & AddParen(cmb_XUnits_Forces.Text)
                End If

                TempLeftTitle = TempPipeLabel
                If UnitsExist(Me.cmb_YUnits_Forces.Text) Then
                    TempLeftTitle = TempLeftTitle & " " & AddParen(Me.cmb_YUnits_Forces.Text)
                End If

                TempRightTitle = TempPipeLabel

                ' The Y2 copy of the force titles is turned on only when a Y2 units entry is
                ' selected and UnitsExist accepts its text.
                If cmb_YUnits_ForcesY2.AFTListSelectedValue <> -1 Then
                    If UnitsExist(cmb_YUnits_ForcesY2.Text) Then
                        TempRightTitle = TempRightTitle & " " & AddParen(cmb_YUnits_ForcesY2.Text)
                        DoForce2 = 2
                    End If
                End If

                ' The size is the checked count × DoForce2. Example: 3 checked forces with Y2 on
                ' give indices 0 to 6. Slots 1 to 3 hold the names and slots 4 to 6 repeat them
                ' for Y2.
                ReDim NumSetTitles(chklst_Forces.CheckedItems.Count * DoForce2)
                For ItemCount = 0 To chklst_Forces.CheckedItems.Count - 1

                    NumSetTitles(ItemCount + 1) = chklst_Forces.CheckedItems(ItemCount).name


                Next ItemCount

                If DoForce2 = 2 Then
                    For ItemCount = 0 To chklst_Forces.CheckedItems.Count - 1

                        NumSetTitles(ItemCount + chklst_Forces.CheckedItems.Count + 1) = chklst_Forces.CheckedItems(ItemCount).name


                    Next ItemCount
                End If
            Case formusageEnum.formusagePFA

                ' Copies each chart series' existing legend text into slots 1 to Count, leaving
                ' one extra empty slot at the end. Example: 4 series give indices 0 to 5, with 1
                ' to 4 filled.
                ReDim NumSetTitles(FORMGraph.GRA_Data.Series.Count + 1)
                For ItemCount = 0 To FORMGraph.GRA_Data.Series.Count - 1
                    NumSetTitles(ItemCount + 1) = FORMGraph.GRA_Data.Series(ItemCount).LegendText
                Next ItemCount

        End Select
    End Sub
End Class
