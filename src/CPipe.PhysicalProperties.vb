Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Northwoods.Go

Partial Friend Class CPipe

#Region "Variable Declaration"


    'heat transfer

#End Region

#Region "Properties Region"


    ''' <summary>
    ''' Returns the roughness for the pipe based on the diameter change type
    ''' </summary>
    ''' <param name="diaChangeType">Selects the corresponding diameter for diaInput or diaSolver</param>
    ''' <returns>Input or Solver Roughness</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property RoughnessSelect(Optional diaChangeType As GlobalMod.diaChangeEnum = GlobalMod.diaChangeEnum.diaSolver) As Single
        Get
            ' Input and InputReduced both read the user-entered roughness, while Solver and
            ' SolverReduced read the solver copy. Roughness has no separate reduced value here,
            ' unlike DuctWidthFeet. A diaChangeType outside these four cases matches no branch and
            ' returns the Single default of 0.
            Select Case diaChangeType
                Case GlobalMod.diaChangeEnum.diaInput, GlobalMod.diaChangeEnum.diaInputReduced
                    RoughnessSelect = mvarRoughness
                Case GlobalMod.diaChangeEnum.diaSolver, GlobalMod.diaChangeEnum.diaSolverReduced
                    RoughnessSelect = mvarSolverRoughness
            End Select
        End Get
    End Property
    Public Property RoughnessUnits() As String
        Get
            RoughnessUnits = mvarRoughnessUnits
        End Get
        Set(ByVal Value As String)
            'roughness units
            If EXE_Mode Then On Error GoTo PropErr
            ' Option Compare Text makes this comparison case-insensitive. A value that differs
            ' only in letter case, such as "FT" against "ft", counts as unchanged. It skips the
            ' store and RoughnessChange and goes straight to the solver sync at GetOut.
            If mvarRoughnessUnits = Trim(Value) Then GoTo GetOut
            If UnitsExist(Value) Then
                mvarRoughnessUnits = Trim(Value)
            Else
                ' Units that UnitsExist does not recognise are stored as "None" instead of being
                ' rejected. The old units are therefore replaced even when the new string is
                ' invalid.
                mvarRoughnessUnits = "None"
            End If
            Call RoughnessChange()
GetOut:
            ' This point is reached both on the unchanged path and after a real change, so the
            ' solver units always end up equal to the input units. After a real change the solver
            ' units still hold the old value here, so RoughnessChange runs a second time unless
            ' they already matched the new value.
            If mvarSolverRoughnessUnits <> mvarRoughnessUnits Then
                mvarSolverRoughnessUnits = mvarRoughnessUnits
                Call RoughnessChange()
            End If
            Exit Property
' Under EXE_Mode an error ends the setter with no message box, unlike the other setters in this
' file, which report Err.Description.
PropErr:
        End Set
    End Property


    ''' <summary>
    ''' Returns the roughness units for the pipe based on the diameter change type
    ''' </summary>
    ''' <param name="diaChangeType">Selects the corresponding diameter for diaInput or diaSolver</param>
    ''' <returns>Input or Solver Roughness Units</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property RoughnessUnitsSelect(Optional diaChangeType As GlobalMod.diaChangeEnum = GlobalMod.diaChangeEnum.diaSolver) As String
        Get
            Select Case diaChangeType
                Case GlobalMod.diaChangeEnum.diaInput, GlobalMod.diaChangeEnum.diaInputReduced
                    RoughnessUnitsSelect = mvarRoughnessUnits
                Case GlobalMod.diaChangeEnum.diaSolver, GlobalMod.diaChangeEnum.diaSolverReduced
                    RoughnessUnitsSelect = mvarSolverRoughnessUnits
            End Select
        End Get
    End Property


    Public Property RoughnessType() As Integer
        Get
            RoughnessType = mvarRoughnessType
        End Get
        Set(ByVal Value As Integer)
            '*****roughness type
            If EXE_Mode Then On Error GoTo PropErr
            ' An unchanged value still falls through to GetOut. Assigning the current type
            ' therefore still copies it to the solver type and calls RoughnessChange, which gives
            ' a way to force that recalculation.
            If mvarRoughnessType = Value Then GoTo GetOut
            mvarRoughnessType = Value
GetOut:
            mvarSolverRoughnessType = mvarRoughnessType
            Call RoughnessChange()
            Exit Property
PropErr:
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, "CPipe.RoughnessType")
        End Set
    End Property

    Public ReadOnly Property RoughnessTypeSelect(Optional diaChangeType As GlobalMod.diaChangeEnum = GlobalMod.diaChangeEnum.diaSolver) As Integer
        Get
            ' Uses the same selection rule as RoughnessSelect: the input cases return the user
            ' type and the solver cases return the solver copy. Any other enum value returns 0.
            Select Case diaChangeType
                Case GlobalMod.diaChangeEnum.diaInput, GlobalMod.diaChangeEnum.diaInputReduced
                    RoughnessTypeSelect = mvarRoughnessType
                Case GlobalMod.diaChangeEnum.diaSolver, GlobalMod.diaChangeEnum.diaSolverReduced
                    RoughnessTypeSelect = mvarSolverRoughnessType
            End Select
        End Get
    End Property

    'Number of pipe
    Public Property Number() As Integer
        Get
            Number = mvarNumber
        End Get
        Set(ByVal Value As Integer)
            If EXE_Mode Then On Error GoTo PropErr
            ' Reassigning the current number skips every check and update below, so no renumber
            ' side effects run.
            If Value = mvarNumber Then GoTo GetOut
            ' While LoadFlag is set, the tag register and scenario updates are skipped. Only the
            ' graph items, the junction links and the stored number change, and the label is not
            ' refreshed.
            If Not LoadFlag Then
                'call SetTag to check
                If PipeTagRegister.IsTagOKToUse(Value) Or (Value = 100000 And RenumberFlag) Then
                Else
                    ' On rejection the message shows both the old and the proposed tag, and
                    ' mvarNumber keeps its old value.
                    MsgBox("Pipe P" & ToSTR(mvarNumber) & " cannot be changed to P" & ToSTR(Value), MsgBoxStyle.Exclamation, "Pipe Renumber Error")
                    Exit Property
                End If
                'If a scenario pipe doesn't exist, add one, or change an old one
                Call PipeTagRegister.ChangeTag(mvarNumber, Value, ScenarioMgr.CurrentPathName, PipeIndex, 0)
                ' The register, the current scenario and its child scenarios all receive
                ' mvarNumber as the old tag. These calls must therefore run before mvarNumber is
                ' overwritten below; otherwise they would be handed the new number twice.
                Call ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).ChangeScenarioJctPipe(COMPDATA.objtypesEnum.objtypePipe, mvarNumber, Value, mvarName, 0)
                Call ScenarioMgr.ChangeChildrenTags(COMPDATA.objtypesEnum.objtypePipe, ScenarioMgr.CurrentPathName, mvarNumber, Value, mvarName, 0)
            End If
            ' Graph items are retagged only when the pipe already had a nonzero number. A pipe
            ' whose number is still 0 has no graph tags to rename.
            If mvarNumber <> 0 Then
                Call Graph.GraphItemsUpdatePipeTags(mvarNumber, Value)
            End If
            ' Temporary objects never set GraphicsChange, so renumbering a scratch copy does not
            ' mark the drawing as changed.
            If Not ThisIsATempObj Then GraphicsChange = True

            ' This also reads mvarNumber as the old number, so it has to stay ahead of the
            ' assignment.
            ChangeJctsOnNumChange(mvarNumber, Value)

            mvarNumber = Value
            If Not LoadFlag Then UpdateLabel(True)
GetOut:
            Exit Property
PropErr:
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, "CPipe.Number")
        End Set
    End Property

    Public Property Name() As String
        Get
            Name = mvarName
        End Get
        Set(ByVal Value As String)
            If EXE_Mode Then On Error GoTo PropErr
            Dim STmp As String
            ' The comparison uses the cleaned string. Two inputs that Clean_String reduces to the
            ' same text, or that differ only in case under Option Compare Text, leave the name and
            ' GraphicsChange untouched.
            STmp = Clean_String(Value)
            If mvarName = STmp Then Exit Property
            mvarName = STmp
            If Not ThisIsATempObj Then GraphicsChange = True
            Exit Property
PropErr:
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, "CPipe.Name")
        End Set
    End Property

    Public Property NSections() As Integer
        Get
            NSections = mvarNSections
        End Get
        Set(ByVal NewValue As Integer)
            ' Stored without any range check, unlike NumParallelPipes.
            mvarNSections = NewValue
        End Set
    End Property

    Public ReadOnly Property GetErrorString() As String
        Get
            ' Reading this property clears the stored message. Each error string is therefore
            ' returned once, and later reads give nothing until a new error is recorded.
            GetErrorString = mvarErrorString
            mvarErrorString = ""
        End Get
    End Property

    Public Property NumParallelPipes() As Integer
        Get
            NumParallelPipes = mvarNumParallelPipes
        End Get
        Set(ByVal NewValue As Integer)
            mvarNumParallelPipes = NewValue
            ' Values below 1 are clamped, so 0 or -3 both become 1. The getter never returns less
            ' than 1 after a set.
            If mvarNumParallelPipes < 1 Then mvarNumParallelPipes = 1
        End Set
    End Property


    ''' <summary>
    ''' The average uses only the first and last actual points and ignores intermediate bends. For
    ''' example, end Y values of 10 and 30 give 20 even if the middle point is at 100. The point
    ''' count comes from the GoStroke behind mGoPipe.RealLink, and a failed cast is not caught here.
    ''' </summary>
    Public ReadOnly Property YCenter() As Single  'In GO coordinates
        Get
            Dim PT1 As PointF, PT2 As PointF
            PT1.X = XActual(1)
            PT1.Y = YActual(1)
            PT2.X = XActual(CType(mGoPipe.RealLink, GoStroke).PointsCount)
            PT2.Y = YActual(CType(mGoPipe.RealLink, GoStroke).PointsCount)
            YCenter = 0.5 * (PT1.Y + PT2.Y)
        End Get
    End Property

    ''' <summary>
    ''' Same end-point average as YCenter, but on X. Point 1 and point PointsCount are the ends,
    ''' because the Actual arrays are 1-based.
    ''' </summary>
    Public ReadOnly Property XCenter() As Single  'In GO coordinates
        Get
            Dim PT1 As PointF, PT2 As PointF
            PT1.X = XActual(1)
            PT1.Y = YActual(1)
            PT2.X = XActual(CType(mGoPipe.RealLink, GoStroke).PointsCount)
            PT2.Y = YActual(CType(mGoPipe.RealLink, GoStroke).PointsCount)
            XCenter = 0.5 * (PT1.X + PT2.X)
        End Get
    End Property

    'returns Nothing if the index is out of range
    Public ReadOnly Property CostDBDesc(ByVal Index As Integer) As String
        Get
            ' Valid indices run from 1 through mvarNumCostDBsUsed, so index 0 is excluded even
            ' though it is in range for many arrays.
            If Index <= 0 Or Index > mvarNumCostDBsUsed Then Exit Property
            CostDBDesc = mvarCostDBDesc(Index)
        End Get
    End Property

    Public Property CostMultUnits() As String
        Get
            CostMultUnits = mvarCostMultUnits
        End Get
        Set(ByVal Value As String)
            Dim Index As Integer
            Index = eFamily.Cost
            ' Units outside the Cost family are ignored silently, so CostMultUnits keeps its
            ' previous value instead of being reset.
            If UNITS.IsUnitsInFamily(Index, Value) Then
                mvarCostMultUnits = Value
            End If
        End Set
    End Property

    Public Property Xwksp(ByVal Index As Integer) As Single  'Note X is for reading coordinates APPS version sets coordinates
        Get
            If EXE_Mode Then On Error GoTo PropErr
            'For walking along the pipe XCalc sets X and XCalc returns xmid and ymid
            'xActual returns actual
            If Index < 0 Or Index > CType(mGoPipe.RealLink, GoStroke).PointsCount Then
                Xwksp = 0
            Else
                Xwksp = mvarX(Index)
            End If
            Exit Property
PropErr:
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, "CPipe.X")
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error GoTo PropErr
            If Index > 0 And Index <= CType(mGoPipe.RealLink, GoStroke).PointsCount Then
                mvarX(Index) = Value
            End If
            Exit Property
PropErr:
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, "CPipe.X")
        End Set
    End Property

    Public Property XActual(ByVal Index As Integer) As Single  'Note X is for reading coordinates APPS version sets coordinates
        Get
            If EXE_Mode Then On Error GoTo PropErr
            'For walking along the pipe XCalc sets X and XCalc returns xmid and ymid
            'xActual returns actual
            If Index <= 0 Or Index > CType(mGoPipe.RealLink, GoStroke).PointsCount Then
                XActual = 0
            Else
                XActual = mvarXactual(Index)
            End If
            Exit Property
PropErr:
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, "CPipe.X")
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error GoTo PropErr
            If Index > 0 And Index <= CType(mGoPipe.RealLink, GoStroke).PointsCount Then
                mvarXactual(Index) = Value
            End If
            Exit Property
PropErr:
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, "CPipe.X")
        End Set
    End Property

    Public Property YActual(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error GoTo PropErr
            ' Out-of-range indices, including 0, read as 0 instead of raising an error. A missing
            ' point is therefore indistinguishable from a point at Y = 0.
            If Index <= 0 Or Index > CType(mGoPipe.RealLink, GoStroke).PointsCount Then
                YActual = 0
            Else
                YActual = mvarYactual(Index)
            End If
            Exit Property
PropErr:
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, "CPipe.Y")
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error GoTo PropErr
            If Index > 0 And Index <= CType(mGoPipe.RealLink, GoStroke).PointsCount Then
                mvarYactual(Index) = Value
            End If
            Exit Property
PropErr:
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, "CPipe.Y")
        End Set
    End Property


    Public Property Ywksp(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error GoTo PropErr
            ' Uses the same 1-based range check as YActual, but reads the separate mvarY array
            ' that the workspace coordinates use.
            If Index <= 0 Or Index > CType(mGoPipe.RealLink, GoStroke).PointsCount Then
                Ywksp = 0
            Else
                Ywksp = mvarY(Index)
            End If
            Exit Property
PropErr:
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, "CPipe.YWksp")
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error GoTo PropErr
            If Index > 0 And Index <= CType(mGoPipe.RealLink, GoStroke).PointsCount Then
                mvarY(Index) = Value
            End If
            Exit Property
PropErr:
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, "CPipe.YWksp")
        End Set
    End Property

    Public Property ZActual(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error GoTo PropErr
            ' An index outside 1 through PointsCount returns an elevation of 0 rather than an
            ' error.
            If Index <= 0 Or Index > CType(mGoPipe.RealLink, GoStroke).PointsCount Then
                ZActual = 0
            Else
                ZActual = mvarZactual(Index)
            End If

            Exit Property
PropErr:
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, "CPipe.Z")
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error GoTo PropErr
            If Index > 0 And Index <= CType(mGoPipe.RealLink, GoStroke).PointsCount Then
                mvarZactual(Index) = Value
            End If
            Exit Property
PropErr:
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, "CPipe.Z")
        End Set
    End Property

    Public Property Zwksp(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error GoTo PropErr
            ' The getter reads mvarZ with the same 1-based bounds as the other coordinate
            ' properties.
            If Index <= 0 Or Index > CType(mGoPipe.RealLink, GoStroke).PointsCount Then
                Zwksp = 0
            Else
                Zwksp = mvarZ(Index)
            End If

            Exit Property
PropErr:
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, "CPipe.Z")
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error GoTo PropErr
            If Index > 0 And Index <= CType(mGoPipe.RealLink, GoStroke).PointsCount Then
            End If
            Exit Property
PropErr:
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, "CPipe.Z")
        End Set
    End Property

    Public ReadOnly Property PointEnd() As PointF
        Get
            'Returns the LAST point in double coordinates
            Try
                ' GetPoint is 0-based, so PointsCount - 1 is the last point. Any exception, such
                ' as RealLink not being a GoStroke, is swallowed, and the property then returns
                ' the default PointF (0, 0).
                PointEnd = CType(mGoPipe.RealLink, GoStroke).GetPoint(CType(mGoPipe.RealLink, GoStroke).PointsCount - 1)
            Catch ex As Exception
            End Try
        End Get
    End Property

    Public ReadOnly Property PointStart() As PointF
        Get
            'Returns the FIRST point in double coordinates
            Try
                ' Index 0 is the first stroke point. On any exception the default PointF (0, 0) is
                ' returned, the same as in PointEnd.
                PointStart = CType(mGoPipe.RealLink, GoStroke).GetPoint(0)
            Catch ex As Exception
            End Try
        End Get
    End Property

    Public Property HTResistance(ByVal Index As Integer) As CHTResistance
        Get
            If EXE_Mode Then On Error GoTo PropErr
            ' There is no bounds check. An index outside mvarHTResistance raises an error, which
            ' under EXE_Mode shows a message and returns Nothing.
            HTResistance = mvarHTResistance(Index)
            Exit Property
PropErr:
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, "CPipe.HTResistance")
        End Get
        Set(ByVal Value As CHTResistance)
            If EXE_Mode Then On Error GoTo PropErr
            mvarHTResistance(Index) = Nothing
            mvarHTResistance(Index) = Value
            ' Only the internal and ambient convection slots trigger UpdateConvCoefficients for
            ' the index just stored. Other resistance slots are stored without any recalculation.
            Select Case Index
                Case eHTResistanceIndex.Internal_Convection
                    Call UpdateConvCoefficients(Index)
                Case eHTResistanceIndex.Ambient_Convection
                    Call UpdateConvCoefficients(Index)
            End Select
            Exit Property
PropErr:
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, "CPipe.HTResistance")
        End Set
    End Property

    Public ReadOnly Property OutputPipePressureAverage(Optional ByVal SectionNumber As Integer = -1) As Double 'for section 1 is entrance, for number of sections is at exit
        Get
            ' The stored inlet and outlet pressures are used whenever their sum is nonzero. With
            ' the default SectionNumber of -1 the result is their plain mean. Otherwise
            ' SectionNumber is passed with a range of 0 to 2 × NumSections, which is 0 to 10 for 5
            ' wall sections.
            If mvarPipePressureInlet + mvarPipePressureOutlet <> 0 Then
                If SectionNumber < 0 Then
                    OutputPipePressureAverage = 0.5 * (mvarPipePressureInlet + mvarPipePressureOutlet)
                Else
                    OutputPipePressureAverage = Interpolate_Y_Variant(SectionNumber, 0, 2 * mvarPipeWallHT.NumSections, mvarPipePressureInlet, mvarPipePressureOutlet)
                End If
            ElseIf UpstreamJctIndex > 0 And DownstreamJctIndex > 0 Then
                ' With no stored pressures, the result is the mean of the two end junctions'
                ' stagnation pressures. This requires both junction indexes to be positive. A mean
                ' of 0 or below is replaced by the constant 14.7.
                OutputPipePressureAverage = 0.5 * (JctObj(UpstreamJctIndex).OutputPressureStag + JctObj(DownstreamJctIndex).OutputPressureStag)
                If OutputPipePressureAverage <= 0 Then OutputPipePressureAverage = 14.7
            Else
                ' The same constant 14.7 is returned when either end junction is missing.
                OutputPipePressureAverage = 14.7
            End If
        End Get
    End Property

    'Pipe elevations
    Public ReadOnly Property PipeElevationFeet(ByVal Location As Integer) As Single
        Get
            If EXE_Mode Then On Error GoTo PropErr
            ' Location 1 returns the start elevation. Location 2 returns the end elevation of the
            ' last length segment, at index mvarNumLengthSegments. Any other location returns 0.
            Select Case Location
                Case 1
                    PipeElevationFeet = mvarBeginElevationFeet
                Case 2
                    PipeElevationFeet = mvarLengthSegmentEndElevFeet(mvarNumLengthSegments)
            End Select
            Exit Property
PropErr:
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, "CPipe.PipeElevationFeet")
        End Get

    End Property

    Public WriteOnly Property WallConductivityConstantData(ByVal Index As Integer) As Single 'W/(m*°C) -- double array gives the discrete wall conductivity of each material - added for v. 4.01
        Set(ByVal Value As Single)
            ' The index is not checked. It must lie within mvarWallConductivityConstantData,
            ' otherwise assignment raises an error that is not handled here.
            mvarWallConductivityConstantData(Index) = Value
        End Set
    End Property

    Public Property WallThickness() As Single
        Get
            WallThickness = mvarWallThickness
        End Get
        Set(ByVal Value As Single)
            ' The wavespeed is recomputed only on a real change and only when the thickness units
            ' are recognised. A thickness stored with unknown units leaves the wavespeed stale
            ' until valid units arrive through WallThicknessUnits.
            If mvarWallThickness <> Value Then
                mvarWallThickness = Value
                If UnitsExist(mvarWallThicknessUnits) Then
                    UpdateWavespeed()
                End If
            End If
        End Set
    End Property

    Public Property WallThicknessUnits() As String
        Get
            WallThicknessUnits = mvarWallThicknessUnits
        End Get
        Set(ByVal Value As String)
            ' Under Option Compare Text a change in letter case alone is not a change, so it
            ' neither stores the new spelling nor recomputes the wavespeed.
            If mvarWallThicknessUnits <> Value Then
                mvarWallThicknessUnits = Value
                If UnitsExist(mvarWallThicknessUnits) Then
                    UpdateWavespeed()
                End If
            End If
        End Set
    End Property

    Public Property ModulusElasticity() As Single
        Get
            ModulusElasticity = mvarModulusElasticity
        End Get
        Set(ByVal Value As Single)
            ' Follows the same rule as WallThickness. The modulus is stored on any change, but
            ' UpdateWavespeed runs only when ModulusElasticityUnits is a recognised unit.
            If mvarModulusElasticity <> Value Then
                mvarModulusElasticity = Value
                If UnitsExist(mvarModulusElasticityUnits) Then
                    UpdateWavespeed()
                End If
            End If
        End Set
    End Property

    Public Property ModulusElasticityUnits() As String
        Get
            ModulusElasticityUnits = mvarModulusElasticityUnits
        End Get
        Set(ByVal Value As String)
            If mvarModulusElasticityUnits <> Value Then
                mvarModulusElasticityUnits = Value
                If UnitsExist(mvarModulusElasticityUnits) Then
                    UpdateWavespeed()
                End If
            End If
        End Set
    End Property

    Public Property PoissonRatio() As Single
        Get
            PoissonRatio = mvarPoissonRatio
        End Get
        Set(ByVal Value As Single)
            ' Poisson's ratio is dimensionless, so unlike thickness and modulus there is no units
            ' check: every real change recomputes the wavespeed.
            If mvarPoissonRatio <> Value Then
                mvarPoissonRatio = Value
                UpdateWavespeed()
            End If
        End Set
    End Property

    Public Property RestraintType() As Integer
        Get
            RestraintType = mvarRestraintType
        End Get
        Set(ByVal Value As Integer)
            ' Uses an early exit instead of an If block. The effect matches the other setters: an
            ' unchanged restraint type does not call UpdateWavespeed.
            If mvarRestraintType = Value Then Exit Property
            mvarRestraintType = Value
            UpdateWavespeed()
            'if Frictionless set to 1; if Anchored set to 0
        End Set
    End Property

    Public Property RestraintValue() As Single
        Get
            RestraintValue = mvarRestraintValue
        End Get
        Set(ByVal Value As Single)
            If mvarRestraintValue <> Value Then
                mvarRestraintValue = Value
                UpdateWavespeed()
                'if Frictionless set to 1; if Anchored set to 0
            End If
        End Set
    End Property

    Public Property Wavespeed() As Single
        Get
            Wavespeed = mvarWavespeed
        End Get
        Set(ByVal Value As Single)
            ' Wavespeed and WavespeedUnits both feed the impedance, so a real change to either one
            ' calls UpdateImpedance. The wall, modulus, Poisson and restraint setters reach the
            ' wavespeed only through UpdateWavespeed.
            If mvarWavespeed <> Value Then
                mvarWavespeed = Value
                UpdateImpedance()
            End If
        End Set
    End Property

    Public Property WavespeedUnits() As String
        Get
            WavespeedUnits = mvarWavespeedUnits
        End Get
        Set(ByVal Value As String)
            If mvarWavespeedUnits <> Value Then
                mvarWavespeedUnits = Value
                UpdateImpedance()
            End If
        End Set
    End Property

    Public Property WallConductivityIndex(ByVal Index As Integer) As Integer
        Get
            ' There is no bounds check on Index, in either the getter or the setter.
            WallConductivityIndex = mvarWallConductivityIndex(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarWallConductivityIndex(Index) = Value
        End Set
    End Property

    'Ambient Temperature
    Public Property AmbientTemperature() As Single
        Get
            AmbientTemperature = mvarAmbientTemperature
        End Get
        Set(ByVal Value As Single)
            mvarAmbientTemperature = Value 'always put in value (to start with)
            ' The cached converted temperature is refreshed only when the units are recognised;
            ' otherwise it keeps its previous value. Both this setter and AmbientTemperatureUnits
            ' recompute it, so the value and its units can be set in either order.
            If UnitsExist(mvarAmbientTemperatureUnits) Then
                mvarAmbientTemperatureDegR = ConvertTemperature(mvarAmbientTemperature, mvarAmbientTemperatureUnits, "")
            End If
        End Set
    End Property

    Public Property AmbientTemperatureUnits() As String
        Get
            AmbientTemperatureUnits = mvarAmbientTemperatureUnits
        End Get
        Set(ByVal Value As String)
            mvarAmbientTemperatureUnits = Value
            If UnitsExist(mvarAmbientTemperatureUnits) Then
                mvarAmbientTemperatureDegR = ConvertTemperature(mvarAmbientTemperature, mvarAmbientTemperatureUnits, "")
            End If
        End Set
    End Property

    '*****heat transfer model
    Public Property HeatTransferModel() As Integer
        Get
            HeatTransferModel = mvarHeatTransferModel
        End Get
        Set(ByVal Value As Integer)
            mvarHeatTransferModel = Value
        End Set
    End Property

    '*****heattransfer constant
    Public Property HeatFluxWithConvection() As Single
        Get
            HeatFluxWithConvection = mvarHeatFluxWithConvection
        End Get
        Set(ByVal Value As Single)
            mvarHeatFluxWithConvection = Value
            ' The cached pipe flux is reset to 0 first and rebuilt only when the units exist and
            ' the model is HeatFlux_With_Convection. Under any other model it stays 0. The factor
            ' 3600 turns a per-second rate into a per-hour one, so 1 Btu/(s·ft²) becomes 3600
            ' Btu/(hr·ft²).
            mvarPipeHeatFluxWithConvection = 0
            If UnitsExist(mvarHeatFluxWithConvectionUnits) Then
                Select Case HeatTransferModel
                    Case eSolverHeatTransferType.HeatFlux_With_Convection
                        mvarPipeHeatFluxWithConvection = mvarHeatFluxWithConvection * Convert_To_Btu_p_s_ft2(mvarHeatFluxWithConvectionUnits) * 3600 'converted to btu/(hr*ft^2)
                End Select
            End If
        End Set
    End Property

    '*****heat transfer constant units
    Public Property HeatFluxWithConvectionUnits() As String
        Get
            HeatFluxWithConvectionUnits = mvarHeatFluxWithConvectionUnits
        End Get
        Set(ByVal Value As String)
            ' Mirrors HeatFluxWithConvection, so the value and its units can be set in either
            ' order and the cached flux reflects whichever pair is current.
            mvarHeatFluxWithConvectionUnits = Value
            mvarPipeHeatFluxWithConvection = 0
            If UnitsExist(mvarHeatFluxWithConvectionUnits) Then
                Select Case HeatTransferModel
                    Case eSolverHeatTransferType.HeatFlux_With_Convection
                        mvarPipeHeatFluxWithConvection = mvarHeatFluxWithConvection * Convert_To_Btu_p_s_ft2(mvarHeatFluxWithConvectionUnits) * 3600 'converted to btu/(hr*ft^2)
                End Select
            End If
        End Set
    End Property

    Public Property OutputPressureStatic(ByVal Location As Integer) As Double
        Get
            If EXE_Mode Then On Error GoTo PropErr
            ' The static pressure is derived from the stagnation pressure at Location, the pipe
            ' flow, the solver-reduced area and the density rho. Under EXE_Mode an error skips the
            ' assignment and returns the default 0.
            OutputPressureStatic = StaticPress(OutputPressureStag(Location), OutputFlowPipe, Area(diaChangeEnum.diaSolverReduced), rho)
PropErr:
            Exit Property
        End Get
        Set(ByVal value As Double)

        End Set
    End Property

    Public Property OutputTemperatureStatic(ByVal Location As Integer) As Double
        Get
            If EXE_Mode Then On Error GoTo PropErr
            OutputTemperatureStatic = OutputTemperatureStag(Location) 'should equal StaticTemp(OutputTemperatureStag(Location), rho, Q, IDFeet(Solver)) except for elbow
            Exit Property
PropErr:
            ' On error the getter falls back to 500 in kelvin, converted to the system temperature
            ' units when those exist and left as raw 500 otherwise. It then shows the error
            ' message.
            OutputTemperatureStatic = 500
            If UnitsExist(SystemData.TemperatureUnits) Then
                OutputTemperatureStatic = ConvertTemperature(500, "K", SystemData.TemperatureUnits)
            End If
            MsgBox(Err.Description)
        End Get
        Set(ByVal Value As Double)
            If EXE_Mode Then On Error GoTo PropErr
            ' Location 1 is the inlet, and any other value, not just 2, writes the outlet.
            If Location = 1 Then
                mvarPipeTempInletStatic = Value
            Else
                mvarPipeTempOutletStatic = Value
            End If
            ' The same value is also written to the stagnation inlet or outlet field, so after
            ' this setter the static and stagnation temperatures at that end are equal.
            If Location = 1 Then
                mvarPipeTempInlet = mvarPipeTempInletStatic
            Else
                mvarPipeTempOutlet = mvarPipeTempOutletStatic
            End If
PropErr:

        End Set
    End Property

    Public Property U_Units() As String
        Get
            U_Units = mvarU_Units
        End Get
        Set(ByVal Value As String)
            mvarU_Units = Value
            ' All four derived values are reset to -1 first, so a conversion made under the old
            ' units never survives a unit change. Only the ones that match the current
            ' HeatTransferModel are then rebuilt.
            mvarAmbientConvectionCoef = -1
            mvarInternalConvectionCoefUser = -1
            mvarPipeHeatFlux = -1
            mvarPipeHeatRate = -1
            If UnitsExist(mvarU_Units) Then
                Select Case HeatTransferModel
                    Case eSolverHeatTransferType.U_WITH_Twall, eSolverHeatTransferType.HeatFlux_With_Convection
                        Dim Uconvert As Single
                        Uconvert = Convert_To_Btu_p_hr_ft2_R(mvarU_Units)
                        ' The internal coefficient is taken only when that resistance is applied
                        ' and has a positive coefficient. The ambient one needs only to be
                        ' applied, so a coefficient of 0 gives 0. Both slots must already hold
                        ' objects, because this setter has no error handler.
                        If mvarHTResistance(eHTResistanceIndex.Internal_Convection).Applied And mvarHTResistance(eHTResistanceIndex.Internal_Convection).ConvectionCoeff > 0 Then
                            mvarInternalConvectionCoefUser = Uconvert * mvarHTResistance(eHTResistanceIndex.Internal_Convection).ConvectionCoeff
                        End If
                        If mvarHTResistance(eHTResistanceIndex.Ambient_Convection).Applied Then
                            mvarAmbientConvectionCoef = Uconvert * mvarHTResistance(eHTResistanceIndex.Ambient_Convection).ConvectionCoeff
                        End If
                    Case eSolverHeatTransferType.HeatFlux
                        ' Here U itself is the heat flux. It is converted to Btu/(s·ft²) without
                        ' the ×3600 that HeatFluxWithConvection applies, so the two cached fluxes
                        ' use different time bases.
                        mvarPipeHeatFlux = U * Convert_To_Btu_p_s_ft2(mvarU_Units)
                    Case eSolverHeatTransferType.U_NoTwall
                    Case eSolverHeatTransferType.HeatRate_With_Convection
                        ' Under HeatRate_With_Convection, U is a total rate converted to Btu/s.
                        ' U_NoTwall derives nothing from U or its units.
                        mvarPipeHeatRate = U * Convert_To_Btu_p_s(mvarU_Units)
                End Select
            End If
        End Set
    End Property

    Public Property U() As Single
        Get
            U = mvarU
        End Get
        Set(ByVal Value As Single)
            mvarU = Value
            ' Only the flux and rate depend on U, so only they are reset and rebuilt. The
            ' convection coefficients come from the HTResistance data and are left unchanged.
            mvarPipeHeatFlux = -1
            mvarPipeHeatRate = -1
            If UnitsExist(mvarU_Units) Then
                Select Case HeatTransferModel
                    Case eSolverHeatTransferType.HeatFlux
                        mvarPipeHeatFlux = U * Convert_To_Btu_p_s_ft2(mvarU_Units)
                    Case eSolverHeatTransferType.U_NoTwall
                    Case eSolverHeatTransferType.HeatRate_With_Convection
                        mvarPipeHeatRate = U * Convert_To_Btu_p_s(mvarU_Units)
                End Select
            End If
        End Set
    End Property

    Public Property RoughnessDB() As String
        Get
            RoughnessDB = mvarRoughnessDB
        End Get
        Set(ByVal Value As String)
            mvarRoughnessDB = Value
            ' The input and solver database names are always set together, so RoughnessDBSelect
            ' returns the same name for every diameter type until something else changes the
            ' solver copy.
            mvarSolverRoughnessDB = mvarRoughnessDB
        End Set
    End Property

    Public ReadOnly Property RoughnessDBSelect(Optional diaChangeType As GlobalMod.diaChangeEnum = GlobalMod.diaChangeEnum.diaSolver) As String
        Get
            Select Case diaChangeType
                Case GlobalMod.diaChangeEnum.diaInput, GlobalMod.diaChangeEnum.diaInputReduced
                    RoughnessDBSelect = mvarRoughnessDB
                Case GlobalMod.diaChangeEnum.diaSolver, GlobalMod.diaChangeEnum.diaSolverReduced
                    RoughnessDBSelect = mvarSolverRoughnessDB
            End Select
        End Get
    End Property

    Public ReadOnly Property InternalConvectionCoefUser() As Single
        Get
            InternalConvectionCoefUser = mvarInternalConvectionCoefUser
        End Get
    End Property


    'Duct dimensions
    ''' <summary>
    ''' Returns the duct width for the pipe based on the diameter change type
    ''' </summary>
    ''' <param name="diaChangeType">Selects the corresponding diameter for diaInput or diaSolver</param>
    ''' <returns>Input or Solver Duct Width</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DuctWidthFeet(Optional diaChangeType As GlobalMod.diaChangeEnum = GlobalMod.diaChangeEnum.diaSolverReduced) As Double
        Get
            ' The default here is diaSolverReduced, not diaSolver as in the roughness selectors.
            ' Input returns the raw width. InputReduced computes the reduction on each call from
            ' the input width, which is narrowed to Single first. SolverReduced returns a
            ' precomputed field, and both reduced cases fall back to the unreduced width when
            ' there is no internal insulation.
            Select Case diaChangeType
                Case GlobalMod.diaChangeEnum.diaInput
                    DuctWidthFeet = mvarDuctWidthFeet
                Case GlobalMod.diaChangeEnum.diaInputReduced
                    If InternalInsulationExists Then
                        DuctWidthFeet = ReducedDuctDimensionForInternalInsulation(CSng(mvarDuctWidthFeet), False)
                    Else
                        DuctWidthFeet = mvarDuctWidthFeet
                    End If
                Case GlobalMod.diaChangeEnum.diaSolver
                    DuctWidthFeet = mvarSolverDuctWidthFeet
                Case GlobalMod.diaChangeEnum.diaSolverReduced
                    If InternalInsulationExists Then
                        DuctWidthFeet = mvarSolverDuctWidthFeetReduced
                    Else
                        DuctWidthFeet = mvarSolverDuctWidthFeet
                    End If
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Returns the duct height for the pipe based on the diameter change type
    ''' </summary>
    ''' <param name="diaChangeType">Selects the corresponding diameter for diaInput or diaSolver</param>
    ''' <returns>Input or Solver Duct Height</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DuctHeightFeet(Optional diaChangeType As GlobalMod.diaChangeEnum = GlobalMod.diaChangeEnum.diaSolverReduced) As Double
        Get
            ' Uses the same selection rules as DuctWidthFeet, applied to the height fields.
            Select Case diaChangeType
                Case GlobalMod.diaChangeEnum.diaInput
                    DuctHeightFeet = mvarDuctHeightFeet
                Case GlobalMod.diaChangeEnum.diaInputReduced
                    If InternalInsulationExists Then
                        DuctHeightFeet = ReducedDuctDimensionForInternalInsulation(CSng(mvarDuctHeightFeet), False)
                    Else
                        DuctHeightFeet = mvarDuctHeightFeet
                    End If
                Case GlobalMod.diaChangeEnum.diaSolver
                    DuctHeightFeet = mvarSolverDuctHeightFeet
                Case GlobalMod.diaChangeEnum.diaSolverReduced
                    If InternalInsulationExists Then
                        DuctHeightFeet = mvarSolverDuctHeightFeetReduced
                    Else
                        DuctHeightFeet = mvarSolverDuctHeightFeet
                    End If
            End Select
        End Get
    End Property

    'Support points in Feet
    Public Property SP_X(ByVal Index As Integer) As Single
        Get
            ' There is no bounds check; the index must lie within mvarSP_X, and the same holds for
            ' SP_Y.
            SP_X = mvarSP_X(Index)
        End Get
        Set(ByVal Value As Single)
            mvarSP_X(Index) = Value
        End Set
    End Property

    Public Property SP_Y(ByVal Index As Integer) As Single
        Get
            SP_Y = mvarSP_Y(Index)
        End Get
        Set(ByVal Value As Single)
            mvarSP_Y(Index) = Value
        End Set
    End Property

    Public ReadOnly Property HToP() As Single
        Get
            ' This value is only recomputed by the rho setter, so it stays stale if density
            ' changes in any other way.
            HToP = mvarHToP
        End Get
    End Property
    Public Property vp(Optional ByVal Location As Integer = 1) As Single 'velocity pressure
        Get
            If EXE_Mode Then On Error GoTo PropErr
            ' Location 1 reads the inlet value, and any other value reads the outlet. The setter
            ' follows the same split.
            If Location = 1 Then
                vp = mvarvpInlet
            Else
                vp = mvarvpOutlet
            End If
            Exit Property
PropErr:
            MsgBox(Err.Description)
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error GoTo PropErr
            If Location = 1 Then
                mvarvpInlet = Value
            Else
                mvarvpOutlet = Value
            End If
            Exit Property
PropErr:
            MsgBox(Err.Description)
        End Set
    End Property

    Public Property rho() As Single 'density H20=1.94 slugs per cubic foot
        Get
            rho = mvarrho
        End Get
        Set(ByVal Value As Single)
            ' The constant is (1/12)², about 1/144. It makes HToP = rho × Gravity / 144. For
            ' example, rho 1.94 with Gravity 32.174 gives about 0.433.
            Const Ftom As Double = 0.08333333 * 0.08333333
            Dim myFluid As New CFluid
            If mvarrho <> Value Then
                mvarrho = Value
                ' HToP is recomputed only when the density actually changes, together with the
                ' pump update below.
                mvarHToP = CSng(mvarrho * SystemData.Gravity * Ftom)

                ' A pump directly downstream has its density-dependent values refreshed. That
                ' happens only on a real density change, and only when the downstream junction
                ' exists and is a PumpNode.
                If DownstreamJctIndex > 0 AndAlso JctObj(DownstreamJctIndex).JctType = eJunctionType.PumpNode Then
                    JctObj(DownstreamJctIndex).JPump.UpdateDensityDependentValues()
                End If
            End If
            If mvarrho <= 0 Then Exit Property
            If IDFeet(diaChangeEnum.diaSolverReduced) <= 0 Then Exit Property
            Select Case SystemData.VariableProperties
                Case Is = efluidPropertyType.UserInput, efluidPropertyType.UserAndSolved
                    If ViscosityData.ViscosityModel = eViscModelName.Worley Then
                        myFluid = SystemData.ProjectFluid(FluidIndex)
                        myFluid = Nothing
                    End If
                Case Else
                    myFluid = SystemData.ProjectFluid(1)
                    If SystemData.ViscosityData.ViscosityModel = eViscModelName.Worley Then
                        myFluid = SystemData.ProjectFluid(1)
                        myFluid = Nothing
                    End If
            End Select
        End Set
    End Property

    Public Property mu() As Single  'viscosity slug/(ft*s)
        Get
            mu = mvarmu
        End Get
        Set(ByVal Value As Single)
            ' Stored as given, with no range or units check. Unlike rho, it updates no dependent
            ' value.
            mvarmu = Value
        End Set
    End Property

    Public Property ViscosityData() As CViscosityModel
        Get
            If EXE_Mode Then On Error GoTo PropErr
            ' The rho setter reads this model's ViscosityModel when the fluid properties are user
            ' input. A Nothing here would raise an error there.
            ViscosityData = mvarViscosityData
            Exit Property
PropErr:
        End Get
        Set(Value As CViscosityModel)
            If (EXE_Mode) Then On Error GoTo PropErr

            mvarViscosityData = Nothing
            mvarViscosityData = Value
            Exit Property
PropErr:

        End Set

    End Property
#End Region
End Class
