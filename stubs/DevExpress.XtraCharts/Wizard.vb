' Stand-in for DevExpress.XtraCharts.Wizard (the chart wizard): a dialog with one tab a page, each
' page a property grid over a part of the chart's model; what is changed there is drawn at once.
Imports System.Drawing
Imports System.Windows.Forms

Namespace DevExpress.XtraCharts.Wizard

    ''' <summary>One page of the wizard: a caption and the chart parts it edits.</summary>
    Public Class WizardPage
        Public ReadOnly Property Caption As String
        Public ReadOnly Property Parts As Object()

        Public Sub New(ByVal caption As String, ByVal ParamArray parts As Object())
            Me.Caption = caption
            Me.Parts = parts
        End Sub
    End Class

    Public Class WizardGroup
        Public ReadOnly Property Caption As String
        Public ReadOnly Property Pages As New List(Of WizardPage)

        Public Sub New(ByVal caption As String)
            Me.Caption = caption
        End Sub

        ''' <summary>Takes a page out of the wizard.</summary>
        Public Sub UnregisterPage(ByVal page As WizardPage)
            Pages.Remove(page)
        End Sub
    End Class

    Public Class ChartWizard
        Private ReadOnly mChart As ChartControl

        Public ReadOnly Property Groups As New List(Of WizardGroup)

        Public Sub New(ByVal chart As ChartControl)
            mChart = chart
            Dim construction As New WizardGroup("Construction")
            construction.Pages.Add(New WizardPage("Chart Type", chart.Diagram))
            construction.Pages.Add(New WizardPage("Appearance", chart.Legend, chart.BorderOptions))
            construction.Pages.Add(New WizardPage("Series", chart.Series.Cast(Of Object).ToArray()))
            construction.Pages.Add(New WizardPage("Data", chart.Series.SelectMany(Function(s) s.Points).Cast(Of Object).ToArray()))
            Groups.Add(construction)
            Dim presentation As New WizardGroup("Presentation")
            Dim xy As XYDiagram2D = TryCast(chart.Diagram, XYDiagram2D)
            If xy IsNot Nothing Then
                presentation.Pages.Add(New WizardPage("Axis X", xy.AxisX, xy.AxisX.Title, xy.AxisX.VisualRange))
                presentation.Pages.Add(New WizardPage("Axis Y", xy.AxisY, xy.AxisY.Title, xy.AxisY.VisualRange))
            End If
            presentation.Pages.Add(New WizardPage("Chart Titles", chart.Titles.Cast(Of Object).ToArray()))
            presentation.Pages.Add(New WizardPage("Legend", chart.Legend))
            Groups.Add(presentation)
        End Sub

        ''' <summary>Shows the pages still registered, each as a tab with a property grid.</summary>
        Public Function ShowDialog() As DialogResult
            ' Each page here is a tab holding a plain property grid over that page's chart parts,
            ' unlike the DevExpress wizard, which shows its own designed pages, such as a gallery
            ' of chart types.
            Using f As New Form With {.Text = "Chart Wizard", .Size = New Size(520, 560), .StartPosition = FormStartPosition.CenterParent, .MinimizeBox = False, .ShowInTaskbar = False}
                Dim tabs As New TabControl With {.Dock = DockStyle.Fill}
                For Each g As WizardGroup In Groups
                    For Each p As WizardPage In g.Pages
                        Dim page As New TabPage(p.Caption)
                        Dim grid As New PropertyGrid With {.Dock = DockStyle.Fill, .SelectedObjects = p.Parts.Where(Function(o) o IsNot Nothing).ToArray()}
                        AddHandler grid.PropertyValueChanged, Sub() ChartElement.Touch()
                        page.Controls.Add(grid)
                        tabs.TabPages.Add(page)
                    Next
                Next
                Dim ok As New Button With {.Text = "Finish", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
                f.Controls.Add(tabs)
                f.Controls.Add(ok)
                f.AcceptButton = ok
                Return f.ShowDialog(mChart.FindForm())
            End Using
        End Function
    End Class

End Namespace
