Option Compare Text
Option Strict Off
Option Explicit On

Imports Northwoods.Go

' The Visual Report: the workspace diagram redrawn in FORMVisual.DiagramVR, each pipe and junction
' labelled with the values of the parameters chosen in VisualOutput (index 1 output, 0 input).
Module VRMOD

    ''' <summary>Clears the report; it is drawn again by RefreshVRGraphics or DisplayVisualReport.</summary>
    Public Sub ClearVR()
        If FORMVisual Is Nothing Then Exit Sub
        FORMVisual.DiagramVR.Document.Clear()
    End Sub

    ''' <summary>Redraws the report at the time step the window shows.</summary>
    Public Sub RefreshVRGraphics()
        If FORMVisual Is Nothing Then Exit Sub
        DisplayVisualReport(True, FORMVisual.CurrentStep)
    End Sub

    ''' <summary>
    ''' Draws the report: the pipes and junctions as on the workspace and, beside each, its name and
    ''' the chosen parameters. TimeStep (-1 for the steady or last results) is kept in CurrentStep.
    ''' </summary>
    Public Sub DisplayVisualReport(ByVal Redraw As Boolean, ByVal TimeStep As Integer)
        If EXE_Mode Then On Error Resume Next
        If FORMVisual Is Nothing Then Exit Sub
        Dim Doc As GoDocument = FORMVisual.DiagramVR.Document
        Dim I As Integer
        If Redraw Then Doc.Clear()
        FORMVisual.CurrentStep = TimeStep

        For I = 1 To MaxPipeIndex
            If PipeObj(I) Is Nothing Then Continue For
            Dim wsPipe As AFTDiagramPipe = PipeObj(I).GoPipe
            If wsPipe Is Nothing OrElse wsPipe.RealLink Is Nothing Then Continue For
            Dim Line As New GoStroke
            Dim P As Integer
            For P = 0 To wsPipe.RealLink.PointsCount - 1
                Line.AddPoint(wsPipe.RealLink.GetPoint(P).X, wsPipe.RealLink.GetPoint(P).Y)
            Next P
            Line.PenColor = wsPipe.RealLink.PenColor
            Line.PenWidth = wsPipe.RealLink.PenWidth
            Doc.Add(Line)
            If Line.PointsCount > 0 Then
                Dim A As PointF = Line.GetPoint(0), B As PointF = Line.GetPoint(Line.PointsCount - 1)
                AddVRLabel(Doc, PipeObj(I).NumberAndName(True), VRPipeLines(PipeObj(I)), (A.X + B.X) / 2, (A.Y + B.Y) / 2)
            End If
        Next I

        For I = 1 To MaxJctIndex
            If JctObj(I) Is Nothing Then Continue For
            Dim wsJct As AFTDiagramJunction = JctObj(I).GoJunction
            If wsJct Is Nothing OrElse wsJct.Image Is Nothing Then Continue For
            Dim Img As New GoImage
            Img.Image = wsJct.Image.Image
            Img.Bounds = wsJct.Image.Bounds
            Doc.Add(Img)
            AddVRLabel(Doc, JctObj(I).NumberAndName(True), VRJctLines(JctObj(I)), Img.Bounds.Right, Img.Bounds.Bottom)
        Next I

        ' The title block: the output title (the default title when it is blank), then the file name.
        Dim TitleLines As New List(Of String)
        If VisualOutput.ShowTitle <> 0 Then TitleLines.Add(If(Trim(OutputData.Title) = "", OUTPUT.GetDefaultTitle, Trim(OutputData.Title)))
        If VisualOutput.ShowFilename <> 0 Then TitleLines.Add(ProjectName)
        If TitleLines.Count > 0 Then AddVRLabel(Doc, String.Join(vbCrLf, TitleLines), "", VisualOutput.VRTitleX, VisualOutput.VRTitleY, VisualOutput.TitleFont)
        Call ChangeVisualReportLabelVisibility(False)
    End Sub

    Private Sub AddVRLabel(ByVal Doc As GoDocument, ByVal Title As String, ByVal Lines As String, ByVal X As Single, ByVal Y As Single, Optional ByVal LabelFont As Font = Nothing)
        Dim T As New GoText
        If LabelFont Is Nothing Then LabelFont = VisualOutput.Font
        If LabelFont IsNot Nothing Then T.Font = LabelFont
        T.Text = Title & Lines
        T.Left = X
        T.Top = Y
        Doc.Add(T)
    End Sub

    ' One line per chosen output parameter of the pipe, read from the output table as it shows it.
    Private Function VRPipeLines(ByVal Pipe As CPipe) As String
        Dim Lines As String = ""
        If Not OutputData.IsThereOutput Then Return Lines
        Dim n As Integer
        With FORMOutput.GRD_PipeOutput
            For n = 1 To VisualOutput.NumPipeParams(1)
                Dim Col As Integer
                For Col = 1 To .Cols - 1
                    Dim D As Integer = GetDisplayIndexFromColumn(OutputData.NumPipeParamsUsed, OutputData.DisplayOrderPipe, Col)
                    If OutputData.DisplayOrderPipe(D).ParamID = VisualOutput.PipeParameters(1, n) Then
                        Lines = Lines & vbCrLf & VRValueLine(PipeOutputParams(VisualOutput.PipeParameters(1, n)).VRText, .TextMatrix(Pipe.OutputGridRow, Col), OutputData.DisplayOrderPipe(D).OutputDisplayUnits)
                        Exit For
                    End If
                Next Col
            Next n
        End With
        Return Lines
    End Function

    Private Function VRJctLines(ByVal Jct As CJctCommon) As String
        Dim Lines As String = ""
        If Not OutputData.IsThereOutput Then Return Lines
        Dim n As Integer
        With FORMOutput.GRDLST_JunctionOutput(0)
            For n = 1 To VisualOutput.NumJctParams(1)
                Dim Col As Integer
                For Col = 1 To .Cols - 1
                    Dim D As Integer = GetDisplayIndexFromColumn(OutputData.NumJctParamsUsed, OutputData.DisplayOrderJct, Col)
                    If OutputData.DisplayOrderJct(D).ParamID = VisualOutput.JctParameters(1, n) Then
                        Lines = Lines & vbCrLf & VRValueLine(JctOutputParams(VisualOutput.JctParameters(1, n)).VRText, .TextMatrix(Jct.OutputGridRow, Col), OutputData.DisplayOrderJct(D).OutputDisplayUnits)
                        Exit For
                    End If
                Next Col
            Next n
        End With
        Return Lines
    End Function

    ' The parameter's report text (such as "Q="), its value and, when shown, its units.
    Private Function VRValueLine(ByVal Label As String, ByVal Value As Object, ByVal Units As String) As String
        Dim S As String
        If IsNumeric(Value) Then
            S = FormattedNumber(CDbl(Value), CDbl(Value), CDbl(Value), VisualOutput.Digits)
        Else
            S = CStr(Value)
        End If
        If VisualOutput.ShowUnits <> 0 And IsNumeric(Value) Then S = S & " " & Units
        Return LTrim(Label & " " & S)
    End Function

    ''' <summary>Shows or hides the value labels (Hide True hides them all).</summary>
    Public Sub ChangeVisualReportLabelVisibility(ByVal Hide As Boolean)
        If FORMVisual Is Nothing Then Exit Sub
        For Each O As GoObject In FORMVisual.DiagramVR.Document
            If TypeOf O Is GoText Then O.Visible = Not Hide
        Next
    End Sub

    ''' <summary>Keeps the title, when shown, at its place in the report.</summary>
    Public Sub LocateOtherVRText()
        If FORMVisual Is Nothing Then Exit Sub
        If VisualOutput.ShowTitle = 0 Then Exit Sub
        For Each O As GoObject In FORMVisual.DiagramVR.Document
            If TypeOf O Is GoText AndAlso CType(O, GoText).Text = ProjectName Then
                O.Left = VisualOutput.VRTitleX
                O.Top = VisualOutput.VRTitleY
            End If
        Next
    End Sub

    ''' <summary>Drops from the report's output parameters those the output no longer shows.</summary>
    Public Sub CompareVRParamToOutput()
        Dim n, k As Integer
        k = 0
        For n = 1 To VisualOutput.NumPipeParams(1)
            If IsPipeOutputParameterUsed(VisualOutput.PipeParameters(1, n)) Then
                k = k + 1
                VisualOutput.PipeParameters(1, k) = VisualOutput.PipeParameters(1, n)
                VisualOutput.PipeUnits(1, k) = VisualOutput.PipeUnits(1, n)
            End If
        Next n
        VisualOutput.NumPipeParams(1) = k
        k = 0
        For n = 1 To VisualOutput.NumJctParams(1)
            If IsJctOutputParameterUsed(VisualOutput.JctParameters(1, n)) Then
                k = k + 1
                VisualOutput.JctParameters(1, k) = VisualOutput.JctParameters(1, n)
                VisualOutput.JctUnits(1, k) = VisualOutput.JctUnits(1, n)
            End If
        Next n
        VisualOutput.NumJctParams(1) = k
    End Sub

    ''' <summary>Removes the objects selected in the report.</summary>
    Public Sub VRAnnotationDelete()
        If FORMVisual Is Nothing Then Exit Sub
        Dim Sel As New List(Of GoObject)
        For Each O As GoObject In FORMVisual.DiagramVR.Selection
            Sel.Add(O)
        Next
        FORMVisual.DiagramVR.Selection.Clear()
        For Each O As GoObject In Sel
            FORMVisual.DiagramVR.Document.Remove(O)
        Next
    End Sub

End Module
