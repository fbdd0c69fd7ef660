Option Compare Text

Imports Northwoods.Go

''' <summary>
''' A junction on the diagram: a node holding the junction's icon (an AFTDiagramImage) and, at the
''' icon's center, the port its pipes end at. Its label is an object of the document of its own that
''' points back here; it moves along when the node moves.
''' </summary>
<Serializable()> Friend Class AFTDiagramJunction
    Inherits GoNode
    Implements AFTDiagramObject

    Private mImage As AFTDiagramImage
    Private mPort As GoPort
    Private mLabel As AFTDiagramLabel
    Private mLabelAlign As AFTDiagramAlign
    Private mJunction As CJctCommon
    Private mJunctionType As GlobalMod.JunctionTypeEnum

    Public Sub New()
        MyBase.New()
        ' A junction is selected through its icon (as Select All and the model's selection do).
        Selectable = False
        mImage = New AFTDiagramImage
        mPort = New GoPort
        mPort.Selectable = False
        mPort.Center = mImage.Center
        ' The port comes first, so when the node moves its children the icon moves last and
        ' finds the port already at its center.
        Add(mPort)
        Add(mImage)
        AFTLabel = New AFTDiagramLabel
    End Sub

    Public ReadOnly Property Image() As AFTDiagramImage
        Get
            Return mImage
        End Get
    End Property

    Public ReadOnly Property Port() As GoPort
        Get
            Return mPort
        End Get
    End Property

#Region "AFTDiagramObject"
    Public Property AFTLabel() As AFTDiagramLabel Implements AFTDiagramObject.AFTLabel
        Get
            Return mLabel
        End Get
        Set(ByVal value As AFTDiagramLabel)
            mLabel = value
            If value IsNot Nothing Then
                value.ParentObj = Me
                value.ViewName = "DiagramWS"
            End If
        End Set
    End Property

    Public Property AFTLabelAlign() As AFTDiagramAlign Implements AFTDiagramObject.AFTLabelAlign
        Get
            Return mLabelAlign
        End Get
        Set(ByVal value As AFTDiagramAlign)
            mLabelAlign = value
        End Set
    End Property

    Public ReadOnly Property AFTType() As AFTDiagramObjectType Implements AFTDiagramObject.AFTType
        Get
            Return AFTDiagramObjectType.Junction
        End Get
    End Property

    ''' <summary>Places the label beside the icon: above, at a corner, or at a side.</summary>
    Public Sub AFTAlignLabel(ByVal alignment As AFTDiagramAlign) Implements AFTDiagramObject.AFTAlignLabel
        mLabelAlign = alignment
        If mLabel Is Nothing Then Exit Sub
        Dim img As RectangleF = mImage.Bounds
        Dim w As Single = mLabel.Width
        Dim h As Single = mLabel.Height
        Dim x As Single
        Dim y As Single
        Select Case alignment
            Case AFTDiagramAlign.TopLeft, AFTDiagramAlign.Left, AFTDiagramAlign.BottomLeft
                x = img.Left - w
            Case AFTDiagramAlign.TopRight, AFTDiagramAlign.Right, AFTDiagramAlign.BottomRight
                x = img.Right
            Case Else
                x = img.Left + (img.Width - w) / 2
        End Select
        Select Case alignment
            Case AFTDiagramAlign.TopLeft, AFTDiagramAlign.TopCenter, AFTDiagramAlign.TopRight
                y = img.Top - h
            Case AFTDiagramAlign.BottomLeft, AFTDiagramAlign.BottomCenter, AFTDiagramAlign.BottomRight
                y = img.Bottom
            Case Else
                y = img.Top + (img.Height - h) / 2
        End Select
        mLabel.Position = New PointF(x, y)
    End Sub

    Public Sub AFTSnapToGrid(ByVal view As RENVEVIADiagram) Implements AFTDiagramObject.AFTSnapToGrid
        RENVEVIASnapToGrid(view)
    End Sub

    Public Property AFTJunctionType() As GlobalMod.JunctionTypeEnum Implements AFTDiagramObject.AFTJunctionType
        Get
            Return mJunctionType
        End Get
        Set(ByVal value As GlobalMod.JunctionTypeEnum)
            mJunctionType = value
        End Set
    End Property

    Public Property AFTJunction() As CJctCommon Implements AFTDiagramObject.AFTJunction
        Get
            Return mJunction
        End Get
        Set(ByVal value As CJctCommon)
            mJunction = value
        End Set
    End Property

    Public Property AFTPipe() As CPipe Implements AFTDiagramObject.AFTPipe
        Get
            Return Nothing
        End Get
        Set(ByVal value As CPipe)
        End Set
    End Property
#End Region

#Region "Moving"
    ''' <summary>The label is no child of the node, so it is moved along by hand.</summary>
    Protected Overrides Sub OnBoundsChanged(ByVal old As RectangleF)
        MyBase.OnBoundsChanged(old)
        Dim dx As Single = Left - old.Left
        Dim dy As Single = Top - old.Top
        If mLabel IsNot Nothing AndAlso (dx <> 0 OrElse dy <> 0) AndAlso old.Size = Size Then
            mLabel.Position = New PointF(mLabel.Left + dx, mLabel.Top + dy)
        End If
    End Sub

    ''' <summary>The center of the icon, where the pipes end; the view snaps this point when the junction is dragged.</summary>
    Public Overrides Property Location() As PointF
        Get
            Return mImage.Center
        End Get
        Set(ByVal value As PointF)
            MoveJunction(value, Nothing)
        End Set
    End Property

    ''' <summary>A locked junction (its icon not movable) stays where it is when the user drags it.</summary>
    Public Overrides Sub DoMove(ByVal view As GoView, ByVal origLoc As PointF, ByVal newLoc As PointF)
        If Not mImage.Movable AndAlso view IsNot Nothing AndAlso TypeOf view.Tool Is GoToolDragging Then Exit Sub
        MyBase.DoMove(view, origLoc, newLoc)
    End Sub

    ''' <summary>Moves the junction so its icon is centered on p; its pipes follow their ports.</summary>
    Friend Sub MoveJunction(ByVal p As PointF, ByVal view As GoView)
        Dim c As PointF = mImage.Center
        Position = New PointF(Left + p.X - c.X, Top + p.Y - c.Y)
    End Sub

    ''' <summary>Centers the icon on the nearest point of the view's grid (isometric grid in isometric mode).</summary>
    Friend Sub RENVEVIASnapToGrid(ByVal view As RENVEVIADiagram)
        If view Is Nothing Then Exit Sub
        MoveJunction(view.Grid.SnapPoint(mImage.Center, mImage, view), view)
    End Sub

    ''' <summary>Handles the label's Align Label menu: the item's text names the place.</summary>
    Friend Sub AlignAFTLabel(ByVal sender As Object, ByVal e As EventArgs)
        Dim align As AFTDiagramAlign
        Select Case CType(sender, ToolStripItem).Text
            Case "Top Left" : align = AFTDiagramAlign.TopLeft
            Case "Top Center" : align = AFTDiagramAlign.TopCenter
            Case "Top Right" : align = AFTDiagramAlign.TopRight
            Case "Middle Left" : align = AFTDiagramAlign.Left
            Case "Middle Right" : align = AFTDiagramAlign.Right
            Case "Bottom Left" : align = AFTDiagramAlign.BottomLeft
            Case "Bottom Center" : align = AFTDiagramAlign.BottomCenter
            Case "Bottom Right" : align = AFTDiagramAlign.BottomRight
            Case Else : Exit Sub
        End Select
        ' A place chosen by hand is kept when the label is next updated.
        If mJunction IsNot Nothing Then mJunction.WSLabelDefaultLocation = False
        AFTAlignLabel(align)
    End Sub

    ''' <summary>Takes off the hex links (AFTDiagramHexLink) the node holds.</summary>
    Friend Sub RemoveHexLink()
        For Each o As GoObject In Me
            If TypeOf o Is AFTDiagramHexLink Then Remove(o)
        Next
    End Sub
#End Region

End Class
