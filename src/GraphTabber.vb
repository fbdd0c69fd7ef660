Option Compare Text
Option Strict Off
Option Explicit On
Imports DevExpress.XtraBars.Docking2010.Views
''' <summary>
''' The Graph Results window: one tab a graph document, each a GraphTilerUC holding its GraphForm
''' (and the graphs stacked or tiled with it).
''' </summary>
Friend Class GraphTabber

    Private Sub GraphTabber_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If FORMMDI IsNot Nothing Then
            AddHandler BTN_AlertText.DrawItem, AddressOf FORMMDI.BTN_AlertText_DrawItem
            AddHandler BTN_AlertText.Click, AddressOf FORMMDI.BTN_AlertText_Click
        End If
    End Sub

    ''' <summary>Puts a graph in a new tab; the new graph becomes the current one when Activate is set.</summary>
    Public Sub AddNewGraph(ByVal sender As Object, ByVal e As System.EventArgs, ByVal Activate As Boolean)
        AddGraphTab(New GraphForm, Activate)
    End Sub

    Private Sub AddGraphTab(ByVal gf As GraphForm, ByVal Activate As Boolean)
        Dim Tiler As New GraphTilerUC
        Tiler.Dock = DockStyle.Fill
        Tiler.GraphTilerMainUC1.Graph = gf
        gf.docGraphTiler = Tiler
        Dim doc As BaseDocument = TabbedView1.AddDocument(Tiler)
        doc.Caption = "Graph " & TabbedView1.Documents.Count
        gf.docTabMain = doc
        gf.Show()
        If Activate Then
            TabbedView1.ActivateDocument(Tiler)
            FORMGraph = gf
            FORMGraphChild = gf
        End If
        SetTabStyles()
    End Sub

    ''' <summary>Closes every graph tab; with KeepOne set, the current graph is shown again in one tab.</summary>
    Public Sub ClearGraphs(ByVal KeepOne As Boolean)
        Dim Tilers As New List(Of Control)
        For Each doc As BaseDocument In TabbedView1.Documents
            If doc.Control IsNot Nothing Then Tilers.Add(doc.Control)
        Next
        For Each c As Control In Tilers
            TabbedView1.RemoveDocument(c)
            If TypeOf c Is GraphTilerUC Then CType(c, GraphTilerUC).GraphTilerMainUC1.Controls.Clear()
            c.Dispose()
        Next
        If Not KeepOne Then Exit Sub
        If FORMGraph Is Nothing OrElse FORMGraph.IsDisposed Then FORMGraph = New GraphForm
        FORMGraph.Dock = DockStyle.Fill
        AddGraphTab(FORMGraph, True)
    End Sub

    ''' <summary>The graph of the tab brought forward becomes the current graph.</summary>
    Private Sub TabbedView1_DocumentActivated(ByVal sender As Object, ByVal e As DevExpress.XtraBars.Docking2010.Views.DocumentEventArgs) Handles TabbedView1.DocumentActivated
        Dim Tiler As GraphTilerUC = TryCast(e.Document.Control, GraphTilerUC)
        If Tiler Is Nothing OrElse Tiler.GraphTilerMainUC1.Graph Is Nothing Then Exit Sub
        If Tiler.GraphTilerMainUC1.Graph IsNot FORMGraph Then Graph.SetGraphForm(Tiler.GraphTilerMainUC1.Graph)
    End Sub

    ''' <summary>Names each tab after its graph; a graph whose format changed is marked with *.</summary>
    Public Sub SetTabStyles()
        For Each doc As BaseDocument In TabbedView1.Documents
            Dim Tiler As GraphTilerUC = TryCast(doc.Control, GraphTilerUC)
            If Tiler Is Nothing OrElse Tiler.GraphTilerMainUC1.Graph Is Nothing Then Continue For
            Dim gs As CGraphSet = Tiler.GraphTilerMainUC1.Graph.GraphGraphset
            If Tiler.GraphGroup IsNot Nothing Then
                doc.Caption = Tiler.GraphGroup.DisplayName
            ElseIf gs IsNot Nothing AndAlso gs.Name <> "" Then
                doc.Caption = gs.Name & If(gs.ChangedFormat, " *", "")
            End If
        Next
    End Sub

    ''' <summary>Shows the graph tabs floated out of this window only while it is the active window.</summary>
    Public Sub ShowFloatingWindows(ByVal Show As Boolean)
        For Each doc As BaseDocument In TabbedView1.Documents
            If doc.Control Is Nothing Then Continue For
            Dim f As Form = doc.Control.FindForm()
            If f IsNot Nothing AndAlso f IsNot Me AndAlso f IsNot FORMMDI Then f.Visible = Show
        Next
    End Sub

End Class
