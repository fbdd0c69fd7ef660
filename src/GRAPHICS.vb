Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' Graph and Visual Report settings, the graph globals the graph windows share, and the
''' drawing of curves on the pump graph.
''' </summary>
Module GRAPHICS

    ''' <summary>
    ''' The Visual Report settings. Index 0 of a pair is for input, 1 for output; colour maps have
    ''' rows 0 to 2.
    ''' </summary>
    Public Structure VisualPrefInfo
        Dim VRParamFilter() As Integer
        Dim NumPipeParams() As Integer
        Dim NumJctParams() As Integer
        Dim PipeParameters(,) As Integer
        Dim JctParameters(,) As Integer
        Dim PipeUnits(,) As String
        Dim JctUnits(,) As String

        Dim ShowTitle As Integer
        Dim ShowFilename As Integer
        Dim ShowComment As Integer
        Dim ShowUnits As Integer
        Dim ShowOnFirstPipe As Integer
        Dim UseClosedSymbols As Integer
        Dim UseClosedStyle As Integer
        Dim ShowBackgroundPicture As Integer
        Dim ShowGrid As Integer
        Dim ShowScenarioName As Integer
        Dim ShowTime As Integer
        Dim VRShowLinkedPipes As Integer

        Dim AutoRefresh As Integer
        Dim Digits As Integer
        Dim Font As Font
        Dim TitleFont As Font
        Dim LegendFont As Font
        Dim VRTitleX As Single
        Dim VRTitleY As Single
        Dim VRLegendX As Single
        Dim VRLegendY As Single

        Dim VRColorMapOptions As Integer
        Dim VRColorMaps() As Integer
        Dim VRColorMapParam() As Integer
        Dim VRColorMapUnits() As String
        Dim VRColorMapAbs() As Integer
        Dim VRColorMapValue(,) As Single
        Dim VRColorMapOper(,) As Integer
        Dim VRColorMapColor(,) As Integer

        Dim MaxVRImages As Integer
        Dim CurrentVRImage As Integer

        ''' <summary>
        ''' Makes the arrays, all empty.
        ''' </summary>
        Public Sub Initialize()
            ReDim VRParamFilter(1)
            ReDim NumPipeParams(1)
            ReDim NumJctParams(1)
            ReDim PipeParameters(1, 167)
            ReDim JctParameters(1, 66)
            ReDim PipeUnits(1, 167)
            ReDim JctUnits(1, 66)
            ReDim VRColorMaps(2)
            ReDim VRColorMapParam(2)
            ReDim VRColorMapUnits(2)
            ReDim VRColorMapAbs(2)
            ReDim VRColorMapValue(2, 0)
            ReDim VRColorMapOper(2, 0)
            ReDim VRColorMapColor(2, 0)
        End Sub

        ''' <summary>
        ''' Takes every setting of Source, with copies of its arrays.
        ''' </summary>
        Public Sub CopyMeFrom(ByRef Source As VisualPrefInfo)
            ShowTitle = Source.ShowTitle : ShowFilename = Source.ShowFilename : ShowComment = Source.ShowComment
            ShowUnits = Source.ShowUnits : ShowOnFirstPipe = Source.ShowOnFirstPipe
            UseClosedSymbols = Source.UseClosedSymbols : UseClosedStyle = Source.UseClosedStyle
            ShowBackgroundPicture = Source.ShowBackgroundPicture : ShowGrid = Source.ShowGrid
            ShowScenarioName = Source.ShowScenarioName : ShowTime = Source.ShowTime : VRShowLinkedPipes = Source.VRShowLinkedPipes
            AutoRefresh = Source.AutoRefresh : Digits = Source.Digits
            Font = Source.Font : TitleFont = Source.TitleFont : LegendFont = Source.LegendFont
            VRTitleX = Source.VRTitleX : VRTitleY = Source.VRTitleY : VRLegendX = Source.VRLegendX : VRLegendY = Source.VRLegendY
            VRColorMapOptions = Source.VRColorMapOptions
            MaxVRImages = Source.MaxVRImages : CurrentVRImage = Source.CurrentVRImage
            If Source.VRParamFilter Is Nothing Then
                Initialize()
                Exit Sub
            End If
            VRParamFilter = CType(Source.VRParamFilter.Clone(), Integer())
            NumPipeParams = CType(Source.NumPipeParams.Clone(), Integer())
            NumJctParams = CType(Source.NumJctParams.Clone(), Integer())
            PipeParameters = CType(Source.PipeParameters.Clone(), Integer(,))
            JctParameters = CType(Source.JctParameters.Clone(), Integer(,))
            PipeUnits = CType(Source.PipeUnits.Clone(), String(,))
            JctUnits = CType(Source.JctUnits.Clone(), String(,))
            VRColorMaps = CType(Source.VRColorMaps.Clone(), Integer())
            VRColorMapParam = CType(Source.VRColorMapParam.Clone(), Integer())
            VRColorMapUnits = CType(Source.VRColorMapUnits.Clone(), String())
            VRColorMapAbs = CType(Source.VRColorMapAbs.Clone(), Integer())
            VRColorMapValue = CType(Source.VRColorMapValue.Clone(), Single(,))
            VRColorMapOper = CType(Source.VRColorMapOper.Clone(), Integer(,))
            VRColorMapColor = CType(Source.VRColorMapColor.Clone(), Integer(,))
        End Sub
    End Structure

    ''' <summary>
    ''' The colours and line thicknesses of the graphs' lines.
    ''' </summary>
    Public Structure GraphPrefInfo
        Dim Palette As Integer
        Dim BackgroundColor As Color
        Dim GraphLineColor() As Color
        Dim GraphLineThickness() As Integer

        ''' <summary>
        ''' Makes the line arrays, for lines 0 to 10.
        ''' </summary>
        Public Sub Initialize()
            ReDim GraphLineColor(10)
            ReDim GraphLineThickness(10)
        End Sub
    End Structure

    ''' <summary>
    ''' A quantity a pipe profile graph can show, with the pipe output parameters it is read from
    ''' at the pipes' inlets and outlets.
    ''' </summary>
    Public Structure PipeProfileParameterInfo
        Dim Description As String
        Dim InletPipeOutputType As Integer
        Dim OutletPipeOutputType As Integer
    End Structure

    Public VisualOutput As VisualPrefInfo = DefaultVRSettings()
    Public GraphPreference As GraphPrefInfo
    Public PipeProfileParameters() As PipeProfileParameterInfo

    ' The titles of the plotted sets of a graph and which of them show. The graph list, its
    ' format, GraphSetObj and GraphicsChange are GlobalMod's.
    Public NumSetTitles() As String
    Public NumSetTitlesVisible() As Boolean

    ''' <summary>
    ''' The number of pipe profile parameters.
    ''' </summary>
    Public ReadOnly Property NumPipeProfileParameters() As Integer
        Get
            If PipeProfileParameters Is Nothing Then Return 0
            Return PipeProfileParameters.Length
        End Get
    End Property

    ''' <summary>
    ''' The pipe profile parameters, in alphabetical order, with the pipe output parameters they
    ''' take at pipe inlets and outlets.
    ''' </summary>
    Public Sub LoadPipeProfileParameters()
        Dim Names() As String = {"Energy Gradeline", "Elevation", "Friction Factor", "Hydraulic Gradeline", "Mass Flow Rate", _
            "Stagnation Pressure", "Static Pressure", "Residence Time", "Reynolds Number", "Temperature", "Velocity", "Volumetric Flow Rate"}
        Dim Inlet() As Integer = {29, 130, 86, 27, 4, 11, 8, 128, 89, 35, 7, 3}
        Dim Outlet() As Integer = {30, 131, 86, 28, 4, 12, 9, 128, 89, 36, 7, 3}
        Dim i As Integer

        ReDim PipeProfileParameters(Names.Length - 1)
        For i = 0 To Names.Length - 1
            PipeProfileParameters(i).Description = Names(i)
            PipeProfileParameters(i).InletPipeOutputType = Inlet(i)
            PipeProfileParameters(i).OutletPipeOutputType = Outlet(i)
        Next i
    End Sub

    ''' <summary>
    ''' The Visual Report's default settings: title, file name, units and grid shown, closed
    ''' objects drawn in their own style, four digits, 8 point Arial (the title 10 point bold),
    ''' nothing listed and no colour maps.
    ''' </summary>
    Public Sub ResetVRSettings(ByRef VRData As VisualPrefInfo)
        Dim MaxImages As Integer = VRData.MaxVRImages

        VRData = New VisualPrefInfo
        VRData.Initialize()
        VRData.MaxVRImages = MaxImages
        VRData.CurrentVRImage = 1
        VRData.ShowTitle = 1
        VRData.ShowFilename = 1
        VRData.ShowUnits = 1
        VRData.ShowGrid = 1
        VRData.UseClosedSymbols = 1
        VRData.UseClosedStyle = 1
        VRData.AutoRefresh = 1
        VRData.Digits = 4
        VRData.Font = New Font("Arial", 8.0!)
        VRData.TitleFont = New Font("Arial", 10.0!, FontStyle.Bold)
        VRData.LegendFont = New Font("Arial", 8.0!)
    End Sub

    Private Function DefaultVRSettings() As VisualPrefInfo
        Dim VRData As New VisualPrefInfo
        ResetVRSettings(VRData)
        Return VRData
    End Function

    ''' <summary>
    ''' Clears the results held by the pipes and junctions, so the output windows show none.
    ''' With Confirm, when there are results, the user is asked first; Cancel comes back True
    ''' when the user keeps them. The other flags are kept for the callers' sake: every window
    ''' reads the results from the objects, but the Visual Report, drawn from them, is cleared.
    ''' </summary>
    Public Sub ClearOutputWindows(Optional ByVal ShowNoms As Boolean = False, Optional ByVal ClearGraphs As Boolean = True, Optional ByVal Confirm As Boolean = False, Optional ByRef Cancel As Boolean = False, Optional ByVal ClearScenarioResults As Boolean = False)
        Dim i As Integer
        Dim ResultsExist As Boolean

        Cancel = False
        For i = 1 To MaxPipeIndex
            If PipeObj(i).OutputFlowPipe <> 0 Then ResultsExist = True : Exit For
        Next i
        If Not ResultsExist Then ClearVR() : Exit Sub

        If Confirm Then
            If MsgBox("This change clears the output of the last run. Continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, AFTAppName) = MsgBoxResult.No Then
                Cancel = True
                Exit Sub
            End If
        End If

        For i = 1 To MaxPipeIndex
            PipeObj(i).ClearOutput()
        Next i
        For i = 1 To MaxJctIndex
            JctObj(i).ClearOutput()
        Next i
        ClearVR()
        GraphicsChange = True
    End Sub

    ''' <summary>
    ''' Draws a polynomial curve y = C0 + C1 x + ... (CurveType 1) as a series of NumPoints points
    ''' from XMin up to the runout (when there is one) or XMax, on the left axis or, with OnY2, the
    ''' right one.
    ''' </summary>
    Public Sub DrawCurveOnGraph(ByVal Graph As C1.Win.C1Chart.C1Chart, ByVal CurveType As Integer, ByVal NumConstants As Integer, ByVal Constants() As Single, ByVal XMax As Single, ByVal XMin As Single, ByVal NumPoints As Integer, ByVal OnY2 As Boolean, ByVal Runout As Single, ByVal Label As String)
        Dim XEnd As Single = XMax
        Dim Order As Integer = NumConstants - 1
        Dim i As Integer

        If Runout > 0 And Runout < XMax Then XEnd = Runout
        If NumPoints < 2 Then NumPoints = 2
        Dim X(NumPoints - 1) As Single
        Dim Y(NumPoints - 1) As Single
        For i = 0 To NumPoints - 1
            X(i) = XMin + (XEnd - XMin) * i / (NumPoints - 1)
            Y(i) = CommonNumbers.GetPolyValue(X(i), Constants, Order)
        Next i
        AddSeries(Graph, X, Y, OnY2, Label)
    End Sub

    ''' <summary>
    ''' Draws a raw data set's points: X against the Y of group YGroup, each scaled by its factor.
    ''' </summary>
    Public Sub DrawXYDataOnGraph(ByVal Graph As C1.Win.C1Chart.C1Chart, ByVal Data As CRawDataSet, ByVal YGroup As Integer, ByVal OnY2 As Boolean, ByVal XFactor As Single, ByVal YFactor As Single, ByVal Label As String)
        Dim i As Integer
        Dim N As Integer = Data.NumDataPoints

        If N < 1 Then Exit Sub
        Dim X(N - 1) As Single
        Dim Y(N - 1) As Single
        For i = 1 To N
            X(i - 1) = Data.XValue(i) * XFactor
            Y(i - 1) = Data.YValue(i, YGroup) * YFactor
        Next i
        AddSeries(Graph, X, Y, OnY2, Label)
    End Sub

    Private Sub AddSeries(ByVal Graph As C1.Win.C1Chart.C1Chart, ByVal X() As Single, ByVal Y() As Single, ByVal OnY2 As Boolean, ByVal Label As String)
        Dim s As New C1.Win.C1Chart.ChartDataSeries
        s.X.CopyDataIn(X)
        s.Y.CopyDataIn(Y)
        s.Label = Label
        s.LegendEntry = Label <> ""
        If OnY2 Then
            Graph.ChartGroups.Group1.ChartData.SeriesList.Add(s)
        Else
            Graph.ChartGroups.Group0.ChartData.SeriesList.Add(s)
        End If
    End Sub

    ''' <summary>
    ''' The number format of axis labels that run up to MaxValue: fewer decimals for larger
    ''' ranges, e.g. "#,##0" from 1000, "0.0" from 1, "0.00##" below.
    ''' </summary>
    Public Function GraphNumberFormat(ByVal MaxValue As Double) As String
        Dim Size As Double = Math.Abs(MaxValue)
        If Size >= 1000 Then Return "#,##0"
        If Size >= 10 Then Return "0"
        If Size >= 1 Then Return "0.0"
        Return "0.00##"
    End Function

    ''' <summary>
    ''' Gives a chart the graph preferences' background and shows its header and legend.
    ''' </summary>
    Public Sub SetDefaultGraphStyle(ByVal Graph As C1.Win.C1Chart.C1Chart)
        If Not GraphPreference.BackgroundColor.IsEmpty Then Graph.BackColor = GraphPreference.BackgroundColor
        Graph.Header.Visible = True
        Graph.Legend.Visible = True
    End Sub

    ' The colours linked pipes take on the Workspace while there are few of them.
    Private ReadOnly LinkColors() As Color = {Color.Red, Color.Blue, Color.Green, Color.Magenta, Color.DarkOrange, Color.DarkCyan}

    ''' <summary>
    ''' The colour after Current for the next linked pipe: the next of six colours when NumColors is
    ''' 0, else the hue NumColors-th of a turn on from Current's (full strength), so that NumColors
    ''' pipes all differ.
    ''' </summary>
    Public Function GetNextColor(ByVal Current As Color, ByVal NumColors As Integer) As Color
        Dim i As Integer

        If NumColors <= 0 Then
            For i = 0 To LinkColors.Length - 1
                If LinkColors(i).ToArgb() = Current.ToArgb() Then Return LinkColors((i + 1) Mod LinkColors.Length)
            Next i
            Return LinkColors(0)
        End If
        If Current.GetSaturation() = 0 Then Return ColorFromHue(0)
        Return ColorFromHue((Current.GetHue() + 360.0! / NumColors) Mod 360.0!)
    End Function

    ' A colour of full saturation and brightness at a hue in degrees.
    Private Function ColorFromHue(ByVal Hue As Single) As Color
        Dim Sector As Integer = CInt(Math.Floor(Hue / 60)) Mod 6
        Dim Fraction As Single = Hue / 60 - CSng(Math.Floor(Hue / 60))
        Dim Up As Integer = CInt(255 * Fraction)
        Dim Down As Integer = 255 - Up
        Select Case Sector
            Case 0 : Return Color.FromArgb(255, Up, 0)
            Case 1 : Return Color.FromArgb(Down, 255, 0)
            Case 2 : Return Color.FromArgb(0, 255, Up)
            Case 3 : Return Color.FromArgb(0, Down, 255)
            Case 4 : Return Color.FromArgb(Up, 0, 255)
            Case Else : Return Color.FromArgb(255, 0, Down)
        End Select
    End Function

    ''' <summary>
    ''' A graph's data as text, for the clipboard: for each series (or only OnlySeries) its name, then
    ''' one line a point, the argument and the value split by Separator; a blank line between series.
    ''' </summary>
    Public Function CopyGraphDataToStr(ByVal Chart As DevExpress.XtraCharts.ChartControl, ByVal OnlySeries As DevExpress.XtraCharts.Series, ByVal Separator As String) As String
        Dim Text As New System.Text.StringBuilder

        For Each S As DevExpress.XtraCharts.Series In Chart.Series
            If OnlySeries IsNot Nothing AndAlso S IsNot OnlySeries Then Continue For
            If Text.Length > 0 Then Text.Append(vbCrLf)
            Text.Append(S.Name & vbCrLf)
            For Each P As DevExpress.XtraCharts.SeriesPoint In S.Points
                Text.Append(P.Argument & Separator)
                If Not P.IsEmpty Then Text.Append(ToSTR(P.Values(0)))
                Text.Append(vbCrLf)
            Next
        Next
        Return Text.ToString()
    End Function

    ''' <summary>
    ''' The two numbers of an "x,y" position line; ErrLocation tells when the line has no two numbers.
    ''' </summary>
    Public Sub ReadXYValues(ByVal DataLine As String, ByRef X As Single, ByRef Y As Single, ByRef ErrLocation As String)
        Dim Fields() As String = Split(DataLine, ",")
        If Fields.Length < 2 OrElse Not IsNumeric(Fields(0)) OrElse Not IsNumeric(Fields(1)) Then
            ErrLocation = "ReadXYValues: """ & DataLine & """ is not a position"
            Exit Sub
        End If
        X = CSingle(Fields(0), True, False)
        Y = CSingle(Fields(1), True, False)
    End Sub

End Module
