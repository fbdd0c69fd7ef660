Option Compare Text
Imports Northwoods.Go

Partial Friend Class CPipe
	'local variable(s) to hold property value(s)
	'The DesignFactorLosses variable is used in the losses calculations.
	'SolverSize holds the derived pipe size when solving for diameter. Otherwise it
	'contains the pipe size selected by the user.
	'SolverMaterialType holds the derived pipe material type when solving for diameter
	'when using multiple pipe material types in the database. Otherwise SolverMaterialType
	'contains the pipe material type selected by the user.

	'This procedure updates the friction database, friction type, friction value, and friction units
	'as necessary. The procedure is called anytime a pipe material, size, type, or roughness database
	'value is changed.
	Private Sub UpdateFrictionFactor(Optional ByRef diaChangeType As GlobalMod.diaChangeEnum = GlobalMod.diaChangeEnum.diaInput)

		'Updates the friction database, friction models, friction values, and friction
		'units to match the latest user input. Calls the FrictionDataSetIndex
		'function of the pipe type object.

		Dim PipeMatlIndex As Integer 'PipeMaterial(x)
		Dim PipeSizeIndex As Integer 'PipeSize(x)
		Dim PipeTypeIndex As Integer 'PipeType(x)
		Dim FrictionIndex As Integer 'Used in FrictionDataSetIndex(n).
		Dim PipeTypePtr As CPipeType
		Dim MaterialDataName As String 'Temporarily holds input material name.
		Dim MaterialDataUnits As String 'Temporarily holds input value units.

		'Cannot update without a pipe material.
		If CommonStrings.EmptyString(Material) Or CommonStrings.EmptyString(mvarRoughnessDB) Then Exit Sub

		Dim FrictionDatabase As String 'Temporarily holds the input friction database name.

		MaterialDataName = mvarRoughnessDB
		MaterialDataUnits = RoughnessUnits

		Select Case diaChangeType
			Case GlobalMod.diaChangeEnum.diaInput, GlobalMod.diaChangeEnum.diaInputReduced
				PIPEMod.GetPipeMST(Material, Size, MaterialType, PipeMatlIndex, PipeSizeIndex, PipeTypeIndex)
			Case GlobalMod.diaChangeEnum.diaSolver, GlobalMod.diaChangeEnum.diaSolverReduced
				' Empty solver selections fall back to the user's size and type. The public fields
				' themselves are filled in, not just this lookup.
				If CommonStrings.EmptyString(SolverSize) Then SolverSize = Size
				If CommonStrings.EmptyString(SolverMaterialType) Then SolverMaterialType = MaterialType
				PIPEMod.GetPipeMST(Material, SolverSize, SolverMaterialType, PipeMatlIndex, PipeSizeIndex, PipeTypeIndex)
		End Select

		' Any zero index means the material, size or type was not found in the database, and
		' nothing is changed.
		If PipeMatlIndex = 0 Or PipeSizeIndex = 0 Or PipeTypeIndex = 0 Then Exit Sub

		PipeTypePtr = PipeMaterialList(PipeMatlIndex).PipeSize(PipeSizeIndex).PipeType(PipeTypeIndex)

		'A pipe material has been selected and the raw update has been made.
		FrictionIndex = PipeTypePtr.FrictionDataSetIndex(MaterialDataName, -1)

		' The name entered was not found, so the pipe type's default friction data set is tried
		' instead.
		If FrictionIndex = 0 Then
			'The user hand-entered a database and material name that didn't exist.
			FrictionDatabase = PipeTypePtr.FrictionDataSetDefault
			FrictionIndex = PipeTypePtr.FrictionDataSetIndex(FrictionDatabase, -1)
		Else
			FrictionDatabase = MaterialDataName
		End If

		' No usable data set exists. Only the database name becomes "None"; the existing roughness
		' value and units are kept.
		If FrictionIndex = 0 Then
			Select Case diaChangeType
				Case GlobalMod.diaChangeEnum.diaInput, GlobalMod.diaChangeEnum.diaInputReduced
					RoughnessDB = "None"
				Case GlobalMod.diaChangeEnum.diaSolver, GlobalMod.diaChangeEnum.diaSolverReduced
					mvarSolverRoughnessDB = "None"
					RoughnessChange()
			End Select
			GoTo NextObject 'There is no valid material defined. The Roughness is intact and nothing is done.
		Else
			Select Case diaChangeType
				Case GlobalMod.diaChangeEnum.diaInput, GlobalMod.diaChangeEnum.diaInputReduced
					RoughnessDB = FrictionDatabase
					RoughnessType = PipeTypePtr.FrictionModel(FrictionIndex)

					'The units may differ between the database and the user's input choice.
					If RoughnessType = 0 Then
						If CommonStrings.UnitsExist(MaterialDataUnits) Then
							Roughness = PipeTypePtr.FrictionValue(FrictionIndex) * _
							UNITS.GetConversionFactor(GlobalMod.sysUnitsTypeEnum.Length_Small, _
							PipeTypePtr.FrictionValueUnits(FrictionIndex), MaterialDataUnits)
						Else
							Roughness = PipeTypePtr.FrictionValue(FrictionIndex)
							RoughnessUnits = PipeTypePtr.FrictionValueUnits(FrictionIndex)
						End If
					ElseIf RoughnessType = 10 Then
						If CommonStrings.UnitsExist(MaterialDataUnits) Then
							Roughness = PipeTypePtr.FrictionValue(FrictionIndex) * _
							UNITS.GetConversionFactor(GlobalMod.sysUnitsTypeEnum.Length_Roughness, _
							PipeTypePtr.FrictionValueUnits(FrictionIndex), MaterialDataUnits)
						Else
							Roughness = PipeTypePtr.FrictionValue(FrictionIndex)
							RoughnessUnits = PipeTypePtr.FrictionValueUnits(FrictionIndex)
						End If
					Else
						Roughness = PipeTypePtr.FrictionValue(FrictionIndex)
						RoughnessUnits = "None"
					End If

				' The solver path stores the database value in the database's own units without
				' conversion, then calls RoughnessChange.
				Case GlobalMod.diaChangeEnum.diaSolver, GlobalMod.diaChangeEnum.diaSolverReduced
					mvarSolverRoughnessDB = FrictionDatabase
					mvarSolverRoughnessType = PipeTypePtr.FrictionModel(FrictionIndex)
					mvarSolverRoughness = PipeTypePtr.FrictionValue(FrictionIndex)
					mvarSolverRoughnessUnits = PipeTypePtr.FrictionValueUnits(FrictionIndex)
					RoughnessChange()
			End Select
		End If
NextObject:
		PipeTypePtr = Nothing

	End Sub

	Private Sub UpdateInsulationData(Optional ByRef diaChangeType As GlobalMod.diaChangeEnum = GlobalMod.diaChangeEnum.diaInput)

		'This procedure copies the insulation data from the pipe database
		'into the insulation layers.

		Dim PipeMatlIndex As Integer 'PipeMaterial(x)
		Dim PipeSizeIndex As Integer 'PipeSize(x)
		Dim PipeTypeIndex As Integer 'PipeType(x)
		Dim InsulationIndex As Integer 'Used in InsulationDataSetIndex(n).
		Dim PipeTypePtr As CPipeType
		Dim InsulationDatabase As String 'Temporarily holds input insulation database name.
		Dim InsulationDataName As String 'Temporarily holds input insulation database name.

		' Insulation data applies only to heat transfer models 2 and 5.
		If HeatTransferModel <> 2 And HeatTransferModel <> 5 Then Exit Sub
		If CommonStrings.EmptyString(Material) Then Exit Sub

		Select Case diaChangeType
			Case GlobalMod.diaChangeEnum.diaInput, GlobalMod.diaChangeEnum.diaInputReduced
				PIPEMod.GetPipeMST(Material, Size, MaterialType, PipeMatlIndex, PipeSizeIndex, PipeTypeIndex)
			Case GlobalMod.diaChangeEnum.diaSolver, GlobalMod.diaChangeEnum.diaSolverReduced
				If CommonStrings.EmptyString(SolverSize) Then SolverSize = Size
				If CommonStrings.EmptyString(SolverMaterialType) Then SolverMaterialType = MaterialType
				PIPEMod.GetPipeMST(Material, SolverSize, SolverMaterialType, PipeMatlIndex, PipeSizeIndex, PipeTypeIndex)
		End Select

		If PipeMatlIndex = 0 Or PipeSizeIndex = 0 Or PipeTypeIndex = 0 Then Exit Sub

		PipeTypePtr = PipeMaterialList(PipeMatlIndex).PipeSize(PipeSizeIndex).PipeType(PipeTypeIndex)

		'A pipe material has been selected and the raw update has been made.

		Dim HTLayerIndex As Integer 'index of insulation layer
		' Only layers 3 to 5 are refreshed, and within those only layers whose conductivity comes
		' from the material database (source type 1).
		For HTLayerIndex = 3 To 5 '3 is inner insulation, 4 is middle insulation, 5 is outer insulation
			With mvarHTResistance(HTLayerIndex)
				If .ConductivitySourceType = 1 Then 'From the material database?
					InsulationDataName = .ConductivitySourceName
					InsulationIndex = PipeMaterialList(PipeMatlIndex).PipeSize(PipeSizeIndex).PipeType(PipeTypeIndex).InsulationDataSetIndex(InsulationDataName, -1, True)

					If InsulationIndex = 0 Then
						' When the name is unknown, the pipe type's default is set and returned,
						' then looked up again.
						InsulationDatabase = PipeMaterialList(PipeMatlIndex).PipeSize(PipeSizeIndex).PipeType(PipeTypeIndex).InsulationDataSetAndDatabaseDefault 'Sets and returns.
						InsulationIndex = PipeMaterialList(PipeMatlIndex).PipeSize(PipeSizeIndex).PipeType(PipeTypeIndex).InsulationDataSetIndex(InsulationDatabase, -1, True)
					Else
						InsulationDatabase = InsulationDataName
					End If

					Select Case diaChangeType
						Case GlobalMod.diaChangeEnum.diaInput, GlobalMod.diaChangeEnum.diaInputReduced
							' The source name is overwritten even when no data set was found.
							' Thickness is copied only when one was found and it has valid units.
							.ConductivitySourceName = InsulationDatabase
							If InsulationIndex > 0 Then
								If CommonStrings.UnitsExist(PipeMaterialList(PipeMatlIndex).PipeSize(PipeSizeIndex).PipeType(PipeTypeIndex).InsulationThicknessUnits(InsulationIndex)) Then
									.Thickness = PipeMaterialList(PipeMatlIndex).PipeSize(PipeSizeIndex).PipeType(PipeTypeIndex).InsulationThickness(InsulationIndex)
									.ThicknessUnits = PipeMaterialList(PipeMatlIndex).PipeSize(PipeSizeIndex).PipeType(PipeTypeIndex).InsulationThicknessUnits(InsulationIndex)
								End If
							End If
						Case GlobalMod.diaChangeEnum.diaSolver, GlobalMod.diaChangeEnum.diaSolverReduced
							.SolverConductivitySourceName = InsulationDatabase
							If InsulationIndex > 0 Then
								If CommonStrings.UnitsExist(PipeMaterialList(PipeMatlIndex).PipeSize(PipeSizeIndex).PipeType(PipeTypeIndex).InsulationThicknessUnits(InsulationIndex)) Then
									.SolverThickness = PipeMaterialList(PipeMatlIndex).PipeSize(PipeSizeIndex).PipeType(PipeTypeIndex).InsulationThickness(InsulationIndex)
									.SolverThicknessUnits = PipeMaterialList(PipeMatlIndex).PipeSize(PipeSizeIndex).PipeType(PipeTypeIndex).InsulationThicknessUnits(InsulationIndex)
								End If
							End If
					End Select

				End If
			End With
		Next HTLayerIndex

		PipeTypePtr = Nothing

	End Sub

	Public Sub IDFeetSet(ByRef vdata As Double, Optional ByRef diaChangeType As GlobalMod.diaChangeEnum = GlobalMod.diaChangeEnum.diaInput)

		' In executable mode, errors are suppressed and execution continues at the next statement.
		If GlobalMod.EXE_Mode Then
			On Error Resume Next
		End If

		Select Case diaChangeType
			Case GlobalMod.diaChangeEnum.diaInput
				' Area is recalculated only when the value actually changes. The reduced modes
				' store nothing and only write to the log.
				If mvarIDFeet <> vdata Then
					mvarIDFeet = vdata
					CalcPipeArea(GlobalMod.diaChangeEnum.diaInput, False)
				End If
			Case GlobalMod.diaChangeEnum.diaSolver
				If mvarSolverIDFeet <> vdata Then
					mvarSolverIDFeet = CSng(vdata)
					' In the solver, a rectangular duct is sized as a square whose side equals the
					' solved diameter.
					If Geometry = 4 Then 'Rectangular duct.
						mvarSolverDuctWidthFeet = CSng(vdata)
						mvarSolverDuctHeightFeet = CSng(vdata)
					End If
					CalcPipeArea(GlobalMod.diaChangeEnum.diaSolver, False)
				End If

			Case GlobalMod.diaChangeEnum.diaInputReduced, GlobalMod.diaChangeEnum.diaSolverReduced
				WriteLog()

		End Select

	End Sub

	Public Sub SetPipeSizeToOptimum(Optional ByRef ResetFlag As Boolean = False)
	End Sub

	Private Sub DuctSizeChange()

		'This is called when the duct dimensions change for a non-cylindrical geometry.
		'The sectional area, fluid area are assigned together with the pipe ID in feet
		'based on the new duct geometry.

		If LoadFlag = True Then Exit Sub

		Select Case Geometry
			Case 4 'Rectangular duct
				Dim IsDuctDim1Set As Boolean 'True if duct dimension 1 is valid.
				Dim IsDuctDim2Set As Boolean 'True if duct dimension 2 is valid.
				IsDuctDim1Set = False : IsDuctDim2Set = False
				If UnitsExist(mvarNonCylinderDimension1Units) Then
					mvarDuctWidthFeet = mvarNonCylinderDimension1 * UNITS.Convert_To_Feet(mvarNonCylinderDimension1Units)
					mvarSolverDuctWidthFeet = CSng(mvarDuctWidthFeet)
					IsDuctDim1Set = True
				End If
				If UnitsExist(mvarNonCylinderDimension2Units) Then
					mvarDuctHeightFeet = mvarNonCylinderDimension2 * UNITS.Convert_To_Feet(mvarNonCylinderDimension2Units)
					mvarSolverDuctHeightFeet = CSng(mvarDuctHeightFeet)
					IsDuctDim2Set = True
				End If

				' Area and diameter are recomputed only when both dimensions have valid units; a
				' single valid dimension updates just its own width or height.
				If IsDuctDim1Set And IsDuctDim2Set Then
					mvarArea = CSng(mvarDuctWidthFeet * mvarDuctHeightFeet)
					Dim Perimeter As Single
					Perimeter = CSng((2 * mvarDuctWidthFeet) + (2 * mvarDuctHeightFeet))
					If Perimeter > 0 Then
						' Hydraulic diameter 4A/P. For example, a 2 ft by 1 ft duct gives A = 2
						' and P = 6, so D = 8/6 ≈ 1.333 ft. A zero perimeter leaves the previous
						' mvarIDFeet in place, but the solver copies are still overwritten.
						mvarIDFeet = (4 * mvarArea) / Perimeter
					End If
					mvarSolverIDFeet = CSng(mvarIDFeet)
					mvarSolverAreaSqFt = mvarArea
				End If
		End Select

	End Sub

	Private Sub UpdateConvCoefficients(Optional ByRef Index As Integer = 0)

		'Based on the Index value sets mvarInternalConvectionCoefUser and/or
		'mvarAmbientConvectionCoef to the current mvarHTResistance layer value
		'(assumes HTResistance(1) is the inner most resistance layer and
		'HTResistance(6) is the outer most layer) after converting from the
		'mvarHTResistance internal Btu/hr-ft2-R format to the user's units.

		If Not UnitsExist(mvarU_Units) Then Exit Sub

		Select Case HeatTransferModel
			Case 2
			Case 5
			Case Else 'No need to update.
				Exit Sub
		End Select

		Dim ConversionFactor As Single
		ConversionFactor = 1 / UNITS.Convert_To_Btu_p_hr_ft2_R(mvarU_Units)

		' Index 0 updates both coefficients; 1 updates only the inner fluid coefficient (layer 1),
		' and 6 only the ambient one (layer 6). The stored layer value is multiplied by the factor
		' above.
		If Index = 0 Or Index = 1 Then
			mvarInternalConvectionCoefUser = ConversionFactor * mvarHTResistance(1).ConvectionCoeff
		End If

		If Index = 0 Or Index = 6 Then
			mvarAmbientConvectionCoef = ConversionFactor * mvarHTResistance(6).ConvectionCoeff
		End If

	End Sub

	Public Sub RemoveAllVertices()

		'Removes all vertices except the first and last ones.

		Do Until NumVerticies = 2
			' Removing index 2 repeatedly works because the later vertices shift down after each
			' removal, leaving only the two ends.
			RemoveVertex(2)
		Loop

	End Sub

	Private Sub UpdateWallThickness(Optional ByRef diaChangeType As GlobalMod.diaChangeEnum = GlobalMod.diaChangeEnum.diaInput)

		If LoadFlag Then Exit Sub 'Skip all this if reading in values from a file.

		'------------------------------
		'Casting into the pipe database
		'------------------------------

		Dim PipeMatlIndex As Integer 'PipeMaterial(PipeMatlIndex)
		Dim PipeSizeIndex As Integer 'PipeSize(PipeSizeIndex)
		Dim PipeTypeIndex As Integer '(PipeTypeIndex)
		'------------------------------

		Select Case diaChangeType
			Case GlobalMod.diaChangeEnum.diaInput, GlobalMod.diaChangeEnum.diaInputReduced
				PIPEMod.GetPipeMST(Material, Size, MaterialType, PipeMatlIndex, PipeSizeIndex, PipeTypeIndex)
			Case GlobalMod.diaChangeEnum.diaSolver, GlobalMod.diaChangeEnum.diaSolverReduced
				PIPEMod.GetPipeMST(Material, SolverSize, SolverMaterialType, PipeMatlIndex, PipeSizeIndex, PipeTypeIndex)
		End Select

		If PipeMatlIndex > 0 And PipeSizeIndex > 0 And PipeTypeIndex > 0 Then
			Dim NewWallThicknessFeet As Single
			NewWallThicknessFeet = PipeMaterialList(PipeMatlIndex).PipeSize(PipeSizeIndex).PipeType(PipeTypeIndex).WallThicknessFeet

			' Missing units are replaced with the preferred small-length units before converting
			' from the database's feet value.
			If Not UnitsExist(WallThicknessUnits) Then WallThicknessUnits = ParameterData.PreferredUnits(GlobalMod.sysUnitsTypeEnum.Length_Small)
			mvarWallThickness = NewWallThicknessFeet * UNITS.Convert_From_Feet(WallThicknessUnits)

		Else
			'Do not clear thickness.
		End If

	End Sub

	Private Sub UpdateHTWallThickness(Optional ByRef diaChangeType As GlobalMod.diaChangeEnum = GlobalMod.diaChangeEnum.diaInput)

		'This procedure updates the conducting layer, the 2nd HT resistance layer,
		'to match the current wall thickness.

		If LoadFlag Then Exit Sub 'Do nothing.

		If HeatTransferModel <> 2 And HeatTransferModel <> 5 Then Exit Sub

		'The 2nd resistance layer must be in terms of current user units.
		'---------------------------

		Dim PipeMatlIndex As Integer
		Dim PipeSizeIndex As Integer
		Dim PipeTypeIndex As Integer
		Dim NewWallThicknessFeet As Single

		Select Case diaChangeType
			Case GlobalMod.diaChangeEnum.diaInput, GlobalMod.diaChangeEnum.diaInputReduced
				PIPEMod.GetPipeMST(Material, Size, MaterialType, PipeMatlIndex, PipeSizeIndex, PipeTypeIndex)
			Case GlobalMod.diaChangeEnum.diaSolver, GlobalMod.diaChangeEnum.diaSolverReduced
				PIPEMod.GetPipeMST(Material, SolverSize, SolverMaterialType, PipeMatlIndex, PipeSizeIndex, PipeTypeIndex)
		End Select

		If PipeMatlIndex > 0 And PipeSizeIndex > 0 And PipeTypeIndex > 0 Then
			NewWallThicknessFeet = PipeMaterialList(PipeMatlIndex).PipeSize(PipeSizeIndex).PipeType(PipeTypeIndex).WallThicknessFeet
		Else
			Exit Sub
		End If

		With mvarHTResistance(2)
			' The wall layer thickness follows the database only when that layer is applied, has
			' valid units, and has a conductivity source other than 0. It is converted into the
			' layer's own units.
			If UnitsExist(.ThicknessUnits) And .Applied And (.ConductivitySourceType <> 0) Then
				.Thickness = NewWallThicknessFeet * UNITS.Convert_From_Feet(.ThicknessUnits)
			End If
		End With

	End Sub

	Public Sub SPInitializeCoordinates()

		'Dimensions the arrays to store temporary coordinates used to compare vertex
		'Xwksp and Ywksp values.

		If NumVerticies > 0 Then
			' The arrays are used from index 1, matching the vertex numbering; index 0 stays
			' unused.
			ReDim mvarSP_X(NumVerticies), mvarSP_Y(NumVerticies)

			For Index As Integer = 1 To NumVerticies
				mvarSP_X(Index) = Xwksp(Index)
				mvarSP_Y(Index) = Ywksp(Index)
			Next Index
		Else
			Erase mvarSP_X, mvarSP_Y
		End If

	End Sub

	Public Sub RemoveRedundantVertices()

		'Removes all vertices from this pipe that lie
		'in a straight line with both of their neighbors.

		For Index As Integer = mGoPipe.RealLink.PointsCount - 1 To 2 Step -1
			' In Visual Basic, And binds tighter than Or, so a vertex is removed when it lines up
			' with both neighbours on X, or with both neighbours on Y.
			If Xwksp(Index) = Xwksp(Index - 1) And Xwksp(Index) = Xwksp(Index + 1) Or _
			Ywksp(Index) = Ywksp(Index - 1) And Ywksp(Index) = Ywksp(Index + 1) Then
				RemoveVertex(Index)
			End If
		Next Index

	End Sub

	Public Function IsPipeOrthogonal() As Boolean

		'Returns True if each segment of the pipe is at right angles to its neighbors.
		'Otherwise, returns False.

		'For all but the first vertex, loop around making sure each vertex is
		'orthogonal with its predecessor.
		IsPipeOrthogonal = True
		' A segment passes when its two points share X or Y, so zero-length segments pass, and a
		' pipe with fewer than two vertices returns True.
		For VertIndex As Integer = 2 To NumVerticies
			If Xwksp(VertIndex) = Xwksp(VertIndex - 1) Or Ywksp(VertIndex) = Ywksp(VertIndex - 1) Then
				'OK.
			Else
				IsPipeOrthogonal = False
				Exit For 'We have all we need.
			End If
		Next VertIndex

	End Function

	Public Sub FlipVertex(ByRef VertIndex As Integer)

		'Rotates a vertex about the midpoint of a diagonal drawn between its neighboring coordinates.
		'Uses the x and y values of the vertex and its neighbors when translating to the new vertex position.

		If (Xwksp(VertIndex) = Xwksp(VertIndex + 1)) And (Ywksp(VertIndex) = Ywksp(VertIndex - 1)) Then
			Xwksp(VertIndex) = Xwksp(VertIndex - 1)
			Ywksp(VertIndex) = Ywksp(VertIndex + 1)
			Exit Sub
		End If

		If (Xwksp(VertIndex) = Xwksp(VertIndex - 1)) And (Ywksp(VertIndex) = Ywksp(VertIndex + 1)) Then
			Xwksp(VertIndex) = Xwksp(VertIndex + 1)
			Ywksp(VertIndex) = Ywksp(VertIndex - 1)
			Exit Sub
		End If

	End Sub

	Public Function IsVertexOrthogonal(ByRef Vertex As Integer) As Boolean

		'True if the specified pipe vertex is orthogonal to its neighbor vertex.
		IsVertexOrthogonal = True

		If Vertex = 1 Then

			'Came from a node. Is the next one O.K.?

			If (Xwksp(Vertex) = Xwksp(Vertex + 1)) Or (Ywksp(Vertex) = Ywksp(Vertex + 1)) Then
				'OK.
			Else
				IsVertexOrthogonal = False
			End If

		ElseIf Vertex = NumVerticies Then 'Going to a node. Is the previous one O.K.?
			If (Xwksp(Vertex) = Xwksp(Vertex - 1)) Or (Ywksp(Vertex) = Ywksp(Vertex - 1)) Then
				'OK.
			Else
				IsVertexOrthogonal = False
			End If

		Else

			'Everybody else has two neighbors. Does the previous one agree?

			If (Xwksp(Vertex) = Xwksp(Vertex - 1)) Or (Ywksp(Vertex) = Ywksp(Vertex - 1)) Then
				'OK.
			Else
				IsVertexOrthogonal = False
			End If
		End If

	End Function

	Public Sub LumpData(ByRef OtherPipe As CPipe, Optional ByRef ErrorMessage As String = "")

		ErrorMessage = ""

		'check for alike diameters
		If NearRealNumbers(ID, OtherPipe.ID, 0.99999) = False Then
			ErrorMessage = "Cannot lump pipes. Diameters are different."
			Exit Sub
		End If

		'check for Length Units
		If UnitsExist(LengthUnits) = False Then
			ErrorMessage = "Cannot lump pipes. Length not defined for source pipe."
			Exit Sub
		End If

		If UnitsExist(OtherPipe.LengthUnits) = False Then
			ErrorMessage = "Cannot lump pipes. Length not defined for lumped pipe."
			Exit Sub
		End If

		Dim ElevationDif As Single
		Dim LengthDif As Single
		Dim LengthIndex As Integer 'index into length segment list
		Dim TempString As String 'temp var for holding losses string

		'Combine Design Factors using length-weighted mean
		If Me.DesignFactor(GlobalMod.diaChangeEnum.diaInput) <> OtherPipe.DesignFactor(GlobalMod.diaChangeEnum.diaInput) Then
			' Length-weighted mean. For example, 0.9 over 100 ft and 1.1 over 300 ft gives (90 +
			' 330) / 400 = 1.05.
			Me.DesignFactor(GlobalMod.diaChangeEnum.diaInput) = ((Me.DesignFactor(GlobalMod.diaChangeEnum.diaInput) * Me.LengthTotalFeet) + (OtherPipe.DesignFactor(GlobalMod.diaChangeEnum.diaInput) * OtherPipe.LengthTotalFeet)) / (Me.LengthTotalFeet + OtherPipe.LengthTotalFeet)
		End If
		If DesignFactorLosses <> OtherPipe.DesignFactorLosses Then
			' Weighted by each pipe's added loss K. It is skipped when both K values are zero,
			' which would otherwise divide by zero.
			If Me.AddLossK(False) > 0 Or OtherPipe.AddLossK(False) > 0 Then
				Me.DesignFactorLosses = ((Me.DesignFactorLosses * Me.AddLossK(False)) + (OtherPipe.DesignFactorLosses * OtherPipe.AddLossK(False))) / (Me.AddLossK(False) + OtherPipe.AddLossK(False))
			End If
		End If

		'If pipe flat, and lumping to flat pipe, then treat as simple case
		If Me.NumLengthSegments <= 1 And OtherPipe.NumLengthSegments <= 1 _
			And NearRealNumbers(Me.LengthSegmentEndElevFeet(1), OtherPipe.LengthSegmentEndElevFeet(1), 0.99999) _
			And NearRealNumbers(Me.BeginElevFeet, OtherPipe.LengthSegmentEndElevFeet(1), 0.99999) _
			And NearRealNumbers(Me.LengthSegmentEndElevFeet(1), OtherPipe.BeginElevFeet, 0.99999) _
			And NearRealNumbers(Me.BeginElevFeet, OtherPipe.BeginElevFeet, 0.99999) Then

			LengthDif = OtherPipe.LengthSegmentLength(1) * UNITS.GetConversionFactor(GlobalMod.sysUnitsTypeEnum.Length, OtherPipe.LengthUnits, LengthUnits)
			mvarLengthSegmentLength(1) = mvarLengthSegmentLength(1) + LengthDif
			' The per-segment lengths are kept in user units and in feet, so both arrays must be
			' updated together before SetPipeLength.
			mvarLengthSegmentLengthFeet(1) = mvarLengthSegmentLength(1) * UNITS.GetConversionFactor(GlobalMod.sysUnitsTypeEnum.Length, LengthUnits, "feet")
			SetPipeLength()

		Else
			'add length segments for each of OtherPipe's length segments
			For LengthIndex = 1 To OtherPipe.NumLengthSegments
				' The other pipe's lengths and elevations are converted into this pipe's own
				' length and elevation units before they are appended.
				LengthDif = OtherPipe.LengthSegmentLength(LengthIndex) * UNITS.GetConversionFactor(GlobalMod.sysUnitsTypeEnum.Length, OtherPipe.LengthUnits, LengthUnits)
				ElevationDif = OtherPipe.LengthSegmentEndElev(LengthIndex) * UNITS.GetConversionFactor(GlobalMod.sysUnitsTypeEnum.Length, OtherPipe.ElevationUnits, ElevationUnits)
				Me.AddLengthSegment(LengthDif, ElevationDif)
			Next
		End If

		'Combine Losses Strings
		TempString = OtherPipe.AddLossObj.BuildLossString()
		Me.mvarAddLossObj.ParseLossString(TempString, True)
		Me.PipeLossString = Me.mvarAddLossObj.BuildLossString()

		'Extend New Pipe line drawing
		If Me.NumVerticies + OtherPipe.NumVerticies - 1 < 100 Then
			For VertIndex As Integer = 2 To OtherPipe.NumVerticies
				GoPipe.RealLink.AddPoint(OtherPipe.Xwksp(VertIndex), OtherPipe.Ywksp(VertIndex))
			Next VertIndex
		ElseIf Me.NumVerticies < 100 Then
			GoPipe.RealLink.AddPoint(OtherPipe.Xwksp(OtherPipe.NumVerticies), OtherPipe.Ywksp(OtherPipe.NumVerticies))
		Else
			' When there is no room for any point, this pipe's last vertex is moved onto the other
			' pipe's end point instead.
			Xwksp(NumVerticies) = OtherPipe.PointEnd.X
			Ywksp(NumVerticies) = OtherPipe.PointEnd.Y
		End If

		'Tidy up
		Me.RemoveRedundantVertices()

	End Sub

	Public Function PressureStagMaxMin(ByRef maxMinFlag As GlobalMod.MaxMinEnum, ByRef BaseOnGagePressure As Boolean) As Single

		'Compute the local max or min along the pipe based on the max or min at the end nodes.

		Dim eCurrentSegmentEndElevFeet As Single
		Dim dStagLocal As Single
		Dim dSpGrav As Single
		Dim pStagMaxMin As Single

		'calc specific gravity for current pipe
		If COMPDATA.SystemData.VariableGExists = 0 Then
			dSpGrav = CSng(mvarrho * COMPDATA.SystemData.Gravity * 0.0069444438888889)
		Else
			dSpGrav = CSng(mvarrho * SolveMod.G * 0.0002158399718807119)
		End If

		Dim sgSegment As Integer 'index into length segment list
		Dim Li As Single
		Dim Dpstag_i As Single
		Dim dstag_i As Single

		' The inlet value seeds the max/min, so the result is never beyond it in the searched
		' direction. Only the inlet and the segment end points are sampled.
		dStagLocal = OutputPressureStag(1)
		If BaseOnGagePressure = True Then
			dStagLocal = dStagLocal - GetPAmbientAt(GlobalMod.PressureAmbientLocationEnum.UseElevation, 0, 0, mvarBeginElevationFeet, 0)
		End If
		pStagMaxMin = dStagLocal

		'set maxmin to start point pipe elevation
		eCurrentSegmentEndElevFeet = 0

		For sgSegment = 1 To mvarNumLengthSegments
			' Despite its name, this variable accumulates distance along the pipe in feet, not
			' elevation; it is the x value for both interpolations below.
			eCurrentSegmentEndElevFeet = eCurrentSegmentEndElevFeet + LengthSegmentLengthFeet(sgSegment)
			' Li is the elevation a straight pipe would have at this distance, interpolated from
			' the inlet elevation to the final segment's end elevation. For example, with a 0 ft
			' inlet, a 0 ft outlet and 200 ft total length, Li is 0 at every point.
			Li = CommonNumbers.Interpolate_Y(eCurrentSegmentEndElevFeet, 0, LengthTotalFeet, mvarBeginElevationFeet, LengthSegmentEndElevFeet(mvarNumLengthSegments))
			Dpstag_i = Interpolate_Y(eCurrentSegmentEndElevFeet, 0, LengthTotalFeet, OutputPressureStag(1), OutputPressureStag(2))
			' Corrects the linearly interpolated pressure for the real elevation. In the example
			' above, a segment ending at -10 ft gets +10 * dSpGrav, so a dip shows a higher
			' pressure than the straight line gives.
			dstag_i = Dpstag_i + ((Li - (LengthSegmentEndElevFeet(sgSegment))) * dSpGrav)

			If BaseOnGagePressure = True Then
				dstag_i = dstag_i - GetPAmbientAt(GlobalMod.PressureAmbientLocationEnum.UseElevation, 0, 0, LengthSegmentEndElevFeet(sgSegment), 0)
			End If

			If maxMinFlag = GlobalMod.MaxMinEnum.MaxFlag Then
				pStagMaxMin = CommonNumbers.Maximum(pStagMaxMin, dstag_i)
			Else
				pStagMaxMin = CommonNumbers.Minimum(pStagMaxMin, dstag_i)
			End If
		Next 'sgSegment

		PressureStagMaxMin = pStagMaxMin

	End Function

	Public Sub SetLoadFlagForObj(ByRef LoadFlagValue As Integer)

		'Sets the internal LoadFlag variable to the
		'argument value.
		LoadFlag = (LoadFlagValue <> 0)

	End Sub

	Public Function ArchiveCostOutput() As String

		'Executable
		If GlobalMod.EXE_Mode Then
			On Error Resume Next
		End If
		'End Executable

		'Returns the cost output to record in the archive file.

		ArchiveCostOutput = CommonStrings.ToSTR(mvarNumber)
		' The archive line is "number,1,optimize flag"; the middle field is always written as 1.
		ArchiveCostOutput = ArchiveCostOutput & "," & CommonStrings.ToSTR(1)
		ArchiveCostOutput = ArchiveCostOutput & "," & CommonStrings.ToSTR(mvarOptimizeFlag)

	End Function

	Public Sub UnarchiveCostOutput(ByRef ArchiveString As String)

		'Executable
		If GlobalMod.EXE_Mode Then
			On Error Resume Next
		End If
		'End Executable

		Dim LengthOutput As Integer 'not used in this context

		Dim ArchiveIndex As Integer 'index into the ArchiveString
		'because we are reading left to right
		'let's initialize to the first character in the string
		ArchiveIndex = 1
		Dim SeparatorType As Integer = 0 'separator type for reading the values
		Dim SecondValue As Integer 'second archived value
		Dim PipeNumber As Integer 'archived pipe number

		'Recover the cost output.
		GetIntegerData(ArchiveString, ArchiveIndex, SeparatorType, PipeNumber, LengthOutput)

		GetIntegerData(ArchiveString, ArchiveIndex, SeparatorType, SecondValue, LengthOutput)

		Dim OptimizeFlagValue As Integer 'archived optimize flag
		GetIntegerData(ArchiveString, ArchiveIndex, SeparatorType, OptimizeFlagValue, LengthOutput)

	End Sub

	Public Function WettedPerimeter(Optional ByRef diaChangeType As GlobalMod.diaChangeEnum = GlobalMod.diaChangeEnum.diaSolverReduced) As Single

		'Returns 4A/D, which is the perimeter of a round pipe.
		WettedPerimeter = CSng((4 * Area(diaChangeType)) / IDFeet(diaChangeType))

	End Function

	Public Sub ClearHTResistance(Optional ByRef ClearRow As Integer = 0)

		Dim HTLayerIndex As Integer
		' Row 0 resets all six layers; any other value resets only that row.
		If ClearRow = 0 Then
			For HTLayerIndex = 1 To 6
				mvarHTResistance(HTLayerIndex) = Nothing
				mvarHTResistance(HTLayerIndex) = New CHTResistance
			Next HTLayerIndex
		Else
			mvarHTResistance(ClearRow) = Nothing
			mvarHTResistance(ClearRow) = New CHTResistance
		End If

	End Sub

End Class
