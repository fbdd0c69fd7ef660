' Stand-in for the Northwoods GoDiagram library (Northwoods.Go): the document (the model's
' objects in layers), its change events, and the undo manager that records them in transactions.
Imports System.Collections.Generic
Imports System.Drawing

Namespace Northwoods.Go

    Public Delegate Sub GoChangedEventHandler(ByVal sender As Object, ByVal e As GoChangedEventArgs)

    Public Class GoDocument
        Implements IEnumerable(Of GoObject)

        Public Const ChangedObject As Integer = 901
        Public Const InsertedObject As Integer = 902
        Public Const RemovedObject As Integer = 903

        Private mLayers As New List(Of GoLayer)
        Private mBounds As RectangleF
        Private mUndoManager As GoUndoManager
        Friend Views As New List(Of GoView)

        Public Property Name As String = ""
        ''' <summary>While True, changes are not handed to the undo manager.</summary>
        Public Property SkipsUndoManager As Boolean

        Public Event Changed As GoChangedEventHandler

        Public Sub New()
            mLayers.Add(New GoLayer(Me, Nothing))
        End Sub

        Public ReadOnly Property DefaultLayer As GoLayer
            Get
                Return mLayers(0)
            End Get
        End Property

        ''' <summary>The layer links go to; it is the default layer.</summary>
        Public ReadOnly Property LinksLayer As GoLayer
            Get
                Return mLayers(0)
            End Get
        End Property

        Friend ReadOnly Property Layers As List(Of GoLayer)
            Get
                Return mLayers
            End Get
        End Property

        ''' <summary>The area the views may scroll over; it grows to hold every object.</summary>
        Public Property Bounds As RectangleF
            Get
                Return mBounds
            End Get
            Set(ByVal value As RectangleF)
                mBounds = value
                For Each v As GoView In Views
                    v.UpdateScrollBars()
                Next
            End Set
        End Property

        Friend Sub IncludeBounds(ByVal r As RectangleF)
            If r.Right <= mBounds.Right AndAlso r.Bottom <= mBounds.Bottom AndAlso r.Left >= mBounds.Left AndAlso r.Top >= mBounds.Top Then Exit Sub
            Dim l As Single = Math.Min(mBounds.Left, r.Left), t As Single = Math.Min(mBounds.Top, r.Top)
            Bounds = RectangleF.FromLTRB(l, t, Math.Max(mBounds.Right, r.Right), Math.Max(mBounds.Bottom, r.Bottom))
        End Sub

        Public Property TopLeft As PointF
            Get
                Return mBounds.Location
            End Get
            Set(ByVal value As PointF)
                Bounds = New RectangleF(value, mBounds.Size)
            End Set
        End Property

        Public Function Contains(ByVal obj As GoObject) As Boolean
            Return obj IsNot Nothing AndAlso obj.Document Is Me
        End Function

        ''' <summary>A new document holding copies of this one's objects, with the same name and bounds.</summary>
        Public Function Copy() As GoDocument
            Dim d As New GoDocument
            d.Name = Name
            d.mBounds = mBounds
            For Each o As GoObject In Me
                d.DefaultLayer.Add(o.Copy())
            Next
            Return d
        End Function

        Public Sub Add(ByVal obj As GoObject)
            If TypeOf obj Is IGoLink Then LinksLayer.Add(obj) Else DefaultLayer.Add(obj)
        End Sub

        Public Sub Remove(ByVal obj As GoObject)
            If obj Is Nothing Then Exit Sub
            Dim l As GoLayer = obj.Layer
            If l IsNot Nothing AndAlso l.Document Is Me AndAlso obj.Parent Is Nothing Then l.Remove(obj)
        End Sub

        Public Sub Clear()
            For Each l As GoLayer In mLayers
                l.Clear()
            Next
        End Sub

        ''' <summary>The union of the bounds of all objects.</summary>
        Public Function ComputeBounds() As RectangleF
            Return ComputeBounds(Me, Nothing)
        End Function

        ''' <summary>The union of the bounds of the objects of coll.</summary>
        Public Shared Function ComputeBounds(ByVal coll As IEnumerable(Of GoObject), ByVal view As GoView) As RectangleF
            Dim r As RectangleF = RectangleF.Empty
            Dim first As Boolean = True
            For Each o As GoObject In coll
                If first Then
                    r = o.Bounds
                    first = False
                Else
                    r = RectangleF.Union(r, o.Bounds)
                End If
            Next
            Return r
        End Function

#Region "Picking"
        ''' <summary>The front-most object at p (the deepest part, or its first selectable ancestor).</summary>
        Public Function PickObject(ByVal p As PointF, ByVal selectableOnly As Boolean) As GoObject
            Return PickInLayers(mLayers, p, selectableOnly)
        End Function

        Friend Shared Function PickInLayers(ByVal layers As IEnumerable(Of GoLayer), ByVal p As PointF, ByVal selectableOnly As Boolean) As GoObject
            Dim ls As New List(Of GoLayer)(layers)
            For li As Integer = ls.Count - 1 To 0 Step -1
                If Not ls(li).Visible Then Continue For
                Dim objs As GoObject() = ls(li).ItemsArray()
                For i As Integer = objs.Length - 1 To 0 Step -1
                    Dim r As GoObject = objs(i).PickDeep(p, selectableOnly)
                    If r IsNot Nothing Then Return r
                Next
            Next
            Return Nothing
        End Function

        ''' <summary>The objects at p, front-most first, at most max of them.</summary>
        Public Function PickObjects(ByVal p As PointF, ByVal selectableOnly As Boolean, ByVal coll As IGoCollection, ByVal max As Integer) As GoCollection
            Dim result As GoCollection = If(TryCast(coll, GoCollection), New GoCollection)
            PickAllInLayers(mLayers, p, selectableOnly, result, max)
            Return result
        End Function

        Friend Shared Sub PickAllInLayers(ByVal layers As IEnumerable(Of GoLayer), ByVal p As PointF, ByVal selectableOnly As Boolean, ByVal result As GoCollection, ByVal max As Integer)
            Dim ls As New List(Of GoLayer)(layers)
            For li As Integer = ls.Count - 1 To 0 Step -1
                If Not ls(li).Visible Then Continue For
                Dim objs As GoObject() = ls(li).ItemsArray()
                For i As Integer = objs.Length - 1 To 0 Step -1
                    If result.Count >= max Then Exit Sub
                    Dim r As GoObject = objs(i).PickDeep(p, selectableOnly)
                    If r IsNot Nothing Then result.Add(r)
                Next
            Next
        End Sub

        Public Function PickObjectsInRectangle(ByVal rect As RectangleF, ByVal style As GoPickInRectangleStyle, ByVal coll As IGoCollection, ByVal max As Integer) As GoCollection
            Dim result As GoCollection = If(TryCast(coll, GoCollection), New GoCollection)
            PickInRectangle(mLayers, rect, style, result, max)
            Return result
        End Function

        ''' <summary>
        ''' Objects inside (or touching) rect. With a selectable-only style, a group that can't be
        ''' selected is searched for selectable parts.
        ''' </summary>
        Friend Shared Sub PickInRectangle(ByVal layers As IEnumerable(Of GoLayer), ByVal rect As RectangleF, ByVal style As GoPickInRectangleStyle, ByVal result As GoCollection, ByVal max As Integer)
            For Each l As GoLayer In layers
                If Not l.Visible Then Continue For
                For Each o As GoObject In l.ItemsArray()
                    PickInRectangle(o, rect, style, result, max)
                Next
            Next
        End Sub

        Private Shared Sub PickInRectangle(ByVal o As GoObject, ByVal rect As RectangleF, ByVal style As GoPickInRectangleStyle, ByVal result As GoCollection, ByVal max As Integer)
            If result.Count >= max OrElse Not o.Visible Then Exit Sub
            Dim selectableOnly As Boolean = (CInt(style) And 2) <> 0
            If selectableOnly AndAlso Not o.CanSelect() Then
                If TypeOf o Is GoGroup Then
                    For Each c As GoObject In CType(o, GoGroup)
                        PickInRectangle(c, rect, style, result, max)
                    Next
                End If
                Exit Sub
            End If
            Dim b As RectangleF = o.Bounds
            Dim hit As Boolean
            If (CInt(style) And 1) <> 0 Then
                hit = b.Left <= rect.Right AndAlso b.Right >= rect.Left AndAlso b.Top <= rect.Bottom AndAlso b.Bottom >= rect.Top
            Else
                hit = b.Left >= rect.Left AndAlso b.Right <= rect.Right AndAlso b.Top >= rect.Top AndAlso b.Bottom <= rect.Bottom
            End If
            If hit Then result.Add(o)
        End Sub
#End Region

#Region "Changes, transactions, undo"
        Public Property UndoManager As GoUndoManager
            Get
                Return mUndoManager
            End Get
            Set(ByVal value As GoUndoManager)
                If mUndoManager IsNot Nothing Then RemoveHandler Changed, AddressOf mUndoManager.DocumentChanged
                mUndoManager = value
                If value IsNot Nothing Then AddHandler Changed, AddressOf value.DocumentChanged
            End Set
        End Property

        Friend Sub RaiseChanged(ByVal hint As Integer, ByVal subhint As Integer, ByVal obj As GoObject, ByVal oldI As Integer, ByVal oldVal As Object, ByVal oldRect As RectangleF, ByVal newI As Integer, ByVal newVal As Object, ByVal newRect As RectangleF)
            Dim e As New GoChangedEventArgs(Me, hint, subhint, obj, oldI, oldVal, oldRect, newI, newVal, newRect)
            OnChanged(e)
        End Sub

        Friend Sub RaiseChanged(ByVal hint As Integer, ByVal oldI As Integer, ByVal oldVal As Object, ByVal oldRect As RectangleF, ByVal newI As Integer, ByVal newVal As Object, ByVal newRect As RectangleF, ByVal obj As GoObject)
            RaiseChanged(hint, 0, obj, oldI, oldVal, oldRect, newI, newVal, newRect)
        End Sub

        Protected Overridable Sub OnChanged(ByVal e As GoChangedEventArgs)
            RaiseEvent Changed(Me, e)
        End Sub

        Public Function StartTransaction() As Boolean
            If mUndoManager Is Nothing Then Return False
            Return mUndoManager.StartTransaction()
        End Function

        Public Function FinishTransaction(ByVal tname As String) As Boolean
            If mUndoManager Is Nothing Then Return False
            Return mUndoManager.EndTransaction(True, tname, tname)
        End Function

        ''' <summary>Ends the open transaction without recording it.</summary>
        Public Function AbortTransaction() As Boolean
            If mUndoManager Is Nothing Then Return False
            Return mUndoManager.EndTransaction(False, "", "")
        End Function

        Friend Function CanUndo() As Boolean
            Return mUndoManager IsNot Nothing AndAlso mUndoManager.CanUndo()
        End Function

        Friend Function CanRedo() As Boolean
            Return mUndoManager IsNot Nothing AndAlso mUndoManager.CanRedo()
        End Function

        Public Sub Undo()
            If CanUndo() Then mUndoManager.Undo()
        End Sub

        Public Sub Redo()
            If CanRedo() Then mUndoManager.Redo()
        End Sub
#End Region

        Public Function GetEnumerator() As GoCollectionEnumerator
            Dim all As New List(Of GoObject)
            For Each l As GoLayer In mLayers
                all.AddRange(l.ItemsArray())
            Next
            Return New GoCollectionEnumerator(all.ToArray())
        End Function

        Private Function GetEnumeratorOfObjects() As IEnumerator(Of GoObject) Implements IEnumerable(Of GoObject).GetEnumerator
            Return GetEnumerator()
        End Function

        Private Function GetEnumeratorPlain() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    ''' <summary>A step the undo manager can take back and do again.</summary>
    Public Interface IGoUndoableEdit
        ReadOnly Property PresentationName As String
        Function CanUndo() As Boolean
        Function CanRedo() As Boolean
        Sub Undo()
        Sub Redo()
        Sub Clear()
    End Interface

    ''' <summary>
    ''' One change of a document: an object's property (SubHint names which) with its old and new
    ''' values, or an object put into or taken out of a layer.
    ''' </summary>
    Public Class GoChangedEventArgs
        Inherits EventArgs
        Implements IGoUndoableEdit

        Friend Property Document As GoDocument
        Friend Property Hint As Integer
        Public Property SubHint As Integer
        Public Property GoObject As GoObject
        Friend Property OldInt As Integer
        Friend Property OldValue As Object
        Friend Property OldRect As RectangleF
        Friend Property NewInt As Integer
        Friend Property NewValue As Object
        Friend Property NewRect As RectangleF

        Friend Sub New(ByVal doc As GoDocument, ByVal hint As Integer, ByVal subhint As Integer, ByVal obj As GoObject, ByVal oldI As Integer, ByVal oldVal As Object, ByVal oldRect As RectangleF, ByVal newI As Integer, ByVal newVal As Object, ByVal newRect As RectangleF)
            Document = doc
            Me.Hint = hint
            Me.SubHint = subhint
            GoObject = obj
            OldInt = oldI
            OldValue = oldVal
            Me.OldRect = oldRect
            NewInt = newI
            NewValue = newVal
            Me.NewRect = newRect
        End Sub

        Public Function GetInt(ByVal undo As Boolean) As Integer
            Return If(undo, OldInt, NewInt)
        End Function

        Public Function GetValue(ByVal undo As Boolean) As Object
            Return If(undo, OldValue, NewValue)
        End Function

        Public Function GetRect(ByVal undo As Boolean) As RectangleF
            Return If(undo, OldRect, NewRect)
        End Function

        ''' <summary>A size packed by GoObject.MakeRect.</summary>
        Public Function GetSize(ByVal undo As Boolean) As SizeF
            Return GetRect(undo).Size
        End Function

        ''' <summary>A number packed by GoObject.MakeRect.</summary>
        Public Function GetFloat(ByVal undo As Boolean) As Single
            Return GetRect(undo).X
        End Function

        Public ReadOnly Property PresentationName As String Implements IGoUndoableEdit.PresentationName
            Get
                Return ""
            End Get
        End Property

        Public Function CanUndo() As Boolean Implements IGoUndoableEdit.CanUndo
            Return Document IsNot Nothing
        End Function

        Public Function CanRedo() As Boolean Implements IGoUndoableEdit.CanRedo
            Return Document IsNot Nothing
        End Function

        Public Sub Undo() Implements IGoUndoableEdit.Undo
            Apply(True)
        End Sub

        Public Sub Redo() Implements IGoUndoableEdit.Redo
            Apply(False)
        End Sub

        Private Sub Apply(ByVal undo As Boolean)
            Select Case Hint
                Case GoDocument.ChangedObject
                    If GoObject IsNot Nothing Then GoObject.ChangeValue(Me, undo)
                Case GoDocument.InsertedObject
                    If undo Then Document.Remove(GoObject) Else Document.Add(GoObject)
                Case GoDocument.RemovedObject
                    If undo Then Document.Add(GoObject) Else Document.Remove(GoObject)
            End Select
        End Sub

        Public Sub Clear() Implements IGoUndoableEdit.Clear
            OldValue = Nothing
            NewValue = Nothing
        End Sub
    End Class

    ''' <summary>The changes of one transaction, undone and redone together.</summary>
    Public Class GoUndoManagerCompoundEdit
        Implements IGoUndoableEdit

        Private mEdits As New List(Of IGoUndoableEdit)

        Public Property Name As String = ""
        Friend Property IsComplete As Boolean

        Public ReadOnly Property AllEdits As IList(Of IGoUndoableEdit)
            Get
                Return mEdits
            End Get
        End Property

        Friend Sub AddEdit(ByVal edit As IGoUndoableEdit)
            mEdits.Add(edit)
        End Sub

        Public ReadOnly Property PresentationName As String Implements IGoUndoableEdit.PresentationName
            Get
                Return Name
            End Get
        End Property

        Public Function CanUndo() As Boolean Implements IGoUndoableEdit.CanUndo
            Return IsComplete AndAlso mEdits.Count > 0
        End Function

        Public Function CanRedo() As Boolean Implements IGoUndoableEdit.CanRedo
            Return IsComplete AndAlso mEdits.Count > 0
        End Function

        Public Sub Undo() Implements IGoUndoableEdit.Undo
            For i As Integer = mEdits.Count - 1 To 0 Step -1
                mEdits(i).Undo()
            Next
        End Sub

        Public Sub Redo() Implements IGoUndoableEdit.Redo
            For Each e As IGoUndoableEdit In mEdits
                e.Redo()
            Next
        End Sub

        Public Sub Clear() Implements IGoUndoableEdit.Clear
            For Each e As IGoUndoableEdit In mEdits
                e.Clear()
            Next
            mEdits.Clear()
        End Sub
    End Class

    ''' <summary>
    ''' Records the changes of its documents made inside transactions, one compound edit a
    ''' transaction, and undoes and redoes them. Changes outside transactions are not recorded.
    ''' </summary>
    Public Class GoUndoManager

        Private mEdits As New List(Of GoUndoManagerCompoundEdit)
        Private mIndex As Integer = -1
        Private mCurrent As GoUndoManagerCompoundEdit
        Private mLevel As Integer

        Public Property MaximumEditCount As Integer = 999

        Private mUndoing As Boolean

        Public Overridable ReadOnly Property EditToUndo As IGoUndoableEdit
            Get
                If mIndex >= 0 AndAlso mIndex < mEdits.Count Then Return mEdits(mIndex)
                Return Nothing
            End Get
        End Property

        Public Overridable ReadOnly Property EditToRedo As IGoUndoableEdit
            Get
                If mIndex + 1 < mEdits.Count Then Return mEdits(mIndex + 1)
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property UndoPresentationName As String
            Get
                Dim e As IGoUndoableEdit = EditToUndo
                If e Is Nothing Then Return ""
                Return e.PresentationName
            End Get
        End Property

        Public ReadOnly Property RedoPresentationName As String
            Get
                Dim e As IGoUndoableEdit = EditToRedo
                If e Is Nothing Then Return ""
                Return e.PresentationName
            End Get
        End Property

        Public Overridable Function CanUndo() As Boolean
            Dim e As IGoUndoableEdit = EditToUndo
            Return mLevel = 0 AndAlso e IsNot Nothing AndAlso e.CanUndo()
        End Function

        Public Overridable Function CanRedo() As Boolean
            Dim e As IGoUndoableEdit = EditToRedo
            Return mLevel = 0 AndAlso e IsNot Nothing AndAlso e.CanRedo()
        End Function

        Public Overridable Sub Undo()
            If Not CanUndo() Then Exit Sub
            Dim e As IGoUndoableEdit = EditToUndo
            mUndoing = True
            Try
                e.Undo()
            Finally
                mUndoing = False
            End Try
            mIndex -= 1
        End Sub

        Public Overridable Sub Redo()
            If Not CanRedo() Then Exit Sub
            Dim e As IGoUndoableEdit = EditToRedo
            mUndoing = True
            Try
                e.Redo()
            Finally
                mUndoing = False
            End Try
            mIndex += 1
        End Sub

        Public Overridable Sub Clear()
            For Each e As GoUndoManagerCompoundEdit In mEdits
                e.Clear()
            Next
            mEdits.Clear()
            mIndex = -1
            mCurrent = Nothing
            mLevel = 0
        End Sub

        ''' <summary>True when a change is not to be recorded.</summary>
        Public Overridable Function SkipEvent(ByVal evt As GoChangedEventArgs) As Boolean
            If mUndoing Then Return True
            If evt.Document IsNot Nothing AndAlso evt.Document.SkipsUndoManager Then Return True
            Return mCurrent Is Nothing
        End Function

        ''' <summary>Handler of the documents' Changed events: records the change in the open transaction.</summary>
        Public Overridable Sub DocumentChanged(ByVal sender As Object, ByVal e As GoChangedEventArgs)
            If SkipEvent(e) Then Exit Sub
            mCurrent.AddEdit(e)
        End Sub

        ''' <summary>Ends the open transaction without recording it.</summary>
        Public Function AbortTransaction() As Boolean
            Return EndTransaction(False, "", "")
        End Function

        Public Overridable Function StartTransaction() As Boolean
            mLevel += 1
            If mLevel = 1 Then mCurrent = New GoUndoManagerCompoundEdit
            Return True
        End Function

        ''' <summary>
        ''' Ends a transaction; when the outermost one ends, its changes are kept as one edit named
        ''' pname if commit is True, and dropped (left as they are, not recorded) otherwise.
        ''' </summary>
        Public Overridable Function EndTransaction(ByVal commit As Boolean, ByVal tname As String, ByVal pname As String) As Boolean
            If mLevel <= 0 Then Return False
            mLevel -= 1
            If mLevel > 0 Then Return True
            Dim cedit As GoUndoManagerCompoundEdit = mCurrent
            mCurrent = Nothing
            If Not commit OrElse cedit Is Nothing OrElse cedit.AllEdits.Count = 0 Then Return False
            cedit.Name = pname
            CommitCompoundEdit(cedit)
            Return True
        End Function

        ''' <summary>Adds a finished edit to the history, dropping the redo steps and the oldest beyond the maximum.</summary>
        Public Overridable Function CommitCompoundEdit(ByVal cedit As GoUndoManagerCompoundEdit) As GoUndoManagerCompoundEdit
            cedit.IsComplete = True
            While mEdits.Count > mIndex + 1
                mEdits.RemoveAt(mEdits.Count - 1)
            End While
            mEdits.Add(cedit)
            mIndex = mEdits.Count - 1
            While mEdits.Count > Math.Max(MaximumEditCount, 1)
                mEdits.RemoveAt(0)
                mIndex -= 1
            End While
            Return cedit
        End Function
    End Class

End Namespace
