' Stand-in for the Northwoods GoDiagram library (Northwoods.Go): collections of diagram objects,
' the view's selection with its handles, and the layers a document or a view paints.
Imports System.Collections.Generic
Imports System.Drawing

Namespace Northwoods.Go

    Public Interface IGoCollection
        Inherits IEnumerable(Of GoObject)
        ReadOnly Property Count As Integer
        Sub Add(ByVal obj As GoObject)
        Sub Remove(ByVal obj As GoObject)
        Function Contains(ByVal obj As GoObject) As Boolean
        Sub Clear()
    End Interface

    ''' <summary>Walks over a copy of a collection, so the collection may change meanwhile.</summary>
    Public Class GoCollectionEnumerator
        Implements IEnumerator(Of GoObject)

        Private mItems As GoObject()
        Private mIndex As Integer = -1

        Public Sub New(ByVal items As GoObject())
            mItems = items
        End Sub

        Public ReadOnly Property Current As GoObject Implements IEnumerator(Of GoObject).Current
            Get
                If mIndex < 0 OrElse mIndex >= mItems.Length Then Return Nothing
                Return mItems(mIndex)
            End Get
        End Property

        Private ReadOnly Property CurrentObject As Object Implements IEnumerator.Current
            Get
                Return Current
            End Get
        End Property

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            If mIndex < mItems.Length Then mIndex += 1
            Return mIndex < mItems.Length
        End Function

        Public Sub Reset() Implements IEnumerator.Reset
            mIndex = -1
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    <Serializable()>
    Public Class GoCollection
        Implements IGoCollection

        Protected Items As New List(Of GoObject)

        Public Overridable ReadOnly Property Count As Integer Implements IGoCollection.Count
            Get
                Return Items.Count
            End Get
        End Property

        Public Overridable Sub Add(ByVal obj As GoObject) Implements IGoCollection.Add
            If obj IsNot Nothing AndAlso Not Items.Contains(obj) Then Items.Add(obj)
        End Sub

        Public Overridable Sub Remove(ByVal obj As GoObject) Implements IGoCollection.Remove
            Items.Remove(obj)
        End Sub

        Public Overridable Function Contains(ByVal obj As GoObject) As Boolean Implements IGoCollection.Contains
            Return obj IsNot Nothing AndAlso Items.Contains(obj)
        End Function

        Public Overridable Sub Clear() Implements IGoCollection.Clear
            Items.Clear()
        End Sub

        Public ReadOnly Property First As GoObject
            Get
                If Items.Count = 0 Then Return Nothing
                Return Items(0)
            End Get
        End Property

        Public ReadOnly Property Last As GoObject
            Get
                If Items.Count = 0 Then Return Nothing
                Return Items(Items.Count - 1)
            End Get
        End Property

        Public Sub AddRange(ByVal coll As IEnumerable(Of GoObject))
            If coll Is Nothing Then Exit Sub
            For Each o As GoObject In coll
                Add(o)
            Next
        End Sub

        Public Function GetEnumerator() As GoCollectionEnumerator
            Return New GoCollectionEnumerator(Items.ToArray())
        End Function

        Private Function GetEnumeratorOfObjects() As IEnumerator(Of GoObject) Implements IEnumerable(Of GoObject).GetEnumerator
            Return GetEnumerator()
        End Function

        Private Function GetEnumeratorPlain() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    ''' <summary>A handle drawn around or on a selected object; the resizing tool drags it.</summary>
    Friend Class GoSelectionHandle
        Public HandledObject As GoObject
        Public SelectedObject As GoObject
        Public HandleID As Integer = -1
        Public Center As PointF
        Public Bounding As Boolean
    End Class

    ''' <summary>
    ''' The objects selected in a view. Each keeps handles the view paints in the selection colors.
    ''' </summary>
    Public Class GoSelection
        Inherits GoCollection

        Private mView As GoView
        Friend HandleList As New List(Of GoSelectionHandle)

        Public Sub New(ByVal view As GoView)
            mView = view
        End Sub

        Friend ReadOnly Property Primary As GoObject
            Get
                Return First
            End Get
        End Property

        ''' <summary>
        ''' Adding an object here raises no event, unlike GoDiagram, whose view raises
        ''' ObjectGotSelection when an object joins its selection.
        ''' </summary>
        Public Overrides Sub Add(ByVal obj As GoObject)
            If obj Is Nothing OrElse Items.Contains(obj) Then Exit Sub
            Items.Add(obj)
            If mView Is Nothing Then Exit Sub
            Dim so As GoObject = obj.SelectionObject
            If so Is Nothing Then so = obj
            so.AddSelectionHandles(Me, obj)
            mView.Invalidate()
        End Sub

        ''' <summary>
        ''' Removing an object here raises no event, unlike GoDiagram, whose view raises
        ''' ObjectLostSelection when an object leaves its selection.
        ''' </summary>
        Public Overrides Sub Remove(ByVal obj As GoObject)
            If obj Is Nothing OrElse Not Items.Contains(obj) Then Exit Sub
            Items.Remove(obj)
            HandleList.RemoveAll(Function(h) h.SelectedObject Is obj OrElse h.HandledObject Is obj)
            If mView IsNot Nothing Then mView.Invalidate()
        End Sub

        Public Overrides Sub Clear()
            Items.Clear()
            HandleList.Clear()
            If mView IsNot Nothing Then mView.Invalidate()
        End Sub

        ''' <summary>Makes obj the only selected object.</summary>
        Public Sub [Select](ByVal obj As GoObject)
            If Items.Count = 1 AndAlso Items(0) Is obj Then Exit Sub
            Clear()
            Add(obj)
        End Sub

        Friend Sub AddHandle(ByVal h As GoSelectionHandle)
            HandleList.Add(h)
            If mView IsNot Nothing Then mView.Invalidate()
        End Sub

        Friend Sub RemoveHandles(ByVal handled As GoObject)
            HandleList.RemoveAll(Function(h) h.HandledObject Is handled)
            If mView IsNot Nothing Then mView.Invalidate()
        End Sub

        ''' <summary>Refreshes the handles of the selected objects after they moved or changed.</summary>
        Friend Sub RefreshHandles()
            HandleList.Clear()
            For Each obj As GoObject In Items.ToArray()
                Dim so As GoObject = obj.SelectionObject
                If so Is Nothing Then so = obj
                so.AddSelectionHandles(Me, obj)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' An ordered list of top-level objects; the first is painted first (behind the others).
    ''' Layers belong to a document, or to a view for objects that only that view shows.
    ''' </summary>
    Public Class GoLayer
        Implements IGoCollection

        Private mItems As New List(Of GoObject)
        Private mDocument As GoDocument
        Private mView As GoView

        Public Property AllowPrint As Boolean = True
        Friend Property AllowSelect As Boolean = True
        Friend Property AllowMove As Boolean = True
        Friend Property Visible As Boolean = True

        Friend Sub New(ByVal doc As GoDocument, ByVal view As GoView)
            mDocument = doc
            mView = view
        End Sub

        Friend ReadOnly Property Document As GoDocument
            Get
                Return mDocument
            End Get
        End Property

        Friend ReadOnly Property View As GoView
            Get
                Return mView
            End Get
        End Property

        Public ReadOnly Property Count As Integer Implements IGoCollection.Count
            Get
                Return mItems.Count
            End Get
        End Property

        Public Sub Add(ByVal obj As GoObject) Implements IGoCollection.Add
            If obj Is Nothing OrElse obj.Layer Is Me Then Exit Sub
            If obj.Layer IsNot Nothing Then obj.Layer.Remove(obj)
            If obj.Parent IsNot Nothing Then obj.Parent.Remove(obj)
            mItems.Add(obj)
            Inserted(obj)
        End Sub

        Private Sub Inserted(ByVal obj As GoObject)
            obj.SetLayer(Me)
            If mDocument IsNot Nothing Then
                mDocument.IncludeBounds(obj.Bounds)
                mDocument.RaiseChanged(GoDocument.InsertedObject, 0, Nothing, GoObject.NullRect, 0, obj, GoObject.NullRect, obj)
            End If
            obj.InvalidateViews()
        End Sub

        Public Sub Remove(ByVal obj As GoObject) Implements IGoCollection.Remove
            If obj Is Nothing OrElse Not mItems.Contains(obj) Then Exit Sub
            obj.InvalidateViews()
            mItems.Remove(obj)
            obj.SetLayer(Nothing)
            RemoveFromSelections(obj)
            If mDocument IsNot Nothing Then
                mDocument.RaiseChanged(GoDocument.RemovedObject, 0, obj, GoObject.NullRect, 0, Nothing, GoObject.NullRect, obj)
            End If
        End Sub

        Private Sub RemoveFromSelections(ByVal obj As GoObject)
            For Each v As GoView In GoView.ViewsOf(mDocument, mView)
                v.Selection.Remove(obj)
                If TypeOf obj Is GoGroup Then
                    For Each child As GoObject In CType(obj, GoGroup).AllChildren()
                        v.Selection.Remove(child)
                    Next
                End If
            Next
        End Sub

        Public Function Contains(ByVal obj As GoObject) As Boolean Implements IGoCollection.Contains
            Return obj IsNot Nothing AndAlso mItems.Contains(obj)
        End Function

        Public Sub Clear() Implements IGoCollection.Clear
            For Each obj As GoObject In mItems.ToArray()
                Remove(obj)
            Next
        End Sub

        ''' <summary>Puts obj (from any layer) right after dest in this layer, or last (in front) when dest is Nothing.</summary>
        Public Sub MoveAfter(ByVal dest As GoObject, ByVal obj As GoObject)
            Place(obj, dest, True)
        End Sub

        ''' <summary>Puts obj (from any layer) right before dest in this layer, or first (behind) when dest is Nothing.</summary>
        Public Sub MoveBefore(ByVal dest As GoObject, ByVal obj As GoObject)
            Place(obj, dest, False)
        End Sub

        Private Sub Place(ByVal obj As GoObject, ByVal dest As GoObject, ByVal after As Boolean)
            If obj Is Nothing OrElse obj.Parent IsNot Nothing Then Exit Sub
            Dim isNew As Boolean = obj.Layer IsNot Me
            If isNew AndAlso obj.Layer IsNot Nothing Then
                obj.Layer.mItems.Remove(obj)
                obj.SetLayer(Nothing)
            End If
            mItems.Remove(obj)
            Dim idx As Integer = If(dest Is Nothing, -1, mItems.IndexOf(dest))
            If idx < 0 Then
                If after Then mItems.Add(obj) Else mItems.Insert(0, obj)
            Else
                mItems.Insert(If(after, idx + 1, idx), obj)
            End If
            If isNew Then Inserted(obj) Else obj.InvalidateViews()
        End Sub

        Friend Function ItemsArray() As GoObject()
            Return mItems.ToArray()
        End Function

        Public Function GetEnumerator() As GoCollectionEnumerator
            Return New GoCollectionEnumerator(mItems.ToArray())
        End Function

        Private Function GetEnumeratorOfObjects() As IEnumerator(Of GoObject) Implements IEnumerable(Of GoObject).GetEnumerator
            Return GetEnumerator()
        End Function

        Private Function GetEnumeratorPlain() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

End Namespace
