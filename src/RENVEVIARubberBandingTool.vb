' Extends rubber-band selection with Ctrl and Shift modifiers. Start records the start point and,
' when Ctrl is held, a snapshot of the current selection in selobj; DoMouseMove re-adds that
' snapshot throughout the drag. DoMouseUp picks the objects in the box itself, lets the base tool
' finish, then rebuilds the selection. Ctrl toggles the picked objects against the snapshot, and
' Shift adds them to what was selected before.
Imports Northwoods.Go
Imports System.Runtime.CompilerServices
<Serializable()>
Public Class RENVEVIARubberBandingTool
    Inherits GoToolRubberBanding
    ''' <summary>
    ''' Snapshot of the selection taken when a drag starts with Ctrl down; it is refreshed only
    ''' then, so otherwise it still holds the previous snapshot.
    ''' </summary>
    Dim selobj As New List(Of GoObject)
    ''' <summary>
    ''' Document point where the band began, compared with the end point to tell the drag direction.
    ''' </summary>
    Dim StartPoint As PointF
    Public Sub New(ByVal v As GoView)
        MyBase.New(v)
    End Sub
    Public Overrides Sub DoRubberBand(ByVal box As System.Drawing.Rectangle)
        MyBase.DoRubberBand(box)
    End Sub
    Public Overrides Function ComputeRubberBandBox() As System.Drawing.Rectangle
        Dim rect As Rectangle = MyBase.ComputeRubberBandBox()

        Return rect

    End Function
    Public Overrides Function DoClick(evt As GoInputEventArgs) As Boolean

        Return MyBase.DoClick(evt)

    End Function
    Public Overrides Sub DoSelect(ByVal evt As GoInputEventArgs)

        MyBase.DoSelect(evt)

    End Sub
    Public Overrides Sub Start()
        StartPoint = Me.View.LastInput.DocPoint

        If My.Computer.Keyboard.CtrlKeyDown then
            selobj.Clear()
            For Each o As GoObject In Me.Selection
                selobj.Add(o)
            Next
        End If
        MyBase.Start()
    End Sub

    Public Overrides Sub DoMouseMove()


        MyBase.DoMouseMove()
        ' Re-adds the snapshot after the base update, so objects selected before a Ctrl drag stay
        ' selected while the box changes.
        If My.Computer.Keyboard.CtrlKeyDown Then
            For Each o As GoObject In selobj
                Me.Selection.Add(o)
            Next

        End If
    End Sub

    Public Overrides Sub DoMouseUp()
        Dim ShapeList As New list(Of GoObject)
        Dim ShapeListPipeLabel As New List (Of GoObject)
        Dim endpoints as PointF = Me.View.LastInput.DocPoint
        Dim ReturnVal as IGoCollection
        ' Modifier keys are read from the keyboard at mouse-up, not from the state when the drag
        ' began.
        If My.Computer.Keyboard.CtrlKeyDown Or My.Computer.Keyboard.ShiftKeyDown  Then
            ' Dragging left to right picks only objects wholly inside the box; dragging right to
            ' left picks anything the box touches. At most 1000 objects are picked.
            If endpoints.X >= StartPoint.X Then
               ReturnVal = Me.View.PickObjectsInRectangle(True, True, Me.View.ConvertViewToDoc(Box), GoPickInRectangleStyle.SelectableOnlyContained, Nothing, 1000)
            Else
                ReturnVal = Me.View.PickObjectsInRectangle(True,True,Me.View.ConvertViewToDoc(Box),GoPickInRectangleStyle.SelectableOnlyIntersects,Nothing,1000)
            ''\Select only points inside rectangle for PipeLabels
            For Each o as GoObject in ReturnVal
                ' In the touching case a pipe counts only if its own path crosses the box; a pipe
                ' whose bounds meet the box while its path passes outside it is collected for
                ' removal.
                If TypeOf o Is AFTDiagramPipe Then
                Dim pipe As AFTDiagramPipe = CType (o,AFTDiagramPipe)
                If  pipe.PipeIntersectsRectangle (Me.View.ConvertViewToDoc(Box))
                Else
                    ShapeListPipeLabel.Add (o)
                    End If
                End IF
            Next
            ''\Remove all items in ShapeListPipeLabel from the return value
            If ShapeListPipeLabel.Count > 0 Then
                ' Removal is done in a separate pass because ReturnVal cannot change while it is
                ' being enumerated.
                For Each itm As GoObject In ShapeListPipeLabel
                    ReturnVal.Remove(itm)
                Next
            End If
            End If
            ' Copies the selection before the base tool applies its own box selection, so it can
            ' be restored below.
            For Each objs As GoObject In Me.Selection
                ShapeList.Add(objs)
                
            Next
        End If

        MyBase.DoMouseUp()
        ' Ctrl toggles. After the prior selection is restored, each picked object in the start
        ' snapshot is deselected and every other one is added; a snapshot of A and B with a box
        ' picking B and C ends as A and C.
        If My.Computer.Keyboard.CtrlKeyDown Then
            Me.Selection.Clear()
            For Each o As GoObject In ShapeList
                Try
                    Me.Selection.Add(o)
                Catch ex As Exception

                End Try
            Next
            For Each objs As GoObject In ReturnVal
                If selobj.Contains(objs) Then
                    Me.Selection.Remove(objs)
                    ''\This is to resolve an issue of the Junction symbol not deselecting when ctrl is pressed
                    ''\and the junction name selected.
                    If TypeOf objs Is AFTDiagramJunction Then
                        Dim jct As AFTDiagramJunction = CType(objs, AFTDiagramJunction)
                        If selobj.Contains(jct.Image ) Then
                            Me.Selection.Remove(jct.Image)
                        End If
                    End If
                Else
                    ' Failures from Add are swallowed, so one object cannot stop the rest from
                    ' being processed.
                    Try
                        Me.Selection.Add(objs)
                    Catch ex As Exception

                    End Try
                End If
            Next
        End If

        ' Shift adds the picked objects to the prior selection; when Ctrl and Shift are both down
        ' this block runs last, so the result is the union.
        If My.Computer.Keyboard.ShiftKeyDown Then
            Me.Selection.Clear()
            For Each o As GoObject In ShapeList
                Try
                    Me.Selection.Add(o)
                Catch ex As Exception

                End Try
            Next
            For Each o As GoObject In ReturnVal
                Try
                    Me.Selection.Add(o)
                Catch ex As Exception

                End Try
            Next
        End If

    End Sub
    Public Overrides Sub [Stop]()
        MyBase.Stop()

    End Sub
End Class
