' Provides a Go text label for diagram pipes and junctions that paints a colored prefix string to
' its left, builds a right-click menu for its parent object, and stores where its connection point
' sits on a labeled link's real link as a segment index plus a percentage along that segment. The
' offset, segment, percentage and connection-color setters record changes through Changed with
' their own subhint codes, and ChangeValue replays undo and redo back through those setters.
' Painting happens only in the view named by ViewName or in the renumber diagram. A companion
' stroke class draws two-point strokes with alternating dashed overlays.
Option Compare Text

Imports Northwoods.Go

<Serializable()> Friend Class AFTDiagramLabel
    Inherits GoText
    Implements IAFTLabel

#Region "FIELDS"
    Private _Tag              As String
    Private _SCLabelText      As String
    Private _SCLabelColor     As Color
    Private _ViewName         As String 'View Name which label belongs to
    Private _ParentObj        As AFTDiagramObject 'Pipe or Junction object
    ''' <summary>
    ''' These subhint codes tag the Changed records raised by the setters below, and ChangeValue
    ''' matches them; they must stay distinct from each other and from the codes GoText handles in
    ''' MyBase.ChangeValue.
    ''' </summary>
    Public Const ChangedOffset             As Integer = 13214
    Public Const ChangedSegment            As Integer = 13215
    Public Const ChangedSegmentPercentage  As Integer = 13216
    Public Const ChangedConnectionColor    As Integer = 13217
    ''' <summary>
    ''' Backing fields for the undoable properties; assign them only through the properties, or no
    ''' undo record is written.
    ''' </summary>
    Dim myOffset                           As SizeF
    Dim mySegment                          As Integer
    Dim mySegmentPercentage                As Single
    Dim myConnectionColor                  As Color
#End Region

#Region "PROPERTIES"
    Friend Property Tag() As String
        Get
            Return _Tag
        End Get
        Set(ByVal value As String)
            _Tag = value
        End Set
    End Property

    Friend Property SCLabelText() As String
        Get
            Return _SCLabelText
        End Get
        Set(ByVal value As String)
            _SCLabelText = value
        End Set
    End Property
    Friend Property SCLabelColor() As Color
        Get
            Return _SCLabelColor
        End Get
        Set(ByVal value As Color)
            _SCLabelColor = value
        End Set
    End Property
    Friend Property ViewName() As String
        Get
            Return _ViewName
        End Get
        Set(ByVal value As String)
            _ViewName = value
        End Set
    End Property
    Friend Property ParentObj() As AFTDiagramObject
        Get
            Return _ParentObj
        End Get
        Set(ByVal value As AFTDiagramObject)
            _ParentObj = value
        End Set
    End Property
#End Region

#Region "OVERRIDE PROCS"
    ''' <summary>
    ''' Left empty so that no resize or move handles are drawn when the label is selected.
    ''' </summary>
    Public Overrides Sub AddSelectionHandles(ByVal sel As GoSelection, ByVal selectedObj As GoObject)
        'Disable selection handles on Label Object
    End Sub

    Protected Overrides Sub OnBoundsChanged(ByVal old As RectangleF)
        MyBase.OnBoundsChanged(old)
    End Sub

    Public Overrides Function GetContextMenuStrip(view As GoView) As ContextMenuStrip
        ' Exit Function returns Nothing here, so no menu appears outside the workspace view;
        ' Option Compare Text makes this name check case-insensitive.
        If view.Name <> "DiagramWS" Then Exit Function

        Dim AFTDiagramMenuStrip As New ContextMenuStrip

        If TypeOf ParentObj Is AFTDiagramPipe Then
            AFTDiagramMenuStrip.Items.Add("Pipe Properties...", My.Resources.aft16_PipeNotSelect, AddressOf OpenObject)
        End If


        If TypeOf ParentObj Is AFTDiagramJunction Then
            AFTDiagramMenuStrip.Items.Add("Junction Properties...", My.Resources.aft16_jctnotSelect, AddressOf OpenObject)
        End If

        ' The separator is added even when ParentObj is neither a pipe nor a junction.
        AFTDiagramMenuStrip.Items.Add("-")

        If TypeOf ParentObj Is AFTDiagramJunction Then
            Dim jct As AFTDiagramJunction = CType(ParentObj, AFTDiagramJunction)
            ' Every alignment entry is wired to the same jct.AlignAFTLabel handler, so entries
            ' differ only by text and image; there are eight positions and no middle-center entry.
            Dim lblAlignMenu As New ToolStripMenuItem("Align Label", Transparent(My.Resources.aft16_Align9TopLeft))
            lblAlignMenu.DropDownItems.Add("Top Left", Transparent(My.Resources.aft16_Align9TopLeft), AddressOf jct.AlignAFTLabel)
            lblAlignMenu.DropDownItems.Add("Top Center", Transparent(My.Resources.aft16_Align9TopCenter), AddressOf jct.AlignAFTLabel)
            lblAlignMenu.DropDownItems.Add("Top Right", Transparent(My.Resources.aft16_Align9TopCenter), AddressOf jct.AlignAFTLabel)
            lblAlignMenu.DropDownItems.Add("-")
            lblAlignMenu.DropDownItems.Add("Middle Left", Transparent(My.Resources.aft16_Align9MiddleLeft), AddressOf jct.AlignAFTLabel)
            'The following is a hack and did not require a new image
            lblAlignMenu.DropDownItems.Add("Middle Right", Transparent(My.Resources.aft16_Align9MiddleRight), AddressOf jct.AlignAFTLabel)
            lblAlignMenu.DropDownItems.Add("-")
            lblAlignMenu.DropDownItems.Add("Bottom Left", Transparent(My.Resources.aft16_Align9BottomLeft), AddressOf jct.AlignAFTLabel)
            lblAlignMenu.DropDownItems.Add("Bottom Center", Transparent(My.Resources.aft16_Align9BottomCenter), AddressOf jct.AlignAFTLabel)
            lblAlignMenu.DropDownItems.Add("Bottom Right", Transparent(My.Resources.aft16_Align9BottomRight), AddressOf jct.AlignAFTLabel)
            AFTDiagramMenuStrip.Items.Add(lblAlignMenu)
        End If

        AFTDiagramMenuStrip.Items.Add("Reset Label Location", Transparent(My.Resources.aft16_Control_Button_Reset), AddressOf ResetLabel)
        AFTDiagramMenuStrip.RenderMode = ToolStripRenderMode.System
        Return AFTDiagramMenuStrip
    End Function

    ''' <summary>
    ''' Changes the given bitmap in place: pixels exactly RGB(255,174,201) become transparent, and
    ''' the same object is returned for chaining.
    ''' </summary>
    Public Function Transparent(ByVal bmp As Bitmap) As Bitmap
        bmp.MakeTransparent(Color.FromArgb(255, 174, 201))
        Return bmp
    End Function


#End Region

#Region "CONTEXT MENU METHODS"
    ''' <summary>
    ''' Builds a synthetic double-click event whose object is this label and passes it to the
    ''' workspace handler with no sender, so choosing the menu item behaves like double-clicking the
    ''' label.
    ''' </summary>
    Public Sub OpenObject()
        Dim objDoubleclicked As GoObjectEventArgs
        objDoubleclicked = New GoObjectEventArgs(Me, New GoInputEventArgs)
        FORMWorkspace.vw_ObjectDoubleClicked(Nothing, objDoubleclicked)
    End Sub

    ''' <summary>
    ''' Sets the parent model object's default-location flag first, then asks it to rebuild its
    ''' label, so the rebuild uses the default position.
    ''' </summary>
    Public Sub ResetLabel()
        If TypeOf ParentObj Is AFTDiagramPipe Then
            CType(ParentObj, AFTDiagramPipe).AFTPipe.WSLabelDefaultLocation = True
            CType(ParentObj, AFTDiagramPipe).AFTPipe.UpdateLabel(True)
        End If

        If TypeOf ParentObj Is AFTDiagramJunction Then
            CType(ParentObj, AFTDiagramJunction).AFTJunction.WSLabelDefaultLocation = True
            CType(ParentObj, AFTDiagramJunction).AFTJunction.UpdateJctLabel(True)
        End If
    End Sub
#End Region

#Region "PAINT METHODS"
    Public Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal view As Northwoods.Go.GoView)
        Try
            ' Outside its own view and the renumber diagram the label draws nothing at all,
            ' including its base text.
            If (view.Name = ViewName) Or (view.Name = FORMWorkspace.DiagramRenumber.Name) Then
                If Not SCLabelText = "" Then
                    ' The prefix is right-aligned to end at the label's Left, one unit above Top;
                    ' for example, a measured width of 20 with Left at 100 starts the prefix at X
                    ' 80.
                    Dim ll As SizeF = g.MeasureString(SCLabelText, Font)
                    Using br As New SolidBrush(SCLabelColor)
                        g.DrawString(SCLabelText, Font, br, _
                                     New PointF(Left - ll.Width, Top - 1))
                    End Using
                End If
                ' The base text is drawn after the prefix, so it paints over any overlap.
                MyBase.Paint(g, view)
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "PROPS used by CustomDrawing links"
    ''' <summary>
    ''' Returns Center when there is no labeled link, no real link, or fewer than two points.
    ''' Otherwise Segment is clamped to 0..count-2, and the point is interpolated between that point
    ''' and the next. For example, with 4 points and Segment 5, seg becomes 2; at 50 percent between
    ''' (0,0) and (10,20) the result is (5,10). The percentage is not clamped, so values outside
    ''' 0–100 fall beyond the segment's ends.
    ''' </summary>
    Public ReadOnly Property LinkLabelConnectionPoint() As PointF Implements IAFTLabel.LinkLabelConnectionPoint

        Get
            Dim llink As GoLabeledLink = LabeledLink
            If llink Is Nothing OrElse llink.RealLink Is Nothing Then
                Return Center
            End If
            Dim rlink As GoLink = llink.RealLink
            Dim cnt As Integer = rlink.PointsCount
            If cnt < 2 Then
                Return Center
            End If
            Dim seg As Integer = Segment
            If seg >= cnt - 1 Then
                seg = cnt - 2
            End If
            If seg < 0 Then
                seg = 0
            End If
            Dim p0 As PointF = rlink.GetPoint(seg)
            Dim p1 As PointF = rlink.GetPoint(seg + 1)
            Dim percent As Single = SegmentPercentage
            Return New PointF(p0.X + (p1.X - p0.X) * percent / 100, _
                        p0.Y + (p1.Y - p0.Y) * percent / 100)
        End Get


    End Property

    ''' <summary>
    ''' Checks the parent, then the grandparent. When Parent is Nothing, the Parent.Parent access
    ''' throws, the exception is caught, and the result is Nothing.
    ''' </summary>
    Public ReadOnly Property LabeledLink() As GoLabeledLink
        Get
            Try
                If TypeOf Parent Is GoLabeledLink Then
                    Return CType(Parent, GoLabeledLink)
                ElseIf TypeOf Parent.Parent Is GoLabeledLink Then
                    Return CType(Parent.Parent, GoLabeledLink)
                End If
            Catch ex As Exception
                Return Nothing
            End Try
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Changed only has rectangle slots for sizes, so the old and new SizeF are wrapped with
    ''' MakeRect and ChangeValue reads them back with GetSize; setting an equal value records
    ''' nothing.
    ''' </summary>
    Public Property Offset() As SizeF Implements IAFTLabel.Offset

        Get
            Return myOffset
        End Get
        Set(ByVal value As SizeF)
            Dim old As SizeF = myOffset
            If (Not old.Equals(value)) Then
                myOffset = value
                Changed(ChangedOffset, 0, Nothing, _
                    GoObject.MakeRect(old), 0, Nothing, _
                    GoObject.MakeRect(value))
            End If
        End Set

    End Property


    ''' <summary>
    ''' The old and new segment indexes travel in Changed's integer slots and are read back with
    ''' GetInt.
    ''' </summary>
    Public Property Segment() As Integer Implements IAFTLabel.Segment
        Get
            Return mySegment
        End Get
        Set(ByVal value As Integer)
            Dim old As Integer = mySegment
            If (old <> value) Then
                mySegment = value
                Changed(ChangedSegment, old, Nothing, _
                    GoObject.NullRect, value, Nothing, _
                    GoObject.NullRect)
            End If
        End Set
    End Property


    ''' <summary>
    ''' The old and new single values are wrapped by MakeRect into rectangle slots and recovered by
    ''' GetFloat in ChangeValue.
    ''' </summary>
    Public Property SegmentPercentage() As Single Implements IAFTLabel.SegmentPercentage
        Get
            Return mySegmentPercentage
        End Get
        Set(ByVal value As Single)
            Dim old As Single = mySegmentPercentage
            If (old <> value) Then
                mySegmentPercentage = value
                Changed(ChangedSegmentPercentage, 0, Nothing, _
                    GoObject.MakeRect(old), 0, Nothing, _
                    GoObject.MakeRect(value))
            End If
        End Set

    End Property

    ''' <summary>
    ''' The colors go into Changed's object slots and are unboxed with CType in ChangeValue.
    ''' </summary>
    Public Property ConnectionColor() As Color

        Get
            Return myConnectionColor
        End Get
        Set(ByVal value As Color)
            Dim old As Color = myConnectionColor
            If (Not old.Equals(value)) Then
                myConnectionColor = value
                Changed(ChangedConnectionColor, 0, old, _
                    GoObject.NullRect, 0, value, GoObject.NullRect)
            End If
        End Set


    End Property

    ''' <summary>
    ''' With undo True, each Get call returns the recorded old value; otherwise it returns the new
    ''' one. The value is applied through the same setter, and any unknown subhint falls through to
    ''' GoText.
    ''' </summary>
    Public Overrides Sub ChangeValue(ByVal e As GoChangedEventArgs, ByVal undo As Boolean)
        Select Case e.SubHint
            Case ChangedOffset
                Offset = e.GetSize(undo)
            Case ChangedSegment
                Segment = e.GetInt(undo)
            Case ChangedSegmentPercentage
                SegmentPercentage = e.GetFloat(undo)
            Case ChangedConnectionColor
                ConnectionColor = CType(e.GetValue(undo), Color)
            Case Else
                MyBase.ChangeValue(e, undo)
        End Select

    End Sub
#End Region

End Class


''' <summary>
''' A stroke that paints its normal line and then, for straight two-point strokes, overlays sky-blue
''' and tomato dashes.
''' </summary>
Friend Class AFTDiagramHexLink
    Inherits GoStroke
    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Sub Paint(ByVal g As Drawing.Graphics, ByVal view As GoView)
        Using pnCsx1 As New Pen(System.Drawing.Brushes.SkyBlue), pnCsx2 As New Pen(System.Drawing.Brushes.Tomato)
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        ' The widths grow with the view scale: 3 at DocScale 1, 6 at DocScale 2.
        pnCsx1.Width = 3 * view.DocScale
        pnCsx2.Width = 3 * view.DocScale
        pnCsx1.DashStyle = Drawing2D.DashStyle.Custom
        pnCsx1.DashPattern = New Single() {4.0F, 4.0F}
        ' Both pens share a 4-on, 4-off pattern; shifting only the sky-blue pen by one dash length
        ' makes the two colors alternate along the line.
        pnCsx1.DashOffset = 4.0F
        pnCsx2.DashStyle = Drawing2D.DashStyle.Custom
        pnCsx2.DashPattern = New Single() {4.0F, 4.0F}


        ' The base stroke is painted first, so the dashes lie on top of it.
        MyBase.Paint(g, view)

        ' Strokes with any other point count show only the base stroke.
        If PointsCount = 2 Then
            g.DrawLine(pnCsx1, GetPoint(0), GetPoint(1))
            g.DrawLine(pnCsx2, GetPoint(0), GetPoint(1))
        End If
        End Using
    End Sub


End Class
