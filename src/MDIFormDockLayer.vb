' Lays out the main window's docking area: a tabbed document view holding the primary windows and
' a dock manager holding the scenario property panel. Each document activation finds the hosted
' form, passes it to FORMMDI.ActiveContentChanged, stores it in ActiveMDIChild, shows or hides the
' graph floating windows and refreshes styles through SetTabStyles. Dragging the scenario panel
' records the active primary window in LastForm and blocks activation of the five primary
' documents. Ending the drag re-enables them when the workspace button is enabled, and a later
' visibility change restores the recorded window. Close requests on tabs and panels are cancelled,
' and the panels are re-docked. GetDocument finds documents by caption for the other methods.
Option Compare Text
Imports CodeBase.GlobalMod

Public Class MDIFormDockLayer

#Region "Variables"

  ''' <summary>
  ''' Set by both activation handlers to the form found two Controls levels below the document's
  ''' control, and only when that form is not FORMMDIControls.
  ''' </summary>
  Friend Property ActiveMDIChild As Form
  ''' <summary>
  ''' Primary window that was active when the scenario panel was clicked or began docking;
  ''' DockPanelScenario_VisibilityChanged compares it with the current one.
  ''' </summary>
  Private LastForm As PrimaryWindowEnum
#End Region

#Region "Load"

  Private Sub MDIFormDockLayer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' Also reacts to size changes of the inner container, not just the panel, so resizeDockPanel
    ' runs in both cases.
    AddHandler DockPanelScenario.ControlContainer.Resize, AddressOf DockPanelScenario_Resize
    Me.DockPanel6.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden
  End Sub

#End Region

#Region "Paint"

  Private Sub MDIFormDockLayer_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
    Dim objBrushGrad As System.Drawing.Drawing2D.LinearGradientBrush
    ' The gradient runs horizontally from (0,0) to (TabbedView1 width, 2), going from the darkened
    ' MDIBackColor to MDIBackColorLight, and it fills the whole clip rectangle.
    objBrushGrad = New System.Drawing.Drawing2D.LinearGradientBrush(New System.Drawing.Point(0, 0), New System.Drawing.Point(Me.TabbedView1.Bounds.Width, 2), System.Windows.Forms.ControlPaint.Dark(FORMMenus.MDIBackColor), FORMMDI.MDIBackColorLight)
    e.Graphics.FillRectangle(objBrushGrad, e.ClipRectangle)
    objBrushGrad.Dispose()

    ' A 2-pixel strip to the right of the tabbed view is painted solid light. For example, a view
    ' width of 800 and a form width of 1000 give the strip (800, 0, 200, 2).
    Dim rect As Rectangle = New Rectangle(Me.TabbedView1.Bounds.Width, 0, Me.Width - Me.TabbedView1.Bounds.Width, 2)
    Using objBrushSolid As New SolidBrush(FORMMDI.MDIBackColorLight)
      e.Graphics.FillRectangle(objBrushSolid, rect)
    End Using
  End Sub

#End Region

#Region "GetDocument(frm As PrimaryWindowEnum) As DevExpress.XtraBars.Docking2010.Views.BaseDocument"
  ''' <summary>
  ''' Maps the enum to a tab caption, and any unlisted value maps to "Sizing". Captions are trimmed
  ''' and compared case-insensitively because Option Compare Text is set.
  ''' </summary>
  Friend Function GetDocument(frm As PrimaryWindowEnum) As DevExpress.XtraBars.Docking2010.Views.BaseDocument
    Dim strCaption As String = ""
    Select Case frm
      Case PrimaryWindowEnum.WORKSPACE_WINDOW
        strCaption = "Workspace"
      Case PrimaryWindowEnum.VISUAL_REPORT_WINDOW
        strCaption = "Visual Report"
      Case PrimaryWindowEnum.OUTPUT_WINDOW
        strCaption = "Output"
      Case PrimaryWindowEnum.MODEL_DATA_WINDOW
        strCaption = "Model Data"
      Case PrimaryWindowEnum.GRAPH_RESULTS_WINDOW
        strCaption = "Graph Results"
      Case Else
        strCaption = "Sizing"
    End Select

    For Each obj As DevExpress.XtraBars.Docking2010.Views.BaseDocument In Me.TabbedView1.Documents
      If obj.Caption.Trim = strCaption Then
        Return obj
      End If
    Next

    ' Floating documents are checked only after docked ones, so a docked document with the same
    ' caption wins.
    For Each obj As DevExpress.XtraBars.Docking2010.Views.BaseDocument In Me.TabbedView1.FloatPanels
      If obj.Caption.Trim = strCaption Then
        Return obj
      End If
    Next

    ' When no caption matches, a new detached document is returned instead of Nothing. Callers can
    ' then set properties or cast without a null check, but those changes reach no visible tab.
    Return New DevExpress.XtraBars.Docking2010.Views.Tabbed.Document
  End Function
#End Region

#Region "Document Manager"

  Private Sub DocumentManager1_DocumentActivate(ByVal sender As Object, ByVal e As DevExpress.XtraBars.Docking2010.Views.DocumentEventArgs) Handles DocumentManager1.DocumentActivate
    If e.Document.Control Is Nothing Then Exit Sub

    ' The hosted form is expected at Controls(0).Controls(0). Any other layout throws, and the
    ' empty Catch ends the handler without acting.
    Try
      'FREEZE/END ANIMATION IF NEEDED
      FORMGraph.AnimationMode = GlobalMod.AnimationModeEnum.AnimationModeStop
      If TypeOf e.Document.Control.Controls(0).Controls(0) Is System.Windows.Forms.Form Then
        Dim frm As Form = CType(e.Document.Control.Controls(0).Controls(0), Form)
        frm.Activate()

        'CHECK WINDOW DOESN'T ALREADY HAVE FOCUS
        If frm Is FORMMDIControls Then Exit Sub

        'ACTIVATE WINDOW
        FORMMDI.ActiveContentChanged(frm)

        'SET LITERAL FORM OBJECT
        ActiveMDIChild = frm

        'SHOW FLOATING WINDOWS
        If frm Is FormGraphTabber Then
          ' Only this handler calls FORMGraphData.ValidateMe, and it also stops the graph
          ' animation above. TabbedView1_DocumentActivated does neither.
          FormGraphTabber.ShowFloatingWindows(True)
          FORMGraphData.ValidateMe()
        Else
          FormGraphTabber.ShowFloatingWindows(False)
        End If

        'SET COLOR SCHEME
        SetTabStyles()

        'START DRAG UP GUIDELINES
        If frm Is FormGraphTabber Then FORMGraph.Tim_GraphGuide.Start()

      End If

      Exit Sub
    Catch ex As Exception
    End Try

  End Sub

#End Region

#Region "Property Window"

  'SIZE PROPERTY WINDOW TO HOLD APPROPRIATE CHILD FORM/UC
  Private Sub DockPanelScenario_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles DockPanelScenario.ControlAdded
    ' A newly added child form is sized to fill the panel straight away.
    resizeDockPanel()
  End Sub

  Private Sub DockPanelScenario_CustomButtonClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.Docking2010.ButtonEventArgs) Handles DockPanelScenario.CustomButtonClick

  End Sub

  Private Sub DockPanelScenario_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles DockPanelScenario.Resize
    resizeDockPanel()
  End Sub

  ''' <summary>
  ''' Places only the first child of the panel's container, starting one pixel to the left with one
  ''' extra pixel of height. For example, a panel client width of 250 and a container height of 400
  ''' give a child 250 wide and 401 tall at (-1, 0). An empty container is left alone.
  ''' </summary>
  Public Sub resizeDockPanel()
    If Me.DockPanelScenario.ControlContainer.Controls.Count = 0 Then Exit Sub

    Me.DockPanelScenario.ControlContainer.Controls(0).Left = -1
    Me.DockPanelScenario.ControlContainer.Controls(0).Top = 0
    Me.DockPanelScenario.ControlContainer.Controls(0).Width = Me.DockPanelScenario.ClientRectangle.Width
    Me.DockPanelScenario.ControlContainer.Controls(0).Height = Me.DockPanelScenario.ControlContainer.ClientRectangle.Height + 1
    ' Dock is set to None so the container's layout does not recompute the bounds just set.
    Me.DockPanelScenario.ControlContainer.Controls(0).Dock = DockStyle.None
  End Sub

#End Region

#Region "TabbedView"

#Region "Events"

  ''' <summary>
  ''' Follows the same steps as DocumentActivate but without stopping the animation or validating
  ''' graph data.
  ''' </summary>
  Private Sub TabbedView1_DocumentActivated(ByVal sender As Object, ByVal e As DevExpress.XtraBars.Docking2010.Views.DocumentEventArgs) Handles TabbedView1.DocumentActivated
    If e.Document.Control Is Nothing Then Exit Sub

    Try
      If TypeOf e.Document.Control.Controls(0).Controls(0) Is System.Windows.Forms.Form Then


        If e.Document.Control.Controls(0).Controls(0) Is Nothing Then Exit Sub

        Dim frm As Form = CType(e.Document.Control.Controls(0).Controls(0), Form)
        frm.Activate()

        'CHECK WINDOW DOESN'T ALREADY HAVE FOCUS
        If frm Is FORMMDIControls Then Exit Sub

        'ACTIVATE WINDOW
        FORMMDI.ActiveContentChanged(frm)

        'SET LITERAL FORM OBJECT
        ActiveMDIChild = frm

        'SHOW FLOATING WINDOWS
        If frm Is FormGraphTabber Then
          FormGraphTabber.ShowFloatingWindows(True)
        Else
          FormGraphTabber.ShowFloatingWindows(False)
        End If

        'SET COLOR SCHEME
        SetTabStyles()

        'START DRAG UP GUIDELINES
        If frm Is FormGraphTabber Then FORMGraph.Tim_GraphGuide.Start()
      End If
      Exit Sub
    Catch ex As Exception
    End Try

  End Sub

  Private Sub TabbedView1_DocumentClosing(ByVal sender As Object, ByVal e As DevExpress.XtraBars.Docking2010.Views.DocumentCancelEventArgs) Handles TabbedView1.DocumentClosing
    ' Documents can never be closed from their tabs.
    e.Cancel = True
  End Sub

  Private Sub TabbedView1_BeginFloating(ByVal sender As Object, ByVal e As DevExpress.XtraBars.Docking2010.Views.DocumentCancelEventArgs) Handles TabbedView1.BeginFloating
    ' Floating a document is allowed only while FORMMDI.ts_Main is enabled; otherwise the drag is
    ' cancelled.
    If FORMMDI.ts_Main.Enabled = True Then
      SetTabStyles()
    Else
      e.Cancel = True
    End If
  End Sub

  Private Sub TabbedView1_EndFloating(ByVal sender As Object, ByVal e As DevExpress.XtraBars.Docking2010.Views.DocumentEventArgs) Handles TabbedView1.EndFloating
    SetTabStyles()
  End Sub

  Private Sub TabbedView1_Floating(ByVal sender As Object, ByVal e As DevExpress.XtraBars.Docking2010.Views.DocumentEventArgs) Handles TabbedView1.Floating
    SetTabStyles()
  End Sub

#End Region

  Public Sub SetTabStyles()
    Try
      ' A close button is shown only on floating panels, where FloatForm is set, and docked panels
      ' have none.
      Graph.SetGraphForm(FORMGraph)
      For Each obj As DevExpress.XtraBars.Docking.DockPanel In Me.DockManager1.Panels
        If obj.FloatForm Is Nothing Then
          obj.Options.ShowCloseButton = False
        Else
          obj.Options.ShowCloseButton = True
        End If
      Next
    Catch ex As Exception
    End Try


    ' A separate Try keeps a failure in the first block from skipping the float size and
    ' activation updates.
    Try
      ' Storing the current size makes the scenario panel float at the size it had while docked.
      DockPanelScenario.FloatSize = DockPanelScenario.Size

      If FORMMDI.tsb_Workspace.Enabled = True Then
        ' This undoes the AllowActivate = False set in DockManager1_StartDocking, but only while
        ' the workspace toolbar button is enabled.
        FORMMDI.DockLayer.GetDocument(GlobalMod.PrimaryWindowEnum.GRAPH_RESULTS_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.True
        FORMMDI.DockLayer.GetDocument(GlobalMod.PrimaryWindowEnum.MODEL_DATA_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.True
        FORMMDI.DockLayer.GetDocument(GlobalMod.PrimaryWindowEnum.OUTPUT_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.True
        FORMMDI.DockLayer.GetDocument(GlobalMod.PrimaryWindowEnum.VISUAL_REPORT_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.True
        FORMMDI.DockLayer.GetDocument(GlobalMod.PrimaryWindowEnum.WORKSPACE_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.True
      End If
    Catch ex As Exception
    End Try
  End Sub

#End Region

#Region "Docking"

  Private Sub DockManager1_ActivePanelChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.Docking.ActivePanelChangedEventArgs) Handles DockManager1.ActivePanelChanged
    SetTabStyles()
  End Sub

#End Region


  Private Sub DockManager1_ClosingPanel(sender As Object, e As DevExpress.XtraBars.Docking.DockPanelCancelEventArgs) Handles DockManager1.ClosingPanel
    ' Panel closes are always cancelled, so panels return to the layout instead of closing.
    e.Cancel = True

    If e.Panel.Name = Me.DockPanelScenario.Name Then
      ' The scenario panel goes back to the right edge.
      e.Panel.Dock = DevExpress.XtraBars.Docking.DockingStyle.Right
    Else
      ' Other panels rejoin the tabbed view. The five primary documents are then moved to the
      ' fixed order Workspace 0, Model Data 1, Output 2, Graph Results 3, Visual Report 4.
      e.Panel.DockedAsTabbedDocument = True
      Me.TabbedView1.Controller.Move(CType(GetDocument(PrimaryWindowEnum.WORKSPACE_WINDOW), DevExpress.XtraBars.Docking2010.Views.Tabbed.Document), 0)
      Me.TabbedView1.Controller.Move(CType(GetDocument(PrimaryWindowEnum.MODEL_DATA_WINDOW), DevExpress.XtraBars.Docking2010.Views.Tabbed.Document), 1)
      Me.TabbedView1.Controller.Move(CType(GetDocument(PrimaryWindowEnum.OUTPUT_WINDOW), DevExpress.XtraBars.Docking2010.Views.Tabbed.Document), 2)
      Me.TabbedView1.Controller.Move(CType(GetDocument(PrimaryWindowEnum.GRAPH_RESULTS_WINDOW), DevExpress.XtraBars.Docking2010.Views.Tabbed.Document), 3)
      Me.TabbedView1.Controller.Move(CType(GetDocument(PrimaryWindowEnum.VISUAL_REPORT_WINDOW), DevExpress.XtraBars.Docking2010.Views.Tabbed.Document), 4)

      ' Output's first tab is selected and scrolled into view.
      FORMOutput.TAB_GeneralOutput.SelectedIndex = 0
      FORMOutput.TAB_GeneralOutput.ScrollToSelectedTab()

    End If

  End Sub

  Private Sub MDIFormDockLayer_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
    ' Forces a repaint so Paint rebuilds the gradient for the new width.
    Me.Invalidate()
  End Sub

  Private Sub DockManager1_EndDocking(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.Docking.EndDockingEventArgs) Handles DockManager1.EndDocking
    ' Applies the same close-button rule as SetTabStyles to the scenario panel once it is dropped.
    If e.Panel.Name = Me.DockPanelScenario.Name Then
      If e.Panel.Dock = DevExpress.XtraBars.Docking.DockingStyle.Float Then
        e.Panel.Options.ShowCloseButton = True
      Else
        e.Panel.Options.ShowCloseButton = False
      End If
    End If

    ' If the workspace button is disabled, the documents stay non-activatable until a later
    ' SetTabStyles call finds it enabled.
    If FORMMDI.tsb_Workspace.Enabled = True Then
      FORMMDI.DockLayer.GetDocument(GlobalMod.PrimaryWindowEnum.GRAPH_RESULTS_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.True
      FORMMDI.DockLayer.GetDocument(GlobalMod.PrimaryWindowEnum.MODEL_DATA_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.True
      FORMMDI.DockLayer.GetDocument(GlobalMod.PrimaryWindowEnum.OUTPUT_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.True
      FORMMDI.DockLayer.GetDocument(GlobalMod.PrimaryWindowEnum.VISUAL_REPORT_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.True
      FORMMDI.DockLayer.GetDocument(GlobalMod.PrimaryWindowEnum.WORKSPACE_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.True
    End If
  End Sub

  Private Sub DockManager1_Sizing(sender As Object, e As DevExpress.XtraBars.Docking.SizingEventArgs) Handles DockManager1.Sizing

  End Sub

  Private Sub DockManager1_StartDocking(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.Docking.DockPanelCancelEventArgs) Handles DockManager1.StartDocking
    ' Runs only when the scenario panel starts to move.
    If e.Panel.Name = Me.DockPanelScenario.Name Then
      LastForm = FORMMDI.PrimaryWindowActive

      ' While the panel is dragged over the tabs, none of the five documents can be activated.
      FORMMDI.DockLayer.GetDocument(GlobalMod.PrimaryWindowEnum.GRAPH_RESULTS_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.False
      FORMMDI.DockLayer.GetDocument(GlobalMod.PrimaryWindowEnum.MODEL_DATA_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.False
      FORMMDI.DockLayer.GetDocument(GlobalMod.PrimaryWindowEnum.OUTPUT_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.False
      FORMMDI.DockLayer.GetDocument(GlobalMod.PrimaryWindowEnum.VISUAL_REPORT_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.False
      FORMMDI.DockLayer.GetDocument(GlobalMod.PrimaryWindowEnum.WORKSPACE_WINDOW).Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.False

      ' Rules out docking as a tab, top, bottom or fill, so the panel can dock only to the sides
      ' or float.
      e.Panel.Options.AllowDockAsTabbedDocument = False
      e.Panel.Options.AllowDockTop = False
      e.Panel.Options.AllowDockBottom = False
      e.Panel.Options.AllowDockFill = False
    End If
  End Sub

  Private Sub DockPanelScenario_VisibilityChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.Docking.VisibilityChangedEventArgs) Handles DockPanelScenario.VisibilityChanged
    ' If the active window changed during the drag, the recorded one is reactivated. For example,
    ' LastForm = OUTPUT_WINDOW with Workspace now active calls SetActiveForm(FORMOutput). Visual
    ' Report and any other value fall to Case Else and do nothing.
    If LastForm <> FORMMDI.PrimaryWindowActive Then
      Select Case LastForm
        Case PrimaryWindowEnum.WORKSPACE_WINDOW
          FORMMDI.SetActiveForm(FORMWorkspace)
        Case PrimaryWindowEnum.MODEL_DATA_WINDOW
          FORMMDI.SetActiveForm(FORMInput)
        Case PrimaryWindowEnum.OUTPUT_WINDOW
          FORMMDI.SetActiveForm(FORMOutput)
        Case PrimaryWindowEnum.GRAPH_RESULTS_WINDOW
          FORMMDI.SetActiveForm(FormGraphTabber)
        Case Else
      End Select
    End If
  End Sub


  Private Sub DockPanelScenario_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DockPanelScenario.MouseDown
    ' Clicking the panel also records the active window, so a later visibility change can restore
    ' it.
    LastForm = FORMMDI.PrimaryWindowActive
  End Sub

  Private Sub TabbedView1_EndDocking(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.Docking2010.Views.DocumentEventArgs) Handles TabbedView1.EndDocking
    ' Any document re-docked in the tabbed view triggers a style and activation refresh.
    SetTabStyles()
  End Sub

  Private Sub DockPanel5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DockPanel5.Click

  End Sub

End Class
