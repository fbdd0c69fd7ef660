' Checks the pressure and flow relaxation settings against their relative tolerances, but only for
' quantities the solution actually computes. Each failing check sets the output form's warning
' level to 4 and adds a localized critical warning to its general warnings list. The two checks
' are independent, so both warnings can appear.
Option Compare Text

Partial Module SolveMod

    Private Sub ChkRelax()
        If COMPDATA.SolutionData.PressureType <> PressureEnum.NoPressures Then
            ' A relaxation equal to the tolerance also triggers the warning, because the test is
            ' <=.
            If PressureRelax <= RelPressureTolerance Then
                FORMOutput.WarningLevel = 4
                FORMOutput.LST_GeneralWarnings.Items.Add("***" +
                    LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CRITICAL WARNING", "", "", "", "") +
                    "*** " +
                    LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Setting relaxation lower than relative pressure tolerance gives unreliable results", "", "", "", "") + ".")
            End If
        End If
        ' This is skipped when the solution has no flows, the same way the pressure check is
        ' skipped when it has no pressures.
        If COMPDATA.SolutionData.FlowType <> FlowEnum.NoFlows Then
            If FlowRelax <= RelFlowTolerance Then
                FORMOutput.WarningLevel = 4
                FORMOutput.LST_GeneralWarnings.Items.Add("***" +
                    LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CRITICAL WARNING", "", "", "", "") +
                    "*** " +
                    LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Setting relaxation lower than relative flow tolerance gives unreliable results", "", "", "", "") + ".")
            End If
        End If
    End Sub

End Module
