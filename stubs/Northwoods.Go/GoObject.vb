' Stand-in for the Northwoods GoDiagram library (Northwoods.Go): the base diagram object and groups.
' Objects live in document coordinates; changes are reported to the document for its undo manager.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms

Namespace Northwoods.Go

    <Serializable()>
    Public MustInherit Class GoObject

        Public Const ChangedBounds As Integer = 1001
        Public Const ChangedVisible As Integer = 1003
        Public Const ChangedSelectable As Integer = 1004
        Public Const ChangedMovable As Integer = 1005

        Friend mBounds As RectangleF
        Friend mParent As GoGroup
        <NonSerialized()> Friend mLayer As GoLayer
        ''' <summary>The view owning an object kept outside the layers (the view's grid).</summary>
        <NonSerialized()> Friend mOwnerView As GoView
        Private mVisible As Boolean = True

        Public Property Printable As Boolean = True
        ''' <summary>
        ''' Selectable, Movable and the other flags here are plain auto-properties, so setting one
        ''' never calls Changed and the undo manager records nothing. In GoDiagram, each of these
        ''' setters reports its change to the document under a subhint such as ChangedSelectable or
        ''' ChangedMovable, and that change can be undone.
        ''' </summary>
        Public Property Selectable As Boolean = True
        Public Property Movable As Boolean = True
        Public Property Resizable As Boolean = True
        Public Property Reshapable As Boolean = True
        Public Property Deletable As Boolean = True
        Public Property Copyable As Boolean = True
        ''' <summary>When True, dragging this part of a node drags the whole node.</summary>
        Public Property DragsNode As Boolean

        Public Shared ReadOnly Property NullRect As RectangleF
            Get
                Return New RectangleF(0, 0, 0, 0)
            End Get
        End Property

        ''' <summary>Packs a size into a rectangle, for the rectangle slots of a change record.</summary>
        Public Shared Function MakeRect(ByVal s As SizeF) As RectangleF
            Return New RectangleF(0, 0, s.Width, s.Height)
        End Function

        ''' <summary>Packs a number into a rectangle, for the rectangle slots of a change record.</summary>
        Public Shared Function MakeRect(ByVal v As Single) As RectangleF
            Return New RectangleF(v, 0, 0, 0)
        End Function

#Region "Geometry"
        Public Overridable Property Bounds As RectangleF
            Get
                Return mBounds
            End Get
            Set(ByVal value As RectangleF)
                If value = mBounds Then Exit Property
                Dim old As RectangleF = mBounds
                InvalidateViews()
                mBounds = value
                OnBoundsChanged(old)
                Changed(ChangedBounds, 0, Nothing, old, 0, Nothing, value)
                AfterBoundsChanged()
            End Set
        End Property

        ''' <summary>Tells the parent and the document that the bounds changed, and repaints.</summary>
        Friend Sub AfterBoundsChanged()
            If mParent IsNot Nothing Then mParent.OnChildBoundsChanged(Me)
            Dim doc As GoDocument = Document
            If doc IsNot Nothing Then doc.IncludeBounds(mBounds)
            InvalidateViews()
        End Sub

        Protected Overridable Sub OnBoundsChanged(ByVal old As RectangleF)
        End Sub

        Public Property Position As PointF
            Get
                Return mBounds.Location
            End Get
            Set(ByVal value As PointF)
                Bounds = New RectangleF(value, mBounds.Size)
            End Set
        End Property

        Public Overridable Property Location As PointF
            Get
                Return Position
            End Get
            Set(ByVal value As PointF)
                Position = value
            End Set
        End Property

        Public Property Center As PointF
            Get
                Return New PointF(mBounds.X + mBounds.Width / 2, mBounds.Y + mBounds.Height / 2)
            End Get
            Set(ByVal value As PointF)
                Position = New PointF(value.X - mBounds.Width / 2, value.Y - mBounds.Height / 2)
            End Set
        End Property

        Public Property Left As Single
            Get
                Return mBounds.X
            End Get
            Set(ByVal value As Single)
                Position = New PointF(value, mBounds.Y)
            End Set
        End Property

        Public Property Top As Single
            Get
                Return mBounds.Y
            End Get
            Set(ByVal value As Single)
                Position = New PointF(mBounds.X, value)
            End Set
        End Property

        Public Property Width As Single
            Get
                Return mBounds.Width
            End Get
            Set(ByVal value As Single)
                Bounds = New RectangleF(mBounds.X, mBounds.Y, value, mBounds.Height)
            End Set
        End Property

        Public Property Height As Single
            Get
                Return mBounds.Height
            End Get
            Set(ByVal value As Single)
                Bounds = New RectangleF(mBounds.X, mBounds.Y, mBounds.Width, value)
            End Set
        End Property

        Public Property Size As SizeF
            Get
                Return mBounds.Size
            End Get
            Set(ByVal value As SizeF)
                Bounds = New RectangleF(mBounds.Location, value)
            End Set
        End Property

        Public ReadOnly Property Right As Single
            Get
                Return mBounds.Right
            End Get
        End Property

        Public ReadOnly Property Bottom As Single
            Get
                Return mBounds.Bottom
            End Get
        End Property

        Public Overridable Function ContainsPoint(ByVal p As PointF) As Boolean
            Return p.X >= mBounds.Left AndAlso p.X <= mBounds.Right AndAlso p.Y >= mBounds.Top AndAlso p.Y <= mBounds.Bottom
        End Function

        ''' <summary>The deepest visible object under p (this one or a child), or the deepest selectable one.</summary>
        Friend Overridable Function PickDeep(ByVal p As PointF, ByVal selectableOnly As Boolean) As GoObject
            If Not Visible OrElse Not ContainsPoint(p) Then Return Nothing
            If selectableOnly AndAlso Not CanSelect() Then Return Nothing
            Return Me
        End Function
#End Region

#Region "Place in the document"
        Public ReadOnly Property Parent As GoGroup
            Get
                Return mParent
            End Get
        End Property

        ''' <summary>The nearest node holding this object, or this object when it is a node.</summary>
        Public ReadOnly Property ParentNode As GoObject
            Get
                Dim o As GoObject = Me
                While o IsNot Nothing
                    If TypeOf o Is GoNode Then Return o
                    o = o.mParent
                End While
                Return Nothing
            End Get
        End Property

        Friend ReadOnly Property TopLevelObject As GoObject
            Get
                Dim o As GoObject = Me
                While o.mParent IsNot Nothing
                    o = o.mParent
                End While
                Return o
            End Get
        End Property

        Public ReadOnly Property Layer As GoLayer
            Get
                Return TopLevelObject.mLayer
            End Get
        End Property

        Friend Sub SetLayer(ByVal layer As GoLayer)
            mLayer = layer
        End Sub

        Public ReadOnly Property Document As GoDocument
            Get
                Dim l As GoLayer = Layer
                If l Is Nothing Then Return Nothing
                Return l.Document
            End Get
        End Property

        ''' <summary>The view that owns this object, for objects in a view's own layers.</summary>
        Public ReadOnly Property View As GoView
            Get
                Dim l As GoLayer = Layer
                If l Is Nothing Then Return TopLevelObject.mOwnerView
                Return l.View
            End Get
        End Property

        Public ReadOnly Property IsInDocument As Boolean
            Get
                Return Document IsNot Nothing
            End Get
        End Property

        Public Overridable Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)
                If mVisible = value Then Exit Property
                mVisible = value
                Changed(ChangedVisible, 0, Not value, NullRect, 0, value, NullRect)
                InvalidateViews()
            End Set
        End Property

        Friend Function CanSelect() As Boolean
            If Not Selectable Then Return False
            Dim l As GoLayer = Layer
            Return l Is Nothing OrElse l.AllowSelect
        End Function

        Friend Function CanMove() As Boolean
            If Not Movable Then Return False
            Dim l As GoLayer = Layer
            Return l Is Nothing OrElse l.AllowMove
        End Function

        ''' <summary>The object a drag moves when this one is dragged.</summary>
        Friend ReadOnly Property DraggedObject As GoObject
            Get
                Dim o As GoObject = Me
                While o.mParent IsNot Nothing AndAlso (o.DragsNode OrElse (TypeOf o.mParent Is GoNode AndAlso Not TypeOf o Is GoShape))
                    o = o.mParent
                End While
                Return o
            End Get
        End Property

        ''' <summary>Repaints every view that shows this object.</summary>
        Public Sub InvalidateViews()
            Dim l As GoLayer = Layer
            If l Is Nothing Then
                If TopLevelObject.mOwnerView IsNot Nothing Then TopLevelObject.mOwnerView.Invalidate()
                Exit Sub
            End If
            For Each v As GoView In GoView.ViewsOf(l.Document, l.View)
                v.Invalidate()
            Next
        End Sub
#End Region

#Region "Painting, selection, input"
        Public Overridable Sub Paint(ByVal g As Graphics, ByVal view As GoView)
        End Sub

        Public Overridable ReadOnly Property SelectionObject As GoObject
            Get
                Return Me
            End Get
        End Property

        ''' <summary>Gives this object a bounding handle in the selection.</summary>
        Public Overridable Sub AddSelectionHandles(ByVal sel As GoSelection, ByVal selectedObj As GoObject)
            RemoveSelectionHandles(sel)
            Dim h As New GoSelectionHandle
            h.HandledObject = Me
            h.SelectedObject = selectedObj
            h.Bounding = True
            sel.AddHandle(h)
        End Sub

        Public Overridable Sub RemoveSelectionHandles(ByVal sel As GoSelection)
            sel.RemoveHandles(Me)
        End Sub

        Public Overridable Function GetContextMenuStrip(ByVal view As GoView) As ContextMenuStrip
            Return Nothing
        End Function

        Public Overridable Function GetContextMenu(ByVal view As GoView) As GoContextMenu
            Return Nothing
        End Function

        ''' <summary>Called by the dragging tool to move this object.</summary>
        Public Overridable Sub DoMove(ByVal view As GoView, ByVal origLoc As PointF, ByVal newLoc As PointF)
            Location = newLoc
        End Sub

        ''' <summary>Called on the object a dragged selection is dropped on.</summary>
        Public Overridable Function OnSelectionDropped(ByVal evt As GoObjectEventArgs, ByVal view As GoView) As Boolean
            Return False
        End Function
#End Region

#Region "Changes and undo"
        ''' <summary>Reports a change of this object to its document (and so to the undo manager).</summary>
        Public Overridable Sub Changed(ByVal subhint As Integer, ByVal oldI As Integer, ByVal oldVal As Object, ByVal oldRect As RectangleF, ByVal newI As Integer, ByVal newVal As Object, ByVal newRect As RectangleF)
            Dim doc As GoDocument = Document
            If doc Is Nothing Then Exit Sub
            doc.RaiseChanged(GoDocument.ChangedObject, subhint, Me, oldI, oldVal, oldRect, newI, newVal, newRect)
        End Sub

        ''' <summary>Puts back the old (undo) or new (redo) value of a change record.</summary>
        Public Overridable Sub ChangeValue(ByVal e As GoChangedEventArgs, ByVal undo As Boolean)
            ' Only ChangedBounds and ChangedVisible are put back here, so undoing or redoing a
            ' ChangedSelectable or ChangedMovable record in this stub does nothing. GoDiagram's
            ' ChangeValue also restores those flag changes.
            Select Case e.SubHint
                Case ChangedBounds
                    Bounds = e.GetRect(undo)
                Case ChangedVisible
                    Visible = CBool(e.GetValue(undo))
            End Select
        End Sub
#End Region

        ''' <summary>A copy of this object, outside any document.</summary>
        Public Overridable Function Copy() As GoObject
            Dim o As GoObject = CType(MemberwiseClone(), GoObject)
            o.mParent = Nothing
            o.mLayer = Nothing
            o.mOwnerView = Nothing
            o.CopyInternals()
            Return o
        End Function

        ''' <summary>Gives a fresh copy its own lists (children, points).</summary>
        Friend Overridable Sub CopyInternals()
        End Sub
    End Class

    ''' <summary>An object made of child objects; its bounds cover them.</summary>
    <Serializable()>
    Public Class GoGroup
        Inherits GoObject
        Implements IGoCollection

        Friend mChildren As New List(Of GoObject)
        Private mMovingChildren As Boolean

        Public Property PickableBackground As Boolean

        Public Overridable Sub Add(ByVal obj As GoObject) Implements IGoCollection.Add
            If obj Is Nothing OrElse obj.mParent Is Me Then Exit Sub
            If obj.mParent IsNot Nothing Then obj.mParent.Remove(obj)
            If obj.mLayer IsNot Nothing Then obj.mLayer.Remove(obj)
            mChildren.Add(obj)
            obj.mParent = Me
            OnChildBoundsChanged(obj)
        End Sub

        Public Overridable Sub Remove(ByVal obj As GoObject) Implements IGoCollection.Remove
            If obj Is Nothing OrElse obj.mParent IsNot Me Then Exit Sub
            obj.InvalidateViews()
            mChildren.Remove(obj)
            obj.mParent = Nothing
            OnChildBoundsChanged(Nothing)
        End Sub

        Public Function Contains(ByVal obj As GoObject) As Boolean Implements IGoCollection.Contains
            Return obj IsNot Nothing AndAlso mChildren.Contains(obj)
        End Function

        Public ReadOnly Property Count As Integer Implements IGoCollection.Count
            Get
                Return mChildren.Count
            End Get
        End Property

        Public Sub Clear() Implements IGoCollection.Clear
            For Each c As GoObject In mChildren.ToArray()
                Remove(c)
            Next
        End Sub

        Friend Iterator Function AllChildren() As IEnumerable(Of GoObject)
            For Each c As GoObject In mChildren.ToArray()
                Yield c
                If TypeOf c Is GoGroup Then
                    For Each cc As GoObject In CType(c, GoGroup).AllChildren()
                        Yield cc
                    Next
                End If
            Next
        End Function

        ''' <summary>Moving the group moves its children with it.</summary>
        Protected Overrides Sub OnBoundsChanged(ByVal old As RectangleF)
            MyBase.OnBoundsChanged(old)
            Dim dx As Single = mBounds.X - old.X
            Dim dy As Single = mBounds.Y - old.Y
            If dx = 0 AndAlso dy = 0 Then Exit Sub
            mMovingChildren = True
            Try
                For Each c As GoObject In mChildren.ToArray()
                    c.Position = New PointF(c.Left + dx, c.Top + dy)
                Next
            Finally
                mMovingChildren = False
            End Try
        End Sub

        ''' <summary>Recomputes the group's bounds from its children.</summary>
        Friend Sub OnChildBoundsChanged(ByVal child As GoObject)
            If mMovingChildren OrElse mChildren.Count = 0 Then Exit Sub
            Dim r As RectangleF = RectangleF.Empty
            Dim first As Boolean = True
            For Each c As GoObject In mChildren
                If first Then
                    r = c.Bounds
                    first = False
                Else
                    r = RectangleF.Union(r, c.Bounds)
                End If
            Next
            If r = mBounds Then Exit Sub
            Dim old As RectangleF = mBounds
            mBounds = r
            Changed(ChangedBounds, 0, Nothing, old, 0, Nothing, r)
            AfterBoundsChanged()
        End Sub

        ''' <summary>The children put their own bounds back, so the group only restores its rectangle.</summary>
        Public Overrides Sub ChangeValue(ByVal e As GoChangedEventArgs, ByVal undo As Boolean)
            If e.SubHint = ChangedBounds AndAlso mChildren.Count > 0 Then
                mBounds = e.GetRect(undo)
                InvalidateViews()
            Else
                MyBase.ChangeValue(e, undo)
            End If
        End Sub

        Public Overrides Sub Paint(ByVal g As Graphics, ByVal view As GoView)
            For Each c As GoObject In mChildren.ToArray()
                If c.Visible Then c.Paint(g, view)
            Next
        End Sub

        ''' <summary>
        ''' The deepest child under p; when only selectable objects count and no selectable child is
        ''' hit, the group itself if it is selectable and a part of it is under p.
        ''' </summary>
        Friend Overrides Function PickDeep(ByVal p As PointF, ByVal selectableOnly As Boolean) As GoObject
            If Not Visible Then Return Nothing
            For i As Integer = mChildren.Count - 1 To 0 Step -1
                Dim r As GoObject = mChildren(i).PickDeep(p, selectableOnly)
                If r IsNot Nothing Then Return r
            Next
            If selectableOnly AndAlso Not CanSelect() Then Return Nothing
            Dim hit As Boolean = (PickableBackground OrElse mChildren.Count = 0) AndAlso ContainsPoint(p)
            If Not hit AndAlso selectableOnly Then
                For Each c As GoObject In mChildren
                    If c.PickDeep(p, False) IsNot Nothing Then hit = True : Exit For
                Next
            End If
            Return If(hit, Me, Nothing)
        End Function

        Friend Overrides Sub CopyInternals()
            Dim kids As List(Of GoObject) = mChildren
            mChildren = New List(Of GoObject)
            For Each c As GoObject In kids
                Dim cc As GoObject = c.Copy()
                cc.mParent = Me
                mChildren.Add(cc)
            Next
        End Sub

        Public Function GetEnumerator() As GoCollectionEnumerator
            Return New GoCollectionEnumerator(mChildren.ToArray())
        End Function

        Private Function GetEnumeratorOfObjects() As IEnumerator(Of GoObject) Implements IEnumerable(Of GoObject).GetEnumerator
            Return GetEnumerator()
        End Function

        Private Function GetEnumeratorPlain() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    ''' <summary>A group standing for one thing of the model, such as a junction.</summary>
    <Serializable()>
    Public Class GoNode
        Inherits GoGroup

        Private mText As String = ""

        Public Overridable Property Text As String
            Get
                Return mText
            End Get
            Set(ByVal value As String)
                mText = value
            End Set
        End Property

        ''' <summary>The links at any port of this node.</summary>
        Public ReadOnly Property Links As GoCollection
            Get
                Return PortLinks(0)
            End Get
        End Property

        ''' <summary>The links arriving at a port of this node.</summary>
        Public ReadOnly Property SourceLinks As GoCollection
            Get
                Return PortLinks(1)
            End Get
        End Property

        ''' <summary>The links leaving from a port of this node.</summary>
        Public ReadOnly Property DestinationLinks As GoCollection
            Get
                Return PortLinks(2)
            End Get
        End Property

        Private Function PortLinks(ByVal which As Integer) As GoCollection
            Dim c As New GoCollection
            For Each o As GoObject In AllChildren()
                Dim port As GoPort = TryCast(o, GoPort)
                If port Is Nothing Then Continue For
                c.AddRange(If(which = 0, port.Links, If(which = 1, port.SourceLinks, port.DestinationLinks)))
            Next
            Return c
        End Function
    End Class

End Namespace
