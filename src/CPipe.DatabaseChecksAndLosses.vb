' Keeps a pipe's dimensions in step with the MST values returned by PIPEMod, refreshes the pipe's
' derived quantities after a diameter change, removes cost-database entries that no longer resolve
' or connect, and adds or merges additional losses. Those routines share the pipe's own fields,
' mvarAddLossObj with mvarPipeLossString and the mvarCostDBDesc list. Every loss change rebuilds
' the loss string from the loss object before the loss K is updated. Its grid routines walk a
' fixed chain of dependent rows, one row per call. Option Compare Text makes the string
' comparisons here case-insensitive, including the "%ALL%" marker test.
Option Compare Text

#Region "Imports"
Imports System.Math
#End Region

Partial Friend Class CPipe
    'Data memeber

    'References to other objects

    'Properties

#Region "Public Methods"

    ''' <summary>
    ''' Takes the MST size for this pipe (SourcePipeIndex 0) or for the given index and geometry,
    ''' and writes it into this pipe's own ID and non-cylinder fields. ErrorFlag becomes 1 only when
    ''' the MST gave no usable positive dimensions and at least one of Material, Size or
    ''' MaterialType is non-empty.
    ''' </summary>
    Public Sub ChkPipeMSTConsistency(ByRef SourcePipeIndex As Integer, ByRef SourcePipeGeom As Integer, ByRef ErrorFlag As Integer, ByRef ErrorString As String)

        Dim MSTThickness As Single
        Dim MSTThicknessUnits As String
        Dim MSTNonCylinderDimension1 As Single
        Dim MSTNonCylinderDimension1Units As String
        Dim MSTNonCylinderDimension2 As Single
        Dim MSTNonCylinderDimension2Units As String
        Dim MSTGeometry As Integer

        Dim MatID, MatTypeID As String
        Dim MatIndex, MatTypeIndex As Integer

        Dim CompIndex As Integer
        Dim CompGeom As Integer

        ' Both outputs are reset on every call, so callers can read ErrorFlag = 0 as success.
        ErrorFlag = 0
        ErrorString = ""

        ' A zero source index means the check runs against this pipe's own index and geometry.
        If SourcePipeIndex = 0 Then
            CompIndex = PipeIndex
            CompGeom = mvarGeometry
        Else
            CompIndex = SourcePipeIndex
            CompGeom = SourcePipeGeom
        End If

        'get the corresponding section of the MST
        If CompGeom = GlobalMod.PipeGeomEnum.CIRCPipe Then
            ' For a circular pipe only a thickness and its units come back, so both non-cylinder
            ' dimensions stay 0.
            PIPEMod.GetTrueSize(CompIndex, MSTThickness, MSTThicknessUnits)
        Else
            ' For any other geometry two dimensions come back as well as the thickness, each with
            ' its own units string.
            PIPEMod.GetTrueDimNonCyl(CompIndex, MSTNonCylinderDimension1, MSTNonCylinderDimension1Units, MSTNonCylinderDimension2, MSTNonCylinderDimension2Units, MSTThickness, MSTThicknessUnits)
        End If

        'check consistency between the pipe dimension and the MST
        If ((MSTThickness > 0) And (CompGeom = GlobalMod.PipeGeomEnum.CIRCPipe)) Then
            'set the values of the thickness from the MST
            'if units were defined for the thickness set the MST thicnkess units equal to the units of the pipe thickness
            If ((SourcePipeIndex = 0) And CommonStrings.UnitsExist(MSTThicknessUnits) And CommonStrings.UnitsExist(mvarIDUnits)) Then
                ' Converts through feet so the pipe keeps its own units. If Convert_To_Feet gives
                ' 1/12 for the MST units and Convert_From_Feet gives 1 for the pipe units, an MST
                ' value of 24 becomes 24 * (1/12) * 1 = 2. This happens only for this pipe and
                ' only when both unit strings exist.
                mvarID = (MSTThickness * UNITS.Convert_To_Feet(MSTThicknessUnits)) * UNITS.Convert_From_Feet(mvarIDUnits)
                mvarIDUnits = Trim(mvarIDUnits)

                'set the units and get the values  from the MST copy to the pipe dim
            Else
                ' Otherwise the MST value and its units are copied unchanged. When a source pipe
                ' index was given, this branch is always taken and the pipe adopts the MST units.
                mvarID = MSTThickness
                mvarIDUnits = Trim(MSTThicknessUnits)
            End If
        ElseIf ((MSTNonCylinderDimension1 > 0) And (MSTNonCylinderDimension2 > 0) And (CompGeom <> GlobalMod.PipeGeomEnum.CIRCPipe)) Then
            'NON cylinder
            'set the values of the thickness from the MST
            'if units were defined for the thickness set the MST thicnkess units equal to the units of the pipe thickness
            If ((SourcePipeIndex = 0) And CommonStrings.UnitsExist(MSTNonCylinderDimension1Units) And CommonStrings.UnitsExist(mvarNonCylinderDimension1Units)) Then
                ' Same feet round-trip as for the ID, applied to the first non-cylinder dimension.
                mvarNonCylinderDimension1 = (MSTNonCylinderDimension1 * UNITS.Convert_To_Feet(MSTNonCylinderDimension1Units)) * UNITS.Convert_From_Feet(mvarNonCylinderDimension1Units)
                mvarNonCylinderDimension1Units = Trim(mvarNonCylinderDimension1Units)

                'set the units and get the values  from the MST copy to the pipe dim
            Else
                mvarNonCylinderDimension1 = MSTNonCylinderDimension1
                ' Unlike the ID units, these units strings are copied without Trim.
                mvarNonCylinderDimension1Units = MSTNonCylinderDimension1Units
            End If

            'set the values of the thickness from the MST
            'if units were defined for the thickness set the MST thicnkess units equal to the units of the pipe thickness
            If ((SourcePipeIndex = 0) And CommonStrings.UnitsExist(MSTNonCylinderDimension2Units) And CommonStrings.UnitsExist(mvarNonCylinderDimension2Units)) Then
                ' Second dimension, same rule: convert into the pipe's units only for this pipe
                ' when both unit strings exist.
                mvarNonCylinderDimension2 = (MSTNonCylinderDimension2 * UNITS.Convert_To_Feet(MSTNonCylinderDimension2Units)) * UNITS.Convert_From_Feet(mvarNonCylinderDimension2Units)
                mvarNonCylinderDimension2Units = Trim(mvarNonCylinderDimension2Units)

                'set the units and get the values  from the MST copy to the pipe dim
            Else
                mvarNonCylinderDimension2 = MSTNonCylinderDimension2
                mvarNonCylinderDimension2Units = MSTNonCylinderDimension2Units
            End If

            'set the values of the thickness from the MST
            'if units were defined for the thickness set the MST thicnkess units equal to the units of the pipe thickness
            If ((SourcePipeIndex = 0) And CommonStrings.UnitsExist(MSTThicknessUnits) And CommonStrings.UnitsExist(mvarIDUnits)) Then
                ' In the non-cylinder case the MST thickness still feeds mvarID, by the same
                ' conversion rule as the circular case.
                mvarID = (MSTThickness * UNITS.Convert_To_Feet(MSTThicknessUnits)) * UNITS.Convert_From_Feet(mvarIDUnits)
                mvarIDUnits = Trim(mvarIDUnits)

                'set the units and get the values  from the MST copy to the pipe dim
            Else
                mvarID = MSTThickness
                mvarIDUnits = Trim(MSTThicknessUnits)
            End If
        ElseIf (CommonStrings.EmptyString((Material)) = False Or CommonStrings.EmptyString((Size)) = False Or CommonStrings.EmptyString((MaterialType)) = False) Then
            ' Reached only when the MST produced no positive dimensions for the chosen geometry
            ' but the pipe names a material, size or type.
            ErrorString = "Pipe " & CommonStrings.ToSTR(mvarNumber) & ", error setting '" & (Material) & " " & (Size) & " " & (MaterialType)
            ErrorFlag = 1
        End If

    End Sub

    ''' <summary>
    ''' Refreshes the pipe after its MST size or ID changes. IDChange runs first, and the pipe area
    ''' is recalculated before the loss K, wall-thickness and convection-coefficient updates.
    ''' </summary>
    Public Sub UpdatePipeOnMSTAndIDChange()

        IDChange()

        CalcPipeArea(GlobalMod.diaChangeEnum.diaInput, False)

        ' The loss K update is skipped when the pipe has no loss string (length 0).
        If Len(PipeLossString) > 0 Then
            UpdateAdditionalLossK(GlobalMod.diaChangeEnum.diaInput)
        End If

        UpdateHTWallThickness(GlobalMod.diaChangeEnum.diaInput)
        UpdateConvCoefficients(0)

    End Sub

    ''' <summary>
    ''' Returns True if any cost-database descriptor either fails to resolve (GetDBIndex gives 0) or
    ''' resolves to a database whose field 12 reports not connected. Unless CheckOnly is set, each
    ''' such descriptor is removed.
    ''' </summary>
    Public Function RemoveDisconnectedDBs(Optional ByRef CheckOnly As Boolean = False) As Boolean

        Dim CostDBIndex As Integer
        Dim counter As Integer
        Dim badDB As Boolean
        Dim repeatloop As Boolean

        ' In EXE_Mode, runtime errors are ignored and execution continues with the next statement;
        ' otherwise they propagate to the caller.
        If EXE_Mode Then On Error Resume Next

        badDB = False
        repeatloop = True
        ' Each removal shifts the list, so the scan exits and restarts from index 1. With three
        ' descriptors where the second is bad, the first pass removes it and the second pass
        ' checks the two that remain. With CheckOnly set, repeatloop stays False, so the scan
        ' stops at the first bad entry.
        While repeatloop
            repeatloop = False
            For counter = 1 To mvarNumCostDBsUsed
                ' The scan ends at the "%ALL%" marker, so entries after it are never checked.
                If mvarCostDBDesc(counter) = "%ALL%" Then Exit For
                CostDBIndex = GetDBIndex(mvarCostDBDesc(counter))
                If CostDBIndex = 0 Then
                    If CheckOnly = False Then
                        RemoveCostDB((mvarCostDBDesc(counter)))
                        repeatloop = True
                    End If
                    badDB = True
                    Exit For
                Else
                    If DatabaseObj(CostDBIndex).IsDBFieldConnected(12) = False Then
                        If CheckOnly = False Then
                            RemoveCostDB((mvarCostDBDesc(counter)))
                            repeatloop = True
                        End If
                        badDB = True
                        Exit For
                    End If
                End If
            Next counter
        End While
        ' Guarantees the list is never left empty. This also runs in CheckOnly mode when the list
        ' started with no entries.
        If (mvarNumCostDBsUsed = 0) Then
            AddCostDB("%ALL%")
        End If

        RemoveDisconnectedDBs = badDB

    End Function

    ''' <summary>
    ''' Adds one loss to this pipe. A RefID of 0 or less changes nothing. LocalAngle and
    ''' LocalAreaRatio default to 0 because Nothing is 0 for Single.
    ''' </summary>
    Public Sub AddNewLossToPipe(ByRef RefID As Integer, ByRef LocalQuantity As Integer, Optional ByRef LossCategory As CAddLoss.addlossCatEnum = CAddLoss.addlossCatEnum.addlossCatINVALID_ADDLOSS_CATEGORY, Optional ByRef LocalAngle As Single = Nothing, Optional ByRef LocalAreaRatio As Single = Nothing)

        Dim AddLossIndex As Integer

        If EXE_Mode Then On Error Resume Next

        If RefID > 0 Then
            ' When the category passed is -1, it is looked up from the reference. Because the
            ' parameter is ByRef, the caller's variable receives the looked-up category.
            If LossCategory = -1 Then
                LossCategory = COMPDATA.AddLossMgr.GetAddLossCatFromRef(RefID)
            End If

            AddLossIndex = COMPDATA.AddLossMgr.GetAddLossIndex(RefID)

            mvarAddLossObj.AddNewLoss(LossCategory, RefID, LocalQuantity, LocalAngle, LocalAreaRatio, AddLossIndex)

            ' The string is rebuilt from the loss object before the K update, so
            ' mvarPipeLossString always matches mvarAddLossObj after the call.
            mvarPipeLossString = mvarAddLossObj.BuildLossString()
            UpdateAdditionalLossK(GlobalMod.diaChangeEnum.diaInput)

        End If

    End Sub

    ''' <summary>
    ''' Appends every additional loss of the other pipe to this pipe, carrying over each loss's
    ''' category, ID, quantity, angle and area ratio. If that pipe slot is Nothing, this pipe is
    ''' left unchanged.
    ''' </summary>
    Public Sub CombineLossesFromPipe(ByRef OtherPipeIndex As Integer)

        Dim count As Integer
        Dim AddLossIndex As Integer

        If EXE_Mode Then On Error Resume Next


        If PipeObj(OtherPipeIndex) Is Nothing = False Then

            With PipeObj(OtherPipeIndex).AddLossObj

                ' The loop is 1-based. When the other pipe has no losses, the loop does nothing,
                ' but the string and K are still rebuilt.
                For count = 1 To .NumAddLosses

                    ' The manager index is looked up again by loss ID, not taken from the other
                    ' pipe.
                    AddLossIndex = COMPDATA.AddLossMgr.GetAddLossIndex(.LossID(count))
                    mvarAddLossObj.AddNewLoss(CType(.Category(count), CAddLoss.addlossCatEnum), .LossID(count), .Quantity(count), .Angle(count), .AreaRatio(count), AddLossIndex)

                Next count

            End With

            mvarPipeLossString = mvarAddLossObj.BuildLossString()
            UpdateAdditionalLossK(GlobalMod.diaChangeEnum.diaInput)

        End If

    End Sub

    ''' <summary>
    ''' Meant to be called repeatedly: StartIndex 0 gives the first dependent row, and passing back
    ''' the previous result gives the next one. A result of 0 ends the chain, which also happens
    ''' when a row is absent.
    ''' </summary>
    Public Function GetGlobalEditGridDependents(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef IndependentIndex As Integer, ByRef StartIndex As Integer) As Integer

        'This function returns the index of the first variable appearing on the grid in the path of variables streaming from the selected row
        '   It is called when removing a row which streams data into another variable from the Task Pane.

        Dim counter As Integer
        Dim Index2 As Integer
        Dim ReturnVal As Integer

        Select Case IndependentIndex

            ' Chain for these rows is delay, time, delay temperature, time constant, time
            ' capacity, then each heater/cooler loss category row in order.
            Case GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTDelay), GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTTimeCapacity), GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTTimeConst)
                If StartIndex = 0 Then
                    ReturnVal = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTDelay)

                ElseIf StartIndex = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTDelay) Then
                    ReturnVal = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTTime)

                ElseIf StartIndex = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTTime) Then
                    ReturnVal = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTDelayTemp)

                ElseIf StartIndex = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTDelayTemp) Then
                    ReturnVal = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTTimeConst)

                ElseIf StartIndex = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTTimeConst) Then
                    ReturnVal = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTTimeCapacity)

                    'then check for Additional heater/cooler losses
                ElseIf StartIndex = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTTimeCapacity) Then
                    ' Picks the first category row present, trying 1 through 7. If rows 1 and 2
                    ' are absent and row 3 sits at grid row 9, the result is 9; if none are
                    ' present, it is 0.
                    Index2 = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat1)
                    If Index2 = 0 Then Index2 = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat2)
                    If Index2 = 0 Then Index2 = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat3)
                    If Index2 = 0 Then Index2 = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat4)
                    If Index2 = 0 Then Index2 = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat5)
                    If Index2 = 0 Then Index2 = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat6)
                    If Index2 = 0 Then Index2 = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat7)
                    ReturnVal = Index2

                ElseIf StartIndex = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat1) Then
                    Index2 = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat2)
                    If Index2 = 0 Then Index2 = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat3)
                    If Index2 = 0 Then Index2 = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat4)
                    If Index2 = 0 Then Index2 = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat5)
                    If Index2 = 0 Then Index2 = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat6)
                    If Index2 = 0 Then Index2 = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat7)
                    ReturnVal = Index2

                ElseIf StartIndex = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat2) Then
                    Index2 = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat3)
                    If Index2 = 0 Then Index2 = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat4)
                    If Index2 = 0 Then Index2 = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat5)
                    If Index2 = 0 Then Index2 = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat6)
                    If Index2 = 0 Then Index2 = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat7)
                    ReturnVal = Index2

                ElseIf StartIndex = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat3) Then
                    Index2 = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat4)
                    If Index2 = 0 Then Index2 = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat5)
                    If Index2 = 0 Then Index2 = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat6)
                    If Index2 = 0 Then Index2 = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat7)
                    ReturnVal = Index2

                ElseIf StartIndex = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat4) Then
                    Index2 = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat5)
                    If Index2 = 0 Then Index2 = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat6)
                    If Index2 = 0 Then Index2 = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat7)
                    ReturnVal = Index2

                ElseIf StartIndex = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat5) Then
                    Index2 = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat6)
                    If Index2 = 0 Then Index2 = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat7)
                    ReturnVal = Index2

                ElseIf StartIndex = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat6) Then
                    Index2 = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat7)
                    ReturnVal = Index2

                Else
                    ReturnVal = 0
                End If

            ' A shorter chain for category 6 or 7: delay, time constant, category 6, category 7. A
            ' StartIndex outside this chain leaves the result 0.
            Case GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat6), GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat7)
                If StartIndex = 0 Then
                    ReturnVal = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTDelay)

                ElseIf StartIndex = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTDelay) Then
                    ReturnVal = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTTimeConst)

                ElseIf StartIndex = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTTimeConst) Then
                    ReturnVal = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat6)

                ElseIf StartIndex = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat6) Then
                    ReturnVal = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTAddLossCat7)
                End If

            ' Any other row can yield at most one dependent, the heat-transfer model row. It is
            ' returned only on the first call and only for the resistance, ambient temperature,
            ' system U or heat-transfer area rows.
            Case Else
                If StartIndex = 0 Then
                    With GEGrid
                        Select Case .RowData(IndependentIndex)
                            Case pipelistItems.pipelistHTResistance, pipelistItems.pipelistAmbTemp, pipelistItems.pipelistSysPropU, pipelistItems.pipelistHTArea
                                ' The loop only checks that a model row exists; the returned index
                                ' comes from the first match found by GetIndexForGridItem.
                                For counter = 0 To .Rows - 1
                                    If .RowData(counter) = pipelistItems.pipelistHTModel Then
                                        ReturnVal = GetIndexForGridItem(GEGrid, pipelistItems.pipelistHTModel)
                                    End If
                                Next counter
                        End Select
                    End With
                Else
                    ' ByRef write resets the caller's StartIndex to 0 while the result stays 0,
                    ' ending the chain.
                    StartIndex = 0
                End If
        End Select

        GetGlobalEditGridDependents = ReturnVal

    End Function

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Linear scan of RowData for the first row tagged with ItemID. It falls through to the default
    ''' 0 when nothing matches, and callers treat 0 as absent.
    ''' </summary>
    Private Function GetIndexForGridItem(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef ItemID As Integer) As Integer

        Dim Index As Integer

        With GEGrid
            For Index = 0 To .Rows - 1
                If .RowData(Index) = ItemID Then
                    GetIndexForGridItem = Index
                    Exit Function
                End If
            Next Index
        End With

    End Function

#End Region

End Class
