' Customises dragging on a GoView so a shape inside a group can be grabbed with a single click and
' moved on its own. Start settles which object is being dragged and adjusts the selection before
' the base tool runs. ComputeEffectiveSelection then drops any group whose child shape is also in
' the collection, so the child moves alone instead of carrying the whole group.
Imports Northwoods.Go
<Serializable()>
Public Class RENVEVIADraggingTool
    Inherits GoToolDragging
    Public Sub New(ByVal v As GoView)

        MyBase.New(v)

    End Sub

    Public Overrides Sub Start()
    If SelectsWhenStarts Then
    ' Picks the object under the first mouse point, replacing whatever CurrentObject held before.
    Me.CurrentObject = Me.View.PickObject(True, False, Me.FirstInput.DocPoint, True)
        If Not (Me.CurrentObject Is Nothing) Then

            ' Following allow user to directly single click a child
            '  of a selected group (i.e., not have to double-click to choose the child to move).
            '  i.e. If child of a Group, set CurrentObject the child, otherwise drag group.
            Dim childOfGroupSelected As Boolean = False

            ' For a shape inside a group, if any child of its parent is already selected, those
            ' children are deselected unless Shift or Ctrl is held, and this shape is added, so
            ' the selection moves between siblings. If none is selected, the drag targets the
            ' whole parent group.
            If TypeOf Me.CurrentObject Is GoShape AndAlso Not (Me.CurrentObject.Parent Is Nothing) Then
                For Each aGroupObj As GoObject In Me.CurrentObject.Parent
                    If Me.Selection.Contains(aGroupObj) Then
                        childOfGroupSelected = True
                        If (Not Me.FirstInput.Shift) AndAlso (Not Me.FirstInput.Control) Then
                            Me.Selection.Remove(aGroupObj)
                        End If
                    End If
                Next
                If childOfGroupSelected Then
                    Me.Selection.Add(Me.CurrentObject)
                Else
                    Me.CurrentObject = Me.CurrentObject.Parent
                End If

            End If
            ' Offset from the object's position to the grab point. A click at (110,60) on an
            ' object at (100,50) gives (10,10), so the object keeps its place under the cursor.
            Me.MoveOffset = GoTool.SubtractPoints(Me.FirstInput.DocPoint, Me.CurrentObject.Position)
        End If
        End If

        ' Shift or Ctrl extends the selection; a plain click replaces it with the dragged object.
        If SelectsWhenStarts AndAlso Not Me.Selection.Contains(Me.CurrentObject) Then
            If Me.FirstInput.Shift OrElse Me.FirstInput.Control Then
                Me.Selection.Add(Me.CurrentObject)
            Else
                Me.Selection.Select(Me.CurrentObject)
            End If
        End If
        ' Cleared before MyBase.Start runs, so the base tool starts with the flag off.
        SelectsWhenStarts = False

        ' With more than one object selected, diagram labels are dropped so they are not dragged
        ' along; ToArray copies the selection so items can be removed inside the loop.
        If Me.Selection.Count > 1 Then
            For Each o As GoObject In Me.Selection.ToArray()
                'only remove the label if there is more then one item selected
                If TypeOf o Is AFTDiagramLabel Then
                    Me.Selection.Remove(o)
                End If
            Next
        End If


        MyBase.Start()
    End Sub
    Public Overrides Function ComputeEffectiveSelection(ByVal coll As IGoCollection, ByVal move As Boolean) As GoSelection
        Dim GroupofSelection As New GoCollection()
        Dim GroupRemoveList As New GoCollection()
        ' With coll holding group G, its shape S and a node N, the base receives only S and N,
        ' because G is removed once S is found inside it.
        For Each o As GoObject In coll
            GroupRemoveList.Add(o)
            If Not (TypeOf o Is GoShape) OrElse o.Parent Is Nothing Then
                Continue For
            End If
            If TypeOf o Is GoShape AndAlso Not o.Parent Is Nothing Then
                If coll.Contains(o.Parent ) Then
                    GroupofSelection.Add(o.Parent )
                End If
            End If
        Next
        For Each obj As GoObject In GroupofSelection
            GroupRemoveList.Remove(obj)
        Next
        Return MyBase.ComputeEffectiveSelection(GroupRemoveList, move)

    End Function

End Class
