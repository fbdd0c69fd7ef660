Option Strict Off
Option Explicit On
Option Compare Text

''' <summary>
''' Graph formatting: titles, axis ranges and legend of the graph being viewed (FORMGraphChild, or
''' FORMGraph). Docked in the main window's graph panel, and also opened as a dialog. Apply writes
''' the entries to the graph; Save As Default keeps them as the format new graphs start with.
''' </summary>
Friend Class GraphFormattingForm

    Private mFormat As CGraphSetFormat
    Private mGraph As GraphForm
    Private mHighliteTicks As Integer
    Private mGraphBackColor As Color

    Private Function CurrentGraph() As GraphForm
        If Not FORMGraphChild Is Nothing Then Return FORMGraphChild
        Return FORMGraph
    End Function

    ' Reads the format of the current graph into the fields again.
    Public Sub reInit()
        TimHighliteStop()
        mGraph = CurrentGraph()
        mFormat = Nothing
        FRM_Format.Enabled = Not mGraph Is Nothing
        BTN_Apply.Enabled = FRM_Format.Enabled
        BTN_SaveDefault.Enabled = FRM_Format.Enabled
        If mGraph Is Nothing Then Exit Sub
        Try
            mFormat = New CGraphSetFormat
            mFormat.SetProperties(mGraph)
        Catch ex As Exception
            ' A graph with nothing drawn yet has no format to read.
            mFormat = Nothing
        End Try
        If mFormat Is Nothing Then
            FRM_Format.Enabled = False
            Exit Sub
        End If
        With mFormat
            TXT_Title.Text = .TitleText
            TXT_XTitle.Text = .AxisXTitleText
            TXT_YTitle.Text = .AxisYTitleText
            TXT_Y2Title.Text = .AxisY2TitleText
            CHK_AutoScaleX.Checked = .AutoScaleX
            TXT_XMin.Text = CStr(.AxisXMin)
            TXT_XMax.Text = CStr(.AxisXMax)
            CHK_AutoScaleY.Checked = .AutoScaleY
            TXT_YMin.Text = CStr(.AxisYMin)
            TXT_YMax.Text = CStr(.AxisYMax)
            CHK_Legend.Checked = (.LegendVisible <> DevExpress.Utils.DefaultBoolean.False)
        End With
        ' Draws attention to the graph being formatted.
        mGraphBackColor = mGraph.BackColor
        mHighliteTicks = 0
        TimHighlite.Enabled = True
    End Sub

    ' Ends the highlighting of the formatted graph.
    Public Sub TimHighliteStop()
        If TimHighlite.Enabled Then
            TimHighlite.Enabled = False
            If Not mGraph Is Nothing Then mGraph.BackColor = mGraphBackColor
        End If
    End Sub

    Private Sub TimHighlite_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimHighlite.Tick
        mHighliteTicks = mHighliteTicks + 1
        If mGraph Is Nothing Or mHighliteTicks > 4 Then
            TimHighliteStop()
        Else
            mGraph.BackColor = If(mHighliteTicks Mod 2 = 1, SystemColors.Highlight, mGraphBackColor)
        End If
    End Sub

    Private Sub StoreFields()
        ' A title not edited here takes the graph's own, which Format > Graph Title... and the axis
        ' menus change on the graph itself after the pane read it.
        Dim Shown As New CGraphSetFormat
        Shown.SetProperties(mGraph)
        If TXT_Title.Text = mFormat.TitleText Then TXT_Title.Text = Shown.TitleText
        If TXT_XTitle.Text = mFormat.AxisXTitleText Then TXT_XTitle.Text = Shown.AxisXTitleText
        If TXT_YTitle.Text = mFormat.AxisYTitleText Then TXT_YTitle.Text = Shown.AxisYTitleText
        If TXT_Y2Title.Text = mFormat.AxisY2TitleText Then TXT_Y2Title.Text = Shown.AxisY2TitleText
        With mFormat
            .TitleText = TXT_Title.Text
            .AxisXTitleText = TXT_XTitle.Text
            .AxisYTitleText = TXT_YTitle.Text
            .AxisY2TitleText = TXT_Y2Title.Text
            .AutoScaleX = CHK_AutoScaleX.Checked
            .AxisXMin = CommonNumbers.CSingle(TXT_XMin.Text, False, False)
            .AxisXMax = CommonNumbers.CSingle(TXT_XMax.Text, False, False)
            .AutoScaleY = CHK_AutoScaleY.Checked
            .AxisYMin = CommonNumbers.CSingle(TXT_YMin.Text, False, False)
            .AxisYMax = CommonNumbers.CSingle(TXT_YMax.Text, False, False)
            .LegendVisible = If(CHK_Legend.Checked, DevExpress.Utils.DefaultBoolean.True, DevExpress.Utils.DefaultBoolean.False)
            .Saved = True
        End With
    End Sub

    Private Sub GraphFormattingForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call CommonControls.SetFonts(Me)
        ' Docked in the main window there is no dialog to close.
        BTN_Close.Visible = Me.TopLevel
        reInit()
    End Sub

    Private Sub CHK_AutoScale_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_AutoScaleX.CheckedChanged, CHK_AutoScaleY.CheckedChanged
        TXT_XMin.Enabled = Not CHK_AutoScaleX.Checked
        TXT_XMax.Enabled = Not CHK_AutoScaleX.Checked
        TXT_YMin.Enabled = Not CHK_AutoScaleY.Checked
        TXT_YMax.Enabled = Not CHK_AutoScaleY.Checked
    End Sub

    Private Sub BTN_Apply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Apply.Click
        If mFormat Is Nothing Or mGraph Is Nothing Then Exit Sub
        TimHighliteStop()
        StoreFields()
        mFormat.ApplyProperties(mGraph, True)
        mGraph.GraphGraphset.ChangedFormat = True
    End Sub

    Private Sub BTN_SaveDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_SaveDefault.Click
        If mFormat Is Nothing Then Exit Sub
        StoreFields()
        CurrentGraphFormat = mFormat.GetProperties()
        ModelSavedFlag = False
    End Sub

    Private Sub BTN_Close_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Close.Click
        TimHighliteStop()
        Me.Close()
    End Sub

    Private Sub GraphFormattingForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        TimHighliteStop()
    End Sub
End Class
