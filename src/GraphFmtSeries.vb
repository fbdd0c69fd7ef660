Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.XtraCharts

''' <summary>
''' The series format dialog of a graph: pick a plotted series and set whether it shows, its
''' colour, its line thickness and dash style, and its legend text. Changes apply to the chart at
''' once.
''' </summary>
Friend Class GraphFmtSeries
    Inherits System.Windows.Forms.Form

    Private mChart As ChartControl
    ''' <summary>
    ''' Raised while ShowSelected copies a series into the controls, so the change handlers fired by
    ''' those assignments exit instead of writing the same values back to the series.
    ''' </summary>
    Private mLoading As Boolean
    Private WithEvents lstSeries As New ListBox
    Private WithEvents chkVisible As New CheckBox
    Private WithEvents btnColor As New Button
    Private WithEvents numThickness As New NumericUpDown
    Private WithEvents cmbDash As New ComboBox
    Private WithEvents txtLegend As New TextBox
    Private WithEvents btnClose As New Button

    Public Sub New()
        Text = "Series"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        ClientSize = New Size(420, 230)

        lstSeries.SetBounds(10, 10, 200, 210)
        chkVisible.Text = "Visible"
        chkVisible.SetBounds(220, 10, 190, 22)
        btnColor.Text = "Color..."
        btnColor.SetBounds(220, 38, 190, 24)
        Dim lblThick As New Label With {.Text = "Thickness", .AutoSize = False}
        lblThick.SetBounds(220, 70, 80, 20)
        numThickness.SetBounds(300, 68, 110, 22)
        ' ShowSelected clamps the series thickness into this 1 to 10 range before assigning it,
        ' because a NumericUpDown rejects values outside Minimum and Maximum.
        numThickness.Minimum = 1
        numThickness.Maximum = 10
        Dim lblDash As New Label With {.Text = "Line", .AutoSize = False}
        lblDash.SetBounds(220, 98, 80, 20)
        cmbDash.DropDownStyle = ComboBoxStyle.DropDownList
        cmbDash.SetBounds(300, 96, 110, 22)
        ' The items are the enum values themselves, so ShowSelected can select one by value and
        ' cmbDash_SelectedIndexChanged can cast it straight back.
        For Each d As DashStyle In [Enum].GetValues(GetType(DashStyle))
            cmbDash.Items.Add(d)
        Next
        Dim lblLegend As New Label With {.Text = "Legend text", .AutoSize = False}
        lblLegend.SetBounds(220, 126, 190, 20)
        txtLegend.SetBounds(220, 146, 190, 22)
        btnClose.Text = "Close"
        btnClose.SetBounds(330, 196, 80, 24)
        ' Close serves as both the accept and cancel button, so Enter and Esc both close with OK;
        ' there is nothing to revert, since each edit is already applied.
        btnClose.DialogResult = DialogResult.OK
        AcceptButton = btnClose
        CancelButton = btnClose

        Controls.AddRange(New Control() {lstSeries, chkVisible, btnColor, lblThick, numThickness, lblDash, cmbDash, lblLegend, txtLegend, btnClose})
    End Sub

    ''' <summary>
    ''' The chart whose series the dialog formats; lists them and selects the first.
    ''' </summary>
    Public Sub SetSeries(ByVal Chart As ChartControl)
        mChart = Chart
        lstSeries.Items.Clear()
        For Each s As Series In Chart.Series
            ' Option Compare Text makes this match case-insensitive, so a series named "junctions"
            ' is also left out and cannot be formatted here.
            If s.Name = "Junctions" Then Continue For
            lstSeries.Items.Add(New SeriesItem(s))
        Next
        ' Selecting index 0 raises SelectedIndexChanged, which runs ShowSelected; with an empty
        ' list ShowSelected is called directly so the edit controls are disabled.
        If lstSeries.Items.Count > 0 Then lstSeries.SelectedIndex = 0 Else ShowSelected()
    End Sub

    Private Function SelectedSeries() As Series
        If lstSeries.SelectedItem Is Nothing Then Return Nothing
        Return CType(lstSeries.SelectedItem, SeriesItem).Series
    End Function

    Private Sub ShowSelected()
        Dim s As Series = SelectedSeries()
        ' The five edit controls are enabled together when a series is selected and disabled
        ' together when none is.
        For Each c As Control In New Control() {chkVisible, btnColor, numThickness, cmbDash, txtLegend}
            c.Enabled = s IsNot Nothing
        Next
        If s Is Nothing Then Exit Sub
        mLoading = True
        chkVisible.Checked = s.Visible
        btnColor.BackColor = s.View.Color
        Try
            ' LineStyle is reached by late binding through CObj; a view without it throws
            ' MissingMemberException and only the two line controls are disabled. Thickness 0
            ' shows as 1, and 12 shows as 10.
            numThickness.Value = Math.Max(1, Math.Min(10, CObj(s.View).LineStyle.Thickness))
            cmbDash.SelectedItem = CObj(s.View).LineStyle.DashStyle
        Catch ex As MissingMemberException
            numThickness.Enabled = False
            cmbDash.Enabled = False
        End Try
        txtLegend.Text = s.LegendText
        mLoading = False
    End Sub

    Private Sub lstSeries_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstSeries.SelectedIndexChanged
        ShowSelected()
    End Sub

    Private Sub chkVisible_CheckedChanged(sender As Object, e As EventArgs) Handles chkVisible.CheckedChanged
        ' Returning on mLoading stops ShowSelected's own assignments from writing back to the
        ' series.
        If mLoading Or SelectedSeries() Is Nothing Then Exit Sub
        SelectedSeries.Visible = chkVisible.Checked
    End Sub

    Private Sub btnColor_Click(sender As Object, e As EventArgs) Handles btnColor.Click
        Dim s As Series = SelectedSeries()
        If s Is Nothing Then Exit Sub
        Dim Dlg As New ColorDialog
        Dlg.Color = s.View.Color
        ' Cancelling the colour dialog leaves the series and the button colour unchanged.
        If Dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        s.View.Color = Dlg.Color
        ' Line views also get the new colour on marker fill and border, so the markers match the
        ' line.
        If TypeOf s.View Is LineSeriesView Then
            CType(s.View, LineSeriesView).LineMarkerOptions.Color = Dlg.Color
            CType(s.View, LineSeriesView).LineMarkerOptions.BorderColor = Dlg.Color
        End If
        btnColor.BackColor = Dlg.Color
    End Sub

    Private Sub numThickness_ValueChanged(sender As Object, e As EventArgs) Handles numThickness.ValueChanged
        If mLoading Or SelectedSeries() Is Nothing Then Exit Sub
        ' This is late-bound like ShowSelected; it runs only while the control is enabled, which
        ' means the view had a LineStyle.
        CObj(SelectedSeries.View).LineStyle.Thickness = CInt(numThickness.Value)
    End Sub

    Private Sub cmbDash_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDash.SelectedIndexChanged
        ' The SelectedItem check also covers the case where no dash style has been picked yet.
        If mLoading Or SelectedSeries() Is Nothing Or cmbDash.SelectedItem Is Nothing Then Exit Sub
        CObj(SelectedSeries.View).LineStyle.DashStyle = CType(cmbDash.SelectedItem, DashStyle)
    End Sub

    Private Sub txtLegend_TextChanged(sender As Object, e As EventArgs) Handles txtLegend.TextChanged
        If mLoading Or SelectedSeries() Is Nothing Then Exit Sub
        SelectedSeries.LegendText = txtLegend.Text
        ' Putting the selected item back into its own slot makes the list redraw it, so
        ' SeriesItem.ToString shows the new legend text.
        lstSeries.Items(lstSeries.SelectedIndex) = lstSeries.SelectedItem
    End Sub

    ' A series as the list shows it: by its legend text, else its name.
    Private Class SeriesItem
        Friend ReadOnly Series As Series
        Friend Sub New(ByVal s As Series)
            Series = s
        End Sub
        Public Overrides Function ToString() As String
            ' An empty legend text falls back to the name, so a series named "Flow" with no legend
            ' text is listed as "Flow".
            If Series.LegendText <> "" Then Return Series.LegendText
            Return Series.Name
        End Function
    End Class

End Class
