' Sets the translated captions on a graph form's menus and changes the zoom of diagram views,
' either to a chosen or typed percentage or by stepping through a fixed table of zoom levels. Both
' zoom paths end in ZoomEnd, which copies the new scale into the zoom slider and percentage label
' of the workspace or visual form that owns the view. Option Compare Text makes string comparisons
' here ignore case, so "fit" matches the "Fit" case and view names are compared the same way. A
' menu handler also opens the toolbar customizer dialog.
Option Compare Text
#Region " Imports "

Imports AFT.Nwk
Imports Northwoods.Go
Imports Northwoods.Go.Draw
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1List
Imports System.Drawing.Printing

#End Region
Partial Class MDI_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each caption is looked up through LanguageObj.GetLangString in the menus group, using the
    ''' English text as the key, and some get "..." or ":" appended. If any lookup or assignment
    ''' throws, the function returns False, and captions set before the failure keep their new text.
    ''' </summary>
    Public Function UpdateGraphMenus(ByVal gr As GraphForm) As Boolean

        Try
            With gr
                .tb_Gr_Label.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Create Annotation", "", "", "", "") & "..."
                .tb_gr_Save.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Update Graph", "", "", "", "")
                .tb_gr_ShowData.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Show Data", "", "", "", "")
                .tb_GR_Copy.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "&Copy Graph Image", "", "", "", "")
                .tb_GR_CopyData.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Copy &X-Y Data", "", "", "", "")
                .cmFormat.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Format", "", "", "", "")
                .tb_gr_SaveAs.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Add Graph To List", "", "", "", "") & "..."
                .tb_GR_SelectGraphData.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Select &Graph Parameters", "", "", "", "") & "..."
                .tb_gr_LegendShowCheckMarks.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Show Check Boxes in Legend", "", "", "", "")
                .tb_gr_CrossHair.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Show Cross Hair", "", "", "", "")
                .tb_Gr_ShowJctOverlay.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Show Junction Locations", "", "", "", "")
                .tb_GR_Legend.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Show Legend", "", "", "", "")
                .tb_gr_ShowPointMarkers.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Show Point Markers", "", "", "", "")
                .tb_gr_ShowRangeFinder.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Show Range Finder", "", "", "", "")
                .tb_gr_Zoom100.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "100%", "", "", "", "")
                .tb_gr_Zoom100.ToolTipText = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Zoom 100%", "", "", "", "")
                ' This replaces the caption given to tb_gr_Save earlier in this block, so this is
                ' the text the item ends up showing.
                .tb_gr_Save.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Update Current Graph in List", "", "", "", "") & ":"
                .cmGraph.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Graph Options", "", "", "", "")
                .tb_gr_SaveOverwrite.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Replace Graph in List", "", "", "", "") & ":"
                .tb_gr_FormatQuick.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Quick Graph Formatting", "", "", "", "") & "..."
                .tb_Gr_FmtTitle.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Graph Title", "", "", "", "") & "..."
                .tb_Gr_FmtAxisX.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "X-Axis", "", "", "", "") & "..."
                .tb_gr_FmtAxisY.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Y-Axis", "", "", "", "") & "..."
                .tb_gr_FmtAxisY2.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Y-Axis (Secondary)", "", "", "", "") & "..."
                .tb_gr_FmtLegend.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Legend Location/Font Size", "", "", "", "") & "..."
                .tb_gr_FmtPlotLines.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Plot Lines/Legend Text", "", "", "", "") & "..."
                .tb_gr_FontGet.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Set Graph Font Style", "", "", "", "") & "..."
                .tb_ResetLast.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Reset to Last Format", "", "", "", "")
                .tb_ResetDefaultLink.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Reset to Default Format", "", "", "", "")
                .tb_ResetLink.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Reset to Default Format", "", "", "", "")
                .tb_gr_FormatDetail.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Detailed Graph Formatting", "", "", "", "") & "..."
                .tb_gr_TimeShow.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Show Time", "", "", "", "")
            End With

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Named presets map to fixed scales. Any other text is read as a percentage, so "150" gives a
    ''' DocScale of 1.5. Text that will not convert leaves the scale unchanged.
    ''' </summary>
    Public Sub DoZoom(ByVal Zoom As String, ByVal vw As GoView)
        Try
            Select Case Zoom
                Case "100%"
                    vw.DocScale = 1.0!
                Case "75%"
                    vw.DocScale = 0.75!
                Case "50%"
                    vw.DocScale = 0.5!
                Case "25%"
                    vw.DocScale = 0.25!
                Case "Fit"
                    ' Bounds are recomputed from the current content first, so the fit reflects
                    ' what is on the diagram now.
                    vw.Document.Bounds = vw.ComputeDocumentBounds()
                    ' The bounds are re-anchored at the origin and grown by 10% to the right and
                    ' bottom before fitting, which leaves a margin. For example, content ending at
                    ' right 800 and bottom 600 gives bounds of 0,0 with width 880 and height 660.
                    vw.Document.Bounds = New System.Drawing.RectangleF(0.0!, 0.0!, CType(vw.Document.Bounds.Right + (vw.Document.Bounds.Right * 0.1), Single), CType(vw.Document.Bounds.Bottom + (vw.Document.Bounds.Bottom * 0.1), Single))
                    vw.RescaleToFit()
                Case Else
                    Try
                        vw.DocScale = CType(Zoom, Single) / 100.0!
                    Catch ex As Exception
                        'Inavlid value entered just ingnore it
                    End Try
            End Select
            ' This runs after every case, including ignored invalid text, so the zoom controls
            ' always show the view's actual scale.
            ZoomEnd(vw)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Direction 1 steps in to the next table level, -1 steps out to the previous one, and 0 resets
    ''' to 100%. Any other value changes nothing but still refreshes the controls. Only the table's
    ''' values are searched; its keys are never read here.
    ''' </summary>
    Public Sub DoZoom(ByVal direction As Integer, ByVal vw As GoView)


        ' The level table is filled only when it is empty, so later calls reuse it.
        If Zoomvalues.Count = 0 Then
            Zoomvalues.Add(-22, 5)
            Zoomvalues.Add(-21, 6)
            Zoomvalues.Add(-20, 7)
            Zoomvalues.Add(-19, 8)
            Zoomvalues.Add(-18, 9)
            Zoomvalues.Add(-17, 10)
            Zoomvalues.Add(-16, 11)
            Zoomvalues.Add(-15, 12)
            Zoomvalues.Add(-14, 13)
            Zoomvalues.Add(-13, 14)
            Zoomvalues.Add(-12, 15)
            Zoomvalues.Add(-11, 20)
            Zoomvalues.Add(-10, 25)
            Zoomvalues.Add(-9, 30)
            Zoomvalues.Add(-8, 35)
            Zoomvalues.Add(-7, 40)
            Zoomvalues.Add(-6, 45)
            Zoomvalues.Add(-5, 50)
            Zoomvalues.Add(-4, 60)
            Zoomvalues.Add(-3, 70)
            Zoomvalues.Add(-2, 80)
            Zoomvalues.Add(-1, 90)
            Zoomvalues.Add(0, 100)
            Zoomvalues.Add(1, 110)
            Zoomvalues.Add(2, 120)
            Zoomvalues.Add(3, 130)
            Zoomvalues.Add(4, 140)
            Zoomvalues.Add(5, 150)
            Zoomvalues.Add(6, 160)
            Zoomvalues.Add(7, 170)
            Zoomvalues.Add(8, 180)
            Zoomvalues.Add(9, 190)
        End If
        ' For direction 0, neither search loop runs afterward, so only ZoomEnd follows the reset.
        If direction = 0 Then vw.DocScale = 1.0!
        Dim b As Boolean = False
        ' The current scale is rounded to a whole percent before searching, so a DocScale of 0.873
        ' starts from 87.
        Dim zx As Single = CInt(vw.DocScale * 100)

        ' The search counts up from one above the current percent until it reaches a table value.
        ' From 87 it tries 88 and 89, then stops at 90 and sets the scale to 0.9. No table value
        ' is above 190, so from 190 or higher the count passes 200 and the scale is capped at 2.0.
        If direction = 1 Then
            zx = zx + 1
            Do Until b
                If Zoomvalues.ContainsValue(CInt(zx)) = True Then
                    vw.DocScale = zx * 0.01
                    b = True
                End If
                If zx > 200 Then
                    vw.DocScale = 2.0
                    b = True
                End If
                zx = zx + 1
            Loop
        ElseIf direction = -1 Then
            ' The search counts down from one below the current percent. From 100 it tries 99
            ' through 91, then stops at 90.
            zx = zx - 1
            Do Until b
                If Zoomvalues.ContainsValue(CInt(zx)) = True Then
                    vw.DocScale = zx * 0.01
                    b = True
                End If
                ' Below the smallest table value (5) there is no match, so the search runs until
                ' it drops under zero and then leaves the scale as it is.
                If zx < 0 Then
                    b = True
                End If
                zx = zx - 1
            Loop
        End If
        ZoomEnd(vw)
    End Sub
    ''' <summary>
    ''' The view is matched by Name against the workspace diagram and the visual diagram, and views
    ''' matching neither are left alone. The method returns early if either form is Nothing, even
    ''' when the view belongs to the other form.
    ''' </summary>
    Public Sub ZoomEnd(ByVal vw As GoView)
        If FORMWorkspace Is Nothing Then Exit Sub
        If FORMVisual Is Nothing Then Exit Sub
        If vw.Name = FORMWorkspace.DiagramWS.Name Then
            ' The enable flag is cleared while the slider value is written and set again
            ' afterward. The value is written only when the rounded percent differs from the
            ' slider's current value.
            FORMWorkspace.tb_ZoomGlobalTrackEnable = False
            If FORMWorkspace.tb_ZoomGlobalTrack.Value <> CType(vw.DocScale * 100, Integer) Then
                FORMWorkspace.tb_ZoomGlobalTrack.Value = CType(vw.DocScale * 100, Integer)
            End If
            FORMWorkspace.tb_ZoomGlobalTrackEnable = True
            ' The label shows the rounded percentage, so a DocScale of 1.5 displays "150%".
            FORMWorkspace.tb_Zoom100.Text = CType(vw.DocScale * 100, Integer) & "%"
        ElseIf vw.Name = FORMVisual.DiagramVR.Name Then
            FORMVisual.tb_ZoomGlobalTrackEnable = False
            If FORMVisual.tb_ZoomGlobalTrack.Value <> CType(vw.DocScale * 100, Integer) Then
                FORMVisual.tb_ZoomGlobalTrack.Value = CType(vw.DocScale * 100, Integer)
            End If
            FORMVisual.tb_ZoomGlobalTrackEnable = True
            FORMVisual.tb_Zoom100.Text = CType(vw.DocScale * 100, Integer) & "%"
        End If

    End Sub

    ''' <summary>
    ''' The customizer opens as a modal dialog owned by this form, and the Using block disposes it
    ''' once it closes.
    ''' </summary>
    Private Sub mnuAddRemoveButtons_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles mnuAddRemoveButtons.Click
        Using custForm As New C1.Win.C1Command.C1CustomizerForm
            custForm.ShowDialog(Me)
        End Using

    End Sub

End Class
