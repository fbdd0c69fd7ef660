' Builds two row lists for a scenario, one for optimization control settings and one for cost
' settings, as parallel name and value string arrays. Normally a row is written only when the
' scenario's value differs from the matching value in the parent's settings. Every row is written
' on a full build, which happens when the scenario manager gives this scenario index 1, when the
' caller forces it, or when DisconnectedFlag is set. Each sub grows its two arrays together from
' index 1 and finishes by storing how many rows it wrote in mvarNumOptCtrlLines or
' mvarNumCostSettingsLines.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class CScenario

#Region "Scenario Optimization Information"
    ''' <summary>
    ''' Fills mvarOptCtrlDataName and mvarOptCtrlDataLine from ScenarioOptCtrl, comparing each
    ''' setting with mvarParentOptCtrl. ForceFullBuild is passed ByRef but is only read here.
    ''' </summary>
    Public Sub UpdateCurrentScenarioOptCtrl(Optional ByRef ForceFullBuild As Boolean = False)

        ' In EXE_Mode, a runtime error in any step skips that statement and carries on, so the row
        ' list can come out partial rather than raising.
        If EXE_Mode Then On Error Resume Next

        Dim RowCount As Integer
        Dim I As Integer

        Dim ListOfOstr As String
        Dim FullDataUpdate As Boolean

        RowCount = 0

        ' Returns before mvarNumOptCtrlLines is written, so in this case the count keeps whatever
        ' value an earlier call left.
        If IsAutomatedSizingUsedAny() = False Then Exit Sub

        FullDataUpdate = False
        ' A scenario at index 1 has every row written rather than only its differences from
        ' mvarParentOptCtrl.
        If COMPDATA.ScenarioMgr.GetScenarioIndex(FullPath) = 1 Then
            FullDataUpdate = True
        ElseIf ForceFullBuild Then
            FullDataUpdate = True
        ElseIf DisconnectedFlag = True Then
            FullDataUpdate = True
        End If

        ' A change in OptimizeLevel also sets FullDataUpdate, so every later row in this sub is
        ' written too, as if a full build had been requested.
        If ScenarioOptCtrl.OptimizeLevel <> mvarParentOptCtrl.OptimizeLevel Or FullDataUpdate Then
            RowCount = RowCount + 1
            ' ReDim Preserve sizes both arrays to 0..RowCount and keeps earlier rows, so index 0
            ' stays unused and names and values stay aligned by index. Every row block below
            ' repeats this pattern.
            ReDim Preserve mvarOptCtrlDataName(RowCount)
            ReDim Preserve mvarOptCtrlDataLine(RowCount)

            mvarOptCtrlDataName(RowCount) = "OptimizationLevel"
            mvarOptCtrlDataLine(RowCount) = ToSTR(ScenarioOptCtrl.OptimizeLevel)
            FullDataUpdate = True
        End If
        If IsAutomatedSizingUsedAny() Then

            If ScenarioOptCtrl.GeneralStrategy <> mvarParentOptCtrl.GeneralStrategy Or FullDataUpdate Then
                RowCount = RowCount + 1
                ReDim Preserve mvarOptCtrlDataName(RowCount)
                ReDim Preserve mvarOptCtrlDataLine(RowCount)

                mvarOptCtrlDataName(RowCount) = "GeneralStrategy"
                mvarOptCtrlDataLine(RowCount) = ToSTR(ScenarioOptCtrl.GeneralStrategy)
            End If

            If ScenarioOptCtrl.Method <> mvarParentOptCtrl.Method Or FullDataUpdate Then
                RowCount = RowCount + 1
                ReDim Preserve mvarOptCtrlDataName(RowCount)
                ReDim Preserve mvarOptCtrlDataLine(RowCount)

                mvarOptCtrlDataName(RowCount) = "Method"
                mvarOptCtrlDataLine(RowCount) = ToSTR(ScenarioOptCtrl.Method)
            End If

            If ScenarioOptCtrl.MinMaxFlag <> mvarParentOptCtrl.MinMaxFlag Or FullDataUpdate Then
                RowCount = RowCount + 1
                ReDim Preserve mvarOptCtrlDataName(RowCount)
                ReDim Preserve mvarOptCtrlDataLine(RowCount)

                mvarOptCtrlDataName(RowCount) = "MinMaxFlag"
                mvarOptCtrlDataLine(RowCount) = ToSTR(ScenarioOptCtrl.MinMaxFlag)
            End If

            If ScenarioOptCtrl.ObjectiveCategory <> mvarParentOptCtrl.ObjectiveCategory Or FullDataUpdate Then
                RowCount = RowCount + 1
                ReDim Preserve mvarOptCtrlDataName(RowCount)
                ReDim Preserve mvarOptCtrlDataLine(RowCount)

                mvarOptCtrlDataName(RowCount) = "ObjectiveCategory"
                mvarOptCtrlDataLine(RowCount) = ToSTR(ScenarioOptCtrl.ObjectiveCategory)
            End If

            ' Set whenever the count row is written, so the full list row follows it. This covers
            ' the count changing and every full build.
            Dim MultipleObjCostTypeUpdate As Boolean

            If ScenarioOptCtrl.NumObjectiveCostTypes <> mvarParentOptCtrl.NumObjectiveCostTypes Or FullDataUpdate Then
                RowCount = RowCount + 1
                ReDim Preserve mvarOptCtrlDataName(RowCount)
                ReDim Preserve mvarOptCtrlDataLine(RowCount)

                mvarOptCtrlDataName(RowCount) = "NumberOfObjectiveCostTypes"
                mvarOptCtrlDataLine(RowCount) = ToSTR(ScenarioOptCtrl.NumObjectiveCostTypes)

                MultipleObjCostTypeUpdate = True
            Else
                MultipleObjCostTypeUpdate = False
            End If

            If ScenarioOptCtrl.CostSettingType <> mvarParentOptCtrl.CostSettingType Or FullDataUpdate Then
                RowCount = RowCount + 1
                ReDim Preserve mvarOptCtrlDataName(RowCount)
                ReDim Preserve mvarOptCtrlDataLine(RowCount)

                mvarOptCtrlDataName(RowCount) = "CostSettingType"
                mvarOptCtrlDataLine(RowCount) = ToSTR(ScenarioOptCtrl.CostSettingType)
            End If
            ' When the count is unchanged, the lists are compared element by element up to the
            ' scenario's count, and the first difference is enough to rewrite the whole list.
            If MultipleObjCostTypeUpdate = False Then
                For I = 1 To ScenarioOptCtrl.NumObjectiveCostTypes
                    If ScenarioOptCtrl.ObjectiveCostType(I) <> mvarParentOptCtrl.ObjectiveCostType(I) Then
                        MultipleObjCostTypeUpdate = True
                        Exit For
                    End If
                Next I
            End If
            ' The list is written as one comma-separated row. For example, two cost types 3 and 5
            ' give "3, 5". A count of zero gives an empty value, which is still written as a row.
            If MultipleObjCostTypeUpdate = True Then
                ListOfOstr = ""
                For I = 1 To ScenarioOptCtrl.NumObjectiveCostTypes
                    If I > 1 Then ListOfOstr = ListOfOstr & ", "
                    ListOfOstr = ListOfOstr & CStr(ScenarioOptCtrl.ObjectiveCostType(I))
                Next I

                RowCount = RowCount + 1
                ReDim Preserve mvarOptCtrlDataName(RowCount)
                ReDim Preserve mvarOptCtrlDataLine(RowCount)

                mvarOptCtrlDataName(RowCount) = "ObjectiveCostTypes"
                mvarOptCtrlDataLine(RowCount) = ListOfOstr
            End If

            If ScenarioOptCtrl.DependentDesignCase <> mvarParentOptCtrl.DependentDesignCase Or FullDataUpdate Then
                RowCount = RowCount + 1
                ReDim Preserve mvarOptCtrlDataName(RowCount)
                ReDim Preserve mvarOptCtrlDataLine(RowCount)

                mvarOptCtrlDataName(RowCount) = "DependentDesign"
                mvarOptCtrlDataLine(RowCount) = ToSTR(ScenarioOptCtrl.DependentDesignCase)
            End If

            ' Gradient rows follow the same rule as the objective cost types: the count row forces
            ' the list row, and otherwise ParamVal is compared per entry.
            Dim MultipleDOTCtrlUpdate As Boolean

            If ScenarioOptCtrl.NumDOTCtrlData <> mvarParentOptCtrl.NumDOTCtrlData Or FullDataUpdate Then
                RowCount = RowCount + 1
                ReDim Preserve mvarOptCtrlDataName(RowCount)
                ReDim Preserve mvarOptCtrlDataLine(RowCount)

                mvarOptCtrlDataName(RowCount) = "NumGradientInfo"
                mvarOptCtrlDataLine(RowCount) = ToSTR(ScenarioOptCtrl.NumDOTCtrlData)

                MultipleDOTCtrlUpdate = True
            Else
                MultipleDOTCtrlUpdate = False
            End If

            If MultipleDOTCtrlUpdate = False Then
                For I = 1 To ScenarioOptCtrl.NumDOTCtrlData
                    If ScenarioOptCtrl.DOTCtrlData(I).ParamVal <> mvarParentOptCtrl.DOTCtrlData(I).ParamVal Then
                        MultipleDOTCtrlUpdate = True
                        Exit For
                    End If
                Next I
            End If
            If MultipleDOTCtrlUpdate = True Then
                ListOfOstr = ""

                For I = 1 To ScenarioOptCtrl.NumDOTCtrlData
                    If I > 1 Then ListOfOstr = ListOfOstr & ", "
                    ' Each ParamVal goes through ToSTR and then CDecimalWrite before it is joined,
                    ' so the decimal text form here matches the other numeric rows.
                    ListOfOstr = ListOfOstr & CDecimalWrite(ToSTR(ScenarioOptCtrl.DOTCtrlData(I).ParamVal))
                Next I

                RowCount = RowCount + 1
                ReDim Preserve mvarOptCtrlDataName(RowCount)
                ReDim Preserve mvarOptCtrlDataLine(RowCount)

                mvarOptCtrlDataName(RowCount) = "GradientInfo"
                mvarOptCtrlDataLine(RowCount) = ListOfOstr
            End If

            ' The flag from the gradient block is reused for the genetic data. Both branches
            ' assign it, so the earlier result carries nothing into this block.
            If ScenarioOptCtrl.NumGACtrlData <> mvarParentOptCtrl.NumGACtrlData Or FullDataUpdate Then
                RowCount = RowCount + 1
                ReDim Preserve mvarOptCtrlDataName(RowCount)
                ReDim Preserve mvarOptCtrlDataLine(RowCount)

                mvarOptCtrlDataName(RowCount) = "NumGeneticInfo"
                mvarOptCtrlDataLine(RowCount) = ToSTR(ScenarioOptCtrl.NumGACtrlData)

                MultipleDOTCtrlUpdate = True
            Else
                MultipleDOTCtrlUpdate = False
            End If

            If MultipleDOTCtrlUpdate = False Then
                For I = 1 To ScenarioOptCtrl.NumGACtrlData
                    If ScenarioOptCtrl.GACtrlData(I).ParamVal <> mvarParentOptCtrl.GACtrlData(I).ParamVal Then
                        MultipleDOTCtrlUpdate = True
                        Exit For
                    End If
                Next I
            End If
            If MultipleDOTCtrlUpdate = True Then
                ListOfOstr = ""

                For I = 1 To ScenarioOptCtrl.NumGACtrlData
                    If I > 1 Then ListOfOstr = ListOfOstr & ", "
                    ListOfOstr = ListOfOstr & CDecimalWrite(ToSTR(ScenarioOptCtrl.GACtrlData(I).ParamVal))
                Next I

                RowCount = RowCount + 1
                ReDim Preserve mvarOptCtrlDataName(RowCount)
                ReDim Preserve mvarOptCtrlDataLine(RowCount)

                mvarOptCtrlDataName(RowCount) = "GeneticInfo"
                mvarOptCtrlDataLine(RowCount) = ListOfOstr
            End If

            If ScenarioOptCtrl.CommonSizeGroupType <> mvarParentOptCtrl.CommonSizeGroupType Or FullDataUpdate Then
                RowCount = RowCount + 1
                ReDim Preserve mvarOptCtrlDataName(RowCount)
                ReDim Preserve mvarOptCtrlDataLine(RowCount)

                mvarOptCtrlDataName(RowCount) = "CommonSizeGroupType"
                mvarOptCtrlDataLine(RowCount) = ToSTR(ScenarioOptCtrl.CommonSizeGroupType)
            End If
        End If
        ' When no row was produced, the arrays are not resized and may still hold rows from an
        ' earlier call. Consumers should read only up to this count.
        mvarNumOptCtrlLines = RowCount
    End Sub
    ''' <summary>
    ''' Fills mvarCostSettingsDataName and mvarCostSettingsDataLine from ScenarioCostSettings
    ''' against mvarParentCostSettings, using the same full-build rules as the optimization rows.
    ''' Unlike that sub, this one always writes mvarNumCostSettingsLines.
    ''' </summary>
    Public Sub UpdateCurrentScenarioCostSettings(Optional ByRef ForceFullBuild As Boolean = False)

        If EXE_Mode Then On Error Resume Next

        Dim RowCount As Integer
        Dim I As Integer

        Dim ListOfOstr As String
        Dim FullDataUpdate As Boolean

        RowCount = 0

        FullDataUpdate = False
        If COMPDATA.ScenarioMgr.GetScenarioIndex(FullPath) = 1 Then
            FullDataUpdate = True
        ElseIf ForceFullBuild Then
            FullDataUpdate = True
        ElseIf DisconnectedFlag = True Then
            FullDataUpdate = True
        End If

        ' A change in CostLevel sets FullDataUpdate, so all of the cost rows below are written
        ' whenever the level differs from the parent's.
        If ScenarioCostSettings.CostLevel <> mvarParentCostSettings.CostLevel Or FullDataUpdate Then
            RowCount = RowCount + 1
            ReDim Preserve mvarCostSettingsDataName(RowCount)
            ReDim Preserve mvarCostSettingsDataLine(RowCount)

            mvarCostSettingsDataName(RowCount) = "CostLevel"
            ' This row is written whatever CostLevel is. The remaining rows depend on the check
            ' that follows.
            mvarCostSettingsDataLine(RowCount) = CommonStrings.ToSTR(ScenarioCostSettings.CostLevel)
            FullDataUpdate = True
        End If
        ' The detailed cost rows are produced only when some automated sizing is in use or
        ' CostLevel is above zero. Otherwise the count ends at 0 or 1.
        If (IsAutomatedSizingUsedAny() Or ScenarioCostSettings.CostLevel > 0) Then
            If ScenarioCostSettings.CostDataType <> mvarParentCostSettings.CostDataType Or FullDataUpdate Then
                RowCount = RowCount + 1
                ReDim Preserve mvarCostSettingsDataName(RowCount)
                ReDim Preserve mvarCostSettingsDataLine(RowCount)

                mvarCostSettingsDataName(RowCount) = "CostDataType"
                mvarCostSettingsDataLine(RowCount) = ToSTR(ScenarioCostSettings.CostDataType)
            End If

            Dim MultipleObjCostTypeUpdate As Boolean

            If ScenarioCostSettings.NumCostTypes <> mvarParentCostSettings.NumCostTypes Or FullDataUpdate Then
                RowCount = RowCount + 1
                ReDim Preserve mvarCostSettingsDataName(RowCount)
                ReDim Preserve mvarCostSettingsDataLine(RowCount)

                mvarCostSettingsDataName(RowCount) = "NumberOfCostTypes"
                mvarCostSettingsDataLine(RowCount) = ToSTR(ScenarioCostSettings.NumCostTypes)

                MultipleObjCostTypeUpdate = True
            Else
                MultipleObjCostTypeUpdate = False
            End If
            ' With the count unchanged, the first differing CostType is enough to rewrite the
            ' whole comma-joined "CostTypes" row.
            If MultipleObjCostTypeUpdate = False Then
                For I = 1 To ScenarioCostSettings.NumCostTypes
                    If ScenarioCostSettings.CostType(I) <> mvarParentCostSettings.CostType(I) Then
                        MultipleObjCostTypeUpdate = True
                        Exit For
                    End If
                Next I
            End If
            If MultipleObjCostTypeUpdate = True Then
                ListOfOstr = ""
                For I = 1 To ScenarioCostSettings.NumCostTypes
                    If I > 1 Then ListOfOstr = ListOfOstr & ", "
                    ListOfOstr = ListOfOstr & CStr(ScenarioCostSettings.CostType(I))
                Next I

                RowCount = RowCount + 1
                ReDim Preserve mvarCostSettingsDataName(RowCount)
                ReDim Preserve mvarCostSettingsDataLine(RowCount)

                mvarCostSettingsDataName(RowCount) = "CostTypes"
                mvarCostSettingsDataLine(RowCount) = ListOfOstr
            End If

            ' Either the life value or its units differing is enough to write the row. The line
            ' holds both as "value, units".
            If ScenarioCostSettings.SystemLife <> mvarParentCostSettings.SystemLife Or ScenarioCostSettings.SystemLifeUnits <> mvarParentCostSettings.SystemLifeUnits Or FullDataUpdate Then
                RowCount = RowCount + 1
                ReDim Preserve mvarCostSettingsDataName(RowCount)
                ReDim Preserve mvarCostSettingsDataLine(RowCount)

                mvarCostSettingsDataName(RowCount) = "SystemLife"
                mvarCostSettingsDataLine(RowCount) = CDecimalWrite(ToSTR(ScenarioCostSettings.SystemLife)) & ", " & ScenarioCostSettings.SystemLifeUnits
            End If

            If ScenarioCostSettings.WarnForNoPipeSubCosts <> mvarParentCostSettings.WarnForNoPipeSubCosts Or FullDataUpdate Then
                RowCount = RowCount + 1
                ReDim Preserve mvarCostSettingsDataName(RowCount)
                ReDim Preserve mvarCostSettingsDataLine(RowCount)

                mvarCostSettingsDataName(RowCount) = "WarnPipeSubCosts"
                mvarCostSettingsDataLine(RowCount) = ToSTR(ScenarioCostSettings.WarnForNoPipeSubCosts)
            End If

            ' Only the rate itself is compared here, yet the line also carries RatePerPeriod. On
            ' its own, a change in RatePerPeriod does not produce this row unless a full build is
            ' running.
            If ScenarioCostSettings.InterestRate <> mvarParentCostSettings.InterestRate Or FullDataUpdate Then
                RowCount = RowCount + 1
                ReDim Preserve mvarCostSettingsDataName(RowCount)
                ReDim Preserve mvarCostSettingsDataLine(RowCount)

                mvarCostSettingsDataName(RowCount) = "InterestRate"
                mvarCostSettingsDataLine(RowCount) = CDecimalWrite(ToSTR(ScenarioCostSettings.InterestRate)) & ", " & ScenarioCostSettings.RatePerPeriod
            End If

            ' Same shape as the interest row: the inflation value and RatePerPeriod joined by ",
            ' ", triggered by the inflation value alone or by a full build.
            If ScenarioCostSettings.InflationRate <> mvarParentCostSettings.InflationRate Or FullDataUpdate Then
                RowCount = RowCount + 1
                ReDim Preserve mvarCostSettingsDataName(RowCount)
                ReDim Preserve mvarCostSettingsDataLine(RowCount)

                mvarCostSettingsDataName(RowCount) = "InflationRate"
                mvarCostSettingsDataLine(RowCount) = CDecimalWrite(ToSTR(ScenarioCostSettings.InflationRate)) & ", " & ScenarioCostSettings.RatePerPeriod
            End If

            ' The line pairs the cost value with MaxInitialCostUnits, but only the value takes
            ' part in the comparison.
            If ScenarioCostSettings.MaxInitialCost <> mvarParentCostSettings.MaxInitialCost Or FullDataUpdate Then
                RowCount = RowCount + 1
                ReDim Preserve mvarCostSettingsDataName(RowCount)
                ReDim Preserve mvarCostSettingsDataLine(RowCount)

                mvarCostSettingsDataName(RowCount) = "MaxInitialCost"
                mvarCostSettingsDataLine(RowCount) = CDecimalWrite(ToSTR(ScenarioCostSettings.MaxInitialCost)) & ", " & ScenarioCostSettings.MaxInitialCostUnits
            End If

            ' A change of source, or a full build, writes all three energy rows together.
            ' Reserving three slots first means RowCount 4 becomes 7, filling rows 5, 6 and 7 with
            ' source, cost and per-units in that order.
            If ScenarioCostSettings.EnergyCostSource <> mvarParentCostSettings.EnergyCostSource Or FullDataUpdate Then
                RowCount = RowCount + 3
                ReDim Preserve mvarCostSettingsDataName(RowCount)
                ReDim Preserve mvarCostSettingsDataLine(RowCount)

                mvarCostSettingsDataName(RowCount - 2) = "EnergyCostSource"
                mvarCostSettingsDataLine(RowCount - 2) = ToSTR(ScenarioCostSettings.EnergyCostSource)

                mvarCostSettingsDataName(RowCount - 1) = "EnergyCost"
                mvarCostSettingsDataLine(RowCount - 1) = CDecimalWrite(ToSTR(ScenarioCostSettings.EnergyCostValue)) & ", " & ScenarioCostSettings.EnergyCostUnits

                mvarCostSettingsDataName(RowCount) = "EnergyCostPerUnits"
                mvarCostSettingsDataLine(RowCount) = ScenarioCostSettings.EnergyCostPerUnits
            Else
                ' When the source is unchanged, the energy cost row is written if either its value
                ' or its units differ from the parent's.
                If ScenarioCostSettings.EnergyCostValue <> mvarParentCostSettings.EnergyCostValue Or ScenarioCostSettings.EnergyCostUnits <> mvarParentCostSettings.EnergyCostUnits Then
                    RowCount = RowCount + 1
                    ReDim Preserve mvarCostSettingsDataName(RowCount)
                    ReDim Preserve mvarCostSettingsDataLine(RowCount)

                    mvarCostSettingsDataName(RowCount) = "EnergyCost"
                    mvarCostSettingsDataLine(RowCount) = CDecimalWrite(ToSTR(ScenarioCostSettings.EnergyCostValue)) & ", " & ScenarioCostSettings.EnergyCostUnits
                End If
                ' Per-units is checked on its own, so this branch can add zero, one or two rows.
                ' The value is stored as it stands, with no numeric formatting.
                If ScenarioCostSettings.EnergyCostPerUnits <> mvarParentCostSettings.EnergyCostPerUnits Then
                    RowCount = RowCount + 1
                    ReDim Preserve mvarCostSettingsDataName(RowCount)
                    ReDim Preserve mvarCostSettingsDataLine(RowCount)

                    mvarCostSettingsDataName(RowCount) = "EnergyCostPerUnits"
                    mvarCostSettingsDataLine(RowCount) = ScenarioCostSettings.EnergyCostPerUnits
                End If
            End If
        End If
        ' The count of rows written on this call. When it is zero, the arrays keep their earlier
        ' contents, so readers must go by this value and not by the array bounds.
        mvarNumCostSettingsLines = RowCount
    End Sub


#End Region


#Region "Optimization Data"
#End Region

End Class
