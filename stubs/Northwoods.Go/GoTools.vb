' Stand-in for the Northwoods GoDiagram library (Northwoods.Go): the view's mouse tools (the idle
' manager, selecting, dragging, rubber-band selecting, reshaping strokes by their point handles).
Imports System.Drawing
Imports System.Windows.Forms

Namespace Northwoods.Go

    ''' <summary>
    ''' A way of handling the mouse in a view. The view calls Start when it becomes the view's Tool,
    ''' the DoMouse... methods with the input, and Stop when it is replaced.
    ''' </summary>
    <Serializable()>
    Public MustInherit Class GoTool

        <NonSerialized()> Private mView As GoView
        Private mInTransaction As Boolean

        Public Property CurrentObject As GoObject
        ''' <summary>The name the open transaction is finished with; Nothing aborts it.</summary>
        Public Property TransactionResult As String

        Protected Sub New()
        End Sub

        Protected Sub New(ByVal view As GoView)
            mView = view
        End Sub

        Public Property View As GoView
            Get
                Return mView
            End Get
            Set(ByVal value As GoView)
                mView = value
            End Set
        End Property

        Public ReadOnly Property Selection As GoSelection
            Get
                Return mView.Selection
            End Get
        End Property

        Public ReadOnly Property FirstInput As GoInputEventArgs
            Get
                Return mView.FirstInput
            End Get
        End Property

        Public ReadOnly Property LastInput As GoInputEventArgs
            Get
                Return mView.LastInput
            End Get
        End Property

        Public Overridable Function CanStart() As Boolean
            Return False
        End Function

        Public Overridable Sub Start()
        End Sub

        Public Overridable Sub [Stop]()
        End Sub

        Public Overridable Sub DoMouseDown()
        End Sub

        Public Overridable Sub DoMouseMove()
        End Sub

        Public Overridable Sub DoMouseUp()
        End Sub

        ''' <summary>Hands the view back to its default tool.</summary>
        Public Sub StopTool()
            If mView IsNot Nothing AndAlso mView.Tool Is Me Then mView.Tool = Nothing
        End Sub

        Public Sub StartTransaction()
            If mInTransaction Then Exit Sub
            mInTransaction = mView.StartTransaction()
            TransactionResult = Nothing
        End Sub

        Public Sub StopTransaction()
            If Not mInTransaction Then Exit Sub
            mInTransaction = False
            If TransactionResult Is Nothing Then
                mView.AbortTransaction()
            Else
                mView.FinishTransaction(TransactionResult)
            End If
        End Sub

        ''' <summary>
        ''' Selects what a click at evt hits: alone, or toggled with Control, or added with Shift. A
        ''' click on the background clears the selection unless a key is held.
        ''' </summary>
        Public Overridable Sub DoSelect(ByVal evt As GoInputEventArgs)
            Dim obj As GoObject = mView.PickObject(True, False, evt.DocPoint, True)
            If obj Is Nothing Then
                If Not (evt.Control OrElse evt.Shift) Then Selection.Clear()
            ElseIf evt.Control Then
                If Selection.Contains(obj) Then Selection.Remove(obj) Else Selection.Add(obj)
            ElseIf evt.Shift Then
                Selection.Add(obj)
            Else
                Selection.Select(obj)
            End If
        End Sub

        ''' <summary>Raises the view's single-click event for what evt hits; True when it hit an object.</summary>
        Public Overridable Function DoClick(ByVal evt As GoInputEventArgs) As Boolean
            Dim obj As GoObject = mView.PickObject(True, False, evt.DocPoint, False)
            If obj IsNot Nothing Then
                mView.RaiseObjectSingleClicked(New GoObjectEventArgs(obj, evt))
                Return True
            End If
            mView.RaiseBackgroundSingleClicked(evt)
            Return False
        End Function

        Public Shared Function SubtractPoints(ByVal a As PointF, ByVal b As PointF) As SizeF
            Return New SizeF(a.X - b.X, a.Y - b.Y)
        End Function
    End Class

    ''' <summary>The idle tool: starts the first mouse-down, mouse-move or mouse-up tool able to start.</summary>
    Public Class GoToolManager
        Inherits GoTool

        Public Sub New(ByVal view As GoView)
            MyBase.New(view)
        End Sub

        Private Function StartFirst(ByVal tools As System.Collections.Generic.List(Of GoTool)) As GoTool
            For Each t As GoTool In tools.ToArray()
                If t.View Is Nothing Then t.View = View
                If t.CanStart() Then
                    View.Tool = t
                    Return t
                End If
            Next
            Return Nothing
        End Function

        Public Overrides Sub DoMouseDown()
            Dim t As GoTool = StartFirst(View.MouseDownTools)
            If t IsNot Nothing Then t.DoMouseDown()
        End Sub

        Public Overrides Sub DoMouseMove()
            If FirstInput.Buttons = MouseButtons.None OrElse LastInput.Buttons = MouseButtons.None Then Exit Sub
            Dim d As Size = SystemInformation.DragSize
            If Math.Abs(LastInput.ViewPoint.X - FirstInput.ViewPoint.X) <= d.Width \ 2 AndAlso Math.Abs(LastInput.ViewPoint.Y - FirstInput.ViewPoint.Y) <= d.Height \ 2 Then Exit Sub
            Dim t As GoTool = StartFirst(View.MouseMoveTools)
            If t IsNot Nothing Then t.DoMouseMove()
        End Sub

        Public Overrides Sub DoMouseUp()
            Dim t As GoTool = StartFirst(View.MouseUpTools)
            If t IsNot Nothing Then t.DoMouseUp()
        End Sub
    End Class

    ''' <summary>Selects on a click.</summary>
    <Serializable()>
    Public Class GoToolSelecting
        Inherits GoTool

        Public Sub New(ByVal view As GoView)
            MyBase.New(view)
        End Sub

        Public Overrides Function CanStart() As Boolean
            Return LastInput.Buttons <> MouseButtons.None
        End Function

        Public Overrides Sub DoMouseUp()
            DoSelect(LastInput)
            DoClick(LastInput)
            StopTool()
        End Sub
    End Class

    ''' <summary>
    ''' Moves the selection with the mouse. The object grabbed keeps its offset to the mouse; on the
    ''' drop the moved objects snap to the grid unless GridSnapDrag is None, and the move is one undo
    ''' step named "Move Selection".
    ''' </summary>
    <Serializable()>
    Public Class GoToolDragging
        Inherits GoTool

        Public Property SelectsWhenStarts As Boolean = True
        Public Property MoveOffset As SizeF
        Public Property EffectiveSelection As GoSelection
        Private mMoved As Boolean

        Public Sub New(ByVal view As GoView)
            MyBase.New(view)
        End Sub

        Public Overrides Function CanStart() As Boolean
            If FirstInput.Buttons <> MouseButtons.Left Then Return False
            Dim obj As GoObject = View.PickObject(True, False, FirstInput.DocPoint, True)
            Return obj IsNot Nothing AndAlso obj.DraggedObject.CanMove()
        End Function

        Public Overrides Sub Start()
            If CurrentObject Is Nothing Then CurrentObject = View.PickObject(True, False, FirstInput.DocPoint, True)
            If CurrentObject Is Nothing Then
                StopTool()
                Exit Sub
            End If
            If Not Selection.Contains(CurrentObject) Then
                If FirstInput.Shift OrElse FirstInput.Control Then Selection.Add(CurrentObject) Else Selection.Select(CurrentObject)
            End If
            MoveOffset = SubtractPoints(FirstInput.DocPoint, CurrentObject.Position)
            StartTransaction()
            EffectiveSelection = ComputeEffectiveSelection(Selection, True)
            mMoved = False
        End Sub

        ''' <summary>
        ''' The objects a move really moves: what each dragged part drags (its node), the movable
        ''' ones only, and none whose ancestor is also moved.
        ''' </summary>
        Public Overridable Function ComputeEffectiveSelection(ByVal coll As IGoCollection, ByVal move As Boolean) As GoSelection
            Dim all As New System.Collections.Generic.List(Of GoObject)
            For Each o As GoObject In coll
                Dim d As GoObject = o.DraggedObject
                If move AndAlso Not d.CanMove() Then Continue For
                If Not all.Contains(d) Then all.Add(d)
            Next
            Dim result As New GoSelection(Nothing)
            For Each o As GoObject In all
                Dim p As GoObject = o.Parent
                Dim covered As Boolean = False
                While p IsNot Nothing
                    If all.Contains(p) Then covered = True : Exit While
                    p = p.Parent
                End While
                If Not covered Then result.Add(o)
            Next
            Return result
        End Function

        Private Sub MoveTo(ByVal grid As Boolean)
            If CurrentObject Is Nothing OrElse EffectiveSelection Is Nothing Then Exit Sub
            Dim target As New PointF(LastInput.DocPoint.X - MoveOffset.Width, LastInput.DocPoint.Y - MoveOffset.Height)
            If View.GridSnapDrag = GoViewSnapStyle.Jump Then target = View.SnapPoint(target, CurrentObject)
            Dim delta As SizeF = SubtractPoints(target, CurrentObject.Position)
            If delta.IsEmpty AndAlso Not grid Then Exit Sub
            View.MoveSelection(EffectiveSelection, delta, grid)
            mMoved = True
        End Sub

        Public Overrides Sub DoMouseMove()
            MoveTo(False)
        End Sub

        Public Overrides Sub DoMouseUp()
            MoveTo(View.GridSnapDrag <> GoViewSnapStyle.None)
            If mMoved Then
                TransactionResult = "Move Selection"
                Dim target As GoObject = View.PickObject(True, False, LastInput.DocPoint, True)
                If target IsNot Nothing AndAlso Not Selection.Contains(target) Then target.OnSelectionDropped(New GoObjectEventArgs(target, LastInput), View)
                View.RaiseSelectionMoved()
            End If
            StopTool()
        End Sub

        Public Overrides Sub [Stop]()
            StopTransaction()
            CurrentObject = Nothing
            EffectiveSelection = Nothing
            MoveOffset = SizeF.Empty
        End Sub
    End Class

    ''' <summary>Selects the objects in a box dragged over the background.</summary>
    <Serializable()>
    Public Class GoToolRubberBanding
        Inherits GoTool

        Public Property Box As Rectangle

        Public Sub New(ByVal view As GoView)
            MyBase.New(view)
        End Sub

        Public Overrides Function CanStart() As Boolean
            Return FirstInput.Buttons = MouseButtons.Left AndAlso View.PickObject(True, False, FirstInput.DocPoint, True) Is Nothing
        End Function

        ''' <summary>The box from the first to the last mouse point, in view coordinates.</summary>
        Public Overridable Function ComputeRubberBandBox() As Rectangle
            Dim a As Point = FirstInput.ViewPoint, b As Point = LastInput.ViewPoint
            Return Rectangle.FromLTRB(Math.Min(a.X, b.X), Math.Min(a.Y, b.Y), Math.Max(a.X, b.X), Math.Max(a.Y, b.Y))
        End Function

        Public Overrides Sub DoMouseMove()
            Box = ComputeRubberBandBox()
            View.Invalidate()
        End Sub

        Public Overrides Sub DoMouseUp()
            Box = ComputeRubberBandBox()
            If Box.Width < 2 AndAlso Box.Height < 2 Then
                DoSelect(LastInput)
                DoClick(LastInput)
            Else
                DoRubberBand(Box)
            End If
            StopTool()
        End Sub

        ''' <summary>
        ''' Selects what box (view coordinates) picks with the view's SelectInRectangleStyle:
        ''' instead of the selection, or toggled with Control, or added with Shift.
        ''' </summary>
        Public Overridable Sub DoRubberBand(ByVal box As Rectangle)
            Dim picked As GoCollection = View.PickObjectsInRectangle(True, False, View.ConvertViewToDoc(box), View.SelectInRectangleStyle, Nothing, Integer.MaxValue)
            Dim evt As GoInputEventArgs = LastInput
            If Not (evt.Control OrElse evt.Shift) Then Selection.Clear()
            For Each o As GoObject In picked
                If evt.Control AndAlso Selection.Contains(o) Then Selection.Remove(o) Else Selection.Add(o)
            Next
        End Sub

        Public Overrides Sub [Stop]()
            Box = Rectangle.Empty
            View.Invalidate()
        End Sub
    End Class

    ''' <summary>Reshapes a selected stroke by dragging one of its point handles; one undo step named "Resize".</summary>
    Public Class GoToolResizing
        Inherits GoTool

        Private mHandle As GoSelectionHandle

        Public Sub New(ByVal view As GoView)
            MyBase.New(view)
        End Sub

        Public Overrides Function CanStart() As Boolean
            If FirstInput.Buttons <> MouseButtons.Left Then Return False
            Dim h As GoSelectionHandle = View.FindHandle(FirstInput.DocPoint)
            Return h IsNot Nothing AndAlso TypeOf h.HandledObject Is GoStroke AndAlso h.SelectedObject IsNot Nothing AndAlso h.SelectedObject.Reshapable
        End Function

        Public Overrides Sub Start()
            mHandle = View.FindHandle(FirstInput.DocPoint)
            If mHandle Is Nothing Then
                StopTool()
                Exit Sub
            End If
            StartTransaction()
        End Sub

        Private Sub MoveHandle(ByVal snap As Boolean)
            If mHandle Is Nothing Then Exit Sub
            Dim s As GoStroke = CType(mHandle.HandledObject, GoStroke)
            If mHandle.HandleID >= s.PointsCount Then Exit Sub
            Dim p As PointF = LastInput.DocPoint
            If snap Then p = View.SnapPoint(p, s)
            s.SetPoint(mHandle.HandleID, p)
        End Sub

        Public Overrides Sub DoMouseMove()
            MoveHandle(View.GridSnapDrag = GoViewSnapStyle.Jump)
        End Sub

        Public Overrides Sub DoMouseUp()
            MoveHandle(View.GridSnapDrag <> GoViewSnapStyle.None)
            TransactionResult = "Resize"
            View.RaiseSelectionMoved()
            StopTool()
        End Sub

        Public Overrides Sub [Stop]()
            StopTransaction()
            mHandle = Nothing
        End Sub
    End Class

End Namespace
