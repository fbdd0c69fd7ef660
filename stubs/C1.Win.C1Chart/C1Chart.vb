' Stand-in for ComponentOne's C1.Win.C1Chart: a Windows Forms control that keeps its header,
' legend, axes and data series and draws them as an XY line chart (group 1 against the right
' axis); it copies, prints and edits its settings through the plain Windows Forms means.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.IO
Imports System.Windows.Forms

Namespace C1.Win.C1Chart

    Public Class C1Chart
        Inherits Control
        Implements ISupportInitialize

        Private mBorderStyle As BorderStyle = BorderStyle.None
        Private mInitializing As Boolean

        Public Sub New()
            ChartGroups = New ChartGroups(Me)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        End Sub

        Public ReadOnly Property ChartGroups As ChartGroups
        Public ReadOnly Property Header As New Title
        Public ReadOnly Property Legend As New Legend
        Public ReadOnly Property ChartArea As New Area

        ' The saved layout the designer hands in; kept as given.
        Public Property PropBag As String

        Public Property BorderStyle As BorderStyle
            Get
                Return mBorderStyle
            End Get
            Set(ByVal value As BorderStyle)
                mBorderStyle = value
                Invalidate()
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            mInitializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            mInitializing = False
            Invalidate()
        End Sub

        ' The chart as an image in the given format.
        Public Function GetImage(ByVal Format As ImageFormat) As Image
            Using bmp As New Bitmap(Math.Max(1, Width), Math.Max(1, Height))
                Using g As Graphics = Graphics.FromImage(bmp)
                    DrawChart(g, New Rectangle(0, 0, bmp.Width, bmp.Height))
                End Using
                Dim ms As New MemoryStream
                bmp.Save(ms, Format)
                ms.Position = 0
                Return Image.FromStream(ms)
            End Using
        End Function

        ' Puts the chart's image on the clipboard.
        Public Sub SaveImage(ByVal Format As ImageFormat)
            Clipboard.SetImage(GetImage(Format))
        End Sub

        Public Sub PrintChart()
            Using doc As New PrintDocument
                AddHandler doc.PrintPage, AddressOf PrintPage
                Using dlg As New PrintDialog
                    dlg.Document = doc
                    dlg.UseEXDialog = True
                    If dlg.ShowDialog(FindForm()) = DialogResult.OK Then doc.Print()
                End Using
            End Using
        End Sub

        Private Sub PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
            Dim m As Rectangle = e.MarginBounds
            Dim scale As Double = Math.Min(m.Width / Math.Max(1, Width), m.Height / Math.Max(1, Height))
            Dim w As Integer = CInt(Width * scale)
            Dim h As Integer = CInt(Height * scale)
            Using img As Image = GetImage(ImageFormat.Png)
                e.Graphics.DrawImage(img, m.X, m.Y, w, h)
            End Using
            e.HasMorePages = False
        End Sub

        ' A dialog to edit the header, legend and axis labels.
        Public Sub ShowProperties()
            ' Only the header, legend and three axes can be edited in this grid, while
            ' ComponentOne's chart opens a much larger properties editor that covers its other
            ' settings too.
            Using dlg As New Form
                Dim grid As New PropertyGrid
                grid.Dock = DockStyle.Fill
                grid.ToolbarVisible = False
                grid.SelectedObject = New With {.Header = Header, .Legend = Legend, .AxisX = ChartArea.AxisX, .AxisY = ChartArea.AxisY, .AxisY2 = ChartArea.AxisY2}
                dlg.Text = "Chart Properties"
                dlg.Size = New Size(400, 450)
                dlg.StartPosition = FormStartPosition.CenterParent
                dlg.Controls.Add(grid)
                dlg.ShowDialog(FindForm())
            End Using
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Not mInitializing Then DrawChart(e.Graphics, ClientRectangle)
        End Sub

        ''' <summary>
        ''' Every series is drawn as an XY line, or as a small circle when it has one point. Its
        ''' symbol style and line pattern are never read. ComponentOne's chart also draws symbols,
        ''' patterned lines and other chart types such as bars and pies.
        ''' </summary>
        Private Sub DrawChart(ByVal g As Graphics, ByVal bounds As Rectangle)
            Using back As New SolidBrush(BackColor)
                g.FillRectangle(back, bounds)
            End Using
            Select Case mBorderStyle
                Case BorderStyle.Fixed3D
                    ControlPaint.DrawBorder3D(g, bounds, Border3DStyle.Sunken)
                Case BorderStyle.FixedSingle
                    ControlPaint.DrawBorder(g, bounds, ForeColor, ButtonBorderStyle.Solid)
            End Select

            Dim area As Rectangle = Rectangle.Inflate(bounds, -8, -8)
            Dim fh As Integer = Font.Height
            Dim textColor As Color = If(Enabled, ForeColor, SystemColors.GrayText)

            If Header.Visible AndAlso Not String.IsNullOrEmpty(Header.Text) Then
                Dim hs As Size = TextRenderer.MeasureText(g, Header.Text, Font)
                TextRenderer.DrawText(g, Header.Text, Font, New Rectangle(area.X, area.Y, area.Width, hs.Height), textColor, TextFormatFlags.HorizontalCenter)
                area.Y += hs.Height + 4
                area.Height -= hs.Height + 4
            End If

            Dim all As New List(Of KeyValuePair(Of ChartDataSeries, Boolean))  'series, on the right axis
            For Each s As ChartDataSeries In ChartGroups.Group0.ChartData.SeriesList
                all.Add(New KeyValuePair(Of ChartDataSeries, Boolean)(s, False))
            Next
            For Each s As ChartDataSeries In ChartGroups.Group1.ChartData.SeriesList
                all.Add(New KeyValuePair(Of ChartDataSeries, Boolean)(s, True))
            Next

            ' The legend is always placed against the right edge here, while ComponentOne's Legend
            ' can be moved to other sides through its Compass setting.
            If Legend.Visible Then
                Dim entries = all.Where(Function(p) p.Key.LegendEntry).ToList()
                If entries.Count > 0 Then
                    Dim lw As Integer = entries.Max(Function(p) TextRenderer.MeasureText(g, p.Key.Label, Font).Width) + 30
                    Dim ly As Integer = area.Y
                    For Each p In entries
                        Using pen As New Pen(p.Key.LineStyle.Color, p.Key.LineStyle.Thickness)
                            g.DrawLine(pen, area.Right - lw, ly + fh \ 2, area.Right - lw + 20, ly + fh \ 2)
                        End Using
                        TextRenderer.DrawText(g, p.Key.Label, Font, New Point(area.Right - lw + 26, ly), textColor)
                        ly += fh + 2
                    Next
                    area.Width -= lw + 8
                End If
            End If

            Dim useY2 As Boolean = ChartGroups.Group1.ChartData.SeriesList.Count > 0
            Dim x0, x1, xs, y0, y1, ys, z0, z1, zs As Double
            Dim d0 As ChartData = ChartGroups.Group0.ChartData
            Dim d1 As ChartData = ChartGroups.Group1.ChartData
            If useY2 AndAlso d0.SeriesList.Count > 0 Then
                NiceScale(Math.Min(d0.MinX, d1.MinX), Math.Max(d0.MaxX, d1.MaxX), x0, x1, xs)
            ElseIf useY2 Then
                NiceScale(d1.MinX, d1.MaxX, x0, x1, xs)
            Else
                NiceScale(d0.MinX, d0.MaxX, x0, x1, xs)
            End If
            NiceScale(d0.MinY, d0.MaxY, y0, y1, ys)
            NiceScale(d1.MinY, d1.MaxY, z0, z1, zs)

            ' Room for the axis titles and numbers.
            Dim leftW As Integer = MaxLabelWidth(g, ChartArea.AxisY, y0, y1, ys) + 6
            If ChartArea.AxisY.Text <> "" Then leftW += fh + 4
            Dim rightW As Integer = 0
            If useY2 Then
                rightW = MaxLabelWidth(g, ChartArea.AxisY2, z0, z1, zs) + 6
                If ChartArea.AxisY2.Text <> "" Then rightW += fh + 4
            End If
            Dim bottomH As Integer = fh + 6
            If ChartArea.AxisX.Text <> "" Then bottomH += fh + 4
            Dim plot As New Rectangle(area.X + leftW, area.Y + fh \ 2, area.Width - leftW - rightW, area.Height - bottomH - fh \ 2)
            If plot.Width < 10 OrElse plot.Height < 10 Then Exit Sub

            Using axisPen As New Pen(textColor), gridPen As New Pen(SystemColors.ControlLight)
                gridPen.DashStyle = DashStyle.Dot
                ' X axis numbers
                Dim n As Integer = CInt(Math.Round((x1 - x0) / xs))
                For i As Integer = 0 To n
                    Dim v As Double = x0 + i * xs
                    Dim px As Integer = plot.X + CInt((v - x0) / (x1 - x0) * plot.Width)
                    g.DrawLine(gridPen, px, plot.Y, px, plot.Bottom)
                    g.DrawLine(axisPen, px, plot.Bottom, px, plot.Bottom + 4)
                    Dim t As String = ChartArea.AxisX.Annotation(v)
                    Dim ts As Size = TextRenderer.MeasureText(g, t, Font)
                    TextRenderer.DrawText(g, t, Font, New Point(px - ts.Width \ 2, plot.Bottom + 5), textColor)
                Next
                ' Y axis numbers
                n = CInt(Math.Round((y1 - y0) / ys))
                For i As Integer = 0 To n
                    Dim v As Double = y0 + i * ys
                    Dim py As Integer = plot.Bottom - CInt((v - y0) / (y1 - y0) * plot.Height)
                    g.DrawLine(gridPen, plot.X, py, plot.Right, py)
                    g.DrawLine(axisPen, plot.X - 4, py, plot.X, py)
                    Dim t As String = ChartArea.AxisY.Annotation(v)
                    Dim ts As Size = TextRenderer.MeasureText(g, t, Font)
                    TextRenderer.DrawText(g, t, Font, New Point(plot.X - 5 - ts.Width, py - ts.Height \ 2), textColor)
                Next
                If useY2 Then
                    n = CInt(Math.Round((z1 - z0) / zs))
                    For i As Integer = 0 To n
                        Dim v As Double = z0 + i * zs
                        Dim py As Integer = plot.Bottom - CInt((v - z0) / (z1 - z0) * plot.Height)
                        g.DrawLine(axisPen, plot.Right, py, plot.Right + 4, py)
                        Dim t As String = ChartArea.AxisY2.Annotation(v)
                        TextRenderer.DrawText(g, t, Font, New Point(plot.Right + 5, py - fh \ 2), textColor)
                    Next
                End If
                g.DrawRectangle(axisPen, plot)
            End Using

            ' Axis titles
            If ChartArea.AxisX.Text <> "" Then
                TextRenderer.DrawText(g, ChartArea.AxisX.Text, Font, New Rectangle(plot.X, plot.Bottom + fh + 8, plot.Width, fh), textColor, TextFormatFlags.HorizontalCenter)
            End If
            DrawVerticalTitle(g, ChartArea.AxisY.Text, area.X, plot, textColor)
            If useY2 Then DrawVerticalTitle(g, ChartArea.AxisY2.Text, area.Right - fh, plot, textColor)

            ' The series
            Dim oldClip As Region = g.Clip
            g.SetClip(plot)
            g.SmoothingMode = SmoothingMode.AntiAlias
            For Each p In all
                Dim s As ChartDataSeries = p.Key
                If s.Length < 1 Then Continue For
                Dim lo As Double = If(p.Value, z0, y0)
                Dim hi As Double = If(p.Value, z1, y1)
                Dim pts(s.Length - 1) As PointF
                For i As Integer = 0 To s.Length - 1
                    pts(i) = New PointF(CSng(plot.X + (s.X(i) - x0) / (x1 - x0) * plot.Width), CSng(plot.Bottom - (s.Y(i) - lo) / (hi - lo) * plot.Height))
                Next
                Using pen As New Pen(s.LineStyle.Color, Math.Max(1, s.LineStyle.Thickness))
                    If pts.Length > 1 Then g.DrawLines(pen, pts) Else g.DrawEllipse(pen, pts(0).X - 2, pts(0).Y - 2, 4, 4)
                End Using
            Next
            g.SmoothingMode = SmoothingMode.Default
            g.Clip = oldClip
        End Sub

        Private Sub DrawVerticalTitle(ByVal g As Graphics, ByVal Text As String, ByVal X As Integer, ByVal plot As Rectangle, ByVal c As Color)
            If String.IsNullOrEmpty(Text) Then Exit Sub
            Dim state As GraphicsState = g.Save()
            Dim ts As SizeF = g.MeasureString(Text, Font)
            g.TranslateTransform(X, plot.Y + plot.Height \ 2 + ts.Width / 2)
            g.RotateTransform(-90)
            Using b As New SolidBrush(c)
                g.DrawString(Text, Font, b, 0, 0)
            End Using
            g.Restore(state)
        End Sub

        Private Function MaxLabelWidth(ByVal g As Graphics, ByVal ax As Axis, ByVal lo As Double, ByVal hi As Double, ByVal stepSize As Double) As Integer
            Dim w As Integer = 0
            Dim n As Integer = CInt(Math.Round((hi - lo) / stepSize))
            For i As Integer = 0 To n
                w = Math.Max(w, TextRenderer.MeasureText(g, ax.Annotation(lo + i * stepSize), Font).Width)
            Next
            Return w
        End Function

        ' Rounds a data range out to steps of 1, 2 or 5 times a power of ten, about five of them.
        Private Shared Sub NiceScale(ByVal min As Double, ByVal max As Double, ByRef lo As Double, ByRef hi As Double, ByRef stepSize As Double)
            If max < min Then
                Dim t As Double = min : min = max : max = t
            End If
            If max = min Then
                max = min + If(min = 0, 1, Math.Abs(min) * 0.1)
            End If
            Dim raw As Double = (max - min) / 5
            Dim mag As Double = Math.Pow(10, Math.Floor(Math.Log10(raw)))
            Dim norm As Double = raw / mag
            If norm < 1.5 Then
                stepSize = mag
            ElseIf norm < 3 Then
                stepSize = 2 * mag
            ElseIf norm < 7 Then
                stepSize = 5 * mag
            Else
                stepSize = 10 * mag
            End If
            lo = Math.Floor(min / stepSize) * stepSize
            hi = Math.Ceiling(max / stepSize) * stepSize
        End Sub

    End Class

End Namespace
