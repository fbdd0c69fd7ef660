' Stand-in for the Northwoods GoDiagram library (Northwoods.Go): the view, a Windows Forms control
' that paints a document at a zoom (DocScale) and scroll position (DocPosition), keeps the
' selection, and hands mouse input to its current tool; its grid; its overview; input events.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Windows.Forms

Namespace Northwoods.Go

    Public Enum GoViewGridStyle
        None = 0
        Dot = 1
        Cross = 2
        Line = 3
    End Enum

    ''' <summary>When dragged objects snap to the grid: never, while dragging, or on the drop.</summary>
    Public Enum GoViewSnapStyle
        None = 0
        Jump = 1
        After = 2
    End Enum

    ''' <summary>Which objects a rectangle picks: wholly inside or touching, any or selectable only.</summary>
    Public Enum GoPickInRectangleStyle
        AnyContained = 0
        AnyIntersectsBounds = 1
        SelectableOnlyContained = 2
        SelectableOnlyIntersects = 3
    End Enum

    Public Delegate Sub GoInputEventHandler(ByVal sender As Object, ByVal e As GoInputEventArgs)
    Public Delegate Sub GoObjectEventHandler(ByVal sender As Object, ByVal e As GoObjectEventArgs)

    ''' <summary>A mouse event in view and document coordinates, with the keys held.</summary>
    Public Class GoInputEventArgs
        Inherits EventArgs

        Public Property ViewPoint As Point
        Public Property DocPoint As PointF
        Public Property Buttons As MouseButtons
        Public Property Modifiers As Keys

        Public Sub New()
        End Sub

        Public Sub New(ByVal evt As GoInputEventArgs)
            If evt Is Nothing Then Exit Sub
            ViewPoint = evt.ViewPoint
            DocPoint = evt.DocPoint
            Buttons = evt.Buttons
            Modifiers = evt.Modifiers
        End Sub

        Public ReadOnly Property Shift As Boolean
            Get
                Return (Modifiers And Keys.Shift) = Keys.Shift
            End Get
        End Property

        Public ReadOnly Property Control As Boolean
            Get
                Return (Modifiers And Keys.Control) = Keys.Control
            End Get
        End Property

    End Class

    ''' <summary>A mouse event on an object.</summary>
    Public Class GoObjectEventArgs
        Inherits GoInputEventArgs

        Public Property GoObject As GoObject

        Public Sub New(ByVal obj As GoObject, ByVal evt As GoInputEventArgs)
            MyBase.New(evt)
            GoObject = obj
        End Sub
    End Class

    ''' <summary>A context menu an object shows in a view.</summary>
    Public Class GoContextMenu
        Inherits ContextMenu

        ''' <summary>
        ''' The view argument is ignored and nothing is kept. GoDiagram's GoContextMenu keeps the
        ''' view it is built for.
        ''' </summary>
        Public Sub New(ByVal view As GoView)
        End Sub
    End Class

    ''' <summary>The grid a view draws behind its objects and snaps dragged objects to.</summary>
    <Serializable()>
    Public Class GoGrid
        Inherits GoRectangle

        Public Property Style As GoViewGridStyle = GoViewGridStyle.None
        Public Property CellSize As SizeF = New SizeF(10, 10)
        Public Property SnapOpaque As Boolean
        Public Property LineColor As Color = Color.LightGray
        Public Property MajorLineColor As Color = Color.Gray
        Public Property LineWidth As Single = 0
        Public Property MajorLineWidth As Single = 0
        Public Property MajorLineFrequency As Size = New Size(0, 0)
        Public Property LineDashStyle As DashStyle = DashStyle.Solid
        Public Property MajorLineDashStyle As DashStyle = DashStyle.Solid
        Public Property LineDashPattern As Single()
        Public Property MajorLineDashPattern As Single()
        Private mUnboundedSpots As Integer

        Public Sub New()
            Selectable = False
            Pen = Nothing
        End Sub

        ''' <summary>Sides of the grid's bounds that snapping ignores.</summary>
        Public Overridable Property UnboundedSpots As Integer
            Get
                Return mUnboundedSpots
            End Get
            Set(ByVal value As Integer)
                mUnboundedSpots = value
            End Set
        End Property

        ''' <summary>
        ''' Only the cell size is checked here. p, obj and view are ignored, and UnboundedSpots is
        ''' never read. GoDiagram's grid also confines snapping to its bounds, except on the sides
        ''' that UnboundedSpots names.
        ''' </summary>
        Public Overridable Function CanSnapPoint(ByVal p As PointF, ByVal obj As GoObject, ByVal view As GoView) As Boolean
            Return CellSize.Width > 0 AndAlso CellSize.Height > 0
        End Function

        ''' <summary>The grid point nearest p.</summary>
        Public Overridable Function SnapPoint(ByVal p As PointF, ByVal obj As GoObject, ByVal view As GoView) As PointF
            If CellSize.Width <= 0 OrElse CellSize.Height <= 0 Then Return p
            ' Cells are counted from document point (0, 0). GoDiagram's GoGrid counts them from
            ' its Origin instead.
            Dim x As Single = CSng(Math.Round(p.X / CellSize.Width)) * CellSize.Width
            Dim y As Single = CSng(Math.Round(p.Y / CellSize.Height)) * CellSize.Height
            Return New PointF(x, y)
        End Function

        Private Function MakePen(ByVal c As Color, ByVal w As Single, ByVal ds As DashStyle, ByVal pattern As Single(), ByVal view As GoView) As Pen
            Dim p As New Pen(c, If(w <= 0, 1 / view.DocScale, w))
            p.DashStyle = ds
            If ds = DashStyle.Custom AndAlso pattern IsNot Nothing AndAlso pattern.Length > 0 Then p.DashPattern = pattern
            Return p
        End Function

        ''' <summary>Draws the grid over the visible part of the view in its style.</summary>
        Public Overrides Sub Paint(ByVal g As Graphics, ByVal view As GoView)
            If CellSize.Width <= 0 OrElse CellSize.Height <= 0 Then Exit Sub
            Dim clip As RectangleF = view.DocExtent
            Select Case Style
                Case GoViewGridStyle.Line
                    DrawGridLines(g, view, clip)
                Case GoViewGridStyle.Dot
                    DrawGridDots(g, view, clip)
                Case GoViewGridStyle.Cross
                    DrawGridCrosses(g, view, New SizeF(4 / view.DocScale, 4 / view.DocScale), clip)
            End Select
        End Sub

        ''' <summary>The grid lines between lo and hi, each with whether it is a major one; minor ones only when at least 4 pixels apart.</summary>
        Private Function GridIndexes(ByVal lo As Single, ByVal hi As Single, ByVal cell As Single, ByVal freq As Integer, ByVal view As GoView) As List(Of KeyValuePair(Of Single, Boolean))
            Dim result As New List(Of KeyValuePair(Of Single, Boolean))
            Dim minorShown As Boolean = cell * view.DocScale >= 4
            Dim i0 As Integer = CInt(Math.Floor(lo / cell)), i1 As Integer = CInt(Math.Ceiling(hi / cell))
            For i As Integer = i0 To i1
                Dim isMajor As Boolean = freq > 0 AndAlso i Mod freq = 0
                If isMajor OrElse minorShown Then result.Add(New KeyValuePair(Of Single, Boolean)(i * cell, isMajor))
            Next
            Return result
        End Function

        Protected Overridable Sub DrawGridLines(ByVal g As Graphics, ByVal view As GoView, ByVal clipRect As RectangleF)
            Using minor As Pen = MakePen(LineColor, LineWidth, LineDashStyle, LineDashPattern, view),
                  major As Pen = MakePen(MajorLineColor, MajorLineWidth, MajorLineDashStyle, MajorLineDashPattern, view)
                For Each x As KeyValuePair(Of Single, Boolean) In GridIndexes(clipRect.Left, clipRect.Right, CellSize.Width, MajorLineFrequency.Width, view)
                    g.DrawLine(If(x.Value, major, minor), x.Key, clipRect.Top, x.Key, clipRect.Bottom)
                Next
                For Each y As KeyValuePair(Of Single, Boolean) In GridIndexes(clipRect.Top, clipRect.Bottom, CellSize.Height, MajorLineFrequency.Height, view)
                    g.DrawLine(If(y.Value, major, minor), clipRect.Left, y.Key, clipRect.Right, y.Key)
                Next
            End Using
        End Sub

        Protected Overridable Sub DrawGridDots(ByVal g As Graphics, ByVal view As GoView, ByVal clipRect As RectangleF)
            Dim d As Single = 1 / view.DocScale
            Using minor As New SolidBrush(LineColor), major As New SolidBrush(MajorLineColor)
                For Each x As KeyValuePair(Of Single, Boolean) In GridIndexes(clipRect.Left, clipRect.Right, CellSize.Width, MajorLineFrequency.Width, view)
                    For Each y As KeyValuePair(Of Single, Boolean) In GridIndexes(clipRect.Top, clipRect.Bottom, CellSize.Height, MajorLineFrequency.Height, view)
                        g.FillRectangle(If(x.Value OrElse y.Value, major, minor), x.Key - d / 2, y.Key - d / 2, d, d)
                    Next
                Next
            End Using
        End Sub

        Protected Overridable Sub DrawGridCrosses(ByVal g As Graphics, ByVal view As GoView, ByVal cross As SizeF, ByVal clipRect As RectangleF)
            Using minor As Pen = MakePen(LineColor, LineWidth, DashStyle.Solid, Nothing, view),
                  major As Pen = MakePen(MajorLineColor, MajorLineWidth, DashStyle.Solid, Nothing, view)
                For Each x As KeyValuePair(Of Single, Boolean) In GridIndexes(clipRect.Left, clipRect.Right, CellSize.Width, MajorLineFrequency.Width, view)
                    For Each y As KeyValuePair(Of Single, Boolean) In GridIndexes(clipRect.Top, clipRect.Bottom, CellSize.Height, MajorLineFrequency.Height, view)
                        Dim pn As Pen = If(x.Value OrElse y.Value, major, minor)
                        g.DrawLine(pn, x.Key - cross.Width / 2, y.Key, x.Key + cross.Width / 2, y.Key)
                        g.DrawLine(pn, x.Key, y.Key - cross.Height / 2, x.Key, y.Key + cross.Height / 2)
                    Next
                Next
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' Shows a document. Document coordinates map to the control by (doc - DocPosition) * DocScale.
    ''' Mouse input goes to the current Tool; when idle that is the DefaultTool, which starts the
    ''' first MouseDownTools/MouseMoveTools/MouseUpTools entry able to start.
    ''' </summary>
    Public Class GoView
        Inherits Control

        Private mDocument As GoDocument
        Private mSelection As GoSelection
        Private mDocScale As Single = 1
        Private mDocPosition As PointF
        Private mGrid As GoGrid
        Private mGridSnapDrag As GoViewSnapStyle = GoViewSnapStyle.None
        Private mBackgroundLayer As GoLayer
        Private mTool As GoTool
        Private mDefaultTool As GoTool
        Private mFirstInput As New GoInputEventArgs
        Private mLastInput As New GoInputEventArgs
        Private mHScroll As HScrollBar
        Private mVScroll As VScrollBar
        Private mUpdatingScroll As Boolean
        Private mUpdateLevel As Integer
        Private mPrinting As Boolean
        Private mPrintPage As Integer

        Public Property AllowCopy As Boolean = True
        Public Property AllowDragOut As Boolean = True
        Public Property PrintsViewObjects As Boolean
        Public Property DrawsXorMode As Boolean
        Public Property PrimarySelectionColor As Color = Color.Chartreuse
        Public Property SecondarySelectionColor As Color = Color.Cyan
        Public Property SelectInRectangleStyle As GoPickInRectangleStyle = GoPickInRectangleStyle.SelectableOnlyContained
        Public Property PrintScale As Single = 1
        Private Const PrintDpi As Single = 200

        Public ReadOnly Property MouseDownTools As New List(Of GoTool)
        Public ReadOnly Property MouseMoveTools As New List(Of GoTool)
        Public ReadOnly Property MouseUpTools As New List(Of GoTool)

        Public Event ObjectSingleClicked As GoObjectEventHandler
        Public Event ObjectDoubleClicked As GoObjectEventHandler
        Public Event BackgroundSingleClicked As GoInputEventHandler
        Public Event SelectionMoved As EventHandler
        ' Raised when a mouse gesture that may have changed the selection ends.
        Public Event SelectionFinished As EventHandler

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            BackColor = Color.White
            mSelection = New GoSelection(Me)
            mBackgroundLayer = New GoLayer(Nothing, Me)
            mBackgroundLayer.AllowSelect = False
            mBackgroundLayer.AllowMove = False
            Document = New GoDocument
            mHScroll = New HScrollBar
            mVScroll = New VScrollBar
            AddHandler mHScroll.Scroll, AddressOf OnScrollBarScroll
            AddHandler mVScroll.Scroll, AddressOf OnScrollBarScroll
            Controls.Add(mHScroll)
            Controls.Add(mVScroll)
            mDefaultTool = New GoToolManager(Me)
            mTool = mDefaultTool
            ' Only these four tools are registered. GoDiagram's view also registers other default
            ' tools among these lists, such as ones for drawing new links and relinking.
            MouseDownTools.Add(New GoToolResizing(Me))
            MouseMoveTools.Add(New GoToolDragging(Me))
            MouseMoveTools.Add(New GoToolRubberBanding(Me))
            MouseUpTools.Add(New GoToolSelecting(Me))
            LayoutScrollBars()
        End Sub

        ''' <summary>The views that show a document, or the one view owning a view layer.</summary>
        Friend Shared Function ViewsOf(ByVal doc As GoDocument, ByVal view As GoView) As List(Of GoView)
            If view IsNot Nothing Then Return New List(Of GoView)({view})
            If doc Is Nothing Then Return New List(Of GoView)
            Return New List(Of GoView)(doc.Views)
        End Function

#Region "Document, layers, selection"
        Public Property Document As GoDocument
            Get
                Return mDocument
            End Get
            Set(ByVal value As GoDocument)
                If value Is mDocument OrElse value Is Nothing Then Exit Property
                If mDocument IsNot Nothing Then mDocument.Views.Remove(Me)
                mDocument = value
                mDocument.Views.Add(Me)
                If mSelection IsNot Nothing Then mSelection.Clear()
                UpdateScrollBars()
                Invalidate()
            End Set
        End Property

        Public ReadOnly Property Selection As GoSelection
            Get
                Return mSelection
            End Get
        End Property

        ''' <summary>The view's own layer behind the document, for pictures that only this view shows.</summary>
        Public ReadOnly Property BackgroundLayer As GoLayer
            Get
                Return mBackgroundLayer
            End Get
        End Property

        Private Function PickLayers(ByVal doc As Boolean, ByVal view As Boolean) As List(Of GoLayer)
            Dim ls As New List(Of GoLayer)
            If view Then ls.Add(mBackgroundLayer)
            If doc Then ls.AddRange(mDocument.Layers)
            Return ls
        End Function

        Public Function PickObject(ByVal doc As Boolean, ByVal view As Boolean, ByVal p As PointF, ByVal selectableOnly As Boolean) As GoObject
            Return GoDocument.PickInLayers(PickLayers(doc, view), p, selectableOnly)
        End Function

        Public Function PickObjects(ByVal doc As Boolean, ByVal view As Boolean, ByVal p As PointF, ByVal selectableOnly As Boolean, ByVal coll As IGoCollection, ByVal max As Integer) As GoCollection
            Dim result As GoCollection = If(TryCast(coll, GoCollection), New GoCollection)
            GoDocument.PickAllInLayers(PickLayers(doc, view), p, selectableOnly, result, max)
            Return result
        End Function

        Public Function PickObjectsInRectangle(ByVal doc As Boolean, ByVal view As Boolean, ByVal rect As RectangleF, ByVal style As GoPickInRectangleStyle, ByVal coll As IGoCollection, ByVal max As Integer) As GoCollection
            Dim result As GoCollection = If(TryCast(coll, GoCollection), New GoCollection)
            GoDocument.PickInRectangle(PickLayers(doc, view), rect, style, result, max)
            Return result
        End Function

        Public Sub SelectAll()
            mSelection.Clear()
            For Each o As GoObject In mDocument
                If o.CanSelect() Then mSelection.Add(o)
            Next
        End Sub

        ''' <summary>Moves the objects of sel by offset, snapping each to the grid when grid is True.</summary>
        Public Overridable Sub MoveSelection(ByVal sel As GoSelection, ByVal offset As SizeF, ByVal grid As Boolean)
            If sel Is Nothing Then sel = mSelection
            For Each o As GoObject In sel
                If Not o.CanMove() Then Continue For
                Dim loc As PointF = o.Location
                Dim newLoc As New PointF(loc.X + offset.Width, loc.Y + offset.Height)
                If grid Then newLoc = SnapPoint(newLoc, o)
                If newLoc <> loc Then o.DoMove(Me, loc, newLoc)
            Next
            mSelection.RefreshHandles()
            Invalidate()
        End Sub

        Protected Overridable Sub OnSelectionMoved(ByVal evt As EventArgs)
            RaiseEvent SelectionMoved(Me, evt)
        End Sub

        Friend Sub RaiseSelectionMoved()
            OnSelectionMoved(EventArgs.Empty)
        End Sub

        Friend Sub RaiseObjectSingleClicked(ByVal e As GoObjectEventArgs)
            RaiseEvent ObjectSingleClicked(Me, e)
        End Sub

        Friend Sub RaiseBackgroundSingleClicked(ByVal e As GoInputEventArgs)
            RaiseEvent BackgroundSingleClicked(Me, e)
        End Sub

        ''' <summary>The point handle of a selected stroke at p, if any.</summary>
        Friend Function FindHandle(ByVal p As PointF) As GoSelectionHandle
            Dim r As Single = 4 / mDocScale
            For i As Integer = mSelection.HandleList.Count - 1 To 0 Step -1
                Dim h As GoSelectionHandle = mSelection.HandleList(i)
                If h.Bounding OrElse h.HandleID < 0 Then Continue For
                If Math.Abs(h.Center.X - p.X) <= r AndAlso Math.Abs(h.Center.Y - p.Y) <= r Then Return h
            Next
            Return Nothing
        End Function

        Public Function StartTransaction() As Boolean
            Return mDocument.StartTransaction()
        End Function

        Public Function FinishTransaction(ByVal tname As String) As Boolean
            Return mDocument.FinishTransaction(tname)
        End Function

        Public Function AbortTransaction() As Boolean
            Return mDocument.AbortTransaction()
        End Function

        Public Sub Undo()
            mDocument.Undo()
            mSelection.RefreshHandles()
            Invalidate()
        End Sub

        Public Sub Redo()
            mDocument.Redo()
            mSelection.RefreshHandles()
            Invalidate()
        End Sub

        Public Function ComputeDocumentBounds() As RectangleF
            Return mDocument.ComputeBounds()
        End Function
#End Region

#Region "Zoom, scrolling, coordinates"
        Public Overridable Property DocScale As Single
            Get
                Return mDocScale
            End Get
            Set(ByVal value As Single)
                If value <= 0 OrElse value = mDocScale Then Exit Property
                mDocScale = value
                mDocPosition = LimitDocPosition(mDocPosition)
                UpdateScrollBars()
                Invalidate()
            End Set
        End Property

        Public Overridable Property DocPosition As PointF
            Get
                Return mDocPosition
            End Get
            Set(ByVal value As PointF)
                value = LimitDocPosition(value)
                If value = mDocPosition Then Exit Property
                mDocPosition = value
                UpdateScrollBars()
                Invalidate()
            End Set
        End Property

        Private ReadOnly Property DisplaySize As Size
            Get
                Dim w As Integer = ClientSize.Width, h As Integer = ClientSize.Height
                If mVScroll IsNot Nothing Then w -= mVScroll.Width
                If mHScroll IsNot Nothing Then h -= mHScroll.Height
                Return New Size(Math.Max(w, 1), Math.Max(h, 1))
            End Get
        End Property

        ''' <summary>The part of the document the view shows.</summary>
        Public ReadOnly Property DocExtent As RectangleF
            Get
                Dim s As Size = DisplaySize
                Return New RectangleF(mDocPosition, New SizeF(s.Width / mDocScale, s.Height / mDocScale))
            End Get
        End Property

        Public ReadOnly Property DocExtentCenter As PointF
            Get
                Dim r As RectangleF = DocExtent
                Return New PointF(r.X + r.Width / 2, r.Y + r.Height / 2)
            End Get
        End Property

        ''' <summary>The scrollable area: the document's bounds and its objects.</summary>
        Private Function ScrollBounds() As RectangleF
            Dim b As RectangleF = mDocument.Bounds
            Dim c As RectangleF = mDocument.ComputeBounds()
            If c.Width > 0 OrElse c.Height > 0 Then b = RectangleF.Union(b, c)
            Return b
        End Function

        Private Function LimitDocPosition(ByVal p As PointF) As PointF
            If mDocument Is Nothing Then Return p
            Dim b As RectangleF = ScrollBounds()
            Dim ext As SizeF = DocExtent.Size
            Dim x As Single = Math.Min(Math.Max(p.X, b.Left), Math.Max(b.Left, b.Right - ext.Width))
            Dim y As Single = Math.Min(Math.Max(p.Y, b.Top), Math.Max(b.Top, b.Bottom - ext.Height))
            Return New PointF(x, y)
        End Function

        Public ReadOnly Property HorizontalScrollBar As HScrollBar
            Get
                Return mHScroll
            End Get
        End Property

        Public ReadOnly Property VerticalScrollBar As VScrollBar
            Get
                Return mVScroll
            End Get
        End Property

        Private Sub LayoutScrollBars()
            If mHScroll Is Nothing Then Exit Sub
            Dim cs As Size = ClientSize
            mVScroll.SetBounds(cs.Width - mVScroll.Width, 0, mVScroll.Width, Math.Max(cs.Height - mHScroll.Height, 0))
            mHScroll.SetBounds(0, cs.Height - mHScroll.Height, Math.Max(cs.Width - mVScroll.Width, 0), mHScroll.Height)
        End Sub

        Friend Sub UpdateScrollBars()
            If mHScroll Is Nothing OrElse mDocument Is Nothing Then Exit Sub
            mUpdatingScroll = True
            Try
                Dim b As RectangleF = ScrollBounds()
                Dim ext As RectangleF = DocExtent
                SetBar(mHScroll, b.Left, Math.Max(b.Right, ext.Right), ext.Width, mDocPosition.X)
                SetBar(mVScroll, b.Top, Math.Max(b.Bottom, ext.Bottom), ext.Height, mDocPosition.Y)
            Finally
                mUpdatingScroll = False
            End Try
        End Sub

        Private Sub SetBar(ByVal bar As ScrollBar, ByVal lo As Single, ByVal hi As Single, ByVal page As Single, ByVal pos As Single)
            Dim mn As Integer = CInt(Math.Floor(lo)), mx As Integer = CInt(Math.Ceiling(hi))
            If mx <= mn Then mx = mn + 1
            bar.Minimum = mn
            bar.Maximum = mx
            bar.LargeChange = Math.Max(1, CInt(page))
            bar.SmallChange = Math.Max(1, CInt(page / 10))
            bar.Value = Math.Min(Math.Max(CInt(pos), mn), mx)
        End Sub

        Private Sub OnScrollBarScroll(ByVal sender As Object, ByVal e As ScrollEventArgs)
            If mUpdatingScroll Then Exit Sub
            If sender Is mHScroll Then
                DocPosition = New PointF(e.NewValue, mDocPosition.Y)
            Else
                DocPosition = New PointF(mDocPosition.X, e.NewValue)
            End If
        End Sub

        Protected Overrides Sub OnClientSizeChanged(ByVal e As EventArgs)
            MyBase.OnClientSizeChanged(e)
            LayoutScrollBars()
            UpdateScrollBars()
            Invalidate()
        End Sub

        Public Function ConvertViewToDoc(ByVal p As Point) As PointF
            Return New PointF(p.X / mDocScale + mDocPosition.X, p.Y / mDocScale + mDocPosition.Y)
        End Function

        Public Function ConvertViewToDoc(ByVal r As Rectangle) As RectangleF
            Dim p As PointF = ConvertViewToDoc(r.Location)
            Return New RectangleF(p.X, p.Y, r.Width / mDocScale, r.Height / mDocScale)
        End Function

        ''' <summary>Zooms so the whole document shows, never beyond 100%.</summary>
        Public Sub RescaleToFit()
            Dim b As RectangleF = ComputeDocumentBounds()
            If b.Width <= 0 OrElse b.Height <= 0 Then Exit Sub
            Dim s As Size = DisplaySize
            Dim f As Single = Math.Min(1.0F, Math.Min(s.Width / b.Width, s.Height / b.Height))
            If f <= 0 Then Exit Sub
            DocScale = f
            DocPosition = b.Location
        End Sub

        ''' <summary>Sets the zoom and scrolls so docPt is at the middle of the view.</summary>
        Public Sub RescaleWithCenter(ByVal scale As Single, ByVal docPt As PointF)
            If scale > 0 Then DocScale = scale
            Dim ext As SizeF = DocExtent.Size
            DocPosition = New PointF(docPt.X - ext.Width / 2, docPt.Y - ext.Height / 2)
        End Sub

        Public Sub BeginUpdate()
            mUpdateLevel += 1
        End Sub

        Public Sub EndUpdate()
            If mUpdateLevel > 0 Then mUpdateLevel -= 1
            If mUpdateLevel = 0 Then Invalidate()
        End Sub
#End Region

#Region "Grid"
        Public Overridable Function CreateGrid() As GoGrid
            Return New GoGrid()
        End Function

        Public ReadOnly Property Grid As GoGrid
            Get
                If mGrid Is Nothing Then
                    mGrid = CreateGrid()
                    mGrid.mOwnerView = Me
                End If
                Return mGrid
            End Get
        End Property

        Public Overridable Property GridStyle As GoViewGridStyle
            Get
                Return Grid.Style
            End Get
            Set(ByVal value As GoViewGridStyle)
                Grid.Style = value
                Invalidate()
            End Set
        End Property

        Public Overridable Property GridCellSize As SizeF
            Get
                Return Grid.CellSize
            End Get
            Set(ByVal value As SizeF)
                Grid.CellSize = value
                Invalidate()
            End Set
        End Property

        Public Property GridCellSizeWidth As Single
            Get
                Return GridCellSize.Width
            End Get
            Set(ByVal value As Single)
                GridCellSize = New SizeF(value, GridCellSize.Height)
            End Set
        End Property

        Public Property GridCellSizeHeight As Single
            Get
                Return GridCellSize.Height
            End Get
            Set(ByVal value As Single)
                GridCellSize = New SizeF(GridCellSize.Width, value)
            End Set
        End Property

        Public Property GridSnapDrag As GoViewSnapStyle
            Get
                Return mGridSnapDrag
            End Get
            Set(ByVal value As GoViewSnapStyle)
                mGridSnapDrag = value
            End Set
        End Property

        Public Property GridLineColor As Color
            Get
                Return Grid.LineColor
            End Get
            Set(ByVal value As Color)
                Grid.LineColor = value
                Invalidate()
            End Set
        End Property

        Public Property GridMajorLineColor As Color
            Get
                Return Grid.MajorLineColor
            End Get
            Set(ByVal value As Color)
                Grid.MajorLineColor = value
                Invalidate()
            End Set
        End Property

        Public Property GridLineWidth As Single
            Get
                Return Grid.LineWidth
            End Get
            Set(ByVal value As Single)
                Grid.LineWidth = value
                Invalidate()
            End Set
        End Property

        Public Property GridMajorLineWidth As Single
            Get
                Return Grid.MajorLineWidth
            End Get
            Set(ByVal value As Single)
                Grid.MajorLineWidth = value
                Invalidate()
            End Set
        End Property

        Public Property GridMajorLineFrequency As Size
            Get
                Return Grid.MajorLineFrequency
            End Get
            Set(ByVal value As Size)
                Grid.MajorLineFrequency = value
                Invalidate()
            End Set
        End Property

        Public Property GridLineDashStyle As DashStyle
            Get
                Return Grid.LineDashStyle
            End Get
            Set(ByVal value As DashStyle)
                Grid.LineDashStyle = value
                Invalidate()
            End Set
        End Property

        Public Property GridMajorLineDashStyle As DashStyle
            Get
                Return Grid.MajorLineDashStyle
            End Get
            Set(ByVal value As DashStyle)
                Grid.MajorLineDashStyle = value
                Invalidate()
            End Set
        End Property

        Public Property GridLineDashPattern As Single()
            Get
                Return Grid.LineDashPattern
            End Get
            Set(ByVal value As Single())
                Grid.LineDashPattern = value
                Invalidate()
            End Set
        End Property

        Public Property GridMajorLineDashPattern As Single()
            Get
                Return Grid.MajorLineDashPattern
            End Get
            Set(ByVal value As Single())
                Grid.MajorLineDashPattern = value
                Invalidate()
            End Set
        End Property

        ''' <summary>p snapped to the grid.</summary>
        Public Function SnapPoint(ByVal p As PointF, ByVal obj As GoObject) As PointF
            If Grid.CanSnapPoint(p, obj, Me) Then Return Grid.SnapPoint(p, obj, Me)
            Return p
        End Function
#End Region

#Region "Painting"
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If mUpdateLevel = 0 Then PaintView(e.Graphics, ConvertViewToDoc(e.ClipRectangle))
            MyBase.OnPaint(e)
        End Sub

        ''' <summary>Paints the grid, the objects, the selection handles and the tool's marks.</summary>
        Protected Overridable Sub PaintView(ByVal g As Graphics, ByVal clipRect As RectangleF)
            Dim state As GraphicsState = g.Save()
            g.ScaleTransform(mDocScale, mDocScale)
            g.TranslateTransform(-mDocPosition.X, -mDocPosition.Y)
            PaintBackgroundDecoration(g, clipRect)
            PaintObjects(True, True, g, clipRect)
            PaintHandles(g)
            g.Restore(state)
            Dim rb As GoToolRubberBanding = TryCast(mTool, GoToolRubberBanding)
            If rb IsNot Nothing AndAlso Not rb.Box.IsEmpty Then
                Using p As New Pen(Color.Black)
                    p.DashStyle = DashStyle.Dot
                    g.DrawRectangle(p, rb.Box)
                End Using
            End If
        End Sub

        Protected Overridable Sub PaintBackgroundDecoration(ByVal g As Graphics, ByVal clipRect As RectangleF)
            If Not mPrinting AndAlso GridStyle <> GoViewGridStyle.None Then Grid.Paint(g, Me)
        End Sub

        ''' <summary>Paints the view's background layer (view) and the document's layers (doc).</summary>
        Protected Overridable Sub PaintObjects(ByVal doc As Boolean, ByVal view As Boolean, ByVal g As Graphics, ByVal clipRect As RectangleF)
            For Each l As GoLayer In PickLayers(doc, view)
                If Not l.Visible OrElse (mPrinting AndAlso Not l.AllowPrint) Then Continue For
                For Each o As GoObject In l.ItemsArray()
                    If Not o.Visible OrElse (mPrinting AndAlso Not o.Printable) Then Continue For
                    o.Paint(g, Me)
                Next
            Next
        End Sub

        Private Sub PaintHandles(ByVal g As Graphics)
            Dim primary As GoObject = mSelection.Primary
            Dim d As Single = 3 / mDocScale
            For Each h As GoSelectionHandle In mSelection.HandleList.ToArray()
                Dim c As Color = If(h.SelectedObject Is primary, PrimarySelectionColor, SecondarySelectionColor)
                If h.Bounding Then
                    Dim r As RectangleF = h.HandledObject.Bounds
                    r.Inflate(d, d)
                    Using p As New Pen(c, 2 / mDocScale)
                        g.DrawRectangle(p, r.X, r.Y, r.Width, r.Height)
                    End Using
                Else
                    Using b As New SolidBrush(c)
                        g.FillRectangle(b, h.Center.X - d, h.Center.Y - d, 2 * d, 2 * d)
                    End Using
                End If
            Next
        End Sub

        ''' <summary>A picture of the objects of coll, over bounds, at scale; paper fills the back color.</summary>
        Public Function GetBitmapFromCollection(ByVal coll As IGoCollection, ByVal bounds As RectangleF, ByVal scale As Single, ByVal paper As Boolean) As Bitmap
            Dim w As Integer = Math.Max(1, CInt(Math.Ceiling(bounds.Width * scale)))
            Dim h As Integer = Math.Max(1, CInt(Math.Ceiling(bounds.Height * scale)))
            Dim bmp As New Bitmap(w, h)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(If(paper, BackColor, Color.Transparent))
                g.ScaleTransform(scale, scale)
                g.TranslateTransform(-bounds.X, -bounds.Y)
                For Each o As GoObject In coll
                    If o.Visible Then o.Paint(g, Me)
                Next
            End Using
            Return bmp
        End Function

        Public Function GetBitmapFromCollection(ByVal coll As IGoCollection) As Bitmap
            Dim b As RectangleF = GoDocument.ComputeBounds(coll, Me)
            b.Inflate(4, 4)
            Return GetBitmapFromCollection(coll, b, 1, True)
        End Function
#End Region

#Region "Mouse"
        Public ReadOnly Property FirstInput As GoInputEventArgs
            Get
                Return mFirstInput
            End Get
        End Property

        Public ReadOnly Property LastInput As GoInputEventArgs
            Get
                Return mLastInput
            End Get
        End Property

        Public ReadOnly Property DefaultTool As GoTool
            Get
                Return mDefaultTool
            End Get
        End Property

        ''' <summary>The tool mouse input goes to; setting it stops the old tool and starts the new one.</summary>
        Public Property Tool As GoTool
            Get
                Return mTool
            End Get
            Set(ByVal value As GoTool)
                If value Is Nothing Then value = mDefaultTool
                If value Is mTool Then Exit Property
                Dim old As GoTool = mTool
                mTool = value
                If old IsNot Nothing Then old.Stop()
                If value.View Is Nothing Then value.View = Me
                value.Start()
                Invalidate()
            End Set
        End Property

        ''' <summary>Puts newtool in place of the mouse tool of type tooltype; returns the one replaced.</summary>
        Public Function ReplaceMouseTool(ByVal tooltype As Type, ByVal newtool As GoTool) As GoTool
            For Each list As List(Of GoTool) In New List(Of GoTool)() {MouseDownTools, MouseMoveTools, MouseUpTools}
                For i As Integer = 0 To list.Count - 1
                    If tooltype.IsInstanceOfType(list(i)) Then
                        Dim old As GoTool = list(i)
                        If newtool Is Nothing Then list.RemoveAt(i) Else list(i) = newtool
                        If newtool IsNot Nothing AndAlso newtool.View Is Nothing Then newtool.View = Me
                        Return old
                    End If
                Next
            Next
            Return Nothing
        End Function

        Private Function MakeInput(ByVal e As MouseEventArgs) As GoInputEventArgs
            Dim evt As New GoInputEventArgs
            evt.ViewPoint = e.Location
            evt.DocPoint = ConvertViewToDoc(e.Location)
            evt.Buttons = e.Button
            evt.Modifiers = Control.ModifierKeys
            Return evt
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            mFirstInput = MakeInput(e)
            mLastInput = mFirstInput
            If e.Clicks > 1 Then Exit Sub
            mTool.DoMouseDown()
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            mLastInput = MakeInput(e)
            mTool.DoMouseMove()
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            mLastInput = MakeInput(e)
            mTool.DoMouseUp()
            RaiseEvent SelectionFinished(Me, EventArgs.Empty)
            If e.Button = MouseButtons.Right Then DoContextClick(e.Location)
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            mLastInput = MakeInput(e)
            Dim obj As GoObject = PickObject(True, False, mLastInput.DocPoint, True)
            If obj IsNot Nothing Then RaiseEvent ObjectDoubleClicked(Me, New GoObjectEventArgs(obj, mLastInput))
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            Dim stepSize As Single = DocExtent.Height / 10
            If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
                DocPosition = New PointF(mDocPosition.X - Math.Sign(e.Delta) * stepSize, mDocPosition.Y)
            Else
                DocPosition = New PointF(mDocPosition.X, mDocPosition.Y - Math.Sign(e.Delta) * stepSize)
            End If
        End Sub

        ''' <summary>Shows the context menu of the object under the mouse, or of its nearest ancestor having one.</summary>
        Private Sub DoContextClick(ByVal viewPt As Point)
            Dim docPt As PointF = ConvertViewToDoc(viewPt)
            Dim o As GoObject = PickObject(True, False, docPt, False)
            While o IsNot Nothing
                Dim cms As ContextMenuStrip = o.GetContextMenuStrip(Me)
                If cms IsNot Nothing Then
                    cms.Show(Me, viewPt)
                    Exit Sub
                End If
                Dim cm As GoContextMenu = o.GetContextMenu(Me)
                If cm IsNot Nothing Then
                    cm.Show(Me, viewPt)
                    Exit Sub
                End If
                o = o.Parent
            End While
        End Sub
#End Region

#Region "Printing"
        ''' <summary>The size of the printed area in document units.</summary>
        Public Overridable ReadOnly Property PrintDocumentSize As SizeF
            Get
                Dim b As RectangleF = PrintBounds()
                Dim tl As PointF = PrintDocumentTopLeft
                Return New SizeF(Math.Max(b.Right - tl.X, 1), Math.Max(b.Bottom - tl.Y, 1))
            End Get
        End Property

        Public Overridable ReadOnly Property PrintDocumentTopLeft As PointF
            Get
                Return PrintBounds().Location
            End Get
        End Property

        Private Function PrintBounds() As RectangleF
            Dim b As RectangleF = mDocument.ComputeBounds()
            If PrintsViewObjects AndAlso mBackgroundLayer.Count > 0 Then
                Dim v As RectangleF = GoDocument.ComputeBounds(mBackgroundLayer, Me)
                b = If(b.IsEmpty, v, RectangleF.Union(b, v))
            End If
            Return b
        End Function

        Protected Overridable Function PrintShowDialog(ByVal pd As PrintDocument) As DialogResult
            Using dlg As New PrintDialog
                dlg.Document = pd
                dlg.UseEXDialog = True
                Return dlg.ShowDialog(Me)
            End Using
        End Function

        Private Function MakePrintDocument() As PrintDocument
            Dim pd As New PrintDocument
            AddHandler pd.BeginPrint, Sub(s, e) mPrintPage = 0
            AddHandler pd.PrintPage, AddressOf PrintDocumentPage
            Return pd
        End Function

        Public Overridable Sub Print()
            Dim pd As PrintDocument = MakePrintDocument()
            If PrintShowDialog(pd) = DialogResult.OK Then pd.Print()
        End Sub

        Public Overridable Sub PrintPreview()
            Using dlg As New PrintPreviewDialog
                dlg.Document = MakePrintDocument()
                dlg.ShowDialog(Me)
            End Using
        End Sub

        ''' <summary>Prints one page: the document is cut into pages of the margin bounds at PrintScale.</summary>
        Public Overridable Sub PrintDocumentPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
            Dim size As SizeF = PrintDocumentSize
            Dim tl As PointF = PrintDocumentTopLeft
            Dim sc As Single = If(PrintScale > 0, PrintScale, 1)
            Dim mb As Rectangle = e.MarginBounds
            Dim pw As Single = mb.Width / sc, ph As Single = mb.Height / sc
            Dim hpmax As Integer = Math.Max(1, CInt(Math.Ceiling(size.Width / pw)))
            Dim vpmax As Integer = Math.Max(1, CInt(Math.Ceiling(size.Height / ph)))
            Dim hp As Integer = mPrintPage Mod hpmax, vp As Integer = mPrintPage \ hpmax
            Dim g As Graphics = e.Graphics
            Dim clip As New RectangleF(tl.X + hp * pw, tl.Y + vp * ph, pw, ph)
            ' The page is drawn into a picture at PrintDpi (1/100 inch to the page unit), then printed:
            ' Mono's printer graphics places text away from the shapes drawn with it.
            Using bmp As New Bitmap(Math.Max(1, CInt(mb.Width * PrintDpi / 100)), Math.Max(1, CInt(mb.Height * PrintDpi / 100)))
                bmp.SetResolution(PrintDpi, PrintDpi)
                Using pg As Graphics = Graphics.FromImage(bmp)
                    pg.ScaleTransform(sc * PrintDpi / 100, sc * PrintDpi / 100)
                    pg.TranslateTransform(-clip.X, -clip.Y)
                    PrintView(pg, clip)
                End Using
                g.DrawImage(bmp, mb)
            End Using
            PrintDecoration(g, e, hp, hpmax, vp, vpmax)
            mPrintPage += 1
            e.HasMorePages = Not e.Cancel AndAlso mPrintPage < hpmax * vpmax
            If Not e.HasMorePages Then mPrintPage = 0
        End Sub

        Protected Overridable Sub PrintView(ByVal g As Graphics, ByVal clipRect As RectangleF)
            mPrinting = True
            Try
                PaintObjects(True, PrintsViewObjects, g, clipRect)
            Finally
                mPrinting = False
            End Try
        End Sub

        ''' <summary>Draws what goes around a printed page (none here).</summary>
        Protected Overridable Sub PrintDecoration(ByVal g As Graphics, ByVal e As PrintPageEventArgs, ByVal hpnum As Integer, ByVal hpmax As Integer, ByVal vpnum As Integer, ByVal vpmax As Integer)
        End Sub
#End Region

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso mDocument IsNot Nothing Then mDocument.Views.Remove(Me)
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>A small view of another view's whole document, with a rectangle for what that view shows.</summary>
    Public Class GoOverview
        Inherits GoView

        Private mObserved As GoView
        Private mRect As New GoRectangle

        Public Sub New()
            mRect.Pen = New Pen(Color.Red, 2)
            mRect.Selectable = False
            BackgroundLayer.Add(mRect)
            MouseDownTools.Clear()
            MouseMoveTools.Clear()
            MouseUpTools.Clear()
        End Sub

        Public Property Observed As GoView
            Get
                Return mObserved
            End Get
            Set(ByVal value As GoView)
                If mObserved IsNot Nothing Then RemoveHandler mObserved.Paint, AddressOf ObservedPainted
                mObserved = value
                If value IsNot Nothing Then
                    Document = value.Document
                    AddHandler value.Paint, AddressOf ObservedPainted
                End If
                Invalidate()
            End Set
        End Property

        ''' <summary>The rectangle standing for the observed view's visible part.</summary>
        Public ReadOnly Property OverviewRect As GoObject
            Get
                Return mRect
            End Get
        End Property

        Private Sub ObservedPainted(ByVal sender As Object, ByVal e As PaintEventArgs)
            If mObserved Is Nothing Then Exit Sub
            Dim r As RectangleF = mObserved.DocExtent
            If mRect.Bounds <> r Then
                mRect.Bounds = r
                RescaleToFit()
                Invalidate()
            End If
        End Sub

        ''' <summary>Clicking or dragging in the overview scrolls the observed view there.</summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If mObserved IsNot Nothing AndAlso e.Button = MouseButtons.Left Then CenterObserved(e.Location)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If mObserved IsNot Nothing AndAlso e.Button = MouseButtons.Left Then CenterObserved(e.Location)
        End Sub

        Private Sub CenterObserved(ByVal viewPt As Point)
            Dim p As PointF = ConvertViewToDoc(viewPt)
            Dim ext As SizeF = mObserved.DocExtent.Size
            mObserved.DocPosition = New PointF(p.X - ext.Width / 2, p.Y - ext.Height / 2)
        End Sub
    End Class

End Namespace
