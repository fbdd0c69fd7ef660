' Builds a display title for each data series on the graph form's chart and stores it in
' NumSetTitles at the series index plus one. Each series' legend text selects its title. Numeric
' text is a junction tag whose sign picks actual speed or 100% speed. Numeric text ending in
' "Corrected" is handled the same way for corrected curves, fixed keywords map to fixed titles,
' and any other text is kept as it is. Counters carried across the loop make the titles depend on
' series order. Option Compare Text makes the "=" keyword tests case-insensitive, but Contains,
' EndsWith and Replace stay case-sensitive.
Option Compare Text

Partial Friend Class GraphDataForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' NumPumpsInCurve only chooses between "Efficiency" and "Composite Efficiency".
    ''' PumpOrCompressor is the noun placed in every curve title. useTags replaces the ordinal
    ''' numbers with "J" plus the junction tag and its speed.
    ''' </summary>
    Public Sub SetPumpTitles(ByVal NumPumpsInCurve As Integer, ByVal PumpOrCompressor As String, Optional ByVal useTags As Boolean = False)
        ' CompositeCurve holds the first numeric tag seen, and series with that tag are titled as
        ' a single curve while the rest are titled as composites.
        Dim CompositeCurve As Integer = 0
        Dim SkippedCorrectedCurve As Integer = 0
        Dim SkippedCompositeCurve As Integer = 0
        Dim CurrentCompositeCorrectedCurve As Integer = 0
        Dim NumPumpsSpecifiedByComposite As Integer = 0
        Dim NumCorrectedPumpsSpecifiedByComposite As Integer = 0

        For I As Integer = 0 To FORMGraph.GRA_Data.Series.Count - 1
            If IsNumeric(FORMGraph.GRA_Data.Series(I).LegendText) Then
                Dim PumpTag = Math.Abs(CInt(FORMGraph.GRA_Data.Series(I).LegendText))
                If CompositeCurve = 0 Then CompositeCurve = Math.Abs(CInt(FORMGraph.GRA_Data.Series(I).LegendText))
                ' The count rises whenever a tag differs from the previous numeric series' tag.
                ' Example: legends 5, -5, 7, -7 give counts 1, 1, 2, 2 and titles "Pump Curve
                ' (1)", "Pump Curve (1 @ 100%)", "Composite Pump Curve (2)", "Composite Pump Curve
                ' (2 @ 100%)".
                If SkippedCompositeCurve <> Math.Abs(CInt(FORMGraph.GRA_Data.Series(I).LegendText)) Then
                    SkippedCompositeCurve = Math.Abs(CInt(FORMGraph.GRA_Data.Series(I).LegendText))
                    NumPumpsSpecifiedByComposite += 1
                End If
                ' The solver's speed fraction is scaled to a percent with a two-digit format, so
                ' 0.85 becomes " @ 85%". Only positive legends use it; negative legends are
                ' labelled at 100% instead.
                Dim CompositeSpeed = " @ " & Format(SolveMod.GetPumpSpeed(WORKMOD.JctIndexFromTag(PumpTag), False) * 100, "00") & "%"
                If CompositeCurve = Math.Abs(CInt(FORMGraph.GRA_Data.Series(I).LegendText)) Then
                    If useTags Then
                        If CInt(FORMGraph.GRA_Data.Series(I).LegendText) > 0 Then
                            NumSetTitles(I + 1) = PumpOrCompressor & " Curve (J" & PumpTag & CompositeSpeed & ")"
                        Else
                            NumSetTitles(I + 1) = PumpOrCompressor & " Curve (J" & PumpTag & " @ 100%)"
                        End If
                    Else
                        If CInt(FORMGraph.GRA_Data.Series(I).LegendText) > 0 Then
                            NumSetTitles(I + 1) = PumpOrCompressor & " Curve (1)"
                        Else
                            NumSetTitles(I + 1) = PumpOrCompressor & " Curve (1 @ 100%)"
                        End If
                    End If
                Else
                    If useTags Then
                        If CInt(FORMGraph.GRA_Data.Series(I).LegendText) > 0 Then
                            NumSetTitles(I + 1) = PumpOrCompressor & " Curve (J" & PumpTag & CompositeSpeed & ")"
                        Else
                            NumSetTitles(I + 1) = PumpOrCompressor & " Curve (J" & PumpTag & " @ 100%)"
                        End If
                    Else
                        If CInt(FORMGraph.GRA_Data.Series(I).LegendText) > 0 Then
                            NumSetTitles(I + 1) = "Composite " & PumpOrCompressor & " Curve (" & NumPumpsSpecifiedByComposite & ")"
                        Else
                            NumSetTitles(I + 1) = "Composite " & PumpOrCompressor & " Curve (" & NumPumpsSpecifiedByComposite & " @ 100%)"
                        End If
                    End If

                End If
            ElseIf FORMGraph.GRA_Data.Series(I).LegendText = "COMP" Then
                ' The keyword tests come after the numeric test. The exact "COMPCorrected" and
                ' "SYSTEMCorrected" matches come before the EndsWith("Corrected") branch, so those
                ' legends never reach its integer parse.
                NumSetTitles(I + 1) = "Composite " & PumpOrCompressor & " Curve (All)"
            ElseIf FORMGraph.GRA_Data.Series(I).LegendText = "COMPCorrected" Then
                NumSetTitles(I + 1) = "Composite " & PumpOrCompressor & " Curve Corrected (All)"
            ElseIf FORMGraph.GRA_Data.Series(I).LegendText = "COMP100" Then
                NumSetTitles(I + 1) = "Composite " & PumpOrCompressor & " Curve (All @ 100%)"
            ElseIf FORMGraph.GRA_Data.Series(I).LegendText = "COMP100Corrected" Then
                NumSetTitles(I + 1) = "Composite " & PumpOrCompressor & " Curve Corrected (All @ 100%)"
            ElseIf FORMGraph.GRA_Data.Series(I).LegendText = "SYSTEM" Then
                NumSetTitles(I + 1) = "System Curve"
            ElseIf FORMGraph.GRA_Data.Series(I).LegendText = "SYSTEMMod" Or FORMGraph.GRA_Data.Series(I).LegendText = "SYSTEMCorrected" Then
                NumSetTitles(I + 1) = "System Curve Corrected"
            ElseIf FORMGraph.GRA_Data.Series(I).LegendText = "PumpCorrectionLoss" Then
                NumSetTitles(I + 1) = "Pump Correction Loss"
            ElseIf FORMGraph.GRA_Data.Series(I).LegendText = "X" Then
                ' An "X" series is the efficiency curve, and it is called composite whenever the
                ' caller reports more than one pump.
                If NumPumpsInCurve <= 1 Then
                    NumSetTitles(I + 1) = "Efficiency"
                Else
                    NumSetTitles(I + 1) = "Composite Efficiency"
                End If
            ElseIf FORMGraph.GRA_Data.Series(I).LegendText.Contains("AOR") Or FORMGraph.GRA_Data.Series(I).LegendText.Contains("POR") Then
                If FORMGraph.GRA_Data.Series(I).LegendText.Contains("AOR") Then
                    ' Val reads the leading number left after removing "AOR", so "12AOR" gives 12.
                    ' That number indexes JctObj directly rather than going through
                    ' JctIndexFromTag, and the title shows that junction's Number.
                    NumSetTitles(I + 1) = "Pump " & JctObj(CInt(Val(FORMGraph.GRA_Data.Series(I).LegendText.Replace("AOR", "")))).Number & " AOR"
                Else
                    NumSetTitles(I + 1) = "Pump " & JctObj(CInt(Val(FORMGraph.GRA_Data.Series(I).LegendText.Replace("AOR", "")))).Number & " POR"
                End If
            ElseIf FORMGraph.GRA_Data.Series(I).LegendText.EndsWith("Corrected") Then
                Try
                    ' For example, "-5Corrected" parses to -5, giving tag 5 labelled at 100%. Text
                    ' that is not an integer once "Corrected" is removed throws here, and the
                    ' Catch titles the series with its raw legend text.
                    Dim CorrectedInteger As Integer = CInt(FORMGraph.GRA_Data.Series(I).LegendText.Replace("Corrected", ""))
                    Dim CorrectedTag = System.Math.Abs(CorrectedInteger)
                    ' This mirrors the uncorrected branch: the first corrected tag gets
                    ' single-curve titles, and the corrected count rises each time the tag changes
                    ' from the previous corrected series. It runs independently of the uncorrected
                    ' count.
                    If SkippedCorrectedCurve = 0 Then SkippedCorrectedCurve = System.Math.Abs(CorrectedInteger)
                    If CurrentCompositeCorrectedCurve <> CorrectedTag Then
                        CurrentCompositeCorrectedCurve = CorrectedTag
                        NumCorrectedPumpsSpecifiedByComposite += 1
                    End If
                    Dim CompositeCorrectedSpeed = " @ " & Format(SolveMod.GetPumpSpeed(WORKMOD.JctIndexFromTag(CorrectedTag), False) * 100, "00") & "%"
                    If SkippedCorrectedCurve = System.Math.Abs(CorrectedInteger) Then
                        If useTags Then
                            If CorrectedInteger > 0 Then
                                NumSetTitles(I + 1) = PumpOrCompressor & " Curve Corrected (J" & CorrectedTag & " Corrected " & CompositeCorrectedSpeed & ")"
                            Else
                                NumSetTitles(I + 1) = PumpOrCompressor & " Curve Corrected (J" & CorrectedTag & " Corrected @ 100%)"
                            End If
                        Else
                            If CorrectedInteger > 0 Then
                                NumSetTitles(I + 1) = PumpOrCompressor & " Curve Corrected (1)"
                            Else
                                NumSetTitles(I + 1) = PumpOrCompressor & " Curve Corrected (1 @ 100%)"
                            End If
                        End If
                    Else
                        If useTags Then
                            If CorrectedInteger > 0 Then
                                NumSetTitles(I + 1) = PumpOrCompressor & " Curve Corrected (J" & CorrectedTag & " Corrected " & CompositeCorrectedSpeed & ")"
                            Else
                                NumSetTitles(I + 1) = PumpOrCompressor & " Curve Corrected (J" & CorrectedTag & " Corrected  @ 100%)"
                            End If
                        Else
                            If CorrectedInteger > 0 Then
                                NumSetTitles(I + 1) = "Composite " & PumpOrCompressor & " Curve Corrected (" & NumCorrectedPumpsSpecifiedByComposite & ")"
                            Else
                                NumSetTitles(I + 1) = "Composite " & PumpOrCompressor & " Curve Corrected (" & NumCorrectedPumpsSpecifiedByComposite & " @ 100%)"
                            End If
                        End If
                    End If
                Catch ex As Exception
                    NumSetTitles(I + 1) = FORMGraph.GRA_Data.Series(I).LegendText
                End Try
            Else
                ' Any other legend text, including an empty one, becomes the title unchanged.
                NumSetTitles(I + 1) = FORMGraph.GRA_Data.Series(I).LegendText
            End If
        Next
    End Sub

End Class
