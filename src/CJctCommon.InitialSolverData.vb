' Copies a junction's user-entered data into the fields the solver reads, converted to solver
' units, before an analysis starts. It first sets the special condition, vapor pressure and
' density, using either system-wide values or the connected pipes depending on how the system
' specifies fluid properties, then converts the elevation. For transient XTS runs it also prepares
' raw data sets, copies up to two events and their transient curves, converts event trigger values
' to base units and resolves object tags to pipe or junction indexes. The internal type's own
' SetupInitialSolverData runs only after all of these fields are set, and the method ends by
' recording whether the junction has transients.
Option Compare Text

Imports DevExpress.XtraCharts

Imports VB = Microsoft.VisualBasic

Partial Friend Class CJctCommon
    ''' <summary>
    ''' When ClearMessagesFlag is False, a transient setup keeps the existing transient messages and
    ''' the TransientDataExtrapolated flag instead of resetting them.
    ''' </summary>
    Public Sub SetupInitialSolverData(ByRef SolverType As analysisTypeEnum, Optional ByRef ClearMessagesFlag As Boolean = True)
        'Purpose:   Transfer solver data from the pipe/node object to the solver
        Dim i As Integer
        ' Event slot, 0 or 1, while event trigger values are converted.
        Dim RawIndex As Integer
        ' True when a curve's Y units or an event value's units belong to the pressure family,
        ' which decides whether an ambient pressure must be found.
        Dim SolveRawFlag As Boolean
        ' Lower of the two vapor pressures stored on one connected pipe.
        Dim MinP As Single
        ' Global pipe index of the connected pipe being visited.
        Dim InletIndex As Integer
        ' Count of connected pipes that contributed a density, used as the divisor for the
        ' average.
        Dim Nsum As Integer
        Dim LoopIndex As Integer
        Dim DensitySum As Single
        ' Ambient pressure handed to the unit conversions; it stays -1 unless the units are
        ' pressure units that are not absolute.
        Dim RawMin As Single

        'Set the solver value of the special condition
        SpecialConditionSolver = SpecialCondition

        'Used in transient to hold the current solver value
        SpecialConditionForTimeStep = SpecialCondition

        'Set the solver value of the vapor pressure
        VaporPressure = -1 'Initialize value so that we know if vapor pressure was properly entered
        ' Only these four property modes change VaporPressure or rho here; for any other mode
        ' VaporPressure stays at -1 and rho keeps whatever value it already had.
        Select Case SystemData.VariableProperties
            Case VariablePropertiesEnum.vpNoneNodeSpecifiesVp, VariablePropertiesEnum.vpNeitherNodeSpecifiesVp, VariablePropertiesEnum.vpNeitherSpecifiesRhoVp
                'First, check if the vapor pressure has been entered for the system
                If UnitsExist(SystemData.VaporPressureUnits) Then
                    ' The vapor pressure is converted only when the system has vapor pressure
                    ' units, so a system without them leaves the -1 marker in place.
                    VaporPressure = ConvertPressure(SystemData.VaporPressure, SystemData.VaporPressureUnits, "", -1)
                End If

                'Also, check if the density has been entered for the system
                If UnitsExist(SystemData.DensityUnits) Then
                    ' The density is scaled by its unit factor so rho always holds lbm/ft3.
                    rho = SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits)
                End If

            ' In this mode each connected pipe carries its own fluid values, so the junction takes
            ' the lowest vapor pressure and the mean density over its pipes.
            Case VariablePropertiesEnum.vpBothNodesSpecifyVp
                DensitySum = 0
                Nsum = 0
                ' Pipes are numbered 1 to mvarNumberOfPipes locally, and PipeIndex maps each one
                ' to its place in PipeObj.
                For LoopIndex = 1 To mvarNumberOfPipes
                    InletIndex = PipeIndex(LoopIndex)
                    'Get the vapor pressure
                    If UnitsExist(PipeObj(InletIndex).FluidVaporPressureUnits) Then
                        MinP = Minimum(PipeObj(InletIndex).vp(1), PipeObj(InletIndex).vp(2))
                        ' A negative VaporPressure means no pipe has supplied a value yet, so the
                        ' first one is taken as is; for example, pipe minimums of 0.3 and then 0.2
                        ' leave VaporPressure at 0.2.
                        If VaporPressure < 0 Then
                            VaporPressure = MinP
                        Else
                            VaporPressure = Minimum(VaporPressure, MinP)
                        End If
                    End If

                    'Calculate a representative density
                    If UnitsExist(PipeObj(InletIndex).FluidDensityUnits) Then
                        ' Only pipes with density units are counted: densities of 62.4 and 60.0
                        ' lbm/ft3 plus a third pipe without units give Nsum = 2 and rho = 61.2.
                        Nsum = Nsum + 1
                        DensitySum = DensitySum + PipeObj(InletIndex).FluidDensity * Convert_To_lbm_ft3(PipeObj(InletIndex).FluidDensityUnits)
                    End If
                Next LoopIndex

                ' With no pipe density the division is skipped, which avoids dividing by zero and
                ' leaves rho unchanged.
                If Nsum > 0 Then
                    rho = DensitySum / Nsum
                Else
                    'Don't change rho
                End If
        End Select

        'Set the elevation.
        'The 2nd elevation is used with a PRV.
        If UnitsExist(mvarElevationUnits) Then
            ' Elevation is kept in feet; nothing here changes when no elevation units exist.
            mvarJctElevation = Convert_To_Feet(mvarElevationUnits) * mvarElevation
            ' The outlet elevation follows the inlet unless a second elevation is in use, in which
            ' case the outlet value set elsewhere is kept.
            If Not SecondElevationUsed Then
                mvarJctElevationOut = mvarJctElevation
            End If
        End If

        'If elevation wasn't specified, use the elevation of the type if the default elevation source is RVR
        SetReservoirElevation()

        'Setup the arrays in solver units for transient data
        If SolverType = analysisTypeEnum.analysisTypeTransientXTS Then
            ' Transient messages are cleared only on a full setup, so a call with
            ' ClearMessagesFlag False keeps those already collected.
            If ClearMessagesFlag Then ClearTransientMessages()
            'Transient Project Variables
            TransientJctPressure = OutputPressureStag
            If ClearMessagesFlag Then TransientDataExtrapolated = False

            ' An index greater than zero means a raw data set with this file name was found;
            ' otherwise no raw data is prepared.
            i = COMPDATA.RawDataManager.GetDataSetIndex(RawDataFileName)
            If i > 0 Then
                With COMPDATA.RawDataManager.Item(i)
                    'Put all of the values into internal solver units
                    .SetupArraysInSolverUnits()
                End With
            End If

            'Event Start Time.
            EventStartTime = 0
            'Set the last event time to the start of the simulation
            JctHasEvents = CBool(mvarInternalType.JctHasEvents)
            ' Timing starts from the transient's start time, so the first event is measured from
            ' the beginning of the simulation.
            TimeLastEvent = TransientControl.StartTimeSeconds

            ' Event settings are copied and converted only when the internal type reports events,
            ' and JctHasEvents is refreshed from it just above.
            If JctHasEvents Then
                With mvarInternalType
                    PctDependentValues = CInt(.PctDependentValues)
                    TransientSpecialCondition = CInt(.TransientSpecialCondition)
                    AbsoluteTime = CInt(.AbsoluteTime)
                    StartIndex = 1
                    ' Each junction holds exactly two event slots, indexes 0 and 1, and every
                    ' per-event array is copied for both.
                    For LoopIndex = 0 To 1
                        mvarRepeatTransient(LoopIndex) = CInt(.RepeatTransient(LoopIndex))
                        mvarEventParameter(LoopIndex) = CInt(.EventParameter(LoopIndex))
                        mvarEventOperator(LoopIndex) = CInt(.EventOperator(LoopIndex))
                        mvarEventFirstLocation(LoopIndex) = CInt(.EventFirstLocation(LoopIndex))
                        mvarEventFirstObject(LoopIndex) = CInt(.EventFirstObject(LoopIndex))
                        mvarEventSecondLocation(LoopIndex) = CInt(.EventSecondLocation(LoopIndex))
                        mvarEventSecondObject(LoopIndex) = CInt(.EventSecondObject(LoopIndex))
                        mvarEventFirstObjectIndex(LoopIndex) = CInt(.EventFirstObjectIndex(LoopIndex))
                        mvarEventSecondObjectIndex(LoopIndex) = CInt(.EventSecondObjectIndex(LoopIndex))
                    Next LoopIndex
                    TransientData0 = .TransientData(0)
                    TransientData1 = .TransientData(1)

                    ' The event flag is reset to 0 only for absolute-time modes at or above
                    ' TransientTypeAbsAllEvents; in other modes it is set to -1.
                    If AbsoluteTime >= TransientTypeEnum.TransientTypeAbsAllEvents Then
                        TransEventFlag = 0 'reinitialize the transient event flag
                    Else 'the following does not matter
                        TransEventFlag = -1
                    End If

                    'Transform the raw data to solver units
                    If .TransientData(0).NumDataPoints >= 1 Then
                        'Special handling of pressure
                        RawMin = -1

                        ' A pressure curve in gauge units needs the ambient pressure so its values
                        ' can be made absolute during conversion.
                        SolveRawFlag = IsUnitsInFamily(UnitFamilyEnum.ufPressure, .TransientData(0).YUnits)
                        If SolveRawFlag Then
                            If Not IsPressAbsolute((.TransientData(0).YUnits)) Then
                                'Get the ambient pressure
                                Dim TheLocation As Integer = 1
                                Dim Param1 As Integer, Param2 As Integer = 0
                                Dim Param3 As Integer = 0
                                ' The ambient lookup uses this junction's elevation at the first
                                ' event's location, with location argument 1 and the other indexes
                                ' left at zero.
                                Dim TestElev As Single = PipeElevationFeet(.EventFirstLocation(0))
                                RawMin = GetPAmbientAt(TheLocation, Param1, Param2, TestElev, Param3)
                            End If
                        End If

                        ' Passing RawMin as the third argument carries the ambient pressure into
                        ' the curve conversion; -1 is passed for absolute units or for units that
                        ' are not pressure.
                        .TransientData(0).SetupArraysInSolverUnits(, , RawMin)
                        ' For junction type 8 using K/Cv loss, the curve is converted again with
                        ' BaseAreaRatio, and also with the user loss value when entries are
                        ' percentages, before being put in Cv units against the first connected
                        ' pipe.
                        If JctType = 8 AndAlso JValve.LossType = JCTValveLossTypeEnum.vltK_CV Then
                            If JValve.PctDependentValues = CDataBasedEnum.cdbBaseValues Then
                                .TransientData(0).SetupArraysInSolverUnits(BaseAreaRatio)
                            ElseIf JValve.PctDependentValues = CDataBasedEnum.cdbPercentEntries Then
                                .TransientData(0).SetupArraysInSolverUnits(BaseAreaRatio, JValve.LossValueUser)
                            End If
                            .TransientData(0).SetupArraysInCvUnits(PipeIndex(1))
                        End If
                    End If

                    ' The second curve goes through the same steps, except that its ambient lookup
                    ' uses the second event's location.
                    If .TransientData(1).NumDataPoints >= 1 Then
                        'Special handling of pressure
                        RawMin = -1

                        SolveRawFlag = IsUnitsInFamily(UnitFamilyEnum.ufPressure, .TransientData(1).YUnits)

                        If SolveRawFlag Then
                            If Not IsPressAbsolute((.TransientData(1).YUnits)) Then
                                'Get the ambient pressure
                                Dim TheLocation As Integer = 1
                                Dim Param1 As Integer, Param2 As Integer = 0
                                Dim Param3 As Integer = 0
                                Dim TestElev As Single = PipeElevationFeet(.EventFirstLocation(1))
                                RawMin = GetPAmbientAt(TheLocation, Param1, Param2, TestElev, Param3)
                            End If
                        End If

                        .TransientData(1).SetupArraysInSolverUnits(, , RawMin)

                        If JctType = 8 AndAlso JValve.LossType = JCTValveLossTypeEnum.vltK_CV Then
                            If JValve.PctDependentValues = CDataBasedEnum.cdbBaseValues Then
                                .TransientData(1).SetupArraysInSolverUnits(BaseAreaRatio)
                            ElseIf JValve.PctDependentValues = CDataBasedEnum.cdbPercentEntries Then
                                .TransientData(1).SetupArraysInSolverUnits(BaseAreaRatio, JValve.LossValueUser)
                            End If
                            .TransientData(1).SetupArraysInCvUnits(PipeIndex(1))
                        End If
                    End If

                    'Save the object indexes for values that will not be changing dynamically
                    If AbsoluteTime >= TransientTypeEnum.TransientTypeAbsAllEvents Then
                        ' The second event slot is skipped when the mode is at or below
                        ' TransientTypeSingleEvent, so only one event is prepared in that case.
                        For RawIndex = 0 To 1
                            If (RawIndex = 1) And (.AbsoluteTime <= TransientTypeEnum.TransientTypeSingleEvent) Then Exit For
                            ' Each event type converts its trigger value to the base unit of its
                            ' unit family, and resolves the object tag to a pipe index or a
                            ' junction index depending on the kind of object the event refers to.
                            Select Case .EventParameter(RawIndex)
                                ' Time triggers are converted with unit family 24, and no object
                                ' index is resolved for them.
                                Case eventEnum.eventTime, eventEnum.eventTimeDiff
                                    'It is constantly changing
                                    mvarEventValueSolver(RawIndex) = .EventValue(RawIndex) * GetConversionFactor(24, .EventValueUnits(RawIndex), UnitFamily(24).BaseUnit)

                                ' A pressure trigger needs the pipe index before its value is
                                ' converted, because the ambient lookup below uses that index.
                                Case eventEnum.eventStaticPressure, eventEnum.eventStagPressure
                                    'Get the index for the first pipe element
                                    mvarEventFirstObjectIndex(RawIndex) = PipeIndexFromTag(mvarEventFirstObject(RawIndex))

                                    RawMin = -1

                                    SolveRawFlag = IsUnitsInFamily(UnitFamilyEnum.ufPressure, .EventValueUnits(RawIndex))

                                    If SolveRawFlag Then
                                        If Not IsPressAbsolute((.EventValueUnits(RawIndex))) Then
                                            'Get the ambient pressure
                                            Dim TheLocation As Integer = 0
                                            ' Here the ambient lookup is given the pipe index and
                                            ' the event location, with location argument 0 and a
                                            ' zero elevation, unlike the curve lookups above.
                                            Dim Param1 As Integer = mvarEventFirstObjectIndex(RawIndex)
                                            Dim Param2 As Integer = .EventFirstLocation(RawIndex)
                                            Dim TestElev As Single = 0
                                            Dim Param3 As Integer = 0
                                            RawMin = GetPAmbientAt(TheLocation, Param1, Param2, TestElev, Param3)
                                        End If
                                    End If

                                    mvarEventValueSolver(RawIndex) = ConvertPressure(CSng(.EventValue(RawIndex)), .EventValueUnits(RawIndex), UnitFamily(6).BaseUnit, RawMin)

                                ' The surface pressure trigger takes its ambient pressure at the
                                ' referenced junction's own elevation, so the junction index is
                                ' resolved first.
                                Case eventEnum.eventReservoirSurfacePressure
                                    'Get the index for the first junction element
                                    mvarEventFirstObjectIndex(RawIndex) = JctIndexFromTag(mvarEventFirstObject(RawIndex))

                                    RawMin = -1

                                    SolveRawFlag = IsUnitsInFamily(UnitFamilyEnum.ufPressure, .EventValueUnits(RawIndex))

                                    If SolveRawFlag Then
                                        If Not IsPressAbsolute((.EventValueUnits(RawIndex))) Then
                                            'Get the ambient pressure
                                            Dim TheLocation As Integer = 1
                                            Dim Param1 As Integer = 0
                                            Dim Param2 As Integer = 0
                                            Dim TestElev As Single = JctObj(mvarEventFirstObjectIndex(RawIndex)).PipeElevationFeet(.EventFirstLocation(RawIndex))
                                            Dim Param3 As Integer = 0
                                            RawMin = GetPAmbientAt(TheLocation, Param1, Param2, TestElev, Param3)
                                        End If
                                    End If

                                    mvarEventValueSolver(RawIndex) = ConvertPressure(CSng(.EventValue(RawIndex)), .EventValueUnits(RawIndex), UnitFamily(6).BaseUnit, RawMin)

                                Case eventEnum.eventMassFlow
                                    mvarEventValueSolver(RawIndex) = .EventValue(RawIndex) * GetConversionFactor(5, .EventValueUnits(RawIndex), UnitFamily(5).BaseUnit)

                                    'Get the index for the first pipe element
                                    mvarEventFirstObjectIndex(RawIndex) = PipeIndexFromTag(mvarEventFirstObject(RawIndex))

                                Case eventEnum.eventVolFlow
                                    mvarEventValueSolver(RawIndex) = .EventValue(RawIndex) * GetConversionFactor(4, .EventValueUnits(RawIndex), UnitFamily(4).BaseUnit)

                                    'Get the index for the first pipe element
                                    mvarEventFirstObjectIndex(RawIndex) = PipeIndexFromTag(mvarEventFirstObject(RawIndex))

                                Case eventEnum.eventVelocity
                                    mvarEventValueSolver(RawIndex) = .EventValue(RawIndex) * GetConversionFactor(3, .EventValueUnits(RawIndex), UnitFamily(3).BaseUnit)

                                    'Get the index for the first pipe element
                                    mvarEventFirstObjectIndex(RawIndex) = PipeIndexFromTag(mvarEventFirstObject(RawIndex))

                                Case eventEnum.eventHGL, eventEnum.eventEGL
                                    mvarEventValueSolver(RawIndex) = .EventValue(RawIndex) * GetConversionFactor(0, .EventValueUnits(RawIndex), UnitFamily(0).BaseUnit)

                                    'Get the index for the first pipe element
                                    mvarEventFirstObjectIndex(RawIndex) = PipeIndexFromTag(mvarEventFirstObject(RawIndex))

                                Case eventEnum.eventPumpSpeed
                                    ' When pump speed has no units it defaults to "Decimal", which
                                    ' is then stored back into the event before conversion.
                                    If Not UnitsExist(CStr(.EventValueUnits(RawIndex))) Then
                                        .EventValueUnits(RawIndex) = "Decimal"
                                    End If

                                    mvarEventValueSolver(RawIndex) = .EventValue(RawIndex) * GetConversionFactor(22, .EventValueUnits(RawIndex), UnitFamily(22).BaseUnit)

                                    'Get the index for the first junction element
                                    mvarEventFirstObjectIndex(RawIndex) = JctIndexFromTag(mvarEventFirstObject(RawIndex))

                                Case eventEnum.eventCheckValve, eventEnum.eventReliefValve, eventEnum.eventControlValve
                                    'Get the index for the first junction element
                                    mvarEventFirstObjectIndex(RawIndex) = JctIndexFromTag(mvarEventFirstObject(RawIndex))

                                    ' For valve events the stored value is the event operator
                                    ' converted to an integer, not the event value.
                                    mvarEventValueSolver(RawIndex) = CInteger(.EventOperator(RawIndex), False)

                                Case eventEnum.eventJctDiffPress, eventEnum.eventJctDiffStagPress
                                    ' A junction pressure difference is converted with -1 as the
                                    ' ambient pressure, so no ambient offset is looked up.
                                    mvarEventValueSolver(RawIndex) = ConvertPressure(CSng(.EventValue(RawIndex)), .EventValueUnits(RawIndex), UnitFamily(6).BaseUnit, -1)

                                    'Get the index for the first junction element
                                    mvarEventFirstObjectIndex(RawIndex) = JctIndexFromTag(mvarEventFirstObject(RawIndex))

                                Case eventEnum.eventJctDiffHGL, eventEnum.eventJctDiffEGL
                                    mvarEventValueSolver(RawIndex) = .EventValue(RawIndex) * GetConversionFactor(0, .EventValueUnits(RawIndex), UnitFamily(0).BaseUnit)

                                    'Get the index for the first junction element
                                    mvarEventFirstObjectIndex(RawIndex) = JctIndexFromTag(mvarEventFirstObject(RawIndex))

                                Case eventEnum.eventPipeDiffPress, eventEnum.eventPipeDiffStagPress
                                    ' Pipe pressure differences are converted to the base unit of
                                    ' family 11, whereas junction pressure differences use family
                                    ' 6.
                                    mvarEventValueSolver(RawIndex) = ConvertPressure(CSng(.EventValue(RawIndex)), .EventValueUnits(RawIndex), UnitFamily(11).BaseUnit, -1)

                                    'Get the index for the first pipe element
                                    mvarEventFirstObjectIndex(RawIndex) = PipeIndexFromTag(mvarEventFirstObject(RawIndex))
                                    ' Difference events compare two pipes, so both the first and
                                    ' the second pipe index are resolved.
                                    mvarEventSecondObjectIndex(RawIndex) = PipeIndexFromTag(mvarEventSecondObject(RawIndex))

                                Case eventEnum.eventPipeDiffHGL, eventEnum.eventPipeDiffEGL
                                    mvarEventValueSolver(RawIndex) = .EventValue(RawIndex) * GetConversionFactor(0, .EventValueUnits(RawIndex), UnitFamily(0).BaseUnit)

                                    'Get the index for the first pipe element
                                    mvarEventFirstObjectIndex(RawIndex) = PipeIndexFromTag(mvarEventFirstObject(RawIndex))
                                    mvarEventSecondObjectIndex(RawIndex) = PipeIndexFromTag(mvarEventSecondObject(RawIndex))

                                Case eventEnum.eventSprayOutflow
                                    mvarEventValueSolver(RawIndex) = .EventValue(RawIndex) * GetConversionFactor(4, .EventValueUnits(RawIndex), UnitFamily(4).BaseUnit)

                                    'Get the index for the first junction element
                                    mvarEventFirstObjectIndex(RawIndex) = JctIndexFromTag(mvarEventFirstObject(RawIndex))

                                Case eventEnum.eventReservoirGradeline, eventEnum.eventReservoirLiquidHeight
                                    mvarEventValueSolver(RawIndex) = .EventValue(RawIndex) * GetConversionFactor(0, .EventValueUnits(RawIndex), UnitFamily(0).BaseUnit)

                                    'Get the index for the first junction element
                                    mvarEventFirstObjectIndex(RawIndex) = JctIndexFromTag(mvarEventFirstObject(RawIndex))

                                Case eventEnum.eventReservoirLiquidVolume
                                    mvarEventValueSolver(RawIndex) = .EventValue(RawIndex) * GetConversionFactor(2, .EventValueUnits(RawIndex), UnitFamily(2).BaseUnit)

                                    'Get the index for the first junction element
                                    mvarEventFirstObjectIndex(RawIndex) = JctIndexFromTag(mvarEventFirstObject(RawIndex))

                                Case eventEnum.eventValvePercentOpen
                                    mvarEventValueSolver(RawIndex) = .EventValue(RawIndex) * GetConversionFactor(22, .EventValueUnits(RawIndex), UnitFamily(22).BaseUnit)

                                    'Get the index for the first junction element
                                    mvarEventFirstObjectIndex(RawIndex) = JctIndexFromTag(mvarEventFirstObject(RawIndex))

                                Case eventEnum.eventValveCv
                                    ' Cv values are used as entered, while the Kv case below is
                                    ' converted to Cv, so both valve coefficient events end up
                                    ' stored as Cv.
                                    mvarEventValueSolver(RawIndex) = CSng(.EventValue(RawIndex))

                                    'Get the index for the first junction element
                                    mvarEventFirstObjectIndex(RawIndex) = JctIndexFromTag(mvarEventFirstObject(RawIndex))

                                Case eventEnum.eventValveKv
                                    mvarEventValueSolver(RawIndex) = Kv_To_Cv(CSng(.EventValue(RawIndex)))

                                    'Get the index for the first junction element
                                    mvarEventFirstObjectIndex(RawIndex) = JctIndexFromTag(mvarEventFirstObject(RawIndex))
                            End Select
                        Next RawIndex
                    End If
                End With
            End If
        End If

        ' Any exception from the internal type's setup is written to the log and not passed on, so
        ' the TransientExists step below still runs.
        Try
            mvarInternalType.SetupInitialSolverData(SolverType)
        Catch ex As Exception
            WriteLog(ex)
        End Try

        ' Both transient analysis types set TransientExists from the internal type only when it
        ' has events; every other analysis type sets it to False.
        If (SolverType = analysisTypeEnum.analysisTypeTransientXTS Or SolverType = analysisTypeEnum.analysisTypeTransientWH) Then
            'Record whether there are transients in the model
            If mvarInternalType.JctHasEvents Then
                TransientExists = mvarInternalType.TransientExists
            Else
                'Don't change whether an element has local events
            End If
        Else
            TransientExists = False
        End If
    End Sub

End Class
