' Builds distance-along-path charts of pipe results on the DevExpress chart of a GraphForm:
' profile plots of one chosen output, and gradeline plots of EGL, HGL and elevation. SetupGraph
' first turns the chosen units into a scale and an offset for each Y axis, and the offset routines
' then fix where each flow path starts on the X axis. PlotProfile and PlotGradeline walk every
' pipe and length segment of each grouped flow path, fill the shared XData and YData arrays row by
' row, and pass them to LoadChart. A call with FirstPlot True builds the X positions, the junction
' labels and all series; later calls refresh only the rows listed in AnimationPlots.
Option Strict Off
Option Explicit On

Imports DevExpress.XtraEditors
Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Wizard

''' <summary>
''' The flow path lists, the per-plot index arrays and the XData/YData buffers are 1-based. Slot or
''' column 0 is either a placeholder or, in XData, a marker column that LoadChart reads.
''' </summary>
Friend Class cGraphTransient
    ''' <summary>
    ''' Primary Y axis conversion, applied as OffSetY + FactorY * base value. SetupGraph sets both,
    ''' and only its temperature branch can leave OffSetY nonzero.
    ''' </summary>
    Dim FactorY As Single
    Dim OffSetY As Single
    ''' <summary>
    ''' FactorX multiplies every distance in feet to give XUnits, both for pipe lengths and for flow
    ''' path start offsets.
    ''' </summary>
    Dim FactorX As Single
    Dim mvarOffSetX As Single
    ''' <summary>
    ''' Unit names passed to SetupGraph. YUnits is also checked in PlotProfile and SetupMaxMinVals
    ''' to decide whether pressures are gauge values that need conversion point by point.
    ''' </summary>
    Dim XUnits As String
    Dim YUnits As String
    ''' <summary>
    ''' Primary-axis extremes, written by SetupMaxMinVals, which resets them to 0 before it scans.
    ''' </summary>
    Friend Property YMin() As Double
        Get
            YMin = _YMin
        End Get
        Set(ByVal value As Double)
            _YMin = value
        End Set
    End Property
    Friend Property YMax() As Double
        Get
            YMax = _YMax
        End Get
        Set(ByVal value As Double)
            _YMax = value
        End Set
    End Property
    Dim _YMin As Double
    Dim _YMax As Double
    ''' <summary>
    ''' Secondary-axis extremes, written by SetupMaxMinVals only on its second pass, which runs when
    ''' OutputParameterY2 is not -1.
    ''' </summary>
    Friend Property Y2Min() As Double
        Get
            Y2Min = _Y2Min
        End Get
        Set(ByVal value As Double)
            _Y2Min = value
        End Set
    End Property
    Friend Property Y2Max() As Double
        Get
            Y2Max = _Y2Max
        End Get
        Set(ByVal value As Double)
            _Y2Max = value
        End Set
    End Property
    Dim _Y2Min As Double
    Dim _Y2Max As Double

    ''' <summary>
    ''' Secondary-axis copies of the factor, offset and units. They are filled when SetupGraph is
    ''' called with Y2 True, and read by the second pass of PlotProfile and of SetupMaxMinVals.
    ''' </summary>
    Private mvarFactorYY2 As Single
    Private mvarOffSetYY2 As Single
    Private mvarFactorXY2 As Single
    Private mvarOffSetXY2 As Single
    Private XUnitsY2 As String
    Private YUnitsY2 As String


    ''' <summary>
    ''' Called once per axis. Y2 False stores the primary units and parameter, Y2 True the secondary
    ''' ones, and each call recomputes only that axis's factor and offset, so setting one axis
    ''' leaves the other untouched. The X factor converts feet to the X units; the Y factor depends
    ''' on the parameter family picked by the Select Case below.
    ''' </summary>
    Public Sub SetupGraph(ByRef TempOutputParameter As GlobalMod.GraphProfileEnum, ByRef TempXUnits As String, ByRef TempYUnits As String, ByVal Y2 As Boolean)

        If Y2 Then
            XUnitsY2 = TempXUnits
            YUnitsY2 = TempYUnits
            OutputParameterY2 = TempOutputParameter
            mvarOffSetXY2 = 0
            mvarFactorXY2 = UNITS.Convert_From_Feet(XUnitsY2)

            ' Zeroing the offset here means only the temperature case below can set it; otherwise
            ' an offset from an earlier temperature setup would shift every later non-temperature
            ' value.
            mvarOffSetYY2 = 0
        Else
            XUnits = TempXUnits
            YUnits = TempYUnits
            OutputParameter = TempOutputParameter
            mvarOffSetX = 0
            FactorX = UNITS.Convert_From_Feet(XUnits)

            ' Same reset for the primary axis, for the same reason.
            OffSetY = 0
        End If
        If Y2 Then
            ' Secondary factor by parameter family: pressures, temperatures, length-like grade
            ' lines, mass flow, volumetric flow, velocity and residence time each use their own
            ' converter from the base unit.
            Select Case OutputParameterY2
                Case GlobalMod.GraphProfileEnum.GraphProfilePressureStagnation, GlobalMod.GraphProfileEnum.GraphProfilePressureStatic
                    ' For absolute pressure units the factor is the number of target units in one
                    ' psia. Gauge units get factor 1, because PlotProfile converts each point
                    ' itself with ConvertPressure and a local ambient pressure, which a single
                    ' factor cannot express.
                    If UNITS.IsPressAbsolute(YUnitsY2) <> 0 Then
                        mvarFactorYY2 = UNITS.ConvertPressure(1, "psia", YUnitsY2, -1)
                    Else
                        mvarFactorYY2 = 1
                    End If
                Case GlobalMod.GraphProfileEnum.GraphProfileTemperature, GlobalMod.GraphProfileEnum.GraphProfileTemperatureWall, GlobalMod.GraphProfileEnum.GraphProfileTemperatureOuterSurf
                    ' Temperature needs an additive term as well as a scale, so both the factor
                    ' and the offset variables are handed to GetTemperatureConversionConstants
                    ' instead of a factor being assigned here.
                    UNITS.GetTemperatureConversionConstants(YUnitsY2, mvarFactorYY2, mvarOffSetYY2)
                Case GlobalMod.GraphProfileEnum.GraphProfileEGL, GlobalMod.GraphProfileEnum.GraphProfileElevation, GlobalMod.GraphProfileEnum.GraphProfileHGL
                    mvarFactorYY2 = UNITS.Convert_From_Feet(YUnitsY2)
                Case GlobalMod.GraphProfileEnum.GraphProfileMassFlowrate
                    mvarFactorYY2 = UNITS.Convert_from_lbm_s(YUnitsY2)
                Case GlobalMod.GraphProfileEnum.GraphProfileVolumetricFlowrate
                    mvarFactorYY2 = UNITS.Convert_From_CFS(YUnitsY2)
                Case GlobalMod.GraphProfileEnum.GraphProfileVelocity
                    mvarFactorYY2 = UNITS.Convert_From_FPS(YUnitsY2)
                Case GlobalMod.GraphProfileEnum.GraphProfileResidenceTime
                    mvarFactorYY2 = UNITS.Convert_From_seconds(YUnitsY2)
                ' Any parameter not listed is drawn unscaled, with factor 1 and the zero offset
                ' set above.
                Case Else
                    mvarFactorYY2 = 1
            End Select
        End If
        If Not Y2 Then
            ' Same family mapping for the primary axis, writing FactorY and OffSetY.
            Select Case OutputParameter
                Case GlobalMod.GraphProfileEnum.GraphProfilePressureStagnation, GlobalMod.GraphProfileEnum.GraphProfilePressureStatic
                    If UNITS.IsPressAbsolute(YUnits) <> 0 Then
                        FactorY = UNITS.ConvertPressure(1, "psia", YUnits, -1)
                    Else
                        FactorY = 1
                    End If
                Case GlobalMod.GraphProfileEnum.GraphProfileTemperature, GlobalMod.GraphProfileEnum.GraphProfileTemperatureWall, GlobalMod.GraphProfileEnum.GraphProfileTemperatureOuterSurf
                    UNITS.GetTemperatureConversionConstants(YUnits, FactorY, OffSetY)
                Case GlobalMod.GraphProfileEnum.GraphProfileEGL, GlobalMod.GraphProfileEnum.GraphProfileElevation, GlobalMod.GraphProfileEnum.GraphProfileHGL
                    FactorY = UNITS.Convert_From_Feet(YUnits)
                Case GlobalMod.GraphProfileEnum.GraphProfileMassFlowrate
                    FactorY = UNITS.Convert_from_lbm_s(YUnits)
                Case GlobalMod.GraphProfileEnum.GraphProfileVolumetricFlowrate
                    FactorY = UNITS.Convert_From_CFS(YUnits)
                Case GlobalMod.GraphProfileEnum.GraphProfileVelocity
                    FactorY = UNITS.Convert_From_FPS(YUnits)
                Case GlobalMod.GraphProfileEnum.GraphProfileResidenceTime
                    FactorY = UNITS.Convert_From_seconds(YUnits)
                Case Else
                    FactorY = 1
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Form whose chart GRA_Data and JunctionLabels list receive the plots. It must be assigned
    ''' before PlotProfile, PlotGradeline or any LoadChart routine runs, because they use it without
    ''' a check.
    ''' </summary>
    Friend Property FRMGraph() As GraphForm
        Get
            FRMGraph = _FRMGraph
        End Get
        Set(ByVal value As GraphForm)
            _FRMGraph = value
        End Set
    End Property

    Dim _FRMGraph As GraphForm

    ''' <summary>
    ''' Plot buffers indexed (row, point column). Rows are 1-based and follow the chart series
    ''' order, so row r becomes series r − 1. A point whose X is -1 is skipped by LoadChart, and
    ''' XData(row, 0) = -1 flags a row that LoadChart moves to the secondary Y axis.
    ''' </summary>
    Dim XData(,) As Single
    Dim YData(,) As Single

    ''' <summary>
    ''' The profile and gradeline flow path lists keep slot 0 as a placeholder and hold real paths
    ''' at 1..count. The counts are kept apart from the array bounds, which can be larger after a
    ''' clear.
    ''' </summary>
    Dim mvarNumProfileFlowPaths As Integer
    Dim mvarProfileFlowPaths() As cFlowPath
    Dim mvarNumGradelineFlowPaths As Integer
    Dim mvarGradelineFlowPaths() As cFlowPath
    ''' <summary>
    ''' Output parameters of the primary and secondary axes. PlotProfile and SetupMaxMinVals compare
    ''' OutputParameterY2 with -1 to tell whether a secondary axis is in use.
    ''' </summary>
    Dim OutputParameter As GlobalMod.GraphProfileEnum
    Dim OutputParameterY2 As GlobalMod.GraphProfileEnum
    ''' <summary>
    ''' Stride through point columns when LoadChart adds points: with 3, columns 1, 4, 7 and so on
    ''' are drawn. LoadChart treats 0 as 1.
    ''' </summary>
    Public SkipData As Integer = 1

    ''' <summary>
    ''' The plot count is set through NumProfilePlots, which also resizes the per-plot flow path
    ''' index array.
    ''' </summary>
    Private mvarNumProfilePlots As Integer
    Public NumProfileDesignLimits As Integer
    ''' <summary>
    ''' Number of point columns in the profile buffers. PlotProfile sizes XData and YData with it,
    ''' so it must be at least the point count of the longest plotted path, which
    ''' GetMaxPointsInAnyProfileFlowPath returns.
    ''' </summary>
    Public NumProfilePoints As Integer
    Private mvarProfileFlowPathIndexForPlot() As Integer
    ''' <summary>
    ''' Design alert flags. PlotProfile subtracts one plot per set flag from its PlotIndex count, or
    ''' two when a secondary axis doubles the series.
    ''' </summary>
    Private _ProfilePlotMaxDesignAlert As Boolean
    Private _ProfilePlotMinDesignAlert As Boolean
    Private _GradeLinePlotMaxDesignAlert As Boolean
    Private _GradeLinePlotMinDesignAlert As Boolean

    Private mvarNumGradelinePlots As Integer
    Public NumGradelineDesignLimits As Integer
    ''' <summary>
    ''' Number of point columns in the gradeline buffers; it must cover the longest gradeline path,
    ''' as returned by GetMaxPointsInAnyGradelineFlowPath.
    ''' </summary>
    Public NumGradelinePoints As Integer
    Private mvarGradelineFlowPathIndexForPlot() As Integer
    ''' <summary>
    ''' Gradeline parameter code per plot. SetupMaxMinScale and SetupMaxMinVals treat 1 as elevation
    ''' and read 0 or 3 through PipeProfileParameters.
    ''' </summary>
    Private mvarGradelineParameterForPlot() As Integer
    Public NumStaticPlots As Integer
    Public TimeBuildingArray As Single
    ''' <summary>
    ''' Accumulated seconds, measured with DateAndTime.Timer, that PlotProfile spends before its
    ''' LoadChart call.
    ''' </summary>
    Public TimeTransferringToGraph As Single
    ''' <summary>
    ''' Plot kinds to draw. PlotProfile and PlotGradeline loop from list position 1, so the entry at
    ''' position 0 is never drawn.
    ''' </summary>
    Public Property ProfilePlots As New List(Of GlobalMod.paramValEnum)
    ''' <summary>
    ''' Flow path index per group. Each group gets one row per drawn plot kind, and in PlotProfile
    ''' one per axis pass as well.
    ''' </summary>
    Public Property ProfileGroups As New List(Of Integer)
    Public Property GradelinePlots As New List(Of GlobalMod.paramValGradelineEnum)
    Public Property GradelineGroups As New List(Of Integer)
    ''' <summary>
    ''' Keys are 1-based row numbers whose data changes between time steps, and each value equals
    ''' its key. They are filled on the first plot and tell LoadChart which series to refresh on
    ''' later frames.
    ''' </summary>
    Public Property AnimationPlots As New Hashtable
    Public ReadOnly Property NumProfileFlowPaths() As Integer
        Get
            'No code needed here.
            NumProfileFlowPaths = mvarNumProfileFlowPaths
        End Get
    End Property
    Public ReadOnly Property NumGradelineFlowPaths() As Integer
        Get
            'No code needed here.
            NumGradelineFlowPaths = mvarNumGradelineFlowPaths
        End Get
    End Property
    ''' <summary>
    ''' Default indexer over the profile path list. An index outside 0..count returns Nothing, and
    ''' index 0 gives the placeholder path.
    ''' </summary>
    Default Public ReadOnly Property ProfileFlowPaths(ByVal Index As Integer) As cFlowPath
        Get
            'No code needed here.
            If Index >= 0 And Index <= mvarNumProfileFlowPaths Then
                ProfileFlowPaths = mvarProfileFlowPaths(Index)
            End If

        End Get
    End Property
    ''' <summary>
    ''' Same indexer rule for the gradeline path list.
    ''' </summary>
    Public ReadOnly Property GradelineFlowPaths(ByVal Index As Integer) As cFlowPath
        Get
            'No code needed here.
            If Index >= 0 And Index <= mvarNumGradelineFlowPaths Then
                GradelineFlowPaths = mvarGradelineFlowPaths(Index)
            End If

        End Get
    End Property
    ''' <summary>
    ''' Setting a positive count resizes the index array to 0..count and keeps existing entries, so
    ''' growing from 2 to 4 plots keeps plots 1 and 2 and adds zeros for 3 and 4. A count of 0 or
    ''' less drops the array.
    ''' </summary>
    Public Property NumProfilePlots() As Integer
        Get
            NumProfilePlots = mvarNumProfilePlots
        End Get
        Set(ByVal Value As Integer)
            mvarNumProfilePlots = Value
            If mvarNumProfilePlots > 0 Then
                ReDim Preserve mvarProfileFlowPathIndexForPlot(mvarNumProfilePlots)

            Else
                mvarProfileFlowPathIndexForPlot = Nothing
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same resizing rule as NumProfilePlots, applied to both gradeline per-plot arrays together so
    ''' they share bounds.
    ''' </summary>
    Public Property NumGradelinePlots() As Integer
        Get
            'No code needed here.
            NumGradelinePlots = mvarNumGradelinePlots
        End Get
        Set(ByVal Value As Integer)
            ' Sets the number of plot points expected for this profile.
            ' Make sure we preserve the current values, but expand the array
            ' to accommodate the larger size.
            mvarNumGradelinePlots = Value
            If mvarNumGradelinePlots > 0 Then
                ReDim Preserve mvarGradelineFlowPathIndexForPlot(mvarNumGradelinePlots)
                ReDim Preserve mvarGradelineParameterForPlot(mvarNumGradelinePlots)
            Else
                mvarGradelineFlowPathIndexForPlot = Nothing
                mvarGradelineParameterForPlot = Nothing
            End If

        End Set
    End Property
    ''' <summary>
    ''' Reads outside 1..NumGradelinePlots return 0 and writes there are ignored, so the array is
    ''' not indexed past its bounds through this property.
    ''' </summary>
    Public Property GradelineFlowPathIndexForPlot(ByVal Index As Integer) As Integer
        Get
            If Index >= 1 And Index <= NumGradelinePlots Then
                GradelineFlowPathIndexForPlot = mvarGradelineFlowPathIndexForPlot(Index)
            End If
        End Get
        Set(ByVal Value As Integer)
            If Index >= 1 And Index <= NumGradelinePlots Then
                mvarGradelineFlowPathIndexForPlot(Index) = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same 1..NumProfilePlots bounds rule as the gradeline version.
    ''' </summary>
    Public Property ProfileFlowPathIndexForPlot(ByVal Index As Integer) As Integer
        Get
            If Index >= 1 And Index <= NumProfilePlots Then
                ProfileFlowPathIndexForPlot = mvarProfileFlowPathIndexForPlot(Index)
            End If
        End Get
        Set(ByVal Value As Integer)
            If Index >= 1 And Index <= NumProfilePlots Then
                mvarProfileFlowPathIndexForPlot(Index) = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same bounds rule for the gradeline parameter code of each plot.
    ''' </summary>
    Public Property GradelineParameterForPlot(ByVal Index As Integer) As Integer
        Get
            If Index >= 1 And Index <= NumGradelinePlots Then
                GradelineParameterForPlot = mvarGradelineParameterForPlot(Index)
            End If
        End Get
        Set(ByVal Value As Integer)
            If Index >= 1 And Index <= NumGradelinePlots Then
                mvarGradelineParameterForPlot(Index) = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Creates slot 0 of both lists, so ReDim Preserve in the Add routines has an array to grow and
    ''' real paths start at index 1.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        ReDim mvarProfileFlowPaths(0)
        mvarProfileFlowPaths(0) = New cFlowPath
        ReDim mvarGradelineFlowPaths(0)
        mvarGradelineFlowPaths(0) = New cFlowPath
    End Sub
    Public Sub New()
        Call Class_Initialize_Renamed()
    End Sub
    ''' <summary>
    ''' Releases every path, slot 0 included, so neither list holds a cFlowPath afterwards.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        ClearProfileFlowPaths(True)
        ClearGradelineFlowPaths(True)
    End Sub
    ''' <summary>
    ''' Walks down from the current count, setting entries to Nothing, then resets the count. The
    ''' array keeps its size until the next Add, whose ReDim Preserve shrinks it to count plus one.
    ''' Slot 0 is kept unless ClearZero is True.
    ''' </summary>
    Public Sub ClearProfileFlowPaths(Optional ByRef ClearZero As Boolean = False)
        Dim Index As Integer
        For Index = NumProfileFlowPaths To 1 Step -1
            mvarProfileFlowPaths(Index) = Nothing
        Next Index
        mvarNumProfileFlowPaths = 0
        If ClearZero Then
            mvarProfileFlowPaths(0) = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Same clearing rule for the gradeline list.
    ''' </summary>
    Public Sub ClearGradelineFlowPaths(Optional ByRef ClearZero As Boolean = False)
        Dim Index As Integer
        For Index = NumGradelineFlowPaths To 1 Step -1
            mvarGradelineFlowPaths(Index) = Nothing
        Next Index
        mvarNumGradelineFlowPaths = 0
        If ClearZero Then
            mvarGradelineFlowPaths(0) = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Grows the list by one and puts a fresh cFlowPath at the new count, so the first path added
    ''' after a clear is index 1.
    ''' </summary>
    Public Sub AddProfileFlowPath()
        mvarNumProfileFlowPaths = mvarNumProfileFlowPaths + 1
        ReDim Preserve mvarProfileFlowPaths(mvarNumProfileFlowPaths)
        mvarProfileFlowPaths(mvarNumProfileFlowPaths) = New cFlowPath
    End Sub
    ''' <summary>
    ''' Same growth rule for the gradeline list.
    ''' </summary>
    Public Sub AddGradelineFlowPath()
        mvarNumGradelineFlowPaths = mvarNumGradelineFlowPaths + 1
        ReDim Preserve mvarGradelineFlowPaths(mvarNumGradelineFlowPaths)
        mvarGradelineFlowPaths(mvarNumGradelineFlowPaths) = New cFlowPath
    End Sub
    Public Property ProfilePlotMaxDesignAlert() As Boolean
        Get
            ProfilePlotMaxDesignAlert = _ProfilePlotMaxDesignAlert
        End Get
        Set(ByVal value As Boolean)
            _ProfilePlotMaxDesignAlert = value
        End Set
    End Property
    Public Property ProfilePlotMinDesignAlert() As Boolean
        Get
            ProfilePlotMinDesignAlert = _ProfilePlotMinDesignAlert
        End Get
        Set(ByVal value As Boolean)
            _ProfilePlotMinDesignAlert = value
        End Set
    End Property
    Public Property GradeLinePlotMaxDesignAlert() As Boolean
        Get
            GradeLinePlotMaxDesignAlert = _GradeLinePlotMaxDesignAlert
        End Get
        Set(ByVal value As Boolean)
            _GradeLinePlotMaxDesignAlert = value
        End Set
    End Property
    Public Property GradeLinePlotMinDesignAlert() As Boolean
        Get
            GradeLinePlotMinDesignAlert = _GradeLinePlotMinDesignAlert
        End Get
        Set(ByVal value As Boolean)
            _GradeLinePlotMinDesignAlert = value
        End Set
    End Property
    ''' <summary>
    ''' Fills one row per axis pass, group and plot kind, and one column per pipe segment end along
    ''' the path. With FirstPlot True it rebuilds the buffers, the X positions and the junction
    ''' labels; otherwise it recomputes only the animated kinds and keeps the other rows. For
    ''' animated plots a non-negative localTimeStep is used directly, otherwise the step nearest to
    ''' Time.
    ''' </summary>
    Public Sub PlotProfile(Optional ByRef Time As Single = 0, Optional ByRef localTimeStep As Integer = -1, Optional ByRef FirstPlot As Boolean = False)

        ' Adds the profile files to the profile plot for the specified time and time step.

        Dim i As Integer
        Dim k As Integer
        Dim l As Integer
        Dim l2 As Integer
        Dim k1 As Integer
        Dim GroupIndex As Integer
        Dim PointIndex As Integer
        Dim PipeEnd As Integer

        Dim PipeLength As Single
        Dim DistanceFromStartOfProfile As Single
        Dim PipeIndex As Integer
        Dim PipeEndpoint As Integer
        Dim PlotIndex As Integer
        Dim Y As Single
        Dim TransOutputParameter As GlobalMod.transFilePipeEnum
        Dim FlowPathIndex As Integer
        Dim Pressure_Renamed As Single
        Dim nSec As Integer
        Dim strUnitsY2 As String
        Dim CurFactorX As Single
        Dim CurFactorY As Single
        Dim CurOffSetY As Single
        Dim AllowablePipeSegs As Integer
        Dim StartingDataPoint As Integer
        Dim JunctionHash As New Hashtable
        Dim ExtraPointsHash As New Hashtable

        Dim SeriesPoints As Integer

        Dim StartTime As Single
        Dim CurrentSeries As Integer
        ' One pass per Y axis; the second pass runs whenever OutputParameterY2 is not -1.
        If OutputParameterY2 = -1 Then
            SeriesPoints = 1
        Else
            SeriesPoints = 2
        End If
        ' Start of the span later added to TimeTransferringToGraph.
        StartTime = DateAndTime.Timer
        If FirstPlot Then
            ' Rows are plots × groups × passes; for example, 3 plots, 2 groups and a secondary
            ' axis give 12 rows, of which the first half belong to the primary axis.
            ReDim YData(NumProfilePlots * ProfileGroups.Count * SeriesPoints, NumProfilePoints)
            FRMGraph.JunctionLabels.Clear()
            ReDim XData(NumProfilePlots * ProfileGroups.Count * SeriesPoints, NumProfilePoints)
            ' Every X starts at -1, so columns that a shorter path does not reach stay hidden from
            ' LoadChart.
            For PlotIndex = 1 To NumProfilePlots * ProfileGroups.Count * SeriesPoints
                For i = 1 To NumProfilePoints
                    XData(PlotIndex, i) = -1
                Next
                ' Rows in the second half are tagged in column 0 for the secondary axis. The
                ' exception is when both parameters are EGL, HGL or elevation, which all convert
                ' from feet in SetupGraph, so those rows stay on the primary axis. With 6 primary
                ' rows, rows 7 to 12 are tagged.
                If SeriesPoints = 2 And PlotIndex > NumProfilePlots * ProfileGroups.Count Then
                    If (OutputParameter = GraphProfileEnum.GraphProfileEGL Or OutputParameter = GraphProfileEnum.GraphProfileHGL Or OutputParameter = GraphProfileEnum.GraphProfileElevation) And (OutputParameterY2 = GraphProfileEnum.GraphProfileEGL Or OutputParameterY2 = GraphProfileEnum.GraphProfileHGL Or OutputParameterY2 = GraphProfileEnum.GraphProfileElevation) Then
                        Continue For
                    End If
                    XData(PlotIndex, 0) = -1
                End If
            Next
        End If
        'Find the nearest time step.
        If ProfilePlots.Contains(paramValEnum.paramValAnimateOutfile) Then
            nSec = localTimeStep
            If nSec < 0 Then
                nSec = GetNearestTimeStep(Time, False)
            End If
        End If

        ' PlotIndex counts the plots left after removing design-alert series: one per flag with
        ' one axis, two per flag with two axes.
        PlotIndex = NumProfilePlots
        If OutputParameterY2 = -1 Then
            If ProfilePlotMaxDesignAlert Then
                PlotIndex = PlotIndex - 1
            End If
            If ProfilePlotMinDesignAlert Then
                PlotIndex = PlotIndex - 1
            End If
        Else
            If ProfilePlotMaxDesignAlert Then
                PlotIndex = PlotIndex - 2
            End If
            If ProfilePlotMinDesignAlert Then
                PlotIndex = PlotIndex - 2
            End If
        End If
        ' CurrentSeries advances once per axis pass, group and plot kind, even when a kind is
        ' skipped, so row numbers match between the first plot and later frames.
        CurrentSeries = 1
        For k = 1 To SeriesPoints
            ' Pass 1 uses the primary conversion and units, pass 2 the secondary ones.
            If k = 1 Then
                TransOutputParameter = OutputParameter

                CurFactorX = FactorX
                CurFactorY = FactorY
                CurOffSetY = OffSetY
                strUnitsY2 = YUnits
            Else
                TransOutputParameter = OutputParameterY2

                CurFactorX = mvarFactorXY2
                CurFactorY = mvarFactorYY2
                CurOffSetY = mvarOffSetYY2
                strUnitsY2 = YUnitsY2
            End If
            For GroupIndex = 0 To ProfileGroups.Count - 1
                For i = 1 To ProfilePlots.Count - 1
                    FlowPathIndex = ProfileGroups(GroupIndex)
                    ' On later frames only animated kinds are recomputed. The other rows keep
                    ' their first-plot values, because YData is reallocated only when FirstPlot is
                    ' True.
                    If FirstPlot Or ProfilePlots(i) = paramValEnum.paramValAnimateOutfile Or ProfilePlots(i) = paramValEnum.paramValAnimateSolver Then
                        If FirstPlot Then
                            ' X starts at the offset that SetupProfileOffsets gave this path,
                            ' converted to X units.
                            DistanceFromStartOfProfile = CurFactorX * ProfileFlowPaths(FlowPathIndex).FlowPathLengthFeetOffSet
                        End If
                        ' Column numbering restarts for each row.
                        PointIndex = 0
                        For l = 1 To ProfileFlowPaths(FlowPathIndex).NumPipes
                            PipeIndex = ProfileFlowPaths(FlowPathIndex).PipeIndex(l)
                            ' Gets the location in the pipe tht starts the profile
                            ' NOTE: This assumes that the pipe's reverse flow direction and
                            ' orientation are set so that the flow is positive when going
                            ' from end to end of the flow path.
                            PipeEndpoint = ProfileFlowPaths(FlowPathIndex).JctIndex(l)
                            ' PipeEnd 1 walks segment ends upward from index 0; any other value
                            ' walks them down from the last index, so the plot follows the path's
                            ' own direction whatever the pipe's orientation.
                            PipeEnd = FindPipeEndpoint(PipeIndex, PipeEndpoint)
                            If FirstPlot Then
                                PipeLength = CurFactorX * PipeObj(PipeIndex).LengthTotalFeet
                            End If
                            StartingDataPoint = PointIndex
                            AllowablePipeSegs = PipeObj(PipeIndex).NumLengthSegments
                            ' Each pipe gives NumLengthSegments + 1 points, so the shared junction
                            ' appears twice at pipe boundaries: pipes of 4 and 2 segments give 5 +
                            ' 3 = 8 columns.
                            For l2 = 0 To AllowablePipeSegs
                                PointIndex = PointIndex + 1

                                ' k1 is the segment-end index inside the pipe. For 4 segments read
                                ' backwards, l2 = 0 gives k1 = 4 and l2 = 4 gives k1 = 0.
                                If PipeEnd = 1 Then
                                    k1 = l2
                                Else
                                    k1 = AllowablePipeSegs - l2
                                End If
                                Select Case ProfilePlots(i)
                                    Case paramValEnum.paramValMaxMin
                                        ' Even list positions draw the minimum envelope and odd
                                        ' positions the maximum, so two MaxMin entries in
                                        ' consecutive positions give both curves.
                                        If IsEvenNumber(i) Then
                                            Y = CurOffSetY + CurFactorY * GetMaxMinValue(PipeIndex, k1, TransOutputParameter, MaxMinEnum.MinFlag)
                                        Else
                                            Y = CurOffSetY + CurFactorY * GetMaxMinValue(PipeIndex, k1, TransOutputParameter, MaxMinEnum.MaxFlag)
                                        End If
                                    Case paramValEnum.paramValMax
                                        Y = CurOffSetY + CurFactorY * GetMaxMinValue(PipeIndex, k1, TransOutputParameter, MaxMinEnum.MaxFlag)
                                    Case paramValEnum.paramValMin
                                        Y = CurOffSetY + CurFactorY * GetMaxMinValue(PipeIndex, k1, TransOutputParameter, MaxMinEnum.MinFlag)
                                    ' The row is registered as animated on the first plot, so
                                    ' LoadChart refreshes it on later frames.
                                    Case paramValEnum.paramValAnimateOutfile
                                        If FirstPlot Then
                                            If Not AnimationPlots.ContainsKey(CurrentSeries) Then
                                                AnimationPlots.Add(CurrentSeries, CurrentSeries)
                                            End If
                                        End If
                                        Y = CurOffSetY + CurFactorY * GetSingleValue(ProfilePlots(i), PipeIndex, k1, TransOutputParameter, nSec)
                                    Case paramValEnum.paramValSteadyState
                                        Y = CurOffSetY + CurFactorY * GetSingleValue(ProfilePlots(i), PipeIndex, k1, TransOutputParameter, nSec)
                                    ' Design-alert kinds compute no value here.
                                    Case paramValEnum.paramValDesignAlertMax
                                    Case paramValEnum.paramValDesignAlertMin
                                End Select
                                ' X positions are set on the first plot and reused for every later
                                ' frame.
                                If FirstPlot Then
                                    ' Forward walk: the first end sits at the running distance,
                                    ' the last at distance plus full length, and interior points
                                    ' at the cumulative segment length. With distance 100, factor
                                    ' 1 and LengthCumulative(2) = 20, point k1 = 2 lands at 120.
                                    If PipeEnd = 1 Then
                                        If k1 = 0 Then
                                            XData(CurrentSeries, PointIndex) = DistanceFromStartOfProfile
                                        ElseIf k1 = AllowablePipeSegs Then
                                            XData(CurrentSeries, PointIndex) = DistanceFromStartOfProfile + CurFactorX * PipeObj(PipeIndex).LengthTotalFeet
                                        Else
                                            XData(CurrentSeries, PointIndex) = DistanceFromStartOfProfile + CurFactorX * PipeObj(PipeIndex).LengthCumulative(k1)
                                        End If
                                        ' Clamps X so it never falls below the previous point in a
                                        ' forward walk, keeping the series non-decreasing in X.
                                        If PointIndex > 1 Then
                                            If XData(CurrentSeries, PointIndex) < XData(CurrentSeries, PointIndex - 1) Then
                                                XData(CurrentSeries, PointIndex) = XData(CurrentSeries, PointIndex - 1)
                                            End If
                                        End If
                                    ElseIf PipeEnd = 2 Then
                                        If k1 = 0 Then
                                            XData(CurrentSeries, PointIndex) = DistanceFromStartOfProfile + CurFactorX * PipeObj(PipeIndex).LengthTotalFeet
                                        ElseIf k1 = AllowablePipeSegs Then
                                            XData(CurrentSeries, PointIndex) = DistanceFromStartOfProfile
                                        Else
                                            XData(CurrentSeries, PointIndex) = DistanceFromStartOfProfile + CurFactorX * (PipeObj(PipeIndex).LengthTotalFeet - PipeObj(PipeIndex).LengthCumulative(k1))
                                        End If
                                    End If
                                End If

                                ' Gauge pressure units: SetupGraph left the factor at 1, so Y is
                                ' still in psia here and is converted with the ambient pressure at
                                ' this point.
                                Select Case TransOutputParameter
                                    Case GraphProfileEnum.GraphProfilePressureStagnation, GraphProfileEnum.GraphProfilePressureStatic
                                        If Not IsPressAbsolute(strUnitsY2) Then
                                            ' Constant ambient uses the system value. Otherwise
                                            ' GetPAmbientAt works from the segment-end elevation,
                                            ' which is read through the elevation branch of
                                            ' GetSingleValue.
                                            If SystemData.AmbientPressureVariation = AmbientPressureVariationEnum.ConstantPressure Then
                                                Pressure_Renamed = SystemData.PAmbientPSIA
                                            Else
                                                Pressure_Renamed = GetSingleValue(ProfilePlots(i), PipeIndex, k1, GraphProfileEnum.GraphProfileElevation, nSec)
                                                Pressure_Renamed = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, Pressure_Renamed, 0)
                                            End If
                                            Y = ConvertPressure(Y, "psia", strUnitsY2, Pressure_Renamed)
                                        End If
                                End Select
                                YData(CurrentSeries, PointIndex) = Y
                            Next l2
                            ' Advance the running distance by this pipe's converted length, so the
                            ' next pipe starts where this one ended.
                            If FirstPlot Then
                                DistanceFromStartOfProfile = DistanceFromStartOfProfile + PipeLength
                            End If

                            ' Junction labels: the path's first junction is stored once at column
                            ' 1, then each pipe's downstream junction at that pipe's last column.
                            ' XValue holds the column number until it is converted after the
                            ' loops. A junction already seen keeps its first entry, so labels do
                            ' not repeat across groups and plot kinds.
                            If FirstPlot Then
                                If JunctionHash.Count = 0 Then
                                    Dim JLD As New JunctionLabelData(ProfileFlowPaths(FlowPathIndex).JctIndex(1), 1, 0, CurrentSeries - 1)
                                    If Not JunctionHash.ContainsKey(JLD.JctIndex) Then
                                        JunctionHash.Add(JLD.JctIndex, JLD)
                                    End If
                                End If
                                Dim JLD1 As New JunctionLabelData(ProfileFlowPaths(FlowPathIndex).JctIndex(l + 1), PointIndex, PointIndex - 1, CurrentSeries - 1)
                                ' Continue For moves to the next pipe when this junction already
                                ' has a label.
                                If JunctionHash.ContainsKey(JLD1.JctIndex) Then Continue For
                                JunctionHash.Add(JLD1.JctIndex, JLD1)
                            End If
                        Next l
                    End If
                    CurrentSeries += 1
                Next i
            Next
        Next k
        ' Replaces each stored column number with the X distance of that column. XSeriesIndex is
        ' zero-based, hence the +1 row.
        If FirstPlot Then
            For Each jl As JunctionLabelData In JunctionHash.Values
                jl.XValue = XData(jl.XSeriesIndex + 1, CInt(jl.XValue))
                FRMGraph.JunctionLabels.Add(jl)
            Next
        End If
        ' The measured time covers only buffer filling; the chart work in LoadChart comes after.
        TimeTransferringToGraph = TimeTransferringToGraph + DateAndTime.Timer - StartTime
        ' Now transfer the data to the graph.
        Call LoadChart(XData, YData, FirstPlot, ExtraPointsHash)
    End Sub
    Public Function GetSinglePipeValue(ByRef Param As GlobalMod.transFilePipeEnum, ByRef PipeIndex As Integer, ByRef nSec As Long, Optional ByRef Time As Single = 0, Optional ByRef localTimeStep As Long = -1, Optional ByRef Units As String = "None", Optional ByRef ReturnInBaseUnits As Boolean = False) As Single
    End Function

    Public Function GetMaxMinSummaryValue(ByRef Param As GlobalMod.transFilePipeEnum, ByRef PipeIndex As Integer, ByRef nSec As Long, ByRef MaxMin As GlobalMod.MaxMinEnum, Optional ByRef Units As String = "None", Optional ByRef ReturnInBaseUnits As Boolean = False) As Single

    End Function
    ''' <summary>
    ''' Transfers the buffers to GRA_Data. On the first plot it clears the chart and adds one series
    ''' per row in row order; later calls refill only the rows keyed in AnimationPlots. Extrapoints,
    ''' keyed by Point(row, column), adds a second Y at the same X right after that point. After the
    ''' update, the first row with XData(row, 0) = -1 and every later row are moved to the secondary
    ''' Y axis.
    ''' </summary>
    Public Sub LoadChart(ByVal x(,) As Single, ByVal y(,) As Single, ByVal FirstPlot As Boolean, Optional ByVal Extrapoints As Hashtable = Nothing)
        Dim Series As DevExpress.XtraCharts.Series
        Dim SeriesVisibility As Boolean
        Dim X_Integer As Integer
        Dim Y_Integer As Integer
        Dim SwitchSeries As Integer = -1
        ' A step of 0 would never advance the point loops, so it is treated as 1.
        If SkipData = 0 Then SkipData = 1

        ' Layout and repaint work is suspended and initialization batched while points are added;
        ' both are resumed after either branch finishes.
        FRMGraph.GRA_Data.SuspendLayout()
        FRMGraph.GRA_Data.RefreshDataOnRepaint = False
        FRMGraph.GRA_Data.CacheToMemory = True
        FRMGraph.GRA_Data.RuntimeHitTesting = False
        FRMGraph.GRA_Data.BeginInit()
        If FirstPlot Then
            FRMGraph.GRA_Data.Series.Clear()

            For X_Integer = 1 To x.GetUpperBound(0)
                Series = FRMGraph.GraphSeriesSwiftNew()

                ' A failure in one row is logged, and the row is still added with the points it
                ' received before the failure.
                Try
                    For Y_Integer = 1 To y.GetUpperBound(1) Step SkipData
                        If x(X_Integer, Y_Integer) <> -1 Then
                            Call FRMGraph.GraphSeriesAddPoint(Series, x(X_Integer, Y_Integer), y(X_Integer, Y_Integer))
                            If Extrapoints Is Nothing Then Continue For
                            If Extrapoints.ContainsKey(New Point(X_Integer, Y_Integer)) Then
                                FRMGraph.GraphSeriesAddPoint(Series, x(X_Integer, Y_Integer), Extrapoints(New Point(X_Integer, Y_Integer)))
                            End If
                        End If
                    Next


                Catch ex As Exception
                    WriteLog(ex)
                End Try
                FRMGraph.GRA_Data.Series.Add(Series)
                ' Records the first row tagged for the secondary axis; because rows are added in
                ' order, every later row follows it onto that axis.
                If x(X_Integer, 0) = -1 And SwitchSeries = -1 Then SwitchSeries = X_Integer
            Next


        Else
            ' On an animation, just update the changed plots.
            For X_Integer = 1 To x.GetUpperBound(0)
                ' Only animated rows change between frames, and series X_Integer − 1 is that row's
                ' series because rows and series were added in the same order.
                If AnimationPlots.ContainsKey(X_Integer) Then
                    Try
                        Series = FRMGraph.GRA_Data.Series(X_Integer - 1)
                        ' The series is hidden while its points are cleared and re-added, then its
                        ' earlier visibility is restored.
                        SeriesVisibility = Series.Visible
                        Series.Visible = False
                        Series.Points.Clear()
                        For Y_Integer = 1 To y.GetUpperBound(1) Step SkipData
                            If Not x(X_Integer, Y_Integer) = -1 Then
                                Call FRMGraph.GraphSeriesAddPoint(Series, x(X_Integer, Y_Integer), y(X_Integer, Y_Integer))
                                If Extrapoints Is Nothing Then Continue For
                                If Extrapoints.ContainsKey(New Point(X_Integer, Y_Integer)) Then
                                    FRMGraph.GraphSeriesAddPoint(Series, x(X_Integer, Y_Integer), Extrapoints(New Point(X_Integer, Y_Integer)))
                                End If
                            End If
                        Next Y_Integer
                        Series.Visible = SeriesVisibility
                    Catch ex As Exception

                    End Try
                End If
            Next
        End If

        FRMGraph.GRA_Data.ResumeLayout()
        FRMGraph.GRA_Data.EndInit()
        ' SwitchSeries is set only on a first plot, so axes are reassigned only then; the row
        ' number minus one gives the zero-based series from which every later series moves.
        If SwitchSeries > -1 Then
            FORMGraph.GraphAxisY2AddSwift()
            For SeriesIndex As Integer = SwitchSeries - 1 To FORMGraph.GRA_Data.Series.Count - 1
                Dim svs As DevExpress.XtraCharts.SwiftPlotSeriesViewBase = FORMGraph.GRA_Data.Series(SeriesIndex).View
                svs.AxisY = FORMGraph.GraphAxisY2
            Next
        End If
    End Sub
    ''' <summary>
    ''' Adds one series per row without clearing the chart, dropping points whose X is -1 or whose Y
    ''' is NaN; Single.Equals treats NaN as equal to NaN, which = would not. Errors in a row are
    ''' logged and the row is still added, and an error outside the row loop is logged too.
    ''' </summary>
    Public Sub LoadChartGR(ByVal x(,) As Single, ByVal y(,) As Single)
        Dim Series As DevExpress.XtraCharts.Series
        Dim X_Integer As Integer
        Dim Y_Integer As Integer
        Try
            For X_Integer = 1 To x.GetUpperBound(0)
                Series = FRMGraph.GraphSeriesSwiftNew()
                Try
                    For Y_Integer = 1 To y.GetUpperBound(1)
                        If Not x(X_Integer, Y_Integer) = -1 And Not (y(X_Integer, Y_Integer).Equals(Single.NaN)) Then
                            Call FRMGraph.GraphSeriesAddPoint(Series, x(X_Integer, Y_Integer), y(X_Integer, Y_Integer))
                        End If
                    Next
                Catch ex As Exception
                    WriteLog(ex)
                End Try
                FRMGraph.GRA_Data.Series.Add(Series)
            Next

        Catch ex As Exception
            WriteLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same as LoadChartGR, but first creates the secondary axis through FORMGraph and binds every
    ''' added series to it.
    ''' </summary>
    Public Sub LoadChartGRY2(ByVal x(,) As Single, ByVal y(,) As Single)
        Dim Series As DevExpress.XtraCharts.Series
        Dim X_Integer As Integer
        Dim Y_Integer As Integer
        Try
            FORMGraph.GraphAxisY2AddSwift()
            For X_Integer = 1 To x.GetUpperBound(0)
                Series = FRMGraph.GraphSeriesSwiftNew()
                Try
                    For Y_Integer = 1 To y.GetUpperBound(1)
                        If Not x(X_Integer, Y_Integer) = -1 And Not (y(X_Integer, Y_Integer).Equals(Single.NaN)) Then
                            Call FRMGraph.GraphSeriesAddPoint(Series, x(X_Integer, Y_Integer), y(X_Integer, Y_Integer))
                        End If
                    Next Y_Integer
                Catch ex As Exception
                    WriteLog(ex)
                End Try
                FRMGraph.GRA_Data.Series.Add(Series)
                Dim svs As DevExpress.XtraCharts.SwiftPlotSeriesViewBase = Series.View
                svs.AxisY = FORMGraph.GraphAxisY2
            Next X_Integer
        Catch ex As Exception
            WriteLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Sums NumLengthSegments + 1 over the pipes of each plotted path and returns the largest sum,
    ''' or 0 when no plot has a path; plots whose path index is negative are skipped. For paths of 8
    ''' and 11 points it returns 11, the smallest NumProfilePoints that fits every row.
    ''' </summary>
    Public Function GetMaxPointsInAnyProfileFlowPath() As Integer
        Dim PipeIndex As Integer
        Dim MaxPointsSoFar As Integer
        MaxPointsSoFar = 0
        For PlotIndex As Integer = 1 To NumProfilePlots
            Dim NumPts As Integer = 0
            Dim FlowPathIndex As Integer = ProfileFlowPathIndexForPlot(PlotIndex)
            If FlowPathIndex >= 0 Then
                With ProfileFlowPaths(FlowPathIndex)
                    For j As Integer = 1 To .NumPipes
                        PipeIndex = .PipeIndex(j)
                        NumPts += PipeObj(PipeIndex).NumLengthSegments + 1
                    Next j
                End With
                If NumPts > MaxPointsSoFar Then
                    MaxPointsSoFar = NumPts
                End If
            End If
        Next PlotIndex
        GetMaxPointsInAnyProfileFlowPath = MaxPointsSoFar

    End Function
    ''' <summary>
    ''' Same count over the gradeline plots; its result bounds NumGradelinePoints.
    ''' </summary>
    Public Function GetMaxPointsInAnyGradelineFlowPath() As Integer
        Dim PipeIndex As Integer
        Dim MaxPointsSoFar As Integer
        MaxPointsSoFar = 0
        For PlotIndex As Integer = 1 To NumGradelinePlots
            Dim NumPts As Integer = 0
            Dim FlowPathIndex As Integer = GradelineFlowPathIndexForPlot(PlotIndex)
            If FlowPathIndex >= 0 Then
                With GradelineFlowPaths(FlowPathIndex)
                    For j As Integer = 1 To .NumPipes
                        PipeIndex = .PipeIndex(j)
                        NumPts += PipeObj(PipeIndex).NumLengthSegments + 1
                    Next j
                End With
                If NumPts > MaxPointsSoFar Then
                    MaxPointsSoFar = NumPts
                End If
            End If
        Next PlotIndex
        GetMaxPointsInAnyGradelineFlowPath = MaxPointsSoFar

    End Function

    ''' <summary>
    ''' Must run before a first PlotProfile, since the offsets it stores become the starting X of
    ''' each profile row.
    ''' </summary>
    Public Sub SetupProfileOffsets()

        ' Determines how the various profile plots should be offset with respect to each other. To work
        ' properly, the flow path indexes should already be defined for each plot and the pipes should
        ' already have the flow direction set so that the profile plot progresses from pipe to pipe in
        ' the proper direction. The offsets are determined for each plot as each flow path is looked at.
        ' When a flow path is traced, if there is a previously defined plot that includes a common
        ' pipe, the starting point in both plots is set to the same value. The FlowPathLengthFeetOffSet property
        ' is set to the non-zero value for one of the flow paths. For the other flow paths where the
        ' FlowPathLengthFeetOffSet property is still zero, set the value to the equivalent value. This
        ' does not apply if the flow paths come to an end of the pipe system at a common pipe. In
        ' such a case, set the starting points to the end of the one or the other plot, whichever reaches
        ' farthest in the pipe system.

        Dim PlotIndex As Integer
        Dim PlotIndex1 As Integer
        Dim FlowPathIndex As Integer
        Dim FlowPathIndex1 As Integer
        Dim FirstDataPointFeet As Single
        Dim DiagramChanged As Boolean
        ' ------------------ Initialize the flow path start offset variables.
        For PlotIndex = 1 To NumProfilePlots
            FlowPathIndex = ProfileFlowPathIndexForPlot(PlotIndex)
            If FlowPathIndex >= 0 Then
                ' -1 marks a path not yet placed; only negative offsets are looked at below.
                ProfileFlowPaths(FlowPathIndex).FlowPathLengthFeetOffSet = -1
            End If
        Next PlotIndex
        DiagramChanged = True
        ' Another pass runs whenever the previous pass found a pair of unplaced paths sharing
        ' PipeIndexCommon.
        Do While True = DiagramChanged
            DiagramChanged = False

            For PlotIndex = 1 To NumProfilePlots
                ' FirstDataPointFeet −1 means no end-aligned partner has been found yet; it
                ' collects the longest PathLengthFeet among this path and partners whose common
                ' pipe is last in both.
                FirstDataPointFeet = -1
                FlowPathIndex = ProfileFlowPathIndexForPlot(PlotIndex)
                If FlowPathIndex >= 0 Then
                    If ProfileFlowPaths(FlowPathIndex).FlowPathLengthFeetOffSet < 0 Then
                        For PlotIndex1 = 1 To NumProfilePlots
                            FlowPathIndex1 = ProfileFlowPathIndexForPlot(PlotIndex1)
                            If Not FlowPathIndex1 = FlowPathIndex AndAlso FlowPathIndex1 >= 0 AndAlso ProfileFlowPaths(FlowPathIndex1).FlowPathLengthFeetOffSet < 0 Then
                                If ProfileFlowPaths(FlowPathIndex).PipeIndexCommon = ProfileFlowPaths(FlowPathIndex1).PipeIndexCommon Then
                                    DiagramChanged = True
                                    If ProfileFlowPaths(FlowPathIndex).PipeIndexCommon = ProfileFlowPaths(FlowPathIndex).PipeIndexFirst And ProfileFlowPaths(FlowPathIndex1).PipeIndexCommon = ProfileFlowPaths(FlowPathIndex1).PipeIndexFirst Then
                                        ' Here the common point is at the beginning of both flow paths. Do nothing.
                                    ElseIf ProfileFlowPaths(FlowPathIndex).PipeIndexCommon = ProfileFlowPaths(FlowPathIndex).PipeIndexLast And ProfileFlowPaths(FlowPathIndex1).PipeIndexCommon = ProfileFlowPaths(FlowPathIndex1).PipeIndexLast Then
                                        ' Here the common point is at the end of both flow paths.
                                        If ProfileFlowPaths(FlowPathIndex).PathLengthFeet > FirstDataPointFeet Then
                                            FirstDataPointFeet = ProfileFlowPaths(FlowPathIndex).PathLengthFeet
                                        End If
                                        If ProfileFlowPaths(FlowPathIndex1).PathLengthFeet > FirstDataPointFeet Then
                                            FirstDataPointFeet = ProfileFlowPaths(FlowPathIndex1).PathLengthFeet
                                        End If
                                    Else
                                        ' Here at least on flow path must start or end in the middle. Do nothing.
                                    End If
                                End If
                            End If
                        Next
                        ' For two unplaced paths of 800 ft and 500 ft whose common pipe is last in
                        ' both, FirstDataPointFeet becomes 800, giving offsets 0 and 300, so both
                        ' curves end at 800. With no such partner the offset is 0.
                        If FirstDataPointFeet > 0 Then
                            ProfileFlowPaths(FlowPathIndex).FlowPathLengthFeetOffSet = FirstDataPointFeet - ProfileFlowPaths(FlowPathIndex).PathLengthFeet
                        Else
                            ProfileFlowPaths(FlowPathIndex).FlowPathLengthFeetOffSet = 0
                        End If
                        ' Unplaced partners that share the common pipe get the same reference, so
                        ' they are placed in this same pass.
                        For PlotIndex1 = 1 To NumProfilePlots
                            FlowPathIndex1 = ProfileFlowPathIndexForPlot(PlotIndex1)
                            If Not FlowPathIndex1 = FlowPathIndex AndAlso FlowPathIndex1 >= 0 AndAlso ProfileFlowPaths(FlowPathIndex1).FlowPathLengthFeetOffSet < 0 Then
                                If ProfileFlowPaths(FlowPathIndex).PipeIndexCommon = ProfileFlowPaths(FlowPathIndex1).PipeIndexCommon Then
                                    If FirstDataPointFeet > 0 Then
                                        ProfileFlowPaths(FlowPathIndex1).FlowPathLengthFeetOffSet = FirstDataPointFeet - ProfileFlowPaths(FlowPathIndex1).PathLengthFeet

                                    Else
                                        ProfileFlowPaths(FlowPathIndex1).FlowPathLengthFeetOffSet = 0
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        Loop
        ' ------------------ Inaccessible flow paths are simply left at start with zero offset. These should already have been identified.
        For PlotIndex = 1 To NumProfilePlots
            FlowPathIndex = ProfileFlowPathIndexForPlot(PlotIndex)
            If FlowPathIndex >= 0 Then
                If ProfileFlowPaths(FlowPathIndex).FlowPathLengthFeetOffSet < 0 Then
                    ProfileFlowPaths(FlowPathIndex).FlowPathLengthFeetOffSet = 0
                End If
            End If
        Next PlotIndex
    End Sub

    ''' <summary>
    ''' Returns one base-unit value at segment end PipeSeg of pipe PipeIndex. Elevation comes
    ''' straight from pipe geometry. Outputs outside the interpolated group return the inlet value
    ''' at every segment end; the others take the inlet at 0, the outlet at the last index, and a
    ''' linear interpolation in between. Steady-state values come from GetPipeOutputVars, every
    ''' other PlotType from TransOutFile at TimeStep.
    ''' </summary>
    Private Function GetSingleValue(ByRef PlotType As GlobalMod.paramValEnum, ByRef PipeIndex As Integer, ByRef PipeSeg As Integer, ByRef OutputParameter As GlobalMod.GraphProfileEnum, ByRef TimeStep As Integer) As Single

        ' Returns a single value as needed for designalert or gradeline.

        Dim OutputsAreAtPipeEnds As Boolean

        Dim ElevationStart As Single
        Dim ElevationEnd As Single
        Dim ParameterStart As Single
        Dim ParameterEnd As Single
        Dim ParameterCurrent As Single

        Dim VarType As Integer
        Dim PSIAOut() As Double
        Dim ReturnInBaseUnits As Boolean
        Dim ObjType As GlobalMod.TransObjTypeEnum
        With PipeObj(PipeIndex)
            ' Elevation returns before any output lookup, so TimeStep and PlotType do not affect
            ' it.
            Select Case OutputParameter
                Case GraphProfileEnum.GraphProfileElevation
                    GetSingleValue = .LengthSegmentEndElevFeet(PipeSeg)
                    Exit Function
                ' Grade lines, pressures and temperatures vary along the pipe and are
                ' interpolated; any other output is taken from the inlet at every segment end.
                Case GraphProfileEnum.GraphProfileEGL, GraphProfileEnum.GraphProfileHGL, GraphProfileEnum.GraphProfilePressureStagnation, GraphProfileEnum.GraphProfilePressureStatic, GraphProfileEnum.GraphProfileTemperature, GraphProfileEnum.GraphProfileTemperatureWall, GraphProfileEnum.GraphProfileTemperatureOuterSurf
                    OutputsAreAtPipeEnds = False
                Case Else
                    OutputsAreAtPipeEnds = True
            End Select

            If PipeSeg = 0 Or OutputsAreAtPipeEnds Then
                VarType = PipeProfileParameters(OutputParameter).InletPipeOutputType
                If PlotType = paramValEnum.paramValSteadyState Then
                    ' GetPipeOutputVars fills an array indexed by pipe, so the array is sized up
                    ' to PipeIndex and only that entry is read.
                    ReDim PSIAOut(PipeIndex)
                    Call GetPipeOutputVars(PSIAOut, VarType, "", PipeIndex, False, False, -1, False, 3)
                    GetSingleValue = PSIAOut(PipeIndex)
                Else
                    ObjType = TransObjTypeEnum.TransObjTypePipe
                    ReturnInBaseUnits = True
                    ' Transient values are read for this pipe at TimeStep in base units, so the
                    ' caller's factor and offset still apply.
                    GetSingleValue = TransOutFile.GetSingleValue(ObjType, PipeIndex, VarType, 0, TimeStep, "None", ReturnInBaseUnits, 0)
                End If


            ElseIf PipeSeg = .NumLengthSegments Then
                ' At the last segment end the outlet output of the parameter is used instead of
                ' the inlet.
                VarType = PipeProfileParameters(OutputParameter).OutletPipeOutputType
                If PlotType = paramValEnum.paramValSteadyState Then
                    ReDim PSIAOut(PipeIndex)
                    Call GetPipeOutputVars(PSIAOut, VarType, "", PipeIndex, False, False, -1, False, 3)
                    GetSingleValue = PSIAOut(PipeIndex)
                Else
                    ObjType = TransObjTypeEnum.TransObjTypePipe
                    ReturnInBaseUnits = True
                    GetSingleValue = TransOutFile.GetSingleValue(ObjType, PipeIndex, VarType, 0, TimeStep, "None", ReturnInBaseUnits, 0)
                End If

            Else
                ' Interior points get a linear interpolation by distance: with inlet 100, outlet
                ' 80 and LengthCumulative 25 of a 100 ft pipe, the result is 95.
                Select Case OutputParameter
                    Case GraphProfileEnum.GraphProfileEGL, GraphProfileEnum.GraphProfileHGL, GraphProfileEnum.GraphProfileTemperature, GraphProfileEnum.GraphProfileTemperatureWall, GraphProfileEnum.GraphProfileTemperatureOuterSurf
                        If PlotType = paramValEnum.paramValSteadyState Then
                            VarType = PipeProfileParameters(OutputParameter).InletPipeOutputType
                            ReDim PSIAOut(PipeIndex)
                            Call GetPipeOutputVars(PSIAOut, VarType, "", PipeIndex, False, False, -1, False, 3)
                            ParameterStart = PSIAOut(PipeIndex)
                            VarType = PipeProfileParameters(OutputParameter).OutletPipeOutputType
                            ReDim PSIAOut(PipeIndex)
                            Call GetPipeOutputVars(PSIAOut, VarType, "", PipeIndex, False, False, -1, False, 3)
                            ParameterEnd = PSIAOut(PipeIndex)
                        Else
                            ObjType = TransObjTypeEnum.TransObjTypePipe
                            ReturnInBaseUnits = True
                            VarType = PipeProfileParameters(OutputParameter).InletPipeOutputType
                            ParameterStart = TransOutFile.GetSingleValue(ObjType, PipeIndex, VarType, 0, TimeStep, "None", ReturnInBaseUnits, 0)
                            VarType = PipeProfileParameters(OutputParameter).OutletPipeOutputType
                            ParameterEnd = TransOutFile.GetSingleValue(ObjType, PipeIndex, VarType, 0, TimeStep, "None", ReturnInBaseUnits, 0)
                        End If
                        GetSingleValue = Interpolate_Y(.LengthCumulative(PipeSeg), 0, .LengthTotalFeet, ParameterStart, ParameterEnd)
                        Exit Function
                    ' Pressure is interpolated the same way, then corrected for the elevation of
                    ' this segment end.
                    Case GraphProfileEnum.GraphProfilePressureStagnation, GraphProfileEnum.GraphProfilePressureStatic
                        If PlotType = paramValEnum.paramValSteadyState Then
                            VarType = PipeProfileParameters(OutputParameter).InletPipeOutputType
                            ReDim PSIAOut(PipeIndex)
                            Call GetPipeOutputVars(PSIAOut, VarType, "", PipeIndex, False, False, -1, False, 3)
                            ParameterStart = PSIAOut(PipeIndex)
                            VarType = PipeProfileParameters(OutputParameter).OutletPipeOutputType
                            ReDim PSIAOut(PipeIndex)
                            Call GetPipeOutputVars(PSIAOut, VarType, "", PipeIndex, False, False, -1, False, 3)
                            ParameterEnd = PSIAOut(PipeIndex)
                        Else
                            ObjType = TransObjTypeEnum.TransObjTypePipe
                            ReturnInBaseUnits = True
                            VarType = PipeProfileParameters(OutputParameter).InletPipeOutputType
                            ParameterStart = TransOutFile.GetSingleValue(ObjType, PipeIndex, VarType, 0, TimeStep, "None", ReturnInBaseUnits, 0)
                            VarType = PipeProfileParameters(OutputParameter).OutletPipeOutputType
                            ParameterEnd = TransOutFile.GetSingleValue(ObjType, PipeIndex, VarType, 0, TimeStep, "None", ReturnInBaseUnits, 0)
                        End If
                        ParameterCurrent = Interpolate_Y(.LengthCumulative(PipeSeg), 0, .LengthTotalFeet, ParameterStart, ParameterEnd)
                        ElevationStart = Interpolate_Y(.LengthCumulative(PipeSeg), 0, .LengthTotalFeet, .PipeElevationFeet(1), .PipeElevationFeet(2))
                        ElevationEnd = .LengthSegmentEndElevFeet(PipeSeg)
                        ' The correction uses the gap between the straight line through the pipe
                        ' end elevations and the actual segment-end elevation: if the line gives
                        ' 10 ft and the segment end sits at 4 ft, 6 ft times .HToP is added to the
                        ' interpolated pressure.
                        GetSingleValue = ParameterCurrent + (ElevationStart - ElevationEnd) * .HToP
                End Select
            End If
        End With
    End Function
    ''' <summary>
    ''' Finds the Y extremes of the whole-run max/min envelopes along the plotted paths and widens
    ''' them with every finite point already on Graph1. From these it derives rounded limits
    ''' ExpandedMinY and ExpandedMaxY and an interval count lowint, and sets Graph1's Y axis to
    ''' them. PlotType 0 means profile and 1 means grade line.
    ''' </summary>
    Public Sub SetupMaxMinScale(ByRef Graph1 As DevExpress.XtraCharts.ChartControl, ByRef PlotType As Integer)
        Dim PipeIndex As Integer
        Dim PipeOutputVar As Integer
        Dim GradelineParam As Integer
        Dim factor100 As Double
        Dim factorsmall As Double
        Dim flo As Double
        Dim MaxYSoFar As Double = -1.0E+30
        Dim ExpandedMaxY As Double
        Dim MinYSoFar As Double = 1.0E+30
        Dim value As Double
        Dim ExpandedMinY As Double
        Dim lowint As Double
        Dim deltab As Double
        Dim PlotIndex As Integer
        Dim FlowPathIndex As Integer
        ' Figures out maximum and minimum values in the graphible area of the plot.
        Select Case PlotType
            Case 0  ' profile.
                For PlotIndex = 1 To NumProfilePlots
                    FlowPathIndex = ProfileFlowPathIndexForPlot(PlotIndex)
                    If FlowPathIndex >= 0 Then
                        With ProfileFlowPaths(FlowPathIndex)
                            For j As Integer = 1 To .NumPipes
                                PipeIndex = .PipeIndex(j)
                                ' Profile extremes come from the whole-run max and min in the
                                ' output file, converted with the primary factor and offset.
                                Select Case OutputParameter
                                    Case GraphProfileEnum.GraphProfileEGL, GraphProfileEnum.GraphProfileHGL, GraphProfileEnum.GraphProfileTemperature, GraphProfileEnum.GraphProfileTemperatureWall, GraphProfileEnum.GraphProfileTemperatureOuterSurf
                                        ' These parameters may be different at the two ends of the pipe.
                                        ' Compare all four values.
                                        PipeOutputVar = PipeProfileParameters(OutputParameter).InletPipeOutputType
                                        ' Inlet and outlet outputs both count for parameters that
                                        ' differ along the pipe.
                                        value = OffSetY + FactorY * TransOutFile.GetMaxMinValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, PipeOutputVar, MaxMinEnum.MaxFlag, True, 0, -1, -1, -1, "None", True)
                                        If value > MaxYSoFar Then
                                            MaxYSoFar = value
                                        End If
                                        value = OffSetY + FactorY * TransOutFile.GetMaxMinValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, PipeOutputVar, MaxMinEnum.MinFlag, True, 0, -1, -1, -1, "None", True)
                                        If value < MinYSoFar Then
                                            MinYSoFar = value
                                        End If
                                        PipeOutputVar = PipeProfileParameters(OutputParameter).OutletPipeOutputType
                                        value = OffSetY + FactorY * TransOutFile.GetMaxMinValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, PipeOutputVar, MaxMinEnum.MaxFlag, True, 0, -1, -1, -1, "None", True)
                                        If value > MaxYSoFar Then
                                            MaxYSoFar = value
                                        End If
                                        value = OffSetY + FactorY * TransOutFile.GetMaxMinValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, PipeOutputVar, MaxMinEnum.MinFlag, True, 0, -1, -1, -1, "None", True)
                                        If value < MinYSoFar Then
                                            MinYSoFar = value
                                        End If
                                    ' Elevation is scanned over the pipe's first end and every
                                    ' segment end.
                                    Case GraphProfileEnum.GraphProfileElevation
                                        ' This one does not have a single variable, and instead,
                                        ' Must use the minimum and maximum of the pipe.
                                        With PipeObj(PipeIndex)
                                            value = OffSetY + FactorY * .PipeElevationFeet(1)
                                            If value > MaxYSoFar Then
                                                MaxYSoFar = value
                                            End If
                                            value = OffSetY + FactorY * .PipeElevationFeet(1)
                                            If value < MinYSoFar Then
                                                MinYSoFar = value
                                            End If
                                            For k As Integer = 1 To .NumLengthSegments
                                                value = OffSetY + FactorY * .LengthSegmentEndElevFeet(k)
                                                If value > MaxYSoFar Then
                                                    MaxYSoFar = value
                                                End If
                                                value = OffSetY + FactorY * .LengthSegmentEndElevFeet(k)
                                                If value < MinYSoFar Then
                                                    MinYSoFar = value
                                                End If
                                            Next
                                        End With
                                    ' These parameters read only the inlet output's whole-run max
                                    ' and min.
                                    Case GraphProfileEnum.GraphProfileFrictionFactor, GraphProfileEnum.GraphProfileMassFlowrate, GraphProfileEnum.GraphProfileResidenceTime, GraphProfileEnum.GraphProfileReynoldsNumber, GraphProfileEnum.GraphProfileVelocity, GraphProfileEnum.GraphProfileVolumetricFlowrate
                                        ' These should be the same no matter which end of the pipe.
                                        PipeOutputVar = PipeProfileParameters(OutputParameter).InletPipeOutputType
                                        value = OffSetY + FactorY * TransOutFile.GetMaxMinValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, PipeOutputVar, MaxMinEnum.MaxFlag, True, 0, -1, -1, -1, "None", True)
                                        If value > MaxYSoFar Then
                                            MaxYSoFar = value
                                        End If
                                        value = OffSetY + FactorY * TransOutFile.GetMaxMinValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, PipeOutputVar, MaxMinEnum.MinFlag, True, 0, -1, -1, -1, "None", True)
                                        If value < MinYSoFar Then
                                            MinYSoFar = value
                                        End If
                                    Case GraphProfileEnum.GraphProfilePressureStagnation, GraphProfileEnum.GraphProfilePressureStatic
                                        ' These are not the same at both ends of the pipe. Need to compare several values to
                                        ' find the minimum max or maximum min of all of them.  Now stagnation pressure is always
                                        ' The same at both ends of the pipe, so we can just consider the max from the inlet of
                                        ' the pipe.
                                        PipeOutputVar = 14
                                        value = OffSetY + FactorY * TransOutFile.GetMaxMinValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, PipeOutputVar, MaxMinEnum.MaxFlag, True, 0, -1, -1, -1, "None", True)
                                        If value > MaxYSoFar Then
                                            MaxYSoFar = value
                                        End If
                                        PipeOutputVar = 15
                                        value = OffSetY + FactorY * TransOutFile.GetMaxMinValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, PipeOutputVar, MaxMinEnum.MinFlag, True, 0, -1, -1, -1, "None", True)
                                        If value < MinYSoFar Then
                                            MinYSoFar = value
                                        End If
                                End Select
                            Next
                        End With
                    End If
                Next
            ' Gradeline plots read their own parameter code per plot: 1 scans geometry, 0 and 3
            ' scan inlet and outlet envelopes, and other codes add nothing.
            Case 1  ' gradeline
                For PlotIndex = 1 To NumGradelinePlots
                    FlowPathIndex = GradelineFlowPathIndexForPlot(PlotIndex)
                    GradelineParam = GradelineParameterForPlot(PlotIndex)
                    With GradelineFlowPaths(FlowPathIndex)
                        For j As Integer = 1 To .NumPipes
                            PipeIndex = .PipeIndex(j)
                            Select Case GradelineParam
                                Case 1   ' Elevation
                                    With PipeObj(PipeIndex)
                                        value = OffSetY + FactorY * .PipeElevationFeet(1)
                                        If value > MaxYSoFar Then
                                            MaxYSoFar = value
                                        End If
                                        value = OffSetY + FactorY * .PipeElevationFeet(1)
                                        If value < MinYSoFar Then
                                            MinYSoFar = value
                                        End If
                                        For k As Integer = 1 To .NumLengthSegments
                                            value = OffSetY + FactorY * .LengthSegmentEndElevFeet(k)
                                            If value > MaxYSoFar Then
                                                MaxYSoFar = value
                                            End If
                                            value = OffSetY + FactorY * .LengthSegmentEndElevFeet(k)
                                            If value < MinYSoFar Then
                                                MinYSoFar = value
                                            End If
                                        Next
                                    End With
                                Case 0, 3
                                    ' The gradeline code is used directly as the
                                    ' PipeProfileParameters index.
                                    PipeOutputVar = PipeProfileParameters(GradelineParam).InletPipeOutputType
                                    value = OffSetY + FactorY * TransOutFile.GetMaxMinValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, PipeOutputVar, MaxMinEnum.MaxFlag, True, 0, -1, -1, -1, "None", True)
                                    If value > MaxYSoFar Then
                                        MaxYSoFar = value
                                    End If
                                    value = OffSetY + FactorY * TransOutFile.GetMaxMinValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, PipeOutputVar, MaxMinEnum.MinFlag, True, 0, -1, -1, -1, "None", True)
                                    If value < MinYSoFar Then
                                        MinYSoFar = value
                                    End If
                                    PipeOutputVar = PipeProfileParameters(GradelineParam).OutletPipeOutputType
                                    value = OffSetY + FactorY * TransOutFile.GetMaxMinValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, PipeOutputVar, MaxMinEnum.MaxFlag, True, 0, -1, -1, -1, "None", True)
                                    If value > MaxYSoFar Then
                                        MaxYSoFar = value
                                    End If
                                    value = OffSetY + FactorY * TransOutFile.GetMaxMinValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, PipeOutputVar, MaxMinEnum.MinFlag, True, 0, -1, -1, -1, "None", True)
                                    If value < MinYSoFar Then
                                        MinYSoFar = value
                                    End If
                            End Select
                        Next
                    End With
                Next
        End Select

        ' Points already on the chart widen the range too, skipping infinities and NaN, so the
        ' drawn curves fit inside the resulting range.
        With Graph1
            For y As Integer = 0 To .Series.Count - 1
                For x As Integer = 0 To .Series(y).Points.Count - 1
                    value = .Series(y).Points(x).Values(0)
                    If Not (Double.IsInfinity(value) Or Double.IsNaN(value)) Then
                        If value > MaxYSoFar Then
                            MaxYSoFar = value
                        End If
                        If value < MinYSoFar Then
                            MinYSoFar = value
                        End If
                    End If
                Next
            Next
        End With

        ' With nothing found, the starting values leave MaxYSoFar below MinYSoFar, and the axis
        ' goes to GraphSetMinMaxReset instead; equal extremes take the same route.
        If MaxYSoFar <= MinYSoFar Then
            FRMGraph.GraphSetMinMaxReset(Graph1)
        Else
            deltab = MaxYSoFar - MinYSoFar
            If Math.Abs(MaxYSoFar) > Math.Abs(MinYSoFar) Then
                factorsmall = Math.Abs(factorsmall / (MaxYSoFar))
            Else
                factorsmall = Math.Abs(factorsmall / (MinYSoFar))
            End If
            ' Default interval count for any branch below that sets none.
            lowint = 4

            ' Make it a little better so that there are one fewer minor intervals and minimum and maximum are not usually exactly equal.

            If deltab > MinYSoFar And MinYSoFar >= 0 Then ' zero is included unless it is very close to the minimum value.
                ' The axis starts at zero when all values are non-negative and the spread exceeds
                ' the minimum, for example 5 to 370.
                ExpandedMinY = 0
                ' flo is the decade of the maximum, and Int rounds it down even for logs below
                ' zero: 370 gives 2 and 0.37 gives −1, so factor100 is 100 or 0.1, carrying the
                ' sign of the maximum.
                flo = Int(Math.Log(Math.Abs(MaxYSoFar)) / Math.Log(10))
                factor100 = 10 ^ flo * Math.Sign(MaxYSoFar)
                value = Math.Abs(MaxYSoFar / factor100)
                ' The maximum is rounded up to the next step of 1.2, 1.5, 2, 3, 4, 5, 6, 8 or 10
                ' times the decade, with an interval count suited to that step: 370 gives value
                ' 3.7, so ExpandedMaxY = 400 with 8 intervals of 50.
                If value < 1.2 Then
                    ExpandedMaxY = 1.2 * factor100
                    lowint = 6
                ElseIf value < 1.5 Then
                    ExpandedMaxY = 1.5 * factor100
                    lowint = 3
                ElseIf value < 2 Then
                    ExpandedMaxY = 2 * factor100
                    lowint = 4
                ElseIf value < 3 Then
                    ExpandedMaxY = 3 * factor100
                    lowint = 6
                ElseIf value < 4 Then
                    ExpandedMaxY = 4 * factor100
                    lowint = 8
                ElseIf value < 5 Then
                    ExpandedMaxY = 5 * factor100
                    lowint = 5
                ElseIf value < 6 Then
                    ExpandedMaxY = 6 * factor100
                    lowint = 6
                ElseIf value < 8 Then
                    ExpandedMaxY = 8 * factor100
                    lowint = 4
                Else
                    ExpandedMaxY = 10 * factor100
                    lowint = 4
                End If

            ElseIf deltab > Math.Abs(MaxYSoFar) And MaxYSoFar <= 0 Then   'zero included here only if very close to maximum value
                ' Mirror of the case above for all non-positive values: the top is 0 and the
                ' minimum is rounded away from zero, so −37 gives decade −10, value 3.7, and
                ' ExpandedMinY = −40 with 8 intervals.
                ExpandedMaxY = 0
                flo = Int(Math.Log(Math.Abs(MinYSoFar)) / Math.Log(10))
                factorsmall = 10 ^ flo * Math.Sign(MinYSoFar)
                value = Math.Abs(MinYSoFar / factorsmall)
                If value < 1.2 Then
                    ExpandedMinY = 1.2 * factorsmall
                    lowint = 6
                ElseIf value < 1.5 Then
                    ExpandedMinY = 1.5 * factorsmall
                    lowint = 3
                ElseIf value < 2 Then
                    ExpandedMinY = 2 * factorsmall
                    lowint = 4
                ElseIf value < 3 Then
                    ExpandedMinY = 3 * factorsmall
                    lowint = 6
                ElseIf value < 4 Then
                    ExpandedMinY = 4 * factorsmall
                    lowint = 8
                ElseIf value < 5 Then
                    ExpandedMinY = 5 * factorsmall
                    lowint = 5
                ElseIf value < 6 Then
                    ExpandedMinY = 6 * factorsmall
                    lowint = 6
                ElseIf value < 8 Then
                    ExpandedMinY = 8 * factorsmall
                    lowint = 4
                Else
                    ExpandedMinY = 10 * factorsmall
                    lowint = 4
                End If
            Else

                ' Neither end is pinned to zero here; each end gets its own signed decade, and
                ' equal factors mean both ends share decade and sign.
                flo = Int(Math.Log(Math.Abs(MaxYSoFar)) / Math.Log(10))
                factor100 = 10 ^ flo * Math.Sign(MaxYSoFar)
                flo = Int(Math.Log(Math.Abs(MinYSoFar)) / Math.Log(10))
                factorsmall = 10 ^ flo * Math.Sign(MinYSoFar)
                ' modifications are possible depending on the sign of the values at the limits and the size of the total interval compared to the minimum value.
                If factor100 = factorsmall Then
                    ' in all of these cases, the following applies.
                    value = Math.Abs(MaxYSoFar / factor100)
                    ' The maximum is rounded up on the same step ladder.
                    If value < 1.2 Then
                        ExpandedMaxY = 1.2 * factor100
                    ElseIf value < 1.5 Then
                        ExpandedMaxY = 1.5 * factor100
                    ElseIf value < 2 Then
                        ExpandedMaxY = 2 * factor100
                    ElseIf value < 3 Then
                        ExpandedMaxY = 3 * factor100
                    ElseIf value < 4 Then
                        ExpandedMaxY = 4 * factor100
                    ElseIf value < 5 Then
                        ExpandedMaxY = 5 * factor100
                    ElseIf value < 6 Then
                        ExpandedMaxY = 6 * factor100
                    ElseIf value < 8 Then
                        ExpandedMaxY = 8 * factor100
                    Else
                        ExpandedMaxY = 10 * factor100
                    End If

                    ' first modifications occur if the minimum is positive and max and min are on the same scale.
                    If MinYSoFar > 0 Then
                        ' A positive minimum is rounded down to the step below it, so 230 with
                        ' decade 100 (value 2.3) gives 200.
                        value = Math.Abs(MinYSoFar / factorsmall)
                        If value < 1.2 Then
                            ExpandedMinY = 1 * factorsmall
                        ElseIf value < 1.5 Then
                            ExpandedMinY = 1.2 * factorsmall
                        ElseIf value < 2 Then
                            ExpandedMinY = 1.5 * factorsmall
                        ElseIf value < 3 Then
                            ExpandedMinY = 2 * factorsmall
                        ElseIf value < 4 Then
                            ExpandedMinY = 3 * factorsmall
                        ElseIf value < 5 Then
                            ExpandedMinY = 4 * factorsmall
                        ElseIf value < 6 Then
                            ExpandedMinY = 5 * factorsmall
                        ElseIf value < 8 Then
                            ExpandedMinY = 6 * factorsmall
                        Else
                            ExpandedMinY = 8 * factorsmall
                        End If
                        ' The first multiple of factor100 that NearRealNumbers matches to the span
                        ' picks the interval count; for bounds 200 and 400 the span is 2 ×
                        ' factor100, which gives 4 intervals of 50.
                        If NearRealNumbers(ExpandedMaxY - ExpandedMinY, 0.2 * factor100, 0.99999) Then
                            lowint = 4
                        ElseIf NearRealNumbers(ExpandedMaxY - ExpandedMinY, 0.3 * factor100, 0.99999) Then
                            lowint = 6
                        ElseIf NearRealNumbers(ExpandedMaxY - ExpandedMinY, 0.5 * factor100, 0.99999) Then
                            lowint = 5
                        ElseIf NearRealNumbers(ExpandedMaxY - ExpandedMinY, 0.8 * factor100, 0.99999) Then
                            lowint = 4
                        ElseIf NearRealNumbers(ExpandedMaxY - ExpandedMinY, 1 * factor100, 0.99999) Then
                            lowint = 4
                        ElseIf NearRealNumbers(ExpandedMaxY - ExpandedMinY, 1.5 * factor100, 0.99999) Then
                            lowint = 3
                        ElseIf NearRealNumbers(ExpandedMaxY - ExpandedMinY, 1.8 * factor100, 0.99999) Then
                            lowint = 9
                        ElseIf NearRealNumbers(ExpandedMaxY - ExpandedMinY, 2 * factor100, 0.99999) Then
                            lowint = 4
                        ElseIf NearRealNumbers(ExpandedMaxY - ExpandedMinY, 2.5 * factor100, 0.99999) Then
                            lowint = 5
                        ElseIf NearRealNumbers(ExpandedMaxY - ExpandedMinY, 3 * factor100, 0.99999) Then
                            lowint = 6
                        ElseIf NearRealNumbers(ExpandedMaxY - ExpandedMinY, 4 * factor100, 0.99999) Then
                            lowint = 4
                        ElseIf NearRealNumbers(ExpandedMaxY - ExpandedMinY, 5 * factor100, 0.99999) Then
                            lowint = 5
                        ElseIf NearRealNumbers(ExpandedMaxY - ExpandedMinY, 6 * factor100, 0.99999) Then
                            lowint = 6
                        Else
                            lowint = 4
                        End If
                    ElseIf Math.Abs(MinYSoFar) < MaxYSoFar And MaxYSoFar > 0 Then
                        ' maximum is positive, minimum is negative and total interval exceeds minimum.
                        ' Apply the default to the minimum value.
                        value = Math.Abs(MinYSoFar / factorsmall)
                        ' The minimum is rounded away from zero on the same ladder.
                        If value < 1.2 Then
                            ExpandedMinY = 1.2 * factorsmall
                        ElseIf value < 1.5 Then
                            ExpandedMinY = 1.5 * factorsmall
                        ElseIf value < 2 Then
                            ExpandedMinY = 2 * factorsmall
                        ElseIf value < 3 Then
                            ExpandedMinY = 3 * factorsmall
                        ElseIf value < 4 Then
                            ExpandedMinY = 4 * factorsmall
                        ElseIf value < 5 Then
                            ExpandedMinY = 5 * factorsmall
                        ElseIf value < 6 Then
                            ExpandedMinY = 6 * factorsmall
                        ElseIf value < 8 Then
                            ExpandedMinY = 8 * factorsmall
                        Else
                            ExpandedMinY = 10 * factorsmall
                        End If
                        ' The interval count comes from the step that ExpandedMaxY reached,
                        ' falling back to 4.
                        If NearRealNumbers(ExpandedMaxY, factor100, 0.99999) Then
                            lowint = 4
                        ElseIf NearRealNumbers(ExpandedMaxY, 1.2 * factor100, 0.99999) Then
                            lowint = 12
                        ElseIf NearRealNumbers(ExpandedMaxY, 1.5 * factor100, 0.99999) Then
                            lowint = 6
                        ElseIf NearRealNumbers(ExpandedMaxY, 2 * factor100, 0.99999) Then
                            lowint = 4
                        ElseIf NearRealNumbers(ExpandedMaxY, 3 * factor100, 0.99999) Then
                            lowint = 6
                        ElseIf NearRealNumbers(ExpandedMaxY, 4 * factor100, 0.99999) Then
                            lowint = 8
                        ElseIf NearRealNumbers(ExpandedMaxY, 5 * factor100, 0.99999) Then
                            lowint = 10
                        ElseIf NearRealNumbers(ExpandedMaxY, 6 * factor100, 0.99999) Then
                            lowint = 6
                        ElseIf NearRealNumbers(ExpandedMaxY, 8 * factor100, 0.99999) Then
                            lowint = 8
                        ElseIf NearRealNumbers(ExpandedMaxY, 10 * factor100, 0.99999) Then
                            lowint = 10
                        Else
                            lowint = 4
                        End If
                    ElseIf Math.Abs(MinYSoFar) > Math.Abs(MaxYSoFar) And MaxYSoFar > 0 Then
                        ' The minimum is negative, maximum is positive and the total interval is less than minimum.
                        value = Math.Abs(MinYSoFar / factorsmall)
                        If value < 1.2 Then
                            ExpandedMinY = 1.2 * factorsmall
                        ElseIf value < 1.5 Then
                            ExpandedMinY = 1.5 * factorsmall
                        ElseIf value < 2 Then
                            ExpandedMinY = 2 * factorsmall
                        ElseIf value < 3 Then
                            ExpandedMinY = 3 * factorsmall
                        ElseIf value < 4 Then
                            ExpandedMinY = 4 * factorsmall
                        ElseIf value < 5 Then
                            ExpandedMinY = 5 * factorsmall
                        ElseIf value < 6 Then
                            ExpandedMinY = 6 * factorsmall
                        ElseIf value < 8 Then
                            ExpandedMinY = 8 * factorsmall
                        Else
                            ExpandedMinY = 10 * factorsmall
                        End If
                        ' The axis is made symmetric about zero, taking its size from the rounded
                        ' minimum.
                        ExpandedMaxY = -ExpandedMinY
                        If NearRealNumbers(ExpandedMaxY, factor100, 0.99999) Then
                            lowint = 4
                        ElseIf NearRealNumbers(ExpandedMaxY, 1.2 * factor100, 0.99999) Then
                            lowint = 12
                        ElseIf NearRealNumbers(ExpandedMaxY, 1.5 * factor100, 0.99999) Then
                            lowint = 6
                        ElseIf NearRealNumbers(ExpandedMaxY, 2 * factor100, 0.99999) Then
                            lowint = 4
                        ElseIf NearRealNumbers(ExpandedMaxY, 3 * factor100, 0.99999) Then
                            lowint = 6
                        ElseIf NearRealNumbers(ExpandedMaxY, 4 * factor100, 0.99999) Then
                            lowint = 8
                        ElseIf NearRealNumbers(ExpandedMaxY, 5 * factor100, 0.99999) Then
                            lowint = 10
                        ElseIf NearRealNumbers(ExpandedMaxY, 6 * factor100, 0.99999) Then
                            lowint = 6
                        ElseIf NearRealNumbers(ExpandedMaxY, 8 * factor100, 0.99999) Then
                            lowint = 8
                        ElseIf NearRealNumbers(ExpandedMaxY, 10 * factor100, 0.99999) Then
                            lowint = 10
                        Else
                            lowint = 4
                        End If
                    Else
                        ' Remaining case: the minimum is rounded away from zero and the maximum
                        ' toward zero, one step smaller in magnitude. For −370 and −230 with
                        ' decade −100 this gives −400 and −200, a span matching 2 × factor100 and
                        ' so 4 intervals.
                        value = Math.Abs(MinYSoFar / factorsmall)
                        If value < 1.2 Then
                            ExpandedMinY = 1.2 * factorsmall
                        ElseIf value < 1.5 Then
                            ExpandedMinY = 1.5 * factorsmall
                        ElseIf value < 2 Then
                            ExpandedMinY = 2 * factorsmall
                        ElseIf value < 3 Then
                            ExpandedMinY = 3 * factorsmall
                        ElseIf value < 4 Then
                            ExpandedMinY = 4 * factorsmall
                        ElseIf value < 5 Then
                            ExpandedMinY = 5 * factorsmall
                        ElseIf value < 6 Then
                            ExpandedMinY = 6 * factorsmall
                        ElseIf value < 8 Then
                            ExpandedMinY = 8 * factorsmall
                        Else
                            ExpandedMinY = 10 * factorsmall
                        End If
                        ' The maximum is rounded toward zero, using the step below its value.
                        value = Math.Abs(MaxYSoFar / factor100)
                        If value < 1.2 Then
                            ExpandedMaxY = 1 * factor100
                        ElseIf value < 1.5 Then
                            ExpandedMaxY = 1.2 * factor100
                        ElseIf value < 2 Then
                            ExpandedMaxY = 1.5 * factor100
                        ElseIf value < 3 Then
                            ExpandedMaxY = 2 * factor100
                        ElseIf value < 4 Then
                            ExpandedMaxY = 3 * factor100
                        ElseIf value < 5 Then
                            ExpandedMaxY = 4 * factor100
                        ElseIf value < 6 Then
                            ExpandedMaxY = 5 * factor100
                        ElseIf value < 8 Then
                            ExpandedMaxY = 6 * factor100
                        Else
                            ExpandedMaxY = 8 * factor100
                        End If
                        ' The span is taken as min minus max here, which keeps the same sign as
                        ' the negative factor100 it is matched against.
                        If NearRealNumbers(ExpandedMinY - ExpandedMaxY, 0.2 * factor100, 0.99999) Then
                            lowint = 4
                        ElseIf NearRealNumbers(ExpandedMinY - ExpandedMaxY, 0.3 * factor100, 0.99999) Then
                            lowint = 6
                        ElseIf NearRealNumbers(ExpandedMinY - ExpandedMaxY, 0.5 * factor100, 0.99999) Then
                            lowint = 5
                        ElseIf NearRealNumbers(ExpandedMinY - ExpandedMaxY, 0.8 * factor100, 0.99999) Then
                            lowint = 4
                        ElseIf NearRealNumbers(ExpandedMinY - ExpandedMaxY, 1 * factor100, 0.99999) Then
                            lowint = 4
                        ElseIf NearRealNumbers(ExpandedMinY - ExpandedMaxY, 1.5 * factor100, 0.99999) Then
                            lowint = 3
                        ElseIf NearRealNumbers(ExpandedMinY - ExpandedMaxY, 1.8 * factor100, 0.99999) Then
                            lowint = 9
                        ElseIf NearRealNumbers(ExpandedMinY - ExpandedMaxY, 2 * factor100, 0.99999) Then
                            lowint = 4
                        ElseIf NearRealNumbers(ExpandedMinY - ExpandedMaxY, 2.5 * factor100, 0.99999) Then
                            lowint = 5
                        ElseIf NearRealNumbers(ExpandedMinY - ExpandedMaxY, 3 * factor100, 0.99999) Then
                            lowint = 6
                        ElseIf NearRealNumbers(ExpandedMinY - ExpandedMaxY, 4 * factor100, 0.99999) Then
                            lowint = 4
                        ElseIf NearRealNumbers(ExpandedMinY - ExpandedMaxY, 5 * factor100, 0.99999) Then
                            lowint = 5
                        ElseIf NearRealNumbers(ExpandedMinY - ExpandedMaxY, 6 * factor100, 0.99999) Then
                            lowint = 6
                        Else
                            lowint = 4
                        End If
                    End If
                Else
                    ' Here the maximum and minimum are mostly on different scales.
                    value = Math.Abs(MaxYSoFar / factor100)
                    ' The ends are in different decades, so the maximum is rounded up within its
                    ' own decade first.
                    If value < 1.2 Then
                        ExpandedMaxY = 1.2 * factor100
                    ElseIf value < 1.5 Then
                        ExpandedMaxY = 1.5 * factor100
                    ElseIf value < 2 Then
                        ExpandedMaxY = 2 * factor100
                    ElseIf value < 3 Then
                        ExpandedMaxY = 3 * factor100
                    ElseIf value < 4 Then
                        ExpandedMaxY = 4 * factor100
                    ElseIf value < 5 Then
                        ExpandedMaxY = 5 * factor100
                    ElseIf value < 6 Then
                        ExpandedMaxY = 6 * factor100
                    ElseIf value < 8 Then
                        ExpandedMaxY = 8 * factor100
                    Else
                        ExpandedMaxY = 10 * factor100
                    End If
                    If MinYSoFar > 0 Then
                        ' A positive minimum is rounded down within its own decade; for example 90
                        ' and 170 give decades 10 and 100, bounds 80 and 200, and a span matching
                        ' 12 × factorsmall, so 6 intervals of 20.
                        value = Math.Abs(MinYSoFar / factorsmall)
                        If value < 1.2 Then
                            ExpandedMinY = 1 * factorsmall
                        ElseIf value < 1.5 Then
                            ExpandedMinY = 1.2 * factorsmall
                        ElseIf value < 2 Then
                            ExpandedMinY = 1.5 * factorsmall
                        ElseIf value < 3 Then
                            ExpandedMinY = 2 * factorsmall
                        ElseIf value < 4 Then
                            ExpandedMinY = 3 * factorsmall
                        ElseIf value < 5 Then
                            ExpandedMinY = 4 * factorsmall
                        ElseIf value < 6 Then
                            ExpandedMinY = 5 * factorsmall
                        ElseIf value < 8 Then
                            ExpandedMinY = 6 * factorsmall
                        Else
                            ExpandedMinY = 8 * factorsmall
                        End If
                        ' In this branch the span is matched against multiples of the minimum's
                        ' decade, not the maximum's.
                        If NearRealNumbers(ExpandedMaxY - ExpandedMinY, 2 * factorsmall, 0.99999) Then
                            lowint = 4
                        ElseIf NearRealNumbers(ExpandedMaxY - ExpandedMinY, 4 * factorsmall, 0.99999) Then
                            lowint = 4
                        ElseIf NearRealNumbers(ExpandedMaxY - ExpandedMinY, 5 * factorsmall, 0.99999) Then
                            lowint = 5
                        ElseIf NearRealNumbers(ExpandedMaxY - ExpandedMinY, 6 * factorsmall, 0.99999) Then
                            lowint = 6
                        ElseIf NearRealNumbers(ExpandedMaxY - ExpandedMinY, 7 * factorsmall, 0.99999) Then
                            lowint = 7
                        ElseIf NearRealNumbers(ExpandedMaxY - ExpandedMinY, 9 * factorsmall, 0.99999) Then
                            lowint = 9
                        ElseIf NearRealNumbers(ExpandedMaxY - ExpandedMinY, 12 * factorsmall, 0.99999) Then
                            lowint = 6
                        Else
                            lowint = 4
                        End If
                    ElseIf Math.Abs(MinYSoFar) < MaxYSoFar And MaxYSoFar > 0 Then
                        ' A negative minimum smaller in size than the maximum is rounded away from
                        ' zero within its own decade, so −3 and 370 give bounds −4 and 400.
                        value = Math.Abs(MinYSoFar / factorsmall)
                        If value < 1.2 Then
                            ExpandedMinY = 1.2 * factorsmall
                        ElseIf value < 1.5 Then
                            ExpandedMinY = 1.5 * factorsmall
                        ElseIf value < 2 Then
                            ExpandedMinY = 2 * factorsmall
                        ElseIf value < 3 Then
                            ExpandedMinY = 3 * factorsmall
                        ElseIf value < 4 Then
                            ExpandedMinY = 4 * factorsmall
                        ElseIf value < 5 Then
                            ExpandedMinY = 5 * factorsmall
                        ElseIf value < 6 Then
                            ExpandedMinY = 6 * factorsmall
                        ElseIf value < 8 Then
                            ExpandedMinY = 8 * factorsmall
                        Else
                            ExpandedMinY = 10 * factorsmall
                        End If
                        ' Only the step reached by the maximum sets the interval count, with 2 as
                        ' the fallback.
                        If NearRealNumbers(ExpandedMaxY, factor100, 0.99999) Then
                            lowint = 2
                        ElseIf NearRealNumbers(ExpandedMaxY, 1.2 * factor100, 0.99999) Then
                            lowint = 6
                        ElseIf NearRealNumbers(ExpandedMaxY, 1.5 * factor100, 0.99999) Then
                            lowint = 3
                        ElseIf NearRealNumbers(ExpandedMaxY, 2 * factor100, 0.99999) Then
                            lowint = 2
                        ElseIf NearRealNumbers(ExpandedMaxY, 3 * factor100, 0.99999) Then
                            lowint = 3
                        ElseIf NearRealNumbers(ExpandedMaxY, 4 * factor100, 0.99999) Then
                            lowint = 4
                        ElseIf NearRealNumbers(ExpandedMaxY, 5 * factor100, 0.99999) Then
                            lowint = 5
                        ElseIf NearRealNumbers(ExpandedMaxY, 6 * factor100, 0.99999) Then
                            lowint = 3
                        ElseIf NearRealNumbers(ExpandedMaxY, 8 * factor100, 0.99999) Then
                            lowint = 4
                        ElseIf NearRealNumbers(ExpandedMaxY, 10 * factor100, 0.99999) Then
                            lowint = 5
                        Else
                            lowint = 2
                        End If
                    ElseIf Math.Abs(MinYSoFar) > Math.Abs(MaxYSoFar) And MaxYSoFar > 0 Then
                        ' Same symmetric rule as in the equal-decade case, preceded by a WriteLog
                        ' call.
                        WriteLog()
                        value = Math.Abs(MinYSoFar / factorsmall)
                        If value < 1.2 Then
                            ExpandedMinY = 1.2 * factorsmall
                        ElseIf value < 1.5 Then
                            ExpandedMinY = 1.5 * factorsmall
                        ElseIf value < 2 Then
                            ExpandedMinY = 2 * factorsmall
                        ElseIf value < 3 Then
                            ExpandedMinY = 3 * factorsmall
                        ElseIf value < 4 Then
                            ExpandedMinY = 4 * factorsmall
                        ElseIf value < 5 Then
                            ExpandedMinY = 5 * factorsmall
                        ElseIf value < 6 Then
                            ExpandedMinY = 6 * factorsmall
                        ElseIf value < 8 Then
                            ExpandedMinY = 8 * factorsmall
                        Else
                            ExpandedMinY = 10 * factorsmall
                        End If
                        ' ExpandedMaxY mirrors the rounded minimum, so the axis is symmetric about
                        ' zero.
                        ExpandedMaxY = -ExpandedMinY
                        If NearRealNumbers(ExpandedMaxY, factor100, 0.99999) Then
                            lowint = 2
                        ElseIf NearRealNumbers(ExpandedMaxY, 1.2 * factor100, 0.99999) Then
                            lowint = 6
                        ElseIf NearRealNumbers(ExpandedMaxY, 1.5 * factor100, 0.99999) Then
                            lowint = 3
                        ElseIf NearRealNumbers(ExpandedMaxY, 2 * factor100, 0.99999) Then
                            lowint = 2
                        ElseIf NearRealNumbers(ExpandedMaxY, 3 * factor100, 0.99999) Then
                            lowint = 3
                        ElseIf NearRealNumbers(ExpandedMaxY, 4 * factor100, 0.99999) Then
                            lowint = 4
                        ElseIf NearRealNumbers(ExpandedMaxY, 5 * factor100, 0.99999) Then
                            lowint = 5
                        ElseIf NearRealNumbers(ExpandedMaxY, 6 * factor100, 0.99999) Then
                            lowint = 3
                        ElseIf NearRealNumbers(ExpandedMaxY, 8 * factor100, 0.99999) Then
                            lowint = 4
                        ElseIf NearRealNumbers(ExpandedMaxY, 10 * factor100, 0.99999) Then
                            lowint = 5
                        Else
                            lowint = 2
                        End If
                    Else
                        ' Here the minimum is negative or zero. The maximum is also negative or zero.
                        ' In this case, usually any values other than zero can be the maximum, but 
                        ' if the minimum is very close to zero, the maximum is forced to be zero.
                        value = Math.Abs(MinYSoFar / factorsmall)
                        If value < 1.2 Then
                            ExpandedMinY = 1.2 * factorsmall
                        ElseIf value < 1.5 Then
                            ExpandedMinY = 1.5 * factorsmall
                        ElseIf value < 2 Then
                            ExpandedMinY = 2 * factorsmall
                        ElseIf value < 3 Then
                            ExpandedMinY = 3 * factorsmall
                        ElseIf value < 4 Then
                            ExpandedMinY = 4 * factorsmall
                        ElseIf value < 5 Then
                            ExpandedMinY = 5 * factorsmall
                        ElseIf value < 6 Then
                            ExpandedMinY = 6 * factorsmall
                        ElseIf value < 8 Then
                            ExpandedMinY = 8 * factorsmall
                        Else
                            ExpandedMinY = 10 * factorsmall
                        End If
                        ' The maximum is rounded toward zero, one step smaller in magnitude.
                        value = Math.Abs(MaxYSoFar / factor100)
                        If value < 1.2 Then
                            ExpandedMaxY = 1 * factor100
                        ElseIf value < 1.5 Then
                            ExpandedMaxY = 1.2 * factor100
                        ElseIf value < 2 Then
                            ExpandedMaxY = 1.5 * factor100
                        ElseIf value < 3 Then
                            ExpandedMaxY = 2 * factor100
                        ElseIf value < 4 Then
                            ExpandedMaxY = 3 * factor100
                        ElseIf value < 5 Then
                            ExpandedMaxY = 4 * factor100
                        ElseIf value < 6 Then
                            ExpandedMaxY = 5 * factor100
                        ElseIf value < 8 Then
                            ExpandedMaxY = 6 * factor100
                        Else
                            ExpandedMaxY = 8 * factor100
                        End If
                        ' The span is min minus max and is matched against multiples of factor100,
                        ' with 4 as the fallback.
                        If NearRealNumbers(ExpandedMinY - ExpandedMaxY, 2 * factor100, 0.99999) Then
                            lowint = 4
                        ElseIf NearRealNumbers(ExpandedMinY - ExpandedMaxY, 4 * factor100, 0.99999) Then
                            lowint = 4
                        ElseIf NearRealNumbers(ExpandedMinY - ExpandedMaxY, 5 * factor100, 0.99999) Then
                            lowint = 5
                        ElseIf NearRealNumbers(ExpandedMinY - ExpandedMaxY, 6 * factor100, 0.99999) Then
                            lowint = 6
                        ElseIf NearRealNumbers(ExpandedMinY - ExpandedMaxY, 7 * factor100, 0.99999) Then
                            lowint = 7
                        ElseIf NearRealNumbers(ExpandedMinY - ExpandedMaxY, 9 * factor100, 0.99999) Then
                            lowint = 9
                        ElseIf NearRealNumbers(ExpandedMinY - ExpandedMaxY, 12 * factor100, 0.99999) Then
                            lowint = 6
                        Else
                            lowint = 4
                        End If
                    End If
                End If
            End If
            ' The rounded limits go to the chart's Y axis, split into lowint intervals.
            With CType(Graph1.Diagram, XYDiagram2D).AxisY
                ' The whole and visible ranges are set alike, so the chart opens on the full
                ' rounded span.
                .WholeRange.SetMinMaxValues(ExpandedMinY, ExpandedMaxY)
                .VisualRange.SetMinMaxValues(ExpandedMinY, ExpandedMaxY)
                ' Grid spacing example: 0 to 400 with 8 intervals gives 50.
                .NumericScaleOptions.GridSpacing = (ExpandedMaxY - ExpandedMinY) / lowint
            End With
        End If
    End Sub
    ''' <summary>
    ''' Scans the same sources as SetupMaxMinScale but stores the raw extremes in YMin/YMax and,
    ''' with a second axis, in Y2Min/Y2Max, without rounding and without touching the chart. All
    ''' four are reset to 0 first, and each axis pass restarts its running extremes.
    ''' </summary>
    Public Sub SetupMaxMinVals(ByRef PlotType As Integer)
        Dim Y_Integer As Integer
        Dim X_Integer As Integer
        Dim ThisFactorY As Single
        Dim ThisOffSetY As Single
        Dim OutputVar As Integer
        Dim PipeOutputVar As Integer
        Dim UnitFamily As Integer
        Dim OutputIsNotAbsolute As Boolean
        Dim PipeIndex As Integer
        Dim MaxYSoFar As Double = -1.0E+30
        Dim MinYSoFar As Double = 1.0E+30
        Dim value As Double
        Dim FlowPathIndex As Integer
        Dim PlotIndex As Integer

        Dim NumSeries As Integer = 1
        YMin = 0
        YMax = 0
        Y2Min = 0
        Y2Max = 0
        If OutputParameterY2 = -1 Then
            NumSeries = 1
        Else
            NumSeries = 2
        End If
        For k As Integer = 1 To NumSeries
            ' A pass that visits plots but scans no pipe leaves YMax at Double.MinValue and YMin
            ' at Double.MaxValue.
            MaxYSoFar = Double.MinValue
            MinYSoFar = Double.MaxValue
            ' Figures out maximum and minimum values in the graphible area of the plot.
            Select Case PlotType
                Case 0  ' profile.
                    If k = 1 Then
                        Y_Integer = 1
                        ' With one axis the primary scan covers plots 1..NumProfilePlots. With two
                        ' axes it covers 1..2 * NumProfilePlots, and the secondary scan covers
                        ' 1..NumProfilePlots.
                        If NumSeries = 1 Then
                            X_Integer = NumProfilePlots
                        Else
                            X_Integer = NumProfilePlots * 2
                        End If
                        OutputVar = OutputParameter
                        ' The primary pass uses FactorY and OffSetY; the secondary pass uses the
                        ' Y2 copies.
                        ThisFactorY = FactorY : ThisOffSetY = OffSetY
                    Else
                        Y_Integer = 1
                        X_Integer = NumProfilePlots
                        OutputVar = OutputParameterY2
                        ThisFactorY = mvarFactorYY2 : ThisOffSetY = mvarOffSetYY2
                    End If
                    For PlotIndex = Y_Integer To X_Integer
                        FlowPathIndex = ProfileFlowPathIndexForPlot(PlotIndex)
                        ' OutputIsNotAbsolute is set when the axis units belong to unit family 6
                        ' and are not absolute pressure.
                        OutputIsNotAbsolute = False
                        If k = 1 Then
                            UnitFamily = 6
                            If IsUnitsInFamily(UnitFamily, YUnits) Then
                                If Not IsPressAbsolute(YUnits) Then
                                    OutputIsNotAbsolute = True
                                End If
                            End If
                        Else
                            UnitFamily = 6
                            If IsUnitsInFamily(UnitFamily, YUnitsY2) Then
                                If Not IsPressAbsolute(YUnitsY2) Then
                                    OutputIsNotAbsolute = True
                                End If
                            End If
                        End If
                        If FlowPathIndex >= 0 Then
                            With ProfileFlowPaths(FlowPathIndex)
                                For j As Integer = 1 To .NumPipes
                                    PipeIndex = .PipeIndex(j)
                                    Select Case OutputVar
                                        ' Code 1 scans geometry, the first group reads inlet and
                                        ' outlet envelopes, the third reads only the inlet, and
                                        ' codes 5 and 6 read output variable 14 for the max and 15
                                        ' for the min.
                                        Case 0, 3, 9, 12, 13
                                            ' These parameters may be different at the two ends of the pipe.
                                            ' Compare all four values.
                                            PipeOutputVar = PipeProfileParameters(OutputVar).InletPipeOutputType
                                            value = ThisOffSetY + ThisFactorY * TransOutFile.GetMaxMinValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, PipeOutputVar, MaxMinEnum.MaxFlag, True, 0, -1, -1, -1, "None", True)
                                            If value > MaxYSoFar Then
                                                MaxYSoFar = value
                                            End If
                                            value = ThisOffSetY + ThisFactorY * TransOutFile.GetMaxMinValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, PipeOutputVar, MaxMinEnum.MinFlag, True, 0, -1, -1, -1, "None", True)
                                            If value < MinYSoFar Then
                                                MinYSoFar = value
                                            End If
                                            PipeOutputVar = PipeProfileParameters(OutputVar).OutletPipeOutputType
                                            value = ThisOffSetY + ThisFactorY * TransOutFile.GetMaxMinValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, PipeOutputVar, MaxMinEnum.MaxFlag, True, 0, -1, -1, -1, "None", True)
                                            If value > MaxYSoFar Then
                                                MaxYSoFar = value
                                            End If
                                            value = ThisOffSetY + ThisFactorY * TransOutFile.GetMaxMinValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, PipeOutputVar, MaxMinEnum.MinFlag, True, 0, -1, -1, -1, "None", True)
                                            If value < MinYSoFar Then
                                                MinYSoFar = value
                                            End If
                                        Case 1
                                            ' This one does not have a single variable, and instead,
                                            ' Must use the minimum and maximum of the pipe.
                                            With PipeObj(PipeIndex)
                                                value = ThisOffSetY + ThisFactorY * .PipeElevationFeet(1)
                                                If value > MaxYSoFar Then
                                                    MaxYSoFar = value
                                                End If
                                                value = ThisOffSetY + ThisFactorY * .PipeElevationFeet(1)
                                                If value < MinYSoFar Then
                                                    MinYSoFar = value
                                                End If
                                                For j2 As Integer = 1 To .NumLengthSegments
                                                    value = ThisOffSetY + ThisFactorY * .LengthSegmentEndElevFeet(j2)
                                                    If value > MaxYSoFar Then
                                                        MaxYSoFar = value
                                                    End If
                                                    value = ThisOffSetY + ThisFactorY * .LengthSegmentEndElevFeet(j2)
                                                    If value < MinYSoFar Then
                                                        MinYSoFar = value
                                                    End If
                                                Next
                                            End With
                                        Case 2, 4, 7, 8, 10, 11
                                            ' These should be the same no matter which end of the pipe.
                                            PipeOutputVar = PipeProfileParameters(OutputVar).InletPipeOutputType
                                            value = ThisOffSetY + ThisFactorY * TransOutFile.GetMaxMinValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, PipeOutputVar, MaxMinEnum.MaxFlag, True, 0, -1, -1, -1, "None", True)
                                            If value > MaxYSoFar Then
                                                MaxYSoFar = value
                                            End If
                                            value = ThisOffSetY + ThisFactorY * TransOutFile.GetMaxMinValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, PipeOutputVar, MaxMinEnum.MinFlag, True, 0, -1, -1, -1, "None", True)
                                            If value < MinYSoFar Then
                                                MinYSoFar = value
                                            End If
                                        Case 5, 6
                                            ' These are not the same at both ends of the pipe. Need to compare several values to
                                            ' find the minimum max or maximum min of all of them.  Now stagnation pressure is always
                                            ' The same at both ends of the pipe, so we can just consider the max from the inlet of
                                            ' the pipe.
                                            PipeOutputVar = 14
                                            value = ThisOffSetY + ThisFactorY * TransOutFile.GetMaxMinValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, PipeOutputVar, MaxMinEnum.MaxFlag, True, 0, -1, -1, -1, "None", True)
                                            If value > MaxYSoFar Then
                                                MaxYSoFar = value
                                            End If
                                            PipeOutputVar = 15
                                            value = ThisOffSetY + ThisFactorY * TransOutFile.GetMaxMinValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, PipeOutputVar, MaxMinEnum.MinFlag, True, 0, -1, -1, -1, "None", True)
                                            If value < MinYSoFar Then
                                                MinYSoFar = value
                                            End If
                                    End Select
                                Next
                            End With
                        End If
                        ' Extremes are written after every plot; because the running values are
                        ' not reset per plot, after the loop they cover all plots scanned in this
                        ' pass.
                        If k = 1 Then
                            YMax = MaxYSoFar
                            YMin = MinYSoFar
                        Else
                            Y2Max = MaxYSoFar
                            Y2Min = MinYSoFar
                        End If
                    Next

                ' Gradeline extremes use the primary factor and go to YMax/YMin; when a second
                ' pass runs, it repeats the same scan and writes the same fields.
                Case 1  ' gradeline
                    For PlotIndex = 1 To NumGradelinePlots
                        FlowPathIndex = GradelineFlowPathIndexForPlot(PlotIndex)
                        OutputVar = GradelineParameterForPlot(PlotIndex)
                        With GradelineFlowPaths(FlowPathIndex)
                            For j As Integer = 1 To .NumPipes
                                PipeIndex = .PipeIndex(j)
                                Select Case OutputVar
                                    Case 1   ' Elevation
                                        With PipeObj(PipeIndex)
                                            value = OffSetY + FactorY * .PipeElevationFeet(1)
                                            If value > MaxYSoFar Then
                                                MaxYSoFar = value
                                            End If
                                            value = OffSetY + FactorY * .PipeElevationFeet(1)
                                            If value < MinYSoFar Then
                                                MinYSoFar = value
                                            End If
                                            For j2 As Integer = 1 To .NumLengthSegments
                                                value = OffSetY + FactorY * .LengthSegmentEndElevFeet(j2)
                                                If value > MaxYSoFar Then
                                                    MaxYSoFar = value
                                                End If
                                                value = OffSetY + FactorY * .LengthSegmentEndElevFeet(j2)
                                                If value < MinYSoFar Then
                                                    MinYSoFar = value
                                                End If
                                            Next
                                        End With
                                    Case 0, 3
                                        PipeOutputVar = PipeProfileParameters(OutputVar).InletPipeOutputType
                                        value = OffSetY + FactorY * TransOutFile.GetMaxMinValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, PipeOutputVar, MaxMinEnum.MaxFlag, True, 0, -1, -1, -1, "None", True)
                                        If value > MaxYSoFar Then
                                            MaxYSoFar = value
                                        End If
                                        value = OffSetY + FactorY * TransOutFile.GetMaxMinValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, PipeOutputVar, MaxMinEnum.MinFlag, True, 0, -1, -1, -1, "None", True)
                                        If value < MinYSoFar Then
                                            MinYSoFar = value
                                        End If
                                        PipeOutputVar = PipeProfileParameters(OutputVar).OutletPipeOutputType
                                        value = OffSetY + FactorY * TransOutFile.GetMaxMinValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, PipeOutputVar, MaxMinEnum.MaxFlag, True, 0, -1, -1, -1, "None", True)
                                        If value > MaxYSoFar Then
                                            MaxYSoFar = value
                                        End If
                                        value = OffSetY + FactorY * TransOutFile.GetMaxMinValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, PipeOutputVar, MaxMinEnum.MinFlag, True, 0, -1, -1, -1, "None", True)
                                        If value < MinYSoFar Then
                                            MinYSoFar = value
                                        End If
                                End Select
                            Next
                        End With
                    Next
                    YMax = MaxYSoFar
                    YMin = MinYSoFar
            End Select
        Next

    End Sub

    Private Function GetMaxMinValue(ByRef PipeIndex As Integer, ByRef PipeSeg As Integer, ByRef OutputParameter As GlobalMod.GraphProfileEnum, Optional ByRef MaxMin As MaxMinEnum = MaxMinEnum.MinFlag) As Single

    End Function
    ''' <summary>
    ''' Same placement method as SetupProfileOffsets, applied to the gradeline paths and per-plot
    ''' indexes; it must run before a first PlotGradeline.
    ''' </summary>
    Public Sub SetupGradelineOffsets()

        ' Determines how the various gradeline plots should be offset with respect to each other. To work
        ' properly, the flow path indexes should already be defined for each plot and the pipes should
        ' already have the flow direction set so that the gradeline plot progresses from pipe to pipe in
        ' the proper direction. The offsets are determined for each plot as each flow path is looked at.
        ' When a flow path is traced, if there is a previously defined plot that includes a common
        ' pipe, the starting point in both plots is set to the same value. The FlowPathLengthFeetOffSet property
        ' is set to the non-zero value for one of the flow paths. For the other flow paths where the
        ' FlowPathLengthFeetOffSet property is still zero, set the value to the equivalent value. This
        ' does not apply if the flow paths come to an end of the pipe system at a common pipe. In
        ' such a case, set the starting points to the end of the one or the other plot, whichever reaches
        ' farthest in the pipe system.

        Dim DiagramChanged As Boolean
        Dim PlotIndex As Integer
        Dim PlotIndex1 As Integer
        Dim FlowPathIndex As Integer
        Dim FlowPathIndex1 As Integer
        Dim FirstDataPointFeet As Single

        ' ------------------ Initialize the flow path start offset variables.
        For PlotIndex = 1 To NumGradelinePlots
            FlowPathIndex = GradelineFlowPathIndexForPlot(PlotIndex)
            ' -1 marks a gradeline path not yet placed.
            If FlowPathIndex >= 0 Then GradelineFlowPaths(FlowPathIndex).FlowPathLengthFeetOffSet = -1
        Next

        DiagramChanged = True
        Do While True = DiagramChanged
            DiagramChanged = False

            For PlotIndex = 1 To NumGradelinePlots
                ' Collects the longest PathLengthFeet among this path and partners whose shared
                ' common pipe is last in both.
                FirstDataPointFeet = -1
                FlowPathIndex = GradelineFlowPathIndexForPlot(PlotIndex)
                If FlowPathIndex >= 0 Then
                    If GradelineFlowPaths(FlowPathIndex).FlowPathLengthFeetOffSet < 0 Then
                        For PlotIndex1 = 1 To NumGradelinePlots
                            FlowPathIndex1 = GradelineFlowPathIndexForPlot(PlotIndex1)
                            If Not FlowPathIndex1 = FlowPathIndex Then
                                If GradelineFlowPaths(FlowPathIndex1).FlowPathLengthFeetOffSet < 0 Then
                                    If GradelineFlowPaths(FlowPathIndex).PipeIndexCommon = GradelineFlowPaths(FlowPathIndex1).PipeIndexCommon Then
                                        DiagramChanged = True
                                        If GradelineFlowPaths(FlowPathIndex).PipeIndexCommon = GradelineFlowPaths(FlowPathIndex).PipeIndexFirst And GradelineFlowPaths(FlowPathIndex1).PipeIndexCommon = GradelineFlowPaths(FlowPathIndex1).PipeIndexFirst Then
                                            ' Here the common point is at the beginning of both flow paths. Do nothing.
                                        ElseIf GradelineFlowPaths(FlowPathIndex).PipeIndexCommon = GradelineFlowPaths(FlowPathIndex).PipeIndexLast And GradelineFlowPaths(FlowPathIndex1).PipeIndexCommon = GradelineFlowPaths(FlowPathIndex1).PipeIndexLast Then
                                            ' Here the common point is at the end of both flow paths.
                                            If GradelineFlowPaths(FlowPathIndex).PathLengthFeet > FirstDataPointFeet Then
                                                FirstDataPointFeet = GradelineFlowPaths(FlowPathIndex).PathLengthFeet
                                            End If
                                            If GradelineFlowPaths(FlowPathIndex1).PathLengthFeet > FirstDataPointFeet Then
                                                FirstDataPointFeet = GradelineFlowPaths(FlowPathIndex1).PathLengthFeet
                                            End If
                                        Else
                                            ' Here at least on flow path must start or end in the middle. Do nothing.
                                        End If
                                    End If
                                End If
                            End If
                        Next
                        ' Paths of 800 ft and 500 ft ending on the same common pipe get offsets 0
                        ' and 300, so their curves end together at 800.
                        If FirstDataPointFeet > 0 Then
                            GradelineFlowPaths(FlowPathIndex).FlowPathLengthFeetOffSet = FirstDataPointFeet - GradelineFlowPaths(FlowPathIndex).PathLengthFeet
                        Else
                            GradelineFlowPaths(FlowPathIndex).FlowPathLengthFeetOffSet = 0
                        End If
                        ' Unplaced partners sharing the common pipe are placed in the same pass
                        ' with the same reference.
                        For PlotIndex1 = 1 To NumGradelinePlots
                            FlowPathIndex1 = GradelineFlowPathIndexForPlot(PlotIndex1)
                            If Not FlowPathIndex1 = FlowPathIndex Then
                                If GradelineFlowPaths(FlowPathIndex1).FlowPathLengthFeetOffSet < 0 Then
                                    If GradelineFlowPaths(FlowPathIndex).PipeIndexCommon = GradelineFlowPaths(FlowPathIndex1).PipeIndexCommon Then

                                        If FirstDataPointFeet > 0 Then
                                            GradelineFlowPaths(FlowPathIndex1).FlowPathLengthFeetOffSet = FirstDataPointFeet - GradelineFlowPaths(FlowPathIndex1).PathLengthFeet

                                        Else
                                            GradelineFlowPaths(FlowPathIndex1).FlowPathLengthFeetOffSet = 0
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        Loop

        ' ------------------ Inaccessible flow paths are simply left at start with zero offset.
        For PlotIndex = 1 To NumGradelinePlots
            ' Paths never placed fall back to offset 0.
            FlowPathIndex = GradelineFlowPathIndexForPlot(PlotIndex)
            If FlowPathIndex >= 0 Then
                If GradelineFlowPaths(FlowPathIndex).FlowPathLengthFeetOffSet < 0 Then
                    GradelineFlowPaths(FlowPathIndex).FlowPathLengthFeetOffSet = 0
                End If
            End If
        Next PlotIndex

    End Sub

    ''' <summary>
    ''' Gradeline counterpart of PlotProfile, with a single Y axis and the primary factor and
    ''' offset. Unlike PlotProfile, it reallocates YData on every call and recomputes every plot
    ''' kind, while X positions, junction labels and the animated-row list are built only when
    ''' FirstPlot is True.
    ''' </summary>
    Public Sub PlotGradeline(Optional ByRef Time As Single = 0, Optional ByRef localTimeStep As Integer = -1, Optional ByRef FirstPlot As Boolean = False)

        ' Adds the gradeline files to the gradeline plot at the specified time and time step.

        On Error GoTo ErrorHandler
        Dim PipeLength As Single
        Dim DistanceFromStartOfGradeline As Single

        Dim i As Integer
        Dim j As Integer
        Dim j2 As Long
        Dim k As Integer
        Dim k1 As Integer
        Dim nSec As Long
        Dim PipeIndex As Integer
        Dim PipeEndpoint As Integer
        Dim PlotIndex As Integer
        Dim Y As Single
        Dim FlowPathIndex As Integer
        Dim ThisOne As Long
        Dim ThisOne2 As Long
        Dim PlotNum As Integer
        Dim ThisSeries As Integer
        Dim GroupIndex As Integer
        Dim JunctionHash As New Hashtable
        ' ------------------- Make an array of values to be plotted.
        ReDim YData((NumGradelinePlots) * GradelineGroups.Count, NumGradelinePoints)
        If FirstPlot Then
            ReDim YData((NumGradelinePlots) * GradelineGroups.Count, NumGradelinePoints)
            FRMGraph.JunctionLabels.Clear()
            ' All X start at -1 so columns a shorter path does not reach stay hidden in LoadChart.
            ReDim XData((NumGradelinePlots - 1) * GradelineGroups.Count, NumGradelinePoints)
            For PlotIndex = 1 To (NumGradelinePlots - 1) * GradelineGroups.Count
                For j = 1 To NumGradelinePoints
                    XData(PlotIndex, j) = -1
                Next
            Next
        End If

        ' Get the time step for animations.
        nSec = localTimeStep
        If nSec < 0 Then
            nSec = GetNearestTimeStep(Time, False)
        End If

        ' Figure out how many profile plots to plot.
        PlotNum = NumGradelinePlots
        If GradelinePlots.Contains(paramValGradelineEnum.EGLSteadyState) Then
            PlotNum = PlotNum - 1
        End If
        If GradelinePlots.Contains(paramValGradelineEnum.EGLSteadyState) Then
            PlotNum = PlotNum - 1
        End If
        ThisOne = 0

        ThisSeries = 1
        For GroupIndex = 0 To GradelineGroups.Count - 1
            For i = 1 To GradelinePlots.Count - 1
                ' PlotIndex here holds the plot kind taken from GradelinePlots, not a row number;
                ' ThisSeries is the row.
                PlotIndex = GradelinePlots(i)

                FlowPathIndex = GradelineGroups(GroupIndex)
                If FlowPathIndex >= 0 Then
                    If FirstPlot Then
                        ' Roles are swapped compared with PlotProfile: PipeLength carries the
                        ' running start distance, beginning at the path's offset, and
                        ' DistanceFromStartOfGradeline holds the current pipe's length.
                        PipeLength = FactorX * GradelineFlowPaths(FlowPathIndex).FlowPathLengthFeetOffSet
                    End If
                    ThisOne = 0
                    For j = 1 To GradelineFlowPaths(FlowPathIndex).NumPipes
                        PipeIndex = GradelineFlowPaths(FlowPathIndex).PipeIndex(j)
                        PipeEndpoint = GradelineFlowPaths(FlowPathIndex).JctIndex(j)
                        ' k is the walk direction, 1 forward and any other value reversed, as
                        ' PipeEnd is in PlotProfile.
                        k = FindPipeEndpoint(PipeIndex, PipeEndpoint)
                        If FirstPlot Then
                            DistanceFromStartOfGradeline = FactorX * PipeObj(PipeIndex).LengthTotalFeet
                        End If
                        ThisOne2 = ThisOne
                        For j2 = 0 To PipeObj(PipeIndex).NumLengthSegments
                            ThisOne = ThisOne + 1
                            If k = 1 Then
                                k1 = j2
                            Else
                                k1 = PipeObj(PipeIndex).NumLengthSegments - j2
                            End If
                            ' Each kind picks EGL or HGL and a source (envelope, animation, design
                            ' alert or steady state), and all share the primary conversion.
                            Select Case PlotIndex
                                Case paramValGradelineEnum.EGLMax
                                    Y = OffSetY + FactorY * GetMaxMinValue(PipeIndex, k1, GraphProfileEnum.GraphProfileEGL, MaxMinEnum.MaxFlag)
                                Case paramValGradelineEnum.EGLMin
                                    Y = OffSetY + FactorY * GetMaxMinValue(PipeIndex, k1, GraphProfileEnum.GraphProfileEGL, MaxMinEnum.MinFlag)
                                Case paramValGradelineEnum.EGLAnimateOutfile
                                    If FirstPlot Then
                                        If Not AnimationPlots.ContainsKey(ThisSeries) Then
                                            AnimationPlots.Add(ThisSeries, ThisSeries)
                                        End If
                                    End If
                                    Y = OffSetY + FactorY * GetSingleValue(paramValEnum.paramValAnimateOutfile, PipeIndex, k1, GraphProfileEnum.GraphProfileEGL, nSec)
                                Case paramValGradelineEnum.EGLDesignAlertMax
                                    Y = OffSetY + FactorY * GetSingleValue(paramValEnum.paramValDesignAlertMax, PipeIndex, k1, GraphProfileEnum.GraphProfileEGL, nSec)
                                Case paramValGradelineEnum.EGLDesignAlertMin
                                    Y = OffSetY + FactorY * GetSingleValue(paramValEnum.paramValDesignAlertMin, PipeIndex, k1, GraphProfileEnum.GraphProfileEGL, nSec)
                                Case paramValGradelineEnum.EGLSteadyState
                                    Y = OffSetY + FactorY * GetSingleValue(paramValEnum.paramValSteadyState, PipeIndex, k1, GraphProfileEnum.GraphProfileEGL, nSec)
                                Case paramValGradelineEnum.HGLMax
                                    Y = OffSetY + FactorY * GetMaxMinValue(PipeIndex, k1, GraphProfileEnum.GraphProfileHGL, MaxMinEnum.MaxFlag)
                                Case paramValGradelineEnum.HGLMin
                                    Y = OffSetY + FactorY * GetMaxMinValue(PipeIndex, k1, GraphProfileEnum.GraphProfileHGL, MaxMinEnum.MinFlag)
                                Case paramValGradelineEnum.HGLAnimateOutfile
                                    If FirstPlot Then
                                        If Not AnimationPlots.ContainsKey(ThisSeries) Then
                                            AnimationPlots.Add(ThisSeries, ThisSeries)
                                        End If
                                    End If
                                    Y = OffSetY + FactorY * GetSingleValue(paramValEnum.paramValAnimateOutfile, PipeIndex, k1, GraphProfileEnum.GraphProfileHGL, nSec)
                                Case paramValGradelineEnum.HGLDesignAlertMax
                                    Y = OffSetY + FactorY * GetSingleValue(paramValEnum.paramValDesignAlertMax, PipeIndex, k1, GraphProfileEnum.GraphProfileHGL, nSec)
                                Case paramValGradelineEnum.HGLDesignAlertMin
                                    Y = OffSetY + FactorY * GetSingleValue(paramValEnum.paramValDesignAlertMin, PipeIndex, k1, GraphProfileEnum.GraphProfileHGL, nSec)
                                Case paramValGradelineEnum.HGLSteadyState
                                    Y = OffSetY + FactorY * GetSingleValue(paramValEnum.paramValSteadyState, PipeIndex, k1, GraphProfileEnum.GraphProfileHGL, nSec)
                                Case paramValGradelineEnum.Elevation
                                    ' Elevation passes time step 0, which GetSingleValue does not
                                    ' use because its elevation branch returns first.
                                    Y = OffSetY + FactorY * GetSingleValue(paramValEnum.paramValMax, PipeIndex, k1, GraphProfileEnum.GraphProfileElevation, 0)
                            End Select
                            ' Same forward and reverse X rules as PlotProfile, without the
                            ' non-decreasing clamp.
                            If FirstPlot Then
                                If k = 1 Then
                                    If k1 = 0 Then
                                        XData(ThisSeries, ThisOne) = PipeLength
                                    ElseIf k1 = PipeObj(PipeIndex).NumLengthSegments Then
                                        XData(ThisSeries, ThisOne) = PipeLength + FactorX * PipeObj(PipeIndex).LengthTotalFeet
                                    Else
                                        XData(ThisSeries, ThisOne) = PipeLength + FactorX * PipeObj(PipeIndex).LengthCumulative(k1)
                                    End If
                                ElseIf k = 2 Then
                                    If k1 = 0 Then
                                        XData(ThisSeries, ThisOne) = PipeLength + FactorX * PipeObj(PipeIndex).LengthTotalFeet
                                    ElseIf k1 = PipeObj(PipeIndex).NumLengthSegments Then
                                        XData(ThisSeries, ThisOne) = PipeLength
                                    Else
                                        XData(ThisSeries, ThisOne) = PipeLength + FactorX * (PipeObj(PipeIndex).LengthTotalFeet - PipeObj(PipeIndex).LengthCumulative(k1))
                                    End If
                                End If
                            End If
                            YData(ThisSeries, ThisOne) = Y
                        Next
                        If FirstPlot Then
                            ' Advances the running start by this pipe's converted length for the
                            ' next pipe.
                            PipeLength = PipeLength + DistanceFromStartOfGradeline
                        End If
                        ' Junction labels follow the same rule as in PlotProfile: the first
                        ' junction at column 1, each downstream junction at its pipe's last
                        ' column, and the first entry kept for a repeated junction.
                        If FirstPlot Then
                            If JunctionHash.Count = 0 Then
                                Dim JLD As New JunctionLabelData(GradelineFlowPaths(FlowPathIndex).JctIndex(1), 1, 0, ThisSeries - 1)
                                If Not JunctionHash.ContainsKey(JLD.JctIndex) Then
                                    JunctionHash.Add(JLD.JctIndex, JLD)
                                End If
                            End If
                            Dim JLD1 As New JunctionLabelData(GradelineFlowPaths(FlowPathIndex).JctIndex(j + 1), ThisOne, ThisOne - 1, ThisSeries - 1)
                            If JunctionHash.ContainsKey(JLD1.JctIndex) Then Continue For
                            JunctionHash.Add(JLD1.JctIndex, JLD1)
                        End If
                    Next
                End If
                ' Rows advance per group and kind even when the group's path index is negative,
                ' keeping row numbers stable across frames.
                ThisSeries = ThisSeries + 1

            Next
        Next
        If FirstPlot Then
            For Each jl As JunctionLabelData In JunctionHash.Values
                ' The stored column number becomes the X distance of that column in the label's
                ' row.
                jl.XValue = XData(jl.XSeriesIndex + 1, CInt(jl.XValue))
                FRMGraph.JunctionLabels.Add(jl)
            Next
        End If
        ' No extra points are passed, so each column gives one chart point.
        Call LoadChart(XData, YData, FirstPlot)
        Exit Sub
ErrorHandler:
        Resume Next

    End Sub
End Class
