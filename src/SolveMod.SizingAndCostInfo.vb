' Appends readable summary lines of the current sizing (optimization) settings and cost settings
' to a Windows Forms list box, reading shared module state in GSCData, OptimizationData and
' CostSettings. Every label and option name is translated through LanguageObj in the optimization
' language group before it is joined with its value. Neither display routine clears existing
' items. Each one starts its block with a blank line, so calls made one after another build
' separated sections in the same list.
Partial Module SolveMod

    Public Sub DispGenOptInfo(ByRef List1 As System.Windows.Forms.ListBox)
        Dim Index As Integer
        Dim method As String
        Dim ObjTxt As String
        'clear any databourd
        If TypeOf List1 Is AFTListBox Then
            ' A list box bound to a data source cannot have Items changed, so the binding is
            ' dropped before any Add call.
            List1.DataSource = Nothing
        End If
        ' The gscAccessUse level shows only the derivative method, taken from GSCData, and the
        ' design variable count. Otherwise the full block is shown only when APS or ANS is
        ' enabled. If neither applies, nothing is added.
        If FORMMDI.gscAccess = GlobalMod.gscAccessEnum.gscAccessUse Then
            With List1
                .Items.Add("")
                ' The DOT method is stored as a numeric ParamVal, so it is rounded with
                ' NearInteger before being mapped to its method text. That text is then translated
                ' as a key of its own.
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Perturbation Derivative Method", "", "", "", "") & " = " & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, GetDerivativeMethodText(NearInteger(GSCData.DOTCtrlData(OptCtrlEnum.DOT_Method).ParamVal, True), False), "", "", "", ""))
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Number of Design Variables", "", "", "", "") & " = " & ToSTR(GetNumDesignVariables))
            End With
        ElseIf APSEnabled Or ANSEnabled Then
            With List1
                .Items.Add("")
                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Sizing Type", "", "", "", "") & " = " & GetOptimizationLevelText(OptimizationData.OptimizeLevel))
                ' Below opt_Sizing only the sizing type line appears; all other lines need this
                ' level or higher.
                If OptimizationData.OptimizeLevel >= OptimizeLevelEnum.opt_Sizing Then
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Sizing Method", "", "", "", "") & " = " & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, GetOptimizationMethodText(OptimizationData.Method, False), "", "", "", ""))
                    ' ObjTxt is built in pieces and added only after the derivative method line,
                    ' so that line sits above it. For example, a MinMaxFlag of 0 gives "Objective
                    ' = Minimize <category>", and any other flag value gives Maximize.
                    ObjTxt = LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Objective", "", "", "", "") & " = "
                    If OptimizationData.MinMaxFlag = 0 Then
                        ObjTxt = ObjTxt & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Minimize", "", "", "", "")
                    Else
                        ObjTxt = ObjTxt & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Maximize", "", "", "", "")
                    End If
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Perturbation Derivative Method", "", "", "", "") & " = " & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, GetDerivativeMethodText(NearInteger(OptimizationData.DOTCtrlData(OptCtrlEnum.DOT_Method).ParamVal, True), False), "", "", "", ""))
                    method = GetObjectiveCategoryName(OptimizationData.ObjectiveCategory)
                    ObjTxt = ObjTxt & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, method, "", "", "", "")
                    .Items.Add(ObjTxt)
                    ' Cost types are indexed from 1, and each is indented ten spaces under the
                    ' objective line. A count of zero adds no lines.
                    For Index = 1 To OptimizationData.NumObjectiveCostTypes
                        .Items.Add(Space(10) & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, GetObjectiveCostTypeName(OptimizationData.ObjectiveCostType(Index), False), "", "", "", ""))
                    Next
                    ' Life, interest and inflation lines are hidden when their value is zero or
                    ' negative. Life also needs its units to exist.
                    If UnitsExist(CostSettings.SystemLifeUnits) And CostSettings.SystemLife > 0 Then .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "System Life", "", "", "", "") & " = " & ToSTR(CostSettings.SystemLife) & " " & CostSettings.SystemLifeUnits)
                    If CostSettings.InterestRate > 0 Then .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Interest Rate", "", "", "", "") & " = " & ToSTR(CostSettings.InterestRate) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "percent per", "", "", "", "") & " " & CostSettings.RatePerPeriod)
                    If CostSettings.InflationRate > 0 Then .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Inflation Rate", "", "", "", "") & " = " & ToSTR(CostSettings.InflationRate) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "percent per", "", "", "", "") & " " & CostSettings.RatePerPeriod)
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Number of Design Variables", "", "", "", "") & " = " & ToSTR(GetNumDesignVariables))
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Number of Constraints", "", "", "", "") & " = " & ToSTR(GetNumConstraints))
                End If
            End With
        End If
    End Sub
    'List - the Stat text box
    Public Sub DispGenCostInfo(ByRef List1 As System.Windows.Forms.ListBox)
        'clear any databourd
        If TypeOf List1 Is AFTListBox Then
            List1.DataSource = Nothing
        End If
        ' The opt_CostNone branch is left empty so that no cost lines appear. Only a fixed energy
        ' cost source adds lines, and any other source adds nothing.
        If CostSettings.CostLevel = CostLevelEnum.opt_CostNone Then
        ElseIf CostSettings.EnergyCostSource = EnergyCostEnum.Energy_Fixed_St Then
            List1.Items.Add("")
            List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Fixed Energy Cost", "", "", "", "") & " = " & ToSTR(CostSettings.EnergyCostValue) & " " & CostSettings.EnergyCostUnits & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "per", "", "", "", "") & " " & CostSettings.EnergyCostPerUnits)
        End If
    End Sub
    Private Sub DbgDisplayCurrentResults()
        Dim LegNum As Integer
        Dim Count As Integer
        Dim leg As CLegObject
        For LegNum = 1 To NumSolverLegObjs
            leg = SolverLegObj(LegNum)
        Next LegNum

        For Count = 1 To NEQNS
            LegNum = JctNumOfEqn(Count)
        Next Count

        For LegNum = 1 To NumSolverLegObjs
            leg = SolverLegObj(LegNum)
        Next LegNum

        For Count = 1 To NEQNS
            LegNum = JctNumOfEqn(Count)
        Next Count

    End Sub
End Module
