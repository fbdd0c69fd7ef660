' Stand-in for ComponentOne's C1.Win.C1SuperTooltip: the plain HTML layout behind the tip.
' It knows text, <b>/<strong>, <br> and tables (cells side by side, nested tables), which is
' what the program's tips are made of; other tags are left out and their text kept.
Imports System.Drawing
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Namespace C1.Win.C1SuperTooltip

    Friend MustInherit Class HtmlBlock

        Protected Const Flags As TextFormatFlags = TextFormatFlags.NoPadding Or TextFormatFlags.NoPrefix

        Public MustOverride Function Measure(ByVal g As Graphics, ByVal f As Font) As Size
        Public MustOverride Sub Draw(ByVal g As Graphics, ByVal f As Font, ByVal c As Color, ByVal x As Integer, ByVal y As Integer)

        Public Shared Function Parse(ByVal html As String) As HtmlBlock
            Dim root As New CellBlock
            Dim cells As New Stack(Of CellBlock)
            Dim tables As New Stack(Of TableBlock)
            Dim depths As New Stack(Of Integer)   'how many cells were open when each table began
            Dim bold As Integer = 0
            cells.Push(root)
            ' The tag pattern swallows every attribute, so colspan, rowspan, align and the like
            ' have no effect here, unlike HTML, where a colspan cell stretches over several
            ' columns.
            For Each m As Match In Regex.Matches(If(html, ""), "<(/?)(\w+)[^>]*>|[^<]+|<")
                If Not m.Groups(2).Success Then
                    cells.Peek.AddText(WebUtility.HtmlDecode(Regex.Replace(m.Value, "\s+", " ")), bold > 0)
                    Continue For
                End If
                Dim closing As Boolean = (m.Groups(1).Value = "/")
                ' Block tags such as p and div match no case, so they neither start a new line nor
                ' add space, unlike HTML, which puts each such block on lines of its own.
                Select Case m.Groups(2).Value.ToLowerInvariant
                    Case "table"
                        If Not closing Then
                            Dim t As New TableBlock
                            cells.Peek.Blocks.Add(t)
                            tables.Push(t)
                            depths.Push(cells.Count)
                        ElseIf tables.Count > 0 Then
                            While cells.Count > depths.Peek : cells.Pop() : End While
                            tables.Pop()
                            depths.Pop()
                        End If
                    Case "tr"
                        If tables.Count > 0 AndAlso Not closing Then
                            While cells.Count > depths.Peek : cells.Pop() : End While
                            tables.Peek.Rows.Add(New List(Of CellBlock))
                        End If
                    ' A th cell is handled exactly like td: its text is not made bold or centred,
                    ' as HTML's default styling of header cells would do.
                    Case "td", "th"
                        If tables.Count > 0 Then
                            While cells.Count > depths.Peek : cells.Pop() : End While
                            If Not closing Then
                                Dim rows As List(Of List(Of CellBlock)) = tables.Peek.Rows
                                If rows.Count = 0 Then rows.Add(New List(Of CellBlock))
                                Dim c As New CellBlock
                                rows(rows.Count - 1).Add(c)
                                cells.Push(c)
                            End If
                        End If
                    Case "b", "strong"
                        bold = Math.Max(0, bold + If(closing, -1, 1))
                    Case "br"
                        cells.Peek.NewLine()
                End Select
            Next
            Return root
        End Function

        Protected Shared Function FontFor(ByVal f As Font, ByVal bold As Boolean) As Font
            If bold Then Return New Font(f, f.Style Or FontStyle.Bold)
            Return New Font(f, f.Style)
        End Function

    End Class

    ' Lines of text runs, each run plain or bold.
    Friend Class TextBlock
        Inherits HtmlBlock

        Public ReadOnly Lines As New List(Of List(Of KeyValuePair(Of String, Boolean)))

        Public Sub New()
            Lines.Add(New List(Of KeyValuePair(Of String, Boolean)))
        End Sub

        Public Overrides Function Measure(ByVal g As Graphics, ByVal f As Font) As Size
            Dim w As Integer = 0
            Dim h As Integer = 0
            For Each line In Lines
                w = Math.Max(w, LineWidth(g, f, line))
                h += f.Height
            Next
            Return New Size(w, h)
        End Function

        Public Overrides Sub Draw(ByVal g As Graphics, ByVal f As Font, ByVal c As Color, ByVal x As Integer, ByVal y As Integer)
            For Each line In Lines
                Dim lx As Integer = x
                For Each run In line
                    Using rf As Font = FontFor(f, run.Value)
                        TextRenderer.DrawText(g, run.Key, rf, New Point(lx, y), c, Flags)
                        lx += TextRenderer.MeasureText(g, run.Key, rf, Size.Empty, Flags).Width
                    End Using
                Next
                y += f.Height
            Next
        End Sub

        Private Shared Function LineWidth(ByVal g As Graphics, ByVal f As Font, ByVal line As List(Of KeyValuePair(Of String, Boolean))) As Integer
            Dim w As Integer = 0
            For Each run In line
                Using rf As Font = FontFor(f, run.Value)
                    w += TextRenderer.MeasureText(g, run.Key, rf, Size.Empty, Flags).Width
                End Using
            Next
            Return w
        End Function

    End Class

    ' A table cell (or the whole tip): blocks stacked from top to bottom.
    Friend Class CellBlock
        Inherits HtmlBlock

        Public ReadOnly Blocks As New List(Of HtmlBlock)

        Public Sub AddText(ByVal Text As String, ByVal Bold As Boolean)
            Dim tb As TextBlock = TryCast(If(Blocks.Count > 0, Blocks(Blocks.Count - 1), Nothing), TextBlock)
            If tb Is Nothing Then
                If Text.Trim = "" Then Exit Sub
                tb = New TextBlock
                Blocks.Add(tb)
            End If
            Dim line As List(Of KeyValuePair(Of String, Boolean)) = tb.Lines(tb.Lines.Count - 1)
            If line.Count = 0 Then Text = Text.TrimStart()
            If Text <> "" Then line.Add(New KeyValuePair(Of String, Boolean)(Text, Bold))
        End Sub

        Public Sub NewLine()
            Dim tb As TextBlock = TryCast(If(Blocks.Count > 0, Blocks(Blocks.Count - 1), Nothing), TextBlock)
            If tb Is Nothing Then
                Blocks.Add(New TextBlock)
            Else
                tb.Lines.Add(New List(Of KeyValuePair(Of String, Boolean)))
            End If
        End Sub

        Public Overrides Function Measure(ByVal g As Graphics, ByVal f As Font) As Size
            Dim w As Integer = 0
            Dim h As Integer = 0
            For Each b As HtmlBlock In Blocks
                Dim sz As Size = b.Measure(g, f)
                w = Math.Max(w, sz.Width)
                h += sz.Height
            Next
            Return New Size(w, h)
        End Function

        Public Overrides Sub Draw(ByVal g As Graphics, ByVal f As Font, ByVal c As Color, ByVal x As Integer, ByVal y As Integer)
            For Each b As HtmlBlock In Blocks
                b.Draw(g, f, c, x, y)
                y += b.Measure(g, f).Height
            Next
        End Sub

    End Class

    ' Rows of cells; each column as wide as its widest cell, each row as high as its highest.
    Friend Class TableBlock
        Inherits HtmlBlock

        Private Const Pad As Integer = 2
        Public ReadOnly Rows As New List(Of List(Of CellBlock))

        Private Sub Layout(ByVal g As Graphics, ByVal f As Font, ByRef widths As List(Of Integer), ByRef heights As List(Of Integer))
            widths = New List(Of Integer)
            heights = New List(Of Integer)
            For Each row In Rows
                Dim h As Integer = 0
                For i As Integer = 0 To row.Count - 1
                    Dim sz As Size = row(i).Measure(g, f)
                    If widths.Count <= i Then widths.Add(0)
                    widths(i) = Math.Max(widths(i), sz.Width + 2 * Pad)
                    h = Math.Max(h, sz.Height + 2 * Pad)
                Next
                heights.Add(h)
            Next
        End Sub

        Public Overrides Function Measure(ByVal g As Graphics, ByVal f As Font) As Size
            Dim widths As List(Of Integer) = Nothing
            Dim heights As List(Of Integer) = Nothing
            Layout(g, f, widths, heights)
            Return New Size(widths.Sum(), heights.Sum())
        End Function

        Public Overrides Sub Draw(ByVal g As Graphics, ByVal f As Font, ByVal c As Color, ByVal x As Integer, ByVal y As Integer)
            Dim widths As List(Of Integer) = Nothing
            Dim heights As List(Of Integer) = Nothing
            Layout(g, f, widths, heights)
            For r As Integer = 0 To Rows.Count - 1
                Dim cx As Integer = x
                For i As Integer = 0 To Rows(r).Count - 1
                    Rows(r)(i).Draw(g, f, c, cx + Pad, y + Pad)
                    cx += widths(i)
                Next
                y += heights(r)
            Next
        End Sub

    End Class

End Namespace
