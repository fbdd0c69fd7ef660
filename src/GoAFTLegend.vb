' Draws a movable legend on a Northwoods Go diagram as a vertical stack of text rows, each with an
' optional colored swatch on its left. AddText makes a bold or regular copy of the given font,
' stores the row, and grows Height using a measurement from the diagram view's graphics. Paint
' redraws every row from top to bottom, then resets Height to the stacked rows and widens Width to
' fit the widest unwrapped line. ClearText disposes the row fonts, since AddText created them, and
' then empties the list.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports Northwoods.Go

Friend Class GoAFTLegend
	Inherits GoNode
	
	Private TextSections As New List(Of GoAFTLegendTextSection)
	
	Public Property BorderShow As Boolean = True
	Public Property BorderColor As Color = Color.Black
	Public Property MapColorSize As Integer = 16
	Public Sub ClearText()
		For Each sec As GoAFTLegendTextSection In TextSections
			sec.textfont.Dispose()
		Next
		TextSections.Clear()
		' Any AddText calls after this add their row heights on top of this base of 10.
		Me.Height = 10
	End Sub
	Public Sub AddText(text As String, font As Font, Bold As Boolean, align As ContentAlignment, textcolor As Color, mapcolor As Color, pad As Padding)
		Dim sectionfont As Font
		If Bold = True Then
			sectionfont = New Font(font, FontStyle.Bold)
		Else
			sectionfont = New Font(font, FontStyle.Regular)
		End If
		TextSections.Add(New GoAFTLegendTextSection(text, sectionfont, align, textcolor, mapcolor, pad))

		Dim g As Drawing.Graphics = FORMVisual.DiagramVR.CreateGraphics

		' Text is wrapped to the width inside the padding, with 2000 as the height limit.
		Dim sectionsize As SizeF = g.MeasureString(text, sectionfont, New SizeF(Me.Width - pad.Left - pad.Right, 2000))
		g.Dispose()

		' A swatch row is at least MapColorSize + 4 tall. With the default 16 and 14-pixel text,
		' the row adds 20 plus its top and bottom padding.
		If mapcolor.IsEmpty Then
			Me.Height += sectionsize.Height + pad.Top + pad.Bottom
		ElseIf sectionsize.Height > (MapColorSize + 4) Then
			Me.Height += sectionsize.Height + pad.Top + pad.Bottom
		Else
			Me.Height += MapColorSize + 4 + pad.Top + pad.Bottom
		End If

	End Sub
	Public Overrides Sub Paint(g As Drawing.Graphics, view As GoView)

		' Width starts at 200 and only grows when a padded unwrapped line is wider than that.
		Dim legendWidth As Single = 200

		If TextSections.Count = 0 Then
			' An empty legend is hidden.
			Me.Visible = False
			
		Else
			Me.Visible = True
			Dim sectionsize As SizeF
			Dim textleft As Single = Location.X
			Dim texttop As Single = Location.Y

			For Each sec As GoAFTLegendTextSection In TextSections
				Dim sf As New StringFormat
				' Only the horizontal part of the alignment is used, because the vertical
				' alignment is always Near.
				Select Case sec.textAlign
					Case ContentAlignment.BottomCenter, ContentAlignment.MiddleCenter, ContentAlignment.TopCenter
						sf.Alignment = StringAlignment.Center
					Case ContentAlignment.BottomLeft, ContentAlignment.MiddleLeft, ContentAlignment.TopLeft
						sf.Alignment = StringAlignment.Near
					Case ContentAlignment.BottomRight, ContentAlignment.MiddleRight, ContentAlignment.TopRight
						sf.Alignment = StringAlignment.Far
				End Select
				sf.LineAlignment = StringAlignment.Near

				If sec.mapColor.IsEmpty Then
					'text only
					sectionsize = g.MeasureString(sec.text, sec.textfont, New SizeF((Me.Width - sec.Pad.Left - sec.Pad.Right), 2000))

					' Measuring with no width limit gives the unwrapped line size, which widens
					' the legend and sets how far this row moves the next one down.
					sectionsize = g.MeasureString(sec.text, sec.textfont, Int32.MaxValue)
					If sectionsize.Width + sec.Pad.Left + sec.Pad.Right > legendWidth Then
						legendWidth = sectionsize.Width + sec.Pad.Left + sec.Pad.Right
					End If
					Using textBrush As New SolidBrush(sec.textColor)
						g.DrawString(sec.text, sec.textfont, textBrush, New Rectangle(CInt(textleft + sec.Pad.Left), CInt(texttop + sec.Pad.Top), CInt((Me.Width - sec.Pad.Right - sec.Pad.Left)), CInt(Me.Bottom - texttop - sec.Pad.Top - sec.Pad.Bottom)), sf)
					End Using

					texttop += sectionsize.Height + sec.Pad.Top + sec.Pad.Bottom
				Else
					'Maps & Text
					sectionsize = g.MeasureString(sec.text, sec.textfont, Int32.MaxValue)
					If sectionsize.Width + sec.Pad.Left + sec.Pad.Right > legendWidth Then
						legendWidth = sectionsize.Width + sec.Pad.Left + sec.Pad.Right
					End If
					Using mapBrush As New SolidBrush(sec.mapColor)
						' The swatch is centered on the text height. With 20-pixel text and a size
						' of 16, its top is texttop + 2.
						g.FillRectangle(mapBrush, textleft + sec.Pad.Left, texttop + sectionsize.Height / 2 - MapColorSize \ 2, MapColorSize, MapColorSize)
					End Using

					Using textBrush As New SolidBrush(sec.textColor)
						' The text starts to the right of the swatch, with a 4-pixel gap between
						' them.
						g.DrawString(sec.text, sec.textfont, textBrush, New Rectangle(CInt(textleft + sec.Pad.Left + MapColorSize + 4), CInt(texttop + sec.Pad.Top), CInt(Me.Width - sec.Pad.Right - sec.Pad.Left - MapColorSize - 4), CInt(Me.Bottom - texttop - sec.Pad.Top - sec.Pad.Bottom)), sf)
					End Using

					If sectionsize.Height > (MapColorSize + 4) Then
						texttop += sectionsize.Height + sec.Pad.Top + sec.Pad.Bottom
					Else
						texttop += MapColorSize + 4 + sec.Pad.Top + sec.Pad.Bottom
					End If
				End If
				sf.Dispose()

			Next
			

			' Height becomes the total height of the stacked rows plus a 4-pixel bottom margin.
			Me.Height = texttop - Me.Top + 4
			Me.Width = legendWidth
		End If
		
		


		If Me.BorderShow Then
			Using borderPen As New Pen(Me.BorderColor, 1)
				' Subtracting 1 from the width and height keeps the 1-pixel border inside the
				' node's bounds.
				g.DrawRectangle(borderPen, Me.Left, Me.Top, Me.Width - 1, Me.Height - 1)
			End Using
		End If
	End Sub
	
	Public Sub New()
		Selectable = True
		Movable = True
		Resizable = False
		PickableBackground = True
		Width = 200
		' Height starts at 0, so AddText builds it up one row at a time.
		Height = 0
	End Sub

End Class

''' <summary>
''' Holds one legend row. An empty mapColor means the row has text but no swatch.
''' </summary>
Friend Class GoAFTLegendTextSection

	Public Sub New(t As String, f As Font, a As ContentAlignment, c As Color, m As Color, p As Padding)
		text = t
		textfont = f
		textAlign = a
		textColor = c
		mapColor = m
		Pad = p
	End Sub

	Public Property mapColor As Color = Color.Empty
	Public Property textColor As Color = Color.Black
	Public Property text As String = ""

	Public Property textfont As Font = FORMWorkspace.Font
	Public Property textAlign As ContentAlignment
	Public Property Pad As Padding = New Padding(4)
End Class
