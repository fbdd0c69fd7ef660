' Computes pump power and the best efficiency point for a pump junction's selected configuration,
' and saves, restores, clears or copies its MD parameter list. CalcPower and UpdateBEP look up
' mvarPumpConfig by a 1-based configuration number and do nothing when it falls outside
' 1..mvarNumConfigs. Both rely on CalcEfficiency and CalcHeadRise for efficiency and head at a
' given flow, and on COMPDATA.RawDataManager for tabulated data. UpdateBEP leaves its result in
' mvarBEP_Flow, mvarBEP_DH and mvarMaxEfficiency. The MD routines share mvarMDParameters,
' mvarNumMDParameters and the mvarMDStore snapshot, which MakeTempJctTypeMDSettings fills and
' ResetJctTypeMDToTempSettings restores from.
Partial Class CJctPump
	
    ''' <summary>
    ''' Returns 0 when the configuration number is out of range, when the flow or fit type is not
    ''' handled, or when the result is negative. Flowrate is ByRef, so a negative value is also set
    ''' to 0 in the caller's variable.
    ''' </summary>
    Public Function CalcPower(ByRef LocalConfig As Integer, ByRef Flowrate As Double, Optional ByRef Density As Single = -1) As Double

        Dim MassFlow, LocalDensity, Efficiency, DH As Single
        Dim RawFlowrate As Single
        Dim Power As Double
        Dim LocalPowerType As Integer
        Dim I As Integer
        Dim J As Integer
        Efficiency = 0
        Power = 0

        If Flowrate < 0 Then Flowrate = 0
        ' A negative Density, including the omitted default of -1, falls back to 62.375.
        If Density < 0 Then LocalDensity = 62.375 Else LocalDensity = Density

        If LocalConfig > 0 And LocalConfig <= mvarNumConfigs Then
            With mvarPumpConfig(LocalConfig)
                ' Without efficiency data the efficiency is fixed at 100 and the power type is
                ' forced to 0, so the head-and-flow formula is used whatever PowerType says.
                If Not .EfficiencyDataExists Then
                    Efficiency = 100 'no efficiency data; set it to 100%
                    LocalPowerType = 0
                Else
                    LocalPowerType = PowerType
                End If

                Select Case LocalPowerType

                    Case 0 'proper behavior is the same as "no power trap"
                        ' Efficiency is still 0 here only when efficiency data exists, so the
                        ' preset 100 is kept.
                        If Efficiency = 0 Then Efficiency = CalcEfficiency(LocalConfig, Flowrate, LocalDensity, False, False, True)

                        'convert flowrate & density to mass flow rate, lbm/s
                        Select Case FlowType
                            ' Volumetric flow is converted to CFS and multiplied by density, while
                            ' mass flow is converted straight to lbm/s. Any other FlowType leaves
                            ' MassFlow at 0, which gives zero power.
                            Case 0
                                MassFlow = Flowrate * UNITS.Convert_To_CFS(FlowUnits) * LocalDensity
                            Case 1
                                MassFlow = Flowrate * UNITS.Convert_To_lbm_s(FlowUnits)
                        End Select

                        DH = CalcHeadRise(LocalConfig, Flowrate, LocalDensity, 1)
                        If PressureType = 0 Then DH = DH * UNITS.Convert_To_Feet(PressureUnits)

                        ' For example, DH 100, MassFlow 2 and efficiency 100 give 100 * 2 / 100 =
                        ' 2.
                        If Efficiency <> 0 Then Power = DH * MassFlow / Efficiency

                    Case 1
                        Select Case .EffCurveFitType
                            Case 1
                                ' Power is a polynomial in flow built from the efficiency fit
                                ' constants. With constants 1 and 2 and a flow of 3, Power = 1 + 2
                                ' * 3 = 7.
                                For I = 0 To .NumEffCurveFitConsts - 1
                                    Power = Power + .EffCurveFitConstant(I) * Flowrate ^ I
                                Next I

                            Case 2
                                RawFlowrate = Flowrate
                                'find the raw data using the rawdatafilename key property
                                J = COMPDATA.RawDataManager.GetDataSetIndex(.RawDataFileName)

                                ' The raw set is used only when it is found and has at least two
                                ' points; otherwise power stays 0.
                                If J > 0 Then
                                    'get the interpolated power, data coord #3
                                    'UPGRADE_WARNING: Couldn't resolve default property of object COMPDATA.RawDataManager().NumDataPoints. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    If COMPDATA.RawDataManager.Item(J).NumDataPoints > 1 Then
                                        'UPGRADE_WARNING: Couldn't resolve default property of object COMPDATA.RawDataManager(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                        Power = COMPDATA.RawDataManager(J).GetInterpolatedValue(RawFlowrate, 3, True, False, 0)
                                    End If
                                End If

                            Case Else 'should never get here

                        End Select

                End Select
            End With
        End If

        ' Clamping stops a fit that dips below zero from returning negative power.
        If Power < 0 Then Power = 0
        CalcPower = Power

    End Function

    ''' <summary>
    ''' The efficiency found is also handed back through the ByRef MaxEfficiency. MaxFlow is ByVal,
    ''' so changes to it stay local; a value of 0 means the upper search limit is worked out here.
    ''' </summary>
    Public Sub UpdateBEP(ByRef LocalConfig As Integer, Optional ByVal MaxFlow As Double = 0, Optional ByRef Density As Single = -1, Optional ByRef MaxEfficiency As Single = 0)

        Dim I As Double
        Dim Efficiency As Single
        Dim ALocalDensity As Single
        Dim Increment As Single
        Dim X As Integer
        Dim Y As Integer
        Dim Parm() As Single

        ' Zeroing first means an out-of-range configuration or a skipped branch leaves the BEP at
        ' zero.
        mvarBEP_Flow = 0.0#
        mvarBEP_DH = 0.0#
        mvarMaxEfficiency = 0.0#

        'if no density defined, use default density
        If Density < 0 Then
            ALocalDensity = GetCurveRefDensity()
        Else
            'use density if defined, say 1000 kg/m3
            ALocalDensity = Density
        End If

        If LocalConfig > 0 And LocalConfig <= mvarNumConfigs Then
            With mvarPumpConfig(LocalConfig)
                ' A user-entered BEP with units takes priority, and only efficiency and head are
                ' computed at that flow.
                If CommonStrings.UnitsExist(.BEPUserUnits) Then
                    mvarBEP_Flow = .BEPUser
                    MaxEfficiency = CalcEfficiency(LocalConfig, mvarBEP_Flow, ALocalDensity, False, False, True)
                    mvarMaxEfficiency = MaxEfficiency
                    mvarBEP_DH = CalcHeadRise(LocalConfig, mvarBEP_Flow, ALocalDensity, 1)
                Else
                    If .EfficiencyDataExists Then
                        ' Nothing is computed when PowerType is 1 and LoadFlag is set, so the
                        ' zeroed results stay.
                        If Not (PowerType = 1 And LoadFlag = True) Then
                            ' With PowerType 0 and tabulated data, the BEP flow is the independent
                            ' value where coordinate 3 peaks, and no scan is run.
                            If PowerType = 0 And .EffCurveFitType = 2 Then
                                'find the raw data using the rawdatafilename key property
                                X = COMPDATA.RawDataManager.GetDataSetIndex(.RawDataFileName)
                                'UPGRADE_WARNING: Couldn't resolve default property of object COMPDATA.RawDataManager().NumDataPoints. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                If X > 0 Then
                                    If COMPDATA.RawDataManager.Item(X).NumDataPoints > 1 Then
                                        mvarBEP_Flow = COMPDATA.RawDataManager.Item(X).GetIndependentAtMaxValue(3)
                                        .BEPCalc = mvarBEP_Flow
                                        MaxEfficiency = CalcEfficiency(LocalConfig, mvarBEP_Flow, ALocalDensity, False, False, True)
                                        mvarMaxEfficiency = MaxEfficiency
                                        mvarBEP_DH = CalcHeadRise(LocalConfig, mvarBEP_Flow, ALocalDensity, 1)
                                    End If
                                End If
                            Else
                                'find out max flow. if max flow is zero (both for fit and no-fit cases) find flow
                                'in cm to solve for head
                                If .EffCurveFitType = 1 Then
                                    ' Parm is copied from the head curve constants
                                    ' (CurveFitConstant), so FindPumpCurveZero gets the flow where
                                    ' head reaches zero. If no positive zero is found, MaxGraphX
                                    ' is used, or 50 when MaxGraphX is not positive.
                                    ReDim Parm(.NumCurveFitConsts)
                                    For Y = 0 To .NumCurveFitConsts - 1
                                        Parm(Y) = .CurveFitConstant(Y)
                                    Next Y
                                    If MaxFlow = 0 Then
                                        MaxFlow = FindPumpCurveZero(Parm, .NumCurveFitConsts)
                                        If MaxFlow <= 0.0# Then If .MaxGraphX > 0 Then MaxFlow = .MaxGraphX Else MaxFlow = 50.0#
                                    End If
                                Else
                                    'find the raw data using the rawdatafilename key property
                                    X = COMPDATA.RawDataManager.GetDataSetIndex(.RawDataFileName)
                                    If X > 0 Then
                                        With COMPDATA.RawDataManager.Item(X)
                                            If .NumDataPoints > 1 Then
                                                ' For raw data the search limit is the last
                                                ' tabulated X value.
                                                MaxFlow = .XValue(.NumDataPoints)
                                            End If
                                        End With
                                    End If
                                End If

                                ' A positive RunoutFlow caps the search range.
                                If .RunoutFlow > 0 Then If MaxFlow > .RunoutFlow Then MaxFlow = .RunoutFlow
                                ' The scan always takes 10,000 steps, whatever the range. For
                                ' example, MaxFlow 50 gives an Increment of 0.005 and samples 0,
                                ' 0.005, ... 50.
                                Increment = 0.0001 * MaxFlow

                                MaxEfficiency = 0
                                If MaxFlow > 0.0# Then
                                    For I = 0 To MaxFlow Step Increment
                                        Efficiency = CalcEfficiency(LocalConfig, I, ALocalDensity, False, False, True)
                                        ' The strict comparison keeps the lowest flow when samples
                                        ' tie at the peak. If no efficiency is above 0, the BEP
                                        ' flow stays 0 and head is taken at zero flow.
                                        If Efficiency > MaxEfficiency Then
                                            MaxEfficiency = Efficiency
                                            mvarBEP_Flow = I
                                        End If
                                    Next I
                                End If

                                ' The found flow is also written back to the configuration's
                                ' BEPCalc.
                                .BEPCalc = mvarBEP_Flow
                                mvarMaxEfficiency = MaxEfficiency
                                mvarBEP_DH = CalcHeadRise(LocalConfig, mvarBEP_Flow, ALocalDensity, 1)
                            End If
                        End If 'if not ((powertype = pwrtype_effmap) and (loadflag = true)))
                    End If
                End If
            End With
        End If
    End Sub

    Public Sub ResetJctTypeMDToTempSettings(Optional ByRef ClearTempOnly As Boolean = False)
        Dim I As Integer

        ' In EXE_Mode an error does not stop the routine; execution continues with the next
        ' statement.
        If EXE_Mode Then On Error Resume Next

        'just delete the MDParameter Temp Store
        If ClearTempOnly = True Then
            ' Only the snapshot is dropped here; the live parameter list is left untouched.
            mvarMDStore = Nothing
            Exit Sub
        End If

        'clear all the MD parameters
        Call ClearAllJctTypeMDParams()

        ' Each saved element is re-applied to the emptied list in stored order.
        With mvarMDStore
            For I = 1 To .NumElements
                'UPGRADE_WARNING: Couldn't resolve default property of object mvarMDStore.Item(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                SetJctTypeMDParam(.Item(I), True)
            Next I
        End With 'mvarMDStore

    End Sub

    Public Sub MakeTempJctTypeMDSettings()
        Dim I As Integer

        If EXE_Mode Then On Error Resume Next

        'init the store
        mvarMDStore = Nothing
        ' A fresh store replaces any earlier snapshot, so only the latest parameters are kept.
        mvarMDStore = New CDynArray

        ' Parameters are 1-based, so slot 0 of mvarMDParameters is never copied.
        For I = 1 To mvarNumMDParameters
            mvarMDStore.AddElement(mvarMDParameters(I), -1)
        Next I

    End Sub

    Public Sub ClearAllJctTypeMDParams()

        If EXE_Mode Then On Error Resume Next

        '10/21/08 do not reserve any space
        mvarNumMDParameters = 0
        ' ReDim without Preserve discards all earlier entries.
        ReDim mvarMDParameters(1)

    End Sub

    Public Sub TransferMDSettings()
        Dim I As Integer
        Dim P As CJctPump

        If EXE_Mode Then On Error Resume Next

        ' The list is copied from the shared pump object, replacing this instance's current list.
        P = AllJctTypeObj.JPump

        mvarNumMDParameters = P.NumMDParams
        ' The array is sized to the count and filled from 1, which keeps the source's 1-based
        ' layout.
        ReDim mvarMDParameters(mvarNumMDParameters)
        For I = 1 To mvarNumMDParameters
            mvarMDParameters(I) = P.MDParam(I)
        Next I

    End Sub

End Class
