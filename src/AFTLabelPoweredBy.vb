' Hosts a button in a ribbon and paints a fixed caption on it: a black lead-in, then a blue italic
' underlined name, then a small raised mark. Clicking it opens a fixed web address.
Imports System.Drawing.Drawing2D

Public Class AFTLabelPoweredBy
	Inherits C1.Win.C1Ribbon.RibbonControlHost
	Public Sub New()
		MyBase.New(New Button)
		Me.Width = 150
		ToolTip = "Click for more information on Tideway Fathom"
	End Sub

	Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
		MyBase.OnPaint(e)
		Dim sf As New StringFormat()
		sf.Alignment = StringAlignment.Center
		sf.LineAlignment = StringAlignment.Center
		Dim normalFont As Font = Font
		' upperFont and superscriptFont are created on each paint and disposed at the end; the
		' control's own Font is not.
		Dim upperFont As New Font(Font.FontFamily.Name, Font.Size, FontStyle.Italic Or FontStyle.Underline)
		Dim superscriptFont As New Font(Font.FontFamily.Name, 6)

		' origin of first rectangle
		Dim p As PointF = e.ClipRectangle.Location
		' find the size of the first text
		Dim textSize As SizeF = TextRenderer.MeasureText("Powered by", Font)

		' Drawing starts at (4,4), not at the clip rectangle origin read above.
		p.Y = 4
		p.X = 4
		e.Graphics.DrawString("Powered by", Font, Brushes.Black, p)

		' update the left side of rect2 and measure second text
		p.X += textSize.Width - 2
		textSize = TextRenderer.MeasureText("Tideway Fathom", Font)

		e.Graphics.DrawString("Tideway Fathom", upperFont, Brushes.Blue, p)

		p.X += textSize.Width
		' The y position moves from 4 to 3, which together with the 6-point font raises the mark.
		p.Y -= 1
		e.Graphics.DrawString("TM", superscriptFont, Brushes.Black, p)
		sf.Dispose()
		upperFont.Dispose()
		superscriptFont.Dispose()

	End Sub

	Protected Overrides Sub OnClick(ByVal e As EventArgs)
		MyBase.OnClick(e)
		System.Diagnostics.Process.Start("http://www.tideway.example/psim")
	End Sub


End Class
