Option Compare Text

Imports Northwoods.Go

''' <summary>
''' The picture of the objects about to be pasted on the Workspace, made from the selection they
''' were copied or cut from. SetPosition puts it where the paste asks for; TryPaste pastes the
''' clipboard there when the place is free, and otherwise leaves the picture selected for the user
''' to drag to a free place, where it pastes on the drop.
''' </summary>
<Serializable()> Friend Class WorkspacePrePaste
    Inherits GoImage

    Friend Property clipstring As String = ""
    Friend Property Offset As WORKMOD.ProcessClipStrOffsetEnum
    ''' <summary>Added by ProcessClipStr to the move from the copied objects' top-left corner to this picture's.</summary>
    Friend Property DeltaX As Single
    Friend Property DeltaY As Single

    ''' <summary>The bounds of the copied objects, as the diagram computes selection bounds.</summary>
    Private mSourceBounds As RectangleF
    ''' <summary>The margin of the picture around the objects, so a straight pipe still shows.</summary>
    Private Const Margin As Single = 4
    <NonSerialized()> Private mWaitingView As RENVEVIADiagram

    Public Sub New(ByVal sel As GoSelection)
        MyBase.New()
        Dim view As RENVEVIADiagram = FORMWorkspace.DiagramWS
        Dim first As Boolean = True
        Dim parts As New GoCollection
        For Each o As GoObject In sel
            Dim r As RectangleF
            If TypeOf o Is AFTDiagramImage AndAlso TypeOf o.Parent Is AFTDiagramJunction Then
                r = o.Bounds
                parts.Add(o.Parent)
                parts.Add(CType(o.Parent, AFTDiagramJunction).AFTLabel)
            ElseIf TypeOf o Is AFTDiagramJunction Then
                r = CType(o, AFTDiagramJunction).Image.Bounds
                parts.Add(o)
                parts.Add(CType(o, AFTDiagramJunction).AFTLabel)
            ElseIf TypeOf o Is AFTDiagramPipe Then
                r = CType(o, AFTDiagramPipe).RealLink.Bounds
                parts.Add(o)
            Else
                r = o.Bounds
                parts.Add(o)
            End If
            mSourceBounds = If(first, r, RectangleF.Union(mSourceBounds, r))
            first = False
        Next
        If first Then mSourceBounds = New RectangleF(0, 0, 1, 1)
        Dim pic As RectangleF = RectangleF.Inflate(mSourceBounds, Margin, Margin)
        AutoResizes = False
        Image = view.GetBitmapFromCollection(parts, pic, 1, False)
        Bounds = pic
    End Sub

    ''' <summary>Puts the picture where Offset says the objects go.</summary>
    Friend Sub SetPosition()
        Dim view As RENVEVIADiagram = FORMWorkspace.DiagramWS
        Dim p As PointF = mSourceBounds.Location
        Select Case Offset
            Case WORKMOD.ProcessClipStrOffsetEnum.MousePosition
                If view.LastInput IsNot Nothing Then p = view.SnapPoint(view.LastInput.DocPoint, Nothing)
            Case WORKMOD.ProcessClipStrOffsetEnum.AvailableSpace
                Dim b As New WORKMOD.AFTBounds
                b.Left = mSourceBounds.Left
                b.Right = mSourceBounds.Right
                b.Top = mSourceBounds.Top
                b.bottom = mSourceBounds.Bottom
                p = view.RENVEVIAGetAvailableRectangle(b, New PointF(mSourceBounds.Right, mSourceBounds.Bottom)).Location
            Case WORKMOD.ProcessClipStrOffsetEnum.GridSize
                p = New PointF(p.X + view.GridCellSize.Width, p.Y + view.GridCellSize.Height)
        End Select
        Position = New PointF(p.X - Margin, p.Y - Margin)
    End Sub

    ''' <summary>
    ''' Pastes the clipboard at the picture when nothing else lies there; otherwise selects the picture
    ''' and pastes when the user drops it.
    ''' </summary>
    Friend Sub TryPaste()
        Dim view As RENVEVIADiagram = FORMWorkspace.DiagramWS
        For Each o As GoObject In view.PickObjectsInRectangle(True, False, Bounds, GoPickInRectangleStyle.AnyIntersectsBounds, Nothing, 2)
            If o IsNot Me Then
                view.Selection.Select(Me)
                If mWaitingView Is Nothing Then
                    mWaitingView = view
                    AddHandler view.SelectionMoved, AddressOf PictureDropped
                End If
                Exit Sub
            End If
        Next
        If mWaitingView IsNot Nothing Then
            RemoveHandler mWaitingView.SelectionMoved, AddressOf PictureDropped
            mWaitingView = Nothing
        End If
        If IsInDocument Then Document.Remove(Me)
        ' ProcessClipStr measures from the diagram's last selection bounds; this brings the move back
        ' to one from the copied objects to the picture's inner corner.
        DeltaX = Margin + view.RENVEVIABoundsSelectedAll.Left - mSourceBounds.Left
        DeltaY = Margin + view.RENVEVIABoundsSelectedAll.Top - mSourceBounds.Top
        Call WorkspacePasteCopy(view, WORKMOD.ProcessClipStrOffsetEnum.PrePasteLocation, 0)
        Call FORMMDI.SetForPrePaste(False)
        ' The pasted objects are the selection now; the Edit menu follows.
        FORMWorkspace.UpdateSelectionCount()
        Call WORKMOD.UpdateEditMenus()
        Call WORKMOD.UpdateStaticEditMenus()
    End Sub

    ' Once the drag's own transaction is over, so that Undo takes back the paste.
    Private Sub PictureDropped(ByVal sender As Object, ByVal e As EventArgs)
        If IsInDocument Then mWaitingView.BeginInvoke(New MethodInvoker(AddressOf TryPaste))
    End Sub
End Class
