Option Compare Text

Partial Friend Class CPipe

    Public Function SetConnectedJcts(Optional ByRef FastCheck As Boolean = True) As Integer

        'purpose: Called by CSubmodel.AddToWorkspace; by CSubmodel.UpdateWorkspace
        '   If pipe has endpoints at present jcts - handle it

        Dim Stat As Integer
        Dim JctIndex As Integer
        Dim DuplicatePipeError As Boolean
        Dim NewUpstreamJctLabel As Integer
        Dim NewDownstreamJctLabel As Integer
        Dim i As Integer

        If (UpstreamJctLabel > 0) Then
            ' Array index of the junction this end was on before the search. It is kept so that
            ' junction can still be refreshed at the end of the method after the label is cleared
            ' below.
            NewUpstreamJctLabel = WORKMOD.JctIndexFromTag(UpstreamJctLabel)
        End If
        If (DownstreamJctLabel > 0) Then
            NewDownstreamJctLabel = WORKMOD.JctIndexFromTag(DownstreamJctLabel)
        End If
        ' Both ports are cleared before the search, and this method does not set them again.
        GoPipe.ToPort = Nothing
        GoPipe.FromPort = Nothing
        DuplicatePipeError = False
        'first look for jctObj and see if the first or last point of the pipe is on any Jcts
        JctIndex = 0
        ' With FastCheck, the recorded upstream junction is tested first, and the full scan runs
        ' only when the start point is outside its bounds. With FastCheck False only the scan is
        ' used.
        If ((UpstreamJctLabel > 0) And FastCheck) Then  'the start of the pipe
            'this is a quick check if the pipe originated on a jct in the workspace
            'if it wasn't, the following for .. next loop will take care of it
            i = WORKMOD.JctIndexFromTag(UpstreamJctLabel)
            If (i > 0) Then
                With JctObj(i)
                    If (.GoJunction.Image.Bounds.Contains(PointStart)) Then
                        ' JctIndex holds the junction's Number, which is its label and not an
                        ' array position. It is turned into an array index with JctIndexFromTag
                        ' before use.
                        JctIndex = .Number
                    End If
                End With
            End If
        End If
        If (JctIndex = 0) Then
            ' The scan takes the first junction in array order whose image bounds contain the
            ' start point, so with overlapping junctions the lowest index wins.
            For i = 1 To MaxJctIndex
                With JctObj(i)
                    If (.GoJunction.Image.Bounds.Contains(PointStart)) Then
                        JctIndex = .Number
                        Exit For
                    End If
                End With
            Next i
        End If
        If (JctIndex > 0) Then
            i = WORKMOD.JctIndexFromTag(JctIndex)
            ' AddPipe is called only when PipeConnectedAt reports 0, so an end already attached
            ' here is not added twice.
            If (JctObj(i).PipeConnectedAt(mvarNumber) = 0) Then
                ' The upstream end is registered with the negated pipe number and the downstream
                ' end with the positive one. Every AddPipe and RemovePipe call below must use the
                ' matching sign to act on the right end.
                Stat = JctObj(i).AddPipe(-mvarNumber, -1, False)
                ' AddPipe results: above 0 means the end is rejected and handled as unattached, -1
                ' flags a duplicate, and 0 or below counts as attached.
                If (Stat > 0) Then
                    JctIndex = 0    ' the jct and the pipe are not touching
                ElseIf (Stat = -1) Then
                    DuplicatePipeError = True
                End If
            End If
        End If
        ' The start moved to a different junction or off all junctions, so the upstream entry on
        ' the old junction is removed.
        If ((UpstreamJctLabel <> JctIndex) And UpstreamJctLabel > 0) Then
            i = WORKMOD.JctIndexFromTag(UpstreamJctLabel)
            If (i > 0) Then
                Stat = JctObj(i).RemovePipe(-mvarNumber)
                If (Stat = -1) Then DuplicatePipeError = True
            End If
        ElseIf ((JctIndex = DownstreamJctLabel) And JctIndex > 0) Then
            ' Reached when the start now lies on the junction recorded as downstream. The
            ' downstream entry there is removed, and the downstream pass below adds it back only
            ' if the end point is still found on a junction.
            i = WORKMOD.JctIndexFromTag(DownstreamJctLabel)
            If (i > 0) Then
                Stat = JctObj(i).RemovePipe(mvarNumber)
                If (Stat = -1) Then DuplicatePipeError = True
            End If
        End If
        ' The new upstream junction is recorded only when AddPipe returns 0 or below. A label that
        ' is not in the workspace clears this end.
        If ((UpstreamJctLabel <> JctIndex) And JctIndex > 0) Then
            i = WORKMOD.JctIndexFromTag(JctIndex)
            If (i > 0) Then
                Stat = JctObj(i).AddPipe(-mvarNumber, -1, False)
                If (Stat <= 0) Then
                    UpstreamJctLabel = JctIndex
                    UpstreamJctIndex = i
                    If (Stat = -1) Then DuplicatePipeError = True
                End If
            Else
                'this is an orphaned jct. a jct exists in the model that
                'is not present in the workspace
                UpstreamJctLabel = 0
                UpstreamJctIndex = 0
            End If
        ElseIf (JctIndex = 0) Then
            ' No junction contains the start point, so the upstream end becomes unattached.
            UpstreamJctLabel = 0
            UpstreamJctIndex = 0
        ElseIf (UpstreamJctLabel > 0) Then
            ' Same junction as before, so the label is kept and only the array index is derived
            ' from it again.
            UpstreamJctIndex = WORKMOD.JctIndexFromTag(UpstreamJctLabel)
        End If
        ' The downstream pass mirrors the upstream one, using PointEnd and the positive pipe
        ' number.
        JctIndex = 0
        If ((DownstreamJctLabel > 0) And FastCheck) Then
            'this is a quick check if the pipe terminated on a jct in the workspace
            'if it didn't, the following for .. next loop will take care of it
            i = WORKMOD.JctIndexFromTag(DownstreamJctLabel)
            If (i > 0) Then
                With JctObj(i)
                    If (.GoJunction.Image.Bounds.Contains(PointEnd)) Then
                        JctIndex = .Number
                    End If
                End With
            End If
        End If
        If (JctIndex = 0) Then
            For i = 1 To MaxJctIndex
                With JctObj(i)
                    If (.GoJunction.Image.Bounds.Contains(PointEnd)) Then
                        JctIndex = .Number
                        Exit For
                    End If
                End With
            Next i
        End If
        If (JctIndex > 0) Then
            i = WORKMOD.JctIndexFromTag(JctIndex)
            If (JctObj(i).PipeConnectedAt(mvarNumber) = 0) Then
                Stat = JctObj(i).AddPipe(mvarNumber, -1, False)
                If (Stat > 0) Then
                    JctIndex = 0    ' the jct and the pipe are not touching
                ElseIf (Stat = -1) Then
                    DuplicatePipeError = True
                End If
            End If
        End If
        If ((DownstreamJctLabel <> JctIndex) And (DownstreamJctLabel > 0)) Then
            i = WORKMOD.JctIndexFromTag(DownstreamJctLabel)
            If (i > 0) Then
                Stat = JctObj(i).RemovePipe(mvarNumber)
                If (Stat = -1) Then DuplicatePipeError = True
            End If
        ElseIf ((JctIndex = UpstreamJctLabel) And (JctIndex > 0)) Then
            i = WORKMOD.JctIndexFromTag(UpstreamJctLabel)
            If (i > 0) Then
                Stat = JctObj(i).RemovePipe(-mvarNumber)
                If (Stat = -1) Then DuplicatePipeError = True
            End If
        End If
        If ((DownstreamJctLabel <> JctIndex) And (JctIndex > 0)) Then
            i = WORKMOD.JctIndexFromTag(JctIndex)
            If (i > 0) Then
                Stat = JctObj(i).AddPipe(mvarNumber, -1, False)
                If (Stat <= 0) Then
                    DownstreamJctLabel = JctIndex
                    DownstreamJctIndex = i
                    If (Stat = -1) Then DuplicatePipeError = True
                End If
            Else
                'this is an orphaned jct. a jct exists in the model that
                'is not present in the workspace
                DownstreamJctLabel = 0
                DownstreamJctIndex = 0
            End If
        ElseIf (JctIndex = 0) Then
            DownstreamJctLabel = 0
            DownstreamJctIndex = 0
        ElseIf (DownstreamJctLabel > 0) Then
            DownstreamJctIndex = WORKMOD.JctIndexFromTag(DownstreamJctLabel)
        End If

        'Jct indices my be set to 0 if the JctLabels are not 0
        i = WORKMOD.JctIndexFromTag(UpstreamJctLabel)
        If (i > 0) Then
            ' A junction with a non-empty JctClosedBy is reported through the same error flag as a
            ' duplicate.
            If (Len(JctObj(i).JctClosedBy) > 0) Then DuplicatePipeError = True
        End If
        i = WORKMOD.JctIndexFromTag(DownstreamJctLabel)
        If (i > 0) Then
            If (Len(JctObj(i).JctClosedBy) > 0) Then DuplicatePipeError = True
        End If

        ' CInt(True) is -1 in VB, so this returns -1 when any end hit a duplicate attachment or a
        ' junction with a non-empty JctClosedBy, and 0 otherwise.
        SetConnectedJcts = CInt(DuplicatePipeError)

        With GoPipe
            ' Refreshes the junction the end is now on. When the end ended up unattached, the
            ' junction it was on before the search is refreshed instead.
            If (UpstreamJctIndex > 0) Then
                JctObj(UpstreamJctIndex).SetConnectedPipes(True)
            ElseIf (NewUpstreamJctLabel > 0) Then
                JctObj(NewUpstreamJctLabel).SetConnectedPipes(True)
            End If
            If (DownstreamJctIndex > 0) Then
                JctObj(DownstreamJctIndex).SetConnectedPipes(True)
            ElseIf (NewDownstreamJctLabel > 0) Then
                JctObj(NewDownstreamJctLabel).SetConnectedPipes(True)
            End If
            'must set the position where the pipe begins and ends
            If (UpstreamJctIndex > 0) Then
                ' Snaps the first point to the upstream junction's centre. mvarX and mvarY run
                ' from 1 to RealLink.PointsCount, so the last entry is the downstream end.
                mvarX(1) = JctObj(UpstreamJctIndex).GoJunction.Center.X
                mvarY(1) = JctObj(UpstreamJctIndex).GoJunction.Center.Y
            End If
            If (DownstreamJctIndex > 0) Then
                mvarX(.RealLink.PointsCount) = JctObj(DownstreamJctIndex).GoJunction.Center.X
                mvarY(.RealLink.PointsCount) = JctObj(DownstreamJctIndex).GoJunction.Center.Y
            End If
        End With

    End Function

    ''' <summary>
    ''' Derives the diameter in feet from the geometry and its inputs, copies the results to the
    ''' solver fields and keeps the workspace min and max diameter in step. Geometry values not
    ''' listed leave mvarIDFeet as it was.
    ''' </summary>
    Private Sub IDChange()

        Dim oldID As Single
        Dim RectWettedPerimeter As Single

        ' In EXE_Mode any runtime error is skipped and execution goes on with the next statement.
        If (EXE_Mode) Then On Error Resume Next

        oldID = mvarIDFeet
        ' Zeroed first so that only geometry 4 leaves a non-zero width and height, and the solver
        ' copies below get 0 for every other shape.
        mvarDuctWidthFeet = 0
        mvarDuctHeightFeet = 0

        Select Case Geometry
            ' Geometries 0 and 3 use the entered inner diameter. Missing units or a non-positive
            ' value reset the input to "None" and zero the diameter and area.
            Case 0, 3
                If (UnitsExist(mvarIDUnits) And mvarID > 0) Then
                    mvarIDFeet = Convert_To_Feet(mvarIDUnits) * mvarID
                Else
                    mvarIDUnits = "None" : mvarIDFeet = 0 : mvarArea = 0
                End If
            Case 4
                'one of the other vars drives the mvarID and the area
                If (UnitsExist(mvarNonCylinderDimension1Units) And mvarNonCylinderDimension1 > 0) Then
                    mvarDuctWidthFeet = mvarNonCylinderDimension1 * Convert_To_Feet(mvarNonCylinderDimension1Units)
                Else
                    mvarNonCylinderDimension1Units = "None" : mvarNonCylinderDimension1 = 0 : mvarDuctWidthFeet = 0
                End If
                If (UnitsExist(mvarNonCylinderDimension2Units) And mvarNonCylinderDimension2 > 0) Then
                    mvarDuctHeightFeet = mvarNonCylinderDimension2 * Convert_To_Feet(mvarNonCylinderDimension2Units)
                Else
                    mvarNonCylinderDimension2Units = "None" : mvarNonCylinderDimension2 = 0 : mvarDuctHeightFeet = 0
                End If
                If (mvarDuctWidthFeet > 0 And mvarDuctHeightFeet > 0) Then
                    ' Hydraulic diameter is 4A/P. Example: 2 ft by 1 ft gives A = 2 ft2 and P = 6
                    ' ft, so the diameter is 8/6, about 1.333 ft.
                    mvarArea = mvarDuctWidthFeet * mvarDuctHeightFeet
                    RectWettedPerimeter = 2 * mvarDuctWidthFeet + 2 * mvarDuctHeightFeet
                    mvarIDFeet = 4 * mvarArea / RectWettedPerimeter
                Else : mvarIDFeet = 0 : mvarArea = 0
                End If

            Case 2
                'area and one linear dimension are available
                'does it take a constant wetted perimeter and maintain the
                'same diameter or does it take the same diameter and change
                'the wetted perimeter?
                If (UnitsExist(mvarNonCylinderDimension1Units) And mvarNonCylinderDimension1 > 0) Then
                    ' Here dimension 1 is an area, converted with square-foot units, and dimension
                    ' 2 is the wetted perimeter. Example: 0.5 ft2 and 2.5 ft give 4 x 0.5 / 2.5 =
                    ' 0.8 ft. Width and height stay 0.
                    mvarArea = mvarNonCylinderDimension1 * Convert_To_Feet_Squared(mvarNonCylinderDimension1Units)
                Else
                    mvarNonCylinderDimension1Units = "None" : mvarNonCylinderDimension1 = 0 : mvarArea = 0
                End If
                If (UnitsExist(mvarNonCylinderDimension2Units) And mvarNonCylinderDimension2 > 0) Then
                    RectWettedPerimeter = mvarNonCylinderDimension2 * Convert_To_Feet(mvarNonCylinderDimension2Units)
                Else
                    mvarNonCylinderDimension2Units = "None" : mvarNonCylinderDimension2 = 0
                End If
                If (mvarArea > 0 And RectWettedPerimeter > 0) Then
                    mvarIDFeet = 4 * mvarArea / RectWettedPerimeter
                Else : mvarIDFeet = 0
                End If
                'for this geom, the mvarIDFeet might not be larger than the MaxDiameter but might be the smallest
        End Select
        'always work with a dimension in feet in the solver
        mvarSolverIDFeet = mvarIDFeet
        mvarSolverDuctWidthFeet = mvarDuctWidthFeet
        mvarSolverDuctHeightFeet = mvarDuctHeightFeet

        If (Not LoadFlag) Then
            ' If the old diameter was the current maximum or minimum, the new value may leave that
            ' extreme stale, so all diameters are rescanned. Otherwise widening the range is
            ' enough. None of this runs while LoadFlag is set.
            If (oldID = COMPDATA.WorkspacePref.MaxDiameter Or oldID = COMPDATA.WorkspacePref.MinDiameter) Then
                'make sure the MaxDia is the max of all dia
                FindMaxMinDia()
            Else
                If (mvarIDFeet > COMPDATA.WorkspacePref.MaxDiameter) Then
                    COMPDATA.WorkspacePref.MaxDiameter = mvarIDFeet
                End If
                If (mvarIDFeet < COMPDATA.WorkspacePref.MinDiameter) Then
                    COMPDATA.WorkspacePref.MinDiameter = mvarIDFeet
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets either the input width or the solver width. The area is recalculated only when the
    ''' value actually changes. Reduced change types are logged and vdata is ignored.
    ''' </summary>
    Public Sub DuctWidthFeetSet(ByRef vdata As Double, Optional ByRef diaChangeType As diaChangeEnum = diaChangeEnum.diaInput)

        If (EXE_Mode) Then On Error Resume Next

        Select Case diaChangeType
            Case diaChangeEnum.diaInput
                If mvarDuctWidthFeet <> vdata Then
                    mvarDuctWidthFeet = vdata
                    Me.CalcPipeArea(diaChangeEnum.diaInput, False)
                End If
            Case diaChangeEnum.diaSolver
                If mvarSolverDuctWidthFeet <> vdata Then
                    mvarSolverDuctWidthFeet = vdata
                    Me.CalcPipeArea(diaChangeEnum.diaSolver, False)
                End If
            Case diaChangeEnum.diaInputReduced, diaChangeEnum.diaSolverReduced
                'don't allow these for this class
                WriteLog()
        End Select

    End Sub

    ''' <summary>
    ''' Same rules as DuctWidthFeetSet, applied to the height.
    ''' </summary>
    Public Sub DuctHeightFeetSet(ByRef vdata As Double, Optional ByRef diaChangeType As diaChangeEnum = diaChangeEnum.diaInput)

        If (EXE_Mode) Then On Error Resume Next

        Select Case diaChangeType
            Case diaChangeEnum.diaInput
                If mvarDuctHeightFeet <> vdata Then
                    mvarDuctHeightFeet = vdata
                    Me.CalcPipeArea(diaChangeEnum.diaInput, False)
                End If
            Case diaChangeEnum.diaSolver
                If mvarSolverDuctHeightFeet <> vdata Then
                    mvarSolverDuctHeightFeet = vdata
                    Me.CalcPipeArea(diaChangeEnum.diaSolver, False)
                End If
            Case diaChangeEnum.diaInputReduced, diaChangeEnum.diaSolverReduced
                'don't allow these for this class
                WriteLog()
        End Select

    End Sub

    ''' <summary>
    ''' Rebuilds the list of required inputs. Each entry has a label in mvarPropDefString and a
    ''' status in mvarPropDefStatus, 1 for present and 0 for missing. Returns False if any entry is
    ''' 0.
    ''' </summary>
    Public Function IsPipeDefined(Optional ByRef UpdateTheCheckList As Boolean = True) As Boolean

        'purpose: called when the Calculate command is Executed and after changing models
        '   called when the Data Specs Button on Pipe Form is selected
        '   ensures data necessary to solve model are present.
        Dim Stat As Boolean
        Dim AllAttachedHTOk As Boolean
        Dim ii As Integer
        Dim lReducedHydraulicDiameter As Single
        Dim ok_NoBlankAreaFound As Boolean

        If (EXE_Mode) Then On Error Resume Next

        Stat = True
        ' Entries go from index 1 to mvarNumPropDefs with index 0 unused, and these arrays hold
        ' indices up to 20.
        ReDim mvarPropDefString(20)
        ReDim mvarPropDefStatus(20)
        mvarNumPropDefs = 0
        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Pipe Length"
        If (UnitsExist(mvarLengthUnits)) Then
            mvarPropDefStatus(mvarNumPropDefs) = 1
        Else
            Stat = False : mvarPropDefStatus(mvarNumPropDefs) = 0
        End If
        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Pipe Inner Diameter"
        If (UnitsExist(mvarIDUnits)) Then
            mvarPropDefStatus(mvarNumPropDefs) = 1
        Else
            Stat = False : mvarPropDefStatus(mvarNumPropDefs) = 0
        End If
        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Upstream Junction"
        If (UpstreamJctLabel = 0) Then
            Stat = False : mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If
        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Downstream Junction"
        If (DownstreamJctLabel = 0) Then
            Stat = False : mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If
        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Roughness/Friction"
        ' Type 0 needs roughness units, and types 3 and 4 need a non-zero value. Any other type
        ' passes without a check.
        If mvarRoughnessType = 0 And Not UnitsExist(mvarRoughnessUnits) Then
            Stat = False : mvarPropDefStatus(mvarNumPropDefs) = 0
        ElseIf (mvarRoughnessType = 3 And mvarRoughness = 0) Then
            Stat = False : mvarPropDefStatus(mvarNumPropDefs) = 0
        ElseIf (mvarRoughnessType = 4 And mvarRoughness = 0) Then
            Stat = False : mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If
        If (Geometry = 3) Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Coil Diameter"
            If (UnitsExist(Me.NonCylinderDimension1Units)) Then
                mvarPropDefStatus(mvarNumPropDefs) = 1
            Else
                Stat = False : mvarPropDefStatus(mvarNumPropDefs) = 0
            End If
        End If
        With mvarViscosityData
            Select Case .ViscosityModel
                Case 0

                Case 1, 2
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Brecht & Heller Constant"
                    ' Only a negative constant fails. Zero is accepted.
                    If (.ViscosityConstant(1) < 0) Then
                        Stat = False : mvarPropDefStatus(mvarNumPropDefs) = 0
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = 1
                    End If

                Case 3
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Power Law Constant #1"
                    If (Not UnitsExist(.ViscosityConstantUnits(1))) Then
                        Stat = False : mvarPropDefStatus(mvarNumPropDefs) = 0
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = 1
                    End If
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Power Law Constant #2"
                    ' The second power-law constant is checked by value, not by units.
                    If (.ViscosityConstant(2) = 0) Then
                        Stat = False : mvarPropDefStatus(mvarNumPropDefs) = 0
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = 1
                    End If

                Case 4
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Bingham Plastic Constant #1"
                    If (Not UnitsExist(.ViscosityConstantUnits(1))) Then
                        Stat = False : mvarPropDefStatus(mvarNumPropDefs) = 0
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = 1
                    End If
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Bingham Plastic Constant #2"
                    If (Not UnitsExist(.ViscosityConstantUnits(2))) Then
                        Stat = False : mvarPropDefStatus(mvarNumPropDefs) = 0
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = 1
                    End If
                Case 5
                    'at present no extra data is needed. if needed, some will be entered on the fluid dialog
                Case 7
                    'at present no extra data is needed. if needed, some will be entered on the fluid dialog
            End Select
        End With
        'allow the use of the same fluid as the system. (solver engine works with this)
        If (COMPDATA.SystemData.VariableProperties = 1) Then
            If (FluidType <> 0) Then
                'either defining a unique fluid or same fluid as the system
                '   user may want to vary the viscosity
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Pipe Fluid"
                If (EmptyString(FluidName)) Then
                    Stat = False : mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
            End If
            'if there is no fluid then there is no viscosity needed. so:....
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Viscosity"
            If (Not UnitsExist(FluidViscosityUnits)) Then
                Stat = False : mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If
        If (COMPDATA.SystemData.VariableProperties = 1 And COMPDATA.SystemData.ConstantDensity = 0) Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Density"
            If (Not UnitsExist(FluidDensityUnits)) Then
                Stat = False : mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If
        If (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH) Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Wavespeed"
            If (Not UnitsExist(WavespeedUnits)) Or Wavespeed <= 0 Then
                Stat = False : mvarPropDefStatus(mvarNumPropDefs) = 0
                ' For WavespeedSource 1 the label is replaced with a hint about missing fluid
                ' properties. The item is already marked missing. With VariableProperties 0 the
                ' hint appears only when FORMMDI(2) is False.
                If WavespeedSource = 1 Then
                    'main reason for not having a wavespeed is no calc. must have properties to calc
                    If (COMPDATA.SystemData.VariableProperties = 0) Then
                        If Not FORMMDI(2) Then
                            'may not have bothered to open system properties this time
                            mvarPropDefString(mvarNumPropDefs) = "Wavespeed - fluid properties are needed to calculate wavespeed - these are entered in the System Properties window"
                        End If
                    ElseIf (Not UnitsExist(FluidDensityUnits) Or Not UnitsExist(FluidBulkModulusUnits)) Then
                        mvarPropDefString(mvarNumPropDefs) = "Wavespeed - fluid properties are needed to calculate wavespeed - these are entered on the Fluid Properties tab"
                    End If
                End If
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If
        If (COMPDATA.SystemData.VariableProperties = 1) And (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH) Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Bulk Modulus"
            If (Not UnitsExist(FluidBulkModulusUnits)) Then
                Stat = False : mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If
        ' Impedance is tested only when every earlier item passed, so it is listed only when it is
        ' the sole problem left.
        If (Stat And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And B <= 0) Then
            Stat = False
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Impedance"
            mvarPropDefStatus(mvarNumPropDefs) = 0
        End If

        If IsHeatTransferModeled() Then
            If HeatTransferModel = 3 Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Heat Flux"
                ' Models 3 and 4 both read U and mvarU_Units, and only their labels differ.
                If (Not UnitsExist(mvarU_Units) Or U = 0) Then
                    Stat = False : mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
            ElseIf HeatTransferModel = 4 Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Heat Rate"
                If (Not UnitsExist(mvarU_Units) Or U = 0) Then
                    Stat = False : mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
            ElseIf HeatTransferModel = 2 Or _
                   HeatTransferModel = 5 Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Convection Coefficient"
                If (Not UnitsExist(mvarU_Units)) Then
                    Stat = False : mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Ambient Temperature"
                If (Not UnitsExist(mvarAmbientTemperatureUnits)) Then
                    Stat = False : mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If

                If HeatTransferModel = 5 Then
                    mvarNumPropDefs = mvarNumPropDefs + 1
                    mvarPropDefString(mvarNumPropDefs) = "Heat Flux"
                    If (Not UnitsExist(mvarHeatFluxWithConvectionUnits)) Then
                        Stat = False : mvarPropDefStatus(mvarNumPropDefs) = 0
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = 1
                    End If
                End If
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Heat Transfer Resistance Information"
                AllAttachedHTOk = True
                ' Slots 1 to 6 are checked and empty slots are skipped, so a pipe with no
                ' resistances attached passes.
                For ii = 1 To 6
                    If Not mvarHTResistance(ii) Is Nothing Then
                        AllAttachedHTOk = AllAttachedHTOk And mvarHTResistance(ii).IsHTResistanceDefined
                    End If
                Next ii
                If AllAttachedHTOk Then
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                Else
                    Stat = False : mvarPropDefStatus(mvarNumPropDefs) = 0
                End If
            ElseIf HeatTransferModel = 1 _
                    Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Ambient Temperature"
                If (Not UnitsExist(mvarAmbientTemperatureUnits)) Then
                    Stat = False : mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
            End If

        End If
        'make sure the user has specified a way to calc heat transfer with the insul thickness
        'with options
        'option #1.a) the total resistance of the wall of the pipe is given, entered in units of resistance.
        ' In this case, Insul. Thickness is not requirec - assume that the resistance of the metal is small
        '   compared to insul
        'option #1.b) just the total resistance of insulation is given in units of F-Ft2/Btu.(ht Resist of 1st resist.)
        'option #2) if only a convective coefficient is given (in Btu/(Hr ft2 F), but not the heat transfer
        'resistance, then the insulation thickness and conductivity is needed to calcultate the resistance
        'in this case, Insulation thickness is given and its kFactor is used to calc resistance.
        'for pipe, this applies to the LOSSTYPE_HEATFLUX only
        If COMPDATA.SystemData.VariableProperties = 0 Or COMPDATA.SystemData.VariableProperties = 1 Then
            ' Applied = -1 is VB's True. With VariableProperties 0 or 1 this check runs for every
            ' heat transfer model. For any other value it is skipped for models 2 and 5.
            If (mvarHTResistance(3).Applied = -1) Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Insulation Thickness"
                If (mvarHTResistance(3).Thickness <= 0) Then
                    Stat = False : mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
            End If
        ElseIf (Not (HeatTransferModel = 2) And Not (HeatTransferModel = 5)) Then
            If (mvarHTResistance(3).Applied = -1) Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Insulation Thickness"
                If (mvarHTResistance(3).Thickness <= 0) Then
                    Stat = False : mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
            End If
        End If
        'if the user gives insulation that is more than its dimensions, the
        'program will fail to find a grid. make sure that there will be room for the flow
        If (UnitsExist(mvarIDUnits) And InternalInsulationExists) Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Internal Insulation Thicker than Pipe Dimensions"
            ' Reset before the call. The item fails when the call leaves it True.
            ok_NoBlankAreaFound = False
            lReducedHydraulicDiameter = Me.ReducedHydraulicDiameterForInternalInsulation(diaChangeEnum.diaInput, ok_NoBlankAreaFound)
            If (ok_NoBlankAreaFound) Then
                Stat = False : mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If
        'test for a valid pipe size
        If IsPipeDiscreteOrDependent Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Pipe Size Range"
            If EmptyString(PipeSizeRangeName) Then
                Stat = False : mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        ' The model-wide status is updated only when this pipe's status flips and
        ' UpdateTheCheckList is True. Defined itself is always updated.
        If Defined <> Stat And UpdateTheCheckList = True Then
            'since something changed, check for multiple selections
            COMPDATA.SetModelDefinedStatus(1, Stat)
            GraphicsChange = True   ' updates the tv defined flag,..
        End If
        Defined = Stat
        If FORMMenus.tb_View_ShowObjectStatus.Pressed Then
            If WSLabelIndex > 0 Then
                UpdateWorkspaceLabels(WSLabelIndex) 'expensive in time
            End If
        End If

        IsPipeDefined = Stat

    End Function

    ''' <summary>
    ''' Converts the entered roughness into the solver's mvareps. Nothing is recomputed while
    ''' LoadFlag is set, and types not listed, such as 3 and 4, leave mvareps unchanged.
    ''' </summary>
    Private Sub RoughnessChange()

        If (EXE_Mode) Then On Error Resume Next

        If (LoadFlag) Then Exit Sub

        Select Case mvarRoughnessType
            Case 0
                If (UnitsExist(mvarSolverRoughnessUnits)) Then
                    ' Absolute roughness converted to feet. Without units mvareps is 0.
                    mvareps = mvarSolverRoughness * Convert_To_Feet(mvarSolverRoughnessUnits)
                Else : mvareps = 0
                End If
            Case 10
                If (UnitsExist(mvarSolverRoughnessUnits)) Then
                    ' Type 10 converts the solver roughness with s2/ft5 units instead of a length.
                    ' Without units mvareps is 0.
                    mvareps = mvarSolverRoughness * Convert_To_s2_ft5(mvarSolverRoughnessUnits)
                Else : mvareps = 0
                End If
            Case 1
                ' Relative roughness times the solver diameter, so IDChange must set
                ' mvarSolverIDFeet before this runs. Example: 0.0002 x 0.5 ft = 0.0001 ft.
                mvareps = mvarRoughness * mvarSolverIDFeet
            Case 2
                mvareps = 0 'this is calculated in the solver.
        End Select

    End Sub

End Class
