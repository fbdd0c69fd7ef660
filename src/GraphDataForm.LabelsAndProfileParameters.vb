' Applies the user's edited titles to the shared graph form, decides whether the selected pumps
' have usable curve data, picks a pump speed, and fills the pipe profile parameter lists and tree
' with names and units. Each routine reads GlobalMod.FORMGraph or this form's controls directly,
' so they depend on the graph form and the pump selection controls already existing. Option
' Compare Text makes string comparisons here case-insensitive.
Option Compare Text

Partial Friend Class GraphDataForm
    Inherits System.Windows.Forms.Form

    Private Sub SetDefaultColors(Optional ByRef NewSetsOnly As Boolean = False)
        Dim FORMGraph As CodeBase.GraphForm = GlobalMod.FORMGraph

        If NewSetsOnly = False Then
            If (mFormUsageType = formusageEnum.formusagePumpSystemCurve) And (chk_PvSShowCompositeEfficiencyCurve.CheckState = CheckState.Checked) Then
            End If
        End If

        FORMGraph = Nothing
    End Sub

    Private Sub ApplyLabelsToGraph()
        'Set the titles 
        Dim FORMGraph As CodeBase.GraphForm = GlobalMod.FORMGraph

        ' Only titles whose dirty flag is set are copied, so untouched axes keep their current
        ' text. Each title is cut to its first 80 characters, for example a 95-character header
        ' keeps characters 1 to 80.
        With FORMGraph
            If DirtyGraphTitle Then
                If Len(TempGraphTitle) <= 80 Then
                    .GraphHeader.Text = TempGraphTitle
                Else
                    .GraphHeader.Text = Strings.Left(TempGraphTitle, 80)
                End If
            End If
            If DirtyBottomTitle Then
                If Len(TempBottomTitle) <= 80 Then
                    .GraphAxisX.Title.Text = TempBottomTitle
                Else
                    .GraphAxisX.Title.Text = Strings.Left(TempBottomTitle, 80)
                End If
            End If
            If DirtyLeftTitle Then
                If Len(TempLeftTitle) <= 80 Then
                    .GraphAxisY.Title.Text = TempLeftTitle
                Else
                    .GraphAxisY.Title.Text = Strings.Left(TempLeftTitle, 80)
                End If
            End If
            ' The secondary Y title is applied whenever that axis exists, regardless of any dirty
            ' flag, and is also made visible.
            If .GraphAxisY2 Is Nothing Then
            Else
                If Len(TempRightTitle) <= 80 Then
                    .GraphAxisY2.Title.Text = TempRightTitle
                Else
                    .GraphAxisY2.Title.Text = Strings.Left(TempRightTitle, 80)
                End If
                .GraphAxisY2.Title.Visibility = DevExpress.Utils.DefaultBoolean.True
            End If

            ' For a pump system curve with the composite efficiency option checked, the secondary
            ' axis title is replaced by the localized "Efficiency" text plus " (Percent)". Any
            ' exception here is swallowed so the legend is still made visible below.
            Try
                If (FormUsageType = formusageEnum.formusagePumpSystemCurve) And (chk_PvSShowCompositeEfficiencyCurve.CheckState = CheckState.Checked) Then
                    .GraphAxisY2.Title.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Efficiency", "", "", "", "")
                    .GraphAxisY2.Title.Text &= " (Percent)"
                    .GraphAxisY2.Title.Visibility = DevExpress.Utils.DefaultBoolean.True
                End If

            Catch ex As Exception
            End Try
            .GRA_Data.Legend.Visibility = DevExpress.Utils.DefaultBoolean.True
        End With
        FORMGraph = Nothing

        Try
        Catch ex As Exception
            MsgBoxtoErrorMsg(ex.ToString, Nothing, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True unless no pump is selected or a selected pump's type is ordered after
    ''' PumpTypeInterpolated in PumpTypeEnum. Index 0 of the curve type combo means a single list
    ''' selection, and any other index checks every checked item in the multi-pump list.
    ''' </summary>
    Private Function PumpCurveExists() As Boolean
        Dim I As Integer
        Dim K As Integer
        PumpCurveExists = True   'Default to TRUE.  Set to FALSE if ANY single pump is "FIXED" type.

        Select Case cmb_PvSCurveType.SelectedIndex
            Case 0   'Single Pump
                With lst_PvSSinglePumps
                    If .SelectedIndex < 0 Then
                        PumpCurveExists = False
                    Else
                        K = JctIndexFromTag(CInt(lst_PvSSinglePumps.Items(.SelectedIndex).Value))
                        If JctObj(K).JPump.PumpType > PumpTypeEnum.PumpTypeInterpolated Then PumpCurveExists = False
                    End If
                End With
            Case Else   'Multiple Pumps
                With chklst_PvSMultiplePumps
                    If .CheckedItems.Count = 0 Then
                        PumpCurveExists = False
                    Else
                        ' The loop stops at the first failing pump, since one failure decides the
                        ' result.
                        For I = 0 To .Items.Count - 1
                            If .GetItemChecked(I) = True Then
                                K = JctIndexFromTag(CInt(chklst_PvSMultiplePumps.Items(I).Value))
                                If JctObj(K).JPump.PumpType > PumpTypeEnum.PumpTypeInterpolated Then
                                    PumpCurveExists = False
                                    Exit For
                                End If
                            End If
                        Next I
                    End If
                End With
        End Select

    End Function

    ''' <summary>
    ''' Chooses a speed by precedence: the computed GetPumpSpeed result when forced or when the pump
    ''' is controlling, then the pump's stored Speed for a fixed pump under speed control, otherwise
    ''' 1.0.
    ''' </summary>
    Private Function GetPumpSpeedLocal(ByRef JctIndex As Integer, Optional ByRef ForceActualSpeed As Boolean = False) As Single

        If (ForceActualSpeed = True Or JctObj(JctIndex).JPump.IsPumpControlling) Then
            GetPumpSpeedLocal = GetPumpSpeed(JctIndex, IgnoreSpecialCondition:=False)
        ElseIf (JctObj(JctIndex).JPump.PumpType = PumpTypeEnum.PumpTypeFixed) And (JctObj(JctIndex).JPump.ControlType = PumpControlTypeEnum.PumpControlTypeSpeed) Then
            GetPumpSpeedLocal = JctObj(JctIndex).JPump.Speed
        Else
            GetPumpSpeedLocal = 1.0
        End If

    End Function

    ''' <summary>
    ''' Rebuilds the primary parameter combo, the Y2 combo and the parameter tree from
    ''' PipeProfileParameters, using each parameter's array index as the item value.
    ''' </summary>
    Private Sub LoadPipeProfileParametersIntoList()
        Dim PipeProfileList As Dictionary(Of Integer, String)

        Dim cResult As String
        Dim I As Integer
        Dim m_Row As Data.DataRow
        Dim UnitType As Integer
        Dim PipeUnit As String
        Dim K As Integer

        With cmb_ProfileParameters
            .AFTList.Clear()

            tvw_ProfileParameters.ParametersClear()
            tvw_ProfileParameters.RENVEVIADefaultParameter = 6
            For I = 0 To NumPipeProfileParameters - 1
                cResult = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, PipeProfileParameters(I).Description, "", "", "", "")
                .AFTListAdd(cResult, I)
                UnitType = COMPDATA.PipeOutputParams(PipeProfileParameters(I).InletPipeOutputType).UnitType
                tvw_ProfileParameters.ParametersAdd(cResult, I, UnitType)
            Next
        End With

        With cmb_ProfileParametersY2
            .AFTList.Clear()
            ' The "(none)" entry uses value -1, which matches no parameter index, so the secondary
            ' axis can be left empty.
            .AFTListAdd("(none)", -1)

            For I = 0 To NumPipeProfileParameters - 1
                .AFTListAdd(LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, PipeProfileParameters(I).Description, "", "", "", ""), I)
            Next
        End With


        PipeUnit = ""
        PipeProfileList = New Dictionary(Of Integer, String)

        tvw_ProfileParameters.UnitsClear()

        ' Column 1 of each row holds a parameter index. Rows with -1 are skipped, and a negative
        ' unit type means the parameter gets no unit entries.
        For Each m_Row In tvw_ProfileParameters.ParametersAndUnits.Tables(0).Rows

            ' An exception on one row is ignored, so the remaining parameters still receive their
            ' units.
            Try
                If m_Row.Item(1) > -1 Then
                    UnitType = COMPDATA.PipeOutputParams(PipeProfileParameters(CInt(m_Row.Item(1))).InletPipeOutputType).UnitType
                    If UnitType >= 0 Then
                        PipeUnit = COMPDATA.ParameterData.PreferredUnits(UnitType)
                        PipeProfileList = LoadPipeList(PipeProfileParameters(CInt(m_Row.Item(1))).InletPipeOutputType, PipeUnit)
                        For Each K In PipeProfileList.Keys
                            tvw_ProfileParameters.UnitsAdd(PipeProfileList(K), K, UnitType)
                        Next
                    Else
                        PipeUnit = "None"
                    End If
                End If

            Catch ex As Exception
            End Try
        Next m_Row
        ' Runs only after every row's units have been added.
        tvw_ProfileParameters.CheckUnits()

        ' Transient analysis shows maximum, minimum and steady-state values. Design alerts are
        ' shown for every analysis type.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
            tvw_ProfileParameters.RENVEVIAShowMaximum = True
            tvw_ProfileParameters.RENVEVIAShowMinimum = True
            tvw_ProfileParameters.RENVEVIAShowSteadyState = True
            tvw_ProfileParameters.RENVEVIAShowDesignAlerts = True
        Else
            tvw_ProfileParameters.RENVEVIAShowMaximum = False
            tvw_ProfileParameters.RENVEVIAShowMinimum = False
            tvw_ProfileParameters.RENVEVIAShowSteadyState = False
            tvw_ProfileParameters.RENVEVIAShowDesignAlerts = True
        End If

    End Sub

End Class
