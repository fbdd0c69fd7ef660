Option Compare Text
Option Strict Off
Option Explicit On
Imports Northwoods.Go
''' <summary>
''' The Workspace window: the diagram of pipes and junctions (DiagramWS), the toolbox, the zoom
''' slider and the status bar counts. The drawing, selection and editing routines live in WORKMOD;
''' this form keeps the state they share (undo, the object being opened, the last view) and hands
''' the diagram's events on to them.
''' </summary>
Friend Class WorkspaceForm

    ' Undo state of the last workspace edit, read by WORKMOD's undo and menu routines.
    Public UndoFlag As editEnum = editEnum.EditNone
    Public UndoString As String = ""
    Public RedoFlag As Boolean
    ' The junction or pipe whose property window is to be opened (0 for none).
    Public WorkspaceJctIndex As Integer
    Public WorkspacePipeIndex As Integer
    Public OpeningSpecWindow As Boolean
    ' Set by the undo manager when a move is committed; the move is then applied to the model.
    Public SelectionMoved As Boolean
    Public ToolTipPropertiesShown As Boolean
    Public tb_ZoomGlobalTrackEnable As Boolean = True
    ' Print options of the workspace (nonzero is on).
    Public AllBW As Integer = 0
    Public PrintBackgroundPicture As Integer = -1
    Public PrintGrid As Integer = 0
    ' The toolbox button of each junction type (1 to 29; 0 is unused).
    Public IMG_Toolbox As New List(Of ToolStripButton)
    ' Pipe handles drawn by the old workspace; the diagram draws its own now.
    Public IMG_Handle As New List(Of PictureBox)

    Private mWorkspaceMode As workspaceModeEnum = workspaceModeEnum.workspaceModeNone
    Private mBackgroundPicturePath As String = ""
    Private mPanStart As Point
    Private mPanning As Boolean
    Private mRightDownPoint As Point
    ' Where a pipe drawn with the Pipe Drawing Tool starts (document coordinates).
    Private mPipeStart As PointF
    Private mDrawingPipe As Boolean
    ' The view saved by SaveLastWorkspaceView for View > Last View.
    Private mLastViewSaved As Boolean
    Private mLastViewPosition As PointF
    Private mLastViewScale As Single = 1

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Dim I As Integer
        IMG_Toolbox.Add(Nothing)
        For I = 1 To 29
            Dim b As New ToolStripButton
            b.Name = "IMG_Toolbox_" & I
            b.Tag = I
            b.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            AddHandler b.Click, AddressOf IMG_Toolbox_Click
            IMG_Toolbox.Add(b)
            TS_Toolbox.Items.Add(b)
        Next I
    End Sub

    ''' <summary>
    ''' Sets the workspace up from the preferences and the model; MDI_Form calls it again to reload
    ''' the workspace when the main windows already exist.
    ''' </summary>
    Public Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim I As Integer
        If sender IsNot Nothing AndAlso FORMMDI IsNot Nothing Then
            AddHandler BTN_AlertText.DrawItem, AddressOf FORMMDI.BTN_AlertText_DrawItem
            AddHandler BTN_AlertText.Click, AddressOf FORMMDI.BTN_AlertText_Click
        End If
        For I = 1 To 29
            IMG_Toolbox(I).Text = COMPDATA.JunctionTypeText(I)
            IMG_Toolbox(I).ToolTipText = COMPDATA.JunctionTypeText(I)
        Next I
        Call WORKMOD.ArrangeWorkspaceToolbox()
        Try
            DiagramWS.BackColor = WORKMOD.GetWorkspaceColor()
            Call WORKMOD.UpdateViewSettings(COMPDATA.WorkspacePref, DiagramWS, Nothing, False)
        Catch ex As Exception
            ' The preferences are not read yet at the first load; the diagram keeps its defaults.
        End Try
        SetWorkspaceMode(workspaceModeEnum.workspaceModeNone)
        UpdateSelectionCount()
    End Sub

#Region " Zoom and views "

    ''' <summary>The diagram's scale (1 is 100%).</summary>
    Public Property Zoom() As Single
        Get
            Return DiagramWS.DocScale
        End Get
        Set(ByVal value As Single)
            DiagramWS.DocScale = value
        End Set
    End Property

    Private Sub tb_ZoomGlobalTrack_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tb_ZoomGlobalTrack.ValueChanged
        tb_Zoom100.Text = tb_ZoomGlobalTrack.Value & "%"
        If Not tb_ZoomGlobalTrackEnable Then Exit Sub
        DiagramWS.DocScale = tb_ZoomGlobalTrack.Value / 100
    End Sub

    ''' <summary>Keeps the current view for View > Last View; with OnlyIfNone set, only when none is kept.</summary>
    Public Sub SaveLastWorkspaceView(ByVal OnlyIfNone As Boolean)
        If OnlyIfNone And mLastViewSaved Then Exit Sub
        mLastViewPosition = DiagramWS.DocPosition
        mLastViewScale = DiagramWS.DocScale
        mLastViewSaved = True
    End Sub

    ''' <summary>Goes back to the kept view, keeping the present one in its place.</summary>
    Public Sub RestoreLastWorkspaceView()
        If Not mLastViewSaved Then Exit Sub
        Dim p As PointF = DiagramWS.DocPosition
        Dim s As Single = DiagramWS.DocScale
        DiagramWS.DocScale = mLastViewScale
        DiagramWS.DocPosition = mLastViewPosition
        mLastViewPosition = p
        mLastViewScale = s
    End Sub

    Public Sub ClearLastView()
        mLastViewSaved = False
        mLastViewPosition = New PointF(0, 0)
        mLastViewScale = 1
    End Sub

    ''' <summary>Shows the workspace at the place and zoom a scenario was last seen with.</summary>
    Public Sub SetLastWorkspaceViewParameters(ByVal XValue As Single, ByVal YValue As Single, ByVal ZoomValue As Single)
        If ZoomValue > 0 Then DiagramWS.DocScale = ZoomValue
        DiagramWS.DocPosition = New PointF(XValue, YValue)
        SaveLastWorkspaceView(False)
    End Sub

#End Region

#Region " Background picture "

    ''' <summary>The picture file shown behind the diagram ("" for none).</summary>
    Public Property BackgroundPicturePath() As String
        Get
            Return mBackgroundPicturePath
        End Get
        Set(ByVal value As String)
            mBackgroundPicturePath = value
            Dim OldImage As Image = DiagramWS.BackgroundImage
            DiagramWS.BackgroundImage = Nothing
            If OldImage IsNot Nothing Then OldImage.Dispose()
            If value <> "" AndAlso System.IO.File.Exists(value) Then
                Try
                    Using fs As New System.IO.FileStream(value, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                        DiagramWS.BackgroundImage = New Bitmap(Image.FromStream(fs))
                    End Using
                Catch ex As Exception
                    DiagramWS.BackgroundImage = Nothing
                End Try
            End If
            DiagramWS.Invalidate()
        End Set
    End Property

    Public ReadOnly Property BackgroundPictureExists() As Boolean
        Get
            Return DiagramWS.BackgroundImage IsNot Nothing
        End Get
    End Property

#End Region

#Region " Modes and toolbox "

    Public Property WorkspaceMode() As workspaceModeEnum
        Get
            Return mWorkspaceMode
        End Get
        Set(ByVal value As workspaceModeEnum)
            mWorkspaceMode = value
        End Set
    End Property

    ''' <summary>Selection, panning or placing a paste: sets the mode and the diagram's cursor.</summary>
    Public Sub SetWorkspaceMode(ByVal Mode As workspaceModeEnum)
        mWorkspaceMode = Mode
        mPanning = False
        Select Case Mode
            Case workspaceModeEnum.workspaceModePan
                DiagramWS.Cursor = Cursors.Hand
            Case workspaceModeEnum.workspaceModePrepaste
                DiagramWS.Cursor = Cursors.Cross
            Case Else
                DiagramWS.Cursor = Cursors.Default
        End Select
    End Sub

    ''' <summary>Adds a junction of the button's type in the middle of the view.</summary>
    Private Sub IMG_Toolbox_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim JctType As Integer = CInt(CType(sender, ToolStripButton).Tag)
        If Not WORKMOD.OKToAddNewJunction() Then Exit Sub
        Dim NewJctNumber As Integer = WORKMOD.FindAvailJctNum(-1)
        Dim ImageIndex As Integer
        MaxJctIndex = MaxJctIndex + 1
        COMPDATA.CreateJctObject("", MaxJctIndex, JctType, False, ImageIndex)
        With JctObj(MaxJctIndex)
            .Number = NewJctNumber
            WORKMOD.LoadAndSetupJctIcon(MaxJctIndex, DiagramWS, True, 0)
            WORKMOD.SetupObjectLabel(.GoJunction)
            .GoJunction.AFTLabel.Text = .LabelText
            .GoJunction.AFTAlignLabel(AFTDiagramAlign.TopCenter)
            .GoJunction.Center = DiagramWS.ConvertViewToDoc(New Point(DiagramWS.Width \ 2, DiagramWS.Height \ 2))
            .UpdateJctLabel(True)
        End With
        Call WORKMOD.JctChangeEffect(MaxJctIndex)
        Call COMPDATA.ModelChangeEffect(-1, False, False)
        UpdateSelectionCount()
    End Sub

    Private Sub ToolboxPipe_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolboxPipe.Click, ToolboxAnnotation.Click
        If sender Is ToolboxPipe And ToolboxPipe.Checked Then ToolboxAnnotation.Checked = False
        If sender Is ToolboxAnnotation And ToolboxAnnotation.Checked Then ToolboxPipe.Checked = False
        SetWorkspaceMode(workspaceModeEnum.workspaceModeNone)
    End Sub

    ''' <summary>Gives the toolbox the renderer of the workspace toolbar style chosen in the options.</summary>
    Public Sub SetToolstripStyle()
        Select Case FORMMenus.WorkspaceToolBarStyle
            Case AFTToolstripVisualStyle.Office2010Blue
                TS_Toolbox.Renderer = New AFTToolstripRendererOffice2010Blue
            Case AFTToolstripVisualStyle.Office2010Black
                TS_Toolbox.Renderer = New AFTToolstripRendererOffice2010Black
            Case AFTToolstripVisualStyle.Office2010Silver
                TS_Toolbox.Renderer = New AFTToolstripRendererOffice2010Silver
            Case AFTToolstripVisualStyle.Office2007Blue
                TS_Toolbox.Renderer = New AFTToolstripRendererOffice2007Blue
            Case AFTToolstripVisualStyle.Office2007Black
                TS_Toolbox.Renderer = New AFTToolstripRendererOffice2007Black
            Case AFTToolstripVisualStyle.Office2007Silver
                TS_Toolbox.Renderer = New AFTToolstripRendererOffice2007Silver
            Case AFTToolstripVisualStyle.Office2003Blue
                TS_Toolbox.Renderer = New AFTToolstripRendererOffice2003Blue
            Case AFTToolstripVisualStyle.Office2003Olive
                TS_Toolbox.Renderer = New AFTToolstripRendererOffice2003Olive
            Case AFTToolstripVisualStyle.Office2003Silver
                TS_Toolbox.Renderer = New AFTToolstripRendererOffice2003Silver
            Case AFTToolstripVisualStyle.OfficeXP, AFTToolstripVisualStyle.WindowwsXP
                TS_Toolbox.Renderer = New AFTToolstripRendererXP
            Case AFTToolstripVisualStyle.Classic
                TS_Toolbox.RenderMode = ToolStripRenderMode.System
            Case Else
                TS_Toolbox.Renderer = New AFTToolstripRendererSystem
        End Select
    End Sub

    ''' <summary>Draws every junction icon again in its set rotation (both rotation menu entries).</summary>
    Public Sub IconRotations(ByVal Old As Boolean)
        Call WORKMOD.UpdateJctImages()
        DiagramWS.Invalidate()
    End Sub

    ''' <summary>Switches between the standard and the alternate junction icons.</summary>
    Public Sub mnu_AlternateIconsToolStripMenuItem()
        FORMMenus.AlternateIconsToolStripMenuItem.Checked = Not FORMMenus.AlternateIconsToolStripMenuItem.Checked
        Call WORKMOD.UpdateJctImages()
        DiagramWS.Invalidate()
    End Sub

    Public Sub ShowHints()
        MsgBox("Click a junction in the Toolbox to add it in the middle of the Workspace." & vbCrLf & _
               "Use the Pipe Drawing Tool to draw pipes between junctions." & vbCrLf & _
               "Double-click a pipe or junction, or select it and press Enter, to open its properties." & vbCrLf & _
               "Use the zoom slider in the status bar to zoom; the mouse wheel scrolls the Workspace (with Shift, sideways).", MsgBoxStyle.Information, "Workspace Hints")
    End Sub

#End Region

#Region " Selection "

    ''' <summary>Marks the pipes and junctions selected in the diagram and rebuilds the selection arrays.</summary>
    Public Sub SelectionArraysUpdate(ByVal Diagram As RENVEVIADiagram, ByVal Dummy As Integer)
        Dim I As Integer
        For I = 1 To MaxPipeIndex
            PipeObj(I).Selected = Diagram.Selection.Contains(PipeObj(I).GoPipe)
        Next I
        For I = 1 To MaxJctIndex
            JctObj(I).Selected = Diagram.Selection.Contains(JctObj(I).GoJunction.Image) OrElse Diagram.Selection.Contains(JctObj(I).GoJunction)
        Next I
        Call WORKMOD.SetSelectedArrays()
    End Sub

    ''' <summary>Takes the diagram's selection into the model and shows the counts in the status bar.</summary>
    Public Sub UpdateSelectionCount()
        If FORMMDI Is Nothing Then Exit Sub
        SelectionArraysUpdate(DiagramWS, 0)
        Call FORMMDI.UpdateStatusBarObjectInfo(True)
    End Sub

    ' A move is committed (and SelectionMoved set) when the dragging ends, after the diagram's
    ' SelectionMoved event; the model takes it here, once the gesture is over.
    Private Sub DiagramWS_SelectionFinished(ByVal sender As Object, ByVal e As System.EventArgs) Handles DiagramWS.SelectionFinished
        SelectionArraysUpdate(DiagramWS, 0)
        If SelectionMoved Then
            SelectionMoved = False
            Call WORKMOD.SelectionMoved(DiagramWS)
        End If
        UpdateSelectionCount()
        Call WORKMOD.UpdateEditMenus()
        ' Cut, Copy and Delete follow the selection.
        Call WORKMOD.UpdateStaticEditMenus()
    End Sub

#End Region

#Region " Opening objects "

    ''' <summary>Opens the property window of the pipe, junction or label double-clicked.</summary>
    Public Sub vw_ObjectDoubleClicked(ByVal sender As Object, ByVal e As GoObjectEventArgs) Handles DiagramWS.ObjectDoubleClicked
        Dim obj As GoObject = e.GoObject
        If TypeOf obj Is AFTDiagramLabel Then obj = CType(obj, AFTDiagramLabel).ParentObj
        Do While obj IsNot Nothing AndAlso Not TypeOf obj Is AFTDiagramObject
            obj = obj.Parent
        Loop
        If obj Is Nothing Then Exit Sub
        Dim dobj As AFTDiagramObject = CType(obj, AFTDiagramObject)
        Dim I As Integer
        WorkspaceJctIndex = 0
        WorkspacePipeIndex = 0
        Select Case dobj.AFTType
            Case AFTDiagramObjectType.Junction
                For I = 1 To MaxJctIndex
                    If JctObj(I) Is dobj.AFTJunction Then WorkspaceJctIndex = I
                Next I
            Case AFTDiagramObjectType.Pipe
                For I = 1 To MaxPipeIndex
                    If PipeObj(I) Is dobj.AFTPipe Then WorkspacePipeIndex = I
                Next I
        End Select
        OpenObject()
    End Sub

    ''' <summary>Enter opens the one selected pipe or junction, as a double-click does.</summary>
    Public Sub FormWorkspace(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles MyBase.KeyPress
        If e.KeyChar <> ControlChars.Cr Then Exit Sub
        If NumberSelectedJunctions + NumberSelectedPipes <> 1 Then Exit Sub
        If NumberSelectedJunctions = 1 Then
            WorkspaceJctIndex = SelectJctArray(1)
            WorkspacePipeIndex = 0
        Else
            WorkspacePipeIndex = SelectPipeArray(1)
            WorkspaceJctIndex = 0
        End If
        e.Handled = True
        OpenObject()
    End Sub

    Private Sub OpenObject()
        If WorkspaceJctIndex + WorkspacePipeIndex = 0 Then Exit Sub
        OpeningSpecWindow = True
        Call WORKMOD.OpenSpecWindow(0, 0)
        OpeningSpecWindow = False
    End Sub

    ''' <summary>
    ''' Puts NewJct where OldJct is and removes OldJct; the pipes on it are connected to NewJct
    ''' again by the automatic connection.
    ''' </summary>
    Public Sub MorphJunction(ByVal OldJct As CJctCommon, ByVal NewJct As CJctCommon)
        Dim I As Integer
        Dim OldIndex As Integer = 0
        Dim NeedToResetConditions As Integer
        NewJct.GoJunction.Center = OldJct.GoJunction.Center
        For I = 1 To MaxJctIndex
            If JctObj(I) Is OldJct Then OldIndex = I
        Next I
        If OldIndex = 0 Then Exit Sub
        Call WORKMOD.SwitchAndDelJct(OldIndex, NeedToResetConditions, True)
        Call COMPDATA.AutoConnectAll(True)
    End Sub

#End Region

#Region " Mouse: panning, drawing pipes and the properties tip "

    Private Sub DiagramWS_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DiagramWS.MouseDown
        If e.Button = MouseButtons.Left And mWorkspaceMode = workspaceModeEnum.workspaceModePan Then
            mPanning = True
            mPanStart = e.Location
        ElseIf e.Button = MouseButtons.Left And ToolboxPipe.Checked Then
            mDrawingPipe = True
            mPipeStart = DiagramWS.ConvertViewToDoc(e.Location)
            DiagramWS.Tool = New PipeDrawingTool(DiagramWS)
        ElseIf e.Button = MouseButtons.Right Then
            ToolTipPropertiesShown = False
            mRightDownPoint = e.Location
            TimerRightMouseDown.Start()
        End If
    End Sub

    Private Sub DiagramWS_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DiagramWS.MouseMove
        If Not mPanning Then Exit Sub
        Dim s As Single = DiagramWS.DocScale
        Dim p As PointF = DiagramWS.DocPosition
        DiagramWS.DocPosition = New PointF(p.X - (e.X - mPanStart.X) / s, p.Y - (e.Y - mPanStart.Y) / s)
        mPanStart = e.Location
    End Sub

    Private Sub DiagramWS_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DiagramWS.MouseUp
        mPanning = False
        TimerRightMouseDown.Stop()
        If mDrawingPipe Then
            mDrawingPipe = False
            Dim PipeEnd As PointF = DiagramWS.ConvertViewToDoc(e.Location)
            If Math.Abs(PipeEnd.X - mPipeStart.X) + Math.Abs(PipeEnd.Y - mPipeStart.Y) > 8 Then AddPipeFromToolbox(mPipeStart, PipeEnd)
        End If
    End Sub

    ' Holds the diagram's mouse while a pipe is drawn, so the junction under the mouse is not moved.
    Private Class PipeDrawingTool
        Inherits GoTool

        Public Sub New(ByVal View As GoView)
            MyBase.New(View)
        End Sub

        Public Overrides Sub DoMouseUp()
            StopTool()
        End Sub
    End Class

    ''' <summary>Adds a straight pipe between two points; the automatic connection joins its ends to the junctions there.</summary>
    Private Sub AddPipeFromToolbox(ByVal FromPoint As PointF, ByVal ToPoint As PointF)
        If Not WORKMOD.OKToAddNewPipe() Then Exit Sub
        Dim NewTag As Integer = WORKMOD.FindAvailPipeNum(-1)
        MaxPipeIndex = MaxPipeIndex + 1
        ReDim Preserve PipeObj(MaxPipeIndex)
        PipeObj(MaxPipeIndex) = New CPipe
        With PipeObj(MaxPipeIndex)
            .PipeIndex = MaxPipeIndex
            .ScenarioName = COMPDATA.ScenarioMgr.CurrentPathName
            .UpdateTagOnly(NewTag)
            CType(.GoPipe.RealLink, GoStroke).AddPoint(FromPoint)
            CType(.GoPipe.RealLink, GoStroke).AddPoint(ToPoint)
            ' The label leaves its unset place far off before the pipe joins the document.
            .UpdateLabel(True)
            DiagramWS.Document.Add(.GoPipe)
            .GoPipe.AFTPipe = PipeObj(MaxPipeIndex)
            DiagramWS.Document.LinksLayer.MoveBefore(Nothing, .GoPipe)
        End With
        Call COMPDATA.AutoConnectAll(True)
        Call WORKMOD.PipeChangeEffect(MaxPipeIndex)
        Call COMPDATA.ModelChangeEffect(-1, False, False)
        UpdateSelectionCount()
    End Sub

    ''' <summary>Holding the right button on a pipe or junction shows its data in a tip.</summary>
    Private Sub TimerRightMouseDown_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerRightMouseDown.Tick
        TimerRightMouseDown.Stop()
        If ToolTipPropertiesShown Then Exit Sub
        Dim obj As GoObject = DiagramWS.PickObject(True, False, DiagramWS.ConvertViewToDoc(mRightDownPoint), True)
        Do While obj IsNot Nothing AndAlso Not TypeOf obj Is AFTDiagramObject
            obj = obj.Parent
        Loop
        If obj Is Nothing Then Exit Sub
        Dim dobj As AFTDiagramObject = CType(obj, AFTDiagramObject)
        Dim ShowOutput As Boolean = (OutputData.IsThereOutput <> 0)
        Select Case dobj.AFTType
            Case AFTDiagramObjectType.Junction
                WORKMOD.globalToolTipShow(dobj.AFTJunction, DiagramWS, PopUpConstants.popupSelectData, ShowOutput)
                ToolTipPropertiesShown = True
            Case AFTDiagramObjectType.Pipe
                WORKMOD.globalToolTipShow(dobj.AFTPipe, DiagramWS, PopUpConstants.popupSelectData, ShowOutput)
                ToolTipPropertiesShown = True
        End Select
    End Sub

#End Region

End Class
