' Holds the assigned-pressure data for one junction: the known pressure and temperature, per-pipe
' K factors and elevation deltas, restricted and base areas, sizing and cost settings, two
' transient data sets with their trigger events, and periodic settings. Each instance is reached
' as JPresKnown from its CJctCommon parent, and most methods reach that parent again through
' JctObj(ParentJctIndex); a shared template instance in AllJctTypeObj supplies the default
' modifiable-parameter list. InitializeJctType must run first, because it sizes the per-pipe
' arrays and creates both CRawDataSet objects that nearly every other method dereferences.
' BuildJctTypeData and ParseJctTypeData write and read one comma-separated field order, which
' BuildJctTypeScenarioData also walks field by field. Validation methods append entries to a
' property definition list that GetPropertyDefinedString resets and then walks, and the solver
' methods move values between user units and the solver fields.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports C1.Win.C1FlexGrid.Classic
Friend Class CJctPressureKnown

    ''' <summary>
    ''' Per-pipe K In values, indexed from 1 to the attached pipe count, so slot 0 is never used.
    ''' InitializeJctType sizes this array to the maximum pipe count. The K_In property checks the
    ''' index against NumJctTypePipes, while ShiftPipeValues, ReorderPipeValues and the copy methods
    ''' index the array directly.
    ''' </summary>
    Private mvarK_In() As Single
    ''' <summary>
    ''' Per-pipe K Out values, kept parallel to mvarK_In and mvarElevationDelta. Every method that
    ''' moves, copies, saves or parses one of these three arrays handles all three for the same pipe
    ''' index, so the three must stay aligned.
    ''' </summary>
    Private mvarK_Out() As Single
    ''' <summary>
    ''' Per-pipe elevation deltas in ElevationDeltaUnits, indexed like mvarK_In. When
    ''' ParseJctTypeData reads a file whose origin app number and ConvertFromVer of 2.0 match its
    ''' special case, these values are not read at all and keep whatever they held before.
    ''' </summary>
    Private mvarElevationDelta() As Single
    ''' <summary>
    ''' The edit grid, the pop-up and the clipboard text all test against ConstStagnation.
    ''' ParseJctTypeData turns any negative value read
    ''' from a file into 1.
    ''' </summary>
    Public Stagnation As Integer
    ''' <summary>
    ''' Assigned pressure in PressureUnits, kept in user units for the grid, pop-up, clipboard and
    ''' save string. SetupInitialSolverData converts it to solver units, and
    ''' TransferSolverValuesToUser can overwrite it temporarily with a solver result and later
    ''' restore it.
    ''' </summary>
    Public Pressure As Single
    ''' <summary>
    ''' Holds "None" until a pressure is entered. UnitsExist on this value decides whether the grid,
    ''' pop-up and clipboard show a pressure, JctPropertiesOK compares it directly with "None", and
    ''' CopyJctTypeDataFromGrid refuses transient data whose Y units differ from it.
    ''' </summary>
    Public PressureUnits As String
    ''' <summary>
    ''' Known temperature in TemperatureUnits. SetupInitialSolverData converts it to
    ''' TemperatureSolver only when the units are set, and the change handler accepts a new value
    ''' only when heat transfer is modeled.
    ''' </summary>
    Public Temperature As Single
    Public TemperatureUnits As String
    ''' <summary>
    ''' Holds ConstOn or ConstOff. It is shown as On or Off in the grid and pop-up only when heat
    ''' transfer is modeled, and it is written to the clipboard as Yes or No.
    ''' </summary>
    Public BalanceEnergy As Integer
    Public BalanceConcentration As Integer
    Private mvarRestrictedArea As Single 'Area for K value based on restricted area.
    ''' <summary>
    ''' Units for mvarRestrictedArea. Setting either RestrictedArea or RestrictedAreaUnits
    ''' recomputes RestrictedAreaSqFt, so the two can be assigned in either order.
    ''' </summary>
    Private mvarRestrictedAreaUnits As String
    ''' <summary>
    ''' ParseJctTypeData fills this through AddFluidComma, and BuildJctTypeData writes it through
    ''' RemoveFluidComma, so the two calls must stay paired for the text to round-trip through the
    ''' comma-separated record.
    ''' </summary>
    Public FluidName As String
    Public BaseAreaType_Renamed As Integer
    Public BaseAreaValue As Single
    Public BaseAreaUnits As String
    ''' <summary>
    ''' Units shared by every entry of mvarElevationDelta. The clipboard writes this value in the
    ''' column after the per-pipe delta columns.
    ''' </summary>
    Public ElevationDeltaUnits As String
    'Transient Data -------------------------------------------------------------------
    Private mvarTransientData(1) As CRawDataSet
    'Dimension transient data array to 2 for storing first and second event values.
    Public PctDependentValues As Integer
    ''' <summary>
    ''' Transient special condition code: 0 is none, 1 ignores the transient data and 2 is no
    ''' reflections, matching the labels in FillJctTypeGrid. Writes go through the
    ''' TransientSpecialCondition property, which mirrors the value onto the parent junction.
    ''' </summary>
    Private mvarTransientSpecialCondition As Integer
    ''' <summary>
    ''' Repeat flags for transient data sets 0 and 1, stored as integers. ParseJctTypeData reads
    ''' integers into this array directly, while the Boolean RepeatTransient property stores True as
    ''' -1, and BuildJctTypeData saves whichever integer is present.
    ''' </summary>
    Private mvarRepeatTransient(1) As Integer
    ''' <summary>
    ''' Transient initiation mode: 0 is start time, 1 is single event, 2 is cyclic dual events and 3
    ''' is sequential dual events. A value of 1 or more brings events into play, and only 2 or 3
    ''' brings in the second data set and second event.
    ''' </summary>
    Public AbsoluteTime As Integer
    ''' <summary>
    ''' Event parameter codes for events 0 and 1. InitializeJctType sets them to -1, and every
    ''' display and validation method treats a negative value as an undefined event. Nonnegative
    ''' codes go to GetEventText, EventParameterType and the criteria switch in
    ''' GetTransientTextData.
    ''' </summary>
    Private mvarEventParameter(1) As Integer
    ''' <summary>
    ''' Comparison operator code for each event. GetTransientTextData turns it into text with
    ''' GetOperatorText, or with GetValveStateText for parameters 8 to 10.
    ''' </summary>
    Private mvarEventOperator(1) As Integer
    Private mvarEventValue(1) As Single
    Private mvarEventValueUnits(1) As String
    ''' <summary>
    ''' The first and second location and object fields describe where each event is checked.
    ''' GetTransientTextData prints the objects as pipe or junction numbers according to
    ''' EventParameterType, and every copy, save and parse path moves all four together for each
    ''' event.
    ''' </summary>
    Private mvarEventFirstLocation(1) As Integer
    Private mvarEventFirstObject(1) As Integer
    Private mvarEventSecondLocation(1) As Integer
    Private mvarEventSecondObject(1) As Integer
    '-----------------------------------------------------------------------------------
    Private mvarOptimizeFlag As Integer
    ''' <summary>
    ''' Cost database description, set to "NA" by InitializeJctType. It is saved and parsed through
    ''' the same fluid-comma helpers as FluidName.
    ''' </summary>
    Public JctCostDBDesc As String
    'Transient Oscillating Data Only ---------------------------------------------
    Public Periodic As Integer
    Public ChoppedSine As Integer
    ''' <summary>
    ''' InitializeJctType sets this to -1, and the clipboard column stays blank unless the value is
    ''' above zero.
    ''' </summary>
    Public Frequency As Single
    Public Amplitude As Single
    Public AmplitudeUnits As String
    '-----------------------------------------------------------------------------------

    '-----------------------------------------------------------------------------------
    Private mvarNumMDParameters As Integer
    ''' <summary>
    ''' Tags from jctpresknownlistItems chosen as scenario-modifiable parameters, in selection
    ''' order. MDParamIndex searches it linearly, so duplicates are kept out by SetJctTypeMDParam
    ''' rather than by the array itself.
    ''' </summary>
    Private mvarMDParameters() As Integer
    ''' <summary>
    ''' Snapshot of the modifiable-parameter list made by MakeTempJctTypeMDSettings, so that
    ''' ResetJctTypeMDToTempSettings can rebuild the list after a cancelled edit.
    ''' </summary>
    Private mvarMDStore As CDynArray
    ' Rather than loop thru all items, when the properties defined checklist is created
    ' a backend variable is used to store them in case values need to be backed up for
    ' cancelling grid edits.
    Public RestrictedAreaSqFt As Single 'Area in sq. ft.
    ''' <summary>
    ''' The capability flags from here through JctDirectionalType, together with the two counters
    ''' below them, are assigned fixed values in InitializeJctType and are changed nowhere else in
    ''' this class.
    ''' </summary>
    Public JctHasPipeValues As Boolean
    Public JctHasRestrictedArea As Boolean
    Public JctHasConstraints As Boolean
    Public JctHasEvents As Boolean 'Ability to have events
    Public JctHasCostData As Boolean
    Public JctSupportsSpecialCondition As Boolean
    Public JctSupportsTransientData As Boolean
    Public JctSupportsTransientDataInOutfile As Boolean
    Public JctSupportsReferencePressure As Boolean
    Public JctDirectionalType As Boolean
    Public NumTransientDataTypes As Integer
    Public NumTransientOutput As Integer
    Public JctTypeName As String
    ''' <summary>
    ''' InitializeJctType does not set this; the constructor sets it to 8. BuildJctTypeScenarioData
    ''' uses it as both the scenario and the parent data version when no scenario app number is
    ''' given.
    ''' </summary>
    Public JctTypeVerNum As Integer
    ''' <summary>
    ''' Index of the owning junction in JctObj. The TransientSpecialCondition setter and
    ''' ReorderPipeValues test it for a value above zero, but the solver, text and grid-copy methods
    ''' use it unchecked, so it must be valid before those methods are called.
    ''' </summary>
    Public ParentJctIndex As Integer
    ''' <summary>
    ''' Number of pipes currently attached. It bounds the per-pipe properties and the save and parse
    ''' loops, and JctConnectionsOK resets it to the parent's pipe count each time it runs.
    ''' </summary>
    Public NumJctTypePipes As Integer
    ''' <summary>
    ''' This value sizes the per-pipe arrays and sets the number of clipboard and header columns for
    ''' K factors and elevation deltas. The constructor sets it to 25.
    ''' </summary>
    Private mvarMaxNumPipes As Integer 'Maximum number of pipes allowed in a junction, 0 if any number can be attached.
    ''' <summary>
    ''' Set by FillJctTypePopUp to the last filled index of the returned pop-up array, which is also
    ''' its count of lines because slot 0 is never used.
    ''' </summary>
    Public NumJctTypePopUpLines As Integer
    '-----------------------------------------------------------------------------------
    Private mvarPipeElevDeltaFt() As Single
    ''' <summary>
    ''' Set only for transient analyses in SetupInitialSolverData. GetSolverValueInUserUnits returns
    ''' 0 and empty units for the transient value type unless this is True.
    ''' </summary>
    Public TransientExists As Boolean
    ''' <summary>
    ''' The assigned pressure converted to solver units at the start of a run. PressureSolver and
    ''' LastPressure both start from this value.
    ''' </summary>
    Public PressureSteady As Single
    Private mvarResistanceIn() As Single
    Private mvarResistanceOut() As Single
    Public ResistanceDataExists As Boolean
    Public AmplitudeSolver As Single
    Public StaticMultiplier As Single
    Private mvarEventFirstObjectIndex(1) As Integer
    Private mvarEventSecondObjectIndex(1) As Integer
    ''' <summary>
    ''' Pressure in the solver units that ConvertPressure denotes by an empty units string.
    ''' TransferXTSAndGSCValuesToSolver writes it, and GetSolverValueInUserUnits converts it back to
    ''' PressureUnits.
    ''' </summary>
    Public PressureSolver As Single
    ''' <summary>
    ''' Temperature in the units ConvertTemperature denotes by an empty string. It is set from the
    ''' user value only when TemperatureUnits exist.
    ''' </summary>
    Public TemperatureSolver As Single
    Public LastPressure As Single
    ''' <summary>
    ''' Reset to 0 by SetupInitialSolverData for transient runs. GetPropertyDefinedString declares a
    ''' local variable of the same name, which hides this field inside that method.
    ''' </summary>
    Public StartIndex As Integer
    Public InfinitePipeCavitationReached As Boolean
    ''' <summary>
    ''' The three stored values hold the user-unit pressure, parent elevation and temperature that
    ''' TransferSolverValuesToUser overwrote, so that a later call with ResetFlag True can put them
    ''' back.
    ''' </summary>
    Private mvarStoredPressure As Single
    Private mvarStoredElevation As Single
    Private mvarStoredTemperature As Single
    ''' <summary>
    ''' Count of entries in the property definition list. GetPropertyDefinedString with -2 resets it
    ''' to 0, and JctConnectionsOK and JctPropertiesOK each add to it.
    ''' </summary>
    Private mvarNumPropDefs As Integer
    ''' <summary>
    ''' Names and Defined/Undefined statuses of the property checks, indexed from 1. They are
    ''' allocated with upper bound 10 on reset, which limits how many checks can be appended before
    ''' the next reset.
    ''' </summary>
    Private mvarPropDefString() As String
    Private mvarPropDefStatus() As Integer
    Private mvarDataOrigin(20) As String
    Private mvarDataOriginDisplay(20) As String
    ''' <summary>
    ''' Tags that identify each junction-type parameter. They are stored in grid RowData, in the
    ''' checked-list values and in the modifiable-parameter list, so the numbers must stay fixed:
    ''' SetMDDefaults writes 102 and 106 directly, and ConvertI4MDParam maps older tags onto these
    ''' values.
    ''' </summary>
    Private Enum jctpresknownlistItems
        jctpresknownSpecialCondition = 101
        jctpresknownPressure = 102
        jctpresknownTemperature = 103
        jctpresknownBalEnergy = 104
        jctpresknownBalConcentration = 105
        jctpresknownKFactors = 106
        jctpresknownFluid = 107
        jctpresknownCdA = 108
        jctpresknownBaseArea = 109
        jctpresknownElevDelta = 110
        jctpresknownlistOptFlag = 111
        jctpresknownlistCostDBDesc = 112
        jctpresknownFirstTransientData = 113
        jctpresknownSecondTransientData = 114
        jctpresknownPctValues = 115
        jctpresknownTransientSpecialCondition = 116
        jctpresknownRepeatTransient = 117
        jctpresknownAbsoluteTime = 118
        jctpresknownFirstEvent = 119
        jctpresknownSecondEvent = 120
        jctpresknownPeriodic = 121
        jctpresknownChoppedSine = 122
        jctpresknownFrequency = 123
        jctpresknownAmplitude = 124
    End Enum

    ''' <summary>
    ''' Copies from the source junction's JPresKnown only the groups whose grid row is checked in
    ''' column 1, using each row's RowData tag to pick the fields. Rows are handled top to bottom,
    ''' so a checked Pressure row above the transient rows changes PressureUnits before the
    ''' transient unit check compares against it. The result is True when any transient data set was
    ''' refused for a unit mismatch.
    ''' </summary>
    Public Function CopyJctTypeDataFromGrid(ByRef SourceJct As CJctCommon, ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Boolean
        'This function is used by a separate instance of a junction type object than
        'the instance that is doing the copy.
        If EXE_Mode Then On Error Resume Next
        ' A separate reference to the source's pressure data, released before the function
        ' returns.
        Dim SourceJPresKnown As CJctPressureKnown
        Dim IOIndex As Integer
        Dim i As Integer
        Dim j As Integer
        Dim NewErrorString As String
        Dim CopyErrorFlag As Boolean

        ' Reads the source junction's JPresKnown once, so every case below compares or copies
        ' against the same object.
        SourceJPresKnown = SourceJct.JPresKnown
        CopyErrorFlag = False

        'Loop thru checked items in grid and copy applicable data from the DefinedPresParams object.
        'When junction connections have not specified for this junction, the other junctions will
        'have zero pipes attached - in which case the K Factors passed on assignment of the data
        'will be for only one pipe as will not change.
        For i = 0 To GEGrid.Rows - 1
            ' Only rows with the check box in column 1 ticked are copied; section header rows and
            ' unticked rows are skipped.
            If GEGrid.Cell(CellPropertySettings.flexcpChecked, i, 1) = CellCheckedSettings.flexChecked Then
                Select Case GEGrid.RowData(i)
                    Case jctpresknownlistItems.jctpresknownFluid
                        FluidName = SourceJPresKnown.FluidName
                    Case jctpresknownlistItems.jctpresknownPressure
                        Stagnation = SourceJPresKnown.Stagnation
                        Pressure = SourceJPresKnown.Pressure
                        PressureUnits = SourceJPresKnown.PressureUnits
                    Case jctpresknownlistItems.jctpresknownTemperature
                        Temperature = SourceJPresKnown.Temperature
                        TemperatureUnits = SourceJPresKnown.TemperatureUnits
                    Case jctpresknownlistItems.jctpresknownBalEnergy
                        BalanceEnergy = SourceJPresKnown.BalanceEnergy
                    Case jctpresknownlistItems.jctpresknownBalConcentration
                        BalanceConcentration = SourceJPresKnown.BalanceConcentration
                    Case jctpresknownlistItems.jctpresknownKFactors
                        ' Fills each of this junction's pipes. When both junctions have the same
                        ' number of pipes, values copy pipe by pipe; otherwise every pipe takes
                        ' the source's pipe 1 value. For example, a one-pipe source and a
                        ' three-pipe target give all three target pipes the source's K_In(1) and
                        ' K_Out(1).
                        For j = 1 To NumJctTypePipes
                            If NumJctTypePipes = SourceJct.NumberOfPipes Then
                                IOIndex = j
                            Else
                                IOIndex = 1
                            End If
                            mvarK_In(j) = SourceJPresKnown.K_In(IOIndex)
                            mvarK_Out(j) = SourceJPresKnown.K_Out(IOIndex)
                        Next j
                    Case jctpresknownlistItems.jctpresknownElevDelta
                        ' Uses the same pipe mapping as the K factor case, then copies the single
                        ' shared units string.
                        For j = 1 To NumJctTypePipes
                            If NumJctTypePipes = SourceJct.NumberOfPipes Then
                                IOIndex = j
                            Else
                                IOIndex = 1
                            End If
                            mvarElevationDelta(j) = SourceJPresKnown.ElevationDelta(IOIndex)
                        Next j
                        ElevationDeltaUnits = SourceJPresKnown.ElevationDeltaUnits
                    Case jctpresknownlistItems.jctpresknownCdA
                        ' Assigns through the RestrictedArea and RestrictedAreaUnits properties so
                        ' that RestrictedAreaSqFt is recomputed after each of the two assignments.
                        RestrictedArea = SourceJPresKnown.RestrictedArea
                        RestrictedAreaUnits = SourceJPresKnown.RestrictedAreaUnits
                    Case jctpresknownlistItems.jctpresknownBaseArea
                        BaseAreaType_Renamed = SourceJPresKnown.BaseAreaType_Renamed
                        BaseAreaValue = SourceJPresKnown.BaseAreaValue
                        BaseAreaUnits = SourceJPresKnown.BaseAreaUnits
                    Case jctpresknownlistItems.jctpresknownlistOptFlag
                        OptimizeFlag = SourceJPresKnown.OptimizeFlag
                    Case jctpresknownlistItems.jctpresknownFirstTransientData
                        'Check for units here - pressure units vs. transient data units aren't the same.
                        If PressureUnits <> SourceJPresKnown.TransientData(0).YUnits(1) And SourceJPresKnown.TransientData(0).YUnits(1) <> "Percent" Then
                            NewErrorString = "Junction J" & ToSTR(JctObj(ParentJctIndex).Number) & " - New transient data units (" & SourceJPresKnown.TransientData(0).YUnits(1) & ") do not match original Pressure units (" & PressureUnits & ")."
                            JctObj(ParentJctIndex).AddStringToErrorArray(NewErrorString)
                            NewErrorString = "  -- Set the transient data units for J" & ToSTR(JctObj(ParentJctIndex).Number) & " by selecting the correct Pressure units"
                            JctObj(ParentJctIndex).AddStringToErrorArray(NewErrorString)
                            NewErrorString = "  -- on the Pressure Model tab, or by applying changes to the J" & ToSTR(JctObj(ParentJctIndex).Number) & " Pressure."
                            JctObj(ParentJctIndex).AddStringToErrorArray(NewErrorString)
                            ' The flag only marks that something was refused; the remaining
                            ' checked rows are still copied.
                            CopyErrorFlag = True
                        Else
                            ' Clears the data set before CopyMeFrom so that no points from the old
                            ' data remain. The percent flag is copied along with the data because
                            ' it decides how the Y values are read.
                            ClearAllTransientData(0)
                            mvarTransientData(0).CopyMeFrom(SourceJPresKnown.TransientData(0))
                            PctDependentValues = SourceJPresKnown.PctDependentValues
                        End If
                    Case jctpresknownlistItems.jctpresknownSecondTransientData
                        ' The same unit check and handling as the first data set, applied to data
                        ' set 1.
                        If PressureUnits <> SourceJPresKnown.TransientData(1).YUnits(1) And SourceJPresKnown.TransientData(1).YUnits(1) <> "Percent" Then
                            NewErrorString = "Junction J" & ToSTR(JctObj(ParentJctIndex).Number) & " - New transient data units (" & SourceJPresKnown.TransientData(1).YUnits(1) & ") do not match original Pressure units (" & PressureUnits & ")."
                            JctObj(ParentJctIndex).AddStringToErrorArray(NewErrorString)
                            NewErrorString = "  -- Set the transient data units for J" & ToSTR(JctObj(ParentJctIndex).Number) & " by selecting the correct Pressure units"
                            JctObj(ParentJctIndex).AddStringToErrorArray(NewErrorString)
                            NewErrorString = "  -- on the Pressure Model tab, or by applying changes to the J" & ToSTR(JctObj(ParentJctIndex).Number) & " Pressure."
                            JctObj(ParentJctIndex).AddStringToErrorArray(NewErrorString)
                            CopyErrorFlag = True
                        Else
                            ClearAllTransientData(1)
                            mvarTransientData(1).CopyMeFrom(SourceJPresKnown.TransientData(1))
                            PctDependentValues = SourceJPresKnown.PctDependentValues
                        End If
                    Case jctpresknownlistItems.jctpresknownTransientSpecialCondition
                        TransientSpecialCondition = SourceJPresKnown.TransientSpecialCondition
                    Case jctpresknownlistItems.jctpresknownRepeatTransient
                        ' Both repeat flags are copied together because one grid row covers both
                        ' data sets.
                        RepeatTransient(0) = SourceJPresKnown.RepeatTransient(0)
                        RepeatTransient(1) = SourceJPresKnown.RepeatTransient(1)
                    Case jctpresknownlistItems.jctpresknownAbsoluteTime
                        AbsoluteTime = SourceJPresKnown.AbsoluteTime
                    Case jctpresknownlistItems.jctpresknownFirstEvent
                        ' All eight fields of an event are copied together so that the parameter
                        ' code, operator, value and locations stay consistent with one another.
                        EventParameter(0) = SourceJPresKnown.EventParameter(0)
                        EventOperator(0) = SourceJPresKnown.EventOperator(0)
                        EventValue(0) = SourceJPresKnown.EventValue(0)
                        EventValueUnits(0) = SourceJPresKnown.EventValueUnits(0)
                        EventFirstLocation(0) = SourceJPresKnown.EventFirstLocation(0)
                        EventFirstObject(0) = SourceJPresKnown.EventFirstObject(0)
                        EventSecondLocation(0) = SourceJPresKnown.EventSecondLocation(0)
                        EventSecondObject(0) = SourceJPresKnown.EventSecondObject(0)
                    Case jctpresknownlistItems.jctpresknownSecondEvent
                        EventParameter(1) = SourceJPresKnown.EventParameter(1)
                        EventOperator(1) = SourceJPresKnown.EventOperator(1)
                        EventValue(1) = SourceJPresKnown.EventValue(1)
                        EventValueUnits(1) = SourceJPresKnown.EventValueUnits(1)
                        EventFirstLocation(1) = SourceJPresKnown.EventFirstLocation(1)
                        EventFirstObject(1) = SourceJPresKnown.EventFirstObject(1)
                        EventSecondLocation(1) = SourceJPresKnown.EventSecondLocation(1)
                        EventSecondObject(1) = SourceJPresKnown.EventSecondObject(1)
                    Case jctpresknownlistItems.jctpresknownPeriodic
                        Periodic = SourceJPresKnown.Periodic
                    Case jctpresknownlistItems.jctpresknownChoppedSine
                        ChoppedSine = SourceJPresKnown.ChoppedSine
                    Case jctpresknownlistItems.jctpresknownFrequency
                        Frequency = SourceJPresKnown.Frequency
                    Case jctpresknownlistItems.jctpresknownAmplitude
                        Amplitude = SourceJPresKnown.Amplitude
                        AmplitudeUnits = SourceJPresKnown.AmplitudeUnits
                End Select
            End If
        Next i
        ' Releases the local reference to the source junction's data.
        SourceJPresKnown = Nothing
        ' Returns True when at least one transient data set was refused.
        CopyJctTypeDataFromGrid = CopyErrorFlag
    End Function
    '
    ' Method: FillJctTypeGrid
    '
    ' Description: fill grid with appropriate values
    '
    Public Function FillJctTypeGrid(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Parent As CJctCommon) As Object
        ' In EXE_Mode, On Error Resume Next lets any failing grid call be skipped instead of
        ' stopping the fill.
        If EXE_Mode Then On Error Resume Next
        Dim iRow As Integer
        Dim RReturn As Boolean
        Dim RowValue As String

        'Remove inlet/outlet elevation - not relevant here.
        RowValue = "Unspecified"
        With GEGrid
            ' Walks the rows from the bottom up so that RemoveItem does not shift rows that have
            ' not been checked yet. The common "Inlet Elevation" row is relabelled "Elevation" and
            ' the "Outlet Elevation" row is removed.
            For iRow = .Rows - 1 To 0 Step -1
                If .Cell(CellPropertySettings.flexcpText, iRow, 3) = "Inlet Elevation" Then
                    .TextMatrix(iRow, 3) = "Elevation"
                ElseIf .Cell(CellPropertySettings.flexcpText, iRow, 3) = "Outlet Elevation" Then
                    .RemoveItem(iRow)
                End If
            Next iRow
        End With

        'Add in other options
        RReturn = AddGEGridSection(GEGrid, "Pressure Model", 0, 0)
        ' The pressure row shows the value with its units and whether it is stagnation or static,
        ' or "Unspecified" when no units are set; it is tagged jctpresknownPressure for
        ' CopyJctTypeDataFromGrid.
        If UnitsExist(PressureUnits) Then
            If Stagnation = ConstStagnation Then
                RReturn = AddGEGridRow(GEGrid, "Pressure", ToSTR(Pressure) & " " & PressureUnits & " (stagnation)", 0, jctpresknownlistItems.jctpresknownPressure, "")
            Else
                RReturn = AddGEGridRow(GEGrid, "Pressure", ToSTR(Pressure) & " " & PressureUnits & " (static)", 0, jctpresknownlistItems.jctpresknownPressure, "")
            End If
        Else
            RReturn = AddGEGridRow(GEGrid, "Pressure", RowValue, 0, jctpresknownlistItems.jctpresknownPressure, "")
        End If
        ' The temperature row appears when its units are set, and appears as "Unspecified" only
        ' when heat transfer is modeled; otherwise no row is added.
        If UnitsExist(TemperatureUnits) Then
            RReturn = AddGEGridRow(GEGrid, "Temperature", ToSTR(Temperature) & " " & TemperatureUnits, 0, jctpresknownlistItems.jctpresknownTemperature, "")
        ElseIf IsHeatTransferModeled() Then
            RReturn = AddGEGridRow(GEGrid, "Temperature", RowValue, 0, jctpresknownlistItems.jctpresknownTemperature, "")
        End If
        If IsHeatTransferModeled() Then
            If BalanceEnergy = ConstOn Then
                RReturn = AddGEGridRow(GEGrid, "Energy balance", "On", 0, jctpresknownlistItems.jctpresknownBalEnergy, "")
            Else
                RReturn = AddGEGridRow(GEGrid, "Energy balance", "Off", 0, jctpresknownlistItems.jctpresknownBalEnergy, "")
            End If
        End If

        RReturn = AddGEGridSection(GEGrid, "Loss Coefficients", 0, 0)
        ' The K factor and elevation delta rows carry fixed action text instead of values, because
        ' checking them copies every pipe's values at once.
        RReturn = AddGEGridRow(GEGrid, "K Factor Data", "Apply New K Factor Data", 0, jctpresknownlistItems.jctpresknownKFactors, "")
        RReturn = AddGEGridRow(GEGrid, "Pipe Elevation Deltas", "Apply New Pipe Elevation Deltas", 0, jctpresknownlistItems.jctpresknownElevDelta, "")

        ' The whole transient section is added only when ShowTransientFeatures returns True, so
        ' its rows can be absent from the grid.
        If ShowTransientFeatures() Then
            RReturn = AddGEGridSection(GEGrid, "Transient Data", 0, 0)
            ' Try to find if the first or second event exist.
            If mvarEventParameter(0) < 0 Then
                RReturn = AddGEGridRow(GEGrid, "First Event", "Undefined", 0, jctpresknownlistItems.jctpresknownFirstEvent, "")
            Else
                RReturn = AddGEGridRow(GEGrid, "First Event", GetEventText(EventParameter(0), False), 0, jctpresknownlistItems.jctpresknownFirstEvent, "")
            End If
            If mvarEventParameter(1) < 0 Then
                RReturn = AddGEGridRow(GEGrid, "Second Event", "Undefined", 0, jctpresknownlistItems.jctpresknownSecondEvent, "")
            Else
                RReturn = AddGEGridRow(GEGrid, "Second Event", GetEventText(EventParameter(1), False), 0, jctpresknownlistItems.jctpresknownSecondEvent, "")
            End If
            ' Maps AbsoluteTime 0 to 3 onto the four initiation labels; any other value adds no
            ' row.
            Select Case AbsoluteTime
                Case 0
                    RReturn = AddGEGridRow(GEGrid, "Transient Initiation", "Start Time", 0, jctpresknownlistItems.jctpresknownAbsoluteTime, "")
                Case 1
                    RReturn = AddGEGridRow(GEGrid, "Transient Initiation", "Single Event", 0, jctpresknownlistItems.jctpresknownAbsoluteTime, "")
                Case 2
                    RReturn = AddGEGridRow(GEGrid, "Transient Initiation", "Cyclic Dual Events", 0, jctpresknownlistItems.jctpresknownAbsoluteTime, "")
                Case 3
                    RReturn = AddGEGridRow(GEGrid, "Transient Initiation", "Sequential Dual Events", 0, jctpresknownlistItems.jctpresknownAbsoluteTime, "")
            End Select
            ' A data set is listed as having data only when YDataVaries(1) is True; a data set
            ' whose values do not vary is shown as "None".
            If mvarTransientData(0).YDataVaries(1) Then
                RReturn = AddGEGridRow(GEGrid, "First Transient Data", "Apply New Transient Data", 0, jctpresknownlistItems.jctpresknownFirstTransientData, "")
            Else
                RReturn = AddGEGridRow(GEGrid, "First Transient Data", "None", 0, jctpresknownlistItems.jctpresknownFirstTransientData, "")
            End If
            If mvarTransientData(1).YDataVaries(1) Then
                RReturn = AddGEGridRow(GEGrid, "Second Transient Data", "Apply New Transient Data", 0, jctpresknownlistItems.jctpresknownSecondTransientData, "")
            Else
                RReturn = AddGEGridRow(GEGrid, "Second Transient Data", "None", 0, jctpresknownlistItems.jctpresknownSecondTransientData, "")
            End If
            ' A single Repeat row covers both data sets and reads Yes when either flag is nonzero.
            If mvarRepeatTransient(0) Or mvarRepeatTransient(1) Then
                RReturn = AddGEGridRow(GEGrid, "Repeat Transient", "Yes", 0, jctpresknownlistItems.jctpresknownRepeatTransient, "")
            Else
                RReturn = AddGEGridRow(GEGrid, "Repeat Transient", "No", 0, jctpresknownlistItems.jctpresknownRepeatTransient, "")
            End If
            ' Codes 0, 1 and 2 map to None, Ignore Transient Data and No Reflections (Infinite
            ' Pipe); other codes add no row.
            Select Case TransientSpecialCondition
                Case 0
                    RReturn = AddGEGridRow(GEGrid, "Transient Special Condition", "None", 0, jctpresknownlistItems.jctpresknownTransientSpecialCondition, "")
                Case 1
                    RReturn = AddGEGridRow(GEGrid, "Transient Special Condition", "Ignore Transient Data", 0, jctpresknownlistItems.jctpresknownTransientSpecialCondition, "")
                Case 2
                    RReturn = AddGEGridRow(GEGrid, "Transient Special Condition", "No Reflections (Infinite Pipe)", 0, jctpresknownlistItems.jctpresknownTransientSpecialCondition, "")
            End Select
        End If

        RReturn = AddGEGridSection(GEGrid, "Optional", 0, 0)
        ' The common junction rows are added last, under the Optional section header.
        Call Parent.FillEditGridJctCommon(GEGrid, Parent, False)
        If UnitsExist(RestrictedAreaUnits) Then
        Else
        End If
    End Function

    ''' <summary>
    ''' Stores a solver value into this object's solver fields for the global-scenario-change path.
    ''' GSCParameter 0 sets PressureSolver and 2 sets TemperatureSolver; 1 (elevation) and the
    ''' transient-only value type change nothing here. ValueToSet must already be in solver units.
    ''' </summary>
    Public Sub TransferXTSAndGSCValuesToSolver(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ValueToSet As Single = 0.0#)
        ' Runs only for the All or GSC value types.
        If solverValueType = solverValueTypeEnum.solverValueTypeAll Or solverValueType = solverValueTypeEnum.solverValueTypeGSC Then
            Select Case GSCParameter
                Case 0 'Pressure
                    PressureSolver = ValueToSet
                Case 1 'Elevation
                    'Do nothing - not needed here.
                Case 2 'Temperature
                    TemperatureSolver = ValueToSet
            End Select
        End If
        'Do nothing - all transient solver values are set in the RW calls in CXTSolve.
    End Sub
    '
    '
    Public Sub TransferSolverValuesToUser(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ResetFlag As Boolean = False)
        'If ResetFlag = false, the mvarSolverTransfer = mvarSolverDataAtCurrentFV..
        'If resetFlag is set for GSC values, copy from mvarSolverTransfer instead.
        If solverValueType = solverValueTypeEnum.solverValueTypeAll Or solverValueType = solverValueTypeEnum.solverValueTypeGSC Then
            ' Each parameter follows the same pattern: with ResetFlag False, the current user
            ' value is saved in a stored field and then replaced by the solver value converted to
            ' user units; with ResetFlag True, the saved value is put back. A True call therefore
            ' depends on an earlier False call for the same parameter, otherwise it restores the
            ' stored field's initial value.
            Select Case GSCParameter
                Case 0 'Pressure
                    If ResetFlag = False Then
                        mvarStoredPressure = Pressure
                        Pressure = GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter, "", 0.0#)
                    Else
                        Pressure = mvarStoredPressure
                    End If
                Case 1 'Elevation
                    ' Elevation belongs to the parent junction, so it is saved and replaced on
                    ' JctObj(ParentJctIndex) instead of on this object.
                    If ResetFlag = False Then
                        mvarStoredElevation = JctObj(ParentJctIndex).Elevation
                        JctObj(ParentJctIndex).Elevation = GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter, "", 0.0#)
                    Else
                        JctObj(ParentJctIndex).Elevation = mvarStoredElevation
                    End If
                Case 2 'Temperature
                    If ResetFlag = False Then
                        mvarStoredTemperature = Temperature
                        Temperature = GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter, "", 0.0#)
                    Else
                        Temperature = mvarStoredTemperature
                    End If
            End Select
        End If
        'Do nothing - all transient solver values are set in the RW calls in CXTSolve.
    End Sub
    '
    Public Function GetTransientTextData() As String
        ' Builds a readable report of the transient input: a header naming the junction, notes for
        ' the special condition and for percent values, then for each data set in use its event
        ' description and its time and pressure table. An empty string is returned when neither
        ' data set varies.
        Dim Big As Integer
        Dim ps As Integer
        Dim tk As Integer
        Dim nt As Integer
        Dim tstring As String

        tstring = ""
        ' Nothing is reported unless at least one data set has varying Y values.
        If mvarTransientData(0).YDataVaries(1) Or mvarTransientData(1).YDataVaries(1) Then
            tstring = JctObj(ParentJctIndex).NumberAndName(True, 1, False) & " Transient Data:"
            If TransientSpecialCondition = 1 Then
                tstring = tstring & vbCrLf & vbTab & "Transient Special Condition set - transient data will be ignored"
            End If
            If PctDependentValues = 1 Then
                tstring = tstring & vbCrLf & vbTab & "Dependent values are a percent of steady-state values"
            End If
            ' ps and Big bound the data set loop below. Big becomes 1 only for the dual-event
            ' modes 2 and 3, so data set 1 is never listed for start-time or single-event
            ' transients.
            ps = 0
            Big = 0
            Select Case AbsoluteTime
                Case 0
                    tstring = tstring & vbCrLf & vbTab & "Time Data"
                Case 1
                    tstring = tstring & vbCrLf & vbTab & "Single Event Transient Data"
                Case 2
                    tstring = tstring & vbCrLf & vbTab & "First Event of Cyclic Dual Event Transient Data"
                    Big = 1
                Case 3
                    tstring = tstring & vbCrLf & vbTab & "First Event of Sequential Dual Event Transient Data"
                    Big = 1
            End Select
            For tk = ps To Big
                If mvarTransientData(tk).YDataVaries(1) Then
                    ' A blank line and a second-event heading separate data set 1 from data set 0.
                    If tk = 1 Then
                        tstring = tstring & vbCrLf
                        Select Case AbsoluteTime
                            Case 2
                                tstring = tstring & vbCrLf & vbTab & "Second Event of Cyclic Dual Event Transient Data"
                            Case 3
                                tstring = tstring & vbCrLf & vbTab & "Second Event of Sequential Dual Event Transient Data"
                        End Select
                    End If
                    ' Event details are printed only for event-initiated transients, that is,
                    ' AbsoluteTime of 1 or more.
                    If AbsoluteTime >= 1 Then
                        tstring = tstring & vbCrLf & vbTab & "Event Parameter: " & GetEventText(mvarEventParameter(tk), False)
                        ' EventParameterType chooses the location wording: pipe events print one
                        ' pipe end, heat exchanger events print two pipe ends, and junction events
                        ' print the junction number.
                        Select Case EventParameterType(mvarEventParameter(tk))
                            Case -1 'Pipe event
                                tstring = tstring & vbCrLf & vbTab & "Event Location: Pipe " & ToSTR(mvarEventFirstObject(tk))
                                If mvarEventFirstLocation(tk) = 1 Then
                                    tstring = tstring & " inlet"
                                Else
                                    tstring = tstring & " outlet"
                                End If
                            Case -2 'Heat exchanger event
                                tstring = tstring & vbCrLf & vbTab & "Event First Location: Pipe " & ToSTR(mvarEventFirstObject(tk))
                                If mvarEventFirstLocation(tk) = 1 Then
                                    tstring = tstring & " inlet"
                                Else
                                    tstring = tstring & " outlet"
                                End If
                                tstring = tstring & vbCrLf & vbTab & "Event Second Location: Pipe " & ToSTR(mvarEventSecondObject(tk))
                                If mvarEventSecondLocation(tk) = 0 Then
                                    tstring = tstring & " inlet"
                                Else
                                    tstring = tstring & " outlet"
                                End If
                            Case 1, 2, 3 'Junction events
                                tstring = tstring & vbCrLf & vbTab & "Event Location: Junction " & ToSTR(mvarEventFirstObject(tk))
                        End Select
                        tstring = tstring & vbCrLf & vbTab & "Event Criteria: "
                        ' Parameters 0 to 7 and 11 to 30 print the operator, value and units.
                        ' Parameters 8 and 9 print a valve state through GetValveStateText with
                        ' False, and 10 does the same with True.
                        Select Case mvarEventParameter(tk)
                            Case 0 To 7, 11 To 30
                                tstring = tstring & GetOperatorText(mvarEventOperator(tk)) & " " & ToSTR(mvarEventValue(tk)) & " " & mvarEventValueUnits(tk)
                            Case 8, 9
                                tstring = tstring & GetValveStateText(mvarEventOperator(tk), False)
                            Case 10
                                tstring = tstring & GetValveStateText(mvarEventOperator(tk), True)
                        End Select
                    End If
                    ' The Y column heading shows PressureUnits for absolute data, or "Percent of
                    ' Steady Value" when PctDependentValues is nonzero.
                    tstring = tstring & vbCrLf & vbTab & "Time" & vbTab & "Pressure "
                    If PctDependentValues = 0 Then
                        tstring = tstring & AddParen(PressureUnits, False)
                    Else
                        tstring = tstring & AddParen("Percent of Steady Value", False)
                    End If
                    ' Writes one tab-separated time and pressure line for each point, from 1 to
                    ' NumDataPoints.
                    For nt = 1 To mvarTransientData(tk).NumDataPoints
                        tstring = tstring & vbCrLf & vbTab & ToSTR(mvarTransientData(tk).XValue(nt)) & vbTab & ToSTR(mvarTransientData(tk).YValue(nt, 1))
                    Next nt
                    ' Adds a note when this data set's repeat flag is nonzero.
                    If mvarRepeatTransient(tk) <> 0 Then
                        tstring = tstring & vbCrLf & vbTab & "Repeat data at end"
                    End If
                End If
            Next tk
        End If
        GetTransientTextData = tstring
    End Function
    '
    '
    Public Function GetSolverValueInUserUnits(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ReturnUnits As String = "", Optional ByRef SolverValue As Single = 0.0#) As Single
        ReturnUnits = ""
        GetSolverValueInUserUnits = 0.0#
        Select Case solverValueType
            Case solverValueTypeEnum.solverValueTypeXTS
                ' The transient pressure is reported only when SetupInitialSolverData found
                ' transient data; otherwise the defaults of 0 and "" are returned.
                If TransientExists = True Then
                    SolverValue = PressureSolver
                    Dim PAmbient As Single
                    ' ConvertPressure needs the ambient pressure at the junction's elevation,
                    ' which GetPAmbientAt supplies from JctElevation(1).
                    PAmbient = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                    GetSolverValueInUserUnits = ConvertPressure(SolverValue, "", PressureUnits, PAmbient)
                    ReturnUnits = PressureUnits
                End If
            Case solverValueTypeEnum.solverValueTypeGSC
                Select Case GSCParameter
                    Case 0 'Pressure
                        SolverValue = PressureSolver
                        Dim PAmbient As Single
                        PAmbient = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                        GetSolverValueInUserUnits = ConvertPressure(SolverValue, "", PressureUnits, PAmbient)
                        ReturnUnits = PressureUnits
                    Case 1 'Elevation
                        ' Elevation is read in feet from the parent junction and scaled by
                        ' Convert_From_Feet into the parent's ElevationUnits.
                        SolverValue = JctObj(ParentJctIndex).JctElevation(1)
                        GetSolverValueInUserUnits = SolverValue * Convert_From_Feet(JctObj(ParentJctIndex).ElevationUnits)
                        ReturnUnits = JctObj(ParentJctIndex).ElevationUnits
                    Case 2 'Temperature
                        SolverValue = TemperatureSolver
                        GetSolverValueInUserUnits = ConvertTemperature(SolverValue, "", TemperatureUnits)
                        ReturnUnits = TemperatureUnits
                End Select
        End Select
    End Function
    '
    ' *********************************************************************************
    '   Method SetupInitialSolverData
    ' Description:
    '   This method assigns all initial values needed by this object prior to creating
    '   lists for any transient analysis.
    ' *********************************************************************************
    '
    Public Sub SetupInitialSolverData(ByRef SolverType As analysisTypeEnum)
        ' Prepares the solver fields before a run. The user pressure is converted to solver units
        ' using the ambient pressure at the junction's elevation and becomes both PressureSteady
        ' and the starting PressureSolver; the temperature is converted only when its units exist.
        ' Transient analyses also reset StartIndex and LastPressure and decide TransientExists.
        Dim PAmbient As Single
        PAmbient = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
        PressureSteady = ConvertPressure(Pressure, PressureUnits, "", PAmbient)
        PressureSolver = PressureSteady
        If UnitsExist(TemperatureUnits) Then
            TemperatureSolver = ConvertTemperature(Temperature, TemperatureUnits, "")
        End If
        'Now setup other data
        If SolverType = analysisTypeEnum.analysisTypeTransientXTS Or SolverType = analysisTypeEnum.analysisTypeTransientWH Then
            StartIndex = 0
            ' Special conditions 1 (ignore) and 2 (no reflections) both disable the transient
            ' data. Otherwise only data set 0 decides whether transient data exists, so data set 1
            ' on its own does not set TransientExists.
            If TransientSpecialCondition >= 1 Then 'No reflection or ignore data
                TransientExists = False
            Else
                TransientExists = mvarTransientData(0).YDataVaries(1)
            End If
            ' LastPressure starts at the steady pressure so that the first transient step has a
            ' previous value to use.
            LastPressure = PressureSteady
        End If
    End Sub
    '
    ' *********************************************************************************
    ' Method SetupTransientData
    '   In prior versions of the software, this method determined which of the sources
    '   of pressure data would be used in solving the junction, either Entering
    '   steady-state, or transient data.  With the advent of scenario data, the choice
    '   is made prior to issuing the run command and this method is obsolete.
    '
    ' *********************************************************************************
    '
    Public Sub SetupTransientData(Optional ByRef ClearMessagesFlag As Boolean = True)
    End Sub
    ' *********************************************************************************
    ' Public Function SteadyTransientConsistent (New 2/22/13, copied from CAtmJct)
    '
    ' Ensures that initial steady-state values and transient data for this assigned
    ' pressure junction are consistent.  The initial transient pressure must equal
    ' the steady pressure for all assigned pressure junctions.  There are no conditions
    ' in which transient data values are optional and therefore the first transient pressure
    ' must always equal the original steady pressure.
    '
    ' Added to CJctPressureKnown 2/22/13
    ' *********************************************************************************
    '
    Public Function SteadyTransientConsistent(ByRef ParentObj As CJctCommon, ByRef ErrorMessage As String) As Boolean
        ' Returns True unless the initial transient pressure disagrees with the steady pressure or
        ' a repeating data set does not end where it starts. When it returns False, ErrorMessage
        ' holds the explanation. It returns True early when the pressure units are missing, when
        ' data set 0 is empty, when transient features are hidden, during steady analysis, and
        ' under any special condition.
        Dim InputError As Boolean
        Dim SteadyPressureValue As Single
        Dim TransientPressureValue As Single
        Dim ShortPressureValue1 As Single
        Dim ShortPressureValue2 As Single
        Dim checkTime As Single
        ' - Above for Pressure
        SteadyTransientConsistent = True
        InputError = False
        If Not UnitsExist(PressureUnits) Or mvarTransientData(0).NumDataPoints = 0 Then Exit Function 'Handled elsewhere
        If Not ShowTransientFeatures() Then GoTo NoCrit
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then GoTo NoCrit ' Transient errors do not affect steady-state runs.
        '
        ErrorMessage = ""
        If TransientSpecialCondition <> 0 Then GoTo NoCrit
        ' Absolute data is compared with the assigned pressure itself, and must share its units;
        ' percent data is compared with 100.
        If PctDependentValues = 0 Then
            SteadyPressureValue = Pressure
            ' Make sure units for pressure and transient data are the same.
            If PressureUnits <> mvarTransientData(0).YUnits(1) Then
                SteadyTransientConsistent = False
                ErrorMessage = "The units for assigned pressure differ for the steady-state " & AddParen(PressureUnits, False) & " and transient data " & AddParen(mvarTransientData(0).YUnits(1), False) & " for this assigned pressure. Review the input in assigned pressure junction window."
                GoTo NoCrit
            End If
        Else
            SteadyPressureValue = 100 'Percent always
        End If
        ' Get the first transient data pressure, checktime is the time to check.
        checkTime = 0.0#
        ' For start-time transients the check reads data set 0 at the simulation start time,
        ' converted from seconds into the preferred units at slot 24 of ParameterData. For event
        ' transients it reads at time 0. For example, Pressure 50 with the first point at 50 at
        ' time 0 and a start time of 0 passes; percent data starting at 90 fails.
        Select Case AbsoluteTime
            Case 0
                checkTime = TransientControl.StartTimeSeconds * GetConversionFactor(24, "seconds", ParameterData.PreferredUnits(24))
                TransientPressureValue = mvarTransientData(0).GetInterpolatedValue(checkTime, 1, True, False, 0)
                ' NearRealNumbers is called with 0.999 as its third argument here, while the
                ' repeat checks below use 0.99999.
                If NearRealNumbers(SteadyPressureValue, TransientPressureValue, 0.999) = False Then
                    InputError = True
                End If
            Case Is >= 1
                checkTime = 0.0#
                TransientPressureValue = mvarTransientData(0).GetInterpolatedValue(checkTime, 1, True, False, 0)
                If NearRealNumbers(SteadyPressureValue, TransientPressureValue, 0.999) = False Then
                    InputError = True
                End If
        End Select
        If InputError Then
            ' The message gives both pressures for absolute data, or the percentage found for
            ' percent data, and is then prefixed with "Inconsistent input.".
            If PctDependentValues = 0 Then
                ErrorMessage = "Steady-state pressure is " & FormatStandard(SteadyPressureValue, True) & "."
                ErrorMessage = ErrorMessage & vbCrLf & "Initial transient pressure is " & FormatStandard(TransientPressureValue, True) & "."
            Else
                ErrorMessage = "Initial transient pressure percentage should be 100%, but is specified as " & FormatStandard(TransientPressureValue, True) & "%."
            End If
            ErrorMessage = "Inconsistent input." & vbCrLf & vbCrLf & ErrorMessage
            ' See if starting transient times are different
            If AbsoluteTime = 0 Then
                checkTime = TransientControl.StartTimeSeconds * GetConversionFactor(24, "seconds", ParameterData.PreferredUnits(24))
                If checkTime <> mvarTransientData(0).XValue(1) And checkTime <> 0 Then
                    ErrorMessage = ErrorMessage & vbCrLf & "Note: The junction transient start time (" & mvarTransientData(0).XValue(1).ToString & " " & ParameterData.PreferredUnits(24) & ") is different than simulation start time (" & checkTime.ToString & " " & ParameterData.PreferredUnits(24) & ")."
                End If
            End If
            ' If selected, repeat transient flag set to yes, and time dependent event, illegal
        ElseIf RepeatTransient(0) = True Then
            ' A repeating set must end on the value it starts with. Neither repeat check runs once
            ' the steady check has failed, and set 1 is checked only when set 0 passed.
            ShortPressureValue1 = mvarTransientData(0).YValue(1, 1)
            ShortPressureValue2 = mvarTransientData(0).YValue(mvarTransientData(0).NumDataPoints, 1)
            If NearRealNumbers(ShortPressureValue1, ShortPressureValue2, 0.99999) = False Then
                InputError = True
                ErrorMessage = "The first transient is specified to repeat, but the first and last data points are different."
                ErrorMessage = ErrorMessage & vbCrLf
                ErrorMessage = ErrorMessage & vbCrLf & "The first data point is " & FormatStandard(ShortPressureValue1, True) & "."
                ErrorMessage = ErrorMessage & vbCrLf & "The last data point is " & FormatStandard(ShortPressureValue2, True) & "."
            End If
        End If
        ' Data set 1 is checked for repeat only in the dual-event modes 2 and 3.
        If Not InputError And RepeatTransient(1) = True And AbsoluteTime >= 2 Then
            ShortPressureValue1 = mvarTransientData(1).YValue(1, 1)
            ShortPressureValue2 = mvarTransientData(1).YValue(mvarTransientData(1).NumDataPoints, 1)
            If NearRealNumbers(ShortPressureValue1, ShortPressureValue2, 0.99999) = False Then
                InputError = True
                ErrorMessage = "The second transient is specified to repeat, but the first and last data points are different."
                ErrorMessage = ErrorMessage & vbCrLf
                ErrorMessage = ErrorMessage & vbCrLf & "The first data point is " & FormatStandard(ShortPressureValue1, True) & "."
                ErrorMessage = ErrorMessage & vbCrLf & "The last data point is " & FormatStandard(ShortPressureValue2, True) & "."
            End If
        End If
        SteadyTransientConsistent = Not InputError
NoCrit:
    End Function 'SteadyTransientConsistent
    '
    ' *********************************************************************************
    '   Property     TransientData
    ' Description:      This procedure allows external objects to extract transient data
    '
    ' ---------------------------------------------------------------------------------
    ' *********************************************************************************
    Default Public Property TransientData(ByVal Index As Integer) As CRawDataSet
        Get
            ' Index 0 or 1 selects the data set; no other index exists. As the Default property,
            ' it also makes indexing the object itself return a data set. The Set replaces the
            ' reference without copying the data.
            TransientData = mvarTransientData(Index)
        End Get
        Set(ByVal Value As CRawDataSet)
            mvarTransientData(Index) = Value
        End Set
    End Property
    '
    Public Property TransientSpecialCondition() As Integer
        Get
            TransientSpecialCondition = mvarTransientSpecialCondition
        End Get
        Set(ByVal Value As Integer)
            ' When a parent index is set, the parent junction gets the same value, so every
            ' assignment through this property, including those in ParseJctTypeData and
            ' CopyJctTypeFrom, also updates the parent.
            mvarTransientSpecialCondition = Value
            If ParentJctIndex > 0 Then JctObj(ParentJctIndex).TransientSpecialCondition = mvarTransientSpecialCondition
        End Set
    End Property
    '*****************************************************************************************
    '   Property:   RestrictedArea
    ' Description:  The area of flow that is restricted by a contraction (has a valid CdA
    '   forced loss).
    '*****************************************************************************************
    Public Property RestrictedArea() As Single
        Get
            RestrictedArea = mvarRestrictedArea
        End Get
        Set(ByVal Value As Single)
            ' RestrictedAreaSqFt is recomputed only when units exist. For example, setting an area
            ' of 2 while the units are "None" leaves RestrictedAreaSqFt unchanged until the units
            ' are set, and the units setter then converts the value already stored.
            mvarRestrictedArea = Value
            If UnitsExist(mvarRestrictedAreaUnits) Then
                RestrictedAreaSqFt = mvarRestrictedArea * Convert_To_Feet_Squared(mvarRestrictedAreaUnits)
            End If
        End Set
    End Property
    '*****************************************************************************************
    '   Property:   RestrictedAreaUnits
    ' Description:    sets and returns the units for the restricted area for a forced loss.
    '*****************************************************************************************
    Public Property RestrictedAreaUnits() As String
        Get
            RestrictedAreaUnits = mvarRestrictedAreaUnits
        End Get
        Set(ByVal Value As String)
            mvarRestrictedAreaUnits = Value
            If UnitsExist(mvarRestrictedAreaUnits) Then
                RestrictedAreaSqFt = mvarRestrictedArea * Convert_To_Feet_Squared(mvarRestrictedAreaUnits)
            End If
        End Set
    End Property

    Public ReadOnly Property CdAMultiplier() As Single
        Get
            ' A constant multiplier of 1 for this junction type.
            CdAMultiplier = 1.0#
        End Get
    End Property
    Public ReadOnly Property PipeElevDeltaFt(ByVal Index As Integer) As Single
        Get
            ' No bounds check is made, so Index must lie within the array size that
            ' InitializeJctType gave it.
            PipeElevDeltaFt = mvarPipeElevDeltaFt(Index)
        End Get
    End Property
    '*****************************************************************************************
    '   Property:   NumMDParams
    ' Description:  The number of parameters selected for optional or possible modification
    '   by the user at run time.  These parameters are not meant to add additional data, but
    '   to give access to convenient parameters when their values must be varied via scenario
    '   simulation.
    '*****************************************************************************************
    Public ReadOnly Property NumMDParams() As Integer
        Get
            ' Count of selected modifiable parameters; valid indexes for MDParam run from 1 to
            ' this value.
            NumMDParams = mvarNumMDParameters
        End Get
    End Property
    '*****************************************************************************************
    '   Property:   MDParam
    ' Description: An array of the parameters tags for data that has been selected to be
    '   modified at run time.  These parameters are not meant to add additional data, but
    '   to give access to convenient parameters when their values must be varied via scenario
    '   simulation.
    '*****************************************************************************************
    Public ReadOnly Property MDParam(ByVal Index As Integer) As Integer
        Get
            If EXE_Mode Then On Error Resume Next
            ' An index outside 1 to the count returns 0, the default Integer value, instead of
            ' raising an error.
            If Index > 0 And Index <= mvarNumMDParameters Then
                MDParam = mvarMDParameters(Index)
            End If
        End Get
    End Property
    Public Property K_In(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            ' An index outside 1 to NumJctTypePipes returns 0 from the getter and is silently
            ' ignored by the setter. The same rule holds for K_Out and ElevationDelta.
            If Index >= 1 And Index <= NumJctTypePipes Then
                K_In = mvarK_In(Index)
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next
            If (Index >= 1 And Index <= NumJctTypePipes) Then
                mvarK_In(Index) = Value
            End If
        End Set
    End Property
    Public Property K_Out(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            If Index >= 1 And Index <= NumJctTypePipes Then
                K_Out = mvarK_Out(Index)
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next
            If (Index >= 1 And Index <= NumJctTypePipes) Then
                mvarK_Out(Index) = Value
            End If
        End Set
    End Property
    Public Property OptimizeFlag() As Integer
        Get
            OptimizeFlag = mvarOptimizeFlag
        End Get
        Set(ByVal Value As Integer)
            ' Stores the flag as given. Range checks on sizing levels happen in
            ' ChangeJctSpecificParams, not here.
            If EXE_Mode Then On Error Resume Next
            mvarOptimizeFlag = Value
        End Set
    End Property
    Public Property ElevationDelta(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            If Index >= 1 And Index <= NumJctTypePipes Then
                ElevationDelta = mvarElevationDelta(Index)
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next
            If (Index >= 1 And Index <= NumJctTypePipes) Then
                mvarElevationDelta(Index) = Value
            End If
        End Set
    End Property
    Public Property EventFirstLocation(ByVal Index As Integer) As Integer
        Get
            ' The event properties index the two-slot arrays directly, so only 0 and 1 are valid
            ' indexes.
            EventFirstLocation = mvarEventFirstLocation(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventFirstLocation(Index) = Value
        End Set
    End Property
    Public Property EventFirstObject(ByVal Index As Integer) As Integer
        Get
            EventFirstObject = mvarEventFirstObject(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventFirstObject(Index) = Value
        End Set
    End Property
    Public Property EventFirstObjectIndex(ByVal Index As Integer) As Integer
        Get
            EventFirstObjectIndex = mvarEventFirstObjectIndex(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventFirstObjectIndex(Index) = Value
        End Set
    End Property
    Public Property EventOperator(ByVal Index As Integer) As Integer
        Get
            EventOperator = mvarEventOperator(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventOperator(Index) = Value
        End Set
    End Property
    Public Property EventParameter(ByVal Index As Integer) As Integer
        Get
            EventParameter = mvarEventParameter(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventParameter(Index) = Value
        End Set
    End Property
    Public Property EventSecondLocation(ByVal Index As Integer) As Integer
        Get
            EventSecondLocation = mvarEventSecondLocation(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventSecondLocation(Index) = Value
        End Set
    End Property
    Public Property EventSecondObject(ByVal Index As Integer) As Integer
        Get
            EventSecondObject = mvarEventSecondObject(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventSecondObject(Index) = Value
        End Set
    End Property
    Public Property EventSecondObjectIndex(ByVal Index As Integer) As Integer
        Get
            EventSecondObjectIndex = mvarEventSecondObjectIndex(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventSecondObjectIndex(Index) = Value
        End Set
    End Property
    Public Property EventValue(ByVal Index As Integer) As Single
        Get
            EventValue = mvarEventValue(Index)
        End Get
        Set(ByVal Value As Single)
            mvarEventValue(Index) = Value
        End Set
    End Property
    Public Property EventValueUnits(ByVal Index As Integer) As String
        Get
            EventValueUnits = mvarEventValueUnits(Index)
        End Get
        Set(ByVal Value As String)
            mvarEventValueUnits(Index) = Value
        End Set
    End Property
    Public Property RepeatTransient(ByVal Index As Integer) As Boolean
        Get
            ' Any nonzero stored integer reads as True. A True written through this property is
            ' stored as -1 by the usual Boolean-to-Integer conversion.
            RepeatTransient = mvarRepeatTransient(Index)
        End Get
        Set(ByVal Value As Boolean)
            mvarRepeatTransient(Index) = Value
        End Set
    End Property
    '
    ' Utility method to allow called objects to update themselves with the latest
    ' values or changes in values of this object.  Resolves only those issues where
    ' references to data in the object must be determined dynamically rather than
    ' statically assigned.
    '
    Public Sub TransientUpdate()
        'No action taken for CJctKnownPressure object
    End Sub
    '********************************************************************************************
    '   Function ChangeJctSpecificParams
    ' Description:  called by the ChangeObjParam function for all
    '   junction types
    '********************************************************************************************
    Public Function ChangeJctSpecificParams(ByRef PrameterID As ChangeParamsEnum, ByRef ChangeCode As ChangeCodeEnum, ByRef NewSingleParam As Single, ByRef NewIntParam As Integer, ByRef NewStringParam As String) As ChangeObjErrorEnum
        ' Applies one scenario or batch parameter change and returns an error code instead of
        ' raising. ChangeIntegerValue and ChangeSingleValue combine ChangeCode with the current
        ' value and write their own error code into the function result, which is checked before
        ' the new value is stored.
        If EXE_Mode Then On Error Resume Next
        Dim IntVal As Integer
        Dim SingleVal As Single
        Dim TemporaryReturnUnits As Single
        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone
        Select Case PrameterID
            ' Only validates the code: 0 and 1 are accepted and anything else returns
            ' chngerrParamValueInvalid.
            Case ChangeParamsEnum.prmPipeSpecialCond
                ' Must be 0 or 1 ( only permit data modification between ignore and no reflection conditions because pipe
                ' solvers not created to handle to-and-from all solutions)
                IntVal = NewIntParam
                Select Case IntVal
                    Case 0, 1
                        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone
                    Case Else
                        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                End Select

            Case ChangeParamsEnum.prmPipeOptLevel

                ' A junction whose sizing level is ConstNone cannot have it changed. For the
                ' others, the result must be ConstOff, ConstCostRprt or ConstCost, otherwise it is
                ' rejected as invalid.
                If OptimizeFlag <> ConstNone Then
                    IntVal = OptimizeFlag
                    ChangeIntegerValue(ChangeCode, NewIntParam, IntVal, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                        Select Case IntVal
                            Case ConstOff, ConstCostRprt, ConstCost
                                OptimizeFlag = IntVal
                            Case Else
                                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End Select
                    End If
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                End If

            Case ChangeParamsEnum.prmJctPresKnownPressureSet ' Assigned pressure
                SingleVal = Pressure
                ChangeSingleValue(ChangeCode, NewSingleParam, SingleVal, ChangeJctSpecificParams)
                If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                    ' Gage pressure can be positive or negative, provided it does not produce
                    ' absolute pressures less than 0.
                    If SingleVal > 0.0# Then
                        Pressure = SingleVal
                    Else
                        TemporaryReturnUnits = ConvertPressure(SingleVal, PressureUnits, "psia", -1.0#)
                        If TemporaryReturnUnits > 0.0# Then
                            Pressure = SingleVal
                        Else
                            ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                End If
            Case ChangeParamsEnum.prmJctPresKnownTemp ' Static fluid temperature
                'Only used in energy model analyses, not quality tracking.
                If IsHeatTransferModeled() Then
                    SingleVal = Temperature
                    ChangeSingleValue(ChangeCode, NewSingleParam, SingleVal, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                        ' Temperature must be positive.
                        If SingleVal > 0.0# Then
                            Temperature = SingleVal
                        Else
                            TemporaryReturnUnits = ConvertTemperature(SingleVal, TemperatureUnits, "deg. R")
                            If TemporaryReturnUnits > 0 Then
                                Temperature = SingleVal
                            Else
                                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If
                    End If
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
                End If

            ' Any parameter ID this junction type does not handle returns chngerrInvalidParamID.
            Case Else
                ' code to handle invalid objid
                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrInvalidParamID
        End Select
    End Function
    '
    ' *********************************************************************************************
    '   Function      RemoveNonCustomData
    ' Description:      This function passes a property string with all of the unnecessary
    '       data removed and transforms the device number to the junction name.
    '
    ' *********************************************************************************************
    '
    Public Function RemoveNonCustomData(ByRef InString As String) As String
        ' Returns a copy of the input record with comma-separated field 14 emptied by
        ' NullFieldInString; the caller's string is not changed because the work is done on a
        ' copy.
        If EXE_Mode Then On Error Resume Next
        Dim pk As Integer
        Dim st As String
        st = InString
        pk = 14
        RemoveNonCustomData = NullFieldInString(st, pk, sepTypeEnum.SepTypeComma)
    End Function
    '
    ' ------------------------------------------------------------------------------
    '   Sub         GetPropertyDefinedString
    ' Description:  This procedure is called repeatedly to build pipe properties
    '       definition status list
    ' ------------------------------------------------------------------------------
    '
    Public Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, ByRef ReturnStatus As Integer, ByRef DefinitionOnly As Boolean, ByRef DefinedString As String)
        ' Serves the property definition list through a cursor held in PrevLineNumber. -2 clears
        ' the list. Any other negative value counts the matching entries and returns that count in
        ' PrevLineNumber. A value of 0 or more returns the next matching entry after that index
        ' and moves the cursor to it, or returns 0 and "" when none is left. ReturnStatus 2
        ' matches every status.
        If EXE_Mode Then On Error Resume Next
        Dim i As Integer
        Dim SkipCount As Integer
        Dim StartIndex As Integer '
        If PrevLineNumber = -2 Then 'Clear the properties definition list.
            mvarNumPropDefs = 0
            ' The reset allocates room for entries 1 to 10. JctConnectionsOK and JctPropertiesOK
            ' append to these arrays without growing them.
            ReDim mvarPropDefString(10) 'Allow 10; can extend this later
            ReDim mvarPropDefStatus(10) 'Allow 10; can extend this later
            Exit Sub
        End If
        If PrevLineNumber < 0 Then
            StartIndex = 1
        Else
            StartIndex = PrevLineNumber + 1
        End If
        ' A cursor already past the last entry ends the walk by returning 0 and an empty string.
        If StartIndex > mvarNumPropDefs Then
            PrevLineNumber = 0
            DefinedString = ""
            Exit Sub
        End If
        SkipCount = 0
        For i = StartIndex To mvarNumPropDefs
            If mvarPropDefStatus(i) = ReturnStatus Or ReturnStatus = 2 Then
                ' In counting mode each match only adds to the count; no text is returned.
                If PrevLineNumber < 0 Then
                    SkipCount = SkipCount + 1
                Else
                    ' DefinitionOnly returns just the property name. Otherwise a status of 0 gives
                    ' "name = Undefined" and any other status gives "name = Defined". For example,
                    ' three entries read with ReturnStatus 2 come back as cursor values 1, 2 and
                    ' 3, and the call after that returns 0.
                    If DefinitionOnly = True Then
                        DefinedString = mvarPropDefString(i)
                    Else
                        If mvarPropDefStatus(i) = 0 Then
                            DefinedString = mvarPropDefString(i) & " = Undefined"
                        Else
                            DefinedString = mvarPropDefString(i) & " = Defined"
                        End If
                    End If
                    PrevLineNumber = i
                    Exit For
                End If
            ElseIf i = mvarNumPropDefs And PrevLineNumber >= 0 Then
                PrevLineNumber = 0
                DefinedString = ""
            End If
        Next i
        ' After a counting pass, the count is returned in PrevLineNumber. For example, calling
        ' with -1 and ReturnStatus 2 on a three-entry list returns 3.
        If PrevLineNumber < 0 Then
            PrevLineNumber = SkipCount
            DefinedString = ""
        End If
    End Sub
    '
    ' *********************************************************************************************
    '   Sub         ResetMDToTempSettings
    ' Description:  This sub resets any changes made to mvarMDParams while items on
    ' the selection list have been changed on the grid.  This occurs because the CJctTypeOptLevel,
    ' which holds all of the items, is a global object type that is shared by all of any one
    ' junction type.  Since changes on the grid are only accepted upon the OK buttom click,
    ' if the a different junction of the same type is selected before the OK button is clicked
    ' on the previous junction, any changes are still made to the object within CJctOptLevel
    ' and these values must be reset back to the initial settings for the current junction
    ' added to the last saved CDynArray.
    '
    ' *********************************************************************************************
    '
    Public Sub ResetJctTypeMDToTempSettings(Optional ByRef ClearTempOnly As Boolean = False)
        ' Rebuilds the modifiable-parameter list from the snapshot made by
        ' MakeTempJctTypeMDSettings, so that selections changed on the grid but never confirmed
        ' are undone. With ClearTempOnly True, the snapshot is only discarded.
        If EXE_Mode Then On Error Resume Next
        Dim TempArray As CDynArray
        Dim i As Integer
        If ClearTempOnly = True Then
            mvarMDStore = Nothing
            Exit Sub
        End If
        ' First delete all values from the object.
        Call ClearAllJctTypeMDParams()
        'Then add values back in from the dyn array.
        TempArray = mvarMDStore
        With TempArray
            For i = 1 To .NumElements
                SetJctTypeMDParam(.Item(i), True)
            Next i
        End With
        TempArray = Nothing
    End Sub
    '
    ' *********************************************************************************************
    '   Sub         MakeTempJctTypeMDSettings
    ' Description: This sub makes a temporary copy of all items selected for the modifiable parameter
    ' (MD) list.  This is done per the comments in ResetMDToTempSettings.
    '
    ' *********************************************************************************************
    '
    Public Sub MakeTempJctTypeMDSettings()
        ' Replaces any earlier snapshot with a new CDynArray holding the current parameter tags in
        ' order; a later reset rebuilds the list from it.
        If EXE_Mode Then On Error Resume Next
        Dim i As Integer
        mvarMDStore = Nothing
        mvarMDStore = New CDynArray
        With mvarMDStore
            For i = 1 To mvarNumMDParameters
                .AddElement(mvarMDParameters(i), -1)
            Next i
        End With
    End Sub
    '
    ' *********************************************************************************************
    '   Sub         TransferMDSettings
    ' Description: This sub copies the default parameter values added to CJctTypeOptLevel by the
    ' individual junction types and then transfers them to the local local junction during
    ' the initialization of the junction.  These settings can then be changed on a junction by
    ' junction basis as key parameter values are decided upon as constant vs. variable during
    ' multiple runs.
    '
    ' *********************************************************************************************
    '
    Public Sub TransferMDSettings()
        ' Copies the default modifiable-parameter list from the shared template in AllJctTypeObj
        ' into this junction, so each junction starts from the type's defaults and can then be
        ' changed on its own.
        If EXE_Mode Then On Error Resume Next
        Dim TempPresKnown As CJctPressureKnown
        Dim i As Integer
        TempPresKnown = AllJctTypeObj.JPresKnown
        mvarNumMDParameters = TempPresKnown.NumMDParams
        ' ReDim without Preserve gives the array the new size, and the loop then fills slots 1 to
        ' the count from the template.
        ReDim mvarMDParameters(mvarNumMDParameters)
        For i = 1 To mvarNumMDParameters
            mvarMDParameters(i) = TempPresKnown.MDParam(i)
        Next i
        TempPresKnown = Nothing
    End Sub
    '
    ' *********************************************************************************************
    ' Sub:              FillJctTypeMDGrid
    '
    ' *********************************************************************************************
    '
    Public Sub FillJctTypeMDGrid(ByRef ParentObj As CJctCommon, ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef ParamNum As Integer, ByRef ClipString As String)
        ' Appends this junction's cells for one parameter tag to ClipString, each cell preceded by
        ' a tab. The number of cells added for each tag must equal the number of columns
        ' LoadJctTypeMDHeader adds for the same tag, or later columns shift. Undefined values
        ' still add their empty cells so that the column count does not change.
        If EXE_Mode Then On Error Resume Next
        Dim i As Integer
        Select Case ParamNum
            Case jctpresknownlistItems.jctpresknownFluid
                If Not EmptyString(FluidName) Then
                    ClipString = ClipString & vbTab & Trim(FluidName)
                Else
                    ClipString = ClipString & vbTab
                End If
            Case jctpresknownlistItems.jctpresknownPressure
                ' Pressure always takes three cells: the value, the units and Stagnation or
                ' Static. Without units, three empty cells are written.
                If UnitsExist(PressureUnits) Then
                    ClipString = ClipString & vbTab & ToSTR(Pressure)
                    ClipString = ClipString & vbTab & Trim(PressureUnits)
                    If Stagnation = ConstStagnation Then
                        ClipString = ClipString & vbTab & "Stagnation"
                    Else
                        ClipString = ClipString & vbTab & "Static"
                    End If
                Else
                    ClipString = ClipString & vbTab & vbTab & vbTab
                End If
            Case jctpresknownlistItems.jctpresknownTemperature
                If UnitsExist(TemperatureUnits) Then
                    ClipString = ClipString & vbTab & ToSTR(Temperature)
                    ClipString = ClipString & vbTab & Trim(TemperatureUnits)
                Else
                    ClipString = ClipString & vbTab & vbTab
                End If
            Case jctpresknownlistItems.jctpresknownBalEnergy
                If BalanceEnergy = ConstOn Then
                    ClipString = ClipString & vbTab & "Yes"
                Else
                    ClipString = ClipString & vbTab & "No"
                End If
            Case jctpresknownlistItems.jctpresknownBalConcentration
                If BalanceConcentration = ConstOn Then
                    ClipString = ClipString & vbTab & "Yes"
                Else
                    ClipString = ClipString & vbTab & "No"
                End If
            Case jctpresknownlistItems.jctpresknownCdA
                If UnitsExist(RestrictedAreaUnits) Then
                    ClipString = ClipString & vbTab & ToSTR(RestrictedArea)
                    ClipString = ClipString & vbTab & Trim(RestrictedAreaUnits)
                Else
                    ClipString = ClipString & vbTab & vbTab
                End If
            Case jctpresknownlistItems.jctpresknownKFactors
                Dim KString As String
                ' One cell is written for each possible pipe up to mvarMaxNumPipes, with empty
                ' cells past the attached count, matching the fixed header width. Each cell reads
                ' like "(P7) 0.5, 1", using the absolute value of the parent's pipe number.
                For i = 1 To mvarMaxNumPipes
                    If (i <= ParentObj.NumberOfPipes) Then
                        KString = "(P" & ToSTR(Math.Abs(ParentObj.PipeNumber(i))) & ")"
                        KString = KString & " " & ToSTR(mvarK_In(i))
                        KString = KString & ", " & ToSTR(mvarK_Out(i))
                        ClipString = ClipString & vbTab & KString
                    Else
                        ClipString = ClipString & vbTab
                    End If
                Next i
            Case jctpresknownlistItems.jctpresknownElevDelta
                Dim KString As String
                ' Elevation deltas take one cell per possible pipe plus a final units cell,
                ' matching the header's extra units column.
                For i = 1 To mvarMaxNumPipes
                    If (i <= ParentObj.NumberOfPipes) Then
                        KString = "(P" & ToSTR(Math.Abs(ParentObj.PipeNumber(i))) & ")"
                        KString = KString & " " & ToSTR(mvarElevationDelta(i))
                        ClipString = ClipString & vbTab & KString
                    Else
                        ClipString = ClipString & vbTab
                    End If
                Next i
                If UnitsExist(ElevationDeltaUnits) Then
                    ClipString = ClipString & vbTab & Trim(ElevationDeltaUnits)
                Else
                    ClipString = ClipString & vbTab
                End If
            ' The transient cells are written only when ShowTransientFeatures returns True, which
            ' is the same condition the header uses to add their columns.
            Case jctpresknownlistItems.jctpresknownFirstTransientData
                If ShowTransientFeatures() Then
                    If mvarTransientData(0).YDataVaries(1) Then
                        ClipString = ClipString & vbTab & "Yes"
                    Else
                        ClipString = ClipString & vbTab & "No"
                    End If
                End If
            Case jctpresknownlistItems.jctpresknownSecondTransientData
                If ShowTransientFeatures() Then
                    If mvarTransientData(1).YDataVaries(1) Then
                        ClipString = ClipString & vbTab & "Yes"
                    Else
                        ClipString = ClipString & vbTab & "No"
                    End If
                End If
            Case jctpresknownlistItems.jctpresknownPctValues
                If ShowTransientFeatures() Then
                    ' Yes here means absolute data, that is PctDependentValues of 0, which matches
                    ' the "Absolute Transient Data" column heading.
                    If PctDependentValues = 0 Then
                        ClipString = ClipString & vbTab & "Yes"
                    Else
                        ClipString = ClipString & vbTab & "No"
                    End If
                End If
            Case jctpresknownlistItems.jctpresknownTransientSpecialCondition
                If ShowTransientFeatures() Then
                    Select Case TransientSpecialCondition
                        Case 0
                            ClipString = ClipString & vbTab & "None"
                        Case 1
                            ClipString = ClipString & vbTab & "Ignore Transient"
                        Case 2
                            ClipString = ClipString & vbTab & "No Reflections"
                    End Select
                End If
            Case jctpresknownlistItems.jctpresknownRepeatTransient
                If ShowTransientFeatures() Then
                    ' This cell reflects only data set 0's repeat flag.
                    If mvarRepeatTransient(0) Then
                        ClipString = ClipString & vbTab & "Yes"
                    Else
                        ClipString = ClipString & vbTab & "No"
                    End If
                End If
            Case jctpresknownlistItems.jctpresknownAbsoluteTime
                If ShowTransientFeatures() Then
                    ' Any nonzero initiation mode is written simply as "Event".
                    If AbsoluteTime = 0 Then
                        ClipString = ClipString & vbTab & "Start Time"
                    Else
                        ClipString = ClipString & vbTab & "Event"
                    End If
                End If
            Case jctpresknownlistItems.jctpresknownFirstEvent
                If ShowTransientFeatures() Then
                    If mvarEventParameter(0) >= 0 Then
                        ClipString = ClipString & vbTab & "Exists"
                    Else
                        ClipString = ClipString & vbTab & "Does Not Exist"
                    End If
                End If
            Case jctpresknownlistItems.jctpresknownSecondEvent
                If ShowTransientFeatures() Then
                    If mvarEventParameter(1) >= 0 Then
                        ClipString = ClipString & vbTab & "Exists"
                    Else
                        ClipString = ClipString & vbTab & "Does Not Exist"
                    End If
                End If
            Case jctpresknownlistItems.jctpresknownPeriodic
                If Periodic Then
                    ClipString = ClipString & vbTab & "Yes"
                Else
                    ClipString = ClipString & vbTab & "No"
                End If
            Case jctpresknownlistItems.jctpresknownChoppedSine
                If ChoppedSine Then
                    ClipString = ClipString & vbTab & "Yes"
                Else
                    ClipString = ClipString & vbTab & "No"
                End If
            Case jctpresknownlistItems.jctpresknownFrequency
                If Frequency > 0 Then
                    ClipString = ClipString & vbTab & ToSTR(Frequency)
                Else
                    ClipString = ClipString & vbTab
                End If
            Case jctpresknownlistItems.jctpresknownAmplitude
                If UnitsExist(AmplitudeUnits) And Periodic Then
                    ClipString = ClipString & vbTab & ToSTR(Amplitude)
                    ClipString = ClipString & vbTab & Trim(AmplitudeUnits)
                Else
                    ClipString = ClipString & vbTab & vbTab
                End If
            Case jctpresknownlistItems.jctpresknownlistOptFlag
                ' Sizing levels are written as Sized, Cost in Sizing or Cost Report Only; any
                ' other flag is written as None.
                If mvarOptimizeFlag = ConstSized Then
                    ClipString = ClipString & vbTab & "Sized"
                ElseIf mvarOptimizeFlag = ConstCost Then
                    ClipString = ClipString & vbTab & "Cost in Sizing"
                ElseIf mvarOptimizeFlag = ConstCostRprt Then
                    ClipString = ClipString & vbTab & "Cost Report Only"
                Else
                    ClipString = ClipString & vbTab & "None"
                End If
            Case jctpresknownlistItems.jctpresknownBaseArea
                If UnitsExist(BaseAreaUnits) Then
                    ClipString = ClipString & vbTab & ToSTR(BaseAreaValue)
                    ClipString = ClipString & vbTab & Trim(BaseAreaUnits)
                Else
                    ClipString = ClipString & vbTab & vbTab
                End If
            Case jctpresknownlistItems.jctpresknownlistCostDBDesc
                If Not EmptyString(JctCostDBDesc) Then
                    ClipString = ClipString & vbTab & Trim(JctCostDBDesc)
                Else
                    ClipString = ClipString & vbTab
                End If
        End Select
    End Sub
    '
    ' *********************************************************************************************
    '   Sub         LoadJctTypeMDHeader
    ' Description:
    '
    ' *********************************************************************************************
    '
    Public Sub LoadJctTypeMDHeader(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef GridCol As Integer, ByRef ParamNum As Integer)
        ' Adds the heading cells for one parameter tag, starting one column past GridCol. GridCol
        ' is passed by reference and returns the last column used, so successive calls place their
        ' columns side by side in the same order FillJctTypeMDGrid writes cells.
        If EXE_Mode Then On Error Resume Next
        Dim i As Integer
        With LocalGrid
            Select Case ParamNum
                Case jctpresknownlistItems.jctpresknownFluid
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Fluid"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctpresknownlistItems.jctpresknownPressure
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pressure"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pressure" & vbCrLf & "Units"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Pressure" & vbCrLf & "Type"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctpresknownlistItems.jctpresknownTemperature
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Temperature"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Temperature" & vbCrLf & "Units"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctpresknownlistItems.jctpresknownBalEnergy
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Balance" & vbCrLf & "Energy"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctpresknownlistItems.jctpresknownBalConcentration
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Balance" & vbCrLf & "Concentration"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctpresknownlistItems.jctpresknownKFactors
                    ' One heading per possible pipe up to mvarMaxNumPipes, regardless of how many
                    ' pipes are attached, matching the fixed clipboard width.
                    For i = 1 To mvarMaxNumPipes
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "(Pipe #" & ToSTR(i) & ")" & vbCrLf & "K In, K Out"
                        Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    Next i
                Case jctpresknownlistItems.jctpresknownElevDelta
                    For i = 1 To mvarMaxNumPipes
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "(Pipe #" & ToSTR(i) & ")" & vbCrLf & "Elev. Delta"
                        Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    Next i
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Elev. Delta" & vbCrLf & "Units"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctpresknownlistItems.jctpresknownCdA
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Restricted" & vbCrLf & "Area"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Restricted" & vbCrLf & "Area Units"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctpresknownlistItems.jctpresknownBaseArea
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Base" & vbCrLf & "Area"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Base Area" & vbCrLf & "Units"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctpresknownlistItems.jctpresknownFirstTransientData
                    ' Each transient heading is added only when ShowTransientFeatures returns
                    ' True, so it appears exactly when the clipboard writes its cell.
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "First Transient" & vbCrLf & "Data Exists"
                        Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If
                Case jctpresknownlistItems.jctpresknownSecondTransientData
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Second Transient" & vbCrLf & "Data Exists"
                        Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If
                Case jctpresknownlistItems.jctpresknownFirstEvent
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "First" & vbCrLf & "Event"
                        Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If
                Case jctpresknownlistItems.jctpresknownSecondEvent
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Second" & vbCrLf & "Event"
                        Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If
                Case jctpresknownlistItems.jctpresknownPctValues
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Absolute" & vbCrLf & "Transient Data"
                        Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If
                Case jctpresknownlistItems.jctpresknownTransientSpecialCondition
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Transient" & vbCrLf & "Special Condition"
                        Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If
                Case jctpresknownlistItems.jctpresknownRepeatTransient
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Repeat" & vbCrLf & "Transient"
                        Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If
                Case jctpresknownlistItems.jctpresknownAbsoluteTime
                    If ShowTransientFeatures() Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Transient" & vbCrLf & "Start"
                        Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If
                Case jctpresknownlistItems.jctpresknownPeriodic
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Periodic" & vbCrLf & "Pressure"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctpresknownlistItems.jctpresknownChoppedSine
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Chopped" & vbCrLf & "Sine"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctpresknownlistItems.jctpresknownFrequency
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Frequency" & vbCrLf & "1/s"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctpresknownlistItems.jctpresknownAmplitude
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Periodic" & vbCrLf & "Amplitude"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Periodic" & vbCrLf & "Units"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctpresknownlistItems.jctpresknownlistOptFlag
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Sizing" & vbCrLf & "Level"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Case jctpresknownlistItems.jctpresknownlistCostDBDesc
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Jct. Cost" & vbCrLf & "Database"
                    Call SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
            End Select
        End With
    End Sub
    '
    ' *********************************************************************************************
    '   Sub         ClearAllJctTypeMDParams
    ' Description:  This procedure is called whenever a junction or other junction is changed within
    '
    ' *********************************************************************************************
    '
    Public Sub ClearAllJctTypeMDParams()
        ' Empties the modifiable-parameter list; the array keeps two slots so that later ReDim
        ' Preserve calls start from an existing array.
        If EXE_Mode Then On Error Resume Next
        mvarNumMDParameters = 0
        ReDim mvarMDParameters(1)
    End Sub
    '
    ' *********************************************************************************************
    '   Sub         SetJctTypeMDParam
    ' Description:  This sub manages the list of scenario modifiable
    ' parameters.
    '
    ' *********************************************************************************************
    '
    Public Sub SetJctTypeMDParam(ByRef Param As Integer, ByRef Selected As Boolean)
        ' Adds Param when it is selected and not yet listed, and removes it when deselected and
        ' listed; any other combination changes nothing, so duplicates never enter. For example,
        ' removing 106 from [102, 106, 110] finds it at n = 2, shifts 110 into slot 2 and leaves a
        ' count of 2.
        If EXE_Mode Then On Error Resume Next
        Dim i As Integer
        Dim n As Integer
        n = MDParamIndex(Param)
        If Selected = True And n = 0 Then
            mvarNumMDParameters = mvarNumMDParameters + 1
            ' ReDim Preserve grows the array by one while keeping the existing tags in their
            ' order.
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
            mvarMDParameters(mvarNumMDParameters) = Param
        ElseIf Selected = False And n > 0 Then
            ' Removal shifts every later entry down one slot before the array is shrunk, so the
            ' remaining tags keep their order.
            For i = (n + 1) To mvarNumMDParameters
                mvarMDParameters(i - 1) = mvarMDParameters(i)
            Next i
            mvarNumMDParameters = mvarNumMDParameters - 1
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
        End If
    End Sub
    '
    ' *********************************************************************************************
    '   Function    MDParamIndex
    ' Description:    This function returns the parameter number of the parameter
    '       input as the first function arguement.
    '
    ' *********************************************************************************************
    '
    Public Function MDParamIndex(ByRef Param As Integer) As Integer
        ' Returns the 1-based position of Param in the list, or 0 when it is absent. Only the
        ' first match is returned.
        If EXE_Mode Then On Error Resume Next
        Dim i As Integer
        MDParamIndex = 0
        For i = 1 To mvarNumMDParameters
            If mvarMDParameters(i) = Param Then
                MDParamIndex = i
                Exit For
            End If
        Next i
    End Function
    '
    ' *********************************************************************************************
    '   Sub         FillJctTypeMDSelection
    ' Description:
    '
    ' *********************************************************************************************
    '
    Public Sub FillJctTypeMDSelection(ByRef LocalList As AFTCheckedListBox, ByRef InsertLineNum As Integer)
        ' Adds this type's selectable parameters to the checked list, then ticks every item whose
        ' value is already in the modifiable-parameter list. InsertLineNum is advanced by
        ' reference so the caller can keep inserting below these items.
        Dim i As Integer
        If EXE_Mode Then On Error Resume Next
        With LocalList
            ' Transient items are offered only when transient features are shown, and sizing and
            ' cost items only when automated sizing is used anywhere.
            If ShowTransientFeatures() Then
                InsertLineNum = InsertLineNum + 1 : .AFTListInsert(InsertLineNum, "First Transient Data Exists", jctpresknownlistItems.jctpresknownFirstTransientData)
                InsertLineNum = InsertLineNum + 1 : .AFTListInsert(InsertLineNum, "Second Transient Data Exists", jctpresknownlistItems.jctpresknownSecondTransientData)
                InsertLineNum = InsertLineNum + 1 : .AFTListInsert(InsertLineNum, "Absolute Transient Data", jctpresknownlistItems.jctpresknownPctValues)
                InsertLineNum = InsertLineNum + 1 : .AFTListInsert(InsertLineNum, "Transient Special Condition", jctpresknownlistItems.jctpresknownTransientSpecialCondition)
                InsertLineNum = InsertLineNum + 1 : .AFTListInsert(InsertLineNum, "Repeat Transient", jctpresknownlistItems.jctpresknownRepeatTransient)
                InsertLineNum = InsertLineNum + 1 : .AFTListInsert(InsertLineNum, "Transient Start", jctpresknownlistItems.jctpresknownAbsoluteTime)
                InsertLineNum = InsertLineNum + 1 : .AFTListInsert(InsertLineNum, "First Event", jctpresknownlistItems.jctpresknownFirstEvent)
                InsertLineNum = InsertLineNum + 1 : .AFTListInsert(InsertLineNum, "Second Event", jctpresknownlistItems.jctpresknownSecondEvent)
            End If
            If IsAutomatedSizingUsedAny() Then
                InsertLineNum = InsertLineNum + 1 : .AFTListInsert(InsertLineNum, "Sizing Level", jctpresknownlistItems.jctpresknownlistOptFlag)
                InsertLineNum = InsertLineNum + 1 : .AFTListInsert(InsertLineNum, "Cost Database", jctpresknownlistItems.jctpresknownlistCostDBDesc)
            End If
            ' BindEnd ends the list update before the check marks are set in the second pass
            ' below.
            Call .BindEnd()
        End With
        With LocalList

            ' The list is matched to the stored tags by item value, not by position, so an item's
            ' place in the list does not matter.
            For i = 0 To .AFTList.Count - 1
                If MDParamIndex(LocalList.AFTList(i).Value) > 0 Then .SetItemChecked(i, True)
            Next i
        End With
    End Sub
    '
    ' *********************************************************************************************
    '   Function        GetCustomHeader
    ' Description: This function returns the string header needed to tag data
    '   appended to the standard input data file records.
    '
    ' *********************************************************************************************
    '
    Public Function GetCustomHeader() As String
        ' Returns the fixed tag that marks this type's custom data in input records.
        Dim TString As String
        TString = "[Pressure List]"
        GetCustomHeader = TString
    End Function
    '
    ' *********************************************************************************************
    '   Sub         ShiftPipeValues
    ' Description:  This procedure is used to arrange all array values in order based on the
    '       addition or removal of pipes from the object.
    '
    ' *********************************************************************************************
    '
    Public Sub ShiftPipeValues(ByRef FromIndex As Integer, ByRef ToIndex As Integer, Optional ByRef OtherJctIndex As Integer = -1)
        ' Keeps the three per-pipe arrays in step when pipes are added, removed or reordered. With
        ' OtherJctIndex 0 or more, the values for one pipe are copied from another junction's
        ' FromIndex slot. With both indexes above zero, one slot is moved and the others shift to
        ' make room. With only ToIndex above zero, that slot is zeroed.
        If EXE_Mode Then On Error Resume Next
        Dim k As Integer
        Dim MovingElevationDelta As Single
        Dim KInValue As Single
        Dim KOutValue As Single
        If OtherJctIndex >= 0 Then
            With JctObj(OtherJctIndex).JPresKnown
                mvarK_In(ToIndex) = .K_In(FromIndex)
                mvarK_Out(ToIndex) = .K_Out(FromIndex)
                mvarElevationDelta(ToIndex) = .ElevationDelta(FromIndex)
            End With
        ElseIf FromIndex > 0 And ToIndex > 0 Then
            KInValue = mvarK_In(FromIndex)
            KOutValue = mvarK_Out(FromIndex)
            MovingElevationDelta = mvarElevationDelta(FromIndex)
            'Rotation to left == pipe moves inlet to outlet
            If FromIndex < ToIndex Then
                For k = FromIndex To ToIndex - 1
                    mvarK_In(k) = mvarK_In(k + 1)
                    mvarK_Out(k) = mvarK_Out(k + 1)
                    mvarElevationDelta(k) = mvarElevationDelta(k + 1)
                Next k
            Else
                ' Moving backward shifts the slots up by one. For example, FromIndex 3 and ToIndex
                ' 1 puts the old slot 2 into 3, the old slot 1 into 2, and the saved slot 3 into
                ' 1.
                For k = FromIndex To ToIndex + 1 Step -1
                    mvarK_In(k) = mvarK_In(k - 1)
                    mvarK_Out(k) = mvarK_Out(k - 1)
                    mvarElevationDelta(k) = mvarElevationDelta(k - 1)
                Next k
            End If
            ' The saved values are written last, after the shift has freed the target slot.
            mvarK_In(ToIndex) = KInValue
            mvarK_Out(ToIndex) = KOutValue
            mvarElevationDelta(ToIndex) = MovingElevationDelta
        ElseIf ToIndex > 0 Then
            mvarK_In(ToIndex) = 0.0#
            mvarK_Out(ToIndex) = 0.0#
            mvarElevationDelta(ToIndex) = 0.0#
        End If
    End Sub
    '
    ' *********************************************************************************************
    '   Sub         ParseJctTypeData
    ' Description: This method parses original input data or scenario data from flash files into
    ' this object.
    '
    ' *********************************************************************************************
    '
    Public Sub ParseJctTypeData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer, ByRef CustomJctDataOnly As Boolean, ByRef DataStringVersion As Integer, ByRef ErrFlag As Integer, Optional ByRef OrigFileAppNum As appNumbers = appNumbers.appNumberCurrent, Optional ByRef ConvertFromVer As Single = 0.0#)
        ' Reads fields from DataString starting at IPos, in the same order BuildJctTypeData writes
        ' them, and leaves IPos after the last field read. ErrFlag is passed to every read helper.
        ' CustomJctDataOnly skips the per-pipe, sizing, cost and transient fields, which matches
        ' BuildJctTypeData's custom layout. DataStringVersion 0 adds a component-type field, and
        ' versions 3 and up add the periodic fields.
        If EXE_Mode Then On Error Resume Next
        Dim i As Integer
        Dim ConversionFlag As Integer
        Dim TempSinglePressure As Single
        Dim ConversionString As String
        If Not CustomJctDataOnly Then
            ' Loop thru all NumDerivedPipes assigning known-pressure type parameters.
            For i = 1 To NumJctTypePipes
                GetSingleData(DataString, IPos, SepType, mvarK_In(i), ErrFlag)
                GetSingleData(DataString, IPos, SepType, mvarK_Out(i), ErrFlag)
                'Special code for elev. delta while opening arrow data files or EStore files.
                If OrigFileAppNum = appNumbers.appNumberArrow And ConvertFromVer = 2.0# Then GoTo DoNotReadElevDelta
                GetSingleData(DataString, IPos, SepType, mvarElevationDelta(i), ErrFlag)
DoNotReadElevDelta:
            Next i
        End If
        GetIntegerData(DataString, IPos, SepType, Stagnation, ErrFlag)
        If Stagnation < 0 Then Stagnation = 1 ' Handles flag in input data files for "-1". ("1" put int because stagnation was the only type in old versions.)
        GetSingleData(DataString, IPos, SepType, Pressure, ErrFlag)
        GetStringData(DataString, IPos, SepType, PressureUnits, ErrFlag, True)
        GetSingleData(DataString, IPos, SepType, Temperature, ErrFlag)
        GetStringData(DataString, IPos, SepType, TemperatureUnits, ErrFlag, True)
        GetIntegerData(DataString, IPos, SepType, BalanceEnergy, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, BalanceConcentration, ErrFlag)
        ' The area is read into a local variable and then assigned through the property, so that
        ' RestrictedAreaSqFt is recomputed; the units are likewise assigned through their
        ' property.
        GetSingleData(DataString, IPos, SepType, TempSinglePressure, ErrFlag)
        RestrictedArea = TempSinglePressure
        GetStringData(DataString, IPos, SepType, ConversionString, ErrFlag, True)
        RestrictedAreaUnits = ConversionString
        GetStringData(DataString, IPos, SepType, ConversionString, ErrFlag, True)
        FluidName = AddFluidComma(ConversionString, True)
        GetIntegerData(DataString, IPos, SepType, BaseAreaType_Renamed, ErrFlag)
        GetSingleData(DataString, IPos, SepType, BaseAreaValue, ErrFlag)
        GetStringData(DataString, IPos, SepType, BaseAreaUnits, ErrFlag, True)
        GetStringData(DataString, IPos, SepType, ElevationDeltaUnits, ErrFlag, True)
        If Not CustomJctDataOnly Then
            GetIntegerData(DataString, IPos, SepType, mvarOptimizeFlag, ErrFlag)
            GetStringData(DataString, IPos, SepType, ConversionString, ErrFlag, True)
            JctCostDBDesc = AddFluidComma(ConversionString, True)
        End If
        ' New, 12/01 as of Arrow 4.0
        If DataStringVersion = 0 Then 'Read Kbase item
            If Not CustomJctDataOnly Then
                GetIntegerData(DataString, IPos, SepType, ConversionFlag, ErrFlag)
                ' When the component-type field is missing or fails to read, the parent junction
                ' gets ConstNone instead of a partial value.
                If ErrFlag = 0 Then
                    JctObj(ParentJctIndex).KbaseComponentType = ConversionFlag
                Else
                    JctObj(ParentJctIndex).KbaseComponentType = ConstNone
                End If
                ConversionFlag = ConstOff
            End If
        End If
        'End new code.
        'Transient Data
        If Not CustomJctDataOnly Then
            GetIntegerData(DataString, IPos, SepType, PctDependentValues, ErrFlag)
            ' The special condition and initiation mode are read into ConversionFlag, which is
            ' first loaded with the current value, and then assigned through their property or
            ' field; the special condition assignment therefore also reaches the parent junction.
            ConversionFlag = TransientSpecialCondition
            GetIntegerData(DataString, IPos, SepType, ConversionFlag, ErrFlag)
            TransientSpecialCondition = ConversionFlag
            GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(0), ErrFlag)
            GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(1), ErrFlag)
            ConversionFlag = AbsoluteTime
            GetIntegerData(DataString, IPos, SepType, ConversionFlag, ErrFlag)
            AbsoluteTime = ConversionFlag
            For i = 0 To 1
                GetIntegerData(DataString, IPos, SepType, mvarEventParameter(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventOperator(i), ErrFlag)
                GetSingleData(DataString, IPos, SepType, mvarEventValue(i), ErrFlag)
                GetStringData(DataString, IPos, SepType, mvarEventValueUnits(i), ErrFlag, True)
                GetIntegerData(DataString, IPos, SepType, mvarEventFirstLocation(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventFirstObject(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventSecondLocation(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventSecondObject(i), ErrFlag)
            Next i
            ' Each data set is cleared before it is parsed so that points from earlier data do not
            ' mix with the data being read.
            ClearAllTransientData(0)
            mvarTransientData(0).ParseDataSetData(DataString, IPos, True)
            ClearAllTransientData(1)
            mvarTransientData(1).ParseDataSetData(DataString, IPos, True)
            ' For absolute data, any data set that has points is given PressureUnits as its Y
            ' units, so that the later unit checks in SteadyTransientConsistent and
            ' CopyJctTypeDataFromGrid compare like with like.
            If PctDependentValues = 0 Then
                If mvarTransientData(0).NumDataPoints > 0 Then mvarTransientData(0).YUnits(1) = PressureUnits
                If mvarTransientData(1).NumDataPoints > 0 Then mvarTransientData(1).YUnits(1) = PressureUnits
            End If
        End If
        'Periodic Transient Data
        If DataStringVersion >= 3 Then
            GetIntegerData(DataString, IPos, SepType, Periodic, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, ChoppedSine, ErrFlag)
            GetSingleData(DataString, IPos, SepType, Frequency, ErrFlag)
            GetSingleData(DataString, IPos, SepType, Amplitude, ErrFlag)
            GetStringData(DataString, IPos, SepType, AmplitudeUnits, ErrFlag, True)
        End If
    End Sub
    '
    ' *********************************************************************************************
    '   Sub         ClearAllTransientData
    ' Description:  This procedure clears all of the data out of the data array
    '
    ' *********************************************************************************************
    '
    Public Sub ClearAllTransientData(ByRef Index As Integer, Optional ByRef TerminateObject As Boolean = False)
        ' With TerminateObject True, the data set reference is dropped; every later use of that
        ' index then needs a new CRawDataSet first.
        If TerminateObject = True Then
            mvarTransientData(Index) = Nothing
        Else
            ' Otherwise the points are cleared and the set is reset to one Y group, with X units
            ' from the preferred units at slot 24 of ParameterData and Y units "None", which is
            ' the same state InitializeJctType creates.
            With mvarTransientData(Index)
                .ClearAllXYData()
                .ResetNumYGroups(1)
                .XUnits = ParameterData.PreferredUnits(24)
                .YUnits(1) = "None"
            End With
        End If
    End Sub
    '
    ' *********************************************************************************************
    '   Sub         AddTransientData
    ' Description:  method to add transient data.
    '
    ' *********************************************************************************************
    '
    Public Sub AddTransientData(ByRef Index As Integer, ByRef Time As Single, ByRef Trans As Single)
        ' Adds one time and value point to Y group 1 of the chosen data set through AddXYData; the
        ' index it returns is not used.
        If EXE_Mode Then On Error Resume Next
        Dim k As Integer
        With mvarTransientData(Index)
            k = .AddXYData(Time, Trans, 1, -2, False)
        End With
    End Sub
    '
    ' *********************************************************************************************
    '   Sub         InitializeJctType
    ' Description:  This method initializes the variables associated with this class.  It is
    '       called from the CJctTypeOptLevel object in the the InitializeJunctionTypes sub which
    '       is called when the junction type is initiated within the JctTypeID function.
    '
    ' *********************************************************************************************
    '
    Public Sub InitializeJctType(ByRef JctName As String, ByRef MaxNumPipes As Integer, ByRef SpcCond As Integer)
        ' Sets every value of a new junction of this type to its default and reports the type's
        ' name, maximum pipe count and special condition code back through the ByRef arguments. It
        ' must run before any method that uses the per-pipe arrays or the transient data sets.
        If EXE_Mode Then On Error Resume Next
        ' Called from CJctOptLevel to initialize the details of the optimization and the junction type.
        Dim i As Integer
        ' The three arguments are outputs: the caller receives the type name, mvarMaxNumPipes, and
        ' ConstNone as the special condition code.
        JctName = JctTypeName
        MaxNumPipes = mvarMaxNumPipes
        SpcCond = ConstNone  'Allow
        mvarMaxNumPipes = MaxNumPipes
        ' Initialize mvar's
        ReDim mvarK_In(mvarMaxNumPipes)
        ReDim mvarK_Out(mvarMaxNumPipes)
        ReDim mvarElevationDelta(mvarMaxNumPipes)
        ReDim mvarPipeElevDeltaFt(mvarMaxNumPipes)
        Stagnation = ConstStagnation
        Pressure = 0.0#
        PressureUnits = "None"
        TemperatureUnits = "None"
        BalanceEnergy = ConstOff
        BalanceConcentration = ConstOff
        ' Area and units are assigned through their properties; because the units are "None",
        ' RestrictedAreaSqFt is not recomputed here.
        RestrictedArea = 0.0#
        RestrictedAreaUnits = "None"
        FluidName = "None"
        BaseAreaType_Renamed = 0
        BaseAreaValue = 0.0#
        BaseAreaUnits = "None"
        ElevationDeltaUnits = "None"
        For i = 0 To 1
            ' Each junction gets its own pair of data sets, starting with one Y group and Y units
            ' "None".
            mvarTransientData(i) = New CRawDataSet
            With mvarTransientData(i)
                .ResetNumYGroups(1)
                .XUnits = ParameterData.PreferredUnits(24)
                .YUnits(1) = "None"
            End With
            ' -1 marks each event and its locations as undefined; the grid, pop-up and clipboard
            ' all test event parameter codes for negative values.
            mvarEventParameter(i) = -1
            mvarEventOperator(i) = -1
            mvarEventValueUnits(i) = "None"
            mvarEventFirstLocation(i) = -1
            mvarEventFirstObject(i) = -1
            mvarEventSecondLocation(i) = -1
            mvarEventSecondObject(i) = -1
        Next i
        PctDependentValues = ConstOff
        ' Assigned through the property, so a junction that already has a parent index also has
        ' its special condition reset to 0.
        TransientSpecialCondition = 0
        mvarRepeatTransient(0) = ConstOff
        mvarRepeatTransient(1) = ConstOff
        AbsoluteTime = ConstOff
        mvarOptimizeFlag = 0
        JctCostDBDesc = "NA"
        Periodic = ConstOff
        ChoppedSine = ConstOff
        Frequency = -1.0#
        AmplitudeUnits = "None"
        ' Define constants that don't switch between models
        JctHasPipeValues = True
        JctHasRestrictedArea = True
        JctHasConstraints = False
        JctHasEvents = True
        JctHasCostData = True
        JctSupportsSpecialCondition = False
        JctSupportsTransientData = True
        JctSupportsTransientDataInOutfile = False
        JctSupportsReferencePressure = False
        JctDirectionalType = False
        NumTransientOutput = 0
        NumTransientDataTypes = 0
    End Sub
    '
    ' *********************************************************************************************
    '   Function    BuildJctTypeData
    ' Description:
    '   Called from modSave Function buildJctTypeData to create a string of the relevant known
    ' pressure inputs
    ' *********************************************************************************************
    '
    Public Function BuildJctTypeData(Optional ByRef CustomJctDataOnly As Boolean = False) As String
        ' Builds this junction's record as a comma-separated string in which every field,
        ' including the first, is preceded by a comma. ParseJctTypeData reads the same order, and
        ' BuildJctTypeScenarioData counts these fields by position. CustomJctDataOnly leaves out
        ' the per-pipe values, the sizing and cost fields and the transient fields.
        If EXE_Mode Then On Error Resume Next
        Dim Temp As String
        Dim i, j As Integer
        ' Loop thru all NumDerivedPipes assigning stored values
        Temp = ""
        If Not CustomJctDataOnly Then
            ' Writes K In, K Out and the elevation delta for each attached pipe in turn, three
            ' values per pipe.
            For j = 1 To NumJctTypePipes
                Temp = Temp & "," & CDecimalWrite(ToSTR(mvarK_In(j)))
                Temp = Temp & "," & CDecimalWrite(ToSTR(mvarK_Out(j)))
                Temp = Temp & "," & CDecimalWrite(ToSTR(mvarElevationDelta(j)))
            Next j
        End If
        Temp = Temp & "," & CDecimalWrite(ToSTR(Stagnation))
        Temp = Temp & "," & CDecimalWrite(ToSTR(Pressure))
        Temp = Temp & "," & Trim(PressureUnits)
        Temp = Temp & "," & CDecimalWrite(ToSTR(Temperature))
        Temp = Temp & "," & Trim(TemperatureUnits)
        Temp = Temp & "," & CDecimalWrite(ToSTR(BalanceEnergy))
        Temp = Temp & "," & CDecimalWrite(ToSTR(BalanceConcentration))
        Temp = Temp & "," & CDecimalWrite(ToSTR(RestrictedArea))
        Temp = Temp & "," & Trim(RestrictedAreaUnits)
        ' The fluid name and cost description go through RemoveFluidComma, which ParseJctTypeData
        ' undoes with AddFluidComma.
        Temp = Temp & "," & RemoveFluidComma(FluidName, "", True)
        Temp = Temp & "," & CDecimalWrite(ToSTR(BaseAreaType_Renamed))
        Temp = Temp & "," & CDecimalWrite(ToSTR(BaseAreaValue))
        Temp = Temp & "," & Trim(BaseAreaUnits)
        Temp = Temp & "," & Trim(ElevationDeltaUnits)
        If Not CustomJctDataOnly Then
            Temp = Temp & "," & CDecimalWrite(ToSTR(mvarOptimizeFlag))
            Temp = Temp & "," & RemoveFluidComma(JctCostDBDesc, "", True)
        End If
        'Transient data
        If Not CustomJctDataOnly Then
            Temp = Temp & "," & CDecimalWrite(ToSTR(PctDependentValues))
            Temp = Temp & "," & CDecimalWrite(ToSTR(TransientSpecialCondition))
            ' The repeat flags are written as the stored integers, so a value set through the
            ' Boolean property is saved as -1.
            Temp = Temp & "," & CDecimalWrite(ToSTR(mvarRepeatTransient(0)))
            Temp = Temp & "," & CDecimalWrite(ToSTR(mvarRepeatTransient(1)))
            Temp = Temp & "," & CDecimalWrite(ToSTR(AbsoluteTime))
            For i = 0 To 1
                Temp = Temp & "," & CDecimalWrite(ToSTR(mvarEventParameter(i)))
                Temp = Temp & "," & CDecimalWrite(ToSTR(mvarEventOperator(i)))
                Temp = Temp & "," & CDecimalWrite(ToSTR(mvarEventValue(i)))
                Temp = Temp & "," & Trim(mvarEventValueUnits(i))
                Temp = Temp & "," & CDecimalWrite(ToSTR(mvarEventFirstLocation(i)))
                Temp = Temp & "," & CDecimalWrite(ToSTR(mvarEventFirstObject(i)))
                Temp = Temp & "," & CDecimalWrite(ToSTR(mvarEventSecondLocation(i)))
                Temp = Temp & "," & CDecimalWrite(ToSTR(mvarEventSecondObject(i)))
            Next i
            ' Each data set writes its own block through BuildDataSetData, which ParseDataSetData
            ' reads back on load.
            Temp = Temp & "," & mvarTransientData(0).BuildDataSetData(True)
            Temp = Temp & "," & mvarTransientData(1).BuildDataSetData(True)
        End If
        'Periodic transient data
        Temp = Temp & "," & CDecimalWrite(ToSTR(Periodic))
        Temp = Temp & "," & CDecimalWrite(ToSTR(ChoppedSine))
        Temp = Temp & "," & CDecimalWrite(ToSTR(Frequency))
        Temp = Temp & "," & CDecimalWrite(ToSTR(Amplitude))
        Temp = Temp & "," & Trim(AmplitudeUnits)
        BuildJctTypeData = Temp
    End Function
    '
    '*********************************************************************************************
    '   Function    FillJctTypePopUp
    ' Description:   This sub fills the JctPopupText() array and the NumJctTypePopUpLines
    '       variable in the associated object which has been dimensioned to be the
    '       length of the longest possible known pressure junction popup text, 20,
    '       and is expanded if this length is ever exceeded.  When the junction type
    '       is built, it sets the NumJctTypePopUpLines variable equal to the index
    '       of this pointer =  the number of labels in the popup.
    '*********************************************************************************************
    '
    Public Function FillJctTypePopUp(ByVal TypeFlag As Integer, ByRef Parent As CJctCommon) As Object
        ' Builds the pop-up text lines in an array whose slot 0 is unused and returns it as an
        ' Object. NumJctTypePopUpLines is set to the number of lines filled. TypeFlag 2 also lists
        ' undefined items and fixed labels, while any other value lists only what is defined. For
        ' example, with TypeFlag 1, pressure units set, no heat transfer, no events, no varying
        ' transient data and special condition 0, the result is one line.
        If EXE_Mode Then On Error Resume Next
        Dim NumPopupLines As Integer
        Dim JctTypePopUpText() As String
        Dim RowLine As Integer
        Dim DefaultString As String
        DefaultString = "Unspecified"
        ' Twenty lines are allocated, with indexes 1 to 20 available for text.
        NumPopupLines = 20
        ReDim JctTypePopUpText(NumPopupLines)
        RowLine = 0
        If UnitsExist(PressureUnits) Then ' Only fill data if all items are valid
            RowLine = RowLine + 1
            JctTypePopUpText(RowLine) = "Pressure= " & ToSTR(Pressure) & " " & PressureUnits
            If Stagnation = ConstStagnation Then
                JctTypePopUpText(RowLine) = JctTypePopUpText(RowLine) & " (stagnation)"
            Else
                JctTypePopUpText(RowLine) = JctTypePopUpText(RowLine) & " (static)"
            End If
        ElseIf TypeFlag = 2 Then
            RowLine = RowLine + 1
            JctTypePopUpText(RowLine) = "Pressure= " & DefaultString
        End If
        If UnitsExist(TemperatureUnits) Then
            RowLine = RowLine + 1
            JctTypePopUpText(RowLine) = "Temperature= " & ToSTR(Temperature) & " " & TemperatureUnits
        ElseIf TypeFlag = 2 And IsHeatTransferModeled() Then
            RowLine = RowLine + 1
            JctTypePopUpText(RowLine) = "Temperature= " & DefaultString
        End If
        ' The energy balance line appears when heat transfer is modeled or when TypeFlag is 2.
        If IsHeatTransferModeled() Or TypeFlag = 2 Then
            RowLine = RowLine + 1
            If BalanceEnergy = ConstOn Then
                JctTypePopUpText(RowLine) = "Energy Balance= ON"
            Else
                JctTypePopUpText(RowLine) = "Energy Balance= OFF"
            End If
        End If
        If TypeFlag = 2 Then RowLine = RowLine + 1 : JctTypePopUpText(RowLine) = "K Factor Data"
        If TypeFlag = 2 Then RowLine = RowLine + 1 : JctTypePopUpText(RowLine) = "Pipe Elevation Deltas"
        If UnitsExist(RestrictedAreaUnits) Then
        ElseIf TypeFlag = 2 Then
        End If
        ' Event lines appear for TypeFlag 2, or for event-initiated transients with at least one
        ' defined event. RowLine advances only when the line will be filled, so an undefined event
        ' adds no line unless TypeFlag is 2.
        If TypeFlag = 2 Or (AbsoluteTime >= 1 And (mvarEventParameter(0) >= 0 Or mvarEventParameter(1) >= 0)) Then
            If TypeFlag = 2 Or mvarEventParameter(0) >= 0 Then RowLine = RowLine + 1
            If mvarEventParameter(0) < 0 Then
                If TypeFlag = 2 Then JctTypePopUpText(RowLine) = "First Event Undefined"
            Else
                JctTypePopUpText(RowLine) = "First Event Defined " & AddParen(GetEventText(EventParameter(0), False), False)
            End If
            ' The second event line is considered only in the dual-event modes 2 and 3, or when
            ' TypeFlag is 2.
            If AbsoluteTime >= 2 Or TypeFlag = 2 Then
                If TypeFlag = 2 Or mvarEventParameter(1) >= 0 Then RowLine = RowLine + 1
                If mvarEventParameter(1) < 0 Then
                    If TypeFlag = 2 Then JctTypePopUpText(RowLine) = "Second Event Undefined"
                Else
                    JctTypePopUpText(RowLine) = "Second Event Defined " & AddParen(GetEventText(EventParameter(1), False), False)
                End If
            End If
        End If
        ' The transient block needs varying data in at least one data set, or TypeFlag 2. It lists
        ' the initiation mode and the data sets, then the repeat line for TypeFlag 2, then the
        ' special condition.
        If (mvarTransientData(0).YDataVaries(1) Or mvarTransientData(1).YDataVaries(1)) Or TypeFlag = 2 Then
            RowLine = RowLine + 1
            Select Case AbsoluteTime ' Add line based on start time/event transient data type
                Case 0
                    JctTypePopUpText(RowLine) = "Transient Initiation: Start Time"
                Case 1
                    JctTypePopUpText(RowLine) = "Transient Initiation: Single Event"
                Case 2
                    JctTypePopUpText(RowLine) = "Transient Initiation: Cyclic Dual Events"
                Case 3
                    JctTypePopUpText(RowLine) = "Transient Initiation: Sequential Dual Events"
            End Select
            RowLine = RowLine + 1
            JctTypePopUpText(RowLine) = "First Transient Data"
            If mvarTransientData(0).YDataVaries(1) Then
            Else
                JctTypePopUpText(RowLine) = JctTypePopUpText(RowLine) & " = None"
            End If
            ' The second data set line appears only in the dual-event modes or for TypeFlag 2, and
            ' gains " = None" when that data set does not vary.
            If AbsoluteTime >= 2 Or TypeFlag = 2 Then
                RowLine = RowLine + 1
                JctTypePopUpText(RowLine) = "Second Transient Data"
                If mvarTransientData(1).YDataVaries(1) Then
                    GoTo TranListDone
                Else
                    JctTypePopUpText(RowLine) = JctTypePopUpText(RowLine) & " = None"
                End If
            End If
TranListDone:
            If TypeFlag = 2 Then
                RowLine = RowLine + 1
                JctTypePopUpText(RowLine) = "Repeat Transient= "
                If mvarRepeatTransient(0) Or mvarRepeatTransient(1) Then
                    JctTypePopUpText(RowLine) = JctTypePopUpText(RowLine) & "Yes"
                Else
                    JctTypePopUpText(RowLine) = JctTypePopUpText(RowLine) & "No"
                End If
            End If
            ' Special conditions 1 and 2 always get a line here, while 0 gets one only for
            ' TypeFlag 2.
            Select Case TransientSpecialCondition
                Case 0 ' This is the  default condition
                    If TypeFlag = 2 Then
                        RowLine = RowLine + 1
                        JctTypePopUpText(RowLine) = "Transient Special Condition: None"
                    End If
                Case 1
                    RowLine = RowLine + 1
                    JctTypePopUpText(RowLine) = "Transient Special Condition: Ignore Data"
                Case 2
                    RowLine = RowLine + 1
                    JctTypePopUpText(RowLine) = "Transient Special Condition: No Reflections"
            End Select
        Else 'If mvar.. is 1, do not need to fill JctPopUpText since the default value when defined is ignore data.
            ' Without varying transient data, only the no-reflections condition is shown.
            Select Case TransientSpecialCondition
                Case 2
                    RowLine = RowLine + 1
                    JctTypePopUpText(RowLine) = "Transient Special Condition: No Reflections"
            End Select
        End If
        NumJctTypePopUpLines = RowLine
        FillJctTypePopUp = JctTypePopUpText
    End Function
    '
    '
    '*********************************************************************************************
    '   Sub       CopyOptimizationData
    '*********************************************************************************************
    '
    Public Sub CopyOptimizationData(ByRef OtherPressureKnown As CJctPressureKnown)
        '
        If EXE_Mode Then On Error Resume Next
        With OtherPressureKnown
            ' Copies only the sizing flag, straight into the field without going through the
            ' OptimizeFlag property.
            mvarOptimizeFlag = .OptimizeFlag
        End With
    End Sub
    '
    ' *********************************************************************************************
    '   Sub         CopyJctTypeFrom
    ' Description:  for this object type, which is used for known pressure nodes, copies the
    ' properties of the known pressure from the selected component to this object for
    ' the default properties.
    '
    ' *********************************************************************************************
    '
    Public Sub CopyJctTypeFrom(ByRef OtherJct As CJctCommon)
        ' Copies every assigned-pressure setting, the per-pipe values and both transient data sets
        ' from another junction, but only when that junction is also an assigned-pressure
        ' junction; otherwise nothing changes.
        Dim i As Integer
        If EXE_Mode Then On Error Resume Next
        If OtherJct.JctType = JunctionTypeEnum.PRESSURE_KNOWN Then 'Make sure both are the same type before transferring
            With OtherJct.JPresKnown 'This object
                Stagnation = .Stagnation
                Pressure = .Pressure
                PressureUnits = .PressureUnits
                Temperature = .Temperature
                TemperatureUnits = .TemperatureUnits
                BalanceEnergy = .BalanceEnergy
                BalanceConcentration = .BalanceConcentration
                ' Area and units go through their properties so that RestrictedAreaSqFt is
                ' recomputed, and the special condition goes through its property so the parent
                ' junction is updated as well.
                RestrictedArea = .RestrictedArea
                RestrictedAreaUnits = .RestrictedAreaUnits
                FluidName = .FluidName
                BaseAreaType_Renamed = .BaseAreaType_Renamed
                BaseAreaValue = .BaseAreaValue
                BaseAreaUnits = .BaseAreaUnits
                ' Copies one set of values per pipe of the source junction, so this junction's
                ' arrays must be sized for at least that many pipes.
                For i = 1 To OtherJct.NumberOfPipes
                    mvarK_In(i) = .K_In(i)
                    mvarK_Out(i) = .K_Out(i)
                    mvarElevationDelta(i) = .ElevationDelta(i)
                Next i
                ElevationDeltaUnits = .ElevationDeltaUnits
                Call CopyOptimizationData(OtherJct.JPresKnown)
                PctDependentValues = .PctDependentValues
                TransientSpecialCondition = .TransientSpecialCondition
                RepeatTransient(0) = .RepeatTransient(0)
                RepeatTransient(1) = .RepeatTransient(1)
                AbsoluteTime = .AbsoluteTime
                For i = 0 To 1
                    mvarEventParameter(i) = .EventParameter(i)
                    mvarEventOperator(i) = .EventOperator(i)
                    mvarEventValue(i) = .EventValue(i)
                    mvarEventValueUnits(i) = .EventValueUnits(i)
                    mvarEventFirstLocation(i) = .EventFirstLocation(i)
                    mvarEventFirstObject(i) = .EventFirstObject(i)
                    mvarEventSecondLocation(i) = .EventSecondLocation(i)
                    mvarEventSecondObject(i) = .EventSecondObject(i)
                    ' Each data set is cleared before CopyMeFrom so that the copy does not keep
                    ' points from the old data.
                    Call ClearAllTransientData(i)
                    mvarTransientData(i).CopyMeFrom(.TransientData(i))
                Next i
                Periodic = .Periodic
                ChoppedSine = .ChoppedSine
                Frequency = .Frequency
                Amplitude = .Amplitude
                AmplitudeUnits = .AmplitudeUnits
            End With
        End If
    End Sub
    '
    ' *********************************************************************************************
    '   Property    JctConnectionsOK
    ' Description:  Returns True or False based on if pipes are valid for this junction type
    '
    ' *********************************************************************************************
    '
    Public Function JctConnectionsOK(ByRef Parent As CJctCommon) As Boolean
        ' Valid connections mean 1 to mvarMaxNumPipes pipes, and only one pipe when the pressure
        ' is static. For example, three pipes with Stagnation set to ConstStatic fail. The method
        ' also resets NumJctTypePipes to the parent's pipe count and appends a "Pipe Connections"
        ' entry to the property definition list.
        JctConnectionsOK = True
        If Parent.NumberOfPipes < 1 Or Parent.NumberOfPipes > mvarMaxNumPipes Then JctConnectionsOK = False
        If Stagnation = ConstStatic And Parent.NumberOfPipes > 1 Then JctConnectionsOK = False
        ' Other per-pipe code relies on this update, because the property bounds and the save and
        ' parse loops all use NumJctTypePipes.
        If NumJctTypePipes <> Parent.NumberOfPipes Then NumJctTypePipes = Parent.NumberOfPipes
        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Pipe Connections"
        If JctConnectionsOK = True Then
            mvarPropDefStatus(mvarNumPropDefs) = ConstDefined
        Else
            mvarPropDefStatus(mvarNumPropDefs) = ConstUndefined
        End If
    End Function
    '
    ' *********************************************************************************************
    '   Property    JctPropertiesOK
    ' Description:  Returns True or False
    '
    ' *********************************************************************************************
    '
    Public Function JctPropertiesOK(ByRef Parent As CJctCommon, ByRef AllowExtendedResults As Boolean) As Boolean
        ' Returns False when the pressure is undefined, when heat transfer is modeled and the
        ' temperature is undefined, or when an event that needs a value has no value units. Each
        ' check appends a named entry with its status to the property definition list.
        Dim SingleEventOrFirstEventTimeBased As Boolean


        JctPropertiesOK = True

        'Check for known pressure
        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Pressure"
        ' The pressure is tested against the literal "None", which InitializeJctType assigns to
        ' PressureUnits.
        If PressureUnits = "None" Then
            JctPropertiesOK = False
            mvarPropDefStatus(mvarNumPropDefs) = ConstUndefined
        Else
            mvarPropDefStatus(mvarNumPropDefs) = ConstDefined
        End If
        'Check for known temperature if needed
        If IsHeatTransferModeled() Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Temperature"
            If UnitsExist(TemperatureUnits) = False Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = ConstUndefined
            Else
                mvarPropDefStatus(mvarNumPropDefs) = ConstDefined
            End If
        End If
        ' Check for events with "value" items with missing units
        SingleEventOrFirstEventTimeBased = (AbsoluteTime >= 1) And EventParameterType(EventParameter(0)) <= 2
        If SingleEventOrFirstEventTimeBased Then ' Time vs. event value types
            If AbsoluteTime = 1 Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Event Value"
            Else
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "First Event Value"
            End If
            If Not UnitsExist(EventValueUnits(0)) Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = ConstUndefined
            Else
                mvarPropDefStatus(mvarNumPropDefs) = ConstDefined
            End If
        End If
        ' The second event value is checked only in the dual-event modes, under the same parameter
        ' type test.
        SingleEventOrFirstEventTimeBased = (AbsoluteTime >= 2) And EventParameterType(EventParameter(1)) <= 2
        If SingleEventOrFirstEventTimeBased Then  'Time vs. event value types
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Second Event Value"
            If Not UnitsExist(EventValueUnits(1)) Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = ConstUndefined
            Else
                mvarPropDefStatus(mvarNumPropDefs) = ConstDefined
            End If
        End If
    End Function
    '
    '**********************************************************************************************
    '
    ' Function          BuildJctTypeScenarioData
    '
    '**********************************************************************************************
    '
    Public Function BuildJctTypeScenarioData(ByRef ActionType As Integer, ByRef IPos As Integer, ByRef ScenarioString As String, ByRef NumScenarioPipes As Integer, ByRef ParentPos As Integer, ByRef ParentString As String, ByRef NumParentPipes As Integer, ByRef SepType As Integer, ByRef JctTypeDataSource As datasourceEnum, Optional ByRef ScenarioName As String = "", Optional ByRef ScenarioAppNum As Integer = -1, Optional ByRef ScenarioDataVer As Integer = 0, Optional ByRef ParentAppNum As Integer = 0, Optional ByRef ParentDataVer As Integer = 0) As String
        ' Compares a scenario record with its parent record field by field, through
        ' CompareVariableDataString, CompareDataString and the raw-data helper, and returns the
        ' combined record they build in TString. The fields follow BuildJctTypeData's order: the
        ' per-pipe block, 14 junction fields (2 to 15), sizing and cost (16 to 17), 21 transient
        ' setting fields (18 to 38), two data sets (39 and 40) and 5 periodic fields (41 to 45).
        ' ActionType 3 handles only fields 2 to 15 and 41 to 45, which is the custom-only layout.
        ' ActionType 4 also records where each value came from.
        Dim TString As String
        If EXE_Mode Then On Error Resume Next
        Dim DataPtr As Integer
        Dim ScenarioErrFlag As Integer
        Dim ParentErrFlag As Integer
        Dim j As Integer
        ' This local hides the public NumJctTypePipes field, so the pipe count chosen here does
        ' not change the junction's own count.
        Dim NumJctTypePipes As Integer
        Dim ScenarioVariable As String
        Dim ParentVariable As String
        Dim CompareDataSource As datasourceEnum
        TString = ""
        ' Without a scenario app number, both records are taken to be in this type's current data
        ' version.
        If ScenarioAppNum < 0 Then 'parent data always assumed to be current data version.
            ScenarioDataVer = JctTypeVerNum
            ParentDataVer = JctTypeVerNum
        End If
        If ActionType <> 3 Then
            DataPtr = 401
            ' A negative scenario pipe count whose absolute value equals the parent's count means
            ' the parent's count is used.
            If NumScenarioPipes < 0 And Math.Abs(NumScenarioPipes) = NumParentPipes Then
                NumJctTypePipes = NumParentPipes
            Else
                NumJctTypePipes = NumScenarioPipes
            End If
            ' A scenario from app number 6 with data version 0 passes 2 instead of 3 as the fourth
            ' argument to CompareVariableDataString; BuildJctTypeData writes three values per
            ' pipe.
            If ScenarioAppNum = 6 And ScenarioDataVer = 0 Then
                CompareVariableDataString(ActionType, 1, DataPtr, 2, TString, NumJctTypePipes, IPos, ScenarioString, NumParentPipes, ParentPos, ParentString, SepType, JctTypeDataSource, ScenarioName, 0, False, -999)
            Else
                CompareVariableDataString(ActionType, 1, DataPtr, 3, TString, NumJctTypePipes, IPos, ScenarioString, NumParentPipes, ParentPos, ParentString, SepType, JctTypeDataSource, ScenarioName, 0, False, -999)
            End If
        End If
        ' Stagnation through ElevationDeltaUnits, 14 fields in BuildJctTypeData's order, read from
        ' both strings in step so that IPos and ParentPos stay aligned.
        For j = 2 To 15
            GetStringData(ScenarioString, IPos, SepType, ScenarioVariable, ScenarioErrFlag, True)
            GetStringData(ParentString, ParentPos, SepType, ParentVariable, ParentErrFlag, True)
            CompareDataString(ActionType, TString, ScenarioVariable, ParentVariable, CompareDataSource, JctTypeDataSource, ScenarioErrFlag, ParentErrFlag, 0)
            If ActionType = 4 Then
                If CompareDataSource = datasourceEnum.datasourceScenario Then
                    SetDataOrigin(j, ScenarioName)
                End If
            End If
        Next j
        If ActionType <> 3 Then
            For j = 16 To 17
                GetStringData(ScenarioString, IPos, SepType, ScenarioVariable, ScenarioErrFlag, True)
                GetStringData(ParentString, ParentPos, SepType, ParentVariable, ParentErrFlag, True)
                CompareDataString(ActionType, TString, ScenarioVariable, ParentVariable, CompareDataSource, JctTypeDataSource, ScenarioErrFlag, ParentErrFlag, 0)
                If ActionType = 4 Then
                    If CompareDataSource = datasourceEnum.datasourceScenario Then
                        SetDataOrigin(j, ScenarioName)
                    End If
                End If
            Next j
        End If
        If ActionType <> 3 Then
            ' 21 fields: the percent flag, special condition, two repeat flags, initiation mode,
            ' and eight fields for each of the two events.
            For j = 18 To 38
                GetStringData(ScenarioString, IPos, SepType, ScenarioVariable, ScenarioErrFlag, True)
                GetStringData(ParentString, ParentPos, SepType, ParentVariable, ParentErrFlag, True)
                CompareDataString(ActionType, TString, ScenarioVariable, ParentVariable, CompareDataSource, JctTypeDataSource, ScenarioErrFlag, ParentErrFlag, 0)
                If ActionType = 4 Then
                    If CompareDataSource = datasourceEnum.datasourceScenario Then
                        SetDataOrigin(j, ScenarioName)
                    End If
                End If
            Next j
        End If
        If ActionType <> 3 Then
            DataPtr = 39
            ' The two transient data sets are compared as whole blocks through
            ' ScenarioMgr.BuildRawDataScenarioData, which also advances both read positions past
            ' each block.
            ScenarioVariable = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, CompareDataSource, JctTypeDataSource, ScenarioName)
            TString = TString & ScenarioVariable
            If ActionType = 4 Then
                If CompareDataSource = datasourceEnum.datasourceScenario Then
                    SetDataOrigin(DataPtr, ScenarioName)
                End If
            End If
        End If
        If ActionType <> 3 Then
            DataPtr = 40
            ScenarioVariable = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, CompareDataSource, JctTypeDataSource, ScenarioName)
            TString = TString & ScenarioVariable
            If ActionType = 4 Then
                If CompareDataSource = datasourceEnum.datasourceScenario Then
                    SetDataOrigin(DataPtr, ScenarioName)
                End If
            End If
        End If
        ' The five periodic fields, which close the record.
        For j = 41 To 45
            GetStringData(ScenarioString, IPos, SepType, ScenarioVariable, ScenarioErrFlag, True)
            GetStringData(ParentString, ParentPos, SepType, ParentVariable, ParentErrFlag, True)
            CompareDataString(ActionType, TString, ScenarioVariable, ParentVariable, CompareDataSource, JctTypeDataSource, ScenarioErrFlag, ParentErrFlag, 0)
            If ActionType = 4 Then
                If CompareDataSource = datasourceEnum.datasourceScenario Then
                    SetDataOrigin(j, ScenarioName)
                End If
            End If
        Next j
        BuildJctTypeScenarioData = TString
    End Function
    '
    '*********************************************************************************************
    '   Sub       SetDataOrigin
    ' Description:    Used to track the source of the last changed properties with
    ' regards to multiple scenarios.
    '*********************************************************************************************
    '
    Public Sub SetDataOrigin(ByRef SlotNumber As Integer, ByRef ScenarioName As String)
        If EXE_Mode Then On Error Resume Next
        'Assign current scenario information
        'Pressure Data Object
        Exit Sub 'provisional
        Select Case SlotNumber
            Case 1 : mvarDataOrigin(6) = ScenarioName   '    Property: PresSpec
            Case 2, 3, 4 : mvarDataOrigin(2) = ScenarioName   '    Property: PresSteadyValue, PresUnits, PressPctArray
            Case 5, 6 : mvarDataOrigin(3) = ScenarioName   '    Property: TempSpec, TemperatureUnits
            Case 7 : mvarDataOrigin(4) = ScenarioName   '    Property: RestrictedArea
            Case 8 : mvarDataOrigin(5) = ScenarioName   '    Property: RestrictedAreaUnit
            Case 9, 10 : mvarDataOrigin(8) = ScenarioName   '    Property: ThermalSpec, Temperature
            Case 11 : mvarDataOrigin(7) = ScenarioName  '    Property: PresDataPrefForm
            Case 12, 13, 14 : mvarDataOrigin(9) = ScenarioName  '    Property: KIn Kout, ElevationDelta, ElevationDeltaUnits
            Case 15 : mvarDataOrigin(10) = ScenarioName '    Property: BaseAreaType_Renamed
            Case 16 : mvarDataOrigin(11) = ScenarioName '    Property: BaseAreaValue
            Case 17 : mvarDataOrigin(12) = ScenarioName '    Property: BaseAreaUnit
            Case 18 : mvarDataOrigin(15) = ScenarioName '    Property: TransSpecialData
            Case 19 : mvarDataOrigin(16) = ScenarioName '    Property: AbsoluteTime
            Case 20, 21 : mvarDataOrigin(17) = ScenarioName '    Property: RepeatTransient
            Case 22 : mvarDataOrigin(18) = ScenarioName '    Property: TransientSpecialCondition
            Case 23 To 30 : mvarDataOrigin(19) = ScenarioName   '    Property: Event(0)-
            Case 31 To 38 : mvarDataOrigin(20) = ScenarioName   '    Property: Event(1)-
            Case 39 : mvarDataOrigin(13) = ScenarioName '    Property: PresTransientData(0)
            Case 40 : mvarDataOrigin(14) = ScenarioName '    Property: PresTransientData(1)
        End Select
    End Sub
    ''' <summary>
    ''' Sets the type name from JunctionTypeText(4), allows up to 25 pipes, starts with an empty
    ''' modifiable-parameter list and sets the data version to 8. The per-pipe arrays are sized
    ''' later, in InitializeJctType.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        'Initialize the junction name for this type
        JctTypeName = JunctionTypeText(4)
        mvarMaxNumPipes = 25
        mvarNumMDParameters = 0
        JctTypeVerNum = 8
        'Initialize values here on version for backward compatibility.
        '   1 = original version
        '   2 = 3/19/97 changed default value from 0.0 to 0.13 (ft)
        '   3 = 1/30/98 changed default elevation delta value to 0.0 from 0.13.
        '   4 = 2/9/98 start vers. numbering at 1 and add name change of restricted area
        '   5 = 8/1999 add costing functions; i.e., version in the conversion package here out.
        '   6 = 11/2000 add transient copy/paste version 2 and calculation of velocities for grid output
        '   7 = 11/02 external flashfile version
        '   8 = 1/05 as of Arrow 4.0 with custom Excel input.
    End Sub
    '
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    ''' <summary>
    ''' Builds the default modifiable-parameter list: the first NumBefore entries of CommonArray,
    ''' then Pressure (102) and K factors (106), then the next NumAfter entries of CommonArray. For
    ''' example, NumBefore 2 and NumAfter 1 give CommonArray(1), CommonArray(2), 102, 106 and
    ''' CommonArray(3), a count of 5.
    ''' </summary>
    Public Sub SetMDDefaults(ByRef CommonArray() As Integer, ByRef NumBefore As Integer, ByRef NumAfter As Integer)
        Dim i As Integer
        Dim NumPreParams As Integer
        If EXE_Mode Then On Error Resume Next
        NumPreParams = 2
        mvarNumMDParameters = NumBefore + NumPreParams + NumAfter
        ReDim mvarMDParameters(mvarNumMDParameters)
        For i = 1 To NumBefore
            mvarMDParameters(i) = CommonArray(i)
        Next i
        mvarMDParameters(NumBefore + 1) = 102
        mvarMDParameters(NumBefore + 2) = 106
        For i = 1 To NumAfter
            mvarMDParameters(NumBefore + NumPreParams + i) = CommonArray(NumBefore + i)
        Next i
    End Sub
    '*********************************************************************************************
    '   Function    ConvertI4MDParam
    ' Description:  Moved here to knowledge of KFactors, etc.
    '
    ' *********************************************************************************************
    '
    Public Function ConvertI4MDParam(ByVal OldI4Param As Integer) As Integer
        ' Maps older parameter tags onto the current jctpresknownlistItems values, and returns any
        ' tag not listed unchanged. For example, old 105 becomes 113 (first transient data) and
        ' old 111 becomes 121 (periodic).
        Select Case OldI4Param
            Case 103 : ConvertI4MDParam = 106
            Case 104 : ConvertI4MDParam = 110
            Case 105 : ConvertI4MDParam = 113
            Case 106 : ConvertI4MDParam = 114
            Case 107 : ConvertI4MDParam = 115
            Case 108 : ConvertI4MDParam = 116
            Case 109 : ConvertI4MDParam = 117
            Case 110 : ConvertI4MDParam = 118
            Case 115 : ConvertI4MDParam = 119
            Case 116 : ConvertI4MDParam = 120
            Case 111 : ConvertI4MDParam = 121
            Case 112 : ConvertI4MDParam = 122
            Case 113 : ConvertI4MDParam = 123
            Case 114 : ConvertI4MDParam = 124
            Case Else : ConvertI4MDParam = OldI4Param
        End Select
    End Function
    '
    '*********************************************************************************************
    '   Sub     Class_Terminate
    '*********************************************************************************************
    Private Sub Class_Terminate_Renamed()
        mvarMDStore = Nothing
    End Sub
    '
    ' *********************************************************************************************
    '   Sub         ReorderPipeValues
    ' Description:
    '
    ' *********************************************************************************************
    '
    Public Sub ReorderPipeValues(ByRef OrigPipeTags() As Integer, ByVal NumOldPipes As Integer)
        ' After the parent's pipes are renumbered or reordered, moves each pipe's K factors and
        ' elevation delta to the slot where its pipe number now sits. OrigPipeTags holds the pipe
        ' numbers in their old order. Nothing happens when there is no parent index or when the
        ' pipe count has changed.
        Dim i As Integer
        Dim n As Integer
        Dim NewK_In() As Single
        Dim NewK_Out() As Single
        Dim NewElevDelta() As Single
        If Not EXE_Mode Then On Error Resume Next
        If ParentJctIndex > 0 Then
            If NumOldPipes <> JctObj(ParentJctIndex).NumberOfPipes Then
                Exit Sub
            End If
        Else
            Exit Sub
        End If
        'Add the current values to new arrays.
        ReDim NewK_In(NumOldPipes)
        ReDim NewK_Out(NumOldPipes)
        ReDim NewElevDelta(NumOldPipes)
        For i = 1 To NumOldPipes
            NewK_In(i) = mvarK_In(i)
            NewK_Out(i) = mvarK_Out(i)
            NewElevDelta(i) = mvarElevationDelta(i)
        Next i
        For i = 1 To NumOldPipes
            'Find where pipe number belong
            For n = 1 To NumOldPipes
                If JctObj(ParentJctIndex).PipeNumber(n) = OrigPipeTags(i) Then Exit For
            Next n
            ' Only pipes that changed slots are written. For example, with old order [7, 9] and
            ' new order [9, 7], pipe 7's values move from slot 1 to slot 2, and pipe 9's from slot
            ' 2 to slot 1.
            If n <> i And n <= NumOldPipes Then
                mvarK_In(n) = NewK_In(i)
                mvarK_Out(n) = NewK_Out(i)
                mvarElevationDelta(n) = NewElevDelta(i)
            End If
        Next i
    End Sub
End Class
