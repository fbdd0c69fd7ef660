' Handles edits to a pipe's input parameters and the bookkeeping around them: removing shared
' additional losses, preparing solver-side fields before an analysis, building workspace label
' text, and looking up cost multipliers and cost databases. ChangePipeParams is the main entry
' point. It copies the current value into a temporary, lets ChangeSingleValue, ChangeIntegerValue
' or ChangeStringValue apply the change code, and writes the result back only if it passes
' validation. It reports problems through a ChangeObjErrorEnum return value rather than by
' raising. Edits that alter cross-section geometry are followed by IDChange and then CalcPipeArea,
' so the derived area stays in step with the dimensions. Option Compare Text makes every string
' comparison here case-insensitive, including the checks against "(User Specified)", "Percent",
' "%ALL%" and "Pipe".
Option Compare Text
Option Explicit On

Imports System.Math
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class CPipe
    
    '/////////////////////local variables///////////////////////////

    '//////////////////END local variable declaration/////////////////////////////
    '////////////////////////////Copies of constructor data
    'to be used to re-create the pipe objects after loading a problem

    '///////////////End Constructor data

    '//////////public constraint variables/////////////////////////////////


    '////////End public variables/////////////////////////////////////////

    '/////////////////////////////////////////////////////////////////
    '  Pipe Library variables (not reg'd in SDF, reg'd in FlowGeodata)
    '/////////////////////////////////////////////////////////////////

    'Constraint variables and routines to create pipe data

    'the constraint status codes arrays for continuous constraints

    Public Sub RemoveLossesFromPipe(ByRef OtherPipeIndex As Integer)
        ' Subtracts from this pipe the additional losses that another pipe (found by index in
        ' PipeObj) also carries, matched by LossID. The loss string and the input additional-loss
        ' K are then rebuilt from the edited loss object.
        Dim PipeAddLossIndex As Integer

        Dim k As Integer
        Dim i As Integer
        Dim tempAddLoss As CPipeAddLoss
        Dim ChangeQuantity As Integer

        ' In EXE_Mode any runtime error is swallowed and execution continues with the next
        ' statement; otherwise errors propagate to the caller.
        If EXE_Mode Then On Error Resume Next

        ' With no pipe at that index nothing is touched, so the loss string and K are not
        ' recomputed either.
        If PipeObj(OtherPipeIndex) Is Nothing Then
            Exit Sub
        End If

        tempAddLoss = PipeObj(OtherPipeIndex).AddLossObj
        ' Every loss of the other pipe is compared against every loss of this pipe, so each shared
        ' LossID is handled once per matching pair.
        For k = 1 To tempAddLoss.NumAddLosses
            For i = 1 To mvarAddLossObj.NumAddLosses

                'If the loss ID is the same, then remove the loss from both objects
                If mvarAddLossObj.LossID(i) = tempAddLoss.LossID(k) Then
                    ' If this pipe holds more of the loss, only the other pipe's quantity is taken
                    ' off. For example, this pipe has 3 and the other has 1: the change is -1,
                    ' leaving 2. With an equal or smaller quantity the loss is removed outright.
                    If mvarAddLossObj.Quantity(i) > tempAddLoss.Quantity(k) Then
                        ChangeQuantity = -1 * tempAddLoss.Quantity(k)
                        Call mvarAddLossObj.ChangeAddLossQuantity(i, ChangeQuantity)
                    Else
                        ' The index passed to RemoveLoss comes from the add-loss manager's lookup
                        ' of the LossID, not from the loop position i.
                        PipeAddLossIndex = COMPDATA.AddLossMgr.GetAddLossIndex(tempAddLoss.LossID(k))
                        Call mvarAddLossObj.RemoveLoss(PipeAddLossIndex)
                    End If
                End If
            Next i
        Next k
        tempAddLoss = Nothing

        ' The string is rebuilt after all edits so that the stored loss string matches the loss
        ' object it was derived from.
        mvarPipeLossString = mvarAddLossObj.BuildLossString

        Call UpdateAdditionalLossK(diaChangeEnum.diaInput)

    End Sub

    ''' <summary>
    ''' Applies one change, chosen by PrameterID, to this pipe and returns the error code. A
    ''' rejected value leaves the stored field as it was. A PrameterID not listed below falls
    ''' through the Select and returns chngerrNone with nothing changed.
    ''' </summary>
    Public Function ChangePipeParams(ByRef PrameterID As ChangeParamsEnum, ByRef ChangeCode As ChangeCodeEnum, ByRef NewSingleParam As Single, ByRef NewIntParam As Integer, ByRef NewStringParam As String) As ChangeObjErrorEnum
        Dim old_segment_length1 As Single

        Dim mat As Integer
        Dim sz As Integer
        Dim tp As Integer
        ' Same EXE_Mode error handling as in RemoveLossesFromPipe: a failing statement is skipped
        ' rather than aborting the edit.
        If EXE_Mode Then On Error Resume Next

        Dim ChangeObjErrors As ChangeObjErrorEnum
        ChangeObjErrors = ChangeObjErrorEnum.chngerrNone

        Dim temp_int_param As Integer
        Dim temp_single_param As Single
        Dim temp_string_param As String

        Select Case PrameterID

            Case ChangeParamsEnum.prmPipeDesignFctAddLoss
                ' Each case follows the same pattern: it seeds the temporary with the current
                ' value, and the Change*Value helper combines ChangeCode and the new parameter
                ' into that temporary, possibly setting an error. The field is assigned only when
                ' no error was set and the range check passes.
                temp_single_param = DesignFactorLosses
                Call ChangeSingleValue(ChangeCode, NewSingleParam, temp_single_param, ChangeObjErrors)
                If ChangeObjErrors = ChangeObjErrorEnum.chngerrNone Then
                    ' Design factors must be strictly positive; a result of 0 or below is rejected
                    ' and the old factor kept.
                    If temp_single_param > 0 Then
                        DesignFactorLosses = temp_single_param
                    Else
                        ChangeObjErrors = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If

            Case ChangeParamsEnum.prmPipeDesignFctHT
                temp_single_param = DesignFactorHeatTransfer
                Call ChangeSingleValue(ChangeCode, NewSingleParam, temp_single_param, ChangeObjErrors)
                If ChangeObjErrors = ChangeObjErrorEnum.chngerrNone Then
                    If temp_single_param > 0 Then
                        DesignFactorHeatTransfer = temp_single_param
                    Else
                        ChangeObjErrors = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If

            Case ChangeParamsEnum.prmPipeDesignFct
                temp_single_param = DesignFactor(diaChangeEnum.diaInput)
                Call ChangeSingleValue(ChangeCode, NewSingleParam, temp_single_param, ChangeObjErrors)
                If ChangeObjErrors = ChangeObjErrorEnum.chngerrNone Then
                    If temp_single_param > 0 Then
                        DesignFactor(diaChangeEnum.diaInput) = temp_single_param
                    Else
                        ChangeObjErrors = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If

            Case ChangeParamsEnum.prmPipeSpecialCond
                temp_int_param = SpecialCondition
                Call ChangeIntegerValue(ChangeCode, NewIntParam, temp_int_param, ChangeObjErrors)
                If ChangeObjErrors = ChangeObjErrorEnum.chngerrNone Then
                    ' SpecialCondition accepts only 0 or 1.
                    Select Case temp_int_param
                        Case 0, 1
                            SpecialCondition = temp_int_param
                        Case Else
                            ChangeObjErrors = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End Select
                End If

            Case ChangeParamsEnum.prmPipeOptLevel
                temp_int_param = OptimizeFlag
                Call ChangeIntegerValue(ChangeCode, NewIntParam, temp_int_param, ChangeObjErrors)
                If ChangeObjErrors = ChangeObjErrorEnum.chngerrNone Then
                    ' OptimizeFlag accepts 0, 2 or 3. A result of 1, or any other value, is
                    ' rejected.
                    Select Case temp_int_param
                        Case 0, 2, 3
                            OptimizeFlag = temp_int_param
                        Case Else
                            ChangeObjErrors = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End Select
                End If

            Case ChangeParamsEnum.prmPipeScaleFactor
                temp_single_param = ScalingFactor(diaChangeEnum.diaInput)
                Call ChangeSingleValue(ChangeCode, NewSingleParam, temp_single_param, ChangeObjErrors)
                If ChangeObjErrors = ChangeObjErrorEnum.chngerrNone Then
                    ' The scaling factor range is 0 inclusive up to 100 exclusive, so 0 is stored
                    ' but exactly 100 is rejected.
                    If temp_single_param >= 0 And temp_single_param < 100 Then
                        ScalingFactor(diaChangeEnum.diaInput) = temp_single_param
                    Else
                        ChangeObjErrors = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If

            Case ChangeParamsEnum.prmPipeName
                temp_string_param = mvarName
                Call ChangeStringValue(ChangeCode, NewStringParam, temp_string_param, ChangeObjErrors)
                If ChangeObjErrors = ChangeObjErrorEnum.chngerrNone Then
                    ' The assignment goes through the Name property rather than mvarName directly.
                    Name = temp_string_param

                    'Turn on the object's display over itself
                    'only if not already on workspace
                    If Not IsTextShownOnWksp(2) Then
                        '(workspace written and loaded)
                        Call PutBit(1, 2, ShowNameNum)
                    End If
                Else
                    ' Any error from ChangeStringValue is reported as chngerrParamValueInvalid
                    ' instead of being passed through unchanged.
                    ChangeObjErrors = ChangeObjErrorEnum.chngerrParamValueInvalid
                End If

            Case ChangeParamsEnum.prmPipeInitialGuessFlowrate
                temp_single_param = CSng(InitialFlow)
                Call ChangeSingleValue(ChangeCode, NewSingleParam, temp_single_param, ChangeObjErrors)
                If ChangeObjErrors = ChangeObjErrorEnum.chngerrNone Then
                    ' The new initial flow is stored only when its units exist; otherwise the edit
                    ' is rejected.
                    If UnitsExist(InitialFlowUnits) Then
                        InitialFlow = temp_single_param
                    Else
                        ChangeObjErrors = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If

            Case ChangeParamsEnum.prmPipeLength
                temp_single_param = LengthTotal
                Call ChangeSingleValue(ChangeCode, NewSingleParam, temp_single_param, ChangeObjErrors)
                If ChangeObjErrors = ChangeObjErrorEnum.chngerrNone Then
                    If temp_single_param > 0 Then
                        ' The new total is spread over the length segments. A single segment
                        ' simply takes the new length. With no segments the result is
                        ' chngerrParamNoUnits.
                        If mvarNumLengthSegments = 1 Then
                            mvarLengthSegmentLength(1) = temp_single_param
                        ElseIf mvarNumLengthSegments = 0 Then
                            ChangeObjErrors = ChangeObjErrorEnum.chngerrParamNoUnits
                        Else
                            ' For a longer or equal total, only the last segment changes: it
                            ' becomes the new total minus the other segments. It is then dropped
                            ' and re-added with that length. For example, segments 10, 20, 30
                            ' (total 60) with a new total of 70 give 70 - (60 - 30) = 40, so the
                            ' segments become 10, 20, 40.
                            If LengthTotal <= temp_single_param Then
                                old_segment_length1 = temp_single_param - (LengthTotal - mvarLengthSegmentLength(mvarNumLengthSegments))
                                mvarNumLengthSegments = mvarNumLengthSegments - 1
                                Call AddLengthSegment(old_segment_length1, 0.0)

                            Else
                                Dim newLengthTotal As Single
                                Dim j As Integer
                                Dim accumulationLength As Single
                                newLengthTotal = temp_single_param 'new total pipe length

                                accumulationLength = 0.0
                                ' For a shorter total, whole segments are kept while their running
                                ' sum stays at or below the new total. The count is cut back, and
                                ' the remainder becomes a new final segment. For example, segments
                                ' 10, 20, 30 with a new total of 25: j=1 keeps 10, and j=2 would
                                ' reach 30 > 25, so one segment is kept plus a remainder of 15.
                                For j = 1 To mvarNumLengthSegments
                                    If accumulationLength + mvarLengthSegmentLength(j) > newLengthTotal Then
                                        Exit For
                                    End If
                                    accumulationLength = accumulationLength + mvarLengthSegmentLength(j)
                                Next j
                                'now j is the first segment past which the new length goes (or j > mvarNumLengthSegments)
                                mvarNumLengthSegments = j - 1
                                ' When the new total falls exactly on a segment boundary (30 in
                                ' the example above), the loop keeps both segments and the
                                ' remainder passed to AddLengthSegment is 0.
                                accumulationLength = newLengthTotal - accumulationLength
                                Call AddLengthSegment(accumulationLength, 0.0)
                            End If
                        End If

                        ' Runs for every positive new length, including the zero-segment case
                        ' where the error has already been set.
                        Call SetPipeLength()
                    Else
                        ChangeObjErrors = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If

            Case ChangeParamsEnum.prmPipeNominalSizeSet
                ' Nominal sizes apply only to geometry code 0 with a library material. A
                ' user-specified material gets chngerrParamConflict.
                If Geometry = 0 And Material <> "(User Specified)" Then
                    temp_string_param = Size
                    Call ChangeStringValue(ChangeCode, NewStringParam, temp_string_param, ChangeObjErrors)
                    If ChangeObjErrors = ChangeObjErrorEnum.chngerrNone Then
                        mat = GetMatNameIndex(Material)
                        ' The requested size must exist in the material's size list (index greater
                        ' than 0). IDChange and CalcPipeArea then recompute the dimensions that
                        ' depend on size.
                        If PipeMaterialList(mat).GetSizeIndex(temp_string_param) > 0 Then
                            Size = temp_string_param
                            Call IDChange()
                            Call CalcPipeArea(diaChangeEnum.diaInput, False)
                        Else
                            ChangeObjErrors = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ChangeObjErrors = ChangeObjErrorEnum.chngerrParamConflict
                End If

            Case ChangeParamsEnum.prmPipeNominalSizeInc
                If Geometry = 0 And Material <> "(User Specified)" Then
                    mat = GetMatNameIndex(Material)
                    sz = PipeMaterialList(mat).GetSizeIndex(Size)
                    ' The current size index sz is treated as the integer parameter, so the change
                    ' code moves the pipe through the material's size list by position.
                    tp = PipeMaterialList(mat).PipeSize(sz).GetTypeIndex(MaterialType)
                    If mat > 0 And sz > 0 Then
                        temp_int_param = sz
                        Call ChangeIntegerValue(ChangeCode, NewIntParam, temp_int_param, ChangeObjErrors)
                        ' Acceptance depends only on the resulting index lying between 1 and
                        ' NumSizes. For example, from index 4, a result of 5 selects the fifth
                        ' size's Name, while 0 or a value past NumSizes is rejected.
                        If temp_int_param > 0 And temp_int_param <= PipeMaterialList(mat).NumSizes Then
                            Size = PipeMaterialList(mat).PipeSize(temp_int_param).Name
                            Call IDChange()
                            Call CalcPipeArea(diaChangeEnum.diaInput, False)
                        Else
                            ChangeObjErrors = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    Else
                        ChangeObjErrors = ChangeObjErrorEnum.chngerrParamConflict
                    End If
                Else
                    ChangeObjErrors = ChangeObjErrorEnum.chngerrParamConflict
                End If

            Case ChangeParamsEnum.prmPipeNominalTypeSet
                If Geometry = 0 And Material <> "(User Specified)" Then
                    temp_string_param = MaterialType
                    Call ChangeStringValue(ChangeCode, NewStringParam, temp_string_param, ChangeObjErrors)
                    If ChangeObjErrors = ChangeObjErrorEnum.chngerrNone Then
                        mat = GetMatNameIndex(Material)
                        sz = PipeMaterialList(mat).GetSizeIndex(Size)
                        ' The new type must exist for the pipe's current size of the current
                        ' material, looked up through the size index.
                        If PipeMaterialList(mat).PipeSize(sz).GetTypeIndex(temp_string_param) > 0 Then
                            MaterialType = temp_string_param
                            Call IDChange()
                            Call CalcPipeArea(diaChangeEnum.diaInput, False)
                        Else
                            ChangeObjErrors = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ChangeObjErrors = ChangeObjErrorEnum.chngerrParamConflict
                End If

            Case ChangeParamsEnum.prmPipeID
                ' A direct inside diameter is accepted only for geometry code 0 when the material
                ' is "(User Specified)" or empty. Library materials take their ID from size and
                ' type instead.
                If Geometry = 0 And (Material = "(User Specified)" Or EmptyString(Material) = True) Then
                    temp_single_param = ID
                    Call ChangeSingleValue(ChangeCode, NewSingleParam, temp_single_param, ChangeObjErrors)
                    If ChangeObjErrors = ChangeObjErrorEnum.chngerrNone Then
                        ' The units check comes before the value check, so a missing unit is
                        ' reported as chngerrParamNoUnits even for a positive value.
                        If Not UnitsExist(IDUnits) Then
                            ChangeObjErrors = ChangeObjErrorEnum.chngerrParamNoUnits
                        ElseIf temp_single_param > 0 Then
                            ID = temp_single_param
                            Call IDChange()
                            Call CalcPipeArea(diaChangeEnum.diaInput, False)
                        Else
                            ChangeObjErrors = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ChangeObjErrors = ChangeObjErrorEnum.chngerrParamConflict
                End If

            Case ChangeParamsEnum.prmPipeDuctHeight
                ' Duct height and width are accepted only for geometry code 4 and are stored in
                ' the two general non-cylinder dimension fields.
                If Geometry = 4 Then
                    temp_single_param = NonCylinderDimension1
                    Call ChangeSingleValue(ChangeCode, NewSingleParam, temp_single_param, ChangeObjErrors)
                    If ChangeObjErrors = ChangeObjErrorEnum.chngerrNone Then
                        If temp_single_param > 0 Then
                            NonCylinderDimension1 = temp_single_param
                            Call IDChange()
                            Call CalcPipeArea(diaChangeEnum.diaInput, False)
                        Else
                            ChangeObjErrors = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ChangeObjErrors = ChangeObjErrorEnum.chngerrParamConflict
                End If

            Case ChangeParamsEnum.prmPipeDuctWidth
                If Geometry = 4 Then
                    temp_single_param = NonCylinderDimension2
                    Call ChangeSingleValue(ChangeCode, NewSingleParam, temp_single_param, ChangeObjErrors)
                    If ChangeObjErrors = ChangeObjErrorEnum.chngerrNone Then
                        If temp_single_param > 0 Then
                            NonCylinderDimension2 = temp_single_param
                            Call IDChange()
                            Call CalcPipeArea(diaChangeEnum.diaInput, False)
                        Else
                            ChangeObjErrors = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ChangeObjErrors = ChangeObjErrorEnum.chngerrParamConflict
                End If

            Case ChangeParamsEnum.prmPipeFlowArea
                ' Flow area and wetted perimeter are accepted only for geometry code 2. They reuse
                ' the same two non-cylinder fields that geometry 4 uses for height and width.
                If Geometry = 2 Then
                    temp_single_param = NonCylinderDimension1
                    Call ChangeSingleValue(ChangeCode, NewSingleParam, temp_single_param, ChangeObjErrors)
                    If ChangeObjErrors = ChangeObjErrorEnum.chngerrNone Then
                        If temp_single_param > 0 Then
                            NonCylinderDimension1 = temp_single_param
                            Call IDChange()
                            Call CalcPipeArea(diaChangeEnum.diaInput, False)
                        Else
                            ChangeObjErrors = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ChangeObjErrors = ChangeObjErrorEnum.chngerrParamConflict
                End If

            Case ChangeParamsEnum.prmPipeWetPerim
                If Geometry = 2 Then
                    temp_single_param = NonCylinderDimension2
                    Call ChangeSingleValue(ChangeCode, NewSingleParam, temp_single_param, ChangeObjErrors)
                    If ChangeObjErrors = ChangeObjErrorEnum.chngerrNone Then
                        If temp_single_param > 0 Then
                            NonCylinderDimension2 = temp_single_param
                            Call IDChange()
                            Call CalcPipeArea(diaChangeEnum.diaInput, False)
                        Else
                            ChangeObjErrors = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ChangeObjErrors = ChangeObjErrorEnum.chngerrParamConflict
                End If

            Case ChangeParamsEnum.prmPipeSpecifiedLoss
                temp_single_param = Losses
                temp_string_param = PipeLossString

                Dim LossFormat As Integer
                Dim IsOkToChange As Boolean
                LossFormat = 0
                IsOkToChange = False
                ' A specified loss can be edited only in two situations. The first is when the
                ' pipe has exactly one additional loss with LossIndex 0 and LossID 800 (LossFormat
                ' 1). The second is when the pipe has some other count of losses and an empty loss
                ' string; there LossFormat is 2 if Losses is already positive, else 0. Any other
                ' setup returns chngerrParamConflict.
                If AddLossObj.NumAddLosses = 1 Then
                    If AddLossObj.LossIndex(1) = 0 Then
                        If AddLossObj.LossID(1) = 800 Then
                            IsOkToChange = True
                            LossFormat = 1
                        End If
                    End If
                ElseIf EmptyString(PipeLossString) Then
                    IsOkToChange = True
                    If temp_single_param > 0 Then
                        LossFormat = 2
                    End If
                End If

                If IsOkToChange Then
                    Call ChangeSingleValue(ChangeCode, NewSingleParam, temp_single_param, ChangeObjErrors)
                    If ChangeObjErrors = ChangeObjErrorEnum.chngerrNone Then
                        If temp_single_param > 0 Then
                            ' With format 2 the loss string stays empty. Otherwise a single-entry,
                            ' colon-separated string is built from 800, 1, the value written by
                            ' CDecimalWrite and -1. That string is parsed back into AddLossObj so
                            ' the object and the string describe the same loss before Losses is
                            ' set.
                            If LossFormat = 2 Then
                                PipeLossString = ""
                            Else
                                PipeLossString = ToSTR(800) & ":" & "1" & ":" & CDecimalWrite(ToSTR(temp_single_param)) & ":" & "-1"
                            End If

                            Call AddLossObj.ParseLossString(PipeLossString, False)
                            Losses = temp_single_param
                            'this syncs the mvarLosses with the addlossobj...
                        Else
                            ChangeObjErrors = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ChangeObjErrors = ChangeObjErrorEnum.chngerrParamConflict
                End If

            Case ChangeParamsEnum.prmPipeRoughnessValue
                ' Roughness can be edited only for roughness types 0, 1, 3 and 4, and then only
                ' when its units exist and the value is positive. Types 2 and 5 through 9 return
                ' chngerrParamConflict. Any other type leaves the result as chngerrNone with
                ' nothing changed.
                Select Case mvarRoughnessType

                    Case 0, 1, 3, 4
                        If UnitsExist(mvarRoughnessUnits) Then
                            temp_single_param = mvarRoughness
                            Call ChangeSingleValue(ChangeCode, NewSingleParam, temp_single_param, ChangeObjErrors)
                            If ChangeObjErrors = ChangeObjErrorEnum.chngerrNone Then
                                If temp_single_param > 0 Then
                                    mvarRoughness = temp_single_param
                                Else
                                    ChangeObjErrors = ChangeObjErrorEnum.chngerrParamValueInvalid
                                End If
                            End If
                        Else
                            ChangeObjErrors = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    Case 2, 5, 6, 7, 8, 9
                        ChangeObjErrors = ChangeObjErrorEnum.chngerrParamConflict
                End Select

        End Select

        ChangePipeParams = ChangeObjErrors
    End Function

    ''' <summary>
    ''' Prepares solver-side state before an analysis. It sets the solver copies of the design and
    ''' scaling factors and eps to -1, along with the previous friction factor, K correction and
    ''' flow. It copies the current output flow and SpecialCondition into their steady and solver
    ''' counterparts.
    ''' </summary>
    Public Sub SetupInitialSolverData(ByRef SolverType As analysisTypeEnum)

        Dim n As Integer
        Dim PrevpipeDiameter As Single
        Dim pipeDiameter As Single
        Dim accumulationLength As Single

        DesignFactorSolver = -1
        ScalingFactorSolver = -1
        epsSolver = -1

        OutputFlowPipeSteady = OutputFlowPipe
        SpecialConditionSolver = SpecialCondition

        PreviousFfactor = -1
        PreviousKCorrection = -1
        PreviousFlow = -1

        ' Only variable-property modes 1 and 3 combined with viscosity model 6 prepare the project
        ' fluid's NSL scale arrays in solver units.
        Select Case SystemData.VariableProperties
            Case 1, 3
                If ViscosityData.ViscosityModel = 6 Then
                    Call SystemData.ProjectFluid(FluidIndex).NSLScaleData.SetupArraysInSolverUnits(-1, -1, -1)
                End If
        End Select

        '---------------------------------------------------------------
        'use accumulate length of all the heat transfer resistances and
        'calculate the pipe length segment diameters for the
        'Upper and Lower Pipe Interval wall temp calculation
        If (HeatTransferModel = 5) Then

            ' Both resistance geometries run the same walk. It starts from half of the reduced
            ' solver ID and adds the solver value of each applied resistance, taken in
            ' HTResistanceOrder positions 2 to 5. accumulationLength holds the running value just
            ' before the latest addition. For example, an ID of 0.5 ft with applied resistances of
            ' 0.01 and 0.02 ends with accumulationLength 0.26 and pipeDiameter 0.28.
            Select Case ResistanceGeometry
                Case 0
                    'calc the pipe interval accumulation lengths to the inner and outer wall of the pipe
                    '   accumulationLength Is the distance to the start of the pipe

                    'since the HT resistance assume a circular area, then we must find the
                    'diamter whose reduction in area balances the loss of area in the pipe
                    PrevpipeDiameter = CSng(IDFeet(diaChangeEnum.diaSolverReduced) / 2)
                    pipeDiameter = PrevpipeDiameter
                    For n = 2 To 5
                        If HTResistance(HTResistanceOrder(n)).Applied <> 0 Then
                            accumulationLength = pipeDiameter
                            pipeDiameter = pipeDiameter + HTResistance(HTResistanceOrder(n)).HTResistance(diaChangeEnum.diaSolver)
                        End If
                    Next n
                Case 1
                    'calc the pipe interval accumulation lengths to the inner and outer wall of the pipe
                    '   accumulationLength Is the distance to the start of the pipe

                    'since the HT resistance assume a circular area, then we must find the
                    'diamter whose reduction in area balances the loss of area in the pipe
                    PrevpipeDiameter = CSng(IDFeet(diaChangeEnum.diaSolverReduced) / 2)
                    pipeDiameter = PrevpipeDiameter
                    For n = 2 To 5
                        If HTResistance(HTResistanceOrder(n)).Applied <> 0 Then
                            accumulationLength = pipeDiameter

                            'For these resistance, we ignored the resistance thickness and set it equal
                            'to the diamter of the duct
                            pipeDiameter = pipeDiameter + HTResistance(HTResistanceOrder(n)).HTResistance(diaChangeEnum.diaSolver)
                        End If
                    Next n
            End Select
        End If

        ' The slurry flag is cleared first, so it is True only in settling-slurry mode for a pipe
        ' with a valid fluid index whose fluid has at least one solid added.
        IsPipeUsingSlurry = False
        If IsSettlingSlurryMode() = True Then
            If (FluidIndex > 0) Then
                If SystemData.ProjectFluid(FluidIndex).NumSolidsAdded >= 1 Then
                    IsPipeUsingSlurry = True
                End If
            End If
        End If

        'If a GSC Valve then replace HTResistance(3).SolverThickness to make it GSC Steel thickness 
        If FORMMDI.gscAccess() = gscAccessEnum.gscAccessUse Then
            ' When GSC access is in use and GSC variable type 3 applies to this pipe, resistance
            ' 3's solver thickness is overwritten with its input Thickness.
            If Me.IsGSCVariableTypeUsed(3) = True Then 'HX1
                HTResistance(3).SolverThickness = HTResistance(3).Thickness
            End If
        End If

        ' set up from local (internal) pipe dimensions
        Select Case SystemData.AltLossFactorMethod

            ' For either equivalent-length method, the pipe's total equivalent length in feet is
            ' recomputed from the current pipe data.
            Case alternateLossMethodEnum.alternateLossMethodEquivLength_English, alternateLossMethodEnum.alternateLossMethodEquivLength_Metric
                PipeTotalEquivLengthFeet = 0
                PipeTotalEquivLengthFeet = Update_Pipe_EquivLength_Total
        End Select
    End Sub


    ''' <summary>
    ''' Builds the size and/or schedule label for a pipe. The show flags come from workspace display
    ''' bits 4 and 8 unless the caller passes its own.
    ''' </summary>
    Public Function GetSizeSchedText(Optional ByRef UseShownPassedIn As Boolean = False, Optional ByRef ShowSize As Boolean = False, Optional ByRef ShowSched As Boolean = False) As String
        Dim tempMatType As String

        Dim pos As Integer
        Dim mystr As String
        Dim bShow_Size As Boolean
        Dim bShow_Sched As Boolean
        Dim TempSize As String

        If UseShownPassedIn = False Then
            bShow_Size = IsTextShownOnWksp(4)
            bShow_Sched = IsTextShownOnWksp(8)
        Else
            bShow_Size = ShowSize
            bShow_Sched = ShowSched
        End If

        'handle size display and
        'remove "inch" symbol and change to "
        If bShow_Size = True Then
            ' Each "inch" in the size is replaced by a double-quote character so the label is
            ' shorter.
            TempSize = ReplaceStringWithString(Size, "inch", """", True)
        End If

        'handle schedule display for particular materials
        'also convert schedule to sch (some materials)
        If bShow_Sched = True Then
            'MaterialType contains schedule and pipe type (sch. 120, pvc)
            pos = InStr(MaterialType, "(", CompareMethod.Text)
            If pos > 0 Then
                tempMatType = Left(MaterialType, pos - 1)
            Else
                tempMatType = MaterialType
            End If
            'now change schedule to sch.
            tempMatType = ReplaceStringWithString(tempMatType, "schedule", "sch", False)
        End If

        ' With both parts shown they are joined by one space. With neither shown, mystr is never
        ' assigned and the function returns Nothing.
        If bShow_Size = True And bShow_Sched = True Then
            mystr = Trim(TempSize) & " " & Trim(tempMatType)
        ElseIf bShow_Size = True Then
            mystr = Trim(TempSize)
        ElseIf bShow_Sched = True Then
            mystr = Trim(tempMatType)
        End If

        GetSizeSchedText = mystr

    End Function

    ''' <summary>
    ''' Reports whether a text item is displayed, from the bit flags in ShowNameNum. Type 0 is true
    ''' only when no flags are set at all. Types 1, 2, 4 and 8 read flags 1 through 4, and any other
    ''' type returns False.
    ''' </summary>
    Public Function IsTextShownOnWksp(ByRef textType As Integer) As Boolean
        Select Case textType

            Case 0
                If (ShowNameNum = 0) Then
                    IsTextShownOnWksp = True
                Else
                    IsTextShownOnWksp = False
                End If

            Case 1
                IsTextShownOnWksp = GetBit(1, ShowNameNum)
            Case 2
                IsTextShownOnWksp = GetBit(2, ShowNameNum)

                'from pipelibrary
            Case 4
                IsTextShownOnWksp = GetBit(3, ShowNameNum)

                'from pipelibrary
            Case 8
                IsTextShownOnWksp = GetBit(4, ShowNameNum)
        End Select

    End Function

    ''' <summary>
    ''' ReDim without Preserve discards any existing status codes. With no constraints or no
    ''' parameters, a minimal array is allocated and the stored parameter maximum is set to 0, so
    ''' later code sees zero parameters.
    ''' </summary>
    Public Sub ResetContinousConstraintStatus(ByRef MaxParams As Integer)

        If mvarNumConstraints = 0 Or MaxParams = 0 Then
            ReDim mvarContinousConstraintStatus(1, 1)
            mvarMaxNumConstParams = 0
        Else
            ReDim mvarContinousConstraintStatus(mvarNumConstraints, MaxParams)
            mvarMaxNumConstParams = MaxParams
        End If
    End Sub

    ''' <summary>
    ''' Derives the default VR display flags from the workspace settings. Flag 4 is set
    ''' unconditionally, and flag 5 is set when ShowOnWorkspace is 5. ShowNameNum values 1, 2 and 3
    ''' set flag 1, flag 2, or both.
    ''' </summary>
    Private Sub SetShowOnVRDefault()

        Call PutBit(1, 4, ShowOnVR)
        If ShowOnWorkspace = 5 Then
            Call PutBit(1, 5, ShowOnVR)
        End If

        If ShowNameNum = 1 Then
            Call PutBit(1, 1, ShowOnVR)
        ElseIf ShowNameNum = 2 Then
            Call PutBit(1, 2, ShowOnVR)
        ElseIf ShowNameNum = 3 Then
            Call PutBit(1, 1, ShowOnVR)
            Call PutBit(1, 2, ShowOnVR)
        End If
    End Sub

    ''' <summary>
    ''' Zeroes the stored results (flow, R, inlet and outlet pressure and temperature, accumulated
    ''' flow and solids flows) so that no values from a previous run remain.
    ''' </summary>
    Public Sub ClearOutput()

        OutputFlowPipe = 0
        OutputRPipe = 0
        mvarPipePressureInlet = 0
        mvarPipePressureOutlet = 0
        mvarPipeTempInlet = 0
        mvarPipeTempOutlet = 0
        OutputFlowAccPipe = 0

        OutputSolidMassFlowAcc = 0
        OutputSolidVolFlowAcc = 0

    End Sub

    Public Function MST() As String
        'create material, size, schedule string

        Dim tempstring As String
        ' An empty material returns the material alone, without size or type. Otherwise the three
        ' parts are joined with single spaces.
        tempstring = Material
        If Not EmptyString(tempstring) Then
            tempstring = tempstring & " " & Size & " " & MaterialType
        End If
        MST = tempstring
    End Function

    Public Function NumberAndName(Optional ByRef ShowP As Boolean = True, Optional ByRef NumSpaces As Integer = 3, Optional ByRef HideNameIfDefaultName As Boolean = False) As String


        Dim mystr As String
        Dim pshowstring As String

        pshowstring = ""
        If ShowP = True Then
            pshowstring = "P"
        End If

        ' When the name is not hidden and is non-empty, the result is the number followed by the
        ' name, such as "P12   (Supply)" with the default 3 spaces. When hiding is requested, only
        ' the default name "Pipe" (in any case) or an empty name is dropped, giving "P12". Any
        ' other name is still shown.
        If (HideNameIfDefaultName = False) And (Len(mvarName) > 0) Then
            'string like name and number are 3 spaces apart
            mystr = pshowstring & ToSTR(mvarNumber) & Space(NumSpaces) & "(" & mvarName & ")"
        ElseIf (mvarName = "Pipe") Or (mvarName = "") Then
            mystr = pshowstring & ToSTR(mvarNumber)
        Else
            mystr = pshowstring & ToSTR(mvarNumber) & Space(NumSpaces) & "(" & mvarName & ")"
        End If

        NumberAndName = mystr
    End Function


    Public Function AddLoss3K() As Single
        ' this Function returns the total 3K resistance K factor generated by
        ' all the additional losses assigned To this pipe
        ' we are calculating with one geometry: constrictions And expansions are added
        ' but they are out of phase (they cancel) Or in phase (they add),
        ' depending on the velocity in the pipe

        Dim pbackvelocity As Double
        ' The back velocity passed to CalcPipe3KLoss is this constant 0, and the second argument
        ' is 0 as well.
        pbackvelocity = 0.0#

        ' if we are in solve mode then use the local mvarpipe flow (that is being solved for)
        ' if we are in future mode then use the flow at the back of the pipe
        '
        ' all pipes in future mode have the same back flow because all previous operations
        ' like mergers and splitters generate the flow in future mode

        AddLoss3K = mvarAddLossObj.CalcPipe3KLoss(PipeIndex, 0, pbackvelocity)

    End Function

    Public Function AddLossK(ByRef CalcDynamicLossesOnly As Boolean) As Single

        ' Dynamic-only requests pass 0 as the last argument. Full requests pass the special output
        ' flag looked up by GetSpecialOutputFlags(3, False).
        If CalcDynamicLossesOnly = True Then
            AddLossK = mvarAddLossObj.CalcTotalK(CalcDynamicLossesOnly, PipeIndex, 0, 0)
        Else
            AddLossK = mvarAddLossObj.CalcTotalK(CalcDynamicLossesOnly, PipeIndex, 0, GetSpecialOutputFlags(3, False))
        End If
    End Function

    Public Function GetCostMult(ByRef CostMultType As OptObjCostTypeEnum) As Single
        Dim i As Integer
        Dim CostMult As Single

        'initialize CostMult based on CostMultUnits
        If mvarCostMultUnits = "Percent" Then
            CostMult = 100.0#
        Else
            CostMult = 1.0#
        End If

        For i = 1 To mvarNumCostMults
            If mvarCostMultType(i) = CostMultType Then
                CostMult = mvarCostMultValue(i)
                Exit For
            End If
        Next i

        GetCostMult = CostMult
    End Function

    Public Function IsAllCostDBsSelected() As Boolean
        ' True only when exactly one cost database entry is selected and that entry is the "%ALL%"
        ' marker.
        If mvarNumCostDBsUsed = 1 Then
            If mvarCostDBDesc(1) = "%ALL%" Then
                IsAllCostDBsSelected = True
            Else
                IsAllCostDBsSelected = False
            End If
        Else
            IsAllCostDBsSelected = False
        End If
    End Function

    Public Function IsCostDBUsed(ByRef DBDesc As String) As Boolean
        Dim i As Integer
        Dim found_index As Integer
        ' When all databases are selected, any description counts as used. Otherwise a linear,
        ' case-insensitive search over the selected descriptions decides.
        If IsAllCostDBsSelected() Then
            found_index = 1
        Else
            found_index = 0
            For i = 1 To mvarNumCostDBsUsed
                If mvarCostDBDesc(i) = DBDesc Then
                    found_index = i
                    Exit For
                End If
            Next i
        End If
        If found_index > 0 Then
            IsCostDBUsed = True
        Else
            IsCostDBUsed = False
        End If
    End Function

End Class
