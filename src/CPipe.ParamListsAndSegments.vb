' Keeps the per-pipe lists of CPipe and the length, elevation and area values derived from them:
' the MD parameter list, cost-type amounts, constraint names, error array and length segments.
' Each list is a 1-based array with a separate count field, and every add or remove changes both
' together. When a length segment is added, its length is converted to feet and SetPipeLength
' runs, which re-totals the length and calls CalcPipeVolume, so volume follows length.
' ResetPipeIDandArea copies input geometry into the solver fields before recalculating area, and
' the area routine reads those solver fields. Many routines turn on On Error Resume Next when
' EXE_Mode is set, so in that mode errors are skipped instead of raised.
Option Compare Text

Partial Class CPipe
    'following added 12/31/2008 for use when ARULE=55
 'following are for tracking when pipes and dummy pipes change
    ''' <summary>
    ''' Returns the 1-based position of the first match, or 0 when the parameter is not in the list.
    ''' </summary>
    Public Function MDParamIndex(ByRef Param As Integer) As Integer
        Dim i As Integer

        ' When EXE_Mode is False, errors here reach the caller.
        If EXE_Mode Then On Error Resume Next

        ' Linear scan that stops at the first match, so the result is the lowest position; e.g.
        ' list {1,10,7} with Param 7 gives 3.
        MDParamIndex = 0
        For i = 1 To mvarNumMDParameters
            If mvarMDParameters(i) = Param Then
                MDParamIndex = i
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' Reallocates only one of two parallel array sets, chosen by LocalPipeCostType; any other
    ''' object type leaves every array unchanged.
    ''' </summary>
    Public Sub ResetCostTypeAmounts(ByRef NumCostTypes As Integer, _
        Optional ByRef LocalPipeCostType As COMPDATA.objtypesEnum = COMPDATA.objtypesEnum.objtypePipe)
        Dim i As Integer
    
        If EXE_Mode Then On Error Resume Next

        Select Case LocalPipeCostType
            Case COMPDATA.objtypesEnum.objtypePipe
            ' ReDim without Preserve discards old values; arrays get indices 0 to NumCostTypes,
            ' but the loop fills only 1 to NumCostTypes.
            ReDim mvarCostTypeAmount(NumCostTypes)
            ReDim mvarCostType(NumCostTypes)
            ReDim mvarCostTypeDBDesc(NumCostTypes)
            mvarNumCostTypeAmounts = NumCostTypes
            For i = 1 To NumCostTypes
                mvarCostTypeAmount(i) = GetSpecialOutputFlags(3, False)
                mvarCostTypeDBDesc(i) = ""
            Next i
            
            Case COMPDATA.objtypesEnum.objtypeAddLoss
            ReDim mvarAddLossCostTypeAmount(NumCostTypes)
            ReDim mvarAddLossCostType(NumCostTypes)
            ReDim mvarAddLossCostTypeDBDesc(NumCostTypes)
            mvarNumAddLossCostTypeAmounts = NumCostTypes
            For i = 1 To NumCostTypes
                mvarAddLossCostTypeAmount(i) = GetSpecialOutputFlags(3, False)
                mvarAddLossCostTypeDBDesc(i) = ""
            Next i
        End Select
    End Sub

    ''' <summary>
    ''' With ClearTempOnly it only drops the stored list. Otherwise it rebuilds the live MD list
    ''' from mvarMDStore.
    ''' </summary>
    Public Sub ResetMDToTempSettings(Optional ByRef ClearTempOnly As Boolean = False)
        Dim Dyn1 As CDynArray
        Dim i As Integer

        If EXE_Mode Then On Error Resume Next

        If (ClearTempOnly) Then
            mvarMDStore = Nothing
        Else
            ClearAllMDParams()
            Dyn1 = mvarMDStore
            For i = 1 To Dyn1.NumElements
                ' Passing appNumberCurrent with version 0 stops SetMDParam from applying the old
                ' parameter mapping, and SetMDParam skips stored values that are already in the
                ' list.
                SetMDParam(Dyn1(i), True, appNumbers.appNumberCurrent, 0)
            Next i
            Dyn1 = Nothing
        End If
        
    End Sub

    ''' <summary>
    ''' The solver fields are copied from the input fields first, because the wall, convection and
    ''' area updates below are run after that copy.
    ''' </summary>
    Public Sub ResetPipeIDandArea()
    
        SolverSize = Size
        SolverMaterialType = MaterialType
        mvarSolverIDFeet = mvarIDFeet
        mvarSolverDuctWidthFeet = mvarDuctWidthFeet
        mvarSolverDuctHeightFeet = mvarDuctHeightFeet
        UpdateHTWallThickness(diaChangeEnum.diaInput)
        UpdateConvCoefficients(0)
        CalcPipeArea(diaChangeEnum.diaInput, False)
        RoughnessChange() 'this resets the mvarArea
        ' Must follow RoughnessChange, which the existing comment says resets mvarArea; read
        ' earlier, the solver area would be stale.
        mvarSolverAreaSqFt = mvarArea
    
    End Sub

    Public Sub SetDataOrigin(ByRef SlotNumber As Integer, _
                             ByRef ScenarioName As String)

    Exit Sub

        If EXE_Mode Then On Error Resume Next

        Select Case SlotNumber
            Case 2
            mvarDataOrigin(1) = ScenarioName
            Case 3, 4, 5, 6, 7
            mvarDataOrigin(7) = ScenarioName
            Case 8, 9, 10
            'SpecGrav
            Case 14, 15
            mvarDataOrigin(40) = ScenarioName
            Case 16, 17
            mvarDataOrigin(9) = ScenarioName
            Case 18, 19
            mvarDataOrigin(55) = ScenarioName
            mvarDataOrigin(57) = ScenarioName
            mvarDataOrigin(59) = ScenarioName
            Case 20, 21
            mvarDataOrigin(56) = ScenarioName
            mvarDataOrigin(58) = ScenarioName
            Case 22, 23, 24, 25
            mvarDataOrigin(11) = ScenarioName
            Case 26
            mvarDataOrigin(60) = ScenarioName
            Case 27
            mvarDataOrigin(8) = ScenarioName
            Case 28
            mvarDataOrigin(4) = ScenarioName
            Case 29
            mvarDataOrigin(5) = ScenarioName
            Case 30
            mvarDataOrigin(6) = ScenarioName
            Case 31, 32
            mvarDataOrigin(13) = ScenarioName
            Case 33
            mvarDataOrigin(53) = ScenarioName
            Case 34
            mvarDataOrigin(54) = ScenarioName
            Case 35, 36, 37
            mvarDataOrigin(28) = ScenarioName
            Case 38, 39
            mvarDataOrigin(14) = ScenarioName
            Case 40, 41
            mvarDataOrigin(15) = ScenarioName
            Case 42, 43
            mvarDataOrigin(16) = ScenarioName
            Case 44, 45
            mvarDataOrigin(17) = ScenarioName
            Case 46, 47
            mvarDataOrigin(18) = ScenarioName
            Case 48, 49
            mvarDataOrigin(19) = ScenarioName
            Case 50 'C
            mvarDataOrigin(3) = ScenarioName
            Case 66
            mvarDataOrigin(25) = ScenarioName
            Case 67, 68
            mvarDataOrigin(21) = ScenarioName
            Case 69 'ESS
            mvarDataOrigin(22) = ScenarioName
            Case 70, 71
            mvarDataOrigin(26) = ScenarioName
            Case 72
            mvarDataOrigin(24) = ScenarioName
            Case 73, 74
            mvarDataOrigin(52) = ScenarioName
            Case 75, 76
            mvarDataOrigin(98) = ScenarioName
            Case 77 'HD
            mvarDataOrigin(51) = ScenarioName
            Case 84
            mvarDataOrigin(30) = ScenarioName
            Case 85
            mvarDataOrigin(31) = ScenarioName
            Case 86
            mvarDataOrigin(33) = ScenarioName
            Case 87, 88
            mvarDataOrigin(32) = ScenarioName
            Case 89, 100, 101
            mvarDataOrigin(69) = ScenarioName
            Case 90
            mvarDataOrigin(71) = ScenarioName
            Case 91
            mvarDataOrigin(72) = ScenarioName
            Case 92
            mvarDataOrigin(73) = ScenarioName
            Case 93, 94
            mvarDataOrigin(70) = ScenarioName
            Case 102
            mvarDataOrigin(104) = ScenarioName
            Case 104
            mvarDataOrigin(12) = ScenarioName
        End Select
        
    End Sub

    ''' <summary>
    ''' Adds Param when Selected and absent, removes it when not Selected and present, and in every
    ''' other case does nothing, so the list never holds duplicates.
    ''' </summary>
    Public Sub SetMDParam(ByRef Param As Integer, _
                          ByRef Selected As Boolean, _
                          Optional ByRef OrigFileAppNum As appNumbers = appNumbers.appNumberCurrent, _
                          Optional ByRef OrigFileVer As Single = 0#)
    Dim Index As Integer
    Dim i As Integer
    

        If EXE_Mode Then On Error Resume Next

        ' Only Impulse files with versions above 0.5 and up to 4 are remapped. Param is ByRef, so
        ' the caller's variable also receives the new number.
        If OrigFileAppNum = appNumbers.appNumberImpulse And OrigFileVer > 0.5 And OrigFileVer <= 4# Then
            'adjust old I4 params to the new parameter numbers
            Param = ConvertI4MDParam(Param)
        End If
        Index = MDParamIndex(Param)
            
        If Selected And Index = 0 Then
 
            mvarNumMDParameters = mvarNumMDParameters + 1
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
            mvarMDParameters(mvarNumMDParameters) = Param
                    
        ElseIf Not (Selected) And Index > 0 Then
            ' Removal shifts later entries down one slot to keep order; e.g. {1,10,7,9} removing
            ' 10 (index 2) gives {1,7,9} with count 3.
            For i = Index + 1 To mvarNumMDParameters
                mvarMDParameters(i - 1) = mvarMDParameters(i)
            Next i
            mvarNumMDParameters = mvarNumMDParameters - 1
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
        End If

    End Sub

    ''' <summary>
    ''' Maps 21 and 30 through 37 to the same number plus 100, 100 to 104 and 101 to 105; any other
    ''' value is returned unchanged.
    ''' </summary>
    Private Function ConvertI4MDParam(ByVal OldI4Param As Integer) As Integer
        Select Case OldI4Param
            Case 21
            ConvertI4MDParam = 121
            Case 30
            ConvertI4MDParam = 130
            Case 31
            ConvertI4MDParam = 131
            Case 32
            ConvertI4MDParam = 132
            Case 33
            ConvertI4MDParam = 133
            Case 34
            ConvertI4MDParam = 134
            Case 35
            ConvertI4MDParam = 135
            Case 36
            ConvertI4MDParam = 136
            Case 37
            ConvertI4MDParam = 137
            Case 100
            ConvertI4MDParam = 104
            Case 101
            ConvertI4MDParam = 105
            Case Else
            ConvertI4MDParam = OldI4Param
        End Select
    End Function

    ''' <summary>
    ''' Replaces the whole list with a fixed set of thirteen parameter numbers, in this order.
    ''' </summary>
    Public Sub SetMDDefaults()

       If EXE_Mode Then On Error Resume Next
            
            mvarNumMDParameters = 13
            ReDim mvarMDParameters(mvarNumMDParameters)
            mvarMDParameters(1) = 1
            mvarMDParameters(2) = 10
            mvarMDParameters(3) = 7
            mvarMDParameters(4) = 9
            mvarMDParameters(5) = 11
            mvarMDParameters(6) = 13
            mvarMDParameters(7) = 28
            mvarMDParameters(8) = 40
            mvarMDParameters(9) = 8
            mvarMDParameters(10) = 4
            mvarMDParameters(11) = 5
            mvarMDParameters(12) = 6
            mvarMDParameters(13) = 3

    End Sub

    Public Sub TransientUpdate()

    End Sub

    ''' <summary>
    ''' Overwrites this pipe's MD list with a copy of the list held by GeneralPipeDataObj, read
    ''' through its NumMDParams and MDParam members.
    ''' </summary>
    Public Sub TransferMDSettings()
    Dim i As Integer
    Dim p As CPipe
    
        If EXE_Mode Then On Error Resume Next

        p = GeneralPipeDataObj
        mvarNumMDParameters = p.NumMDParams
        ReDim mvarMDParameters(mvarNumMDParameters)
        For i = 1 To mvarNumMDParameters
            mvarMDParameters(i) = p.MDParam(i)
        Next i
        p = Nothing
    End Sub

    ''' <summary>
    ''' Appends one segment, growing all four parallel arrays by one with Preserve so earlier
    ''' segments keep their values.
    ''' </summary>
    Public Sub AddLengthSegment(ByRef SegLen As Single, _
                                Optional ByRef EndElev As Single = 0!)

        If EXE_Mode Then On Error Resume Next

        mvarNumLengthSegments = mvarNumLengthSegments + 1

        ReDim Preserve mvarLengthSegmentLength(mvarNumLengthSegments)
        ReDim Preserve mvarLengthSegmentEndElev(mvarNumLengthSegments)
        ReDim Preserve mvarLengthSegmentLengthFeet(mvarNumLengthSegments)
        ReDim Preserve mvarLengthSegmentEndElevFeet(mvarNumLengthSegments)
        
        mvarLengthSegmentLength(mvarNumLengthSegments) = SegLen
        mvarLengthSegmentEndElev(mvarNumLengthSegments) = EndElev
           
        ' If length units are not set, the feet entry stays at zero and the total length and
        ' volume are not recalculated.
        If UnitsExist(mvarLengthUnits) Then
            mvarLengthSegmentLengthFeet(mvarNumLengthSegments) = Convert_To_Feet(mvarLengthUnits) * _
                                                     mvarLengthSegmentLength(mvarNumLengthSegments)
            SetPipeLength()
        End If
        ' Elevations are converted separately, so length units and elevation units may differ.
        If UnitsExist(mvarElevationUnits) Then
            mvarLengthSegmentEndElevFeet(mvarNumLengthSegments) = Convert_To_Feet(mvarElevationUnits) * _
                                                     mvarLengthSegmentEndElev(mvarNumLengthSegments)
        End If

    End Sub

    ''' <summary>
    ''' With the count at zero, loops from 1 to the count do not run, so the erased arrays are not
    ''' indexed by this class's segment loops.
    ''' </summary>
    Public Sub ClearAllLengthSegments()

        If EXE_Mode Then On Error Resume Next

        Erase mvarLengthSegmentLength
        Erase mvarLengthSegmentEndElev
        Erase mvarLengthSegmentLengthFeet
        Erase mvarLengthSegmentEndElevFeet
        mvarNumLengthSegments = 0

    End Sub

    ''' <summary>
    ''' Resets the count to zero and keeps a two-element array (indices 0 and 1).
    ''' </summary>
    Public Function ClearErrorArray()

        mvarNumErrorArray = 0
        ReDim mvarErrorArray(1)

    End Function

    Public Sub RenameConstraint(ByRef Index As Integer, ByRef NewName As String)

        ' Out-of-range indices, including zero, are ignored without raising an error.
        If Index > 0 And Index <= mvarNumConstraints Then
            mvarConstraintName(Index) = NewName
        End If

    End Sub

    Private Sub ResetIDData()
    Dim TempLoad As Boolean

        If EXE_Mode Then On Error Resume Next

        ' LoadFlag is forced True only for the IDChange call, then the previous value is restored,
        ' so a caller already loading stays loading.
        TempLoad = LoadFlag
        LoadFlag = True
        IDChange()
        LoadFlag = TempLoad
        
    End Sub

    Private Sub SetPipeElevs()
    Dim LoopIndex As Integer

        If EXE_Mode Then On Error Resume Next

        ' Recomputes every feet value from the stored user-unit values, so it gives correct
        ' results after the elevation units change.
        If UnitsExist(mvarElevationUnits) Then
            mvarBeginElevationFeet = Convert_To_Feet(mvarElevationUnits) * mvarBeginElevation
            For LoopIndex = 1 To mvarNumLengthSegments
                'recalculate end elevations in ft in case units changed
                mvarLengthSegmentEndElevFeet(LoopIndex) = Convert_To_Feet(mvarElevationUnits) * mvarLengthSegmentEndElev(LoopIndex)
            Next LoopIndex
        End If

    End Sub

    Private Sub SetPipeLength()
    Dim i As Integer

        If EXE_Mode Then On Error Resume Next

        ' Sums the lengths in user units and converts once; with a factor of 0.5, segments of 10
        ' and 20 give 15 ft.
        If UnitsExist(mvarLengthUnits) Then
            mvarLengthTotalFeet = 0
            For i = 1 To mvarNumLengthSegments
                mvarLengthTotalFeet = mvarLengthTotalFeet + mvarLengthSegmentLength(i)
            Next i
            mvarLengthTotalFeet = Convert_To_Feet(mvarLengthUnits) * mvarLengthTotalFeet
            ' Volume is refreshed whenever the total length changes.
            CalcPipeVolume(False)
        End If
    
    End Sub


    ''' <summary>
    ''' Volume uses the solver area after reduction for internal insulation, times the total length
    ''' in feet.
    ''' </summary>
    Private Sub CalcPipeVolume(Optional ByRef ForceUpdate As Boolean = False)
        Volume = Area(diaChangeEnum.diaSolverReduced) * LengthTotalFeet
       
    End Sub
    
    Public Sub UpdateRangeSetForLinkedPipes()

    End Sub

    Public Sub UpdateOptimizedParams()
    End Sub

    Public Sub AddConstraint(ByRef Name As String)

        If EXE_Mode Then On Error Resume Next
    
        ' Empty names are ignored; the stored name is trimmed.
        If Len(Name) = 0 Then Exit Sub
        mvarNumConstraints = mvarNumConstraints + 1
        ReDim Preserve mvarConstraintName(mvarNumConstraints)
        mvarConstraintName(mvarNumConstraints) = Trim(Name)

    End Sub

    Public Sub DeleteConstraint(ByRef Index As Integer)

        If EXE_Mode Then On Error Resume Next

        ' Deletes by moving the last name into the freed slot, so order is not kept; e.g. {A,B,C}
        ' deleting 1 gives {C,B}.
        mvarConstraintName(Index) = mvarConstraintName(mvarNumConstraints)
        mvarNumConstraints = mvarNumConstraints - 1
        If mvarNumConstraints > 0 Then
            ReDim Preserve mvarConstraintName(mvarNumConstraints)
        Else
            ' When no constraints remain, a two-element array is kept in place of an empty one.
            ReDim mvarConstraintName(1)
        End If

    End Sub

    Public Sub ClearConstraints()
        mvarNumConstraints = 0
        ReDim mvarConstraintName(1)
    End Sub

    ''' <summary>
    ''' Returns the flow area after internal insulation for the chosen geometry. ErrorFlag is ByRef
    ''' and is only ever set True here, so callers must reset it themselves.
    ''' </summary>
    Private Function ReducedAreaForInternalInsulation(Optional ByRef diaChangeType As diaChangeEnum = diaChangeEnum.diaSolver, _
                                                     Optional ByRef ErrorFlag As Boolean = False) As Single
    Dim Thick As Single
    Dim Area As Single, ID As Single
    Dim Index As Integer, InchesDiameter As Single
    Dim HalfDuct As Single
    

        If EXE_Mode Then On Error Resume Next

        ' Input types start from the input area and diameter, solver types from the solver ones;
        ' any other type leaves both at zero.
        Select Case diaChangeType
        Case diaChangeEnum.diaInput, diaChangeEnum.diaInputReduced
            Area = mvarArea
            ID = mvarIDFeet

        Case diaChangeEnum.diaSolver, diaChangeEnum.diaSolverReduced
            Area = mvarSolverAreaSqFt
            ID = mvarSolverIDFeet


        End Select
        Select Case mvarGeometry
        Case 0, 3
            ' If any of resistance slots 3 to 5 is internal and applied, the area is recomputed as
            ' pi/4 times the square of the reduced hydraulic diameter.
            For Index = 3 To 5
                With mvarHTResistance(Index)
                    If .InternalResistanceFlag = -1 And .Applied <> 0 Then
                        Area = 0.785398175 * ReducedHydraulicDiameterForInternalInsulation(diaChangeType, False) ^ 2
                    End If

                End With
            Next Index
            
            ' A nonpositive area is floored at 1E-05 sq ft and flagged, so later divisions by area
            ' do not meet zero.
            If Area <= 0 Then
                Area = 1.0E-05
                ErrorFlag = True
            End If

        ' Annulus area: outer dimension less twice the insulation thickness, minus the inner
        ' dimension; e.g. outer 1 ft, insulation 0.1 ft, inner 0.5 ft gives 0.785398175 * (0.64 -
        ' 0.25), about 0.306 sq ft.
        Case 1

            ' If either unit is missing, the starting area selected above is returned unchanged.
            If UnitsExist(mvarNonCylinderDimension1Units) And _
                    UnitsExist(mvarNonCylinderDimension2Units) Then
                Thick = Convert_To_Feet(mvarNonCylinderDimension1Units) * _
                            mvarNonCylinderDimension1
                Thick = Thick - 2 * InternalInsulationTotalThicknessFt()
                ID = Convert_To_Feet(mvarNonCylinderDimension2Units) * _
                            mvarNonCylinderDimension2
                Area = CSng(0.785398175 * (Thick ^ 2 - ID ^ 2))
                If Area <= 0 Then
                    Area = 1.0E-05
                    ErrorFlag = True
                End If
            End If

        ' This geometry returns the starting area unchanged.
        Case 2

        Case 4
            
            ' The duct case always uses the solver width and height, whatever diaChangeType is.
            ' HalfDuct and InchesDiameter hold the reduced width and height as they are named.
            HalfDuct = ReducedDuctDimensionForInternalInsulation(mvarSolverDuctWidthFeet, False)
            InchesDiameter = ReducedDuctDimensionForInternalInsulation(mvarSolverDuctHeightFeet, False)
            Area = HalfDuct * InchesDiameter
            If Area <= 0 Then
                Area = 0.00001
                ErrorFlag = True
            End If
         
        End Select

        ReducedAreaForInternalInsulation = Area

    End Function
    
    Public Function LengthCumulative(ByVal Index As Integer) As Single
    Dim SegCount As Integer
    Dim TotLen As Single
        
        If EXE_Mode Then On Error Resume Next

        TotLen = 0
        ' An index at or past the last segment returns the stored total length, not a sum of the
        ' feet entries.
        If Index >= mvarNumLengthSegments Then
            Index = mvarNumLengthSegments
            TotLen = LengthTotalFeet
        Else
            ' Sums the feet lengths of the first Index segments; e.g. 100, 50 and 25 ft with Index
            ' 2 gives 150. Index 0 or less gives 0.
            For SegCount = 1 To Index
                TotLen = TotLen + mvarLengthSegmentLengthFeet(SegCount)
            Next SegCount
        End If
        LengthCumulative = TotLen
        
    End Function

    Private Function ImpedanceUserUnits() As String

        ' Builds the unit label from preferred unit slots 12 and 5, joined by a slash.
        ImpedanceUserUnits = ParameterData.PreferredUnits(12) & "/" & ParameterData.PreferredUnits(5)

    End Function

    Private Function ImpedanceUserValue() As Single

    Dim ImpConvFactor As Single, MassConvFactor As Single

    ' For a B of zero or less the function returns its default of 0.
    If B <= 0 Then Exit Function
        ' Converts B into the preferred pressure units, then divides by the mass-flow conversion
        ' so the value matches the label from ImpedanceUserUnits.
        ImpConvFactor = ConvertPressure(1, "", ParameterData.PreferredUnits(12), -1)
        MassConvFactor = Convert_from_lbm_s(ParameterData.PreferredUnits(5))
        ImpedanceUserValue = B * ImpConvFactor / MassConvFactor

    End Function

    Public Function IntermedElevFt(ByRef LocationFt As Single) As Single
    Dim cumlen As Single, prevclen As Single
    Dim relendFt As Single, prevelendFt As Single
    Dim Index As Integer

        ' Locations outside the pipe are clamped to the begin or end elevation.
        If LocationFt <= 0 Then
            IntermedElevFt = Me.PipeElevationFeet(1)
        ElseIf LocationFt >= Me.LengthTotalFeet Then
            IntermedElevFt = Me.PipeElevationFeet(2)
        Else
            cumlen = 0
            prevclen = 0
            ' Finds the first segment whose cumulative end is past the location; e.g. segments 100
            ' and 100 ft, begin elevation 0, end elevations 10 and 30, location 150 passes lengths
            ' 100 and 200 and elevations 10 and 30 to Interpolate_Y.
            For Index = 1 To mvarNumLengthSegments
                cumlen = cumlen + mvarLengthSegmentLengthFeet(Index)
                If LocationFt < cumlen Then
                    ' The first segment has no earlier end, so the pipe's begin elevation is used
                    ' in its place.
                    If Index = 1 Then
                        prevelendFt = Me.PipeElevationFeet(1)
                    Else
                        prevelendFt = mvarLengthSegmentEndElevFeet(Index - 1)
                    End If
                    relendFt = mvarLengthSegmentEndElevFeet(Index)
                    IntermedElevFt = Interpolate_Y(LocationFt, prevclen, _
                                         cumlen, prevelendFt, relendFt)
                    Exit For
                End If
                prevclen = cumlen
            Next Index
        End If

    End Function

    Public Function SpecialSymbolsExist() As Boolean


        ' Pipes with PipeIndex 0 or below never show symbols. Goal and variable markers count only
        ' when gscAccess is set to use.
        SpecialSymbolsExist = False
        If PipeIndex > 0 Then
            If SpecialCondition > 0 Then
                SpecialSymbolsExist = True
            ElseIf IsGSCGoal And FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
                SpecialSymbolsExist = True
            ElseIf IsGSCVariable And FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
                SpecialSymbolsExist = True
            End If
        End If
    End Function
End Class
