' Holds the settings of one saved graph, turns them into and out of a single semicolon-separated
' string, and reads and writes the whole list of graph sets in the project file's [GRAPH SETS]
' section. SaveAllGraphSets writes three lines for each entry of CurrentGraphSets: a Data line
' (name, a separator, then GetProperties), a Template line built from Format and its child
' formats, and a Scenario line from ScenarioData. ReadAllGraphSets reads the same three lines in
' the same order. It sends the Data string to SetProperties or, for a '~' string from a file whose
' application and version fall under the thresholds it tests, to one of two conversion parsers
' that map named key entries onto the same properties. Every parser first resets all serialized
' fields to defaults, swallows conversion errors one field at a time, and ends by raising
' PropertiesChanged.
Option Compare Text
Option Strict Off
Option Explicit On

Imports CodeBase.CGraphSet

''' <summary>
''' PropertiesChanged is raised with this instance at the end of SetProperties and of both
''' conversion methods, even when the input string is empty and nothing was read from it.
''' </summary>
Friend Class CGraphSet

    'Define event for properties changed
    Friend Event PropertiesChanged(ByVal GS As CGraphSet)

    ''' <summary>
    ''' Formatting for the graph, filled together with its FormatChildList from the Template line in
    ''' ReadAllGraphSets; GetProperties does not include it, so it travels on its own line.
    ''' </summary>
    Private _Format As New CGraphSetFormat
    Friend Property Format() As CGraphSetFormat
        Get
            Format = _Format
        End Get
        Set(ByVal Value As CGraphSetFormat)
            _Format = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled from the Scenario line of the file and written back by SaveAllGraphSets; it is
    ''' outside the property string and the copy constructor does not take it over, so a copy starts
    ''' with a fresh instance.
    ''' </summary>
    Private _ScenarioData As New CGraphScenario
    Friend Property ScenarioData() As CGraphScenario
        Get
            ScenarioData = _ScenarioData
        End Get
        Set(ByVal Value As CGraphScenario)
            _ScenarioData = Value
        End Set
    End Property

    ''' <summary>
    ''' Neither written by GetProperties nor reset by any of the parsers, so its value survives a
    ''' reparse of the property string.
    ''' </summary>
    Private _ChangedFormat As Boolean
    Friend Property ChangedFormat() As Boolean
        Get
            ChangedFormat = _ChangedFormat
        End Get
        Set(ByVal Value As Boolean)
            _ChangedFormat = Value
        End Set
    End Property

    ''' <summary>
    ''' Like ChangedFormat, this is outside the property string and untouched by the parsers.
    ''' </summary>
    Private _OriginalFormat As String = ""
    Friend Property OriginalFormat() As String
        Get
            OriginalFormat = _OriginalFormat
        End Get
        Set(ByVal Value As String)
            _OriginalFormat = Value
        End Set
    End Property

    ''' <summary>
    ''' Written in front of the property string on the Data line and cut off at the first comma when
    ''' read back; the parsers never change it.
    ''' </summary>
    Private _Name As String = ""
    Friend Property Name() As String
        Get
            Name = _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property

    ''' <summary>
    ''' Not part of the property string or the saved lines; only the copy constructor carries it
    ''' across.
    ''' </summary>
    Private _Type As Integer = 0
    Friend Property Type() As Integer
        Get
            Type = _Type
        End Get
        Set(ByVal Value As Integer)
            _Type = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 0 of the property string, read with CInt and written as its integer value; the parsers
    ''' reset it to -1 before reading.
    ''' </summary>
    Private _GraphType As GraphDataForm.formusageEnum
    Friend Property GraphType() As GraphDataForm.formusageEnum
        Get
            GraphType = _GraphType
        End Get
        Set(ByVal Value As GraphDataForm.formusageEnum)
            _GraphType = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 1 of the property string, items joined by ':'. The parsers clear and refill this same
    ''' list, so a list handed in through the setter is changed in place by the next parse.
    ''' </summary>
    Private _List1 As New List(Of String)
    Friend Property List1() As List(Of String)
        Get
            List1 = _List1
        End Get
        Set(ByVal Value As List(Of String))
            _List1 = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 2 of the property string, stored the same way as List1.
    ''' </summary>
    Private _List2 As New List(Of String)
    Friend Property List2() As List(Of String)
        Get
            List2 = _List2
        End Get
        Set(ByVal Value As List(Of String))
            _List2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 3 of the property string, stored the same way as List1; only the pump-versus-system
    ''' conversion fills it from the control valve list.
    ''' </summary>
    Private _List3 As New List(Of String)
    Friend Property List3() As List(Of String)
        Get
            List3 = _List3
        End Get
        Set(ByVal Value As List(Of String))
            _List3 = Value
        End Set
    End Property


    ''' <summary>
    ''' Field 4 of the property string; defaults to True, unlike the other Boolean fields.
    ''' </summary>
    Private _FlowRateAuto As Boolean
    Friend Property FlowRateAuto() As Boolean
        Get
            FlowRateAuto = _FlowRateAuto
        End Get
        Set(ByVal Value As Boolean)
            _FlowRateAuto = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 5, a Single written and read with the current culture's number format; the conversion
    ''' parsers also store start times here.
    ''' </summary>
    Private _FlowRateStart As Single
    Friend Property FlowRateStart() As Single
        Get
            FlowRateStart = _FlowRateStart
        End Get
        Set(ByVal Value As Single)
            _FlowRateStart = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 6, handled like FlowRateStart; the conversion parsers also store stop times here.
    ''' </summary>
    Private _FlowRateEnd As Single
    Friend Property FlowRateEnd() As Single
        Get
            FlowRateEnd = _FlowRateEnd
        End Get
        Set(ByVal Value As Single)
            _FlowRateEnd = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 7, kept as raw text with no conversion on reading.
    ''' </summary>
    Private _XUnits As String
    Friend Property XUnits() As String
        Get
            XUnits = _XUnits
        End Get
        Set(ByVal Value As String)
            _XUnits = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 8, kept as raw text like XUnits.
    ''' </summary>
    Private _YUnits As String
    Friend Property YUnits() As String
        Get
            YUnits = _YUnits
        End Get
        Set(ByVal Value As String)
            _YUnits = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 9; the pump-versus-system conversion sets 0, 1 or 2 from the single, parallel and
    ''' series options.
    ''' </summary>
    Private _CurveType As Integer
    Friend Property CurveType() As Integer
        Get
            CurveType = _CurveType
        End Get
        Set(ByVal Value As Integer)
            _CurveType = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 10; the conversions set 0 when the volumetric option is True and 1 otherwise.
    ''' </summary>
    Private _FlowType As Integer
    Friend Property FlowType() As Integer
        Get
            FlowType = _FlowType
        End Get
        Set(ByVal Value As Integer)
            _FlowType = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 11, read with CBool.
    ''' </summary>
    Private _AllowValveStateChanges As Boolean
    Friend Property AllowValveStateChanges() As Boolean
        Get
            AllowValveStateChanges = _AllowValveStateChanges
        End Get
        Set(ByVal Value As Boolean)
            _AllowValveStateChanges = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 12; the pump-versus-system conversion sets 0 when the enhanced flow split option is
    ''' True and 1 otherwise.
    ''' </summary>
    Private _GenerationMethod As Integer
    Friend Property GenerationMethod() As Integer
        Get
            GenerationMethod = _GenerationMethod
        End Get
        Set(ByVal Value As Integer)
            _GenerationMethod = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 13; the slurry conversion also stores its water curve check box here.
    ''' </summary>
    Private _ShowIndividualPumpCurves As Boolean
    Friend Property ShowIndividualPumpCurves() As Boolean
        Get
            ShowIndividualPumpCurves = _ShowIndividualPumpCurves
        End Get
        Set(ByVal Value As Boolean)
            _ShowIndividualPumpCurves = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 14, read with CBool.
    ''' </summary>
    Private _ShowAllCompositeCombinations As Boolean
    Friend Property ShowAllCompositeCombinations() As Boolean
        Get
            ShowAllCompositeCombinations = _ShowAllCompositeCombinations
        End Get
        Set(ByVal Value As Boolean)
            _ShowAllCompositeCombinations = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 15; the slurry conversion also stores its pump curve check box here.
    ''' </summary>
    Private _ShowEfficiencyCurve As Boolean
    Friend Property ShowEfficiencyCurve() As Boolean
        Get
            ShowEfficiencyCurve = _ShowEfficiencyCurve
        End Get
        Set(ByVal Value As Boolean)
            _ShowEfficiencyCurve = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 16, read with CInt; defaults to 2 in every parser.
    ''' </summary>
    Private _DataPointPerCurve As Integer
    Friend Property DataPointPerCurve() As Integer
        Get
            DataPointPerCurve = _DataPointPerCurve
        End Get
        Set(ByVal Value As Integer)
            _DataPointPerCurve = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 17; the profile and gradeline conversions set 0 for a single path and 1 otherwise,
    ''' while the XTS conversion stores an integer taken straight from its type list.
    ''' </summary>
    Private _PathType As Integer
    Friend Property PathType() As Integer
        Get
            PathType = _PathType
        End Get
        Set(ByVal Value As Integer)
            _PathType = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 18, integers joined by ':'; an empty list is written as the single value 0.
    ''' </summary>
    Private _Parameters As New List(Of Integer)
    Friend Property Parameters() As List(Of Integer)
        Get
            Parameters = _Parameters
        End Get
        Set(ByVal Value As List(Of Integer))
            _Parameters = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 19; the conversions set 1, 2 or 3 from the MaxAndMin, Max and Min options and 0 when
    ''' none is True.
    ''' </summary>
    Private _ShowMaxMin As Integer
    Friend Property ShowMaxMin() As Integer
        Get
            ShowMaxMin = _ShowMaxMin
        End Get
        Set(ByVal Value As Integer)
            _ShowMaxMin = Value
        End Set
    End Property


    ''' <summary>
    ''' Field 20; the conversions set 1 for the animate output option, 2 for the animate solver
    ''' option and 0 otherwise.
    ''' </summary>
    Private _ShowAnimationUsing As Integer
    Friend Property ShowAnimationUsing() As Integer
        Get
            ShowAnimationUsing = _ShowAnimationUsing
        End Get
        Set(ByVal Value As Integer)
            _ShowAnimationUsing = Value
        End Set
    End Property


    ''' <summary>
    ''' Field 21; the force conversions also store the friction check box here.
    ''' </summary>
    Private _ShowSteadyState As Boolean
    Friend Property ShowSteadyState() As Boolean
        Get
            ShowSteadyState = _ShowSteadyState
        End Get
        Set(ByVal Value As Boolean)
            _ShowSteadyState = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 22; the force conversions also store the momentum check box here.
    ''' </summary>
    Private _ShowDesignAlerts As Boolean
    Friend Property ShowDesignAlerts() As Boolean
        Get
            ShowDesignAlerts = _ShowDesignAlerts
        End Get
        Set(ByVal Value As Boolean)
            _ShowDesignAlerts = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 23, read with CBool; none of the conversion parsers fill it.
    ''' </summary>
    Private _UsesTags As Boolean
    Friend Property UsesTags() As Boolean
        Get
            UsesTags = _UsesTags
        End Get
        Set(ByVal Value As Boolean)
            _UsesTags = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 24; the conversions set 0 when their output option is True and 1 otherwise.
    ''' </summary>
    Private _ParameterFilter As Integer
    Friend Property ParameterFilter() As Integer
        Get
            ParameterFilter = _ParameterFilter
        End Get
        Set(ByVal Value As Integer)
            _ParameterFilter = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 25; the conversions set 0 when the head option is True and 1 otherwise.
    ''' </summary>
    Private _PressureType As Integer
    Friend Property PressureType() As Integer
        Get
            PressureType = _PressureType
        End Get
        Set(ByVal Value As Integer)
            _PressureType = Value
        End Set
    End Property


    ''' <summary>
    ''' Field 26; the solutions conversion sets 0 when the pipes option is True and 1 otherwise.
    ''' </summary>
    Private _ComponentsFilter As Integer
    Friend Property ComponentsFilter() As Integer
        Get
            ComponentsFilter = _ComponentsFilter
        End Get
        Set(ByVal Value As Integer)
            _ComponentsFilter = Value
        End Set
    End Property

    'Used for automatic graphs
    Private _AutoRun As Boolean
    ''' <summary>
    ''' Field 27 of the property string; ReadAllGraphSets sets it to True after parsing each set, so
    ''' the value read from the file never survives loading.
    ''' </summary>
    Friend Property AutoRun() As Boolean
        Get
            AutoRun = _AutoRun
        End Get
        Set(ByVal Value As Boolean)
            _AutoRun = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 28, written as an integer but read through CBool and mapped to 1 or 0.
    ''' </summary>
    Private _SearchMethod As Integer
    Friend Property SearchMethod() As Integer
        Get
            SearchMethod = _SearchMethod
        End Get
        Set(ByVal Value As Integer)
            _SearchMethod = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 29; semicolons are swapped for Chr(21) when written and swapped back when read.
    ''' </summary>
    Private _Group As String = ""
    Friend Property Group() As String
        Get
            Group = _Group
        End Get
        Set(ByVal Value As String)
            _Group = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 30, read with CInt.
    ''' </summary>
    Private _Index As Integer
    Friend Property Index() As Integer
        Get
            Index = _Index
        End Get
        Set(ByVal Value As Integer)
            _Index = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 32; SetProperties resets it to False, while both conversion parsers set it to True.
    ''' </summary>
    Private _Converted As Boolean = False
    Friend Property Converted() As Boolean
        Get
            Converted = _Converted
        End Get
        Set(ByVal Value As Boolean)
            _Converted = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 33, read with CBool.
    ''' </summary>
    Private _ShowPumpPipingLosses As Boolean
    Friend Property ShowPumpPipingLosses() As Boolean
        Get
            ShowPumpPipingLosses = _ShowPumpPipingLosses
        End Get
        Set(ByVal Value As Boolean)
            _ShowPumpPipingLosses = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 34, read with CBool.
    ''' </summary>
    Private _ShowUnCorrectedCurves As Boolean
    Friend Property ShowUnCorrectedCurves() As Boolean
        Get
            ShowUnCorrectedCurves = _ShowUnCorrectedCurves
        End Get
        Set(ByVal Value As Boolean)
            _ShowUnCorrectedCurves = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 35, read with CBool.
    ''' </summary>
    Private _ShowPumpCurveAtFullSpeed As Boolean
    Friend Property ShowPumpCurveAtFullSpeed() As Boolean
        Get
            ShowPumpCurveAtFullSpeed = _ShowPumpCurveAtFullSpeed
        End Get
        Set(ByVal Value As Boolean)
            _ShowPumpCurveAtFullSpeed = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 36, read with CBool.
    ''' </summary>
    Private _ShowPOR As Boolean 'Preferred Operating Range
    Friend Property ShowPOR() As Boolean
        Get
            ShowPOR = _ShowPOR
        End Get
        Set(ByVal Value As Boolean)
            _ShowPOR = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 37 and the last field of the property string, written with no trailing semicolon.
    ''' </summary>
    Private _ShowAOR As Boolean 'Allowable Operating Range
    Friend Property ShowAOR() As Boolean
        Get
            ShowAOR = _ShowAOR
        End Get
        Set(ByVal Value As Boolean)
            _ShowAOR = Value
        End Set
    End Property

    ''' <summary>
    ''' Field 31, each item's own string joined by ':' and rebuilt through the GraphMultiParms
    ''' string constructor.
    ''' </summary>
    Private _Multiparams As New List(Of GraphMultiParms)
    Friend Property Multiparams() As List(Of GraphMultiParms)
        Get
            Multiparams = _Multiparams
        End Get
        Set(ByVal Value As List(Of GraphMultiParms))
            _Multiparams = Value
        End Set
    End Property

    'Constructors
    Friend Sub New()
        ' An empty string resets every serialized field to its default without reading anything;
        ' the event raised here reaches no handler, since none can be attached before construction
        ' finishes.
        SetProperties("")
    End Sub

    'Copy Constructor
    Friend Sub New(ByVal gsiCopy As CGraphSet)
        ' Name and Type are outside the property string, so they are copied directly here.
        Name = gsiCopy.Name
        Type = gsiCopy.Type
        ' Copying through the string gives this instance its own lists rather than sharing the
        ' source's, but ScenarioData, ChangedFormat and OriginalFormat are not carried over.
        SetProperties(gsiCopy.GetProperties())
        Format.SetProperties(gsiCopy.Format.GetProperties())
    End Sub

    ''' <summary>
    ''' Resets every serialized field, then reads a semicolon-separated string laid out as
    ''' GetProperties writes it. Field n is read only when the string has more than n parts, so a
    ''' 20-part string leaves fields 20 to 37 at their defaults. Each field is converted inside its
    ''' own Try, so a bad value such as 'abc' in field 5 leaves only FlowRateStart at 0 and parsing
    ''' goes on.
    ''' </summary>
    Friend Sub SetProperties(ByVal str As String)

        'Set some defaults as some strings may not have all
        'of the properties due to a project being an older version.
        GraphType = -1  'IE Noneselected
        List1.Clear()
        List2.Clear()
        List3.Clear()
        FlowRateAuto = True
        FlowRateStart = 0
        FlowRateEnd = 0
        ' With Option Strict Off the integer 0 is converted, so XUnits and YUnits start as the
        ' string "0".
        XUnits = 0
        YUnits = 0
        CurveType = 0
        FlowType = 0
        AllowValveStateChanges = False
        GenerationMethod = 0
        ShowIndividualPumpCurves = False
        ShowAllCompositeCombinations = False
        ShowEfficiencyCurve = False
        DataPointPerCurve = 2 'SmoothCurves
        PathType = 0
        Parameters.Clear()
        ShowMaxMin = 0
        ShowAnimationUsing = 0
        ShowSteadyState = False
        ShowDesignAlerts = False
        UsesTags = False
        ParameterFilter = 0
        ComponentsFilter = 0
        AutoRun = False
        SearchMethod = 0
        Group = ""
        Index = 0
        UsesTags = False
        Multiparams.Clear()
        Converted = False
        ShowPumpPipingLosses = False
        ShowUnCorrectedCurves = False
        ShowPumpCurveAtFullSpeed = False
        ShowPOR = False
        ShowAOR = False

        Dim pa() As String
        ' Under Option Compare Text this is a text comparison; an empty input skips all parsing,
        ' and the event is still raised at the end.
        If str = "" Then
            'nothing to read
        Else

            Try
                ' For example, "5;P1:P2" splits into two parts: GraphType becomes 5, List1 becomes
                ' {"P1","P2"}, and every later field keeps its default.
                pa = str.Split(New Char() {";"})
            Catch ex As Exception
            End Try

            If pa.Length >= 1 Then
                Try
                    GraphType = CInt(pa(0))
                Catch
                End Try
            End If

            If pa.Length >= 2 Then
                Try
                    Dim strList As String = pa(1)
                    ' Items are split on ':' and those that are blank after trimming are dropped,
                    ' so "::A: " gives just {"A"}; kept items are stored untrimmed, with Chr(21)
                    ' turned back into the ';' that GetProperties replaced.
                    Dim items() As String = strList.Split(New Char() {":"})
                    For Each item As String In items
                        If item.Trim <> "" Then
                            List1.Add(item.Replace(Chr(21), ";"))
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If

            If pa.Length >= 3 Then
                Try
                    Dim strList As String = pa(2)
                    Dim items() As String = strList.Split(New Char() {":"})
                    For Each item As String In items
                        If item.Trim <> "" Then
                            List2.Add(item.Replace(Chr(21), ";"))
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If

            If pa.Length >= 4 Then
                Try
                    Dim strList As String = pa(3)
                    Dim items() As String = strList.Split(New Char() {":"})
                    For Each item As String In items
                        If item.Trim <> "" Then
                            List3.Add(item.Replace(Chr(21), ";"))
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If

            Try
                If pa.Length >= 5 Then
                    ' CBool accepts both the "True"/"False" text that GetProperties writes and
                    ' numeric text such as "1".
                    FlowRateAuto = CBool(pa(4))
                End If
            Catch ex As Exception : End Try

            Try
                If pa.Length >= 6 Then
                    ' CSng parses with the current culture, the same culture in which
                    ' GetProperties formatted the value.
                    FlowRateStart = CSng(pa(5))
                End If
            Catch ex As Exception : End Try

            Try
                If pa.Length >= 7 Then
                    FlowRateEnd = CSng(pa(6))
                End If
            Catch ex As Exception : End Try

            Try
                If pa.Length >= 8 Then
                    ' Taken as text with no conversion, so no value here can fail.
                    XUnits = pa(7)
                End If
            Catch ex As Exception : End Try

            Try
                If pa.Length >= 9 Then
                    YUnits = pa(8)
                End If
            Catch ex As Exception : End Try

            Try
                If pa.Length >= 10 Then
                    CurveType = CInt(pa(9))
                End If
            Catch ex As Exception : End Try

            Try
                If pa.Length >= 11 Then
                    FlowType = CInt(pa(10))
                End If
            Catch ex As Exception : End Try

            Try
                If pa.Length >= 12 Then
                    AllowValveStateChanges = CBool(pa(11))
                End If
            Catch ex As Exception
            End Try

            Try
                If pa.Length >= 13 Then
                    GenerationMethod = CInt(pa(12))
                End If
            Catch ex As Exception
            End Try

            Try
                If pa.Length >= 14 Then
                    ShowIndividualPumpCurves = CBool(pa(13))
                End If
            Catch ex As Exception
            End Try

            Try
                If pa.Length >= 15 Then
                    ShowAllCompositeCombinations = CBool(pa(14))
                End If
            Catch ex As Exception
            End Try

            Try
                If pa.Length >= 16 Then
                    ShowEfficiencyCurve = CBool(pa(15))
                End If
            Catch ex As Exception
            End Try

            Try
                If pa.Length >= 17 Then
                    DataPointPerCurve = CInt(pa(16))
                End If
            Catch ex As Exception
            End Try

            Try
                If pa.Length >= 18 Then
                    PathType = CInt(pa(17))
                End If
            Catch ex As Exception
            End Try

            If pa.Length >= 19 Then
                Try
                    Dim strList As String = pa(18)
                    Dim items() As String = strList.Split(New Char() {":"})
                    For Each item As String In items
                        If item.Trim <> "" Then
                            ' A non-numeric item throws into the Catch and ends the loop, keeping
                            ' the items added before it: "4:x:7" gives {4}.
                            Parameters.Add(CInt(item))
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If

            Try
                If pa.Length >= 20 Then
                    ShowMaxMin = CInt(pa(19))
                End If
            Catch ex As Exception
            End Try

            Try
                If pa.Length >= 21 Then
                    ShowAnimationUsing = CInt(pa(20))
                End If
            Catch ex As Exception
            End Try

            Try
                If pa.Length >= 22 Then
                    ShowSteadyState = CBool(pa(21))
                End If
            Catch ex As Exception
            End Try

            Try
                If pa.Length >= 23 Then
                    ShowDesignAlerts = CBool(pa(22))
                End If
            Catch ex As Exception
            End Try

            Try
                If pa.Length >= 24 Then
                    UsesTags = CBool(pa(23))
                End If
            Catch ex As Exception
            End Try

            Try
                If pa.Length >= 25 Then
                    ParameterFilter = CInt(pa(24))
                End If
            Catch ex As Exception
            End Try

            Try
                If pa.Length >= 26 Then
                    PressureType = CInt(pa(25))
                End If
            Catch ex As Exception
            End Try

            Try
                If pa.Length >= 27 Then
                    ComponentsFilter = CInt(pa(26))
                End If
            Catch ex As Exception
            End Try

            Try
                If pa.Length >= 28 Then
                    AutoRun = CBool(pa(27))
                End If
            Catch ex As Exception
            End Try

            Try
                If pa.Length >= 29 Then
                    ' A saved SearchMethod of 0 reads back as 0, and any other number reads back
                    ' as 1: "2" gives True, then 1.
                    SearchMethod = If(CBool(pa(28)), 1, 0)
                End If
            Catch ex As Exception
            End Try

            Try
                If pa.Length >= 30 Then
                    ' Restores the semicolons that GetProperties swapped for Chr(21).
                    Group = pa(29).Replace(Chr(21), ";")
                End If
            Catch ex As Exception
            End Try

            Try
                If pa.Length >= 31 Then
                    Index = CInt(pa(30))
                End If
            Catch ex As Exception
            End Try

            If pa.Length >= 32 Then
                Try
                    Dim strList As String = pa(31)
                    Dim items() As String = strList.Split(New Char() {":"})
                    For Each item As String In items
                        If item.Trim <> "" Then
                            ' Each non-blank item is handed whole to the GraphMultiParms string
                            ' constructor; an exception from one item ends the loop and keeps the
                            ' earlier items.
                            Multiparams.Add(New GraphMultiParms(item))
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If

            Try
                If pa.Length >= 33 Then
                    Converted = CBool(pa(32))
                End If
            Catch ex As Exception : End Try

            Try
                If pa.Length >= 34 Then
                    ShowPumpPipingLosses = CBool(pa(33))
                End If
            Catch ex As Exception : End Try

            Try
                If pa.Length >= 35 Then
                    ShowUnCorrectedCurves = CBool(pa(34))
                End If
            Catch ex As Exception : End Try

            Try
                If pa.Length >= 36 Then
                    ShowPumpCurveAtFullSpeed = CBool(pa(35))
                End If
            Catch ex As Exception : End Try

            Try
                If pa.Length >= 37 Then
                    ShowPOR = CBool(pa(36))
                End If
            Catch ex As Exception : End Try

            Try
                If pa.Length >= 38 Then
                    ShowAOR = CBool(pa(37))
                End If
            Catch ex As Exception : End Try

        End If

        ' Raised after every field is settled, so handlers see the complete new state.
        RaiseEvent PropertiesChanged(Me)
    End Sub

    ''' <summary>
    ''' Reads a string of the form "TabName~entries", where entries are separated by '@' and each
    ''' entry splits on '^' into parts whose part 1 is a key and part 2 a value. The tab name picks
    ''' GraphType and the keys that map onto properties. A key that is absent yields Nothing from
    ''' the Hashtable, and the GetConvert helpers then fall back to False, 0 or an empty list.
    ''' ReadAllGraphSets calls this only when the string contains '~'.
    ''' </summary>
    Friend Sub SetPropertiesConvertFromPrevVersionF8A5(ByVal str As String)

        'Set some defaults as some strings may not have all
        'of the properties due to a project being an older version.
        GraphType = -1  'IE Noneselected
        List1.Clear()
        List2.Clear()
        List3.Clear()
        FlowRateAuto = True
        FlowRateStart = 0
        FlowRateEnd = 0
        XUnits = 0
        YUnits = 0
        CurveType = 0
        FlowType = 0
        AllowValveStateChanges = False
        GenerationMethod = 0
        ShowIndividualPumpCurves = False
        ShowAllCompositeCombinations = False
        ShowEfficiencyCurve = False
        DataPointPerCurve = 2 'SmoothCurves
        PathType = 0
        Parameters.Clear()
        ShowMaxMin = 0
        ShowAnimationUsing = 0
        ShowSteadyState = False
        ShowDesignAlerts = False
        UsesTags = False
        ParameterFilter = 0
        ComponentsFilter = 0
        AutoRun = False
        SearchMethod = 0
        Group = ""
        Index = 0
        ' Unlike SetProperties, this marks the result as Converted.
        Converted = True
        ShowPumpPipingLosses = False
        ShowUnCorrectedCurves = False
        ShowPumpCurveAtFullSpeed = False
        ShowPOR = False
        ShowAOR = False

        Dim hash As New Hashtable
        Dim pa() As String
        ' For example, "TAB_SystemCurve~a^TXT_StartSystemCurve^12.5^b" gives pa(0) =
        ' "TAB_SystemCurve" and one entry stored under "TXT_StartSystemCurve" with value "12.5";
        ' pa(1) exists because the caller only passes strings containing '~'.
        pa = str.Split(New Char() {"~"})
        Dim pa2() As String = (pa(1)).Split(New Char() {"@"})
        Dim pa3() As String
        For Each item As String In pa2
            pa3 = item.Split(New Char() {"^"})
            If pa3.Length >= 4 Then
                ' Entries with fewer than four parts are skipped. Hashtable keys compare
                ' case-sensitively regardless of Option Compare Text, so the lookups below must
                ' use the exact key case.
                hash.Add(pa3(1), pa3)
            End If
        Next

        ' Both sides are upper-cased, so the stored tab name matches whatever its case; a name
        ' matching no Case leaves GraphType at -1 and all other defaults.
        Select Case pa(0).ToUpper.Trim
            Case "TAB_PumpVsSystem".ToUpper
                GraphType = GraphDataForm.formusageEnum.formusagePumpSystemCurve
                Try
                    FlowRateAuto = GetConvertBoolean(hash("OPT_FlowRangePumpSystem_Automatic"))
                Catch
                End Try
                Try
                    FlowRateStart = GetConvertSingle(hash("TXT_StartPumpSystemCurve"))
                Catch
                End Try
                Try
                    FlowRateEnd = GetConvertSingle(hash("TXT_EndPumpSystemCurve"))
                Catch
                End Try
                Try
                    XUnits = GetConvertString(hash("CMB_XUnits_PumpVsSystem"))
                Catch
                End Try
                Try
                    YUnits = GetConvertString(hash("CMB_YUnits_PumpVsSystem"))
                Catch
                End Try
                Try
                    ' A missing key gives False and so selects the else branch; a string without
                    ' this key ends with FlowType 1, not the default 0.
                    If GetConvertBoolean(hash("OPT_FlowTypePumpSystem_Volumetric")) = True Then
                        FlowType = 0
                    Else
                        FlowType = 1
                    End If
                Catch ex As Exception
                End Try
                Try
                    If GetConvertBoolean(hash("OPT_PressureTypePumpSystem_Head")) = True Then
                        PressureType = 0
                    Else
                        PressureType = 1
                    End If
                Catch ex As Exception
                End Try
                Try
                    If GetConvertBoolean(hash("OPT_PumpFlowSplit_Enhanced")) = True Then
                        GenerationMethod = 0
                    Else
                        GenerationMethod = 1
                    End If
                Catch ex As Exception
                End Try
                Try
                    AllowValveStateChanges = GetConvertBoolean(hash("CHK_ValveStateChangesPumpSystem"))
                Catch
                End Try
                Try
                    ShowIndividualPumpCurves = GetConvertBoolean(hash("CHK_ShowIndividualPumpCurves"))
                Catch
                End Try
                Try
                    ShowAllCompositeCombinations = GetConvertBoolean(hash("CHK_ShowCompositePumpCurves"))
                Catch
                End Try
                Try
                    ShowEfficiencyCurve = GetConvertBoolean(hash("CHK_CompositeEfficiencyCurve"))
                Catch
                End Try
                Try
                    DataPointPerCurve = GetConvertInteger(hash("CMB_DataPointsPumpSystem"))
                Catch
                End Try
                Try
                    ' The string overload clears List1 before filling it from the comma-separated
                    ' value of the entry.
                    GetConvertList(hash("LST_SinglePumps"), List1)
                Catch
                End Try
                Try
                    GetConvertList(hash("CHKLST_MultiplePumps"), List2)
                Catch
                End Try
                Try
                    GetConvertList(hash("CHKLST_ControlValves"), List3)
                Catch
                End Try
                ' If none of the three options reads True, CurveType keeps its default 0.
                Try
                    If GetConvertBoolean(hash("OPT_PumpSystemType_SinglePump")) = True Then
                        CurveType = 0
                    ElseIf GetConvertBoolean(hash("OPT_PumpSystemType_Parallel")) = True Then
                        CurveType = 1
                    ElseIf GetConvertBoolean(hash("OPT_PumpSystemType_Series")) = True Then
                        CurveType = 2
                    End If
                Catch ex As Exception
                End Try
            Case "TAB_ProfilePath".ToUpper
                GraphType = GraphDataForm.formusageEnum.formusageGraphProfile
                Try
                    XUnits = GetConvertString(hash("CMB_XUnits_ProfilePath"))
                Catch
                End Try
                Try
                    YUnits = GetConvertString(hash("CMB_YUnits_ProfilePath"))
                Catch
                End Try
                Try
                    If GetConvertBoolean(hash("OPT_ProfilePath_SinglePath")) = True Then
                        PathType = 0
                    Else
                        PathType = 1
                    End If
                Catch ex As Exception
                End Try
                Try
                    ShowDesignAlerts = GetConvertBoolean(hash("CHK_DesignAlerts_ProfilePath"))
                Catch
                End Try
                Try
                    GetConvertList(hash("LST_PipesProfile"), List1)
                Catch
                End Try
                Try
                    GetConvertList(hash("GRD_PipesProfile"), List2)
                Catch
                End Try
                Try
                    ' The Integer overload fills Parameters, converting each comma-separated item
                    ' with CInt.
                    GetConvertList(hash("LST_ParametersProfile"), Parameters)
                Catch
                End Try
                Try
                    If GetConvertBoolean(hash("OPT_ParameterProfile_MaxAndMin")) = True Then
                        ShowMaxMin = 1
                    ElseIf GetConvertBoolean(hash("OPT_ParameterProfile_Max")) = True Then
                        ShowMaxMin = 2
                    ElseIf GetConvertBoolean(hash("OPT_ParameterProfile_Min")) = True Then
                        ShowMaxMin = 3
                    Else
                        ShowMaxMin = 0
                    End If
                Catch ex As Exception
                End Try
                Try
                    If GetConvertBoolean(hash("OPT_ParameterProfile_AnimateOutput")) = True Then
                        ShowAnimationUsing = 1
                    ElseIf GetConvertBoolean(hash("OPT_ParameterProfile_AnimateSolver")) = True Then
                        ShowAnimationUsing = 2
                    Else
                        ShowAnimationUsing = 0
                    End If
                Catch ex As Exception
                End Try

            Case "TAB_EGLProfile".ToUpper
                GraphType = GraphDataForm.formusageEnum.formusageGraphGradeline
                Try
                    XUnits = GetConvertString(hash("CMB_XUnits_EGLProfile"))
                Catch
                End Try
                Try
                    YUnits = GetConvertString(hash("CMB_YUnits_EGLProfile"))
                Catch
                End Try
                Try
                    If GetConvertBoolean(hash("OPT_GradelinePath_SinglePath")) = True Then
                        PathType = 0
                    Else
                        PathType = 1
                    End If
                Catch ex As Exception
                End Try
                Try
                    ShowDesignAlerts = GetConvertBoolean(hash("CHK_DesignAlerts_EGLProfile"))
                Catch
                End Try
                Try
                    GetConvertList(hash("CHKLST_PipesGradeline"), List1)
                Catch
                End Try
                Try
                    GetConvertList(hash("GRD_PipesGradeline"), List2)
                Catch
                End Try
                Try
                    GetConvertList(hash("CHKLST_ParametersGradeline"), Parameters)
                Catch
                End Try
                Try
                    If GetConvertBoolean(hash("OPT_ParameterGradeline_MaxAndMin")) = True Then
                        ShowMaxMin = 1
                    ElseIf GetConvertBoolean(hash("OPT_ParameterGradeline_Max")) = True Then
                        ShowMaxMin = 2
                    ElseIf GetConvertBoolean(hash("OPT_ParameterGradeline_Min")) = True Then
                        ShowMaxMin = 3
                    Else
                        ShowMaxMin = 0
                    End If
                Catch ex As Exception
                End Try
                Try
                    If GetConvertBoolean(hash("OPT_ParameterGradeline_AnimateOutput")) = True Then
                        ShowAnimationUsing = 1
                    ElseIf GetConvertBoolean(hash("OPT_ParameterGradeline_AnimateSolver")) = True Then
                        ShowAnimationUsing = 2
                    Else
                        ShowAnimationUsing = 0
                    End If
                Catch ex As Exception
                End Try
            Case "TAB_Solutions".ToUpper

                GraphType = GraphDataForm.formusageEnum.formusageGraphSolutions
                Try
                    XUnits = GetConvertString(hash("CMB_XUnits_Solutions"))
                Catch
                End Try
                Try
                    YUnits = GetConvertString(hash("CMB_YUnits_Solutions"))
                Catch
                End Try
                Try
                    If GetConvertBoolean(hash("OPT_ComponentsSelectedSolutions_Pipes")) = True Then
                        ComponentsFilter = 0
                    Else
                        ComponentsFilter = 1
                    End If
                Catch ex As Exception
                End Try
                Try
                    If GetConvertBoolean(hash("OPT_FilterParamsSelectedSolutions_Output")) = True Then
                        ParameterFilter = 0
                    Else
                        ParameterFilter = 1
                    End If
                Catch ex As Exception
                End Try

                Try
                    GetConvertList(hash("CHKLST_ComponentsSelectedSolutions"), List1)
                Catch
                End Try

                Try
                    GetConvertList(hash("CHKLST_ParametersSelectedSolutions"), Parameters)
                Catch
                End Try

            Case "TAB_SystemCurve".ToUpper
                GraphType = GraphDataForm.formusageEnum.formusageGraphSystemCurve
                Try
                    FlowRateStart = GetConvertSingle(hash("TXT_StartSystemCurve"))
                Catch
                End Try
                Try
                    FlowRateEnd = GetConvertSingle(hash("TXT_EndSystemCurve"))
                Catch
                End Try
                Try
                    XUnits = GetConvertString(hash("CMB_XUnits_SystemCurve"))
                Catch
                End Try
                Try
                    YUnits = GetConvertString(hash("CMB_YUnits_SystemCurve"))
                Catch
                End Try
                Try
                    ' Without "= True" the Boolean result is tested directly; the outcome matches
                    ' the other branches.
                    If GetConvertBoolean(hash("OPT_PressureTypeSystem_Head")) Then
                        PressureType = 0
                    Else
                        PressureType = 1
                    End If
                Catch ex As Exception
                End Try
                Try
                    If GetConvertBoolean(hash("OPT_FlowTypeSystem_Volumetric")) Then
                        FlowType = 0
                    Else
                        FlowType = 1
                    End If
                Catch ex As Exception
                End Try
                Try
                    ' Incremental search maps to 1 and anything else to 0, which is the pair of
                    ' values SetProperties produces for field 28.
                    If GetConvertBoolean(hash("OPT_SearchLogicSystem_Incremental")) Then
                        SearchMethod = 1
                    Else
                        SearchMethod = 0
                    End If
                Catch ex As Exception
                End Try
                Try
                    AllowValveStateChanges = GetConvertBoolean(hash("CHK_ValveStateChangesSystem"))
                Catch
                End Try
                Try
                    DataPointPerCurve = GetConvertInteger(hash("CMB_DataPointsSystem"))
                Catch
                End Try
                Try
                    GetConvertList(hash("LST_JunctionsSystemCurve"), List1)
                Catch
                End Try

            Case "TAB_XTS".ToUpper
                GraphType = GraphDataForm.formusageEnum.formusageTransientXTSData
                Try
                    XUnits = GetConvertString(hash("CMB_XUnits_XTS"))
                Catch
                End Try
                Try
                    YUnits = GetConvertString(hash("CMB_YUnits_XTS"))
                Catch
                End Try

                Try
                    FlowRateAuto = GetConvertBoolean(hash("OPT_StartStopTimeXTSObject_AllTimes"))
                Catch
                End Try
                Try
                    FlowRateStart = GetConvertSingle(hash("TXT_StartTimeXTSObject"))
                Catch
                End Try
                Try
                    FlowRateEnd = GetConvertSingle(hash("TXT_StopTimeXTSObject"))
                Catch
                End Try

                ' The type list's value is stored as a plain integer, not mapped through an
                ' either/or choice.
                Try
                    PathType = GetConvertInteger(hash("LST_TransientXTSTypes"))
                Catch
                End Try

                Try
                    If GetConvertBoolean(hash("OPT_TransientXTSParameters_ShowOutput")) Then
                        ParameterFilter = 0
                    Else
                        ParameterFilter = 1
                    End If
                Catch ex As Exception
                End Try

                Try
                    ShowDesignAlerts = GetConvertBoolean(hash("CHK_DesignAlerts_XTS"))
                Catch
                End Try

                Try
                    GetConvertList(hash("CHKLST_TransientXTSObjects"), List1)
                Catch
                End Try

                Try
                    GetConvertList(hash("LST_TransientXTSParameters"), Parameters)
                Catch
                End Try

            Case "TAB_SlurrySystem".ToUpper
                GraphType = GraphDataForm.formusageEnum.formusageGraphSlurrySystemCurve

                Try
                    XUnits = GetConvertString(hash("CMB_XUnits_SlurrySystem"))
                Catch
                End Try

                Try
                    YUnits = GetConvertString(hash("CMB_YUnits_SlurrySystem"))
                Catch
                End Try

                Try
                    DataPointPerCurve = GetConvertInteger(hash("CMB_DataPointsSlurrySystem"))
                Catch
                End Try

                Try
                    FlowRateStart = GetConvertSingle(hash("TXT_StartSlurrySystemCurve"))
                Catch
                End Try
                Try
                    FlowRateEnd = GetConvertSingle(hash("TXT_EndSlurrySystemCurve"))
                Catch
                End Try

                Try
                    ' The slurry tab reuses the pump curve fields for its water curve and pump
                    ' curve check boxes, and later List1 and Parameters for its flow and pressure
                    ' parameters.
                    ShowIndividualPumpCurves = GetConvertBoolean(hash("CHK_ShowWaterCurveSlurry"))
                Catch
                End Try
                Try
                    ShowEfficiencyCurve = GetConvertBoolean(hash("CHK_ShowPumpCurveSlurry"))
                Catch
                End Try
                Try
                    GetConvertList(hash("CMB_SlurryFlowParameter"), List1)
                Catch
                End Try
                Try
                    GetConvertList(hash("CMB_SlurryPressureParameter"), Parameters)
                Catch
                End Try

            Case "Tab_Forces".ToUpper
                GraphType = GraphDataForm.formusageEnum.formusageTransientWHForceData

                Try
                    GetConvertList(hash("GRD_ForcePairGraphData"), List1)
                Catch
                End Try

                Try
                    FlowRateAuto = GetConvertBoolean(hash("OPT_StartStopTimeForce_AllTimes"))
                Catch
                End Try
                Try
                    FlowRateStart = GetConvertSingle(hash("TXT_StartTimeForce"))
                Catch
                End Try
                Try
                    FlowRateEnd = GetConvertSingle(hash("TXT_StopTimeForce"))
                Catch
                End Try

                Try
                    XUnits = GetConvertString(hash("CMB_XUnits_Forces"))
                Catch
                End Try
                Try
                    YUnits = GetConvertString(hash("CMB_YUnits_Forces"))
                Catch
                End Try

                ' The force tab stores its momentum and friction check boxes in ShowDesignAlerts
                ' and ShowSteadyState.
                Try
                    ShowDesignAlerts = GetConvertBoolean(hash("CHK_Momentum"))
                Catch
                End Try
                Try
                    ShowSteadyState = GetConvertBoolean(hash("CHK_Friction"))
                Catch
                End Try

            Case "Tab_TransientPipe".ToUpper
            Case "Tab_TransientJct".ToUpper
        End Select

        ' Raised whatever tab name was matched.
        RaiseEvent PropertiesChanged(Me)

    End Sub

    ''' <summary>
    ''' Parses the same "TabName~entries" shape as SetPropertiesConvertFromPrevVersionF8A5 and looks
    ''' up keys the same way, but recognises only the profile, gradeline, force, transient pipe and
    ''' transient junction tabs. Its gradeline branch reads keys named "_Gradeline" for the units
    ''' and also reads a steady state option. Any other tab name leaves GraphType at -1.
    ''' </summary>
    Friend Sub SetPropertiesConvertFromPrevVersionI5(ByVal str As String)

        'This sub is called when the string is from a version lower than that
        'Of the IT release where the new GraphDataForm was built.
        'IT release = 7

        'Set some defaults as some strings may not have all
        'of the properties due to a project being an older version.
        GraphType = -1  'IE Noneselected
        List1.Clear()
        List2.Clear()
        List3.Clear()
        FlowRateAuto = True
        FlowRateStart = 0
        FlowRateEnd = 0
        XUnits = 0
        YUnits = 0
        CurveType = 0
        FlowType = 0
        AllowValveStateChanges = False
        GenerationMethod = 0
        ShowIndividualPumpCurves = False
        ShowAllCompositeCombinations = False
        ShowEfficiencyCurve = False
        DataPointPerCurve = 2 'SmoothCurves
        PathType = 0
        Parameters.Clear()
        ShowMaxMin = 0
        ShowAnimationUsing = 0
        ShowSteadyState = False
        ShowDesignAlerts = False
        UsesTags = False
        ParameterFilter = 0
        ComponentsFilter = 0
        AutoRun = False
        SearchMethod = 0
        Group = ""
        Index = 0
        Converted = True
        ShowPumpPipingLosses = False
        ShowUnCorrectedCurves = False
        ShowPumpCurveAtFullSpeed = False
        ShowPOR = False
        ShowAOR = False

        Dim hash As New Hashtable
        Dim pa() As String
        pa = str.Split(New Char() {"~"})
        Dim pa2() As String = (pa(1)).Split(New Char() {"@"})
        Dim pa3() As String
        For Each item As String In pa2
            pa3 = item.Split(New Char() {"^"})
            If pa3.Length >= 4 Then
                ' As in the F8A5 parser, entries with fewer than four parts are skipped and key
                ' lookups are case-sensitive.
                hash.Add(pa3(1), pa3)
            End If
        Next
        Select Case pa(0).ToUpper.Trim
            Case "TAB_ProfilePath".ToUpper
                GraphType = GraphDataForm.formusageEnum.formusageGraphProfile
                Try
                    XUnits = GetConvertString(hash("CMB_XUnits_ProfilePath"))
                Catch
                End Try
                Try
                    YUnits = GetConvertString(hash("CMB_YUnits_ProfilePath"))
                Catch
                End Try
                Try
                    If GetConvertBoolean(hash("OPT_ProfilePath_SinglePath")) = True Then
                        PathType = 0
                    Else
                        PathType = 1
                    End If
                Catch ex As Exception
                End Try
                Try
                    ShowDesignAlerts = GetConvertBoolean(hash("CHK_DesignAlerts_ProfilePath"))
                Catch
                End Try
                Try
                    GetConvertList(hash("LST_PipesProfile"), List1)
                Catch
                End Try
                Try
                    GetConvertList(hash("GRD_PipesProfile"), List2)
                Catch
                End Try
                Try
                    GetConvertList(hash("LST_ParametersProfile"), Parameters)
                Catch
                End Try
                Try
                    If GetConvertBoolean(hash("OPT_ParameterProfile_MaxAndMin")) = True Then
                        ShowMaxMin = 1
                    ElseIf GetConvertBoolean(hash("OPT_ParameterProfile_Max")) = True Then
                        ShowMaxMin = 2
                    ElseIf GetConvertBoolean(hash("OPT_ParameterProfile_Min")) = True Then
                        ShowMaxMin = 3
                    Else
                        ShowMaxMin = 0
                    End If
                Catch ex As Exception
                End Try
                Try
                    If GetConvertBoolean(hash("OPT_ParameterProfile_AnimateOutput")) = True Then
                        ShowAnimationUsing = 1
                    ElseIf GetConvertBoolean(hash("OPT_ParameterProfile_AnimateSolver")) = True Then
                        ShowAnimationUsing = 2
                    Else
                        ShowAnimationUsing = 0
                    End If
                Catch ex As Exception
                End Try

            Case "TAB_EGLProfile".ToUpper
                GraphType = GraphDataForm.formusageEnum.formusageGraphGradeline
                Try
                    ' These gradeline unit keys differ from the "_EGLProfile" keys used by the
                    ' F8A5 parser for the same tab name.
                    XUnits = GetConvertString(hash("CMB_XUnits_Gradeline"))
                Catch
                End Try
                Try
                    YUnits = GetConvertString(hash("CMB_YUnits_Gradeline"))
                Catch
                End Try
                Try
                    If GetConvertBoolean(hash("OPT_GradelinePath_SinglePath")) = True Then
                        PathType = 0
                    Else
                        PathType = 1
                    End If
                Catch ex As Exception
                End Try
                Try
                    ShowDesignAlerts = GetConvertBoolean(hash("CHK_DesignAlerts_EGLProfile"))
                Catch
                End Try
                Try
                    GetConvertList(hash("CHKLST_PipesGradeline"), List1)
                Catch
                End Try
                Try
                    GetConvertList(hash("GRD_PipesGradeline"), List2)
                Catch
                End Try
                Try
                    GetConvertList(hash("CHKLST_ParametersGradeline"), Parameters)
                Catch
                End Try
                Try
                    GetConvertList(hash("CHKLST_ParametersGradeline"), Parameters)
                Catch
                End Try
                Try
                    ' A missing key gives False, leaving ShowSteadyState at its default.
                    ShowSteadyState = GetConvertBoolean(hash("OPT_ParameterGradeline_SteadyState"))
                Catch
                End Try
                Try
                    If GetConvertBoolean(hash("OPT_ParameterGradeline_MaxAndMin")) = True Then
                        ShowMaxMin = 1
                    ElseIf GetConvertBoolean(hash("OPT_ParameterGradeline_Max")) = True Then
                        ShowMaxMin = 2
                    ElseIf GetConvertBoolean(hash("OPT_ParameterGradeline_Min")) = True Then
                        ShowMaxMin = 3
                    Else
                        ShowMaxMin = 0
                    End If
                Catch ex As Exception
                End Try
                Try
                    If GetConvertBoolean(hash("OPT_ParameterGradeline_AnimateOutput")) = True Then
                        ShowAnimationUsing = 1
                    ElseIf GetConvertBoolean(hash("OPT_ParameterGradeline_AnimateSolver")) = True Then
                        ShowAnimationUsing = 2
                    Else
                        ShowAnimationUsing = 0
                    End If
                Catch ex As Exception
                End Try
            Case "Tab_Forces".ToUpper
                GraphType = GraphDataForm.formusageEnum.formusageTransientWHForceData
                Try
                    GetConvertList(hash("GRD_ForcePairGraphData"), List1)
                Catch
                End Try
                Try
                    FlowRateAuto = GetConvertBoolean(hash("OPT_StartStopTimeForce_AllTimes"))
                Catch
                End Try
                Try
                    FlowRateStart = GetConvertSingle(hash("TXT_StartTimeForce"))
                Catch
                End Try
                Try
                    FlowRateEnd = GetConvertSingle(hash("TXT_StopTimeForce"))
                Catch
                End Try
                Try
                    XUnits = GetConvertString(hash("CMB_XUnits_Forces"))
                Catch
                End Try
                Try
                    YUnits = GetConvertString(hash("CMB_YUnits_Forces"))
                Catch
                End Try
                Try
                    ShowDesignAlerts = GetConvertBoolean(hash("CHK_Momentum"))
                Catch
                End Try
                Try
                    ShowSteadyState = GetConvertBoolean(hash("CHK_Friction"))
                Catch
                End Try
            Case "Tab_TransientPipe".ToUpper
                ' Transient pipe graphs put their time range in the FlowRate fields and their pipe
                ' sections in List1.
                GraphType = GraphDataForm.formusageEnum.formusageTransientWHPipeData
                Try
                    XUnits = GetConvertString(hash("CMB_XUnits_TransientPipe"))
                Catch
                End Try
                Try
                    YUnits = GetConvertString(hash("CMB_YUnits_TransientPipe"))
                Catch
                End Try
                Try
                    FlowRateAuto = GetConvertBoolean(hash("OPT_StartStopTimePipe_AllTimes"))
                Catch
                End Try
                Try
                    FlowRateStart = GetConvertSingle(hash("TXT_StartTimePipe"))
                Catch
                End Try
                Try
                    FlowRateEnd = GetConvertSingle(hash("TXT_StopTimePipe"))
                Catch
                End Try
                Try
                    ShowDesignAlerts = GetConvertBoolean(hash("CHK_DesignAlerts_TransientPipe"))
                Catch
                End Try
                Try
                    GetConvertList(hash("LST_TransientPipeSections"), List1)
                Catch
                End Try
                Try
                    GetConvertList(hash("LST_ParametersTransientPipeData"), Parameters)
                Catch
                End Try
            Case "Tab_TransientJct".ToUpper
                GraphType = GraphDataForm.formusageEnum.formusageTransientWHJctData
                Try
                    XUnits = GetConvertString(hash("CMB_XUnits_TransientJct"))
                Catch
                End Try
                Try
                    YUnits = GetConvertString(hash("CMB_YUnits_TransientJct"))
                Catch
                End Try
                Try
                    FlowRateAuto = GetConvertBoolean(hash("OPT_StartStopTimeJct_AllTimes"))
                Catch
                End Try
                Try
                    FlowRateStart = GetConvertSingle(hash("TXT_StartTimeJct"))
                Catch
                End Try
                Try
                    FlowRateEnd = GetConvertSingle(hash("TXT_StopTimeJct"))
                Catch
                End Try
                ' Junction entries go into a temporary list first, so List1 receives only the part
                ' before the first Chr(18) of each: "J1" & Chr(18) & "x" adds "J1", and an entry
                ' with no Chr(18) is added whole.
                Dim tl As New List(Of String)
                Try
                    GetConvertList(hash("LST_TransientJunctions"), tl)
                Catch
                End Try
                For Each item As String In tl
                    Try
                        Dim items() As String = item.Split(Chr(18))
                        List1.Add(items(0))
                    Catch ex As Exception
                    End Try
                Next
                Try
                    GetConvertList(hash("LST_ParametersTransientJunctionData"), Parameters)
                Catch
                End Try
        End Select

        ' Raised whatever tab name was matched.
        RaiseEvent PropertiesChanged(Me)

    End Sub

    ''' <summary>
    ''' Returns part 2 of a key entry as a Boolean. A Nothing array (missing key), a too-short array
    ''' or text CBool cannot read all land in the Catch and give False.
    ''' </summary>
    Function GetConvertBoolean(ByVal ss As String()) As Boolean
        Try
            GetConvertBoolean = CBool(ss(2))
        Catch ex As Exception
            GetConvertBoolean = False
        End Try
    End Function

    ''' <summary>
    ''' Parses with the current culture; any failure, including a missing key, gives 0.
    ''' </summary>
    Function GetConvertSingle(ByVal ss As String()) As Single
        Try
            GetConvertSingle = CSng(ss(2))
        Catch ex As Exception
            GetConvertSingle = 0
        End Try
    End Function

    ''' <summary>
    ''' CInt rounds halves to the even neighbour, so "2.5" gives 2 and "3.5" gives 4; failure gives
    ''' 0.
    ''' </summary>
    Function GetConvertInteger(ByVal ss As String()) As Integer
        Try
            GetConvertInteger = CInt(ss(2))
        Catch ex As Exception
            GetConvertInteger = 0
        End Try
    End Function

    ''' <summary>
    ''' Returns part 2 unchanged; with Option Strict Off, the fallback 0 becomes the string "0".
    ''' </summary>
    Function GetConvertString(ByVal ss As String()) As String
        Try
            GetConvertString = ss(2)
        Catch ex As Exception
            GetConvertString = 0
        End Try
    End Function

    ''' <summary>
    ''' Clears the target first, so a missing key leaves an empty list rather than earlier items;
    ''' part 2 is split on ',' and each non-blank item is kept untrimmed, for example "P1, ,P2"
    ''' gives {"P1","P2"}.
    ''' </summary>
    Sub GetConvertList(ByVal ss As String(), ByRef List As List(Of String))
        Try
            List.Clear()
            If ss Is Nothing Then Exit Sub
            Dim items() As String = ss(2).Split(New Char() {","})
            For Each item As String In items
                If item.Trim.Length > 0 Then
                    List.Add(item)
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' A missing key makes ss(2) throw after the Clear, leaving an empty list; a non-numeric item
    ''' ends the loop, so "3,a,5" gives {3}.
    ''' </summary>
    Sub GetConvertList(ByVal ss As String(), ByRef List As List(Of Integer))
        Try
            List.Clear()
            Dim items() As String = ss(2).Split(New Char() {","})
            For Each item As String In items
                If item.Trim.Length > 0 Then
                    List.Add(CInt(item))
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Builds the 38-field string that SetProperties reads, in the same index order. The last field
    ''' has no trailing ';', so splitting gives exactly 38 parts. Name, Type, Format and
    ''' ScenarioData are written elsewhere.
    ''' </summary>
    Friend Function GetProperties() As String
        Dim s As String = ""
        Dim properties As String = ""

        ' CInt gives the enum's number, which SetProperties reads back with CInt.
        s &= CInt(GraphType) & ";"

        For Each item As String In List1
            ' Semicolons inside an item become Chr(21) so they cannot split fields; ':' is the
            ' item separator and is not escaped, so an item must not contain ':' to come back as
            ' one item. {"a;b","c"} gives "a" & Chr(21) & "b:c".
            properties &= item.Replace(";", Chr(21)) & ":"
        Next
        If properties = "" Then
            'no properties do not set anything
        Else
            ' Drops the trailing ':' left by the loop.
            properties = properties.Substring(0, properties.Length - 1)
        End If
        s &= properties & ";"

        properties = ""
        Try
            For Each item As String In List2
                properties &= item.Replace(";", Chr(21)) & ":"
            Next
            If properties = "" Then
                'no properties do not set anything
            Else
                properties = properties.Substring(0, properties.Length - 1)
            End If
        Catch ex As Exception
        End Try
        s &= properties & ";"

        properties = ""
        For Each item As String In List3
            properties &= item.Replace(";", Chr(21)) & ":"
        Next
        If properties = "" Then
            'no properties do not set anything
        Else
            properties = properties.Substring(0, properties.Length - 1)
        End If
        s &= properties & ";"

        ' Booleans concatenate as "True" or "False" and Singles in the current culture's format,
        ' which CBool and CSng read back.
        s &= FlowRateAuto & ";"
        s &= FlowRateStart & ";"
        s &= FlowRateEnd & ";"
        s &= XUnits & ";"
        s &= YUnits & ";"
        s &= CurveType & ";"
        s &= FlowType & ";"
        s &= AllowValveStateChanges & ";"
        s &= GenerationMethod & ";"
        s &= ShowIndividualPumpCurves & ";"
        s &= ShowAllCompositeCombinations & ";"
        s &= ShowEfficiencyCurve & ";"
        s &= DataPointPerCurve & ";"
        s &= PathType & ";"

        properties = ""
        For Each item As Integer In Parameters
            properties &= item & ":"
        Next
        ' An empty list is written as "0", which SetProperties reads back as the one-element list
        ' {0}.
        If properties = "" Then
            properties &= "0"
        Else
            properties = properties.Substring(0, properties.Length - 1)
        End If
        s &= properties & ";"

        s &= ShowMaxMin & ";"
        s &= ShowAnimationUsing & ";"
        s &= ShowSteadyState & ";"
        s &= ShowDesignAlerts & ";"
        s &= UsesTags & ";"
        s &= ParameterFilter & ";"
        s &= PressureType & ";"
        s &= ComponentsFilter & ";"
        s &= AutoRun & ";"
        s &= SearchMethod & ";"
        ' A semicolon in Group is swapped for Chr(21), so it cannot shift the later fields.
        s &= Group.Replace(";", Chr(21)) & ";"
        s &= Index & ";"

        properties = ""
        For Each item As GraphMultiParms In Multiparams
            ' Each item's own string is joined with ':', and SetProperties splits on ':', so every
            ' item string must be free of ':' to rebuild one item.
            properties = properties & item.GetProperties & ":"
        Next
        ' With no items the field is left empty, which SetProperties reads as no items.
        If properties = "" Then
            s &= ";"
        Else
            properties = properties.Substring(0, properties.Length - 1)
            s &= properties & ";"
        End If

        s &= Converted & ";"
        s &= ShowPumpPipingLosses & ";"
        s &= ShowUnCorrectedCurves & ";"
        s &= ShowPumpCurveAtFullSpeed & ";"
        s &= ShowPOR & ";"
        ' Ends without ';', keeping the part count at 38.
        s &= ShowAOR

        Return s

    End Function

    ''' <summary>
    ''' Rebuilds CurrentGraphSets from the section SaveAllGraphSets writes: a count line, then a
    ''' Data, Template and Scenario line for each set, in that order. The Data string goes to a
    ''' conversion parser or to SetProperties depending on the file's application number, version
    ''' and the presence of '~'. The Template and Scenario lines are applied only when ErrLocation
    ''' is empty after the read, and every set ends with AutoRun set to True.
    ''' </summary>
    Friend Shared Sub ReadAllGraphSets(ByRef FileNum As Integer, _
                                        ByRef ErrLocation As String, _
                          ByRef OrigFileAppNum As GlobalMod.appNumbers, _
                          ByRef OrigFileVer As Single)

        Dim strRead As String
        Dim strCheck As String
        Dim str As String
        Dim L As Integer
        Dim i As Integer
        Dim j As Integer
        Dim CR As Integer
        Dim m As Integer


        ' When EXE_Mode is True, runtime errors move on to the next statement instead of leaving
        ' the method.
        If EXE_Mode = True Then On Error Resume Next

        CR = 0
        ErrLocation = ""
        L = 1

        'Read Graph Sets
        j = 0
        FORMMDI.displayStatus("Reading Graph Sets.")
        ' Existing sets are dropped before the count is read, so a count of 0 leaves the list
        ' empty.
        CurrentGraphSets.Clear()

        GetInputLine("Number of Graph Sets", L, strRead, ErrLocation)
        ' The count is taken from the line only when L is positive after GetInputLine; otherwise j
        ' stays 0 and no sets are created.
        If L > 0 Then j = CInteger(strRead, False)
        If j > 0 Then
            For i = 0 To j - 1
                ' All instances are created up front so the loop below can fill them by index.
                CurrentGraphSets.Add(New CGraphSet)
            Next
        End If

        ' The bound j - 1 is evaluated once when the loop starts, so reusing j further down for
        ' the child formats does not change how many sets are read.
        For m = 0 To j - 1
            With CurrentGraphSets(m)
                FORMMDI.displayStatus("Reading Graph #" & ToSTR(m + 1))
                GetInputLine("Graph Set #" & ToSTR(m + 1) & " Data", L, strRead, ErrLocation)

                L = 1
                strRead = Trim(strRead)
                ' Mid is 1-based, so for "Graph A,3;..." IndexOf gives 7, Name comes from "Graph
                ' A" and the next line takes "3;..." starting just after the comma.
                str = Mid(strRead, 1, strRead.IndexOf(",") + 0)
                .Name = AddFluidComma(str, True)
                str = Mid(strRead, strRead.IndexOf(",") + 2)

                ' Fathom below 9 and Arrow below 6 go to the F8A5 parser, Impulse below 6 to the
                ' I5 parser, and everything else, including any string without '~', to
                ' SetProperties.
                If OrigFileAppNum = appNumbers.appNumberFathom And OrigFileVer < 9 And str.Contains("~") = True Then
                    .SetPropertiesConvertFromPrevVersionF8A5(str)
                ElseIf OrigFileAppNum = appNumbers.appNumberArrow And OrigFileVer < 6 And str.Contains("~") = True Then
                    .SetPropertiesConvertFromPrevVersionF8A5(str)
                ElseIf OrigFileAppNum = appNumbers.appNumberImpulse And OrigFileVer < 6 And str.Contains("~") = True Then
                    .SetPropertiesConvertFromPrevVersionI5(str)
                Else
                    .SetProperties(str)
                End If
                'Template String
                GetInputLine("Graph Set #" & ToSTR(m + 1) & " Template", L, strRead, ErrLocation)
                ' The template is applied only when the read left ErrLocation empty; otherwise
                ' Format keeps its current state.
                If ErrLocation = "" Then
                    strRead = AddNotesCRLF(strRead, Chr(17), False)
                    If OrigFileAppNum = appNumbers.appNumberFathom And OrigFileVer < 9 And str.Contains("~") = True Then
                        ' For these Fathom strings the Template line has been read, so the file
                        ' stays in step, but it is not applied.
                        GoTo SkipFormat
                    End If

                    If strRead.Contains(Chr(22)) Then
                        'Multiple Formats
                        strCheck = strRead
                        ' The first Chr(22)-separated part sets Format itself and each later part
                        ' becomes one child format, mirroring how SaveAllGraphSets joins them.
                        Dim strArray() As String = strCheck.Split(Chr(22))
                        .Format.SetProperties(strArray(0))
                        For j = 1 To strArray.Length - 1
                            Dim format As New CGraphSetFormat()
                            format.SetProperties(strArray(j))
                            .Format.FormatChildList.Add(format)
                        Next
                    Else
                        'Single Format
                        .Format.SetProperties(strRead)
                    End If

                End If
SkipFormat:

                'Scenario String
                GetInputLine("Graph Set #" & ToSTR(m + 1) & " Scenario", L, strRead, ErrLocation)
                ' The Scenario line is always read, keeping the file in step, but applied only
                ' when ErrLocation is empty.
                If ErrLocation = "" Then
                    strRead = AddNotesCRLF(strRead, Chr(17), False)
                    .ScenarioData.SetProperties(strRead)
                End If

                'Setting To Automatically Run Where Needed
                .AutoRun = True

            End With
        Next

        'Remove the template flags
        ErrLocation = ""
        FORMMDI.GraphList.GraphStateLoadList(-1)

    End Sub

    ''' <summary>
    ''' Writes the section ReadAllGraphSets reads back: a blank line, the header, the count, then
    ''' for each set its Data, Template and Scenario lines in that order.
    ''' </summary>
    Friend Shared Sub SaveAllGraphSets(ByRef FileNum As Integer)

        Dim i As Integer
        Dim sp As String
        Dim format As String
        Dim sepType As sepTypeEnum = sepTypeEnum.SepTypeComma
        ' ReadAllGraphSets splits the Data value at its first comma, so the name written before
        ' this separator must contain no comma.
        sp = GetSepTypeCharacter(sepType)

        PrintLine(FileNum, " ")
        PrintLine(FileNum, "[GRAPH SETS]")
        PrintLine(FileNum, "Number of Graph Sets=" & CurrentGraphSets.Count)

        For i = 0 To CurrentGraphSets.Count - 1
            ' The reader takes the text after the first '=' style prefix and then after the first
            ' comma as the property string, so Name must come first and GetProperties last.
            PrintLine(FileNum, "Graph Set #" & CStr(i + 1) & " Data = " _
            & RemoveFluidComma(CurrentGraphSets(i).Name, "", True) _
            & sp _
            & CurrentGraphSets(i).GetProperties)

            ' Format comes first and each child follows after Chr(22), the separator
            ' ReadAllGraphSets splits on to rebuild FormatChildList.
            format = CurrentGraphSets(i).Format.GetProperties()
            If CurrentGraphSets(i).Format.FormatChildList.Count > 0 Then
                Dim subFormat As CGraphSetFormat
                For Each subFormat In CurrentGraphSets(i).Format.FormatChildList
                    format &= Chr(22) & subFormat.GetProperties()
                Next
            End If
            ' ReadAllGraphSets passes this line through AddNotesCRLF with the same Chr(17)
            ' argument.
            PrintLine(FileNum, "Graph Set #" & CStr(i + 1) & " Template = " _
            & RemoveNotesCRLF(format, Chr(17), False))

            ' Like the template, the scenario text goes through RemoveNotesCRLF with Chr(17),
            ' which the reader mirrors with AddNotesCRLF.
            PrintLine(FileNum, "Graph Set #" & CStr(i + 1) & " Scenario = " _
            & RemoveNotesCRLF(CurrentGraphSets(i).ScenarioData.GetProperties(), Chr(17), False))

        Next

    End Sub


End Class
