' Links an annotation node to another point in the diagram and keeps the link's point 1 pinned to
' one of nine anchors on the node's outline. lockedalign names the anchor, Lockpoint turns it into
' a coordinate according to the node's BorderShape, and ALign moves point 1 there. The annotation
' calls ALign whenever its bounds or location change, and the right-click menu lets the user pick
' a new anchor through setlock. On the first ALign, with no anchor chosen yet, the point snaps to
' whichever anchor lies near it, or the anchor falls back to the bottom center.
Option Compare Text
Imports Northwoods.Go
Imports System.Drawing
Imports System.Windows.Forms
Friend Class AFTDiagramAnnotationLine
    Inherits GoLink

    ''' <summary>
    ''' Node this line belongs to. It must be set before Lockpoint or ALign run.
    ''' </summary>
    Friend parentAnnotation As AFTDiagramAnnotation
    ''' <summary>
    ''' Zero means no anchor has been chosen yet, since every ContentAlignment member is nonzero.
    ''' ALign then picks one.
    ''' </summary>
    Friend Property lockedalign() As ContentAlignment = 0

    ''' <summary>
    ''' For a rectangle, the anchors are the corners and edge midpoints of the node's bounds. An
    ''' ellipse keeps those midpoints, which already lie on its curve, but takes its corners from
    ''' the inscribed rectangle so they sit on the outline. A rounded rectangle moves each corner
    ''' inward by a quarter of the corner radius, so bounds 0,0,100,60 with radius 20 give corners
    ''' at (5,5) and (95,55). An unknown shape or alignment, or an exception, falls through and
    ''' returns (0,0).
    ''' </summary>
    Public ReadOnly Property Lockpoint(ByVal al As ContentAlignment) As PointF
        Get
            Dim ellips As RectangleF = parentAnnotation.GetEllipseRectangle(parentAnnotation.Bounds.X, parentAnnotation.Bounds.Y, parentAnnotation.Bounds.Width, parentAnnotation.Bounds.Height, parentAnnotation.BorderWidth)
            Dim rect As New RectangleF(parentAnnotation.Bounds.X + parentAnnotation.BorderCornerRadius / 4, parentAnnotation.Bounds.Y + parentAnnotation.BorderCornerRadius / 4, parentAnnotation.Bounds.Width - parentAnnotation.BorderCornerRadius / 2, parentAnnotation.Bounds.Height - parentAnnotation.BorderCornerRadius / 2)
            Try
                Select Case parentAnnotation.BorderShape
                    Case 0 'Rectangle
                        Select Case al
                            Case ContentAlignment.BottomCenter
                                Return New PointF(parentAnnotation.Bounds.X + parentAnnotation.Bounds.Width / 2, parentAnnotation.Bounds.Bottom)
                            Case ContentAlignment.BottomLeft
                                Return New PointF(parentAnnotation.Bounds.Left, parentAnnotation.Bounds.Bottom)
                            Case ContentAlignment.BottomRight
                                Return New PointF(parentAnnotation.Bounds.Right, parentAnnotation.Bounds.Bottom)
                            Case ContentAlignment.MiddleCenter
                                Return New PointF(parentAnnotation.Bounds.X + parentAnnotation.Bounds.Width / 2, parentAnnotation.Bounds.Y + parentAnnotation.Bounds.Height / 2)
                            Case ContentAlignment.MiddleLeft
                                Return New PointF(parentAnnotation.Bounds.Left, parentAnnotation.Bounds.Y + parentAnnotation.Bounds.Height / 2)
                            Case ContentAlignment.MiddleRight
                                Return New PointF(parentAnnotation.Bounds.Right, parentAnnotation.Bounds.Y + parentAnnotation.Bounds.Height / 2)
                            Case ContentAlignment.TopCenter
                                Return New PointF(parentAnnotation.Bounds.X + parentAnnotation.Bounds.Width / 2, parentAnnotation.Bounds.Top)
                            Case ContentAlignment.TopLeft
                                Return New PointF(parentAnnotation.Bounds.Left, parentAnnotation.Bounds.Top)
                            Case ContentAlignment.TopRight
                                Return New PointF(parentAnnotation.Bounds.Right, parentAnnotation.Bounds.Top)
                        End Select

                    Case 1 'Ellipse
                        Select Case al
                            Case ContentAlignment.BottomCenter
                                Return New PointF(parentAnnotation.Bounds.X + parentAnnotation.Bounds.Width / 2, parentAnnotation.Bounds.Bottom)
                            Case ContentAlignment.BottomLeft
                                Return New PointF(ellips.Left, ellips.Bottom)
                            Case ContentAlignment.BottomRight
                                Return New PointF(ellips.Right, ellips.Bottom)
                            Case ContentAlignment.MiddleCenter
                                Return New PointF(parentAnnotation.Bounds.X + parentAnnotation.Bounds.Width / 2, parentAnnotation.Bounds.Y + parentAnnotation.Bounds.Height / 2)
                            Case ContentAlignment.MiddleLeft
                                Return New PointF(parentAnnotation.Bounds.Left, parentAnnotation.Bounds.Y + parentAnnotation.Bounds.Height / 2)
                            Case ContentAlignment.MiddleRight
                                Return New PointF(parentAnnotation.Bounds.Right, parentAnnotation.Bounds.Y + parentAnnotation.Bounds.Height / 2)
                            Case ContentAlignment.TopCenter
                                Return New PointF(parentAnnotation.Bounds.X + parentAnnotation.Bounds.Width / 2, parentAnnotation.Bounds.Top)
                            Case ContentAlignment.TopLeft
                                Return New PointF(ellips.Left, ellips.Top)
                            Case ContentAlignment.TopRight
                                Return New PointF(ellips.Right, ellips.Top)
                        End Select

                    Case 2 'Roundrectangle
                        Select Case al
                            Case ContentAlignment.BottomCenter
                                Return New PointF(parentAnnotation.Bounds.X + parentAnnotation.Bounds.Width / 2, parentAnnotation.Bounds.Bottom)
                            Case ContentAlignment.BottomLeft
                                Return New PointF(rect.Left, rect.Bottom)
                            Case ContentAlignment.BottomRight
                                Return New PointF(rect.Right, rect.Bottom)
                            Case ContentAlignment.MiddleCenter
                                Return New PointF(parentAnnotation.Bounds.X + parentAnnotation.Bounds.Width / 2, parentAnnotation.Bounds.Y + parentAnnotation.Bounds.Height / 2)
                            Case ContentAlignment.MiddleLeft
                                Return New PointF(parentAnnotation.Bounds.Left, parentAnnotation.Bounds.Y + parentAnnotation.Bounds.Height / 2)
                            Case ContentAlignment.MiddleRight
                                Return New PointF(parentAnnotation.Bounds.Right, parentAnnotation.Bounds.Y + parentAnnotation.Bounds.Height / 2)
                            Case ContentAlignment.TopCenter
                                Return New PointF(parentAnnotation.Bounds.X + parentAnnotation.Bounds.Width / 2, parentAnnotation.Bounds.Top)
                            Case ContentAlignment.TopLeft
                                Return New PointF(rect.Left, rect.Top)
                            Case ContentAlignment.TopRight
                                Return New PointF(rect.Right, rect.Top)
                        End Select
                End Select
            Catch ex As Exception
            End Try


        End Get
    End Property

    Public Overrides Property Visible() As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            MyBase.Visible = value
            ' Printable follows Visible, so a hidden line is also left out of printing.
            Printable = value
        End Set
    End Property

    Public Function getSnapRect(ByVal p As PointF) As RectangleF
        ' A 40 by 40 square centered on p, so a point within 20 units of p on both axes counts as
        ' near it.
        Dim r As New RectangleF(p.X - 20, p.Y - 20, 40, 40)
        Return r
    End Function
    ''' <summary>
    ''' Handles every context-menu item. The clicked item's text picks the anchor, compared without
    ''' regard to case because of Option Compare Text, and then ALign moves point 1 there at once.
    ''' Text that matches no case leaves the anchor unchanged, so the menu labels and these strings
    ''' must stay in step.
    ''' </summary>
    Public Sub setlock(ByVal m As Object, ByVal e As EventArgs)
        Dim men As MenuItem = m
        Select Case men.Text
            Case Is = "Top Left"
                lockedalign = ContentAlignment.TopLeft
            Case Is = "Top Center"
                lockedalign = ContentAlignment.TopCenter
            Case Is = "Top Right"
                lockedalign = ContentAlignment.TopRight
            Case Is = "Middle Left"
                lockedalign = ContentAlignment.MiddleLeft
            Case Is = "Middle Center"
                lockedalign = ContentAlignment.MiddleCenter
            Case Is = "Middle Right"
                lockedalign = ContentAlignment.MiddleRight
            Case Is = "Bottom Left"
                lockedalign = ContentAlignment.BottomLeft
            Case Is = "Bottom Center"
                lockedalign = ContentAlignment.BottomCenter
            Case Is = "Bottom Right"
                lockedalign = ContentAlignment.BottomRight
        End Select
        FORMWorkspace.TimerRightMouseDown.Stop()
        FORMWorkspace.ToolTipPropertiesShown = True
        Me.ALign()
    End Sub

    Public Overrides Function GetContextMenu(ByVal view As GoView) As GoContextMenu
        ' Builds a three-by-three grid of anchor choices separated by dividers, all wired to
        ' setlock.
        Dim cont As New GoContextMenu(view)
        cont.MenuItems.Add("Top Left", New EventHandler(AddressOf setlock))
        cont.MenuItems.Add("Top Center", New EventHandler(AddressOf setlock))
        cont.MenuItems.Add("Top Right", New EventHandler(AddressOf setlock))
        cont.MenuItems.Add("-")
        cont.MenuItems.Add("Middle Left", New EventHandler(AddressOf setlock))
        cont.MenuItems.Add("Middle Center", New EventHandler(AddressOf setlock))
        cont.MenuItems.Add("Middle Right", New EventHandler(AddressOf setlock))
        cont.MenuItems.Add("-")
        cont.MenuItems.Add("Bottom Left", New EventHandler(AddressOf setlock))
        cont.MenuItems.Add("Bottom Center", New EventHandler(AddressOf setlock))
        cont.MenuItems.Add("Bottom Right", New EventHandler(AddressOf setlock))
        Return cont
    End Function
    ''' <summary>
    ''' Chooses the first anchor whose 40 by 40 snap square contains point 1 and snaps the point to
    ''' it. Enum.GetValues lists members by ascending value, TopLeft first and BottomRight last, so
    ''' where squares overlap on a small node the lower value wins. Example: on a rectangle node at
    ''' 0,0 sized 100x60, point 1 at (48,58) falls in the BottomCenter square around (50,60) and
    ''' moves there. If nothing matches, BottomCenter is stored without moving the point, and ALign
    ''' moves it next.
    ''' </summary>
    Friend Sub SetInitialLineAlign()
        ' Without a parent there are no anchors, so the anchor stays unset.
        If parentAnnotation Is Nothing Then Exit Sub
        Dim p As PointF = GetPoint(1)
        For Each al As ContentAlignment In [Enum].GetValues(GetType(ContentAlignment))
            If getSnapRect(Lockpoint(al)).Contains(p) Then
                SetPoint(1, Lockpoint(al))
                lockedalign = al
                Exit Sub
            End If
        Next
        lockedalign = ContentAlignment.BottomCenter
    End Sub
    Friend Sub ALign()
        ' The first call picks an anchor, and later calls reuse it, so the end follows the node as
        ' it moves or resizes.
        If lockedalign = 0 Then SetInitialLineAlign()
        SetPoint(1, Lockpoint(lockedalign))
    End Sub
    Public Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal view As Northwoods.Go.GoView)
        MyBase.Paint(g, view)
    End Sub

    Public Overrides Sub DoMove(ByVal view As Northwoods.Go.GoView, ByVal origLoc As System.Drawing.PointF, ByVal newLoc As System.Drawing.PointF)
        ' With exactly one object selected the move is skipped, so the line cannot be dragged on
        ' its own. It moves only as part of a larger selection.
        If view.Selection.Count = 1 Then Exit Sub
        MyBase.DoMove(view, origLoc, newLoc)
    End Sub
End Class
