' Turns a Go diagram view into the pipe-and-junction canvas. It grows the document bounds as the
' user scrolls or zooms, mirrors zoom changes onto the workspace and visual forms, and reshapes,
' recenters, rotates and lays out selections. RENVEVIABoundsCompute fills shared selection lists
' and bounds, which RENVEVIASetCenter and RENVEVIARotateSelection read right after calling it.
' Printing goes through PrintShowDialog, which creates frmPrint and applies the page setup. The
' base printer then calls PrintDocumentPage and PrintDecoration once per page, and they carry
' page, object and image cursors from one call to the next. Option Compare Text makes the Name
' comparisons in the print properties case-insensitive.
Option Compare Text

Imports AFTDiagramGlobal

<Serializable()> Public Class RENVEVIADiagram
    Inherits Northwoods.Go.GoView

    ''' <summary>
    ''' Chooses between the custom print layout built from RENVEVIACustomPrintObjects and ordinary
    ''' Go page printing, both in PrintDocumentPage and in PrintDecoration.
    ''' </summary>
    Friend Property RENVEVIACustomPagePrinting As Boolean
    ''' <summary>
    ''' Ordered items for custom printing: a Label prints as text, a C1FlexGridClassic as page-sized
    ''' images and a Bitmap scaled onto its own page. Items of any other type are passed over.
    ''' </summary>
    Friend Property RENVEVIACustomPrintObjects As List(Of Object) = New List(Of Object)
    ''' <summary>
    ''' Holds the slices of the grid currently printing, as made by GetGridImages, so that
    ''' imageCount can resume a grid that runs past the end of a page.
    ''' </summary>
    Friend Property RENVEVIACustomPrintImages As List(Of Image)
    ''' <summary>
    ''' When True, a label whose Tag is True pushes its section onto a fresh page, unless nothing
    ''' has been drawn on the current page yet.
    ''' </summary>
    Friend Property RENVEVIACustomPrintSectionNewPage As Boolean = True
    ''' <summary>
    ''' Inset from the page margin bounds used by custom printing. It is applied on each side for
    ''' text and grid slices and subtracted once when capping image width.
    ''' </summary>
    Friend Property RENVEVIACustomPagePadding As Integer = 10
    ''' <summary>
    ''' Vertical gap added below each printed grid slice or bitmap.
    ''' </summary>
    Friend Property RENVEVIACustomItemPadding As Integer = 4

    ''' <summary>
    ''' Supplies margins, orientation, paper kind and scaling to PrintShowDialog, and draws the page
    ''' decoration through PaintPage. It is built from the control's Font at construction.
    ''' </summary>
    Friend Property RENVEVIAPageConfiguration As RENVEVIAPageConfig = New RENVEVIAPageConfig(Me.Font)
    Friend Property RENVEVIASnaptoGrid As Boolean = True

    ''' <summary>
    ''' Remembered grid color, so that GridStyle can restore it after style None has made the lines
    ''' transparent. It starts as the base GridLineColor.
    ''' </summary>
    Dim mRenveviaGridLineColor As Color = MyBase.GridLineColor

    ''' <summary>
    ''' Refilled by RENVEVIABoundsCompute, which clears both lists at the start of every call.
    ''' </summary>
    Friend Property RENVEVIAListPipesSelected As List(Of AFTDiagramPipe) = New List(Of AFTDiagramPipe)
    Friend Property RENVEVIAListJunctionsSelected As List(Of AFTDiagramJunction) = New List(Of AFTDiagramJunction)
    ''' <summary>
    ''' Edges written by RENVEVIABoundsCompute. Pipes use their RealLink extents and junctions use
    ''' their image bounds.
    ''' </summary>
    Friend Property RENVEVIABoundsSelectedPipes As New WORKMOD.AFTBounds
    Friend Property RENVEVIABoundsSelectedAnnotations As New WORKMOD.AFTBounds
    Friend Property RENVEVIABoundsSelectedJunctions As New WORKMOD.AFTBounds
    Friend Property RENVEVIABoundsSelectedAll As New WORKMOD.AFTBounds

    ''' <summary>
    ''' Page limit passed to PrinterCancelCheck during custom printing.
    ''' </summary>
    Friend Property RENVEVIAMaxPrintPages As Integer = 100
    ''' <summary>
    ''' Set once custom printing is cancelled or cannot place an item. PrintDocumentPage and
    ''' PrintDecoration then return at once until ResetPrintCounters clears it.
    ''' </summary>
    Friend Property RENVEVIACancelPrint As Boolean

    Friend Property RENVEVIAMouseDownRENVEVIADiagramPipeRealLinks As List(Of AFTDiagramPipeRealLink) = New List(Of AFTDiagramPipeRealLink)

    ''' <summary>
    ''' Its Tick runs Animate. AnimateEnabled sets its interval to 50 ms.
    ''' </summary>
    Friend Property TimerAnimate As New Timer
    ''' <summary>
    ''' Document content size anchored at the origin, with at least 128 on each side. For example,
    ''' content at (300,200) sized 50 by 40 yields (0,0,128,128). Only the size is kept, so Right
    ''' equals the width and not the content's right edge.
    ''' </summary>
    Friend ReadOnly Property RENVEVIABoundsAll As RectangleF
        Get
            Dim rct As RectangleF = Document.ComputeBounds()
            rct.X = 0
            rct.Y = 0
            If rct.Width < 128 Then rct.Width = 128
            If rct.Height < 128 Then rct.Height = 128
            Return rct
        End Get
    End Property

    ''' <summary>
    ''' Empties the diagram and its undo history, then sizes the bounds to the control plus 100 in
    ''' each direction so that an empty view still has a little room to scroll.
    ''' </summary>
    Sub RENVEVIAClear()
        Document.Clear()
        Document.UndoManager.Clear()
        Document.Bounds = New RectangleF(0, 0, Me.Width + 100, Me.Height + 100)
    End Sub

    ''' <summary>
    ''' Grows Document.Bounds whenever the visible extent reaches past it. For example, with bounds
    ''' width 1000, DocExtent X at 700 and width 400, the remaining room is 300, which is less than
    ''' 400. The new width is 1000 + 100 + 50*DocScale, which is 1150 at scale 1. Bounds are only
    ''' ever enlarged here, and their origin is reset to 0,0.
    ''' </summary>
    Sub RENVEVIACheckBounds()
        Dim diaWidth As Single
        Dim diaHeight As Single
        ' DocExtent size is truncated to whole units before it is compared.
        Dim docWidth As Integer = DocExtent.Width
        Dim docHeight As Integer = DocExtent.Height

        diaWidth = Document.Bounds.Width - DocExtent.X
        diaHeight = Document.Bounds.Height - DocExtent.Y

        ' The extra margin scales with zoom, so there is always some slack past the visible edge.
        Dim dif As Single = (50 * DocScale)
        If diaWidth < docWidth Then
            Document.Bounds = New RectangleF(0, 0, Document.Bounds.Width + (docWidth - diaWidth) + dif, Document.Bounds.Height)
        End If

        If diaHeight < docHeight Then
            Document.Bounds = New RectangleF(0, 0, Document.Bounds.Width, Document.Bounds.Height + (docHeight - diaHeight) + dif)
        End If
    End Sub

    Private Sub RENVEVIADiagram_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' A larger control shows more of the document, so the bounds are checked again.
        RENVEVIACheckBounds()
    End Sub

    ''' <summary>
    ''' Timer handler that advances the animation frame of each pipe's real link. The undo manager
    ''' is bypassed for the whole pass, so animation frames are not recorded as undoable edits.
    ''' </summary>
    Private Sub Animate(sender As Object, e As System.EventArgs)
        Document.SkipsUndoManager = True

        Dim Pipe As AFTDiagramPipe
        For Each docobj As Northwoods.Go.GoObject In Document
            Pipe = TryCast(docobj, AFTDiagramPipe)
            If (Pipe IsNot Nothing) Then
                CType(Pipe.RealLink, AFTDiagramPipeRealLink).StepPaint()
            End If
        Next
        Document.SkipsUndoManager = False
    End Sub

    ''' <summary>
    ''' True sets a 50 ms interval (20 frames a second) and starts the timer. False both stops and
    ''' disables it.
    ''' </summary>
    Friend Sub AnimateEnabled(ByVal benabled As Boolean)
        If benabled = True Then
            TimerAnimate.Enabled = True
            TimerAnimate.Interval = 50
            TimerAnimate.Start()
        Else
            TimerAnimate.Stop()
            TimerAnimate.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sets up the view: no copy and no drag-out, a custom undo manager, view and background
    ''' objects included in printing, scroll tracking, and a stopped animation timer.
    ''' </summary>
    Sub New()
        MyBase.New()

        AllowCopy = False
        AllowDragOut = False
        Document.UndoManager = New AFTUndoManager()
        ' Undo history is limited to two edits.
        Document.UndoManager.MaximumEditCount = 2
        ' View-layer objects and the background layer, including the background image, appear in
        ' printed output.
        PrintsViewObjects = True
        BackgroundLayer.AllowPrint = True
        ' Both scrollbars feed ScrollBarScroll, which maintains Scrolling for the DocPosition
        ' setter.
        AddHandler VerticalScrollBar.Scroll, AddressOf ScrollBarScroll
        AddHandler HorizontalScrollBar.Scroll, AddressOf ScrollBarScroll
        DrawsXorMode = False
        'Animate
        AnimateEnabled(False)
        AddHandler TimerAnimate.Tick, AddressOf Animate
    End Sub

    ''' <summary>
    ''' True from the first scroll event until EndScroll. While it is True, the DocPosition setter
    ''' leaves LastDocPosition and LastDocScale alone, so they keep the view from before the drag.
    ''' </summary>
    Friend Property Scrolling As Boolean
    ''' <summary>
    ''' Any event other than EndScroll marks scrolling as in progress.
    ''' </summary>
    Sub ScrollBarScroll(sender As Object, e As ScrollEventArgs)
        If e.Type = ScrollEventType.EndScroll Then
            Scrolling = False
        Else
            Scrolling = True
        End If

        ' Only small increments, such as arrow clicks, grow the bounds here. Other scroll kinds
        ' rely on resize and zoom to call RENVEVIACheckBounds.
        If e.Type = ScrollEventType.SmallIncrement Then
            RENVEVIACheckBounds()
        End If
    End Sub


    Protected Overrides Sub OnMouseDown(evt As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseDown(evt)
    End Sub

    ''' <summary>
    ''' Pipe and bend points captured by OnMouseUp. RENVEVIASavedPoints is emptied at every
    ''' mouse-up, while RENVEVIASavedPipe keeps the last pipe captured.
    ''' </summary>
    Friend Property RENVEVIASavedPipe As AFTDiagramPipe
    Friend Property RENVEVIASavedPoints As New List(Of System.Drawing.PointF)

    ''' <summary>
    ''' Runs only when grid-snapped dragging is off. It first selects whatever lies under the
    ''' pointer if nothing is selected. Then, for a single selected pipe whose stroke has bends, it
    ''' records that stroke's points before the base mouse-up handling runs.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(evt As MouseEventArgs)
        RENVEVIASavedPoints.Clear()
        If Me.GridSnapDrag = Northwoods.Go.GoViewSnapStyle.None Then
            If Me.Selection.Count = 0 Then
                Dim collection As Northwoods.Go.GoCollection

                Dim docPoint As PointF = Me.ConvertViewToDoc(evt.Location)
                ' Picks at most one selectable document object whose bounds touch an 8 by 8 square
                ' centred on the mouse point, converted to document coordinates, so the pointer
                ' has a tolerance of 4 units.
                collection = Me.PickObjectsInRectangle(True, False, New RectangleF(docPoint.X - 4, docPoint.Y - 4, 8, 8), Northwoods.Go.GoPickInRectangleStyle.AnyIntersectsBounds, Nothing, 1)
                If collection.Count > 0 Then
                    Me.Selection.Add(collection.First)
                End If
            End If

            If Me.Selection.Count = 1 Then
                If TypeOf Me.Selection.First Is AFTDiagramPipe Then
                    Dim pipe As AFTDiagramPipe
                    pipe = Me.Selection.First

                    RENVEVIASavedPipe = pipe

                    ' A stroke with two points is a straight run. Only strokes with interior bend
                    ' points have their points saved.
                    If CType(pipe.RealLink, Northwoods.Go.GoStroke).PointsCount > 2 Then
                        Dim st As Northwoods.Go.GoStroke
                        st = pipe.RealLink.Copy

                        RENVEVIASavedPoints = New List(Of System.Drawing.PointF)
                        For I As Integer = 0 To st.PointsCount - 1
                            RENVEVIASavedPoints.Add(st.GetPoint(I))
                        Next
                    End If
                End If
            End If
        End If

        MyBase.OnMouseUp(evt)
    End Sub

    Protected Overrides Sub PaintBackgroundDecoration(g As System.Drawing.Graphics, clipRect As System.Drawing.RectangleF)
        MyBase.PaintBackgroundDecoration(g, clipRect)
    End Sub

    Protected Overrides Sub PaintObjects(doc As Boolean, view As Boolean, g As System.Drawing.Graphics, clipRect As System.Drawing.RectangleF)
        ' Any exception from the base object painting is discarded, so it does not escape the
        ' paint call. The rest of that painting pass is skipped.
        Try
            MyBase.PaintObjects(doc, view, g, clipRect)
        Catch ex As Exception
        End Try
    End Sub

    Protected Overrides Sub PaintView(g As System.Drawing.Graphics, clipRect As System.Drawing.RectangleF)
        MyBase.PaintView(g, clipRect)
    End Sub

    ''' <summary>
    ''' Returns the last GoImage in the background layer. If there is none, it creates an empty
    ''' GoImage and adds it, so merely reading this property can add an object. The print size and
    ''' top-left properties test its Image for Nothing.
    ''' </summary>
    Friend ReadOnly Property RENVEVIABackgroundImage As Northwoods.Go.GoImage
        Get
            Dim IMG As Northwoods.Go.GoImage
            For Each obj As Northwoods.Go.GoObject In BackgroundLayer
                If TypeOf obj Is Northwoods.Go.GoImage Then
                    IMG = (TryCast(obj, Northwoods.Go.GoImage))
                End If
            Next
            If IMG Is Nothing Then
                IMG = New Northwoods.Go.GoImage
                BackgroundLayer.Add(IMG)
            End If
            Return IMG
        End Get
    End Property

    ''' <summary>
    ''' Previous scale and position, written by the DocScale and DocPosition setters just before
    ''' they change the view.
    ''' </summary>
    Public Property LastDocScale As Single = 1
    Public Property LastDocPosition As PointF = New PointF(0, 0)

    ''' <summary>
    ''' The setter saves the current position and scale before applying the new position, except
    ''' during a scrollbar drag. During a drag, the values saved before the drag are kept.
    ''' </summary>
    Public Overrides Property DocPosition As System.Drawing.PointF
        Get
            Return MyBase.DocPosition
        End Get
        Set(ByVal value As System.Drawing.PointF)
            If Not Scrolling Then
                LastDocPosition = MyBase.DocPosition
                LastDocScale = DocScale
            End If
            MyBase.DocPosition = value
        End Set
    End Property

    ''' <summary>
    ''' The setter records the old scale only when it actually changes, applies the new one, and
    ''' then updates the zoom trackbar and percentage text on whichever form owns a diagram with
    ''' this control's Name.
    ''' </summary>
    Public Overrides Property DocScale As Single
        Get
            Return MyBase.DocScale
        End Get
        Set(ByVal value As Single)
            If MyBase.DocScale <> value Then
                LastDocScale = MyBase.DocScale
            End If
            MyBase.DocScale = value
            Try
                ' Nothing is synchronised while either form is missing, but the new scale has
                ' already been applied.
                If FORMWorkspace Is Nothing Or FORMVisual Is Nothing Then Exit Property

                ' The percentage is rounded to an integer and clamped to the trackbar's 5 to 200
                ' range. For example, 0.03 becomes 3 and is raised to 5, and 2.5 becomes 250 and
                ' is capped at 200. The text label uses the unclamped value, so it shows "3%" or
                ' "250%".
                Dim nvalue As Integer = 100 * value
                If nvalue < 5 Then nvalue = 5
                If nvalue > 200 Then nvalue = 200

                Select Case Name
                    Case FORMWorkspace.DiagramWS.Name
                        ' The trackbar is written only when its value differs. Its enable flag is
                        ' cleared during the programmatic write and restored afterwards.
                        If FORMWorkspace.tb_ZoomGlobalTrack.Value <> nvalue Then
                            FORMWorkspace.tb_ZoomGlobalTrackEnable = False
                            FORMWorkspace.tb_ZoomGlobalTrack.Value = nvalue
                            FORMWorkspace.tb_ZoomGlobalTrackEnable = True
                        End If
                        FORMWorkspace.tb_Zoom100.Text = CStr(CInt(value * 100)) & "%"
                    Case FORMVisual.DiagramVR.Name
                        If FORMVisual.tb_ZoomGlobalTrack.Value <> nvalue Then
                            FORMVisual.tb_ZoomGlobalTrackEnable = False
                            FORMVisual.tb_ZoomGlobalTrack.Value = nvalue
                            FORMVisual.tb_ZoomGlobalTrackEnable = True
                        End If
                        FORMVisual.tb_Zoom100.Text = CStr(CInt(value * 100)) & "%"
                End Select

                ' Only the workspace diagram regrows its bounds after a zoom, because a zoom
                ' changes the size of DocExtent.
                If Name = FORMWorkspace.DiagramWS.Name Then RENVEVIACheckBounds()
            Catch ex As Exception
            End Try
        End Set
    End Property

    ''' <summary>
    ''' FirstMove is raised after a move completes. MoveSelection lowers it at the start of every
    ''' move step.
    ''' </summary>
    Protected Overrides Sub OnSelectionMoved(evt As System.EventArgs)
        FirstMove = True
        MyBase.OnSelectionMoved(evt)
    End Sub

    Dim FirstMove As Boolean
    ''' <summary>
    ''' Stops the selection from being pushed past the top-left edge. A leftward or upward offset is
    ''' zeroed once the selection bounds are already within the edge margin. That margin is 0 for a
    ''' lone WorkspacePrePaste and 16 for anything else. For example, with Left at 10 and an offset
    ''' of (-5,3), the offset becomes (0,3). The check uses the bounds before this step is applied.
    ''' </summary>
    Public Overrides Sub MoveSelection(sel As Northwoods.Go.GoSelection, offset As System.Drawing.SizeF, grid As Boolean)
        FirstMove = False
        ' Every move step also switches rubber-band selection to objects that are fully contained.
        Me.SelectInRectangleStyle = Northwoods.Go.GoPickInRectangleStyle.SelectableOnlyContained
        Dim rect As RectangleF = Northwoods.Go.GoDocument.ComputeBounds(sel, Me)
        If Selection.Count = 1 And TypeOf Selection.First Is WorkspacePrePaste Then
            If rect.Left <= 0 AndAlso offset.Width < 0 Then offset.Width = 0
            If rect.Top <= 0 AndAlso offset.Height < 0 Then offset.Height = 0
        Else
            If rect.Left < 16 AndAlso offset.Width < 0 Then offset.Width = 0
            If rect.Top < 16 AndAlso offset.Height < 0 Then offset.Height = 0
        End If
        MyBase.MoveSelection(sel, offset, grid)
    End Sub

    ''' <summary>
    ''' Returns the font of the first AFTDiagramLabel in document order. If the document has no
    ''' labels, the control's own Font is returned.
    ''' </summary>
    Friend Function RENVEVIALabelFontGet() As Font
        For Each Obj As Northwoods.Go.GoObject In Me.Document
            If TypeOf Obj Is AFTDiagramLabel Then
                Return CType(Obj, AFTDiagramLabel).Font
            End If
        Next

        Return Me.Font
    End Function

    ''' <summary>
    ''' Assigns the same Font instance to every label in the document.
    ''' </summary>
    Friend Sub RENVEVIALabelFontSet(ByVal fnt As Font)
        For Each Obj As Northwoods.Go.GoObject In Me.Document
            If TypeOf Obj Is AFTDiagramLabel Then
                CType(Obj, AFTDiagramLabel).Font = fnt
            End If
        Next
    End Sub

    ''' <summary>
    ''' Pipe drawing modes. Only Orthogonal and Isometric reshape the existing pipes. The other
    ''' modes just store the value and set the document name.
    ''' </summary>
    Public Enum RENVEVIAPipeDrawStyleEnum
        line
        Orthogonal
        Orthogonal5
        Isometric
    End Enum
    ''' <summary>
    ''' An enum created with New holds its zero value, which is line.
    ''' </summary>
    Dim mRENVEVIAPipeDrawStyle As New RENVEVIAPipeDrawStyleEnum

    ''' <summary>
    ''' Outside the designer, the setter gathers up to 10000 selectable objects contained in the
    ''' document bounds, records the style in Document.Name, and then reshapes the gathered objects
    ''' for the chosen style.
    ''' </summary>
    Public Property RENVEVIAPipeDrawStyle As RENVEVIAPipeDrawStyleEnum
        Get
            Return mRENVEVIAPipeDrawStyle
        End Get
        Set(ByVal value As RENVEVIAPipeDrawStyleEnum)
            mRENVEVIAPipeDrawStyle = value

            If Me.DesignMode Then Exit Property

            Dim col As Northwoods.Go.GoCollection = Me.PickObjectsInRectangle(True, True, Me.ComputeDocumentBounds(), Northwoods.Go.GoPickInRectangleStyle.AnyContained, Nothing, 10000)
            Document.Name = CStr(value)

            Select Case value
                Case RENVEVIAPipeDrawStyleEnum.Orthogonal
                    For Each obj As Northwoods.Go.GoObject In col
                        If TypeOf obj Is AFTDiagramPipe Then
                            Dim pipe As AFTDiagramPipe = CType(obj, AFTDiagramPipe)

                            ' mRENVEVIAPipeDrawStyle was just set to value, which is Orthogonal
                            ' here, so every gathered pipe is made orthogonal.
                            Select Case mRENVEVIAPipeDrawStyle
                                Case RENVEVIAPipeDrawStyleEnum.line
                                    'nothing
                                Case Else
                                    pipe.MakeOrthogonal()
                            End Select
                        End If
                    Next

                Case RENVEVIAPipeDrawStyleEnum.Isometric
                    ' The isometric grid points are rebuilt before snapping. All junctions are
                    ' then snapped in one pass before any pipe is snapped.
                    CType(Grid, AFTViewGrid).InitializeIsoGridPoints()
                    For Each obj As Northwoods.Go.GoObject In col
                        If TypeOf obj Is AFTDiagramJunction Then
                            Dim junc As AFTDiagramJunction = CType(obj, AFTDiagramJunction)

                            junc.RENVEVIASnapToGrid(Me)
                        End If
                    Next

                    For Each obj As Northwoods.Go.GoObject In col
                        If TypeOf obj Is AFTDiagramPipe Then
                            Dim pipe As AFTDiagramPipe = CType(obj, AFTDiagramPipe)

                            pipe.RENVEVIASnapToGrid(Me)
                        End If
                    Next

            End Select

        End Set
    End Property

    ''' <summary>
    ''' Takes the width and height from the AFTBounds edges and delegates to the overload that scans
    ''' for free space.
    ''' </summary>
    Friend Function RENVEVIAGetAvailableRectangle(b As WORKMOD.AFTBounds, startpoint As PointF) As RectangleF
        Return RENVEVIAGetAvailableRectangle(b.Right - b.Left, b.bottom - b.Top, startpoint)
    End Function

    Public Enum RENVEVIASetCenterEnum
        Selection
        Point
        All
        SelectionNoRescale
        NoChange
        CenterAllObjects
    End Enum
    ''' <summary>
    ''' Moves the view. All rescales to fit everything. Selection zooms to fit the selection, capped
    ''' at 100%. SelectionNoRescale, Point and CenterAllObjects keep the current scale and only
    ''' recenter. NoChange does nothing, and p is used only by Point.
    ''' </summary>
    Public Sub RENVEVIASetCenter(ByVal centerType As RENVEVIASetCenterEnum, ByVal p As PointF)
        Select Case centerType
            Case RENVEVIASetCenterEnum.All
                Me.RescaleToFit()

            Case RENVEVIASetCenterEnum.Selection
                ' With nothing selected, RENVEVIABoundsSelectedAll would hold its inverted
                ' extremes, so the method leaves before reading it.
                If Me.Selection.Count = 0 Then Exit Sub

                RENVEVIABoundsCompute(True)
                Dim focusPoint As PointF = AFTDiagramGlobal.Centerf(RENVEVIABoundsSelectedAll)

                Dim f As Single     'doc scale factor
                Dim fWidth As Single
                Dim fHeight As Single
                ' The scale is the smaller of the two fit ratios. For example, a control of 800 by
                ' 600 and a selection of 400 by 1200 give 2 and 0.5, so the scale is 0.5. A
                ' selection of 200 by 100 gives 4 and 6, which is capped to 1. A zero-width
                ' selection gives an infinite ratio, so the height ratio decides.
                fWidth = Me.Width / (RENVEVIABoundsSelectedAll.Right - RENVEVIABoundsSelectedAll.Left)
                fHeight = Me.Height / (RENVEVIABoundsSelectedAll.bottom - RENVEVIABoundsSelectedAll.Top)
                If fWidth < fHeight Then
                    f = fWidth
                Else
                    f = fHeight
                End If
                If f > 1 Then f = 1
                Me.RescaleWithCenter(f, focusPoint)
            Case RENVEVIASetCenterEnum.SelectionNoRescale
                If Me.Selection.Count = 0 Then Exit Sub

                RENVEVIABoundsCompute(True)
                Dim focusPoint As PointF = AFTDiagramGlobal.Centerf(RENVEVIABoundsSelectedAll)

                Me.RescaleWithCenter(Me.DocScale, focusPoint)

            Case RENVEVIASetCenterEnum.Point
                Dim g As Integer = Me.RENVEVIABoundsAll.Right
                Me.RescaleWithCenter(Me.DocScale, p)

            ' Centers on the middle of the actual content bounds, which unlike RENVEVIABoundsAll
            ' keep their offset, without rescaling.
            Case RENVEVIASetCenterEnum.CenterAllObjects
                Dim rct As RectangleF = Document.ComputeBounds()
                Me.RescaleWithCenter(Me.DocScale, New PointF(rct.X + rct.Width / 2, rct.Y + rct.Height / 2))

        End Select

    End Sub

    ''' <summary>
    ''' The scale is chosen so that rectSize's width fills the control width, and its height is not
    ''' considered. For example, an 800-wide control and a 1600-wide rectangle give 0.5, centred on
    ''' pointA.
    ''' </summary>
    Public Sub RENVEVIASetCenter(ByVal pointA As PointF, ByVal rectSize As RectangleF)
        Dim f As Single

        f = Me.Width / rectSize.Width
        Me.RescaleWithCenter(f, pointA)
    End Sub
    Property RENVEVIALastSelection As Northwoods.Go.GoCollection
    ''' <summary>
    ''' Copies the current selection into a new collection, so later selection changes do not alter
    ''' RENVEVIALastSelection.
    ''' </summary>
    Sub RENVEVIASaveSelection()
        RENVEVIALastSelection = New Northwoods.Go.GoCollection
        For Each Obj As Northwoods.Go.GoObject In Me.Selection
            RENVEVIALastSelection.Add(Obj)
        Next
    End Sub

    ''' <summary>
    ''' Saves the selection, then returns False at the first selected object that cannot move. For
    ''' each selected junction image, the pipes on its port that cannot move are detached at that
    ''' port. Pipes in SourceLinks lose their ToPort and pipes in DestinationLinks lose their
    ''' FromPort. Any exception makes the method report True.
    ''' </summary>
    Public Function RENVEVIASelectionMovable() As Boolean
        Dim moveProblem As New List(Of AFTDiagramPipe)
        Dim moveProblem2 As New List(Of AFTDiagramPipe)

        Try
            RENVEVIASaveSelection()
            For Each goobj As Northwoods.Go.GoObject In Me.Selection
                If goobj.Movable Then
                    If TypeOf goobj Is AFTDiagramImage Then
                        Dim jct As AFTDiagramJunction = CType(goobj.Parent, AFTDiagramJunction)

                        For Each l As AFTDiagramPipe In jct.Port.DestinationLinks
                            If l.Movable Then
                            Else
                                moveProblem2.Add(l)
                            End If
                        Next

                        For Each l As AFTDiagramPipe In jct.Port.SourceLinks
                            If l.Movable Then
                            Else
                                moveProblem.Add(l)
                            End If
                        Next
                    End If
                Else
                    Return False
                End If

                For Each l As AFTDiagramPipe In moveProblem
                    l.ToPort = Nothing
                Next

                For Each l As AFTDiagramPipe In moveProblem2
                    l.FromPort = Nothing
                Next
            Next

            Return True

        Catch ex As Exception
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Builds a normalised rectangle from two corners and clamps every coordinate to zero or more.
    ''' For example, (50,-10) and (20,30) give x 20 to 50 and y 0 to 30, which is (20,0,30,30). If
    ''' both x values are negative, the width is 0.
    ''' </summary>
    Public Shared Function RENVEVIAGetRectangleFrom2Points(p1 As PointF, p2 As PointF) As RectangleF
        Dim x, x2 As Single
        Dim y, y2 As Single

        If p1.X > p2.X Then
            x = p2.X
            x2 = p1.X
        Else
            x = p1.X
            x2 = p2.X
        End If

        If p1.Y > p2.Y Then
            y = p2.Y
            y2 = p1.Y
        Else
            y = p1.Y
            y2 = p2.Y
        End If

        If x < 0 Then x = 0
        If y < 0 Then y = 0
        If x2 < 0 Then x2 = 0
        If y2 < 0 Then y2 = 0

        Dim rect As New RectangleF(x, y, x2 - x, y2 - y)
        Return rect
    End Function

    ''' <summary>
    ''' Removes and re-adds each selected pipe so that its selection handles are created again. The
    ''' pipes are gathered into a list first, so Selection is not changed while it is being
    ''' enumerated.
    ''' </summary>
    Public Sub RENVEVIAReSelectPipes()
        Try
            Dim col As New List(Of AFTDiagramPipe)
            For Each Obj As Northwoods.Go.GoObject In Me.Selection
                If TypeOf Obj Is AFTDiagramPipe Then
                    col.Add(Obj)
                End If
            Next

            For Each pipe As AFTDiagramPipe In col
                Selection.Remove(pipe)
                Selection.Add(pipe)
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' After the base SelectAll, it also adds the image of every junction from index 1 to
    ''' MaxJctIndex in JctObj.
    ''' </summary>
    Friend Sub RENVEVIASelectAll()
        Me.SelectAll()
        For I As Integer = 1 To MaxJctIndex
            Me.Selection.Add(JctObj(I).GoJunction.Image)
        Next

    End Sub

    ''' <summary>
    ''' Nudges each selected image or junction right until it no longer sits on another image.
    ''' Starting at the right edge of an overlapped image, it steps by that image's width until a
    ''' point with nothing under it is found, then shifts the node by the distance covered. For
    ''' example, an overlapped image at Left 100 with width 40 whose right edge at 140 is taken but
    ''' 180 is free moves the node right by 80. The junction branch adds 1 unit of clearance and
    ''' also moves the node down 1.
    ''' </summary>
    Public Sub CheckJunctionsOnJunctions(sel As Northwoods.Go.GoSelection)
        Dim enumSel As Northwoods.Go.GoCollectionEnumerator = sel.GetEnumerator

        Try
            For I As Integer = 0 To sel.Count - 1
                enumSel.MoveNext()
                If (TypeOf (enumSel.Current) Is Northwoods.Go.GoImage) Then
                    Dim col As Northwoods.Go.GoCollection
                    ' Up to 10 selectable objects are checked at the selected object's location.
                    ' The object itself is skipped.
                    col = Me.PickObjects(True, False, enumSel.Current.Location, True, Nothing, 10)
                    For Each itm As Northwoods.Go.GoObject In col
                        If itm Is enumSel.Current Then Continue For
                        If (TypeOf (itm) Is Northwoods.Go.GoImage) Then
                            Dim ls As New PointF(itm.Left + itm.Width, itm.Top)
                            While (Not (Me.PickObject(True, False, ls, True) Is Nothing))
                                ls.X = ls.X + itm.Width
                            End While
                            enumSel.Current.ParentNode.Left = enumSel.Current.ParentNode.Left + ls.X - itm.Left

                        End If
                    Next

                End If
                If (TypeOf enumSel.Current Is AFTDiagramJunction) Then
                    Dim col As Northwoods.Go.GoCollection
                    col = Me.PickObjects(True, False, enumSel.Current.Location, True, Nothing, 10)
                    For Each itm As Northwoods.Go.GoObject In col
                        If itm.ParentNode Is enumSel.Current.ParentNode Then Continue For
                        If (TypeOf (itm) Is Northwoods.Go.GoImage) Then
                            Dim ls As New PointF(itm.Left + itm.Width + 1, itm.Top + 1)
                            While (Not (Me.PickObject(True, False, ls, True) Is Nothing))
                                ls.X = ls.X + itm.Width + 1
                            End While
                            enumSel.Current.ParentNode.Left = enumSel.Current.ParentNode.Left + ls.X - itm.Left
                            enumSel.Current.ParentNode.Top = enumSel.Current.ParentNode.Top + 1
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Scans grid-aligned positions row by row, from one cell past startpoint up to the size of
    ''' RENVEVIABoundsAll. It returns the first rectangle, padded by one cell in each dimension,
    ''' that touches no selectable object.
    ''' </summary>
    Public Function RENVEVIAGetAvailableRectangle(width As Single, height As Single, startpoint As PointF) As RectangleF
        Dim mX As Single
        Dim mY As Single
        Dim xRect As Single = 0
        Dim yRect As Single = 0
        Dim size As Single = GridCellSize.Width

        width = width + size
        height = height + size

        Dim rect1 As New RectangleF(xRect, yRect, width, height)
        Dim rect As RectangleF = RENVEVIABoundsAll
        For mY = size To rect.Height Step size
            For mX = size To rect.Width Step size
                rect1.X = mX + startpoint.X
                rect1.Y = mY + startpoint.Y

                If Me.PickObjectsInRectangle(True, False, rect1, Northwoods.Go.GoPickInRectangleStyle.AnyIntersectsBounds, Nothing, 1).Count = 0 Then
                    Return rect1
                End If
            Next
        Next

        ' If every position is occupied, the rectangle goes below the content when the content is
        ' wider than tall, and to its right otherwise. For example, with cell 10 and content 300
        ' by 200, the rectangle goes to X 10 and Y (200\10+1)*10+10 = 220.
        If rect.Width > rect.Height Then
            Return New RectangleF(size, ((rect.Height \ size) + 1) * size + size, width, height)
        Else
            Return New RectangleF(((rect.Width \ size) + 1) * size, size, width, height)
        End If
    End Function

    ''' <summary>
    ''' Brings the view's colors in line with WorkspacePref on each paint. The background depends on
    ''' the scenario generation: 0 uses the base color, 1 the child color and any other value the
    ''' grandchild color. Grid lines use the grid color, or the background color when the grid is
    ''' hidden. Both selection colors come from the select color. Each property is assigned only
    ''' when it differs, so unchanged values are not set again from inside OnPaint.
    ''' </summary>
    Public Sub checkProperties()
        If ScenarioMgr.Generation = 0 Then
            If BackColor <> WorkspacePref.WorkspaceBaseColor Then BackColor = WorkspacePref.WorkspaceBaseColor
        ElseIf ScenarioMgr.Generation = 1 Then
            If BackColor <> WorkspacePref.WorkspaceChildColor Then BackColor = WorkspacePref.WorkspaceChildColor
        Else
            If BackColor <> WorkspacePref.WorkspaceGrandChildColor Then BackColor = WorkspacePref.WorkspaceGrandChildColor
        End If

        If WorkspacePref.ShowGrid = True Then
            If GridMajorLineColor <> WorkspacePref.GridColor Then
                GridMajorLineColor = WorkspacePref.GridColor
            End If

            If GridLineColor <> WorkspacePref.GridColor Then
                GridLineColor = WorkspacePref.GridColor
            End If
        Else
            ' When the grid is hidden, its lines take the background color just chosen above,
            ' which makes them invisible. This step must therefore come after the background color
            ' is set.
            If GridMajorLineColor <> BackColor Then
                GridMajorLineColor = BackColor
            End If

            If GridLineColor <> BackColor Then
                GridLineColor = BackColor
            End If
        End If

        If PrimarySelectionColor <> WorkspacePref.SelectColor Then
            PrimarySelectionColor = WorkspacePref.SelectColor
        End If

        If SecondarySelectionColor <> WorkspacePref.SelectColor Then
            SecondarySelectionColor = WorkspacePref.SelectColor
        End If
    End Sub

    ''' <summary>
    ''' The preferences are applied before the base paint, so this paint already uses them. The
    ''' check is skipped in the designer, and any exception from it is discarded so that painting
    ''' still happens.
    ''' </summary>
    Protected Overrides Sub OnPaint(evt As System.Windows.Forms.PaintEventArgs)

        Try
            If Me.DesignMode = False Then
                checkProperties()
            End If
        Catch ex As Exception
        End Try

        MyBase.OnPaint(evt)
    End Sub

    ''' <summary>
    ''' Each bounds starts at inverted extremes (Left/Top at Single.MaxValue, Right/bottom at
    ''' Single.MinValue), so the first object seen sets every edge. Junction and pipe bounds that
    ''' saw nothing are zeroed at the end. RENVEVIABoundsSelectedAll keeps the extremes when nothing
    ''' matched, so callers must check for an empty selection first.
    ''' </summary>
    Friend Sub RENVEVIABoundsCompute(useSelected As Boolean)
        RENVEVIAListPipesSelected.Clear()
        RENVEVIAListJunctionsSelected.Clear()
        RENVEVIABoundsSelectedPipes.Left = Single.MaxValue
        RENVEVIABoundsSelectedPipes.Right = Single.MinValue
        RENVEVIABoundsSelectedPipes.Top = Single.MaxValue
        RENVEVIABoundsSelectedPipes.bottom = Single.MinValue
        RENVEVIABoundsSelectedJunctions.Left = Single.MaxValue
        RENVEVIABoundsSelectedJunctions.Right = Single.MinValue
        RENVEVIABoundsSelectedJunctions.Top = Single.MaxValue
        RENVEVIABoundsSelectedJunctions.bottom = Single.MinValue
        RENVEVIABoundsSelectedAnnotations.Top = Single.MaxValue
        RENVEVIABoundsSelectedAnnotations.bottom = Single.MinValue
        RENVEVIABoundsSelectedAnnotations.Left = Single.MaxValue
        RENVEVIABoundsSelectedAnnotations.Right = Single.MinValue
        RENVEVIABoundsSelectedAll.Left = Single.MaxValue
        RENVEVIABoundsSelectedAll.Right = Single.MinValue
        RENVEVIABoundsSelectedAll.Top = Single.MaxValue
        RENVEVIABoundsSelectedAll.bottom = Single.MinValue

        Dim it As Northwoods.Go.GoCollectionEnumerator = Me.Selection.GetEnumerator
        Dim selectedCount As Integer = 0


        If useSelected Then
            it = Me.Selection.GetEnumerator
            selectedCount = Me.Selection.Count
        Else
            ' Whole-document mode uses the same query as the pipe style setter: up to 10000
            ' selectable objects contained in the document bounds.
            Dim objects As Northwoods.Go.GoCollection = Me.PickObjectsInRectangle(True, True, ComputeDocumentBounds(), Northwoods.Go.GoPickInRectangleStyle.AnyContained, Nothing, 10000)
            it = objects.GetEnumerator
            selectedCount = objects.Count
        End If


        ' The loop is driven by the count taken above, and the enumerator is advanced by hand.
        For I As Integer = 0 To selectedCount - 1
            it.MoveNext()
            ' A junction can be reached through its image (its parent is the junction) or as the
            ' node itself. Both count for the same junction, so it can appear twice in
            ' RENVEVIAListJunctionsSelected when both are selected.
            If TypeOf it.Current.Parent Is AFTDiagramJunction Or TypeOf it.Current Is AFTDiagramJunction Then
                Dim jct As AFTDiagramJunction
                If it.Current.Parent Is Nothing Then
                    jct = it.Current
                Else
                    jct = it.Current.Parent
                End If
                ' A junction's extent comes from its image's bounds rather than the bounds of the
                ' whole node.
                If RENVEVIABoundsSelectedJunctions.Left > jct.Image.Bounds.Left Then RENVEVIABoundsSelectedJunctions.Left = jct.Image.Bounds.Left
                If RENVEVIABoundsSelectedJunctions.Right < jct.Image.Bounds.Right Then RENVEVIABoundsSelectedJunctions.Right = jct.Image.Bounds.Right
                If RENVEVIABoundsSelectedJunctions.Top > jct.Image.Bounds.Top Then RENVEVIABoundsSelectedJunctions.Top = jct.Image.Bounds.Top
                If RENVEVIABoundsSelectedJunctions.bottom < jct.Image.Bounds.Bottom Then RENVEVIABoundsSelectedJunctions.bottom = jct.Image.Bounds.Bottom

                If RENVEVIABoundsSelectedAll.Left > jct.Image.Bounds.Left Then RENVEVIABoundsSelectedAll.Left = jct.Image.Bounds.Left
                If RENVEVIABoundsSelectedAll.Right < jct.Image.Bounds.Right Then RENVEVIABoundsSelectedAll.Right = jct.Image.Bounds.Right
                If RENVEVIABoundsSelectedAll.Top > jct.Image.Bounds.Top Then RENVEVIABoundsSelectedAll.Top = jct.Image.Bounds.Top
                If RENVEVIABoundsSelectedAll.bottom < jct.Image.Bounds.Bottom Then RENVEVIABoundsSelectedAll.bottom = jct.Image.Bounds.Bottom
                RENVEVIAListJunctionsSelected.Add(jct)

            ElseIf TypeOf it.Current Is AFTDiagramPipe Then
                Dim pipe As AFTDiagramPipe = DirectCast(it.Current, AFTDiagramPipe)
                ' A pipe's extent comes from its RealLink position and size.
                If RENVEVIABoundsSelectedPipes.Left > pipe.RealLink.Left Then RENVEVIABoundsSelectedPipes.Left = pipe.RealLink.Left
                If RENVEVIABoundsSelectedPipes.Right < pipe.RealLink.Left + pipe.RealLink.Width Then RENVEVIABoundsSelectedPipes.Right = pipe.RealLink.Left + pipe.RealLink.Width
                If RENVEVIABoundsSelectedPipes.Top > pipe.RealLink.Top Then RENVEVIABoundsSelectedPipes.Top = pipe.RealLink.Top
                If RENVEVIABoundsSelectedPipes.bottom < pipe.RealLink.Top + pipe.RealLink.Height Then RENVEVIABoundsSelectedPipes.bottom = pipe.RealLink.Top + pipe.RealLink.Height

                If RENVEVIABoundsSelectedAll.Left > pipe.RealLink.Left Then RENVEVIABoundsSelectedAll.Left = pipe.RealLink.Left
                If RENVEVIABoundsSelectedAll.Right < pipe.RealLink.Left + pipe.RealLink.Width Then RENVEVIABoundsSelectedAll.Right = pipe.RealLink.Left + pipe.RealLink.Width
                If RENVEVIABoundsSelectedAll.Top > pipe.RealLink.Top Then RENVEVIABoundsSelectedAll.Top = pipe.RealLink.Top
                If RENVEVIABoundsSelectedAll.bottom < pipe.RealLink.Top + pipe.RealLink.Height Then RENVEVIABoundsSelectedAll.bottom = pipe.RealLink.Top + pipe.RealLink.Height
                RENVEVIAListPipesSelected.Add(pipe)
            End If
        Next

        If RENVEVIABoundsSelectedAll.Left > RENVEVIABoundsSelectedJunctions.Left Then RENVEVIABoundsSelectedAll.Left = RENVEVIABoundsSelectedJunctions.Left
        If RENVEVIABoundsSelectedAll.Right < RENVEVIABoundsSelectedJunctions.Right Then RENVEVIABoundsSelectedAll.Right = RENVEVIABoundsSelectedJunctions.Right
        If RENVEVIABoundsSelectedAll.Top > RENVEVIABoundsSelectedJunctions.Top Then RENVEVIABoundsSelectedAll.Top = RENVEVIABoundsSelectedJunctions.Top
        If RENVEVIABoundsSelectedAll.bottom < RENVEVIABoundsSelectedJunctions.bottom Then RENVEVIABoundsSelectedAll.bottom = RENVEVIABoundsSelectedJunctions.bottom

        If RENVEVIAListJunctionsSelected.Count = 0 Then
            RENVEVIABoundsSelectedJunctions.bottom = 0
            RENVEVIABoundsSelectedJunctions.Left = 0
            RENVEVIABoundsSelectedJunctions.Right = 0
            RENVEVIABoundsSelectedJunctions.Top = 0
        End If
        If RENVEVIAListPipesSelected.Count = 0 Then
            RENVEVIABoundsSelectedPipes.bottom = 0
            RENVEVIABoundsSelectedPipes.Left = 0
            RENVEVIABoundsSelectedPipes.Right = 0
            RENVEVIABoundsSelectedPipes.Top = 0
        End If
    End Sub

    ''' <summary>
    ''' Applies only when more than one object is selected. Each selected pipe's stroke then drops
    ''' its selection handles.
    ''' </summary>
    Public Sub RENVEVIARemoveSelectionHandles()
        If Selection.Count > 1 Then
            For Each Obj As Northwoods.Go.GoObject In Selection
                If TypeOf Obj Is AFTDiagramPipe Then
                    CType(CType(Obj, AFTDiagramPipe).RealLink, Northwoods.Go.GoStroke).RemoveSelectionHandles(Selection)
                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' The setter applies one color to both minor and major grid lines and remembers it. The getter
    ''' returns the remembered value, which can differ from the base color after checkProperties has
    ''' changed it.
    ''' </summary>
    Friend Property RENVEVIAGridLineColor As Color
        Get
            Return mRenveviaGridLineColor
        End Get
        Set(value As Color)
            MyBase.GridLineColor = value
            MyBase.GridMajorLineColor = value
            mRenveviaGridLineColor = value
        End Set
    End Property


    ''' <summary>
    ''' Style None makes the lines transparent. Any other style restores the color remembered in
    ''' mRenveviaGridLineColor.
    ''' </summary>
    Public Overrides Property GridStyle As Northwoods.Go.GoViewGridStyle
        Get
            Return MyBase.GridStyle
        End Get
        Set(value As Northwoods.Go.GoViewGridStyle)
            If value = Northwoods.Go.GoViewGridStyle.None Then
                MyBase.GridStyle = Northwoods.Go.GoViewGridStyle.None
                MyBase.GridLineColor = Color.Transparent
                MyBase.GridMajorLineColor = Color.Transparent
            Else
                MyBase.GridStyle = value
                MyBase.GridLineColor = mRenveviaGridLineColor
                MyBase.GridMajorLineColor = mRenveviaGridLineColor
            End If
        End Set
    End Property

    Public Overrides Property GridCellSize As System.Drawing.SizeF
        Get
            Return MyBase.GridCellSize
        End Get
        Set(value As System.Drawing.SizeF)
            ' The isometric grid points depend on the cell size and are rebuilt on every change.
            ' Grid must be an RENVEVIAViewGrid, which CreateGrid provides.
            MyBase.GridCellSize = value
            CType(Grid, AFTViewGrid).InitializeIsoGridPoints()
        End Set
    End Property

    ''' <summary>
    ''' Uses an AFTViewGrid, so the casts in GridCellSize and in the pipe style setter succeed. Its
    ''' size is Single.MaxValue in both directions so it covers the whole document, and it starts
    ''' hidden with style None.
    ''' </summary>
    Public Overrides Function CreateGrid() As Northwoods.Go.GoGrid
        Dim g As Northwoods.Go.GoGrid
        g = New AFTViewGrid()

        g.SnapOpaque = True
        g.Width = Single.MaxValue
        g.Height = Single.MaxValue
        g.Style = Northwoods.Go.GoViewGridStyle.None
        Return g
    End Function

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
    End Sub

    ''' <summary>
    ''' Called by the base printer for each page. In custom mode it only checks for cancellation.
    ''' Otherwise it tracks a running page number and draws this page's decoration through the page
    ''' configuration of frmPrint's diagram. The base decoration is always drawn last unless the
    ''' method exits early.
    ''' </summary>
    Protected Overrides Sub PrintDecoration(ByVal g As System.Drawing.Graphics, ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal hpnum As Integer, ByVal hpmax As Integer, ByVal vpnum As Integer, ByVal vpmax As Integer)
        If RENVEVIACustomPagePrinting Then
            If RENVEVIACancelPrint Then Exit Sub
            If PrinterCancelCheck(frmPrint, pgCount, RENVEVIAMaxPrintPages) Then
                RENVEVIACancelPrint = True
                Exit Sub
            End If

        Else

            Dim totalpages As Integer = vpmax * hpmax

            ' A vpnum of -1 means hpnum already is the page number. Page (0,0) restarts the count
            ' at 1, and every other call adds one. For example, a 2 by 3 grid of pages counts 1 to
            ' 6 in call order.
            If vpnum = -1 Then
                curpage = hpnum
                totalpages = -1
            ElseIf vpnum = 0 And hpnum = 0 Then
                curpage = 1
            Else
                curpage = curpage + 1
            End If

            ' Cancelling stops the print job and closes the progress form before anything is drawn
            ' on the page.
            If PrinterCancelCheck(frmPrint, curpage, -1) Then
                e.Cancel = True
                frmPrint.Close()
                Exit Sub
            End If
            frmPrint.Diagram.RENVEVIAPageConfiguration.PaintPage(e, hpnum, hpmax, vpnum, vpmax, -1)
        End If

        MyBase.PrintDecoration(g, e, hpnum, hpmax, vpnum, vpmax)
    End Sub

    ''' <summary>
    ''' Cuts a flex grid into page-sized images. Each image is ordered by column slice, then by row
    ''' slice. The first slices are limited by the space below PageTop and later slices by a full
    ''' padded page. Each point in ColumnCoord and Rowcoord holds a start index and an end index.
    ''' </summary>
    Public Function GetGridImages(ByVal g As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal PageTop As Single, ByVal e As System.Drawing.Printing.PrintPageEventArgs) As List(Of Image)
        Dim ImageList As New List(Of Image)
        Dim CellArea As New List(Of C1.Win.C1FlexGrid.CellRange)
        Dim TotalRowHeight As Integer
        Dim DivisionWidth As Single
        Dim DivisionHeight As Single
        Dim cStart As Integer
        Dim cStartMem As Integer = 0
        Dim ColumnCoord As New List(Of Point)
        Dim Rowcoord As New List(Of Point)

        DivisionWidth = e.MarginBounds.Width - (RENVEVIACustomPagePadding * 2)
        DivisionHeight = e.MarginBounds.Bottom - PageTop

        For c As Integer = 1 To g.Cols - 1
            ' A column slice is closed when the Left of column c is at least the available width
            ' past the slice's first column. The slice ends at c-2 and the next one starts at c-1,
            ' and stepping c back makes that column be checked again. For example, with width 500
            ' and 100-wide columns, the first slice is 0 to 3 and the next starts at 4. A single
            ' column wider than the page becomes a slice on its own. Later slices lose the width
            ' of column 0.
            If g.ColumnCollection(c).Left - g.ColumnCollection(cStart).Left >= DivisionWidth Then
                If c - 1 = cStart Then c = c + 1
                ColumnCoord.Add(New Point(cStart, c - 2))
                cStart = c - 1
                c = c - 1
                DivisionWidth = e.MarginBounds.Width - (RENVEVIACustomPagePadding * 2) - g.ColumnCollection(0).Width
            End If
        Next

        ColumnCoord.Add(New Point(cStart, g.Cols - 1))

        For r As Integer = 0 To g.Rows - 1
            ' Every row counts as 20 units, whatever its real height. For example, with 100 units
            ' of space, rows 0 to 2 form the first slice and the next starts at row 3. Later
            ' slices get a full page minus padding and one 20-unit row.
            TotalRowHeight += 20
            If TotalRowHeight >= DivisionHeight Then
                If r - 2 > cStartMem Then
                    Rowcoord.Add(New Point(cStartMem, r - 2))
                    cStartMem = r - 1
                    TotalRowHeight = 0
                    r = r - 1
                    DivisionHeight = e.MarginBounds.Height - (RENVEVIACustomPagePadding * 2) - 20
                End If
            End If
        Next

        Rowcoord.Add(New Point(cStartMem, g.Rows - 1))

        For Each pstart As Point In ColumnCoord
            For Each pEnd As Point In Rowcoord
                ' GetCellRange takes the first row, first column, last row and last column, so
                ' each image covers one row slice crossed with one column slice.
                Dim cr As C1.Win.C1FlexGrid.CellRange = g.GetCellRange(pEnd.X, pstart.X, pEnd.Y, pstart.Y)
                ImageList.Add(g.CreateImage(cr))
            Next
        Next

        Return ImageList
    End Function

    ''' <summary>
    ''' Gives the ratios of a fixed 850 by 1100 page to PrintDocumentSize. For example, a document
    ''' 1700 wide gives scaleX 0.5.
    ''' </summary>
    Public Sub CalcScaleForFit(ByVal xPage As Integer, ByVal yPage As Integer, ByRef scaleX As Single, ByRef scaleY As Single)
        scaleX = maxWidth / PrintDocumentSize.Width
        scaleY = maxheight / PrintDocumentSize.Height

    End Sub

    ''' <summary>
    ''' curpage is the page number kept by PrintDecoration. pgCount counts custom pages, objcount is
    ''' the next item in RENVEVIACustomPrintObjects, and imageCount is the next grid slice to
    ''' resume, or -1 when no grid is pending.
    ''' </summary>
    Dim curpage As Integer = -1
    Dim pgCount As Integer
    Dim objcount As Integer

    Dim imageCount As Integer = -1

    Dim maxWidth As Integer = 850
    Dim maxheight As Integer = 1100

    ''' <summary>
    ''' Created in PrintShowDialog. PrintDocumentPage and PrintDecoration both use it, so printing
    ''' must go through that dialog first.
    ''' </summary>
    Dim frmPrint As PrinterForm

    Dim marginOffset As Integer = 200

    ''' <summary>
    ''' Needed before each custom print, because the counters and the cancel flag persist across
    ''' PrintDocumentPage calls and print jobs.
    ''' </summary>
    Friend Sub ResetPrintCounters()
        curpage = -1
        pgCount = 0
        objcount = 0
        imageCount = -1
        RENVEVIACancelPrint = False
    End Sub

    ''' <summary>
    ''' Draws one page per call. In custom mode it decorates page pgCount+1, shows the progress
    ''' form, finishes any grid slices held over from the last page, and then lays out items from
    ''' objcount downward. When an item does not fit, its index is saved, HasMorePages is set, and
    ''' the method returns so that the next call resumes from there.
    ''' </summary>
    Public Overrides Sub PrintDocumentPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        If RENVEVIACustomPagePrinting Then
            If RENVEVIACancelPrint Then Exit Sub
            frmPrint.Diagram.RENVEVIAPageConfiguration.PaintPage(e, pgCount + 1, -1, -1, -1, -1)
            frmPrint.Show()
            If PrinterCancelCheck(frmPrint, pgCount, RENVEVIAMaxPrintPages) Then
                RENVEVIACancelPrint = True
                Exit Sub
            End If
            Dim FirstPage As Boolean = True
            Dim nextHeight As New PointF(e.MarginBounds.Left + RENVEVIACustomPagePadding, e.MarginBounds.Top + RENVEVIACustomPagePadding)

            ' Resumes a grid that broke across pages. Once its remaining slices are drawn,
            ' objcount moves past the grid.
            If imageCount > -1 Then
                For I As Integer = imageCount To RENVEVIACustomPrintImages.Count - 1
                    Dim img As Image = RENVEVIACustomPrintImages(I)
                    If (nextHeight.Y + img.Height) > e.MarginBounds.Bottom Then
                        pgCount += 1
                        imageCount = I
                        e.HasMorePages = True
                        ' CheckPageinfo with False draws nothing and returns False, so the print
                        ' continues.
                        RENVEVIACancelPrint = CheckPageinfo(False, pgCount, objcount, e.Graphics)
                        Exit Sub
                    End If

                    Dim fitX As Single = img.Width

                    ' Images wider than the margin width minus one padding are squeezed to that
                    ' width while keeping their height.
                    If fitX > (e.MarginBounds.Width - RENVEVIACustomPagePadding) Then
                        fitX = e.MarginBounds.Width - RENVEVIACustomPagePadding
                    End If
                    e.Graphics.DrawImage(img, nextHeight.X, nextHeight.Y, fitX, img.Height)

                    nextHeight.Y += img.Height + RENVEVIACustomItemPadding
                Next
                objcount += 1
                imageCount = -1
            End If
            FirstPage = True


            For I As Integer = objcount To RENVEVIACustomPrintObjects.Count - 1
                If TypeOf RENVEVIACustomPrintObjects(I) Is Label Then
                    Dim lbl As Label = RENVEVIACustomPrintObjects(I)
                    ' A label whose Tag is True starts a section. When
                    ' RENVEVIACustomPrintSectionNewPage is on, it goes to a new page unless nothing
                    ' has been drawn on this one yet.
                    If Not FirstPage And RENVEVIACustomPrintSectionNewPage And CBool(lbl.Tag) Then
                        objcount = I
                        pgCount += 1
                        e.HasMorePages = True
                        RENVEVIACancelPrint = CheckPageinfo(FirstPage, pgCount, objcount, e.Graphics)
                        Exit For
                    End If
                    ' The text is measured against the padded page width and the height left on
                    ' the page. At least 10 units must remain below it, or the label moves to the
                    ' next page.
                    Dim sizeF As New SizeF(e.MarginBounds.Width - RENVEVIACustomPagePadding * 2, e.MarginBounds.Bottom - nextHeight.Y)
                    Dim size1 As SizeF = e.Graphics.MeasureString(lbl.Text, lbl.Font, sizeF)

                    If (nextHeight.Y + size1.Height + 10) > e.MarginBounds.Bottom Then
                        objcount = I
                        pgCount += 1
                        e.HasMorePages = True
                        ' If the item is first on an otherwise blank page, it can never fit.
                        ' CheckPageinfo then writes a notice and returns True, which cancels the
                        ' print rather than producing blank pages forever.
                        RENVEVIACancelPrint = CheckPageinfo(FirstPage, pgCount, objcount, e.Graphics)
                        Exit For
                    End If
                    e.Graphics.DrawString(lbl.Text, lbl.Font, Brushes.Black, New RectangleF(nextHeight.X, nextHeight.Y, size1.Width, size1.Height))

                    nextHeight.Y += size1.Height
                    FirstPage = False
                ElseIf TypeOf RENVEVIACustomPrintObjects(I) Is C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Then
                    Dim grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = RENVEVIACustomPrintObjects(I)
                    ' The grid is sliced again each time it is reached, using the current Y as the
                    ' top of the first slice.
                    RENVEVIACustomPrintImages = GetGridImages(grid, nextHeight.Y, e)

                    For J As Integer = 0 To RENVEVIACustomPrintImages.Count - 1
                        Dim img As Image = RENVEVIACustomPrintImages(J)
                        If (nextHeight.Y + img.Height) > e.MarginBounds.Bottom Then
                            objcount = I
                            pgCount += 1
                            imageCount = J
                            e.HasMorePages = True
                            RENVEVIACancelPrint = CheckPageinfo(FirstPage, pgCount, objcount, e.Graphics)
                            Exit Sub
                        End If
                        Dim fitX As Single = img.Width
                        If fitX > (e.MarginBounds.Width - RENVEVIACustomPagePadding) Then
                            fitX = e.MarginBounds.Width - RENVEVIACustomPagePadding
                        End If
                        e.Graphics.DrawImage(img, nextHeight.X, nextHeight.Y, fitX, img.Height)

                        nextHeight.Y += img.Height + RENVEVIACustomItemPadding
                        FirstPage = False
                    Next

                ElseIf TypeOf RENVEVIACustomPrintObjects(I) Is Bitmap Then
                    ' FirstPage is lowered before CheckPageinfo, so that call returns False here.
                    FirstPage = False
                    Dim Ratio As Single
                    Dim img As Bitmap
                    img = RENVEVIACustomPrintObjects(I)

                    RENVEVIACancelPrint = CheckPageinfo(FirstPage, pgCount, objcount, e.Graphics)

                    ' The bitmap is scaled to fill the padded width if it is wider than tall, or
                    ' the padded height otherwise. For example, a 2000 by 1000 image with a 700
                    ' margin width and 10 padding gives a usable width of 680 and a ratio of about
                    ' 2.94, so it is drawn 680 by 340.
                    If img.Width > img.Height Then
                        Ratio = img.Width / (e.MarginBounds.Width - RENVEVIACustomPagePadding - RENVEVIACustomPagePadding)
                        e.Graphics.DrawImage(img, nextHeight.X, nextHeight.Y, e.MarginBounds.Width - RENVEVIACustomPagePadding - RENVEVIACustomPagePadding, img.Height / Ratio)
                    Else
                        Ratio = img.Height / (e.MarginBounds.Height - RENVEVIACustomPagePadding - RENVEVIACustomPagePadding)
                        e.Graphics.DrawImage(img, nextHeight.X, nextHeight.Y, img.Width / Ratio, e.MarginBounds.Height - RENVEVIACustomPagePadding - RENVEVIACustomPagePadding)
                    End If

                    e.HasMorePages = True
                    objcount += 1

                    ' Each bitmap ends its page. Another page follows only if items remain.
                    If objcount > RENVEVIACustomPrintObjects.Count - 1 Then
                        e.HasMorePages = False
                    Else
                        e.HasMorePages = True
                    End If
                    pgCount += 1
                    nextHeight.Y += img.Height + RENVEVIACustomItemPadding
                    Exit Sub
                End If

            Next

            ' Once every item has been placed with no page break pending, the counters are cleared
            ' for the next print.
            If e.HasMorePages = False Then
                pgCount = 0
                objcount = 0
            End If

        Else
            ' Ordinary printing continues only while the progress form is visible, so closing it
            ' in PrintDecoration stops further pages.
            If frmPrint.Visible Then
                MyBase.PrintDocumentPage(sender, e)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only for a blank first page, after writing a notice in its top-left corner.
    ''' Callers store the result as the cancel flag.
    ''' </summary>
    Public Function CheckPageinfo(ByVal Firstpage As Boolean, ByVal pgcount As Integer, ByVal objcount As Integer, ByVal g As Drawing.Graphics) As Boolean
        If Firstpage = True Then
            g.DrawString("Print Preview is unable to render the document.", FORMMDI.Font, Brushes.Black, New RectangleF(10, 10, 400, 20))
            g.DrawString("Try changing the margin widths or try changing the page size in 'Page Setup'.", FORMMDI.Font, Brushes.Black, New RectangleF(10, 30, 400, 100))
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' For the workspace or visual diagram without a background image, this is the content size
    ''' plus 128. Together with the 64 offset in PrintDocumentTopLeft, that leaves 64 on each side.
    ''' For example, content of 400 by 300 prints as 528 by 428. Reading RENVEVIABackgroundImage may
    ''' add an empty background image.
    ''' </summary>
    Public Overrides ReadOnly Property PrintDocumentSize As SizeF
        Get
            If Name = "DiagramWS" Or Name = "DiagramVS" Then
                If RENVEVIABackgroundImage.Image Is Nothing Then
                    Dim rect As RectangleF = Document.ComputeBounds
                    rect.Width = rect.Width + 128
                    rect.Height = rect.Height + 128
                    Return rect.Size
                Else
                    Return MyBase.PrintDocumentSize
                End If
            Else
                Return MyBase.PrintDocumentSize
            End If
        End Get
    End Property

    Public Overrides Sub Print()
        MyBase.Print()
    End Sub

    Protected Overrides Sub PrintView(g As Drawing.Graphics, clipRect As RectangleF)
        MyBase.PrintView(g, clipRect)
    End Sub

    Public Overrides Sub PrintPreview()
        MyBase.PrintPreview()
    End Sub

    ''' <summary>
    ''' Builds the progress form and copies the margins, orientation and page scaling from
    ''' RENVEVIAPageConfiguration onto the print document. The paper size is the first printer size
    ''' whose RawKind matches, and it is left unchanged if none matches. A Scaling of 75 becomes a
    ''' PrintScale of 0.75. The modal result of the form is returned to the base print call.
    ''' </summary>
    Protected Overrides Function PrintShowDialog(pd As System.Drawing.Printing.PrintDocument) As System.Windows.Forms.DialogResult
        frmPrint = New PrinterForm
        pd.DefaultPageSettings.Margins.Left = RENVEVIAPageConfiguration.marginLeft
        pd.DefaultPageSettings.Margins.Top = RENVEVIAPageConfiguration.marginTop
        pd.DefaultPageSettings.Margins.Bottom = RENVEVIAPageConfiguration.marginBottom
        pd.DefaultPageSettings.Margins.Right = RENVEVIAPageConfiguration.marginRight
        pd.DefaultPageSettings.Landscape = RENVEVIAPageConfiguration.Landscape

        For I As Integer = 0 To pd.PrinterSettings.PaperSizes.Count - 1
            If pd.PrinterSettings.PaperSizes(I).RawKind = RENVEVIAPageConfiguration.PaperKind Then
                pd.DefaultPageSettings.PaperSize = pd.PrinterSettings.PaperSizes(I)
                Exit For
            End If
        Next

        PrintScale = RENVEVIAPageConfiguration.Scaling / 100

        PrinterDoc = pd
        ' The print progress window goes when a print or preview ends.
        AddHandler pd.EndPrint, Sub(s, e)
                                    If Not PrinterCancel Is Nothing Then PrinterCancel.Close()
                                    PrinterCancel = Nothing
                                End Sub
        ' The form keeps this diagram, so the page decoration drawn during printing comes from
        ' this view's configuration.
        frmPrint.Diagram = Me
        frmPrint.Visible = False
        frmPrint.TopMost = False
        Return frmPrint.ShowDialog
    End Function
    ''' <summary>
    ''' With no background image, printing starts 64 units above and to the left of the content
    ''' bounds. Otherwise it starts at the document origin, so the background prints from 0,0.
    ''' </summary>
    Public Overrides ReadOnly Property PrintDocumentTopLeft As System.Drawing.PointF
        Get
            If Name = "DiagramWS" Or Document.Name = "DiagramVS" Then
                If RENVEVIABackgroundImage.Image Is Nothing Then
                    Dim rect As RectangleF = Document.ComputeBounds
                    Return New PointF(rect.X - 64, rect.Y - 64)
                Else
                    Return New PointF(0, 0)
                End If
            Else
                Return New PointF(0, 0)
            End If
        End Get
    End Property

    Dim printAttempt As Integer

    ''' <summary>
    ''' Rotates the selection a quarter turn about the center of its bounds. It asks once if a
    ''' locked object is found, disconnects pipes from ports, then moves each junction and rotates
    ''' each pipe point, snapping every result to the grid.
    ''' </summary>
    Friend Sub RENVEVIARotateSelection(Clockwise As Boolean)
        RENVEVIABoundsCompute(True)
        Dim ptCenter As PointF = AFTDiagramGlobal.Centerf(RENVEVIABoundsSelectedAll)
        ' After a turn, the vertical half-extent equals half the old width, so a center too close
        ' to the top is pushed down by the shortfall plus one cell. For example, bounds 0 to 200
        ' wide and 0 to 100 high give a center of (100,50). Since 50 is at most 100, Y becomes
        ' 50+50+10 = 110 with a cell of 10. The X test works the same way using the height.
        If (ptCenter.Y <= (RENVEVIABoundsSelectedAll.Right - RENVEVIABoundsSelectedAll.Left) / 2) Then
            ptCenter.Y = ptCenter.Y + Math.Abs(ptCenter.Y - (RENVEVIABoundsSelectedAll.Right - RENVEVIABoundsSelectedAll.Left) / 2) + GridCellSize.Width
        End If
        If (ptCenter.X <= (RENVEVIABoundsSelectedAll.bottom - RENVEVIABoundsSelectedAll.Top) / 2) Then
            ptCenter.X = ptCenter.X + Math.Abs(ptCenter.X - (RENVEVIABoundsSelectedAll.bottom - RENVEVIABoundsSelectedAll.Top) / 2) + GridCellSize.Width
        End If

        Dim UL As New PointF(RENVEVIABoundsSelectedAll.Left, RENVEVIABoundsSelectedAll.Top)
        Dim pNew As PointF
        For Each docobj As Northwoods.Go.GoObject In Selection
            If TypeOf docobj Is AFTDiagramImage Then
                Dim jct As AFTDiagramJunction = CType(docobj.Parent, AFTDiagramJunction)
                ' At the first locked object, answering Yes goes ahead with the rotation and
                ' answering No cancels the whole rotation.
                If jct.AFTJunction.Locked Then
                    If MsgBox("Some of the objects you are trying to rotate are locked.  Do you still want to rotate the objects?", MsgBoxStyle.YesNo, AFTAppName) = MsgBoxResult.Yes Then
                        Exit For
                    Else
                        Return
                    End If
                End If
            ElseIf TypeOf docobj Is AFTDiagramPipe Then
                Dim pipe As AFTDiagramPipe = CType(docobj, AFTDiagramPipe)
                If pipe.AFTPipe.Locked Then
                    If MsgBox("Some of the objects you are trying to rotate are locked.  Do you still want to rotate the objects?", MsgBoxStyle.YesNo, AFTAppName) = MsgBoxResult.Yes Then
                        Exit For
                    Else
                        Return
                    End If
                End If
            End If
        Next

        For Each docobj As Northwoods.Go.GoObject In Selection
            If TypeOf docobj Is AFTDiagramImage Then
                Dim jct As AFTDiagramJunction = CType(docobj.Parent, AFTDiagramJunction)
                ' Every pipe on a selected junction's port is disconnected at both ends, including
                ' pipes that are not selected, so moving junctions does not drag their pipes
                ' along.
                For Each l As AFTDiagramPipe In jct.Port.Links
                    l.ToPort = Nothing
                    l.FromPort = Nothing
                Next
            ElseIf TypeOf docobj Is AFTDiagramPipe Then
                Dim pipe As AFTDiagramPipe = CType(docobj, AFTDiagramPipe)
                Dim aftlist As New List(Of PointF)
                pipe.RealLink.FromPort = Nothing
                pipe.RealLink.ToPort = Nothing
                pipe.FromPort = Nothing
                pipe.ToPort = Nothing
            End If
        Next
        For Each docobj As Northwoods.Go.GoObject In Selection
            If TypeOf docobj Is AFTDiagramImage Then
                Dim jct As AFTDiagramJunction = CType(docobj.Parent, AFTDiagramJunction)
                If Clockwise Then
                    ' In screen coordinates, where Y points down, clockwise maps (dx,dy) from the
                    ' center to (-dy,dx). For example, about (100,110), the point (150,110) goes
                    ' to (100,160).
                    pNew = New PointF(ptCenter.X - (docobj.Center.Y - ptCenter.Y), ptCenter.Y + (docobj.Center.X - ptCenter.X))
                Else
                    pNew = New PointF(ptCenter.X + (docobj.Center.Y - ptCenter.Y), ptCenter.Y - (docobj.Center.X - ptCenter.X))
                End If
                pNew = Grid.SnapPoint(pNew, Nothing, Me)
                ' After snapping, the node is shifted by the difference between the image center
                ' and the snapped point, so the image center lands on that point.
                Dim mX As Single = docobj.Center.X - pNew.X
                Dim mY As Single = docobj.Center.Y - pNew.Y
                docobj.Parent.Center = New PointF(docobj.Parent.Center.X - mX, docobj.Parent.Center.Y - mY)
            ElseIf TypeOf docobj Is AFTDiagramPipe Then
                Dim pipe As AFTDiagramPipe = CType(docobj, AFTDiagramPipe)
                Dim aftlist As New List(Of PointF)
                For I As Integer = 0 To pipe.RealLink.PointsCount - 1
                    Dim pt As PointF = pipe.RealLink.GetPoint(I)
                    If Clockwise Then
                        pNew = New PointF(ptCenter.X - (pt.Y - ptCenter.Y), ptCenter.Y + (pt.X - ptCenter.X))
                    Else
                        pNew = New PointF(ptCenter.X + (pt.Y - ptCenter.Y), ptCenter.Y - (pt.X - ptCenter.X))
                    End If
                    pNew = Grid.SnapPoint(pNew, Nothing, Me)
                    aftlist.Add(pNew)
                Next
                ' The rotated and snapped points replace the whole stroke before the pipe is
                ' snapped to the grid.
                pipe.RealLink.SetPoints(aftlist.ToArray())
                pipe.RENVEVIASnapToGrid(Me)
            End If
        Next

    End Sub


End Class
