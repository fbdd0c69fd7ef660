' Turns a time string into a number in the requested time units, and copies the user's preferred
' units onto the output display settings. ConvertTimeFormat removes a year or day prefix,
' depending on the format, then reads colon-separated fields from right to left and adds them up
' in seconds. ChangeOutputControl shows or skips a confirmation form, then walks seven
' display-order tables in the shared COMPDATA output data. For each listed parameter whose unit
' type is checked on the form, it sets that parameter's display units to the preferred ones.
Option Compare Text
Option Strict Off
Option Explicit On
Imports DevExpress.XtraCharts

Partial Module OUTPUT
#Region "Enumerations"
	''' <summary>
	''' Values rise with severity, from none (0) to critical (4).
	''' </summary>
	Enum warninglevelEnum
		warninglevelNone = 0
		warninglevelInfo = 1
		warninglevelCaution = 2
		warninglevelWarning = 3
		warninglevelCritical = 4
	End Enum
	Enum archivelevelEnum
		''' <summary>
		''' The only negative member, placed below the Never level.
		''' </summary>
		archivelevelStaticArea = -1
		archivelevelNever = 0
		archivelevelAlways = 1
		archivelevelVarProps = 2 'deprecated DTS 4/28/06
		archivelevelHeatTransfer = 3
		archivelevelXTS = 4
	End Enum
#End Region

	''' <summary> Convert Time String to Numerical Value </summary>
   Public Function ConvertTimeFormat(ByRef TimeFormat As Integer, ByRef TimeString_Renamed As String, ByRef TimeUnits As String) As Single
      Dim index As Integer
      Dim SubSeconds As Single
      Dim Seconds As Integer
      Dim Minutes As Integer
      Dim Days As Integer
      Dim Years As Integer
      Dim TotalSeconds As Single

      'Initialize years,days,minutes,seconds to zero
      Years = 0
      Days = 0
      Minutes = 0
      Seconds = 0
      SubSeconds = 0
      ' Only the standard and decimal formats look for a prefix; any other format goes straight to
      ' the colon fields. Because TimeString_Renamed is ByRef, removing the prefix also changes
      ' the caller's variable.
      Select Case TimeFormat

         'Standard time format
         Case Objects.Modeless.FOSSIL.i_timeformat.TIMEFORMAT_STANDARD
            ' The match ignores case because of CompareMethod.Text, so "D" is found as well as
            ' "d". In the standard format only a day count can come before the clock part.
            index = InStr(TimeString_Renamed, "d", CompareMethod.Text)
            If index > 0 Then
               Days = CommonNumbers.CSingle(Left(TimeString_Renamed, index - 1), False, False)
               TimeString_Renamed = RightX(TimeString_Renamed, index)
            End If

            'Decimal time format
         Case Objects.Modeless.FOSSIL.i_timeformat.TIMEFORMAT_DECIMAL

            ' The decimal format takes years first, then days, so a string such as "1y2d..." loses
            ' both prefixes in that order.
            index = InStr(TimeString_Renamed, "y", CompareMethod.Text)
            If index > 0 Then
               Years = CommonNumbers.CSingle(Left(TimeString_Renamed, index - 1), False, False)
               TimeString_Renamed = RightX(TimeString_Renamed, index)
            End If
            index = InStr(TimeString_Renamed, "d", CompareMethod.Text)
            If index > 0 Then
               Days = CommonNumbers.CSingle(Left(TimeString_Renamed, index - 1), False, False)
               TimeString_Renamed = RightX(TimeString_Renamed, index)
            End If
      End Select

      'Look for the colon delimited time
      index = FindLastCharacterOccurrence(TimeString_Renamed, ":")
      ' With no colon the whole remaining string is the rightmost field, which is added to the
      ' total as it stands.
      If index = 0 Then
         SubSeconds = CommonNumbers.CSingle(TimeString_Renamed, False, False)
      Else
         ' Each pass splits at the last colon: the text after it fills the current field, and the
         ' text before it is kept for the next field to the left.
         SubSeconds = CommonNumbers.CSingle(RightX(TimeString_Renamed, index), False, False)
         TimeString_Renamed = Left(TimeString_Renamed, index - 1)
         index = FindLastCharacterOccurrence(TimeString_Renamed, ":")
         If index = 0 Then
            Seconds = CommonNumbers.CSingle(TimeString_Renamed, False, False)
         Else
            Seconds = CommonNumbers.CSingle(RightX(TimeString_Renamed, index), False, False)
            TimeString_Renamed = Left(TimeString_Renamed, index - 1)
            index = FindLastCharacterOccurrence(TimeString_Renamed, ":")
            If index = 0 Then
               Minutes = CommonNumbers.CSingle(TimeString_Renamed, False, False)
            Else
               Minutes = CommonNumbers.CSingle(RightX(TimeString_Renamed, index), False, False)
               TimeString_Renamed = Left(TimeString_Renamed, index - 1)
            End If
         End If
      End If

      ' The rightmost field counts as-is, the next one times 60, and the third times 3600. For
      ' example, "1:30:15" gives 15 + 30*60 + 1*3600 = 5415. In the standard format, "2d1:30:15"
      ' adds 2*86400 to give 178215.
      TotalSeconds = SubSeconds + Seconds * 60 + Minutes * 3600 + Days * 86400 + Years * 365 * 86400 '(86400 seconds/day)

       ' Scales the total in seconds by the factor that UNITS returns for TimeUnits.
       Return (TotalSeconds * UNITS.Convert_From_seconds(TimeUnits))

   End Function

	''' <summary>
	''' Returns False if the form is cancelled or if any step of the update throws an error;
	''' otherwise it returns True.
	''' </summary>
	Public Function ChangeOutputControl(Optional ByVal ShowUnitConfirm As Boolean = True) As Boolean
      Dim success As Boolean = True
		Dim OutPrm As COutputParam
		Dim Param As Integer
		Dim idx As Integer

      ' Create the ApplyUnitsForm    .
      Dim AppUnitsForm As ApplyUnitsForm = New ApplyUnitsForm()
      ' The preferred units are loaded before the form is shown, so the user sees the current
      ' choices.
      AppUnitsForm.LoadPreferredUnits()

      'Present Accept message if user wants to see it
      If ShowUnitConfirm Then
         AppUnitsForm.ShowDialog()
      Else
         ' Setting OK by hand lets the cancel check below pass when no dialog is shown, so every
         ' checked unit type is applied silently.
         AppUnitsForm.DialogResult = System.Windows.Forms.DialogResult.OK
      End If

      ' If the form is cancelled, nothing is changed and the function returns False.
      If CommonControls.FormWasCancelled(AppUnitsForm) Then
         success = False
      Else
         ' One loop per output table, each using the same pattern, followed by copying the time
         ' format from PreferredUnits(24). An error in any loop skips the rest, including the time
         ' format, but tables already updated keep their changes.
         Try
            ' Pipe Output Units
            For idx = 1 To COMPDATA.OutputData.NumPipeParamsUsed
               ' Display-order entries are numbered from 1 up to the count of parameters in use. A
               ' ParamID of zero or less marks an entry with no parameter behind it and is
               ' skipped.
               Param = COMPDATA.OutputData.DisplayOrderPipe(idx).ParamID
               If Param > 0 Then
                  OutPrm = COMPDATA.PipeOutputParams(Param)
                  ' only change if the OutputParameter is listed in the Units form 
                  If OutPrm.UsesUnits AndAlso AppUnitsForm.LST_Units.AFTListItemDataIsChecked(OutPrm.UnitType) Then
                     ' Only the display units of this entry change; the parameter definition in
                     ' PipeOutputParams stays as it was.
                     COMPDATA.OutputData.DisplayOrderPipe(idx).OutputDisplayUnits = COMPDATA.ParameterData.PreferredUnits(OutPrm.UnitType)
                  End If
                  OutPrm = Nothing
               End If
            Next idx
            ' Junction Output Units
            For idx = 1 To COMPDATA.OutputData.NumJctParamsUsed
               ' Same rule for junction parameters: the display entry is changed only if its unit
               ' type is checked.
               Param = COMPDATA.OutputData.DisplayOrderJct(idx).ParamID
               If Param > 0 Then
                  OutPrm = COMPDATA.JctOutputParams(Param)
                  If OutPrm.UsesUnits AndAlso AppUnitsForm.LST_Units.AFTListItemDataIsChecked(OutPrm.UnitType) Then
                     COMPDATA.OutputData.DisplayOrderJct(idx).OutputDisplayUnits = COMPDATA.ParameterData.PreferredUnits(OutPrm.UnitType)
                  End If
                  OutPrm = Nothing
               End If
            Next idx
            ' Pump Sum Output Units
            For idx = 1 To COMPDATA.OutputData.NumPumpSumParamsUsed
               ' Pump summary parameters follow the same rule.
               Param = COMPDATA.OutputData.DisplayOrderPumpSum(idx).ParamID
               If Param > 0 Then
                  OutPrm = COMPDATA.PumpSumOutputParams(Param)
                  If OutPrm.UsesUnits AndAlso AppUnitsForm.LST_Units.AFTListItemDataIsChecked(OutPrm.UnitType) Then
                     COMPDATA.OutputData.DisplayOrderPumpSum(idx).OutputDisplayUnits = COMPDATA.ParameterData.PreferredUnits(OutPrm.UnitType)
                  End If
                  OutPrm = Nothing
               End If
            Next idx
            ' Valve Sum Output Units
            For idx = 1 To COMPDATA.OutputData.NumValveSumParamsUsed
               ' Valve summary parameters follow the same rule.
               Param = COMPDATA.OutputData.DisplayOrderValveSum(idx).ParamID
               If Param > 0 Then
                  OutPrm = COMPDATA.ValveSumOutputParams(Param)
                  If OutPrm.UsesUnits AndAlso AppUnitsForm.LST_Units.AFTListItemDataIsChecked(OutPrm.UnitType) Then
                     COMPDATA.OutputData.DisplayOrderValveSum(idx).OutputDisplayUnits = COMPDATA.ParameterData.PreferredUnits(OutPrm.UnitType)
                  End If
                  OutPrm = Nothing
               End If
            Next idx
            ' Heat Exchanger Sum Output Units
            For idx = 1 To COMPDATA.OutputData.NumHexSumParamsUsed
               ' Heat exchanger summary parameters follow the same rule.
               Param = COMPDATA.OutputData.DisplayOrderHexSum(idx).ParamID
               If Param > 0 Then
                  OutPrm = COMPDATA.HexSumOutputParams(Param)
                  If OutPrm.UsesUnits AndAlso AppUnitsForm.LST_Units.AFTListItemDataIsChecked(OutPrm.UnitType) Then
                     COMPDATA.OutputData.DisplayOrderHexSum(idx).OutputDisplayUnits = COMPDATA.ParameterData.PreferredUnits(OutPrm.UnitType)
                  End If
                  OutPrm = Nothing
               End If
            Next idx
            ' Tank Sum Output Units
            For idx = 1 To COMPDATA.OutputData.NumTankSumParamsUsed
               ' Tank summary parameters follow the same rule.
               Param = COMPDATA.OutputData.DisplayOrderTankSum(idx).ParamID
               If Param > 0 Then
                  OutPrm = COMPDATA.TankSumOutputParams(Param)
                  If OutPrm.UsesUnits AndAlso AppUnitsForm.LST_Units.AFTListItemDataIsChecked(OutPrm.UnitType) Then
                     COMPDATA.OutputData.DisplayOrderTankSum(idx).OutputDisplayUnits = COMPDATA.ParameterData.PreferredUnits(OutPrm.UnitType)
                  End If
                  OutPrm = Nothing
               End If
            Next idx
            ' Cost Report Units
            For idx = 1 To COMPDATA.OutputData.NumCostReportParamsUsed
               ' The cost report loop uses its own local variable instead of OutPrm but applies
               ' the same check.
               Param = COMPDATA.OutputData.DisplayOrderCostReport(idx).ParamID
               If Param > 0 Then
                  Dim COutputParam1 As COutputParam
                  COutputParam1 = COMPDATA.CostReportOutputParams(Param)
                  If COutputParam1.UsesUnits AndAlso AppUnitsForm.LST_Units.AFTListItemDataIsChecked(COutputParam1.UnitType) Then
                     COMPDATA.OutputData.DisplayOrderCostReport(idx).OutputDisplayUnits = COMPDATA.ParameterData.PreferredUnits(COutputParam1.UnitType)
                  End If
                  COutputParam1 = Nothing
               End If
            Next idx
            ' Time Format
            COMPDATA.OutputData.TimeFormat = COMPDATA.ParameterData.PreferredUnits(24)

         Catch ex As System.Exception
            ' Any exception is absorbed here; the caller only gets False back, not the error.
            success = False
         End Try
      End If

      ' The form is disposed on every path, whether it was cancelled, updated or failed.
      AppUnitsForm.Dispose()
      Return success
   End Function

End Module
