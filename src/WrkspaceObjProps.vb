Option Compare Text
Option Strict Off
Option Explicit On
''' <summary>
''' The Properties tab of the side panel: the input data and results of the object selected on
''' the Workspace, or a note with a button to the window's control dialog.
''' </summary>
Friend Class WrkspaceObjProps

    ''' <summary>Shows the data of one object: the first table of Data is its input, the second its output.</summary>
    Public Sub LoadData(ByVal Caption As String, ByVal Data As DataSet)
        If Data Is Nothing Then
            HideData()
            Exit Sub
        End If
        pnlInput.Caption = Caption
        grdInput.DataSource = If(Data.Tables.Count > 0, Data.Tables(0), Nothing)
        grdOutput.DataSource = If(Data.Tables.Count > 1, Data.Tables(1), Nothing)
        lblInfo.Visible = False
        btnInfo.Visible = False
        pnlInput.Visible = True
        pnlOutput.Visible = Data.Tables.Count > 1 AndAlso Data.Tables(1).Rows.Count > 0
    End Sub

    ''' <summary>Hides the object data, leaving the note.</summary>
    Public Sub HideData()
        pnlInput.Visible = False
        pnlOutput.Visible = False
        grdInput.DataSource = Nothing
        grdOutput.DataSource = Nothing
        lblInfo.Visible = True
    End Sub

    ''' <summary>Opens the control dialog of the window the note is about.</summary>
    Private Sub btnInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInfo.Click
        Select Case btnInfo.Text
            Case "Model Data Control"
                FORMMDI.MNU_ViewModelData()
            Case "Output Control"
                FORMMDI.MNU_AnalysisOutput()
            Case "Visual Report Control"
                FORMMDI.MNU_ViewVisualReport()
        End Select
    End Sub

End Class
