' Holds part of the junction class: geometry helpers that compare connected pipe areas, resetting
' of computed and accumulated outputs, filling rows of the junction property grid, and upkeep of
' the junction's design alert list. BaseAreaRatio and AreaChanges both map signed pipe numbers to
' indices through WORKMOD.PipeIndexFromTag and read areas from GlobalMod.PipeObj.
' FillEditGridJctCommon uses IsTextShownOnWksp to build the workspace label text. The design alert
' methods keep three parallel 1-based arrays in step with NumDesignAlerts; Add and Remove grow or
' shrink all three together. Option Compare Text makes string comparisons in this file
' case-insensitive.
Option Compare Text
Option Explicit On 

Imports System.Math
Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1List

Partial Friend Class CJctCommon
    
    '************* LIST OF MEMBER VARIABLES
    'User-Defined Properties

    'Auxiliary Variables

    'Junction output variables

    'Transient modeling variables

    '***********LIST OF INTERNAL VARIABLES

    Private Enum jctcomlistItems
        ''' <summary>
        ''' Members after the first count up by one, so jctcomlistElevation is 5,
        ''' jctcomlistInitialPressure 6, jctcomlistIcon 15, jctcomlistIconSize 18 and
        ''' jctcomlistDesignAlert 30; these values are passed to AddGEGridRow with each row.
        ''' </summary>
        jctcomlistType = 1
        jctcomlistName
        jctcomlistCustomName
        jctcomlistShow
        jctcomlistElevation
        jctcomlistInitialPressure
        jctcomlistInitialTemp
        jctcomlistNotes
        jctcomlistDefined
        jctcomlistPipes
        jctcomlistShowOnWksp
        jctcomlistShowInOutput
        jctcomlistShowOnVR
        jctcomlistDesignFactor
        jctcomlistIcon
        jctcomlistElevationOut
        jctcomlistUseInElev
        jctcomlistIconSize
        jctcomlistCostDBsUsed
        jctcomlistEnergyCostDBsUsed
        jctcomlistCostMultMaterial
        jctcomlistCostMultInstallation
        jctcomlistCostMultMaintenance
        jctcomlistCostMultOperation
        jctcomlistMaxGroupMaterial
        jctcomlistMaxGroupInstallation
        jctcomlistMaxGroupMaintenance
        jctcomlistServiceStart
        jctcomlistServiceEnd
        jctcomlistDesignAlert
        ''' <summary>
        ''' The explicit values 99 and 101 sit well above the sequential run ending at 30, so they
        ''' cannot collide with it.
        ''' </summary>
        jctcomlistClosedBy = 99
        jctcomlistSpecialCondition = 101
    End Enum
        
    ''' <summary>
    ''' Starts at 1 and changes only when the junction type allows an area change and the needed
    ''' areas are positive. The denominator is always the solver-reduced area of the first connected
    ''' pipe. For example, in downstream mode with pipe 1 at 0.5 ft² and pipe 2 at 0.25 ft², the
    ''' result is 0.25 / 0.5 = 0.5.
    ''' </summary>
    Public Function BaseAreaRatio() As Single
        Dim j As Integer
        Dim BaseAreaFt2 As Single
        Dim PipeNum As Integer
        Dim PipeIdx As Integer
        'Note that these ratios only consider the upstream pipe.
        'They are much less useful than EqvBaseAreaRatio when more than 1 pipe connects to the junction.
        BaseAreaRatio = 1
        ' While loading, no pipe lookups are made and the ratio stays 1.
        If LoadFlag Then Exit Function
        Select Case JctType
            'Some junction types don't allow area change
            Case modJctCommon.jcttypesfromSimulate.jctBASIC, modJctCommon.jcttypesfromSimulate.jctTANK, modJctCommon.jcttypesfromSimulate.jctPUMP, modJctCommon.jcttypesfromSimulate.jctFLOWCHANGE, modJctCommon.jcttypesfromSimulate.jctKNOWNFLOW, _
            modJctCommon.jcttypesfromSimulate.jctCONTROLVALVE, modJctCommon.jcttypesfromSimulate.jctPUMPSYSTEM, modJctCommon.jcttypesfromSimulate.jctHYDROUGS, modJctCommon.jcttypesfromSimulate.jctTHREEWAYVALVE, modJctCommon.jcttypesfromSimulate.jctNONE
            Case Else
                'Note that this allows the valve to be sized even if it is a regulator or GFCV.
                PipeNum = System.Math.Abs(mvarPipeNumber(1))
                PipeIdx = WORKMOD.PipeIndexFromTag(PipeNum)
                ' When the lookup returns 0, BaseAreaFt2 keeps its default of 0, and every branch
                ' below then leaves the ratio at 1.
                If PipeIdx <> 0 Then BaseAreaFt2 = GlobalMod.PipeObj(PipeIdx).Area(GlobalMod.diaChangeEnum.diaSolverReduced)
                With mvarInternalType
                    Select Case .BaseAreaType
                        Case GlobalMod.BaseAreaTypeEnum.baseareaUpstream
                            'Changed on 3/28/13 to return 1 if the area or baseareaFt2 didn't make sense.
                            If PipeIdx > 0 And BaseAreaFt2 > 0 Then 'added check here for JTypes where the next pipe is not downstream
                                ' In upstream mode, valves and three-way valves leave with the
                                ' ratio still 1.
                                Select Case JctType
                                    Case modJctCommon.jcttypesfromSimulate.jctVALVE, modJctCommon.jcttypesfromSimulate.jctTHREEWAYVALVE
                                        Exit Function
                                End Select
                                ' The ratio is computed only when the pipe's input-mode scaling
                                ' factor is nonzero; otherwise it stays 1.
                                If GlobalMod.PipeObj(PipeIdx).ScalingFactor(GlobalMod.diaChangeEnum.diaInput) <> 0 Then
                                    BaseAreaRatio = GlobalMod.PipeObj(PipeIdx).Area(GlobalMod.diaChangeEnum.diaSolverReduced) / BaseAreaFt2
                                End If
                            End If
                        Case GlobalMod.BaseAreaTypeEnum.baseareaUpstreamReduced
                            'Changed on 3/28/13 to return 1 if the area or baseareaFt2 didn't make sense.
                            If PipeIdx > 0 And BaseAreaFt2 > 0 Then
                                BaseAreaRatio = GlobalMod.PipeObj(PipeIdx).Area(GlobalMod.diaChangeEnum.diaSolverReduced) / BaseAreaFt2
                            End If
                        Case GlobalMod.BaseAreaTypeEnum.baseareaDownstream
                            'Changed on 3/28/13 to return 1 if the area or baseareaFt2 didn't make sense.
                            If mvarNumberOfPipes > 1 Then
                                PipeNum = System.Math.Abs(mvarPipeNumber(2))
                            Else
                                PipeNum = System.Math.Abs(mvarPipeNumber(1))
                            End If
                            PipeIdx = WORKMOD.PipeIndexFromTag(PipeNum)
                            If PipeIdx > 0 And BaseAreaFt2 > 0 Then
                                'changed valve check to downstream (valves can have two pipes downstream from it, must check jtype)
                                Select Case JctType
                                    ' Both branches use the diaSolver area as numerator, while the
                                    ' denominator was taken with diaSolverReduced.
                                    Case modJctCommon.jcttypesfromSimulate.jctVALVE, modJctCommon.jcttypesfromSimulate.jctTHREEWAYVALVE
                                        BaseAreaRatio = GlobalMod.PipeObj(PipeIdx).Area(GlobalMod.diaChangeEnum.diaSolver) / BaseAreaFt2
                                    Case Else
                                        BaseAreaRatio = GlobalMod.PipeObj(PipeIdx).Area(GlobalMod.diaChangeEnum.diaSolver) / BaseAreaFt2
                                End Select
                            End If
                        Case GlobalMod.BaseAreaTypeEnum.baseareaDownstreamReduced
                            'Changed on 3/28/13 to return 1 if the area or baseareaFt2 didn't make sense.
                            If mvarNumberOfPipes > 1 Then
                                PipeNum = System.Math.Abs(mvarPipeNumber(2))
                            Else
                                PipeNum = System.Math.Abs(mvarPipeNumber(1))
                            End If
                            PipeIdx = WORKMOD.PipeIndexFromTag(PipeNum)
                            If PipeIdx > 0 And BaseAreaFt2 > 0 Then
                                BaseAreaRatio = GlobalMod.PipeObj(PipeIdx).Area(GlobalMod.diaChangeEnum.diaSolverReduced) / BaseAreaFt2
                            End If
                        ' User modes divide the stored BaseAreaSqFt by the first pipe's area; for
                        ' example, 0.1 / 0.5 = 0.2.
                        Case GlobalMod.BaseAreaTypeEnum.baseareaUserArea, GlobalMod.BaseAreaTypeEnum.baseareaUserDiameter
                            'Changed on 3/28/13 to return 1 if BaseAreaFt2 were 0.
                            If BaseAreaFt2 > 0 Then
                                BaseAreaRatio = .BaseAreaSqFt / BaseAreaFt2
                            End If
                    End Select
                End With
        End Select

    End Function
    
    ''' <summary>
    ''' More than two pipes always counts as an area change, and zero or one pipe never does. With
    ''' exactly two pipes, their solver-reduced areas are compared through NearRealNumbers using the
    ''' factor 0.99999. In EXE mode, run-time errors here do not propagate.
    ''' </summary>
    Public Function AreaChanges() As Boolean
        If GlobalMod.EXE_Mode Then On Error Resume Next
        Dim Pipeindex1 As Integer
        Dim PipeIndex2 As Integer


        If NumberOfPipes > 2 Then
            AreaChanges = True
        ElseIf NumberOfPipes <= 1 Then
            AreaChanges = False
        Else
            Pipeindex1 = WORKMOD.PipeIndexFromTag(System.Math.Abs(PipeNumber(1)))
            PipeIndex2 = WORKMOD.PipeIndexFromTag(System.Math.Abs(PipeNumber(2)))
            If CommonNumbers.NearRealNumbers(GlobalMod.PipeObj(Pipeindex1).Area(GlobalMod.diaChangeEnum.diaSolverReduced), GlobalMod.PipeObj(PipeIndex2).Area(GlobalMod.diaChangeEnum.diaSolverReduced), 0.99999) Then
                AreaChanges = False
            Else
                AreaChanges = True
            End If
        End If

    End Function
    
    'Convert current coordinates to SP coordinates (Center of SP voodoo rectangle)
    Public Sub SPInitializeCoordinates()
        'Convert CenterX & Y to utility plain coordinates.
        SPImageCenterX = CenterX
        SPImageCenterY = CenterY
    End Sub
    
    ''' <summary>
    ''' Zeros the shared results and flow accumulators first, then the accumulators of the
    ''' type-specific object for control valves, heat exchangers, pumps, valves and three-way
    ''' valves. Other types get only the shared reset.
    ''' </summary>
    Public Sub ClearOutput()

        TransientDataExtrapolated = False
        JctEqnNumber = 0
        OutputPressureStag = 0
        OutputPressureStatic = 0
        OutputTemperatureStatic = 0
        OutputTemperatureStag = 0
        TransientJctPressure = 0
        VaporPressure = 0
        rho = 0
        OutputMassFlowAcc = 0
        OutputVolFlowAcc = 0
        OutputMassFlowThruAcc = 0
        OutputVolFlowThruAcc = 0
        Select Case JctType
            Case modJctCommon.jcttypesfromSimulate.jctCONTROLVALVE
                With JControlValve
                    .OutputVolFlowAcc = 0
                    .OutputMassFlowAcc = 0
                End With
            Case modJctCommon.jcttypesfromSimulate.jctHEATEXCH
                With JHeatExch
                    .OutputVolFlowAcc = 0
                    .OutputMassFlowAcc = 0
                    .OutputEnergyAcc = 0
                End With
            Case modJctCommon.jcttypesfromSimulate.jctPUMP
                With JPump
                    .OutputVolFlowAcc = 0
                    .OutputMassFlowAcc = 0
                    .OutputOverallPowerAcc = 0
                    .OutputIdealPowerAcc = 0
                    .OutputShaftPowerAcc = 0
                    .OutputMotorPowerAcc = 0
                End With
            Case modJctCommon.jcttypesfromSimulate.jctVALVE
                With JValve
                    .OutputVolFlowAcc = 0
                    .OutputMassFlowAcc = 0
                End With

            Case modJctCommon.jcttypesfromSimulate.jctTHREEWAYVALVE
                With JThreeWayValve
                    .OutputVolFlowAcc1 = 0
                    .OutputMassFlowAcc1 = 0
                    .OutputVolFlowAcc2 = 0
                    .OutputMassFlowAcc2 = 0
                End With

        End Select
    End Sub
    
    ''' <summary>
    ''' With CommonJctData True, the grid is emptied and rebuilt with a "Common Data" section, an
    ''' elevation row and column sizing at the end. Otherwise, rows are appended to whatever the
    ''' grid already holds, and a junction icon row is added.
    ''' </summary>
    Public Function FillEditGridJctCommon(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Parent As CJctCommon, Optional ByRef CommonJctData As Boolean = False) As Boolean
        If GlobalMod.EXE_Mode Then On Error Resume Next
        Dim i As Integer
        Dim temp As String
        Dim newrow As Boolean
        Dim newsection As Boolean
        Dim props As String
        Dim ShowInWkspStr As String
        Dim StrList As String
        Dim NoData As String

        ' This text replaces a value whenever its units string is not recognised by UnitsExist.
        NoData = "Unspecified"

        'Common Data

        If CommonJctData = True Then
            GEGrid.Rows = 0

            newsection = CommonControls.AddGEGridSection(GEGrid, "Common Data", 0, 0)

            If CommonStrings.UnitsExist(ElevationUnits) Then
                newrow = CommonControls.AddGEGridRow(GEGrid, "Elevation", CStr(Elevation) & " " & ElevationUnits, 0, jctcomlistItems.jctcomlistElevation, "")
            Else
                newrow = CommonControls.AddGEGridRow(GEGrid, "Elevation", NoData, 0, jctcomlistItems.jctcomlistElevation, "")
            End If


        End If

        ' The combo text is stored in a GlobalMod field before the row that uses it is added.
        GlobalMod.geJctShowOnWorkspaceComboText = CommonStrings.GetGEJctGridComboListText(0)

        'New version.. Start
        ShowInWkspStr = ""

        With Parent
            ' A zero label setting gives "No Label Text". Otherwise, bit 1 adds "Number" and bit 2
            ' adds "Name", so with both bits set the text is "Number, Name". A nonzero value with
            ' neither bit set gives an empty string.
            If .ShowNameNum = 0 Then
                ShowInWkspStr = ShowInWkspStr + "No Label Text"
            Else
                StrList = ""
                If .IsTextShownOnWksp(1) Then
                    StrList = "Number"
                End If
                If .IsTextShownOnWksp(2) Then
                    If Len(StrList) > 0 Then
                        StrList = StrList + ", "
                    End If
                    StrList = StrList + "Name"
                End If
                ShowInWkspStr = ShowInWkspStr + StrList
            End If
        End With

        newrow = CommonControls.AddGEGridRow(GEGrid, "Show on Workspace", ShowInWkspStr, 1, jctcomlistItems.jctcomlistShow, GlobalMod.geJctShowOnWorkspaceComboText)

        ' Numeric junction types 4 and 2 get no initial pressure or temperature rows, unless the
        ' grid is being built for common data.
        If ((JctType <> 4) And (JctType <> 2)) Or CommonJctData = True Then
            GlobalMod.geJctInitialPressureComboText = CommonStrings.GetGEJctGridComboListText(0)
            If CommonStrings.UnitsExist(mvarInitialPressureUnits) Then
                newrow = CommonControls.AddGEGridRow(GEGrid, "Initial Pressure/HGL", CommonStrings.ToSTR(mvarInitialPressure) & " " & mvarInitialPressureUnits, 5, jctcomlistItems.jctcomlistInitialPressure, GlobalMod.geJctInitialPressureComboText)
            Else
                newrow = CommonControls.AddGEGridRow(GEGrid, "Initial Pressure/HGL", NoData, 5, jctcomlistItems.jctcomlistInitialPressure, GlobalMod.geJctInitialPressureComboText)
            End If


            ' The temperature row appears only when heat transfer is modeled.
            If OUTPUT.IsHeatTransferModeled Then
                GlobalMod.geJctInitialTemperatureComboText = CommonStrings.GetGEJctGridComboListText(0)
                If CommonStrings.UnitsExist(mvarInitialTemperatureUnits) Then
                    newrow = CommonControls.AddGEGridRow(GEGrid, "Initial Temperature", CommonStrings.ToSTR(mvarInitialTemperature) & " " & mvarInitialTemperatureUnits, 8, jctcomlistItems.jctcomlistInitialTemp, GlobalMod.geJctInitialTemperatureComboText)
                Else
                    newrow = CommonControls.AddGEGridRow(GEGrid, "Initial Temperature", NoData, 8, jctcomlistItems.jctcomlistInitialTemp, GlobalMod.geJctInitialTemperatureComboText)
                End If
            End If
        End If


        If CommonJctData = False Then
            newrow = CommonControls.AddGEGridRow(GEGrid, "Junction Icon", "Apply Selected Junction Icon", 0, jctcomlistItems.jctcomlistIcon, "")
        End If

        ' Only the listed size values produce a "Junction Size" row, with -1 shown as "Default".
        Select Case Me.ImageSize
            Case -1
                newrow = CommonControls.AddGEGridRow(GEGrid, "Junction Size", "Default", 0, jctcomlistItems.jctcomlistIconSize, "")

            Case 100
                newrow = CommonControls.AddGEGridRow(GEGrid, "Junction Size", "100%", 0, jctcomlistItems.jctcomlistIconSize, "")

            Case 75
                newrow = CommonControls.AddGEGridRow(GEGrid, "Junction Size", "75%", 0, jctcomlistItems.jctcomlistIconSize, "")

            Case 50
                newrow = CommonControls.AddGEGridRow(GEGrid, "Junction Size", "50%", 0, jctcomlistItems.jctcomlistIconSize, "")

            Case 25
                newrow = CommonControls.AddGEGridRow(GEGrid, "Junction Size", "25%", 0, jctcomlistItems.jctcomlistIconSize, "")

            Case 200
                newrow = CommonControls.AddGEGridRow(GEGrid, "Junction Size", "200%", 0, jctcomlistItems.jctcomlistIconSize, "")
            Case 150
                newrow = CommonControls.AddGEGridRow(GEGrid, "Junction Size", "150%", 0, jctcomlistItems.jctcomlistIconSize, "")
            ' Any other size adds no row and only writes to the log.
            Case Else

                'Second fall back if this didn't work.
                CommonFiles.WriteLog()
        End Select

        ' Column sizing happens only in the common-data layout, after all rows exist.
        If CommonJctData = True Then
            With GEGrid
                'added changes to remove indent and icon column - 20111122
                .ColWidth(0) = 20
                .AutoSizeCols(1, 1, 10)
                .AutoSizeCols(2, 2, 20)
                .AutoSizeCols(3, .Cols - 1, 5)
            End With
        End If
    End Function
    
    ''' <summary>
    ''' A type of 0 is true only when no label text is shown at all. Types 1 and 2 read the matching
    ''' bit of ShowNameNum through GetBit, and any other value returns False.
    ''' </summary>
    Function IsTextShownOnWksp(ByRef textType As Integer) As Boolean
        ' Here text means junction number, name, etc.
        Select Case textType
            Case 0
                If Me.ShowNameNum = 0 Then
                    IsTextShownOnWksp = True
                Else
                    IsTextShownOnWksp = False
                End If

            Case 1
                IsTextShownOnWksp = CommonNumbers.GetBit(1, Me.ShowNameNum)

            Case 2
                IsTextShownOnWksp = CommonNumbers.GetBit(2, Me.ShowNameNum)

        End Select
    End Function
    
    ''' <summary>
    ''' Basic and tank junctions are always reference pressures. A valve counts only when its
    ''' ExitType is nonzero, and a known-flow junction only when UseReferencePressure is set.
    ''' Control valves and all other types return False.
    ''' </summary>
    Public Function IsReferencePressure() As Boolean

        IsReferencePressure = False

        Select Case JctType

            Case modJctCommon.jcttypesfromSimulate.jctBASIC
                IsReferencePressure = True

            Case modJctCommon.jcttypesfromSimulate.jctTANK
                IsReferencePressure = True

            Case modJctCommon.jcttypesfromSimulate.jctVALVE
                If Me.JValve.ExitType <> 0 Then
                    IsReferencePressure = True
                End If

            Case modJctCommon.jcttypesfromSimulate.jctVALVE
            Case modJctCommon.jcttypesfromSimulate.jctCONTROLVALVE

            Case modJctCommon.jcttypesfromSimulate.jctKNOWNFLOW
                If Me.JFlowKnown.UseReferencePressure Then
                    IsReferencePressure = True
                End If

        End Select

    End Function
    
    ''' <summary>
    ''' The count is zeroed together with erasing both arrays, so the count and the message arrays
    ''' stay consistent.
    ''' </summary>
    Public Sub ClearTransientMessages()

        NumTransientMessages = 0
        Erase mvarTransientMessages
        Erase mvarTransientMessageTime

    End Sub
    
    Public Function NumberOfMultipleLosses_DEAD() As Integer
        Exit Function


    End Function
    
    ''' <summary>
    ''' Applies only to tanks whose KnownParametersInitially is not 1. Both the elevation and the
    ''' output elevation take the initial liquid elevation.
    ''' </summary>
    Public Sub SetReservoirElevation()
        If JctType = modJctCommon.jcttypesfromSimulate.jctTANK Then
            If JTank.KnownParametersInitially <> 1 Then
                mvarJctElevation = JTank.LiquidElevationFt(GlobalMod.LiqLevelEnum.LiqLevelInitial)
                mvarJctElevationOut = mvarJctElevation
            End If
        End If
    End Sub
    
    ''' <summary>
    ''' Both elevation fields hold NewValue before the connected pipes, 1 through mvarNumberOfPipes,
    ''' are told to set their end elevations from the junctions.
    ''' </summary>
    Public Sub SetElevation(ByRef NewValue As Single)
        Dim i As Integer
        mvarJctElevation = NewValue
        mvarJctElevationOut = NewValue
        GSCDesignVariableElevation = True
        
        For i = 1 To mvarNumberOfPipes
            GlobalMod.PipeObj(PipeIndex(i)).SetEndElevationsToJcts()
        Next
    End Sub
    
    ''' <summary>
    ''' Linear search over slots 1 to NumDesignAlerts. It returns the first slot holding DASetID, or
    ''' 0, which is never a used slot because the arrays are 1-based.
    ''' </summary>
    Public Function GetDesignAlertIndexInObject(ByVal DASetID As Integer) As Integer
        ' Returns DA index in object, otherwise 0; not a valid index
        Dim i As Integer

        For i = 1 To NumDesignAlerts
            If mvarDesignAlertSetID(i) = DASetID Then
                GetDesignAlertIndexInObject = i
                Exit Function
            End If
        Next i
        GetDesignAlertIndexInObject = 0
    End Function
    
    ''' <summary>
    ''' A set ID already present is ignored, so each ID appears at most once. Otherwise all three
    ''' arrays grow by one with Preserve, and the new entry goes into the same last slot of each.
    ''' </summary>
    Public Sub AddDesignAlert(ByVal DASetID As Integer, ByVal DASetVersion As Integer, ByVal DASetObjType As COMPDATA.objtypesEnum)
        Dim i As Integer

        ' Ensure it isn't already in the object
        For i = 1 To NumDesignAlerts
            If mvarDesignAlertSetID(i) = DASetID Then Exit Sub
        Next i

        ' Set up arrays
        NumDesignAlerts = NumDesignAlerts + 1
        ReDim Preserve mvarDesignAlertSetID(NumDesignAlerts)
        ReDim Preserve mvarDesignAlertVersion(NumDesignAlerts)
        ReDim Preserve mvarDesignAlertObjType(NumDesignAlerts)
        mvarDesignAlertSetID(NumDesignAlerts) = DASetID
        mvarDesignAlertVersion(NumDesignAlerts) = DASetVersion
        mvarDesignAlertObjType(NumDesignAlerts) = DASetObjType
    End Sub
    
    ''' <summary>
    ''' Resizing to upper bound 0 keeps each array allocated with only the unused slot 0, so later
    ''' ReDim Preserve calls in AddDesignAlert have an array to extend.
    ''' </summary>
    Public Sub ClearAllDesignAlerts()
        NumDesignAlerts = 0
        ReDim mvarDesignAlertSetID(NumDesignAlerts)
        ReDim mvarDesignAlertVersion(NumDesignAlerts)
        ReDim mvarDesignAlertObjType(NumDesignAlerts)
    End Sub
    
    ''' <summary>
    ''' An ID that is not present changes nothing. For example, IDs {10, 20, 30} with 20 removed
    ''' gives idx 2; slot 2 takes 30, the count drops to 2, and trimming leaves {10, 30}.
    ''' </summary>
    Public Sub RemoveDesignAlert(ByVal DASetID As Integer)
        Dim idx As Integer
        Dim i As Integer

        ' Get the index for this object
        idx = GetDesignAlertIndexInObject(DASetID)

        If idx > 0 Then

            ' Remove the DA and shift following items up to fill the gap
            For i = idx To NumDesignAlerts - 1
                mvarDesignAlertSetID(i) = mvarDesignAlertSetID(i + 1)
                mvarDesignAlertVersion(i) = mvarDesignAlertVersion(i + 1)
                mvarDesignAlertObjType(i) = mvarDesignAlertObjType(i + 1)
            Next i

            ' Resize the arrays
            NumDesignAlerts = NumDesignAlerts - 1
            ReDim Preserve mvarDesignAlertSetID(NumDesignAlerts)
            ReDim Preserve mvarDesignAlertVersion(NumDesignAlerts)
            ReDim Preserve mvarDesignAlertObjType(NumDesignAlerts)
        End If
    End Sub
    
End Class
