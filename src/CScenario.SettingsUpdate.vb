' Rebuilds a scenario's saved settings as two parallel arrays, one of entry names and one of text
' values, which UpdateCurrentScenarioSettings refills from index 1 upward on each call and then
' counts in mvarNumSettingsLines. Seven view and file entries are written without any condition.
' The background picture path and every solution control entry are written only when the
' scenario's value differs from the parent's copy or when a full rebuild is required, so leaving
' an entry out lets the scenario keep inheriting the parent's value. A full rebuild is chosen for
' the scenario at index 1 in the scenario manager, when the caller forces it, and for a
' disconnected scenario. Option Compare Text makes the string comparisons made with <> in this
' file ignore case.
Option Compare Text
Option Explicit On

Imports System.Math
Imports AFT.AFTMath
Imports System.Dynamic
Imports CodeBase.MathTools
Imports CodeBase.EditorObjects
Imports GBL = CodeBase.Trans_GBL
Imports GSF = CodeBase.GlobalFn
Imports PRV = CodeBase.Engine.PRVCode.CPRV
Imports HXR = CodeBase.Engine.HXRCode.CHXR
Imports FCV = CodeBase.Engine.FCVCode.CFCV
Imports MresParams = CodeBase.Engine.MresCode.MresParams
Imports Mres = CodeBase.Engine.MresCode.Mres
Imports ElbowParams = CodeBase.Engine.ElbowCode.ElbowParams
Imports Elbow = CodeBase.Engine.ElbowCode.Elbow
Imports TeeParams = CodeBase.Engine.TeeCode.TeeParams
Imports Tee = CodeBase.Engine.TeeCode.Tee
Imports AFT.RSL

Partial Friend Class CScenario

    ''' <summary>
    ''' Refills mvarSettingsDataName and mvarSettingsDataLine in a fixed order, skipping each
    ''' inherited entry that matches the parent, and stores the final count. Because skipped entries
    ''' shift everything after them, a given entry's index is not fixed between calls. If
    ''' BackgroundPicturePath is skipped, OutputFile lands at index 7; if it is written, OutputFile
    ''' lands at 8. Values must therefore be found by name, never by position.
    ''' </summary>
    Public Sub UpdateCurrentScenarioSettings(Optional ByRef ForceFullBuild As Boolean = False)

        Dim I As Integer
        ' When True, every conditional entry is written whatever the parent holds, so the scenario
        ' stores a complete set of its own values.
        Dim RebuildGlobalData As Boolean

        ' Only in EXE_Mode, a statement that fails is skipped and the rest still runs, so one bad
        ' value does not stop the remaining entries from being rebuilt.
        If EXE_Mode Then On Error Resume Next
        ' Both are reset on entry, so the arrays are rebuilt from scratch and not appended to
        ' whatever an earlier call left.
        I = 0
        RebuildGlobalData = False
        'Redimension settings arrays to make room for new data.
        'Just stick them at end of array, so data will not be displayed in all alphabetical order

        If COMPDATA.ScenarioMgr.GetScenarioIndex(FullPath) = 1 Then
            ' The scenario at index 1 in the scenario manager takes the full-write path, so all of
            ' its values are stored explicitly and none are skipped as equal to a parent.
            RebuildGlobalData = True
        ElseIf ForceFullBuild = True Then
            ' ForceFullBuild is passed ByRef but is only read here; the caller's variable is left
            ' unchanged.
            RebuildGlobalData = True
        ElseIf (DisconnectedFlag = True) Then
            'disconnected scenario (copy variety, has no parent)
            'it has RebuildGlobalData = true normally since DisconnectFromParent
            'typically happens right after creation.  It creates all the FullData
            'text lines and sets the DisconnectionFlag.  After a save, you don't want
            'to have to update the global data every time, since they don't change anyway.
            'Simply turn the rebuild flag on here since we don't get it from ScenarioDlg.
            RebuildGlobalData = True
        End If

        I = I + 1
        ' The first ReDim Preserve, to index 1, cuts off any longer arrays left by an earlier
        ' call, so stale entries past the new count are dropped. Each later ReDim grows both
        ' arrays by one while keeping the existing entries. Index 0 is never assigned here and
        ' keeps whatever it already held. Both arrays must be resized together so that a name and
        ' its value share the same index.
        ReDim Preserve mvarSettingsDataName(I)
        ReDim Preserve mvarSettingsDataLine(I)

        mvarSettingsDataName(I) = "ChecklistFlags" 'If more checklist flags need to be added) use the data name to determine which values are in the data line.  GealSettingsValue uses the datanames to get the correct info from the data lines.
        ' Joins the nine checklist values at indices 0 to 8 with a comma and a space, so
        ' ScenarioChecklist needs at least nine elements. Every value is written, even when it is
        ' zero.
        mvarSettingsDataLine(I) = ToSTR(ScenarioChecklist(0)) & ", " & ToSTR(ScenarioChecklist(1)) & ", " & ToSTR(ScenarioChecklist(2)) & ", " & ToSTR(ScenarioChecklist(3)) & ", " & ToSTR(ScenarioChecklist(4)) & ", " & ToSTR(ScenarioChecklist(5)) & ", " & ToSTR(ScenarioChecklist(6)) & ", " & ToSTR(ScenarioChecklist(7)) & ", " & ToSTR(ScenarioChecklist(8))

        I = I + 1
        ReDim Preserve mvarSettingsDataName(I)
        ReDim Preserve mvarSettingsDataLine(I)

        mvarSettingsDataName(I) = "AnalysisType"
        ' Numeric values are converted to text with ToSTR and then passed through CDecimalWrite.
        ' Selector fields such as PresTolType later in this method are written with ToSTR alone.
        mvarSettingsDataLine(I) = CDecimalWrite(ToSTR(ScenarioAnalysisType))

        I = I + 1
        ReDim Preserve mvarSettingsDataName(I)
        ReDim Preserve mvarSettingsDataLine(I)

        mvarSettingsDataName(I) = "CostCalcMode"
        mvarSettingsDataLine(I) = CDecimalWrite(ToSTR(ScenarioCostCalcMode))

        I = I + 1
        ReDim Preserve mvarSettingsDataName(I)
        ReDim Preserve mvarSettingsDataLine(I)

        mvarSettingsDataName(I) = "LastWorkspaceXValue"
        mvarSettingsDataLine(I) = CDecimalWrite(ToSTR(ScenarioLastWorkspaceXValue))

        I = I + 1
        ReDim Preserve mvarSettingsDataName(I)
        ReDim Preserve mvarSettingsDataLine(I)

        mvarSettingsDataName(I) = "LastWorkspaceYValue"
        mvarSettingsDataLine(I) = CDecimalWrite(ToSTR(ScenarioLastWorkspaceYValue))

        I = I + 1
        ReDim Preserve mvarSettingsDataName(I)
        ReDim Preserve mvarSettingsDataLine(I)

        mvarSettingsDataName(I) = "Zoom"
        mvarSettingsDataLine(I) = CDecimalWrite(ToSTR(ScenarioLastZoom))

        ' The path is written when it differs from the parent's or on a full rebuild. Under Option
        ' Compare Text, a path that differs from the parent's only in letter case counts as equal
        ' and is left out, so the parent's path is inherited.
        If ScenarioBackgroundPicturePath <> mvarParentBackgroundPicturePath Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "BackgroundPicturePath"
            mvarSettingsDataLine(I) = ScenarioBackgroundPicturePath

        End If

        I = I + 1
        ReDim Preserve mvarSettingsDataName(I)
        ReDim Preserve mvarSettingsDataLine(I)

        ' OutputFile is written on every call, with no comparison against the parent.
        mvarSettingsDataName(I) = "OutputFile"

        ' An empty name is stored as the word None. A non-empty name is trimmed before it is
        ' stored, so a name made only of spaces passes the length test and is stored as an empty
        ' string.
        If Len(mvarScenarioOutputFileName) > 0 Then
            mvarSettingsDataLine(I) = Trim(mvarScenarioOutputFileName)
        Else
            mvarSettingsDataLine(I) = "None"
        End If

        'When one solution control parameter changes in a parent, I don't want to change
        'all scenario children unless necessary.  Therefore I should only write these
        'default solution control parameters if in the scenario they are NOT the same
        'as the parent's.
        'If they are the same, I can leave them alone, and the scenario will inherit the
        'parent values.  If, however, the scenario's values have been made distinct from
        'the parent's, then I don't want them to inherit anything, so I need to write the
        'current scenario values down.
        'BTW -- as far as I've tested so far, when the solution control parameters DO change
        'in a parent, and scenario children must inherit the changes, it now works.
        'Automatically.  It seems the code I wrote at some point in the past where scenarios
        'have to find their parent and use its values where necessary STILL WORKS!
        'Therefore, I do not need a whole block of code to determine which scenarios need
        'to be changed, as was previously thought.

        If mvarScenarioSolutionCtrl.PressureType <> mvarParentSolutionCtrl.PressureType Or RebuildGlobalData = True Then

            ' Each solution control block that follows has the same form: it compares one scenario
            ' field with the parent's copy and appends one entry only on a difference or a full
            ' rebuild.
            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "PresTolType"
            mvarSettingsDataLine(I) = ToSTR(mvarScenarioSolutionCtrl.PressureType)
        End If

        If mvarScenarioSolutionCtrl.AbsPressureType <> mvarParentSolutionCtrl.AbsPressureType Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "PresAbsTolType"
            mvarSettingsDataLine(I) = ToSTR(mvarScenarioSolutionCtrl.AbsPressureType)
        End If

        ' The absolute tolerance entry carries both the value and its units, so a change to either
        ' one writes the entry. For example, an equal value with a different units setting still
        ' produces a PresAbsTol line.
        If mvarScenarioSolutionCtrl.AbsPressure <> mvarParentSolutionCtrl.AbsPressure Or mvarScenarioSolutionCtrl.PressureUnits <> mvarParentSolutionCtrl.PressureUnits Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "PresAbsTol"
            ' The value and its units are joined by a comma with no space, unlike the comma and
            ' space used in ChecklistFlags.
            mvarSettingsDataLine(I) = CDecimalWrite(ToSTR(mvarScenarioSolutionCtrl.AbsPressure)) & "," & mvarScenarioSolutionCtrl.PressureUnits
        End If

        If mvarScenarioSolutionCtrl.RelPressure <> mvarParentSolutionCtrl.RelPressure Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "PresRelTol"
            mvarSettingsDataLine(I) = CDecimalWrite(ToSTR(mvarScenarioSolutionCtrl.RelPressure))
        End If


        ' The Exhaustive flag is written through ToSTR and CDecimalWrite, the same path this
        ' method uses for numeric values.
        If mvarScenarioSolutionCtrl.UseExhaustivePressureTolerance <> mvarParentSolutionCtrl.UseExhaustivePressureTolerance Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "Exhaustive"
            mvarSettingsDataLine(I) = CDecimalWrite(ToSTR(mvarScenarioSolutionCtrl.UseExhaustivePressureTolerance))
        End If

        If mvarScenarioSolutionCtrl.TemperatureEnthalpyType <> mvarParentSolutionCtrl.TemperatureEnthalpyType Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "TempTolType"
            mvarSettingsDataLine(I) = ToSTR(mvarScenarioSolutionCtrl.TemperatureEnthalpyType)
        End If


        ' The temperature/enthalpy absolute tolerance follows the PresAbsTol rule: a difference in
        ' the value or in its units writes the value and units together.
        If mvarScenarioSolutionCtrl.AbsTemperatureEnthalpy <> mvarParentSolutionCtrl.AbsTemperatureEnthalpy Or mvarScenarioSolutionCtrl.TemperatureEnthalpyUnits <> mvarParentSolutionCtrl.TemperatureEnthalpyUnits Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "TempAbsTol"
            mvarSettingsDataLine(I) = CDecimalWrite(ToSTR(mvarScenarioSolutionCtrl.AbsTemperatureEnthalpy)) & "," & mvarScenarioSolutionCtrl.TemperatureEnthalpyUnits
        End If

        If mvarScenarioSolutionCtrl.RelTemperatureEnthalpy <> mvarParentSolutionCtrl.RelTemperatureEnthalpy Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "TempRelTol"
            mvarSettingsDataLine(I) = CDecimalWrite(ToSTR(mvarScenarioSolutionCtrl.RelTemperatureEnthalpy))
        End If

        If mvarScenarioSolutionCtrl.FlowType <> mvarParentSolutionCtrl.FlowType Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "FlowTolType"
            mvarSettingsDataLine(I) = ToSTR(mvarScenarioSolutionCtrl.FlowType)
        End If

        If mvarScenarioSolutionCtrl.AbsFlowType <> mvarParentSolutionCtrl.AbsFlowType Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "FlowAbsTolType"
            mvarSettingsDataLine(I) = ToSTR(mvarScenarioSolutionCtrl.AbsFlowType)
        End If

        ' The flow absolute tolerance is written as the value, a comma, then FlowUnits whenever
        ' either field differs from the parent's.
        If mvarScenarioSolutionCtrl.AbsFlow <> mvarParentSolutionCtrl.AbsFlow Or mvarScenarioSolutionCtrl.FlowUnits <> mvarParentSolutionCtrl.FlowUnits Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "FlowAbsTol"
            mvarSettingsDataLine(I) = CDecimalWrite(ToSTR(mvarScenarioSolutionCtrl.AbsFlow)) & "," & mvarScenarioSolutionCtrl.FlowUnits
        End If

        If mvarScenarioSolutionCtrl.RelFlow <> mvarParentSolutionCtrl.RelFlow Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "FlowRelTol"
            mvarSettingsDataLine(I) = CDecimalWrite(ToSTR(mvarScenarioSolutionCtrl.RelFlow))
        End If

        If mvarScenarioSolutionCtrl.ConcentrationType <> mvarParentSolutionCtrl.ConcentrationType Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "ConsTolType"
            mvarSettingsDataLine(I) = ToSTR(mvarScenarioSolutionCtrl.ConcentrationType)
        End If

        ' The concentration absolute tolerance is written as the value, a comma, then
        ' ConcentrationUnits whenever either field differs from the parent's.
        If mvarScenarioSolutionCtrl.AbsConcentration <> mvarParentSolutionCtrl.AbsConcentration Or mvarScenarioSolutionCtrl.ConcentrationUnits <> mvarParentSolutionCtrl.ConcentrationUnits Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "ConsAbsTol"
            mvarSettingsDataLine(I) = CDecimalWrite(ToSTR(mvarScenarioSolutionCtrl.AbsConcentration)) & "," & mvarScenarioSolutionCtrl.ConcentrationUnits
        End If

        If mvarScenarioSolutionCtrl.RelConcentration <> mvarParentSolutionCtrl.RelConcentration Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "ConsRelTol"
            mvarSettingsDataLine(I) = CDecimalWrite(ToSTR(mvarScenarioSolutionCtrl.RelConcentration))
        End If

        ' The relaxation type is written as a selector with ToSTR alone, while the three
        ' relaxation factors after it go through CDecimalWrite.
        If mvarScenarioSolutionCtrl.RelaxationType <> mvarParentSolutionCtrl.RelaxationType Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "RelaxationType"
            mvarSettingsDataLine(I) = ToSTR(mvarScenarioSolutionCtrl.RelaxationType)
        End If

        If mvarScenarioSolutionCtrl.FlowRelaxation <> mvarParentSolutionCtrl.FlowRelaxation Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "FlowRelaxation"
            mvarSettingsDataLine(I) = CDecimalWrite(ToSTR(mvarScenarioSolutionCtrl.FlowRelaxation))
        End If

        If mvarScenarioSolutionCtrl.PressureRelaxation <> mvarParentSolutionCtrl.PressureRelaxation Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "PresRelaxation"
            mvarSettingsDataLine(I) = CDecimalWrite(ToSTR(mvarScenarioSolutionCtrl.PressureRelaxation))
        End If

        If mvarScenarioSolutionCtrl.ResistanceRelaxation <> mvarParentSolutionCtrl.ResistanceRelaxation Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "ResistRelaxation"
            mvarSettingsDataLine(I) = CDecimalWrite(ToSTR(mvarScenarioSolutionCtrl.ResistanceRelaxation))
        End If

        ' The upper and lower temperature limits share one units field. A change to
        ' MaxMinTemperatureLimitUnits alone therefore writes both TempLimitUpper and
        ' TempLimitLower, each with the new units attached.
        If mvarScenarioSolutionCtrl.MaxTemperatureLimit <> mvarParentSolutionCtrl.MaxTemperatureLimit Or mvarScenarioSolutionCtrl.MaxMinTemperatureLimitUnits <> mvarParentSolutionCtrl.MaxMinTemperatureLimitUnits Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "TempLimitUpper"
            mvarSettingsDataLine(I) = CDecimalWrite(ToSTR(mvarScenarioSolutionCtrl.MaxTemperatureLimit)) & "," & mvarScenarioSolutionCtrl.MaxMinTemperatureLimitUnits
        End If

        If mvarScenarioSolutionCtrl.MinTemperatureLimit <> mvarParentSolutionCtrl.MinTemperatureLimit Or mvarScenarioSolutionCtrl.MaxMinTemperatureLimitUnits <> mvarParentSolutionCtrl.MaxMinTemperatureLimitUnits Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "TempLimitLower"
            mvarSettingsDataLine(I) = CDecimalWrite(ToSTR(mvarScenarioSolutionCtrl.MinTemperatureLimit)) & "," & mvarScenarioSolutionCtrl.MaxMinTemperatureLimitUnits
        End If

        ' The pressure limits share MaxMinPressureLimitUnits in the same way, so a change to the
        ' units alone writes both PresLimitUpper and PresLimitLower.
        If mvarScenarioSolutionCtrl.MaxPressureLimit <> mvarParentSolutionCtrl.MaxPressureLimit Or mvarScenarioSolutionCtrl.MaxMinPressureLimitUnits <> mvarParentSolutionCtrl.MaxMinPressureLimitUnits Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "PresLimitUpper"
            mvarSettingsDataLine(I) = CDecimalWrite(ToSTR(mvarScenarioSolutionCtrl.MaxPressureLimit)) & "," & mvarScenarioSolutionCtrl.MaxMinPressureLimitUnits
        End If

        If mvarScenarioSolutionCtrl.MinPressureLimit <> mvarParentSolutionCtrl.MinPressureLimit Or mvarScenarioSolutionCtrl.MaxMinPressureLimitUnits <> mvarParentSolutionCtrl.MaxMinPressureLimitUnits Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "PresLimitLower"
            mvarSettingsDataLine(I) = CDecimalWrite(ToSTR(mvarScenarioSolutionCtrl.MinPressureLimit)) & "," & mvarScenarioSolutionCtrl.MaxMinPressureLimitUnits
        End If

        If mvarScenarioSolutionCtrl.FlowBalance <> mvarParentSolutionCtrl.FlowBalance Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "FlowBalance"
            ' The three balance flags are converted with CBooleanWrite rather than ToSTR.
            mvarSettingsDataLine(I) = CBooleanWrite(mvarScenarioSolutionCtrl.FlowBalance)
        End If

        If mvarScenarioSolutionCtrl.EnergyBalance <> mvarParentSolutionCtrl.EnergyBalance Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "EnergyBalance"
            mvarSettingsDataLine(I) = CBooleanWrite(mvarScenarioSolutionCtrl.EnergyBalance)
        End If

        If mvarScenarioSolutionCtrl.ConcentrationBalance <> mvarParentSolutionCtrl.ConcentrationBalance Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "ConcentrationBalance"
            mvarSettingsDataLine(I) = CBooleanWrite(mvarScenarioSolutionCtrl.ConcentrationBalance)
        End If

        If mvarScenarioSolutionCtrl.MaxIterations <> mvarParentSolutionCtrl.MaxIterations Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            ' This name and the ones that follow contain spaces. The name string is the key stored
            ' next to the value, so it must be kept exactly as written for the value to be matched
            ' by name.
            mvarSettingsDataName(I) = "Maximum Iterations"
            mvarSettingsDataLine(I) = ToSTR(mvarScenarioSolutionCtrl.MaxIterations)
        End If

        If mvarScenarioSolutionCtrl.KeepHistory <> mvarParentSolutionCtrl.KeepHistory Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "Keep Iteration History"
            ' KeepHistory is converted with ToSTR, not CBooleanWrite, so its text form comes from
            ' ToSTR.
            mvarSettingsDataLine(I) = ToSTR(mvarScenarioSolutionCtrl.KeepHistory)
        End If

        If mvarScenarioSolutionCtrl.MatrixMethod <> mvarParentSolutionCtrl.MatrixMethod Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "Matrix Method"
            mvarSettingsDataLine(I) = ToSTR(mvarScenarioSolutionCtrl.MatrixMethod)
        End If

        If mvarScenarioSolutionCtrl.GSRelax <> mvarParentSolutionCtrl.GSRelax Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "GS Relax"
            ' GSRelax is written through ToSTR and CDecimalWrite like the other numeric factors.
            mvarSettingsDataLine(I) = CDecimalWrite(ToSTR(mvarScenarioSolutionCtrl.GSRelax))
        End If

        If mvarScenarioSolutionCtrl.MaxIterBetweenFlowChangeLowering <> mvarParentSolutionCtrl.MaxIterBetweenFlowChangeLowering Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            ' The entry is keyed AutoDetect but holds MaxIterBetweenFlowChangeLowering, so code
            ' that reads it by name must use AutoDetect.
            mvarSettingsDataName(I) = "AutoDetect"
            mvarSettingsDataLine(I) = ToSTR(mvarScenarioSolutionCtrl.MaxIterBetweenFlowChangeLowering)
        End If


        If mvarScenarioSolutionCtrl.UseAutoRelaxWhenFixed <> mvarParentSolutionCtrl.UseAutoRelaxWhenFixed Or RebuildGlobalData = True Then

            I = I + 1
            ReDim Preserve mvarSettingsDataName(I)
            ReDim Preserve mvarSettingsDataLine(I)

            mvarSettingsDataName(I) = "AutoRelax"
            ' AutoRelax is the last conditional entry and holds UseAutoRelaxWhenFixed converted
            ' with ToSTR.
            mvarSettingsDataLine(I) = ToSTR(mvarScenarioSolutionCtrl.UseAutoRelaxWhenFixed)
        End If
        Me.mvarNumSettingsLines = I

    End Sub

End Class
