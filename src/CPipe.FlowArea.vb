' Option Compare Text makes every string comparison in this file case-insensitive. The code does
' three jobs for a pipe. It reports which property definitions are still undefined in a list box.
' It builds, lists and clears the pipe's mutually dependent parameters. It recomputes flow area,
' hydraulic diameter, insulation-reduced values and wall mass for each geometry. CalcPipeArea is
' the centre of the file: it reads either the input fields or the solver fields, works out new
' values, and writes them back. In input mode it also copies the results into the solver fields.
' When the area or diameter moved, it tells both connected junctions, then refreshes friction,
' insulation, added losses and volume.
Option Compare Text

Partial Class CPipe
    'local variable(s) to hold property value(s)

    Public Sub ShowSpecWindowStatus(ByRef LocalListBox As AFTListBox)

        '**********************************************************************
        'Purpose: Compose and display specification input window status strings
        'Tested : 7/22/97 - any combination of menu tags should suffice
        '**********************************************************************

        Dim i As Integer
        Dim j As Integer
        Dim NumItems As Integer
        Dim DefString As String
        ' Index 0 holds the title and indices 1 to 100 hold one undefined item each.
        Dim Status(100) As String

        ' In EXE_Mode a runtime error skips to the next statement instead of stopping the list
        ' build.
        If EXE_Mode Then On Error Resume Next

        ' IsPipeDefined is called first, and its result lands in j, which the display loop later
        ' reuses as its counter.
        j = IsPipeDefined(False)
        i = 0
        NumItems = 0
        ' GetPropertyDefinedString is called with i starting at 0, so each call finds the next
        ' item with status 0 after position i and returns its position in i. When i comes back as
        ' 0 there are no more, and the loop ends. Example: if items 2 and 5 are undefined, i goes
        ' 0, 2, 5, 0 and NumItems reaches 2.
        Do
            GetPropertyDefinedString(i, 0, True, DefString)
            If i > 0 Then
                NumItems = NumItems + 1
                Status(NumItems) = DefString
            End If
        Loop While i > 0 'Until there are no more undefined items
        If NumItems > 0 Then
            Status(0) = "(Undefined Items)"
        Else
            Status(0) = "All Items Defined"
        End If

        With LocalListBox
            .BindStart()
            ' When nothing is undefined, only the "All Items Defined" title is shown. Otherwise
            ' only the numbered items are listed, without the title.
            If NumItems = 0 Then
                .AFTListAdd("   " & Trim(Status(0)), -1) 'First item is a title
            Else
                For j = 1 To NumItems
                    ' Format with " #0" puts a leading space before the count, so item 3 shows as
                    ' " 3)   " followed by its trimmed text.
                    .AFTListAdd(Format(j, " #0") & ")   " & Trim(Status(j)), -1)
                Next j
            End If
            .BindEnd()
        End With

    End Sub

    ''' <summary>
    ''' Works in two modes, chosen by the sign of PrevLineNumber. A negative value means counting
    ''' mode: every definition whose status matches is counted, and the count comes back in
    ''' PrevLineNumber. A value of zero or more means iterator mode: the next match after that
    ''' position comes back, and PrevLineNumber is set to its position, or to 0 once none remain.
    ''' ReturnStatus 2 matches every status.
    ''' </summary>
    Public Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, ByRef ReturnStatus As Integer, ByRef DefinitionOnly As Boolean, ByRef DefinedString As String)

        '******************************************************************************
        'Purpose: Returns the string of defined and active properties.
        'Inputs : PrevLineNumber - previous definition line number in DB
        '       : ReturnStatus - determines if defined or undefined string is returned
        '       : DefinitionOnly - determines if the status will be appended to DefinedString
        'Outputs: DefinedString - the defined or undefined definition string
        '       : returns with PrevLineNumber=0 when no more defintions exist
        'Calls  : none
        'Tested : 11/18/97 (combination of defined and undefined items)
        '******************************************************************************

        If EXE_Mode Then On Error Resume Next

        Dim i As Integer
        Dim Idx As Integer
        Dim StartIndex As Integer 'First defined string

        'Set up for traversing the string array
        If PrevLineNumber < 0 Then
            ' In counting mode the scan always covers the whole array.
            StartIndex = 1
        Else
            ' In iterator mode the scan resumes just after the last position returned. If that
            ' position was the last definition, the loop body never runs.
            StartIndex = PrevLineNumber + 1
        End If

        Idx = 0
        For i = StartIndex To mvarNumPropDefs
            ' A definition is a match if its status equals ReturnStatus, or if ReturnStatus is 2,
            ' which matches all.
            If mvarPropDefStatus(i) = ReturnStatus Or ReturnStatus = 2 Then
                ' In counting mode a match only adds to Idx and the scan continues.
                If PrevLineNumber < 0 Then
                    Idx = Idx + 1
                Else
                    ' If DefinitionOnly is False, the text gets " = Undefined" when its status is
                    ' 0 and " = Defined" for any other status.
                    If DefinitionOnly Then
                        DefinedString = mvarPropDefString(i)
                    Else
                        If mvarPropDefStatus(i) = 0 Then
                            DefinedString = mvarPropDefString(i) & " = Undefined"
                        Else
                            DefinedString = mvarPropDefString(i) & " = Defined"
                        End If
                    End If
                    PrevLineNumber = i 'Save the string array location for the next call
                    Exit Sub
                End If
            Else
                ' If the last definition does not match, the iterator is marked as finished with 0
                ' and an empty string.
                If i = mvarNumPropDefs And PrevLineNumber >= 0 Then
                    PrevLineNumber = 0 'End of definition terminal condition, array EOF
                    DefinedString = ""
                End If
            End If
        Next i

        ' Still negative only in counting mode.
        If PrevLineNumber < 0 Then 'No definitions found, so no new PrevLineNumber provided
            ' Counting mode ends here, with the match count in PrevLineNumber.
            PrevLineNumber = Idx 'Return the number of items found
            DefinedString = ""
            Exit Sub
        Else
            'Return the number of items in the defined/undefined list
            PrevLineNumber = PrevLineNumber - mvarNumPropDefs
            If PrevLineNumber < 0 Then PrevLineNumber = 0 'Negative number of items error (prevents crash)
        End If

    End Sub

    ''' <summary>
    ''' The body is empty, so a call has no effect on this object.
    ''' </summary>
    Public Sub AddDesignLimit_DEAD(ByRef Param As Integer, ByRef MinMax As Integer, ByRef Value As Single, ByRef Units As String)

        '******************************************************************************
        'Purpose: Do nothing. Overridden on a child pipe object level. See CPipe for detail.
        'Maint  : DEAD - keep to remind that parent and child objects differ on implementation.
        '******************************************************************************

    End Sub

    ''' <summary>
    ''' Returns the parameter count followed by each parameter, each one preceded by a comma.
    ''' Example: with 2 parameters the text is the count, then a comma and the first, then a comma
    ''' and the second. After ClearAllMDParams, only the count text "0" form remains.
    ''' </summary>
    Public Function BuildMDParams() As String

        '******************************************************************************
        'Purpose: Returns a pipes mutually dependent parameters
        'Inputs : none
        'Outpus : returns string of mutual dependent parameters one pipe
        'Tested : Visually
        'Chgs   : 4/02/04 - used as part of rev control chk
        '******************************************************************************

        Dim i As Integer
        Dim MDParams As String

        If EXE_Mode Then On Error Resume Next

        MDParams = ToSTR(mvarNumMDParameters)
        For i = 1 To mvarNumMDParameters
            ' Each parameter goes through ToSTR and then CDecimalWrite before it is appended.
            MDParams = MDParams & "," & CDecimalWrite(ToSTR(mvarMDParameters(i)))
        Next i
        BuildMDParams = MDParams

    End Function

    ''' <summary>
    ''' Recomputes geometry for one side, chosen by diaChangeType. Input mode reads the input ID,
    ''' area, size and type, and its results overwrite both the input and the solver fields. Solver
    ''' mode reads and writes only the solver fields. The two Reduced enum values are handled as
    ''' their base modes. The old area and reduced area are captured before the recompute, so that
    ''' the junction and friction updates run only when something actually changed or ForceUpdate is
    ''' set.
    ''' </summary>
    Private Sub CalcPipeArea(Optional ByRef diaChangeType As diaChangeEnum = diaChangeEnum.diaInput, Optional ByRef ForceUpdate As Boolean = False)

        '******************************************************************************
        'Purpose: update pipe flow area and mass
        '******************************************************************************

        Dim AreaOld As Single
        Dim LbsPerFt As Single
        Dim PipeSizeString As String, PipeMaterialString As String
        Dim PresetIDFeet As Single
        Dim PresetIDFeetReduced As Single
        Dim PresetAreaHydRadFt As Single
        Dim PresetAreaFt As Single
        Dim MaterialIndex As Integer, SizeIndex As Integer, TypeIndex As Integer
        Dim PipeWallThicknessFeet As Single
        Dim PipeDynWaterPerFt As Single
        Dim PresetPipeWidth As Single
        Dim PresetPipeHeight As Single
        Dim PresetPipeWidthReduced As Single 'if ins, width reduced
        Dim PresetPipeHeightReduced As Single 'if ins, height reduced
        Dim HydraulicPerimeter As Single
        Dim IDReduced As Single
        Dim ODReduced As Single
        Dim UnitStr As String
        Dim Radius1 As Single
        Dim Radius2 As Single
        Dim PresetAreaRadiusFt As Single
        Dim InsulationThicknessFeet As Single 'thickness of the internal insulation
        Dim CompareIDFeet As Single
        Dim CompareIDFeetReduced As Single
        Dim diaChangeTypeLocal As diaChangeEnum

        If EXE_Mode Then On Error Resume Next

        ' Does nothing at all while LoadFlag is set. No area, mass, junction, insulation, loss or
        ' volume update happens then.
        If LoadFlag Then Exit Sub 'Prevents DuctSizeChange error messages

        ' -1 keeps the ID comparison in the change test switched off. Only the duct geometry sets
        ' a positive value to switch it on. CompareIDFeetReduced starts at 0 for the same reason.
        CompareIDFeet = -1!
        ' Refreshes InternalInsulationExists, which decides which insulation branch runs near the
        ' end of this method.
        CheckInternalInsulationExists()

        ' Maps diaSolverReduced to diaSolver and diaInputReduced to diaInput, so the branches
        ' below deal only with the two base modes. UpdateFrictionFactor still receives the
        ' unmapped value.
        Select Case diaChangeType
            Case diaChangeEnum.diaSolverReduced
                diaChangeTypeLocal = diaChangeEnum.diaSolver
            Case diaChangeEnum.diaInputReduced
                diaChangeTypeLocal = diaChangeEnum.diaInput
            Case Else
                diaChangeTypeLocal = diaChangeType
        End Select
        Select Case diaChangeTypeLocal
            Case diaChangeEnum.diaInput
                ' The stored input ID and area are the values before the recompute. The change
                ' test at the end compares the new values against them.
                PresetIDFeet = mvarIDFeet
                PresetIDFeetReduced = ReducedHydraulicDiameterForInternalInsulation(diaChangeEnum.diaInput)
                PresetAreaFt = mvarArea
                PresetAreaHydRadFt = ReducedAreaForInternalInsulation(diaChangeEnum.diaInput, False)
                PipeSizeString = Size
                PipeMaterialString = MaterialType
                If Geometry = 4 Then
                    ' For a duct in input mode, DuctSizeChange runs first, and the ID it leaves in
                    ' mvarIDFeet becomes the comparison value.
                    DuctSizeChange()
                    CompareIDFeet = mvarIDFeet
                    CompareIDFeetReduced = CompareIDFeet
                    PresetPipeWidth = mvarDuctWidthFeet
                    PresetPipeHeight = mvarDuctHeightFeet
                    PresetPipeWidthReduced = ReducedDuctDimensionForInternalInsulation(PresetPipeWidth)
                    PresetPipeHeightReduced = ReducedDuctDimensionForInternalInsulation(PresetPipeHeight)
                End If

            Case diaChangeEnum.diaSolver
                PresetIDFeet = mvarSolverIDFeet
                PresetIDFeetReduced = ReducedHydraulicDiameterForInternalInsulation(diaChangeEnum.diaSolver)
                PresetAreaFt = mvarSolverAreaSqFt
                PresetAreaHydRadFt = ReducedAreaForInternalInsulation(diaChangeEnum.diaSolver, False)
                PipeSizeString = SolverSize
                PipeMaterialString = SolverMaterialType
                If Geometry = 4 Then
                    ' In solver mode the duct comparison values are the solver ID and reduced ID
                    ' before recomputing.
                    CompareIDFeet = PresetIDFeet
                    CompareIDFeetReduced = PresetIDFeetReduced
                    PresetPipeWidth = mvarSolverDuctWidthFeet
                    PresetPipeHeight = mvarSolverDuctHeightFeet
                    PresetPipeWidthReduced = ReducedDuctDimensionForInternalInsulation(PresetPipeWidth)
                    PresetPipeHeightReduced = ReducedDuctDimensionForInternalInsulation(PresetPipeHeight)
                End If

        End Select

        ' -1 marks that no perimeter was computed. Only the annulus, flow-area and duct branches
        ' overwrite it, and only a positive perimeter lets the new ID be written back below.
        HydraulicPerimeter = -1!
        LbsPerFt = 0
        PipeDynWaterPerFt = 0

        ' GetPipeMST returns the material, size and type indices for the current strings. All
        ' three must be positive before the wall thickness and density can be looked up.
        GetPipeMST(Material, PipeSizeString, PipeMaterialString, MaterialIndex, SizeIndex, TypeIndex)

        'GET properties for this type of pipe
        If MaterialIndex > 0 And SizeIndex > 0 And TypeIndex > 0 Then
            'Pipe wall thickness needed for mass calcs
            PipeWallThicknessFeet = COMPDATA.PipeMaterialList(MaterialIndex).PipeSize(SizeIndex).PipeType(TypeIndex).WallThicknessFeet
            ' When the unit exists, density is the material's first property times its factor to
            ' lbm/ft3. Without that unit the density stays 0, so the mass comes out as 0.
            UnitStr = COMPDATA.PipeMaterialList(MaterialIndex).PropertyUnits(0)
            'Pipe density needed for mass calc
            If UnitsExist(UnitStr) Then PipeDynWaterPerFt = COMPDATA.PipeMaterialList(MaterialIndex)(0, 0) * Convert_To_lbm_ft3(UnitStr)
        Else
            'No pipe material/size/type assigned yet
            PipeWallThicknessFeet = -1
        End If

        'AREA calcs.
        Select Case Geometry
            Case 0 'Cylinder
                ' 0.785398175 is pi/4, so area = pi/4 * D^2. Example: D = 0.5 ft gives 0.19635
                ' ft2.
                AreaOld = 0.785398175 * PresetIDFeet ^ 2
                PresetAreaRadiusFt = 0.785398175 * PresetIDFeetReduced ^ 2
                If PipeWallThicknessFeet > 0 Then
                    ' This is the wall volume over the whole length in ft3: pi/4 * (OD^2 - ID^2) *
                    ' length. Example: ID 1 ft, wall 0.05 ft, length 100 ft gives pi/4 * 0.21 *
                    ' 100 = 16.49 ft3. Multiplied by density later, it becomes the mass.
                    LbsPerFt = LengthTotalFeet * 3.1415927 / 4 * ((PresetIDFeet + 2 * PipeWallThicknessFeet) ^ 2 - PresetIDFeet ^ 2)
                End If

            Case 3 'Coil
                'If pipe coil dims are set, we have to first determine if the UNITS exist
                If UnitsExist(NonCylinderDimension1Units) And (PresetIDFeet <> 0) Then
                    ' A coil uses circular area. It is computed only when a coil dimension unit
                    ' exists and the ID is nonzero.
                    AreaOld = 0.785398175 * PresetIDFeet ^ 2
                    PresetAreaRadiusFt = 0.785398175 * PresetIDFeetReduced ^ 2
                    If IsUnitsInFamily(0, NonCylinderDimension1Units) Then
                        ' Coil ratio = reduced ID / coil diameter. Example: 0.1 ft / 2 ft = 0.05.
                        ' It is skipped when the coil dimension is not in unit family 0.
                        mvarCoil_D_Ratio = PresetIDFeetReduced / (NonCylinderDimension1 * Convert_To_Feet(NonCylinderDimension1Units))
                    End If
                Else
                    ' With no usable coil unit, or a zero ID, every area and ID is zeroed.
                    AreaOld = 0
                    PresetIDFeet = 0
                    PresetIDFeetReduced = PresetIDFeet
                    PresetAreaRadiusFt = AreaOld
                End If

            Case 1 'Annulus
                'If pipe dims are set, we have to first determine if the UNITS exist
                If UnitsExist(NonCylinderDimension1Units) And UnitsExist(NonCylinderDimension2Units) Then
                    ' The two dimensions are the outer pipe ID and the inner pipe OD. If either is
                    ' outside unit family 0, nothing is computed: area stays 0 and the IDs keep
                    ' their preset values.
                    If IsUnitsInFamily(0, NonCylinderDimension1Units) And IsUnitsInFamily(0, NonCylinderDimension2Units) Then
                        Radius1 = NonCylinderDimension1 * Convert_To_Feet(NonCylinderDimension1Units)
                        Radius2 = NonCylinderDimension2 * Convert_To_Feet(NonCylinderDimension2Units)
                        ' ReducedDuctDimensionForInternalInsulation subtracts only when
                        ' mvarGeometry is 4, so on this branch IDReduced equals Radius1.
                        IDReduced = ReducedDuctDimensionForInternalInsulation(Radius1)
                        ODReduced = Radius2
                        PresetAreaRadiusFt = 0.785398175 * (IDReduced ^ 2 - ODReduced ^ 2)
                        HydraulicPerimeter = 3.1415927 * IDReduced + 3.1415927 * ODReduced
                        PresetIDFeetReduced = 4 * PresetAreaRadiusFt / HydraulicPerimeter
                        ' Annulus area = pi/4 * (D1^2 - D2^2) and perimeter = pi * (D1 + D2), so
                        ' 4A/P reduces to D1 - D2. Example: D1 = 1 ft, D2 = 0.5 ft gives A =
                        ' 0.58905 and P = 4.71239, so the ID is 0.5 ft.
                        AreaOld = 0.785398175 * (Radius1 ^ 2 - Radius2 ^ 2)
                        HydraulicPerimeter = 3.1415927 * Radius1 + 3.1415927 * Radius2
                        PresetIDFeet = 4 * AreaOld / HydraulicPerimeter
                    End If
                Else
                    AreaOld = 0
                    PresetIDFeet = 0
                    PresetIDFeetReduced = PresetIDFeet
                    PresetAreaRadiusFt = AreaOld
                End If

            Case 2 'Flow area and wetted perimeter
                If UnitsExist(NonCylinderDimension1Units) And UnitsExist(NonCylinderDimension2Units) Then
                    If IsUnitsInFamily(1, NonCylinderDimension1Units) And IsUnitsInFamily(0, NonCylinderDimension2Units) Then
                        ' Dimension 1 is the flow area, converted to ft2, and dimension 2 is the
                        ' wetted perimeter in ft. Hydraulic diameter = 4A/P. Example: 0.5 ft2 and
                        ' 3 ft give 0.6667 ft.
                        Radius1 = NonCylinderDimension1 * Convert_To_Feet_Squared(NonCylinderDimension1Units)
                        AreaOld = Radius1
                        Radius2 = NonCylinderDimension2 * Convert_To_Feet(NonCylinderDimension2Units)
                        HydraulicPerimeter = Radius2
                        PresetIDFeet = 4 * Radius1 / HydraulicPerimeter
                    End If
                Else
                    AreaOld = 0
                    PresetIDFeet = 0
                End If
                ' Internal insulation is not applied for this geometry, so the reduced values
                ' always equal the unreduced ones.
                PresetIDFeetReduced = PresetIDFeet
                PresetAreaRadiusFt = AreaOld

            Case 4 'Rectangular duct
                ' The positive-size test uses the preset width and height for the current mode.
                If PresetPipeWidth > 0 And PresetPipeHeight > 0 Then
                    PresetAreaRadiusFt = PresetPipeWidthReduced * PresetPipeHeightReduced
                    HydraulicPerimeter = 2 * PresetPipeWidthReduced + 2 * PresetPipeHeightReduced
                    ' The reduced duct uses width and height less the insulation on both sides.
                    ' Example: 2 ft by 1 ft with no insulation gives A = 2, P = 6 and D = 1.333
                    ' ft.
                    If HydraulicPerimeter > 0 Then PresetIDFeetReduced = 4 * PresetAreaRadiusFt / HydraulicPerimeter Else PresetIDFeetReduced = 0
                    ' From here on the unreduced duct values come from the solver duct size in
                    ' both modes. In input mode those values are then copied into the input width
                    ' and height.
                    PresetPipeWidth = mvarSolverDuctWidthFeet
                    PresetPipeHeight = mvarSolverDuctHeightFeet
                    AreaOld = PresetPipeWidth * PresetPipeHeight
                    HydraulicPerimeter = 2 * PresetPipeWidth + 2 * PresetPipeHeight
                    If HydraulicPerimeter > 0 Then PresetIDFeet = 4 * AreaOld / HydraulicPerimeter Else PresetIDFeet = 0
                    If PipeWallThicknessFeet > 0 Then
                        ' Wall cross-section = 2wt + 2ht + 4t^2, which includes the corners, times
                        ' the length. Example: 2 ft by 1 ft with t = 0.01 gives 0.0604 ft2 per
                        ' foot of length.
                        LbsPerFt = LengthTotalFeet * (2 * PresetPipeWidth * PipeWallThicknessFeet + 2 * PresetPipeHeight * PipeWallThicknessFeet + 4 * PipeWallThicknessFeet * PipeWallThicknessFeet)
                    End If
                Else
                    PresetIDFeet = 0
                    AreaOld = 0
                    PresetIDFeetReduced = 0
                    PresetAreaRadiusFt = 0
                End If
        End Select

        'assign internal diameter variable to the actual variable
        If HydraulicPerimeter > 0 Then
            ' Cylinder and coil never set a perimeter, so their given ID is not overwritten here.
            ' Input mode writes only the input ID, while solver mode writes the solver ID and
            ' reduced ID.
            Select Case diaChangeTypeLocal
                Case diaChangeEnum.diaInput
                    mvarIDFeet = PresetIDFeet
                Case diaChangeEnum.diaSolver
                    mvarSolverIDFeet = PresetIDFeet
                    mvarSolverIDFeetReduced = PresetIDFeetReduced
            End Select
        End If

        ' Input mode pushes every new value into the solver fields as well, so the solver state
        ' follows the input. Solver mode leaves the input fields untouched.
        Select Case diaChangeTypeLocal
            Case diaChangeEnum.diaInput
                mvarSolverIDFeet = PresetIDFeet
                mvarSolverIDFeetReduced = PresetIDFeetReduced
                SolverSize = PipeSizeString
                SolverMaterialType = PipeMaterialString
                mvarArea = AreaOld
                mvarSolverAreaSqFt = AreaOld
                mvarSolverAreaSqFtReduced = PresetAreaRadiusFt
                mvarLbs_Mass = LbsPerFt * PipeDynWaterPerFt
                SolverLbs_Mass = LbsPerFt * PipeDynWaterPerFt
                If Geometry = 4 Then
                    mvarDuctWidthFeet = PresetPipeWidth
                    mvarDuctHeightFeet = PresetPipeHeight
                End If
            Case diaChangeEnum.diaSolver
                mvarSolverAreaSqFt = AreaOld
                mvarSolverAreaSqFtReduced = PresetAreaRadiusFt
                SolverLbs_Mass = LbsPerFt * PipeDynWaterPerFt
                If Geometry = 4 Then
                    mvarSolverDuctWidthFeet = PresetPipeWidth
                    mvarSolverDuctHeightFeet = PresetPipeHeight
                    mvarSolverDuctWidthFeetReduced = PresetPipeWidthReduced
                    mvarSolverDuctHeightFeetReduced = PresetPipeHeightReduced
                End If
        End Select

        'Update the junction losses and friction factor when the area or diameter changed
        If (PresetAreaFt <> AreaOld Or PresetAreaHydRadFt <> PresetAreaRadiusFt Or (CompareIDFeet > 0 And CompareIDFeet <> PresetIDFeet) Or (CompareIDFeetReduced > 0 And CompareIDFeetReduced <> PresetIDFeetReduced) Or ForceUpdate) And PipeIndex > 0 Then
            ' A junction index still at 0 while a label is set is looked up from the label before
            ' use.
            If UpstreamJctLabel <> 0 And UpstreamJctIndex = 0 Then UpstreamJctIndex = JctIndexFromTag(UpstreamJctLabel) 'Label changed
            If DownstreamJctLabel <> 0 And DownstreamJctIndex = 0 Then DownstreamJctIndex = JctIndexFromTag(DownstreamJctLabel) 'Label changed
            If UpstreamJctIndex <> 0 Then
                ' Each connected junction recomputes its loss from the new pipe area, in the same
                ' mode.
                Call JctObj(UpstreamJctIndex).UpdatePipeAreaForLoss(diaChangeTypeLocal)
            End If
            If DownstreamJctIndex <> 0 Then
                Call JctObj(DownstreamJctIndex).UpdatePipeAreaForLoss(diaChangeTypeLocal)
            End If
            ' Gets the original diaChangeType, including the Reduced variants, not the mapped one.
            UpdateFrictionFactor(diaChangeType)
        End If
        If InternalInsulationExists Then
            ' The total thickness before UpdateInsulationData is kept, so that a change in
            ' insulation can be detected.
            InsulationThicknessFeet = InternalInsulationTotalThicknessFt() 'SAVE FOR COMPARISON LATER
            UpdateInsulationData(diaChangeTypeLocal)

            'Update reduced dimensions if the internal insulation thickness changed
            If Not NearRealNumbers(InsulationThicknessFeet, InternalInsulationTotalThicknessFt(), 0.99999) Then
                ' If the insulation thickness moved, the reduced solver ID, area and duct sizes
                ' are recomputed from the new thickness.
                mvarSolverIDFeetReduced = ReducedHydraulicDiameterForInternalInsulation(diaChangeTypeLocal)
                mvarSolverAreaSqFtReduced = ReducedAreaForInternalInsulation(diaChangeTypeLocal, False)
                If Geometry = 4 Then
                    mvarSolverDuctWidthFeetReduced = ReducedDuctDimensionForInternalInsulation(PresetPipeWidth)
                    mvarSolverDuctHeightFeetReduced = ReducedDuctDimensionForInternalInsulation(PresetPipeHeight)
                End If
            End If

        Else
            UpdateInsulationData(diaChangeTypeLocal)
        End If

        ' Added losses and pipe volume are refreshed on every call that passes the LoadFlag check.
        UpdateAdditionalLossK(diaChangeTypeLocal)
        CalcPipeVolume(False)

    End Sub

    ''' <summary>
    ''' Sums the solver thickness of each resistance layer 3 to 5 that is flagged internal (-1) and
    ''' applied. Example: internal layers of 0.02 ft and 0.03 ft give 0.05 ft. The solver value is
    ''' used no matter which mode the caller is in.
    ''' </summary>
    Private Function InternalInsulationTotalThicknessFt() As Single

        '******************************************************************************
        'Purpose: Total thickness of the applied internal insulation layers.
        'Outputs: InternalInsulationTotalThicknessFt, intern ins total thick, ft
        'Tested : Visual inspection
        '******************************************************************************

        Dim j As Integer
        Const diaChangeType As diaChangeEnum = diaChangeEnum.diaSolver

        InternalInsulationTotalThicknessFt = 0
        For j = 3 To 5
            With mvarHTResistance(j)
                If .InternalResistanceFlag = -1 And .Applied <> 0 Then
                    InternalInsulationTotalThicknessFt = InternalInsulationTotalThicknessFt + .HTResistance(diaChangeType) 'Compute total insulation thickness
                End If
            End With
        Next j

    End Function 'Insulation thickness for internal insulation

    ''' <summary>
    ''' Only layer 3 decides this flag. Layers 4 and 5 count in the thickness sum but not here.
    ''' </summary>
    Private Sub CheckInternalInsulationExists()

        '******************************************************************************
        'Purpose: Determine if internal insulation is applied.
        '         Sets InternalInsulationExists flag
        'Calls  : NONE
        'Chgs   : 4/02/04 - made as part of rev control chk
        '******************************************************************************

        With mvarHTResistance(3)
            If .InternalResistanceFlag = -1 And .Applied <> 0 Then
                InternalInsulationExists = True
            Else
                InternalInsulationExists = False
            End If
        End With

    End Sub

    ''' <summary>
    ''' Subtracts twice the internal insulation thickness only when mvarGeometry is 4. Any other
    ''' geometry gets the value back unchanged.
    ''' </summary>
    Private Function ReducedDuctDimensionForInternalInsulation(ByVal DuctWidthOrHeightFt As Single, Optional ByRef ErrorFlag As Boolean = False) As Single

        '****************************************************************************
        'Purpose: Reduces a duct width or height by the internal insulation
        '         thickness on both sides
        'Calls  : 'InternalInsulationTotalThicknessFt' (in same class)
        '****************************************************************************

        Dim Radius As Single

        If EXE_Mode Then On Error Resume Next

        Radius = DuctWidthOrHeightFt
        If mvarGeometry = 4 Then
            Radius = Radius - (2 * InternalInsulationTotalThicknessFt())
            ' A result at or below 0 is floored to 0.001 ft and ErrorFlag is set. Example: 0.08 ft
            ' less 2 * 0.05 ft gives -0.02, so 0.001 is returned. ErrorFlag is never reset here,
            ' so the caller's starting value must be False.
            If Radius <= 0 Then
                Radius = 0.001
                ErrorFlag = True
            End If
        End If
        ReducedDuctDimensionForInternalInsulation = Radius

    End Function

    ''' <summary>
    ''' Starts from the input ID or the solver ID, by mode, and reduces it according to the
    ''' geometry. Any other mode value leaves the diameter at 0.
    ''' </summary>
    Private Function ReducedHydraulicDiameterForInternalInsulation(Optional ByRef diaChangeType As diaChangeEnum = diaChangeEnum.diaSolver, Optional ByRef ErrorFlag As Boolean = False) As Single

        '****************************************************************************
        'Purpose: Hydraulic diameter of the pipe reduced by the internal insulation
        '         layer thicknesses
        'Calls  : 'InternalInsulationTotalThicknessFt' (in same class)
        '****************************************************************************

        Dim Diameter As Single
        Dim Radius1 As Single
        Dim Radius2 As Single
        Dim DuctWidth As Single
        Dim DuctHeight As Single
        Dim j As Integer

        If EXE_Mode Then On Error Resume Next

        Select Case diaChangeType
            Case diaChangeEnum.diaInput, diaChangeEnum.diaInputReduced
                Diameter = mvarIDFeet
            Case diaChangeEnum.diaSolver, diaChangeEnum.diaSolverReduced
                Diameter = mvarSolverIDFeet
        End Select

        Select Case mvarGeometry
            Case 0, 3
                ' For a round pipe or a coil, the result is D - 2t. Example: 0.5 ft with 0.05 ft
                ' of insulation gives 0.4 ft.
                Diameter = Diameter - (2 * InternalInsulationTotalThicknessFt())
                If Diameter <= 0 Then
                    Diameter = 0.001
                    ErrorFlag = True
                End If
            Case 1
                ' Without both units the annulus result is the stored ID, unreduced.
                If UnitsExist(mvarNonCylinderDimension1Units) And UnitsExist(mvarNonCylinderDimension2Units) Then
                    Radius1 = Convert_To_Feet(mvarNonCylinderDimension1Units) * mvarNonCylinderDimension1
                    ' Only the outer diameter shrinks, by twice each applied internal layer. The
                    ' hydraulic diameter is then (D1 - 2t) - D2.
                    For j = 3 To 5
                        With mvarHTResistance(j)
                            If .InternalResistanceFlag = -1 And .Applied <> 0 Then
                                Radius1 = Radius1 - (2 * .HTResistance(diaChangeEnum.diaSolver))
                            End If
                        End With
                    Next j
                    Radius2 = Convert_To_Feet(mvarNonCylinderDimension2Units) * mvarNonCylinderDimension2

                    Diameter = Radius1 - Radius2
                    If Diameter <= 0 Then
                        Diameter = 0.001
                        ErrorFlag = True
                    End If
                End If
            ' For the flow-area geometry the stored ID is returned unchanged.
            Case 2
            Case 4
                ' The duct always uses the solver duct width and height, in either mode.
                DuctWidth = ReducedDuctDimensionForInternalInsulation(mvarSolverDuctWidthFeet)
                DuctHeight = ReducedDuctDimensionForInternalInsulation(mvarSolverDuctHeightFeet)
                ' 2wh / (w + h) equals 4A/P for a rectangle. Example: 1.9 ft by 0.9 ft gives 3.42
                ' / 2.8 = 1.2214 ft.
                Diameter = 2 * DuctWidth * DuctHeight / (DuctWidth + DuctHeight)
                If DuctWidth <= 0 Then
                    Diameter = 0.001
                    ErrorFlag = True
                End If
                If DuctHeight <= 0 Then
                    Diameter = 0.001
                    ErrorFlag = True
                End If
        End Select
        ReducedHydraulicDiameterForInternalInsulation = Diameter

    End Function

    ''' <summary>
    ''' The body is empty, so a call has no effect on this object.
    ''' </summary>
    Public Sub ClearAllDesignLimits_DEAD()

        '******************************************************************************
        'Purpose: Do nothing. Overridden on a child pipe object level. See CPipe for detail.
        'Maint  : DEAD - keep to remind that parent and child objects differ on implementation.
        '******************************************************************************

    End Sub

    ''' <summary>
    ''' Lists the selectable pipe parameters in the order of the pipe form, each paired with its
    ''' label number, then checks those already in the mutually dependent list. Several entries
    ''' appear only below the Premier complexity level, for some fluid types, or when sizing or cost
    ''' data is in use.
    ''' </summary>
    Public Sub FillMDSelection(ByRef LocalList As AFTCheckedListBox)

        '**********************************************************************
        'Purpose: Fill the checklistbox on the esc pipe form
        'N/A    : CReducer maintains 3 check boxes due to multiple allowable param inputs
        '**********************************************************************

        If EXE_Mode Then On Error Resume Next

        Dim i As Integer

        With LocalList
            .BindStart()
            'Ordered by the pipe form listing
            .AFTListAdd("Name", pipeLblNumbers.PipeName) 'Not a full MDParam, only name
            .AFTListAdd("Pipe Defined", pipeLblNumbers.PipeDefined) 'Not a full MDParam, only pipe defined
            .AFTListAdd("Length", pipeLblNumbers.PipeLength)
            .AFTListAdd("Hydraulic Diameter", pipeLblNumbers.PipeID)
            .AFTListAdd("Roughness", pipeLblNumbers.PipeRoughness)
            ' The same label number gets one of two captions, depending on whether losses are
            ' entered as an added equivalent length.
            Select Case SystemData.AltLossFactorMethod
                Case alternateLossMethodEnum.alternateLossMethodEquivLength_English, alternateLossMethodEnum.alternateLossMethodEquivLength_Metric
                    .AFTListAdd("Added Equivalent Length", pipeLblNumbers.PipeLossK)
                Case Else
                    .AFTListAdd("Losses (K)", pipeLblNumbers.PipeLossK)
            End Select
            .AFTListAdd("Design Factor", pipeLblNumbers.PipeDF)
            .AFTListAdd("Design Factor For Losses", pipeLblNumbers.PipeLossDF)
            If ComplexityLevel < DisplayTypeEnum.Premier Then .AFTListAdd("Design Factor Heat Transfer", pipeLblNumbers.PipeHTCLossDF)
            If ComplexityLevel < DisplayTypeEnum.Premier Then
                .AFTListAdd("Scaling Factor", pipeLblNumbers.PipeScalingFactor)
                .AFTListAdd("Scaled Hydraulic Diameter", pipeLblNumbers.PipeScaledHydraulicDiameter)
                .AFTListAdd("Number Parallel Pipes", pipeLblNumbers.PipeParallel)
            End If
            .AFTListAdd("Initial Flow", pipeLblNumbers.PipeInitialFlow)
            .AFTListAdd("Connected Junctions", pipeLblNumbers.PipeLinks)
            .AFTListAdd("Geometry", pipeLblNumbers.PipeGeometry)
            .AFTListAdd("Material", pipeLblNumbers.PipeMaterial) 'Materials property - no units
            .AFTListAdd("Size", pipeLblNumbers.PipeSize)
            .AFTListAdd("Type", pipeLblNumbers.PipeMaterialType)
            'Show HT Modeling data when required
            If ComplexityLevel < DisplayTypeEnum.Premier Then
                .AFTListAdd("HT Model/Thermal Boundary", pipeLblNumbers.PipeHTBC)
                .AFTListAdd("Ambient Temperature", pipeLblNumbers.PipeHTBCTemp)
                .AFTListAdd("Heat Flux/Rate", pipeLblNumbers.PipeHTCConstantRateQDot)
                If IsHeatTransferModeled() Then
                    .AFTListAdd("Heat Transfer Resistance Data", pipeLblNumbers.PipeTotalResistanceArray)
                Else
                    .AFTListAdd("Insulation Data", pipeLblNumbers.PipeTotalResistanceArray)
                End If
            End If
            .AFTListAdd("Viscosity Model", pipeLblNumbers.PipeViscosityModel)
            If ComplexityLevel < DisplayTypeEnum.Premier Then .AFTListAdd("Stock Type", pipeLblNumbers.PipeStockType)
            .AFTListAdd("Viscosity Data", pipeLblNumbers.PipeViscosityArray)
            'Fluids
            .AFTListAdd("Fluid", pipeLblNumbers.PipeFluid)
            ' Pressure is listed only for fluid types 2, 3 and 4.
            Select Case FluidType
                Case 2, 3, 4
                    .AFTListAdd("Pressure", pipeLblNumbers.PipePressure)
            End Select
            .AFTListAdd("Temperature", pipeLblNumbers.PipeTemperature)
            .AFTListAdd("Density", pipeLblNumbers.PipeDensity)
            .AFTListAdd("Viscosity", pipeLblNumbers.PipeViscosity)
            .AFTListAdd("Vapor Pressure", pipeLblNumbers.PipeVaporPressure)
            .AFTListAdd("Outer Pipe ID", pipeLblNumbers.PipeIDOuter)
            .AFTListAdd("Inner Pipe OD", pipeLblNumbers.PipeODInner)
            .AFTListAdd("Duct Width", pipeLblNumbers.DuctWidth)
            .AFTListAdd("Duct Height", pipeLblNumbers.DuctHeight)
            .AFTListAdd("Flow Area", pipeLblNumbers.PipeArea)
            .AFTListAdd("Wetted Perimiter", pipeLblNumbers.PipeWettedPerimeter)
            .AFTListAdd("Coil Diameter", pipeLblNumbers.PipeCoilDiameter)
            .AFTListAdd("Special Condition", pipeLblNumbers.PipeSpecialCondition)
            If ComplexityLevel < DisplayTypeEnum.Premier Then .AFTListAdd("Number of Design Alerts", pipeLblNumbers.PipeDesignLimit)
            .AFTListAdd("Show Number/Name/Size/Schedule", pipeLblNumbers.PipeLabel)
            .AFTListAdd("Show On Workspace", pipeLblNumbers.PipeShowOnWorkspace)
            .AFTListAdd("Show In Output", pipeLblNumbers.PipeShowInOutput)
            .AFTListAdd("Show On Visual Report", pipeLblNumbers.PipeVisualReportShow)
            ' When sizing is not in use but full cost info is shown, the AutoSizingLevel number is
            ' listed as "Cost Report" instead.
            If IsAutomatedSizingUsedAny() Then
                .AFTListAdd("Sizing Level", pipeLblNumbers.AutoSizingLevel)
                .AFTListAdd("Pipe Linking", pipeLblNumbers.AutoSizingLinking)
                .AFTListAdd("Pipe Size Range", pipeLblNumbers.AutoSizingRange)
                .AFTListAdd("Constraint List", pipeLblNumbers.AutoSizingConstraints)
                .AFTListAdd("Zero Cost If Intitial", pipeLblNumbers.AutoSizingZeroCostIfInitial)
            ElseIf ShowFullCostInfo() Then
                .AFTListAdd("Cost Report", pipeLblNumbers.AutoSizingLevel)
            End If
            If ShowFullCostInfo() Then
                .AFTListAdd("Cost Databases Used", pipeLblNumbers.AutoSizingDataBase)
                .AFTListAdd("Material Multipliers", pipeLblNumbers.AutoSizingMatlMultiplier)
                .AFTListAdd("Installation Multipliers", pipeLblNumbers.AutoSizingInstallMultiplier)
                .AFTListAdd("Maintenance Multipliers", pipeLblNumbers.AutoSizingMaintMultiplier)
                .AFTListAdd("Fittings & Losses Multipliers", pipeLblNumbers.AutoSizingLossMultiplier)
                .AFTListAdd("Service Start", pipeLblNumbers.AutoSizingServiceStart)
                .AFTListAdd("Service End", pipeLblNumbers.AutoSizingServiceEnd)
            End If
            .BindEnd()
        End With

        With LocalList
            For i = 0 To .AFTList.Count - 1
                ' An item is checked when MDParamIndex finds its label number among the stored
                ' parameters.
                If MDParamIndex(LocalList.AFTList(i).Value) > 0 Then
                    .SetItemChecked(i, True)
                End If
            Next i
            ' Clears the highlight, so that filling the list leaves nothing selected.
            .SelectedIndex = -1 'Make sure none are highlighted
        End With

    End Sub

    Public Sub ClearAllMDParams()

        '******************************************************************************
        'Purpose: Resets the list of mutually dependent paramters to a pipe's initial flag state.
        '******************************************************************************

        If EXE_Mode Then On Error Resume Next

        mvarNumMDParameters = 0
        ' ReDim without Preserve discards every stored parameter and leaves slots 0 and 1 empty.
        ReDim mvarMDParameters(1)

    End Sub
End Class
