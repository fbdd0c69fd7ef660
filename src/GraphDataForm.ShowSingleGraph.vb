' Builds one graph on the shared graph form from this form's saved parameters, then shows any
' error on this form. ShowGraphSingle runs SaveGraph first. It then copies the graphset name and
' parameters to FORMGraph and calls ShowData. For a named top-level graphset, it also copies the
' format stored on the matching tree node. The Finally block sets the form's final state on every
' path.
Option Compare Text

Imports DevExpress.XtraTab
Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Native
Imports DevExpress.XtraEditors.Repository

Partial Friend Class GraphDataForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when no parameter load error is pending, SaveGraph succeeds and ShowData
    ''' returns an empty string. Leaving Child at -1 allows the format copy.
    ''' </summary>
    Public Function ShowGraphSingle(ByVal GraphsetName As String, Optional ByVal Child As Integer = -1) As Boolean
        Dim selectedGraphset As CGraphSet = Nothing
        Try
            ' Clearing first lets the Finally block show only this call's first message.
            FORMGraph.ErrorMessages.Clear()
            lbl_Error.Visible = False
            If GraphParamsLoadError = "" Then
                If SaveGraph() Then
                    ModelSavedFlag = False
                    FORMGraph.GRA_Data.SuspendLayout()
                    FORMGraph.GraphGraphset.Name = GraphsetName
                    FORMGraph.GraphGraphset.SetProperties(GraphParamsSave())
                    Dim showDataError As String = FORMGraph.ShowData()
                    If showDataError = "" Then
                        FORMGraph.GraphExists = True
                        FORMGraph.pnlMultiGraph.Visible = True
                        ' Format is copied only for a non-empty name with Child left at -1.
                        If Not GraphsetName = "" And Child = -1 Then
                            Dim node As TreeNode = CommonControls.FindTreeNodeByText(FORMMDI.GraphList.lst_Current, GraphsetName)
                            If node Is Nothing Then
                            Else
                                ' A failed cast leaves selectedGraphset as Nothing, which skips
                                ' the format copy.
                                Try
                                    selectedGraphset = CType(node.Tag, CGraphSet)
                                Catch ex As Exception
                                End Try
                            End If
                            If selectedGraphset IsNot Nothing AndAlso FORMGraph.Dock <> DockStyle.Top Then
                                FORMGraph.GraphGraphset.Format.SetProperties(selectedGraphset.Format.GetProperties())
                                ' The format is applied to the form and read back, so
                                ' OriginalFormat holds what the form actually shows.
                                FORMGraph.GraphGraphset.Format.ApplyProperties(FORMGraph, True)
                                FORMGraph.GraphGraphset.Format.SetProperties(FORMGraph)
                                FORMGraph.GraphGraphset.OriginalFormat = FORMGraph.GraphGraphset.Format.GetProperties()
                            End If
                        End If
                        FORMGraph.GRA_Data.ResumeLayout()
                        FORMGraph.ResizeMe()
                        ' The warning is added after a successful draw, so it never replaces a
                        ' ShowData error.
                        If SkippedData Then
                            FORMGraph.ErrorMessages.Add("This graph exceeded the limit of " & CStr(GraphMaxTotalPoints) & " data points. " & vbCrLf & vbCrLf & "Some data points were skipped and some maximum or minimum values may be missing.")
                            FORMGraph.lblError.Text = FORMGraph.ErrorMessages(0)
                        End If
                        Return True
                    End If
                    ' On a ShowData error, the name and parameters are still stored so the graph
                    ' form keeps them. The error text is set before the graph is cleared.
                    FORMGraph.GraphGraphset.Name = GraphsetName
                    FORMGraph.GraphGraphset.SetProperties(GraphParamsSave())
                    FORMGraph.lblError.Text = showDataError
                    FORMGraph.GRA_Data.ResumeLayout()
                    FORMGraph.clear(True)
                    FORMGraph.ResizeMe()
                Else
                    ' An existing graph is left on screen, with no message added.
                    If Not FORMGraph.GraphExists Then
                        FORMGraph.GraphGraphset.Name = GraphsetName
                        FORMGraph.GraphGraphset.SetProperties(GraphParamsSave())
                        FORMGraph.ErrorMessages.Add("There was an error loading the parameters for this graph. Please check your parameters and re-generate.")
                        FORMGraph.clear(True)
                        FORMGraph.ResizeMe()
                    End If
                    Return False
                End If
            Else
                If Not FORMGraph.GraphExists Then
                    FORMGraph.GraphGraphset.Name = GraphsetName
                    FORMGraph.GraphGraphset.SetProperties(GraphParamsSave())
                    FORMGraph.ErrorMessages.Add(GraphParamsLoadError)
                    FORMGraph.clear(True)
                    FORMGraph.ResizeMe()
                End If
                Return False
            End If
        Catch ex As Exception
            MsgBox(ex.ToString(), MsgBoxStyle.OkOnly)
        Finally
            ' This runs on every return path, including Return True, so the first message always
            ' reaches lbl_Error. In a modal form the label is moved onto the selected tab page.
            If FORMGraph.ErrorMessages.Count > 0 Then
                lbl_Error.Text = FORMGraph.ErrorMessages(0)
                lbl_Error.Visible = True
                If Modal Then
                    tab_Specs.SelectedTabPage.Controls.Add(lbl_Error)
                End If
                lbl_Error.BringToFront()
            End If
            FORMGraph.GRA_Data.ResumeLayout()
            FORMGraph.pnlMultiGraph.Visible = True
            ResizeMe()
        End Try
        ' Reached only after an exception or a ShowData error.
        Return False
    End Function

End Class
