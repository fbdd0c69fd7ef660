' Holds one chart's formatting, namely titles, axis ranges and ticks, legend, time label,
' per-series styles and text annotations. It copies that formatting out of a GraphForm, turns it
' into a delimited string and back, and writes it onto a GraphForm again. The usual path is
' SetProperties(GraphForm), then GetProperties, then SetProperties(String), then ApplyProperties;
' the nested Plot and Annotation classes do the same capture and parse for single series and
' annotations. Saved is the shared switch: while it is False, GetProperties returns an empty
' string and ApplyProperties falls back to fixed defaults. Option Compare Text makes the string =
' and <> tests here ignore case.
Option Compare Text

Imports System.Linq
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports Northwoods.Go
Imports Northwoods.Go.Draw
Imports DevExpress.XtraCharts
Imports DevExpress.Utils
Imports DevExpress.XtraEditors

''' <summary>
''' Every field sits behind a plain property with no checks, so callers and the methods below read
''' and write the same state. One of the SetProperties overloads must run before GetProperties or
''' ApplyProperties produce anything meaningful.
''' </summary>
Friend Class CGraphSetFormat

#Region "Private variables"

    ''' <summary>
    ''' Filled only by SetProperties(GraphForm), with one entry per child GraphForm found in the
    ''' multigraph panel. Neither GetProperties nor SetProperties(String) touches it, so child
    ''' formats exist only in memory and are not carried through the string form.
    ''' </summary>
    Private _FormatChildList As List(Of CGraphSetFormat) = New List(Of CGraphSetFormat)

    Private _PrevGraphType As GraphDataForm.formusageEnum
    Private _PrevXUnits As String = ""
    Private _PrevYUnits As String = ""
    Private _PrevY2Units As String = ""
    Private _NewXUnits As String = ""
    Private _NewYUnits As String = ""
    Private _NewY2Units As String = ""

    Private _PrevXParm As String = ""
    Private _PrevYParm As String = ""
    Private _PrevY2Parm As String = ""
    Private _NewXParm As String = ""
    Private _NewYParm As String = ""
    Private _NewY2Parm As String = ""

    Private _KeepHeader As String = ""
    Private _KeepX As String = ""
    Private _KeepY As String = ""
    Private _KeepY2 As String = ""


    ''' <summary>
    ''' Starts at -1 and is not part of the string written by GetProperties, so a format rebuilt
    ''' from a string keeps whatever value its owner assigns.
    ''' </summary>
    Private _GraphFormatIndex As Integer = -1

    ''' <summary>
    ''' Becomes True after SetProperties(GraphForm) or when the first string field parses as True,
    ''' and False after the reset in SetProperties(String). While False, GetProperties returns an
    ''' empty string and ApplyProperties applies its fixed default fonts and alignments instead of
    ''' these fields.
    ''' </summary>
    Private _Saved As Boolean
    Private _TitleText As String = ""
    ''' <summary>
    ''' Font sizes start at 0 until one of the SetProperties overloads runs. SetProperties(String)
    ''' resets the title size to 14 and the axis title sizes to 10 before parsing.
    ''' </summary>
    Private _TitleFontSize As Single
    Private _TitleAlign As StringAlignment

    Private _AxisXTitleText As String = ""
    Private _AxisXTitleFontSize As Single
    Private _AxisXTitleAlign As StringAlignment
    ''' <summary>
    ''' Min, max and grid spacing are written back to the chart only when AutoScaleX is False. With
    ''' autoscaling on they are still captured and serialized, but ApplyProperties leaves the axis
    ''' range alone. The Y and Y2 groups below follow the same rule.
    ''' </summary>
    Private _AxisXMax As Double
    Private _AxisXMin As Double
    Private _AxisXGridSpacing As Double
    ''' <summary>
    ''' Holds the chart's MinorCount only while minor tickmarks are visible; otherwise 0 is stored.
    ''' That number is handed to GraphAxisTickCountSet on apply.
    ''' </summary>
    Private _AxisXMinorTicks As Integer

    Private _AxisYTitleText As String = ""
    Private _AxisYTitleFontSize As Single
    Private _AxisyTitleAlign As StringAlignment
    Private _AxisYMax As Double
    Private _AxisYMin As Double
    Private _AxisYGridSpacing As Double
    Private _AxisYMinorTicks As Integer

    Private _AxisY2TitleText As String = ""
    Private _AxisY2TitleFontSize As Single
    Private _Axisy2TitleAlign As StringAlignment
    Private _AxisY2Max As Double
    Private _AxisY2Min As Double
    Private _AxisY2GridSpacing As Double
    Private _AxisY2MinorTicks As Integer

    ''' <summary>
    ''' Legend enums are serialized as their Integer values and cast back from Integer when parsed,
    ''' so the numeric enum values are part of the stored format.
    ''' </summary>
    Private _LegendAlignmentHorizontal As LegendAlignmentHorizontal
    Private _LegendAlignmentVertical As LegendAlignmentVertical
    Private _LegendVisible As DefaultBoolean
    Private _LegendFontSize As Single
    Private _LegendUseCheckBoxes As Boolean

    ''' <summary>
    ''' Mirrors the Checked state of the tb_Gr_ShowJctOverlay toolbar button. ApplyProperties sets
    ''' that button and calls ShowJunctionLabels with the same value.
    ''' </summary>
    Private _ShowJunctionLabels As Boolean

    ''' <summary>
    ''' Default True. SetProperties(String) does not reset these, so a string with fewer than 33, 34
    ''' or 35 general fields leaves the instance's current autoscale flags in place.
    ''' </summary>
    Private _AutoScaleX As Boolean = True
    Private _AutoScaleY As Boolean = True
    Private _AutoScaleY2 As Boolean = True

    ''' <summary>
    ''' Serves as the family and style template for the header, the axis titles and the legend when
    ''' applied; only the sizes differ per area. It is Nothing until set. ApplyProperties with Saved
    ''' True reads Font.FontFamily at its first font step, so a Nothing font raises there and the
    ''' outer Catch ends that method.
    ''' </summary>
    Private _Font As Font

    ''' <summary>
    ''' These defaults hold until SetProperties(GraphForm) copies the form's time label settings or
    ''' a parsed string carries general fields 35 to 40. SetProperties(String) does not reset them
    ''' first.
    ''' </summary>
    Private _TimeLabelFontSize As Single = 14
    Private _TimeLabelUnits As String = ""
    Private _TimeLabelDecimals As Integer = 1
    Private _TimeLabelLocX As Integer = 9999
    Private _TimeLabelLocY As Integer = 9999
    Private _TimeLabelShow As Boolean = True

    Private _LogarithmicScale As Boolean = False

    ''' <summary>
    ''' Holds one Plot per tagged chart series, in series order, skipping the series tagged
    ''' Junctions. ApplyProperties finds entries by Tag, not by position.
    ''' </summary>
    Private _Plots As List(Of Plot) = New List(Of Plot)
    ''' <summary>
    ''' Only user text annotations are kept; the capture skips those named temp or time.
    ''' </summary>
    Private _Annotations As List(Of Annotation) = New List(Of Annotation)

#End Region

#Region "Properties"

    Friend Property FormatChildList() As List(Of CGraphSetFormat)
        Get
            Return _FormatChildList
        End Get
        Set
            _FormatChildList = Value
        End Set
    End Property

    Friend Property PrevGraphType() As GraphDataForm.formusageEnum
        Get
            Return _PrevGraphType
        End Get
        Set
            _PrevGraphType = Value
        End Set
    End Property

    Friend Property PrevXUnits() As String
        Get
            Return _PrevXUnits
        End Get
        Set
            _PrevXUnits = Value
        End Set
    End Property

    Friend Property PrevYUnits() As String
        Get
            Return _PrevYUnits
        End Get
        Set
            _PrevYUnits = Value
        End Set
    End Property

    Friend Property PrevY2Units() As String
        Get
            Return _PrevY2Units
        End Get
        Set
            _PrevY2Units = Value
        End Set
    End Property

    Friend Property NewXUnits() As String
        Get
            Return _NewXUnits
        End Get
        Set
            _NewXUnits = Value
        End Set
    End Property

    Friend Property NewYUnits() As String
        Get
            Return _NewYUnits
        End Get
        Set
            _NewYUnits = Value
        End Set
    End Property

    Friend Property NewY2Units() As String
        Get
            Return _NewY2Units
        End Get
        Set
            _NewY2Units = Value
        End Set
    End Property

    Friend Property PrevXParm() As String
        Get
            Return _PrevXParm
        End Get
        Set
            _PrevXParm = Value
        End Set
    End Property

    Friend Property PrevYParm() As String
        Get
            Return _PrevYParm
        End Get
        Set
            _PrevYParm = Value
        End Set
    End Property

    Friend Property PrevY2Parm() As String
        Get
            Return _PrevY2Parm
        End Get
        Set
            _PrevY2Parm = Value
        End Set
    End Property

    Friend Property NewXParm() As String
        Get
            Return _NewXParm
        End Get
        Set
            _NewXParm = Value
        End Set
    End Property

    Friend Property NewYParm() As String
        Get
            Return _NewYParm
        End Get
        Set
            _NewYParm = Value
        End Set
    End Property

    Friend Property NewY2Parm() As String
        Get
            Return _NewY2Parm
        End Get
        Set
            _NewY2Parm = Value
        End Set
    End Property

    Friend Property KeepHeader() As String
        Get
            Return _KeepHeader
        End Get
        Set
            _KeepHeader = Value
        End Set
    End Property

    Friend Property KeepX() As String
        Get
            Return _KeepX
        End Get
        Set
            _KeepX = Value
        End Set
    End Property

    Friend Property KeepY() As String
        Get
            Return _KeepY
        End Get
        Set
            _KeepY = Value
        End Set
    End Property

    Friend Property KeepY2() As String
        Get
            Return _KeepY2
        End Get
        Set
            _KeepY2 = Value
        End Set
    End Property

    Friend Property GraphFormatIndex() As Integer
        Get
            Return _GraphFormatIndex
        End Get
        Set
            _GraphFormatIndex = Value
        End Set
    End Property

    Friend Property Saved() As Boolean
        Get
            Return _Saved
        End Get
        Set
            _Saved = Value
        End Set
    End Property

    Friend Property TitleText() As String
        Get
            Return _TitleText
        End Get
        Set
            _TitleText = Value
        End Set
    End Property

    Friend Property TitleFontSize() As Single
        Get
            Return _TitleFontSize
        End Get
        Set
            _TitleFontSize = Value
        End Set
    End Property

    Friend Property TitleAlign() As StringAlignment
        Get
            Return _TitleAlign
        End Get
        Set
            _TitleAlign = Value
        End Set
    End Property

    Friend Property AxisXTitleText() As String
        Get
            Return _AxisXTitleText
        End Get
        Set
            _AxisXTitleText = Value
        End Set
    End Property

    Friend Property AxisXTitleFontSize() As Single
        Get
            Return _AxisXTitleFontSize
        End Get
        Set
            _AxisXTitleFontSize = Value
        End Set
    End Property

    Friend Property AxisXTitleAlign() As StringAlignment
        Get
            Return _AxisXTitleAlign
        End Get
        Set
            _AxisXTitleAlign = Value
        End Set
    End Property

    Friend Property AxisXMax() As Double
        Get
            Return _AxisXMax
        End Get
        Set
            _AxisXMax = Value
        End Set
    End Property

    Friend Property AxisXMin() As Double
        Get
            Return _AxisXMin
        End Get
        Set
            _AxisXMin = Value
        End Set
    End Property

    Friend Property AxisXGridSpacing() As Double
        Get
            Return _AxisXGridSpacing
        End Get
        Set
            _AxisXGridSpacing = Value
        End Set
    End Property

    Friend Property AxisXMinorTicks() As Integer
        Get
            Return _AxisXMinorTicks
        End Get
        Set
            _AxisXMinorTicks = Value
        End Set
    End Property

    Friend Property AxisYTitleText() As String
        Get
            Return _AxisYTitleText
        End Get
        Set
            _AxisYTitleText = Value
        End Set
    End Property

    Friend Property AxisYTitleFontSize() As Single
        Get
            Return _AxisYTitleFontSize
        End Get
        Set
            _AxisYTitleFontSize = Value
        End Set
    End Property

    Friend Property AxisyTitleAlign() As StringAlignment
        Get
            Return _AxisyTitleAlign
        End Get
        Set
            _AxisyTitleAlign = Value
        End Set
    End Property

    Friend Property AxisYMax() As Double
        Get
            Return _AxisYMax
        End Get
        Set
            _AxisYMax = Value
        End Set
    End Property

    Friend Property AxisYMin() As Double
        Get
            Return _AxisYMin
        End Get
        Set
            _AxisYMin = Value
        End Set
    End Property

    Friend Property AxisYGridSpacing() As Double
        Get
            Return _AxisYGridSpacing
        End Get
        Set
            _AxisYGridSpacing = Value
        End Set
    End Property

    Friend Property AxisYMinorTicks() As Integer
        Get
            Return _AxisYMinorTicks
        End Get
        Set
            _AxisYMinorTicks = Value
        End Set
    End Property

    Friend Property AxisY2TitleText() As String
        Get
            Return _AxisY2TitleText
        End Get
        Set
            _AxisY2TitleText = Value
        End Set
    End Property

    Friend Property AxisY2TitleFontSize() As Single
        Get
            Return _AxisY2TitleFontSize
        End Get
        Set
            _AxisY2TitleFontSize = Value
        End Set
    End Property

    Friend Property Axisy2TitleAlign() As StringAlignment
        Get
            Return _Axisy2TitleAlign
        End Get
        Set
            _Axisy2TitleAlign = Value
        End Set
    End Property

    Friend Property AxisY2Max() As Double
        Get
            Return _AxisY2Max
        End Get
        Set
            _AxisY2Max = Value
        End Set
    End Property

    Friend Property AxisY2Min() As Double
        Get
            Return _AxisY2Min
        End Get
        Set
            _AxisY2Min = Value
        End Set
    End Property

    Friend Property AxisY2GridSpacing() As Double
        Get
            Return _AxisY2GridSpacing
        End Get
        Set
            _AxisY2GridSpacing = Value
        End Set
    End Property

    Friend Property AxisY2MinorTicks() As Integer
        Get
            Return _AxisY2MinorTicks
        End Get
        Set
            _AxisY2MinorTicks = Value
        End Set
    End Property

    Friend Property LegendAlignmentHorizontal() As LegendAlignmentHorizontal
        Get
            Return _LegendAlignmentHorizontal
        End Get
        Set
            _LegendAlignmentHorizontal = Value
        End Set
    End Property

    Friend Property LegendAlignmentVertical() As LegendAlignmentVertical
        Get
            Return _LegendAlignmentVertical
        End Get
        Set
            _LegendAlignmentVertical = Value
        End Set
    End Property

    Friend Property LegendVisible() As DefaultBoolean
        Get
            Return _LegendVisible
        End Get
        Set
            _LegendVisible = Value
        End Set
    End Property

    Friend Property LegendFontSize() As Single
        Get
            Return _LegendFontSize
        End Get
        Set
            _LegendFontSize = Value
        End Set
    End Property

    Friend Property LegendUseCheckBoxes() As Boolean
        Get
            Return _LegendUseCheckBoxes
        End Get
        Set
            _LegendUseCheckBoxes = Value
        End Set
    End Property

    Friend Property ShowJunctionLabels() As Boolean
        Get
            Return _ShowJunctionLabels
        End Get
        Set
            _ShowJunctionLabels = Value
        End Set
    End Property

    Friend Property AutoScaleX() As Boolean
        Get
            Return _AutoScaleX
        End Get
        Set
            _AutoScaleX = Value
        End Set
    End Property

    Friend Property AutoScaleY() As Boolean
        Get
            Return _AutoScaleY
        End Get
        Set
            _AutoScaleY = Value
        End Set
    End Property

    Friend Property AutoScaleY2() As Boolean
        Get
            Return _AutoScaleY2
        End Get
        Set
            _AutoScaleY2 = Value
        End Set
    End Property

    Friend Property Font() As Font
        Get
            Return _Font
        End Get
        Set
            _Font = Value
        End Set
    End Property

    Friend Property TimeLabelFontSize() As Single
        Get
            Return _TimeLabelFontSize
        End Get
        Set(ByVal value As Single)
            _TimeLabelFontSize = value
        End Set
    End Property

    Friend Property TimeLabelUnits() As String
        Get
            Return _TimeLabelUnits
        End Get
        Set(ByVal value As String)
            _TimeLabelUnits = value
        End Set
    End Property

    Friend Property TimeLabelDecimals() As Integer
        Get
            Return _TimeLabelDecimals
        End Get
        Set(ByVal value As Integer)
            _TimeLabelDecimals = value
        End Set
    End Property

    Friend Property TimeLabelLocX() As Integer
        Get
            Return _TimeLabelLocX
        End Get
        Set(ByVal value As Integer)
            _TimeLabelLocX = value
        End Set
    End Property

    Friend Property TimeLabelLocY() As Integer
        Get
            Return _TimeLabelLocY
        End Get
        Set(ByVal value As Integer)
            _TimeLabelLocY = value
        End Set
    End Property

    Friend Property TimeLabelShow() As Boolean
        Get
            Return _TimeLabelShow
        End Get
        Set(ByVal value As Boolean)
            _TimeLabelShow = value
        End Set
    End Property

    Friend Property LogarithmicScale() As Boolean
        Get
            Return _LogarithmicScale
        End Get
        Set(ByVal value As Boolean)
            _LogarithmicScale = value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the list reference itself. A caller that keeps the list it passed in
    ''' therefore sees the later Clear and Add calls made by the SetProperties overloads.
    ''' </summary>
    Friend Property Plots() As List(Of Plot)
        Get
            Return _Plots
        End Get
        Set(ByVal value As List(Of Plot))
            _Plots = value
        End Set
    End Property

    Friend Property Annotations() As List(Of Annotation)
        Get
            Return _Annotations
        End Get
        Set(ByVal value As List(Of Annotation))
            _Annotations = value
        End Set
    End Property


#End Region

#Region "Methods"


    ''' <summary>
    ''' Captures the current state of a live GraphForm into this instance and marks it Saved. Each
    ''' chart read sits in its own Try, so a missing title, a failed cast or a non-numeric range
    ''' value leaves just that field at its previous value while the rest still get copied. The
    ''' method finishes by rebuilding Plots and Annotations and by recursing into every child
    ''' GraphForm of the multigraph panel.
    ''' </summary>
    Public Sub SetProperties(gr As GraphForm)
        Saved = True
        Try 'Title text
            ' Only the first line of the header is kept. For a header text of "Flow" & vbCrLf &
            ' "Run 2", IndexOf finds the CrLf at 4 and TitleText becomes "Flow". ApplyProperties
            ' later rebuilds the trailing lines from the header's Tag, so stored titles stay
            ' single-line.
            If CType(gr.GraphHeader, DevExpress.XtraCharts.Title).Text.Contains(vbCrLf) Then
                Me.TitleText = CType(gr.GraphHeader, DevExpress.XtraCharts.Title).Text.Substring(0, CType(gr.GraphHeader, DevExpress.XtraCharts.Title).Text.IndexOf(vbCrLf))
            Else
                Me.TitleText = CType(gr.GraphHeader, DevExpress.XtraCharts.Title).Text
            End If
        Catch
        End Try
        Try 'Title font size
            Me.TitleFontSize = CType(gr.GraphHeader, DevExpress.XtraCharts.TitleBase).Font.Size
        Catch
        End Try
        Try 'Title alignment
            Me.TitleAlign = CType(gr.GraphHeader, DevExpress.XtraCharts.DockableTitle).Alignment
        Catch
        End Try
        Try 'X-axis title
            AxisXTitleText = CType(gr.GraphAxisX.Title, DevExpress.XtraCharts.Title).Text
        Catch
        End Try
        Try 'X-axis title font size
            AxisXTitleFontSize = CType(gr.GraphAxisX.Title, DevExpress.XtraCharts.TitleBase).Font.Size
        Catch
        End Try
        Try 'X-axis title alignment
            AxisXTitleAlign = gr.GraphAxisX.Title.Alignment
        Catch
        End Try
        Try 'X-axis min
            ' WholeRange.MinValue is an Object, and assigning it to a Double converts it. A value
            ' that cannot convert throws into the empty Catch, leaving AxisXMin unchanged; the
            ' other range reads behave the same way.
            AxisXMin = gr.GraphAxisX.WholeRange.MinValue
        Catch
        End Try
        Try 'X-axis max
            AxisXMax = gr.GraphAxisX.WholeRange.MaxValue
        Catch
        End Try
        Try 'X-axis increment
            AxisXGridSpacing = gr.GraphAxisX.NumericScaleOptions.GridSpacing
        Catch
        End Try
        ' Hidden minor tickmarks are recorded as 0 rather than as the chart's MinorCount, so the
        ' stored count reflects what was visible. The Y and Y2 axes below repeat this.
        If gr.GraphAxisX.Tickmarks.MinorVisible Then 'X-axis minor ticks
            Try
                AxisXMinorTicks = gr.GraphAxisX.MinorCount
            Catch
            End Try
        Else
            Try
                AxisXMinorTicks = 0
            Catch
            End Try
        End If

        Try 'Y-axis title
            AxisYTitleText = CType(gr.GraphAxisY.Title, DevExpress.XtraCharts.Title).Text
        Catch
        End Try
        Try 'Y-axis title font size
            AxisYTitleFontSize = CType(gr.GraphAxisY.Title, DevExpress.XtraCharts.TitleBase).Font.Size
        Catch
        End Try
        Try 'Y-axis title alignment
            AxisyTitleAlign = gr.GraphAxisY.Title.Alignment
        Catch
        End Try
        Try 'Y-axis min
            AxisYMin = gr.GraphAxisY.WholeRange.MinValue
        Catch
        End Try
        Try 'Y-axis max
            AxisYMax = gr.GraphAxisY.WholeRange.MaxValue
        Catch
        End Try
        Try 'Y-axis increment
            AxisYGridSpacing = gr.GraphAxisY.NumericScaleOptions.GridSpacing
        Catch
        End Try
        If gr.GraphAxisY.Tickmarks.MinorVisible Then 'Y-axis minor ticks
            Try
                AxisYMinorTicks = gr.GraphAxisY.MinorCount
            Catch
            End Try
        Else
            Try
                AxisYMinorTicks = 0
            Catch
            End Try
        End If

        Try 'Y2-axis title
            AxisY2TitleText = CType(gr.GraphAxisY2.Title, DevExpress.XtraCharts.Title).Text
        Catch
        End Try
        Try 'Y2-axis title font size
            AxisY2TitleFontSize = CType(gr.GraphAxisY2.Title, DevExpress.XtraCharts.TitleBase).Font.Size
        Catch
        End Try
        Try 'Y2-axis title alignment
            Axisy2TitleAlign = gr.GraphAxisY2.Title.Alignment
        Catch
        End Try
        Try 'Y2-axis min
            AxisY2Min = gr.GraphAxisY2.WholeRange.MinValue
        Catch
        End Try
        Try 'Y2-axis max
            AxisY2Max = gr.GraphAxisY2.WholeRange.MaxValue
        Catch
        End Try
        Try 'Y2-axis increment
            AxisY2GridSpacing = gr.GraphAxisY2.NumericScaleOptions.GridSpacing
        Catch
        End Try
        If gr.GraphAxisY2.Tickmarks.MinorVisible Then 'Y2-axis minor ticks
            Try
                AxisY2MinorTicks = gr.GraphAxisY2.MinorCount
            Catch
            End Try
        Else
            Try
                AxisY2MinorTicks = 0
            Catch
            End Try
        End If

        ' Legend settings come from the chart control GRA_Data rather than from the axis objects.
        ' Visibility keeps the chart's DefaultBoolean value rather than a plain Boolean.
        Try 'Legend horizontal alignment
            LegendAlignmentHorizontal = gr.GRA_Data.Legend.AlignmentHorizontal
        Catch
        End Try
        Try 'Legend vertical alignment
            LegendAlignmentVertical = gr.GRA_Data.Legend.AlignmentVertical
        Catch
        End Try
        Try 'Legend visible
            LegendVisible = gr.GRA_Data.Legend.Visibility
        Catch
        End Try
        Try 'Legend font size
            LegendFontSize = gr.GRA_Data.Legend.Font.Size
        Catch
        End Try
        Try 'Legend use checkboxes
            LegendUseCheckBoxes = gr.GRA_Data.Legend.UseCheckBoxes
        Catch
        End Try
        Try 'Show junction labels
            ShowJunctionLabels = gr.tb_Gr_ShowJctOverlay.Checked
        Catch
        End Try
        Try 'Font
            ' The header font is taken as the single font template. Axis and legend fonts are not
            ' stored as fonts, only their sizes, so on apply they all share this family and style.
            Font = CType(gr.GraphHeader, DevExpress.XtraCharts.TitleBase).Font
        Catch
        End Try
        Try 'Autoscale X
            ' The autoscale flags and the time label values come from GraphForm's own properties,
            ' not from the DevExpress chart objects.
            AutoScaleX = gr.AutoScaleX
        Catch
        End Try
        Try 'Autoscale Y
            AutoScaleY = gr.AutoScaleY
        Catch
        End Try
        Try 'Autoscale Y2
            AutoScaleY2 = gr.AutoScaleY2
        Catch
        End Try

        'Beginning of Time label attributes
        Try 'Time label decimals
            TimeLabelDecimals = gr.TimeLabelDecimals
        Catch
        End Try
        Try 'Time label font size
            TimeLabelFontSize = gr.TimeLabelFontSize
        Catch
        End Try
        Try 'Time label location X
            TimeLabelLocX = gr.TimeLabelLocX
        Catch
        End Try
        Try 'Time label location Y
            TimeLabelLocY = gr.TimeLabelLocY
        Catch
        End Try
        Try 'Time label units
            TimeLabelUnits = gr.TimeLabelUnits
        Catch
        End Try
        Try 'Time label show
            TimeLabelShow = gr.TimeLabelShow
        Catch
        End Try
        'End of Time label attributes

        Try 'Logarithmic scale
            ' Only the primary Y axis is checked. The flag is later pushed into the chkLogarithmic
            ' checkbox rather than set on an axis directly.
            LogarithmicScale = gr.GraphAxisY.Logarithmic
        Catch
        End Try

        ' Plots is rebuilt from scratch on each capture, so series removed from the chart since
        ' the last capture drop out.
        Plots.Clear()
        ' One palette entry is requested per series, so pte(i) lines up with series i. Its colour
        ' is the fallback the Plot constructor uses when the series view has no explicit colour.
        ' Skipped series still consume their index, so with series tagged A, Junctions and B, plot
        ' B takes palette entry 2.
        Dim pte = gr.GRA_Data.GetPaletteEntries(gr.GRA_Data.Series.Count)
        For i = 0 To gr.GRA_Data.Series.Count - 1
            ' Untagged series cannot be matched again by ApplyProperties, which looks plots up by
            ' Tag, so they are not stored. The Junctions series is excluded by name, and with
            ' Option Compare Text a tag of junctions matches too.
            If gr.GRA_Data.Series(i).Tag Is Nothing Then Continue For
            If gr.GRA_Data.Series(i).Tag.ToString = "Junctions" Then Continue For
            Plots.Add(New CGraphSetFormat.Plot(gr.GRA_Data.Series(i), pte(i).Color))
        Next
        Annotations.Clear()
        For Each annot As DevExpress.XtraCharts.Annotation In gr.GRA_Data.AnnotationRepository
            ' And, not AndAlso, evaluates all three tests. The names temp and time are compared
            ' case-insensitively, so an annotation named Time is also left out.
            If TypeOf annot Is DevExpress.XtraCharts.TextAnnotation And annot.Name <> "temp" And annot.Name <> "time" Then
                Annotations.Add(New CGraphSetFormat.Annotation(CType(annot, DevExpress.XtraCharts.TextAnnotation)))
            End If
        Next

        'Collect the formats of the child graphs
        FormatChildList.Clear()
        ' Each child GraphForm gets its own CGraphSetFormat, filled by a recursive SetProperties
        ' call, so nested multigraph panels produce a tree of formats in Controls order. Controls
        ' that are not GraphForm are ignored.
        If gr.pnlMultiGraph.Controls.Count > 0 Then
            For Each ctrl As Control In gr.pnlMultiGraph.Controls
                If TypeOf ctrl Is GraphForm Then
                    Dim fmt As New CGraphSetFormat
                    fmt.SetProperties(CType(ctrl, GraphForm))
                    FormatChildList.Add(fmt)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds this instance from a string made by GetProperties or GetPropertiesWithoutTitles. It
    ''' first resets titles, title sizes and alignments, legend settings, Plots and Annotations, and
    ''' sets Saved False. Axis ranges, spacing, minor ticks, autoscale flags, junction labels, Font,
    ''' the time label and logarithmic settings are not reset, so they keep earlier values when
    ''' their field is absent. Each field is parsed in its own Try, so a bad value leaves that field
    ''' as it was and parsing continues.
    ''' </summary>
    Public Sub SetProperties(st As String) 'reads graph properties from a string
        If st Is Nothing Then
            st = ""
        End If
        Dim gr_font As Font
        gr_font = New System.Drawing.Font("Tahoma", 10)

        Saved = False
        TitleText = ""
        TitleFontSize = 14
        TitleAlign = StringAlignment.Center
        AxisXTitleText = ""
        AxisXTitleFontSize = 10
        AxisXTitleAlign = StringAlignment.Center
        AxisYTitleText = ""
        AxisYTitleFontSize = 10
        AxisyTitleAlign = StringAlignment.Center
        AxisY2TitleText = ""
        AxisY2TitleFontSize = 10
        Axisy2TitleAlign = StringAlignment.Center
        LegendAlignmentHorizontal = DevExpress.XtraCharts.LegendAlignmentHorizontal.Right
        LegendAlignmentVertical = DevExpress.XtraCharts.LegendAlignmentVertical.Bottom
        LegendVisible = DefaultBoolean.True
        LegendFontSize = 14
        LegendUseCheckBoxes = False
        Plots.Clear()
        Annotations.Clear()
        ' A blank or Nothing string ends here with Saved False and the reset defaults, which makes
        ' ApplyProperties use its default branch.
        If st.Trim = "" Then Exit Sub
        ' These arrays stay Nothing unless their section exists. The length checks below then
        ' throw into the empty Catch blocks, so a missing section changes no field.
        Dim strList(), plotList(), annotList(), generalList() As String
        Try
            ' The string has three sections split by Chr(20): general fields, then plots, then
            ' annotations. Each is a ";"-separated list, and plot and annotation items split their
            ' own fields by ":". A note's ":" is kept as Chr(20), so only the first two split.
            strList = st.Split(New Char() {Chr(20)}, 3)
        Catch

        End Try
        Try
            If strList.Length >= 1 Then
                ' GetProperties ends every field with a semicolon, so a full general section of 42
                ' fields splits into 43 elements, the last of them empty. Indexes 0 to 41 line up
                ' with the write order.
                generalList = strList(0).Split(";")
            End If
        Catch

        End Try
        Try
            If strList.Length >= 2 Then
                plotList = strList(1).Split(";")
            End If
        Catch

        End Try
        Try
            If strList.Length >= 3 Then
                annotList = strList(2).Split(";")
            End If
        Catch

        End Try

        Try
            If generalList.Length >= 1 Then
                ' Field 0 is written as Saved's Boolean text, so CBool reads True or False back.
                ' Text that is neither Boolean nor numeric throws, and Saved stays False from the
                ' reset.
                Saved = CBool(generalList(0).Replace(Chr(21), ";"))
            End If
        Catch

        End Try
        Try
            If generalList.Length >= 2 Then
                ' GetProperties replaces each semicolon in title text with Chr(21) so the split on
                ' semicolons does not cut the title; the Replace here restores them. For example,
                ' a stored title of Flow, Chr(21), m3/s comes back as Flow; m3/s.
                TitleText = generalList(1).Replace(Chr(21), ";")
            End If
        Catch

        End Try
        Try
            If generalList.Length >= 3 Then
                ' The implicit String to Single conversion uses the current culture, matching the
                ' culture used when GetProperties concatenated the number. A value that does not
                ' convert leaves the reset size of 14.
                TitleFontSize = generalList(2)
            End If
        Catch

        End Try
        Try
            If generalList.Length >= 4 Then
                ' Alignment is stored as its Integer value. With System.Drawing.StringAlignment,
                ' Near is 0, Center is 1 and Far is 2, so a stored 1 restores Center.
                TitleAlign = CInt(generalList(3))
            End If
        Catch

        End Try
        Try
            If generalList.Length >= 5 Then
                AxisXTitleText = generalList(4).Replace(Chr(21), ";")
            End If
        Catch

        End Try
        Try
            If generalList.Length >= 6 Then
                AxisXTitleFontSize = generalList(5)
            End If
        Catch

        End Try
        Try
            If generalList.Length >= 7 Then
                AxisXTitleAlign = CInt(generalList(6))
            End If
        Catch

        End Try
        Try
            If generalList.Length >= 8 Then
                ' Axis limits and grid spacing convert implicitly from text to Double. When this
                ' field is missing or bad, AxisXMin keeps whatever this instance held before,
                ' because the reset above does not cover it.
                AxisXMin = generalList(7)
            End If
        Catch

        End Try
        Try
            If generalList.Length >= 9 Then
                AxisXMax = generalList(8)
            End If
        Catch

        End Try
        Try
            If generalList.Length >= 10 Then
                AxisXGridSpacing = generalList(9)
            End If
        Catch

        End Try
        Try
            If generalList.Length >= 11 Then
                ' CInt rounds a fractional value to the nearest even integer, so 2.5 becomes 2 and
                ' 3.5 becomes 4.
                AxisXMinorTicks = CInt(generalList(10))
            End If
        Catch

        End Try
        Try
            If generalList.Length >= 12 Then
                AxisYTitleText = generalList(11).Replace(Chr(21), ";")
            End If
        Catch

        End Try
        Try
            If generalList.Length >= 13 Then
                AxisYTitleFontSize = generalList(12)
            End If
        Catch

        End Try
        Try
            If generalList.Length >= 14 Then
                AxisyTitleAlign = CInt(generalList(13))
            End If
        Catch

        End Try
        Try
            If generalList.Length >= 15 Then
                AxisYMin = generalList(14)
            End If
        Catch

        End Try
        Try
            If generalList.Length >= 16 Then
                AxisYMax = generalList(15)
            End If
        Catch

        End Try
        Try
            If generalList.Length >= 17 Then
                AxisYGridSpacing = generalList(16)
            End If
        Catch

        End Try
        Try
            If generalList.Length >= 18 Then
                AxisYMinorTicks = CInt(generalList(17))
            End If
        Catch

        End Try
        Try
            If generalList.Length >= 19 Then
                AxisY2TitleText = generalList(18).Replace(Chr(21), ";")
            End If
        Catch

        End Try
        Try
            If generalList.Length >= 20 Then
                AxisY2TitleFontSize = generalList(19)
            End If
        Catch

        End Try
        Try
            If generalList.Length >= 21 Then
                Axisy2TitleAlign = CInt(generalList(20))
            End If
        Catch

        End Try
        Try
            If generalList.Length >= 22 Then
                AxisY2Min = generalList(21)
            End If
        Catch

        End Try
        Try
            If generalList.Length >= 23 Then
                AxisY2Max = generalList(22)
            End If
        Catch

        End Try
        Try
            If generalList.Length >= 24 Then
                AxisY2GridSpacing = generalList(23)
            End If
        Catch

        End Try
        Try
            If generalList.Length >= 25 Then
                AxisY2MinorTicks = CInt(generalList(24))
            End If
        Catch

        End Try
        Try 'Legend horizontal alignment
            If generalList.Length >= 26 Then
                ' Legend enums come back through CInt and an implicit Integer to enum conversion,
                ' the reverse of the CType to Integer in GetProperties.
                LegendAlignmentHorizontal = CInt(generalList(25))
            End If
        Catch

        End Try
        Try 'Legend vertical alignment
            If generalList.Length >= 27 Then
                LegendAlignmentVertical = CInt(generalList(26))
            End If
        Catch

        End Try
        Try 'Legend visible
            If generalList.Length >= 28 Then
                LegendVisible = CInt(generalList(27))
            End If
        Catch

        End Try
        Try 'Legend font size
            If generalList.Length >= 29 Then
                LegendFontSize = generalList(28)
            End If
        Catch

        End Try
        Try 'Legend use checkboxes
            If generalList.Length >= 30 Then
                LegendUseCheckBoxes = CBool(generalList(29))
            End If
        Catch

        End Try
        Try 'Show junction labels
            If generalList.Length >= 31 Then
                ShowJunctionLabels = CBool(generalList(30))
            End If
        Catch

        End Try
        Try 'Font
            If generalList.Length >= 32 Then
                ' The font field is decoded by CommonControls.FontFromString, the counterpart of
                ' the FontToString call that wrote it. A failure keeps the previous Font, which
                ' may still be Nothing.
                Font = CommonControls.FontFromString(generalList(31))
            End If
        Catch

        End Try
        Try 'AutoScaleX
            If generalList.Length >= 33 Then
                AutoScaleX = CBool(generalList(32))
            End If
        Catch

        End Try
        Try 'AutoScaleY
            If generalList.Length >= 34 Then
                AutoScaleY = CBool(generalList(33))
            End If
        Catch

        End Try
        Try 'AutoScaleY2
            If generalList.Length >= 35 Then
                AutoScaleY2 = CBool(generalList(34))
            End If
        Catch

        End Try
        'Beginning of time label attributes
        Try
            If generalList.Length >= 36 Then
                ' IIf evaluates both branches, and a non-numeric field falls back to 1 decimal;
                ' for example, 2 stays 2 while abc gives 1. Fields 35 to 40 follow in the order
                ' decimals, font size, X, Y, show, units, as GetProperties writes them.
                TimeLabelDecimals = IIf(IsNumeric(generalList(35)), generalList(35), 1)
            End If
        Catch

        End Try
        Try
            If generalList.Length >= 37 Then
                TimeLabelFontSize = generalList(36)
            End If
        Catch

        End Try
        Try
            If generalList.Length >= 38 Then
                TimeLabelLocX = generalList(37)
            End If
        Catch

        End Try
        Try
            If generalList.Length >= 39 Then
                TimeLabelLocY = generalList(38)
            End If
        Catch

        End Try
        Try
            If generalList.Length >= 40 Then
                ' The True or False text that GetProperties writes converts back to Boolean
                ' implicitly.
                TimeLabelShow = generalList(39)
            End If
        Catch

        End Try
        Try
            If generalList.Length >= 41 Then
                TimeLabelUnits = generalList(40)
            End If
        Catch

        End Try
        'End of Time Label Attributes.
        Try
            If generalList.Length >= 42 Then
                ' Field 41 is the last general field read; any later element is ignored.
                LogarithmicScale = generalList(41)
            End If
        Catch

        End Try

        Try
            ' Every element of the plot section becomes a Plot through Plot.New(String), which
            ' reads its colon-separated fields by position.
            Plots.Clear()
            If plotList Is Nothing Then Exit Try
            For Each item As String In plotList
                Plots.Add(New CGraphSetFormat.Plot(item))
            Next
        Catch ex As Exception

        End Try
        Try
            Annotations.Clear()
            If annotList Is Nothing Then Exit Try
            For Each item2 As String In annotList
                ' Items shorter than 10 characters are skipped. This drops the empty element left
                ' after the final semicolon as well as truncated entries.
                If item2.Trim.Length < 10 Then Continue For
                Annotations.Add(New CGraphSetFormat.Annotation(item2))
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes this format onto a GraphForm. With Saved True, every stored field is pushed to the
    ''' chart, series styles are matched by Tag with palette fallbacks, and annotations are rebuilt.
    ''' With Saved False, only fixed default fonts, alignments and legend settings are set. DoTitles
    ''' False leaves the header and axis title texts as they are, which suits formats made by
    ''' GetPropertiesWithoutTitles. The whole body is in one Try, so the first exception silently
    ''' stops all remaining steps.
    ''' </summary>
    Public Sub ApplyProperties(gr As GraphForm, DoTitles As Boolean)
        Try
            If Saved Then
                If DoTitles = True Then
                    ' The header's Tag holds the full multi-line title. When it has a CrLf, the
                    ' stored first line is joined with everything from the CrLf on. With TitleText
                    ' My title and a Tag of Old & vbCrLf & Run 2, the header becomes My title &
                    ' vbCrLf & Run 2. A Tag of Nothing throws here and ends the method through the
                    ' outer Catch.
                    If CType(gr.GraphHeader, DevExpress.XtraCharts.Title).Tag.ToString.Contains(vbCrLf) Then
                        CType(gr.GraphHeader, DevExpress.XtraCharts.Title).Text = TitleText & CType(gr.GraphHeader, DevExpress.XtraCharts.Title).Tag.ToString.Substring(CType(gr.GraphHeader, DevExpress.XtraCharts.Title).Tag.ToString.IndexOf(vbCrLf))
                    Else
                        CType(gr.GraphHeader, DevExpress.XtraCharts.Title).Text = TitleText
                    End If
                End If
                ' Each area gets a new Font built from the stored Font's family and style with
                ' that area's own size. One font template thus serves the header, the three axis
                ' titles and the legend.
                gr.GraphSetFonts(GraphForm.GraphAreaEnum.Header, New System.Drawing.Font(Font.FontFamily.Name, Me.TitleFontSize, Font.Style))
                CType(gr.GraphHeader, DevExpress.XtraCharts.DockableTitle).Alignment = TitleAlign
                If DoTitles = True Then CType(gr.GraphAxisX.Title, DevExpress.XtraCharts.Title).Text = AxisXTitleText
                gr.GraphSetFonts(GraphForm.GraphAreaEnum.XAxis, New System.Drawing.Font(Font.FontFamily.Name, Me.AxisXTitleFontSize, Font.Style))
                gr.GraphAxisX.Title.Alignment = AxisXTitleAlign
                ' The autoscale flag goes onto the form before the range. The stored min, max and
                ' spacing are written only when autoscaling is off, so a saved autoscaled axis
                ' keeps the range the chart computes.
                gr.AutoScaleX = AutoScaleX
                If Not AutoScaleX Then
                    gr.GraphAxisX.WholeRange.MinValue = AxisXMin
                    gr.GraphAxisX.WholeRange.MaxValue = AxisXMax
                    gr.GraphAxisX.NumericScaleOptions.GridSpacing = AxisXGridSpacing
                End If
                ' The minor tick count is applied whether or not the axis autoscales.
                gr.GraphAxisTickCountSet(GraphForm.GraphAreaEnum.XAxis, AxisXMinorTicks)

                If DoTitles = True Then CType(gr.GraphAxisY.Title, DevExpress.XtraCharts.Title).Text = AxisYTitleText
                gr.GraphSetFonts(GraphForm.GraphAreaEnum.YAxis, New System.Drawing.Font(Font.FontFamily.Name, Me.AxisYTitleFontSize, Font.Style))
                gr.GraphAxisY.Title.Alignment = AxisyTitleAlign
                gr.AutoScaleY = AutoScaleY
                If Not AutoScaleY Then
                    gr.GraphAxisY.WholeRange.MinValue = AxisYMin
                    gr.GraphAxisY.WholeRange.MaxValue = AxisYMax
                    gr.GraphAxisY.NumericScaleOptions.GridSpacing = AxisYGridSpacing
                End If
                gr.GraphAxisTickCountSet(GraphForm.GraphAreaEnum.YAxis, AxisYMinorTicks)

                If DoTitles = True Then CType(gr.GraphAxisY2.Title, DevExpress.XtraCharts.Title).Text = AxisY2TitleText
                gr.GraphSetFonts(GraphForm.GraphAreaEnum.YAxis2, New System.Drawing.Font(Font.FontFamily.Name, AxisY2TitleFontSize, Font.Style))
                gr.GraphAxisY2.Title.Alignment = Axisy2TitleAlign
                gr.AutoScaleY2 = AutoScaleY2
                If Not AutoScaleY2 Then
                    gr.GraphAxisY2.WholeRange.MinValue = AxisY2Min
                    gr.GraphAxisY2.WholeRange.MaxValue = AxisY2Max
                    gr.GraphAxisY2.NumericScaleOptions.GridSpacing = AxisY2GridSpacing
                End If
                gr.GraphAxisTickCountSet(GraphForm.GraphAreaEnum.YAxis2, AxisY2MinorTicks)
                gr.GRA_Data.Legend.AlignmentHorizontal = LegendAlignmentHorizontal
                gr.GRA_Data.Legend.AlignmentVertical = LegendAlignmentVertical
                gr.GRA_Data.Legend.Visibility = LegendVisible
                gr.GraphSetFonts(GraphForm.GraphAreaEnum.Legend, New System.Drawing.Font(Font.FontFamily.Name, LegendFontSize, Font.Style))
                gr.GRA_Data.Legend.UseCheckBoxes = LegendUseCheckBoxes
                gr.tb_Gr_ShowJctOverlay.Checked = ShowJunctionLabels
                ' Both the toolbar button state and the overlay call are set, so the button and
                ' the drawn labels agree.
                gr.ShowJunctionLabels(ShowJunctionLabels)

                'Beginning of time label attributes
                gr.TimeLabelDecimals = TimeLabelDecimals
                ' TimeLabelFontSize is converted with CInt before reaching the form, and CInt
                ' rounds half to even, so 10.5 becomes 10 and 11.5 becomes 12.
                gr.TimeLabelFontSize = CInt(TimeLabelFontSize)
                gr.TimeLabelLocX = TimeLabelLocX
                gr.TimeLabelLocY = TimeLabelLocY
                gr.TimeLabelShow = TimeLabelShow
                gr.TimeLabelUnits = TimeLabelUnits
                ' TimeSettingsApply runs after all six time label values are set, so the label is
                ' refreshed with the complete settings.
                gr.TimeSettingsApply()
                'End of time label attributes

                gr.chkLogarithmic.Checked = LogarithmicScale

                ' Fallback styles come from the global CurrentGraphFormat string, not from this
                ' instance. A series with no matching Plot takes the entry at its own position in
                ' that list.
                Dim pte = GetDefaultPlots()
                Dim index As Integer = 0

                ' index is incremented exactly once per series, including untagged ones, so it
                ' always equals the series' position and pte(index) lines up with it.
                For Each sr As Series In gr.GRA_Data.Series
                    Dim f As Boolean = False

                    If sr.Tag Is Nothing Then
                        index += 1
                        Continue For
                    End If
                    ' The first Plot whose Tag equals the series tag wins, and with Option Compare
                    ' Text the match ignores case. Views other than line and swift plot still
                    ' count as matched but get no styling.
                    For Each item In Plots
                        If sr.Tag.ToString = item.Tag Then
                            If TypeOf sr.View Is LineSeriesView Then
                                Dim view2 As LineSeriesView = CType(sr.View, LineSeriesView)
                                view2.Color = item.LineColor
                                view2.LineMarkerOptions.Color = item.MarkerColor
                                ' The marker border takes the line colour rather than the marker
                                ' colour.
                                view2.LineMarkerOptions.BorderColor = item.LineColor
                                view2.LineMarkerOptions.Kind = item.MarkerStyle
                                view2.MarkerVisibility = IIf(item.MarkerVisible, DefaultBoolean.True, DefaultBoolean.False)
                                view2.LineMarkerOptions.Size = item.MarkerSize
                                view2.LineStyle.Thickness = item.LineThickness
                                view2.LineStyle.DashStyle = item.LineStyle
                                sr.LegendText = item.Text
                                sr.CheckedInLegend = item.CheckedInLegend
                            ElseIf TypeOf sr.View Is SwiftPlotSeriesView Then
                                Dim SwiftPlotSeriesView As SwiftPlotSeriesView = CType(sr.View, SwiftPlotSeriesView)
                                SwiftPlotSeriesView.Color = item.LineColor
                                SwiftPlotSeriesView.LineStyle.Thickness = item.LineThickness
                                SwiftPlotSeriesView.LineStyle.DashStyle = item.LineStyle
                                sr.LegendText = item.Text
                                sr.CheckedInLegend = item.CheckedInLegend
                            End If
                            f = True
                            Exit For
                        End If
                    Next
                    If f = True Then
                        index += 1
                        Continue For
                    End If
                    ' A fallback is used only when the list has more than index + 1 entries, that
                    ' is, when index is below Count - 1. With three default plots, only series 0
                    ' and 1 get one.
                    If pte.Count > 0 AndAlso pte.Count > index + 1 Then
                        If TypeOf sr.View Is LineSeriesView Then
                            Dim view2 As LineSeriesView = CType(sr.View, LineSeriesView)
                            ' Series whose tag contains MAX or MIN, in any case, keep their
                            ' current line and marker colours. Their marker kind, visibility,
                            ' size, thickness and dash settings are still replaced.
                            If sr.Tag.ToString.ToUpper.Contains("MAX") Or sr.Tag.ToString.ToUpper.Contains("MIN") Then
                            Else
                                view2.Color = pte(index).LineColor
                                view2.LineMarkerOptions.Color = pte(index).MarkerColor
                            End If
                            view2.LineMarkerOptions.BorderColor = pte(index).LineColor
                            view2.LineMarkerOptions.Kind = pte(index).MarkerStyle
                            view2.MarkerVisibility = IIf(pte(index).MarkerVisible, DefaultBoolean.True, DefaultBoolean.False)
                            view2.LineMarkerOptions.Size = pte(index).MarkerSize
                            view2.LineStyle.Thickness = pte(index).LineThickness
                            view2.LineStyle.DashStyle = pte(index).LineStyle
                            ' Series styled from a fallback are always re-checked in the legend.
                            sr.CheckedInLegend = True
                        ElseIf TypeOf sr.View Is SwiftPlotSeriesView Then
                            Dim SwiftPlotSeriesView As SwiftPlotSeriesView = CType(sr.View, SwiftPlotSeriesView)
                            If sr.Tag.ToString.ToUpper.Contains("MAX") Or sr.Tag.ToString.ToUpper.Contains("MIN") Then
                            Else
                                SwiftPlotSeriesView.Color = pte(index).LineColor
                            End If
                            SwiftPlotSeriesView.LineStyle.Thickness = pte(index).LineThickness
                            SwiftPlotSeriesView.LineStyle.DashStyle = pte(index).LineStyle
                            sr.CheckedInLegend = True
                        End If

                    End If

                    index += 1
                Next

                ' The repository is emptied before the stored annotations are added. Any
                ' annotation on the chart that is not in Annotations, including the temp and time
                ' ones the capture skips, is therefore removed.
                gr.GRA_Data.AnnotationRepository.Clear()
                AnnotationsAdd(gr)
                ' The X and Y visual ranges are reset to their whole ranges, so the view shows the
                ' full axis after the new limits. Y2's visual range is not touched.
                gr.GraphAxisX.VisualRange.MaxValue = gr.GraphAxisX.WholeRange.MaxValue
                gr.GraphAxisX.VisualRange.MinValue = gr.GraphAxisX.WholeRange.MinValue
                gr.GraphAxisY.VisualRange.MaxValue = gr.GraphAxisY.WholeRange.MaxValue
                gr.GraphAxisY.VisualRange.MinValue = gr.GraphAxisY.WholeRange.MinValue

            Else 'default properties
                ' In the default branch, Tahoma at 16 is used for the axis titles, and its family
                ' name is reused for the header at 20 and the legend at 14. Title texts, axis
                ' ranges, series styles and annotations are left as they are.
                Dim font1 As Font = New System.Drawing.Font("Tahoma", 16)
                CType(gr.GraphHeader, DevExpress.XtraCharts.TitleBase).Font = New System.Drawing.Font(font1.FontFamily.Name, 20)
                CType(gr.GraphHeader, DevExpress.XtraCharts.DockableTitle).Alignment = StringAlignment.Center
                CType(gr.GraphAxisX.Title, DevExpress.XtraCharts.TitleBase).Font = font1
                gr.GraphAxisX.Title.Alignment = StringAlignment.Center
                CType(gr.GraphAxisY.Title, DevExpress.XtraCharts.TitleBase).Font = font1
                gr.GraphAxisY.Title.Alignment = StringAlignment.Center
                CType(gr.GraphAxisY2.Title, DevExpress.XtraCharts.TitleBase).Font = font1
                gr.GraphAxisY2.Title.Alignment = StringAlignment.Center
                gr.GRA_Data.Legend.AlignmentHorizontal = DevExpress.XtraCharts.LegendAlignmentHorizontal.Right
                gr.GRA_Data.Legend.AlignmentVertical = DevExpress.XtraCharts.LegendAlignmentVertical.Bottom
                gr.GRA_Data.Legend.Visibility = DefaultBoolean.True
                gr.GRA_Data.Legend.Font = New System.Drawing.Font(font1.FontFamily.Name, 14)

            End If
            ' These toolbar toggles are synced in both branches from the fields. An unsaved format
            ' therefore drives them from whatever values the last reset or capture left.
            If LegendVisible = DefaultBoolean.False Then
                gr.tb_GR_Legend.Checked = False
            Else
                gr.tb_GR_Legend.Checked = True
            End If
            If LegendUseCheckBoxes = True Then
                gr.tb_gr_LegendShowCheckMarks.Checked = True
            Else
                gr.tb_gr_LegendShowCheckMarks.Checked = False
            End If

            ' Runs last, so anything SameYParameterSetScale sets on the axes is not overwritten by
            ' the steps above.
            If gr.SameYParameterCheck Then gr.SameYParameterSetScale()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Adds one chart TextAnnotation per stored Annotation and copies its appearance, anchor and
    ''' size. Names are built from the current annotation count, and ApplyProperties clears the
    ''' repository before calling this.
    ''' </summary>
    Friend Sub AnnotationsAdd(gr As GraphForm)
        Dim ta As TextAnnotation

        For Each annot As Annotation In Annotations
            ' Names are A plus the current annotation count, so with two annotations already
            ' present the next one is A2.
            ta = CType(gr.GRA_Data.Annotations.AddTextAnnotation("A" & gr.GRA_Data.Annotations.Count, annot.Text), TextAnnotation)
            ta.RuntimeAnchoring = True
            ta.RuntimeMoving = True
            ta.RuntimeResizing = True
            ta.RuntimeRotation = True
            ta.RuntimeAnchoring = True
            ta.ShapeKind = annot.ShapeKind
            ta.ConnectorStyle = annot.ConnectorStyle
            ta.BackColor = annot.BackColor
            ta.TextColor = annot.TextColor
            ta.Border.Color = annot.BorderColor
            ta.TextAlignment = annot.TextAlignment
            ta.AutoSize = annot.AutoSize
            ' If the stored font is Nothing or cannot be rebuilt, FORMMDI.Font is used instead, so
            ' the annotation still gets a font.
            Try
                ta.Font = New Font(annot.Font.FontFamily, annot.Font.SizeInPoints, annot.Font.Style)
            Catch ex As Exception
                ta.Font = FORMMDI.Font
            End Try

            ' Left is the X axis value and Top the Y axis value of a pane anchor point, mirroring
            ' how Annotation.New(TextAnnotation) captured them.
            ta.AnchorPoint = New PaneAnchorPoint
            CType(ta.AnchorPoint, PaneAnchorPoint).AxisXCoordinate.AxisValue = annot.Left
            CType(ta.AnchorPoint, PaneAnchorPoint).AxisYCoordinate.AxisValue = annot.Top


            ' A fresh RelativePosition is built from ConnectorLength and Angle.
            ta.ShapePosition = New RelativePosition
            Dim sp As RelativePosition = TryCast(ta.ShapePosition, RelativePosition)
            sp.ConnectorLength = annot.ConnectorLength
            sp.Angle = annot.Angle

            ' Width and Height are Single, and CInt rounds half to even, so 120.5 becomes 120.
            ta.Width = CInt(annot.Width)
            ta.Height = CInt(annot.Height)
        Next

    End Sub


    ''' <summary>
    ''' Parses the global CurrentGraphFormat into a throwaway CGraphSetFormat and returns its Plots
    ''' list. An empty or Nothing string gives an empty list, since Nothing = "" is True in Visual
    ''' Basic. ApplyProperties uses the result by position as fallback series styles.
    ''' </summary>
    Public Function GetDefaultPlots() As List(Of CGraphSetFormat.Plot)
        Dim result As List(Of CGraphSetFormat.Plot) = New List(Of CGraphSetFormat.Plot)
        Dim peList As List(Of CGraphSetFormat.Plot)

        If CurrentGraphFormat = "" Then
            peList = New List(Of CGraphSetFormat.Plot)
        Else
            Dim f As CGraphSetFormat = New CGraphSetFormat
            f.SetProperties(CurrentGraphFormat)
            peList = f.Plots
        End If
        Return peList
    End Function

    ''' <summary>
    ''' Serializes this format into three sections split by Chr(20): 42 semicolon-terminated general
    ''' fields, then one semicolon-terminated item per Plot with colon-separated fields, then the
    ''' same for each Annotation. Numbers and Booleans are concatenated as current-culture text such
    ''' as True or 14. Returns an empty string when Saved is False, and leaves out FormatChildList.
    ''' The write order must stay in step with the indexes read by SetProperties(String),
    ''' Plot.New(String) and Annotation.New(String).
    ''' </summary>
    Public Function GetProperties() As String
        If Saved = False Then Return ""
        Dim st As String = "", val As String = ""

        st = st & Saved & ";"
        ' Semicolons inside titles become Chr(21) so they cannot split the field;
        ' SetProperties(String) turns them back.
        st = st & TitleText.Replace(";", Chr(21)) & ";"
        st = st & TitleFontSize & ";"
        ' Enums are written as Integer values; for example, Center alignment is written as 1.
        st = st & CType(TitleAlign, Integer) & ";"
        st = st & AxisXTitleText.Replace(";", Chr(21)) & ";"
        st = st & AxisXTitleFontSize & ";"
        st = st & CType(AxisXTitleAlign, Integer) & ";"
        st = st & AxisXMin & ";"
        st = st & AxisXMax & ";"
        st = st & AxisXGridSpacing & ";"
        st = st & AxisXMinorTicks & ";"
        st = st & AxisYTitleText.Replace(";", Chr(21)) & ";"
        st = st & AxisYTitleFontSize & ";"
        st = st & CType(AxisyTitleAlign, Integer) & ";"
        st = st & AxisYMin & ";"
        st = st & AxisYMax & ";"
        st = st & AxisYGridSpacing & ";"
        st = st & AxisYMinorTicks & ";"
        st = st & AxisY2TitleText.Replace(";", Chr(21)) & ";"
        st = st & AxisY2TitleFontSize & ";"
        st = st & CType(Axisy2TitleAlign, Integer) & ";"
        st = st & AxisY2Min & ";"
        st = st & AxisY2Max & ";"
        st = st & AxisY2GridSpacing & ";"
        st = st & AxisY2MinorTicks & ";"
        st = st & CType(LegendAlignmentHorizontal, Integer) & ";"
        st = st & CType(LegendAlignmentVertical, Integer) & ";"
        st = st & CType(LegendVisible, Integer) & ";"
        st = st & LegendFontSize & ";"
        st = st & LegendUseCheckBoxes & ";"
        st = st & ShowJunctionLabels & ";"
        ' CommonControls.FontToString writes the font as one field, and FontFromString reads it
        ' back at index 31.
        st = st & CommonControls.FontToString(Font) & ";"
        st = st & AutoScaleX & ";"
        st = st & AutoScaleY & ";"
        st = st & AutoScaleY2 & ";"
        'beginning of time label attributes
        st = st & TimeLabelDecimals & ";"
        st = st & TimeLabelFontSize & ";"
        st = st & TimeLabelLocX & ";"
        st = st & TimeLabelLocY & ";"
        st = st & TimeLabelShow & ";"
        st = st & TimeLabelUnits & ";"
        'end of time label attributes
        st = st & LogarithmicScale.ToString & ";"

        st = st & Chr(20)

        For Each item As Plot In Plots
            Try
                ' Each plot writes ten colon-separated fields in the order Plot.New(String) reads
                ' them: tag, legend text, line colour, marker colour, marker kind, marker visible,
                ' marker size, thickness, dash style and legend check.
                st = st & item.Tag.Replace(";", Chr(21)) & ":"
                st = st & "" & item.Text.ToString.Replace(";", Chr(21)) & ":"
                ' ColorTranslator.ToOle packs a colour into an Integer without alpha; Color.Red is
                ' written as 255, and FromOle reverses this on parse.
                st = st & ColorTranslator.ToOle(item.LineColor) & ":"
                st = st & ColorTranslator.ToOle(item.MarkerColor) & ":"
                st = st & CType(item.MarkerStyle, Integer) & ":"
                st = st & item.MarkerVisible & ":"
                st = st & item.MarkerSize & ":"
                st = st & item.LineThickness & ":"
                st = st & CType(item.LineStyle, Integer) & ":"
                st = st & item.CheckedInLegend & ";"
            Catch ex As Exception

            End Try
        Next

        st = st & Chr(20)

        For Each item As Annotation In Annotations
            Try
                ' Annotation text escapes semicolons as Chr(21) and colons as Chr(20), so neither
                ' the item split nor the field split can cut it. Annotation.New(String) restores
                ' both.
                st = st & "" & item.Text.Replace(";", Chr(21)).Replace(":", Chr(20)) & ":"
                st = st & CType(item.ShapeKind, Integer) & ":"
                st = st & CType(item.ConnectorStyle, Integer) & ":"
                st = st & ColorTranslator.ToOle(item.BackColor) & ":"
                st = st & ColorTranslator.ToOle(item.TextColor) & ":"
                st = st & ColorTranslator.ToOle(item.BorderColor) & ":"
                st = st & CType(item.TextAlignment, Integer) & ":"
                st = st & item.AutoSize & ":"
                st = st & CommonControls.FontToString(item.Font) & ":"
                ' Top and Left are the anchor's Y and X axis values, written as plain numbers.
                st = st & item.Top & ":"
                st = st & item.Left & ":"
                st = st & item.ConnectorLength & ":"
                st = st & item.Angle & ":"
                st = st & item.Width & ":"
                st = st & item.Height & ":"
                ' BorderThickness is the sixteenth field, at index 15, and closes the item with a
                ' semicolon.
                st = st & item.BorderThickness & ";"
            Catch ex As Exception

            End Try
        Next
        Return st
    End Function

    ''' <summary>
    ''' Builds the same layout as GetProperties with every text blanked. The header and the three
    ''' axis titles are empty fields, each plot's tag and legend text are empty, and the annotation
    ''' section is left empty. Field positions are unchanged, so SetProperties(String) reads the
    ''' result with the same indexes. Plots parsed from it have empty tags and match no tagged
    ''' series by Tag, so they are usable only by position, the way ApplyProperties uses the
    ''' GetDefaultPlots list.
    ''' </summary>
    Public Function GetPropertiesWithoutTitles() As String
        If Saved = False Then Return ""
        Dim st As String = "", val As String = ""

        st = st & Saved & ";"
        st = st & ";"
        st = st & TitleFontSize & ";"
        st = st & CType(TitleAlign, Integer) & ";"
        st = st & ";"
        st = st & AxisXTitleFontSize & ";"
        st = st & CType(AxisXTitleAlign, Integer) & ";"
        st = st & AxisXMin & ";"
        st = st & AxisXMax & ";"
        st = st & AxisXGridSpacing & ";"
        st = st & AxisXMinorTicks & ";"
        st = st & ";"
        st = st & AxisYTitleFontSize & ";"
        st = st & CType(AxisyTitleAlign, Integer) & ";"
        st = st & AxisYMin & ";"
        st = st & AxisYMax & ";"
        st = st & AxisYGridSpacing & ";"
        st = st & AxisYMinorTicks & ";"
        st = st & ";"
        st = st & AxisY2TitleFontSize & ";"
        st = st & CType(Axisy2TitleAlign, Integer) & ";"
        st = st & AxisY2Min & ";"
        st = st & AxisY2Max & ";"
        st = st & AxisY2GridSpacing & ";"
        st = st & AxisY2MinorTicks & ";"
        st = st & CType(LegendAlignmentHorizontal, Integer) & ";"
        st = st & CType(LegendAlignmentVertical, Integer) & ";"
        st = st & CType(LegendVisible, Integer) & ";"
        st = st & LegendFontSize & ";"
        st = st & LegendUseCheckBoxes & ";"
        st = st & ShowJunctionLabels & ";"
        st = st & CommonControls.FontToString(Font) & ";"
        st = st & AutoScaleX & ";"
        st = st & AutoScaleY & ";"
        st = st & AutoScaleY2 & ";"
        'beginning of time label attributes
        st = st & TimeLabelDecimals & ";"
        st = st & TimeLabelFontSize & ";"
        st = st & TimeLabelLocX & ";"
        st = st & TimeLabelLocY & ";"
        st = st & TimeLabelShow & ";"
        st = st & TimeLabelUnits & ";"
        'end of time label attributes
        st = st & LogarithmicScale.ToString & ";"

        st = st & Chr(20)

        For Each item As Plot In Plots
            Try
                st = st & ":" 'Tag
                st = st & ":" 'Text
                st = st & ColorTranslator.ToOle(item.LineColor) & ":"
                st = st & ColorTranslator.ToOle(item.MarkerColor) & ":"
                st = st & CType(item.MarkerStyle, Integer) & ":"
                st = st & item.MarkerVisible & ":"
                st = st & item.MarkerSize & ":"
                st = st & item.LineThickness & ":"
                st = st & CType(item.LineStyle, Integer) & ":"
                st = st & item.CheckedInLegend & ";"
            Catch ex As Exception

            End Try
        Next
        ' The trailing Chr(20) still creates an empty third section. SetProperties(String) splits
        ' it into one empty item, which its length check skips.
        st = st & Chr(20)


        Return st
    End Function

#End Region

#Region "Nested Classes"

    ''' <summary>
    ''' Holds the style settings for one chart series, keyed by the series Tag. Built either from a
    ''' live series or from one colon-separated item of the serialized plot section.
    ''' </summary>
    Friend Class Plot

#Region "Private variables"

        ''' <summary>
        ''' Defaults are black, solid lines and circle markers. Thickness and marker size are 0 and
        ''' markers are hidden until set, while CheckedInLegend starts True.
        ''' </summary>
        Private _LineColor As Color = Color.Black
        Private _LineThickness As Integer
        Private _LineStyle As DashStyle = DashStyle.Solid
        Private _MarkerColor As Color = Color.Black
        Private _MarkerStyle As MarkerKind = MarkerKind.Circle
        Private _MarkerSize As Integer
        Private _MarkerVisible As Boolean
        Private _Text As String = ""
        Private _Tag As String = ""
        Private _CheckedInLegend As Boolean = True

#End Region

#Region "Properties"

        Friend Property LineColor() As Color
            Get
                Return _LineColor
            End Get
            Set
                _LineColor = Value
            End Set
        End Property

        Friend Property LineThickness() As Integer
            Get
                Return _LineThickness
            End Get
            Set
                _LineThickness = Value
            End Set
        End Property

        Friend Property LineStyle() As DevExpress.XtraCharts.DashStyle
            Get
                Return _LineStyle
            End Get
            Set
                _LineStyle = Value
            End Set
        End Property

        Friend Property MarkerColor() As Color
            Get
                Return _MarkerColor
            End Get
            Set
                _MarkerColor = Value
            End Set
        End Property

        Friend Property MarkerStyle() As MarkerKind
            Get
                Return _MarkerStyle
            End Get
            Set
                _MarkerStyle = Value
            End Set
        End Property

        Friend Property MarkerSize() As Integer
            Get
                Return _MarkerSize
            End Get
            Set
                _MarkerSize = Value
            End Set
        End Property

        Friend Property MarkerVisible() As Boolean
            Get
                Return _MarkerVisible
            End Get
            Set
                _MarkerVisible = Value
            End Set
        End Property

        Friend Property Text() As String
            Get
                Return _Text
            End Get
            Set
                _Text = Value
            End Set
        End Property

        Friend Property Tag() As String
            Get
                Return _Tag
            End Get
            Set
                _Tag = Value
            End Set
        End Property

        Friend Property CheckedInLegend() As Boolean
            Get
                Return _CheckedInLegend
            End Get
            Set
                _CheckedInLegend = Value
            End Set
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' Captures a line or swift plot series. LColor is used only when the view's own colour is
        ''' empty, as with automatic palette colouring. Swift plot views carry no marker options, so
        ''' their marker fields keep defaults. Any other view type leaves every field at its
        ''' default, including an empty Tag.
        ''' </summary>
        Public Sub New(sr As Series, LColor As Color)
            If TypeOf sr.View Is LineSeriesView Then
                Dim view2 As LineSeriesView = CType(sr.View, LineSeriesView)
                If view2.Color.IsEmpty Then
                    LineColor = LColor
                Else
                    LineColor = view2.Color
                End If
                If view2.LineMarkerOptions.Color.IsEmpty Then
                    MarkerColor = LColor
                Else
                    MarkerColor = view2.LineMarkerOptions.Color
                End If
                MarkerStyle = view2.LineMarkerOptions.Kind
                LineThickness = view2.LineStyle.Thickness
                LineStyle = view2.LineStyle.DashStyle
                MarkerVisible = IIf(view2.MarkerVisibility = DefaultBoolean.True, True, False)
                MarkerSize = view2.LineMarkerOptions.Size
                Text = sr.LegendText
                ' sr.Tag is an Object and is converted implicitly to String here.
                Tag = sr.Tag
                CheckedInLegend = sr.CheckedInLegend

            ElseIf TypeOf sr.View Is SwiftPlotSeriesView Then
                Dim SwiftPlotSeriesView As SwiftPlotSeriesView = CType(sr.View, SwiftPlotSeriesView)
                If SwiftPlotSeriesView.Color.IsEmpty Then
                    LineColor = LColor
                Else
                    LineColor = SwiftPlotSeriesView.Color
                End If
                LineThickness = SwiftPlotSeriesView.LineStyle.Thickness
                LineStyle = SwiftPlotSeriesView.LineStyle.DashStyle
                Text = sr.LegendText
                Tag = sr.Tag
                CheckedInLegend = sr.CheckedInLegend
            End If
        End Sub

        ''' <summary>
        ''' Reads fields by position, in the order GetProperties writes them. A missing index or an
        ''' unconvertible value leaves that property at its default. Chr(20) and Chr(21) in the tag
        ''' and text are turned back into a colon and a semicolon.
        ''' </summary>
        Public Sub New(st As String)
            Dim strlist() As String
            strlist = st.Split(":")

            Try
                If strlist.Length >= 1 Then
                    Tag = strlist(0).Replace(Chr(20), ":").Replace(Chr(21), ";")
                End If
            Catch

            End Try
            Try
                If strlist.Length >= 2 Then
                    Text = strlist(1).Replace(Chr(20), ":").Replace(Chr(21), ";")
                End If
            Catch

            End Try
            Try 'Line color
                If strlist.Length >= 3 Then
                    LineColor = ColorTranslator.FromOle(CInt(strlist(2)))
                End If
            Catch

            End Try
            Try 'Marker color
                If strlist.Length >= 4 Then
                    MarkerColor = ColorTranslator.FromOle(CInt(strlist(3)))
                End If
            Catch

            End Try
            Try 'Marker style
                If strlist.Length >= 5 Then
                    ' Marker kind and dash style are stored as Integers and converted back to
                    ' their enums implicitly.
                    MarkerStyle = CInt(strlist(4))
                End If
            Catch

            End Try
            Try 'Marker visibility
                If strlist.Length >= 6 Then
                    MarkerVisible = CBool(strlist(5))
                End If
            Catch

            End Try
            Try 'Marker size
                If strlist.Length >= 7 Then
                    MarkerSize = CInt(strlist(6))
                End If
            Catch

            End Try
            Try 'Line Thickness
                If strlist.Length >= 8 Then
                    LineThickness = CInt(strlist(7))
                End If
            Catch

            End Try
            Try 'Line dash style
                If strlist.Length >= 9 Then
                    LineStyle = CInt(strlist(8))
                End If
            Catch

            End Try
            Try 'Checked in legend
                If strlist.Length >= 10 Then
                    CheckedInLegend = CBool(strlist(9))
                End If
            Catch

            End Try
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Holds the appearance, anchor and size of one user text annotation. Built from a live
    ''' TextAnnotation or from one item of the serialized annotation section, and turned back into a
    ''' chart annotation by AnnotationsAdd.
    ''' </summary>
    Friend Class Annotation

#Region "Private variables"

        Private _Text As String = ""
        Private _ShapeKind As ShapeKind = 0
        Private _ConnectorStyle As AnnotationConnectorStyle = 4
        Private _BackColor As Color = Color.White
        Private _TextColor As Color = Color.Black
        Private _BorderColor As Color = Color.Black
        Private _BorderThickness As Integer = 1
        Private _TextAlignment As StringAlignment = StringAlignment.Center
        Private _AutoSize As Boolean = True
        ''' <summary>
        ''' Each new instance starts with FORMMDI.Font, so a string whose font field does not parse
        ''' still leaves a usable font.
        ''' </summary>
        Private _Font As Font = FORMMDI.Font


#End Region

#Region "Properties"

        Friend Property Text() As String
            Get
                Return _Text
            End Get
            Set
                _Text = Value
            End Set
        End Property

        Friend Property ShapeKind() As ShapeKind
            Get
                Return _ShapeKind
            End Get
            Set
                _ShapeKind = Value
            End Set
        End Property

        Friend Property ConnectorStyle() As AnnotationConnectorStyle
            Get
                Return _ConnectorStyle
            End Get
            Set
                _ConnectorStyle = Value
            End Set
        End Property

        Friend Property BackColor() As Color
            Get
                Return _BackColor
            End Get
            Set
                _BackColor = Value
            End Set
        End Property

        Friend Property TextColor() As Color
            Get
                Return _TextColor
            End Get
            Set
                _TextColor = Value
            End Set
        End Property

        Friend Property BorderColor() As Color
            Get
                Return _BorderColor
            End Get
            Set
                _BorderColor = Value
            End Set
        End Property

        Friend Property BorderThickness() As Integer
            Get
                Return _BorderThickness
            End Get
            Set
                _BorderThickness = Value
            End Set
        End Property

        Friend Property TextAlignment() As StringAlignment
            Get
                Return _TextAlignment
            End Get
            Set
                _TextAlignment = Value
            End Set
        End Property

        Friend Property AutoSize() As Boolean
            Get
                Return _AutoSize
            End Get
            Set
                _AutoSize = Value
            End Set
        End Property

        Friend Property Font() As Font
            Get
                Return _Font
            End Get
            Set
                _Font = Value
            End Set
        End Property

        ''' <summary>
        ''' Top and Left hold the anchor point's Y and X axis values, not pixel positions.
        ''' </summary>
        Friend Property Top() As Double

        Friend Property Left() As Double

        Friend Property Width() As Single

        Friend Property Height() As Single

        Friend Property ShapePosition() As Object = New RelativePosition

        Friend Property ConnectorLength() As Integer

        Friend Property Angle() As Integer

#End Region

#Region "Methods"

        ''' <summary>
        ''' Expects a pane anchor point and a relative shape position. If either is another kind,
        ''' TryCast yields Nothing and the next member access throws to the caller, since this
        ''' constructor has no Try.
        ''' </summary>
        Public Sub New(annot As TextAnnotation)
            Dim ap As PaneAnchorPoint
            Dim rp As RelativePosition
            Text = annot.Text.Replace(Chr(21), ";")
            ShapeKind = annot.ShapeKind
            ConnectorStyle = annot.ConnectorStyle
            BackColor = annot.BackColor
            TextColor = annot.TextColor
            BorderColor = annot.Border.Color
            BorderThickness = CType(annot.Border, BorderBase).Thickness
            TextAlignment = annot.TextAlignment
            AutoSize = annot.AutoSize
            Font = annot.Font
            ap = TryCast(annot.AnchorPoint, PaneAnchorPoint)
            Top = ap.AxisYCoordinate.AxisValue
            Left = ap.AxisXCoordinate.AxisValue
            rp = TryCast(annot.ShapePosition, RelativePosition)
            ShapePosition = annot.ShapePosition

            ' ConnectorLength and Angle are rounded to Integers with CInt, so an angle of 44.5
            ' becomes 44.
            ConnectorLength = CInt(rp.ConnectorLength)
            Angle = CInt(rp.Angle)

            Width = annot.Width
            Height = annot.Height

        End Sub

        ''' <summary>
        ''' Reads sixteen colon-separated fields by index, in GetProperties' order. An empty string
        ''' returns at once with all defaults. An item cut short throws at the first missing index
        ''' and at each later one, and every throw is caught, so those fields keep their defaults.
        ''' </summary>
        Public Sub New(st As String)
            Dim strlist() As String
            If st = "" Then Exit Sub

            strlist = st.Split(":")
            Try
                ' Chr(20) goes back to a colon and Chr(21) to a semicolon, reversing the escaping
                ' done by GetProperties.
                Text = strlist(0).Replace(Chr(20), ":").Replace(Chr(21), ";")
            Catch

            End Try
            Try 'ShapeKind
                ShapeKind = CInt(strlist(1))
            Catch

            End Try
            Try 'ConnectorStyle
                ConnectorStyle = CInt(strlist(2))
            Catch

            End Try
            Try 'BackColor
                BackColor = ColorTranslator.FromOle(CInt(strlist(3)))
            Catch

            End Try
            Try 'TextColor
                TextColor = ColorTranslator.FromOle(CInt(strlist(4)))
            Catch

            End Try
            Try 'BorderColor
                BorderColor = ColorTranslator.FromOle(CInt(strlist(5)))
            Catch

            End Try
            Try 'TextAlignment
                TextAlignment = CInt(strlist(6))
            Catch

            End Try
            Try 'AutoSize
                AutoSize = CBool(strlist(7))
            Catch

            End Try
            Try 'Font
                Font = CommonControls.FontFromString(strlist(8))
            Catch

            End Try
            Try 'Top
                ' CDbl and CSng parse with the current culture, matching the concatenation that
                ' wrote these numbers.
                Top = CDbl(strlist(9))
            Catch

            End Try
            Try 'Left
                Left = CDbl(strlist(10))
            Catch

            End Try
            Try 'ConnectorLength
                ConnectorLength = CInt(strlist(11))
            Catch

            End Try
            Try 'Angle
                Angle = CInt(strlist(12))
            Catch

            End Try
            Try 'Width
                Width = CSng(strlist(13))
            Catch

            End Try
            Try 'Height
                Height = CSng(strlist(14))
            Catch

            End Try
            Try 'BorderThickness
                ' BorderThickness is the final field written for each annotation.
                BorderThickness = CInt(strlist(15))
            Catch

            End Try

        End Sub

#End Region

    End Class

#End Region

End Class
