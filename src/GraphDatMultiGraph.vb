Option Strict Off
Option Explicit On
Option Compare Text

''' <summary>
''' The list of graphs of the Graph Control's profile and transient tabs: each top node is one
''' graph with its Y parameter, its child the Y2 parameter. The check box of a graph says whether
''' it is drawn. The fields below the tree edit the selected line: parameter, units and the
''' maximum, minimum, steady state and design alert curves.
''' </summary>
Friend Class GraphDatMultiGraph

    ''' <summary>
    ''' Raised after a user edit reaches a graph: a stored field, a check box on a tree line, or an
    ''' add or remove. It is not raised by SetGraphs or by setting the default parameter.
    ''' </summary>
    Public Event Changed()

    ' Columns of the tree: their Width and Visible settings size and show the matching fields.
    Public clParameter As New DevExpress.XtraTreeList.Columns.TreeListColumn
    Public clUnits As New DevExpress.XtraTreeList.Columns.TreeListColumn
    Public clMax As New DevExpress.XtraTreeList.Columns.TreeListColumn
    Public clMin As New DevExpress.XtraTreeList.Columns.TreeListColumn
    Public clSS As New DevExpress.XtraTreeList.Columns.TreeListColumn
    Public clDA As New DevExpress.XtraTreeList.Columns.TreeListColumn

    ' Table 0: the parameters (Name, Index, UnitType); table 1: the units (Name, Key, UnitType).
    Public ParametersAndUnits As New DataSet

    ' When set, each drawn graph needs at least one of its curves checked.
    Public AFTNeedsChecks As Boolean

    ''' <summary>
    ''' Each tree node's Tag points at one of these same objects, so the edit fields write straight
    ''' into them. GetGraphs and SetGraphs copy only the list, so the objects stay shared with the
    ''' caller.
    ''' </summary>
    Private mGraphs As New List(Of GraphMultiParms)
    ''' <summary>
    ''' -1 means there is no default, and BTN_AddGraph_Click then starts new graphs on parameter
    ''' Index 0.
    ''' </summary>
    Private mDefaultParameter As Integer = -1
    ''' <summary>
    ''' Set while FillTree and ShowSelected write into the tree and fields. The change handlers test
    ''' it, so values written by the code are not stored back into the graphs as user edits.
    ''' </summary>
    Private mLoading As Boolean

    Public Sub New()
        InitializeComponent()
        ' The tables are reached by position everywhere: Tables(0) is the parameters and Tables(1)
        ' the units. Their columns are read as Item(0) Name, Item(1) Index or Key, and Item(2)
        ' UnitType, so this column order must not change.
        Dim Parameters As DataTable = ParametersAndUnits.Tables.Add("Parameters")
        Parameters.Columns.Add("Name", GetType(String))
        Parameters.Columns.Add("Index", GetType(Integer))
        Parameters.Columns.Add("UnitType", GetType(Integer))
        Dim UnitList As DataTable = ParametersAndUnits.Tables.Add("Units")
        UnitList.Columns.Add("Name", GetType(String))
        UnitList.Columns.Add("Key", GetType(Integer))
        UnitList.Columns.Add("UnitType", GetType(Integer))
        tvw_Params.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {clParameter, clUnits, clMax, clMin, clSS, clDA})
        ' The columns start at the combos' widths; ResizeTree later sizes the combos from the
        ' columns.
        clParameter.Width = CMB_Parameter.Width
        clUnits.Width = CMB_Units.Width
    End Sub

#Region "Parameters and units"
    Public Sub ParametersClear()
        ParametersAndUnits.Tables(0).Rows.Clear()
        CMB_Parameter.Items.Clear()
    End Sub

    ''' <summary>
    ''' The combo items and the table rows are added in the same order. ShowSelected and
    ''' StoreSelected depend on this, because they treat the combo's SelectedIndex as a row
    ''' position.
    ''' </summary>
    Public Sub ParametersAdd(ByVal Name As String, ByVal Index As Integer, ByVal UnitType As Integer)
        ParametersAndUnits.Tables(0).Rows.Add(Name, Index, UnitType)
        CMB_Parameter.Items.Add(Name)
    End Sub

    Public Sub UnitsClear()
        ParametersAndUnits.Tables(1).Rows.Clear()
    End Sub

    Public Sub UnitsAdd(ByVal Name As String, ByVal Key As Integer, ByVal UnitType As Integer)
        ParametersAndUnits.Tables(1).Rows.Add(Name, Key, UnitType)
    End Sub

    ' The parameter that new graphs start with; setting it puts it in every graph's Y.
    Public Property AFTDefaultParameter() As Integer
        Get
            Return mDefaultParameter
        End Get
        Set(ByVal Value As Integer)
            ' Every existing graph's Y1 is replaced, not only new ones, while Y2 is left as it is.
            ' CheckUnits then refits the units and redraws the tree.
            mDefaultParameter = Value
            For Each Graph As GraphMultiParms In mGraphs
                Graph.Y1 = Value
            Next
            CheckUnits()
        End Set
    End Property

    Public Property RENVEVIADefaultParameter() As Integer
        Get
            Return AFTDefaultParameter
        End Get
        Set(ByVal Value As Integer)
            AFTDefaultParameter = Value
        End Set
    End Property

    ''' <summary>
    ''' Searches by the Index column, not by row position. On duplicate Index values the first row
    ''' wins, and an Index with no row, such as -1, gives Nothing.
    ''' </summary>
    Private Function ParameterRow(ByVal Index As Integer) As DataRow
        For Each Row As DataRow In ParametersAndUnits.Tables(0).Rows
            If CInt(Row.Item(1)) = Index Then Return Row
        Next
        Return Nothing
    End Function

    Private Function ParameterName(ByVal Index As Integer) As String
        Dim Row As DataRow = ParameterRow(Index)
        If Row Is Nothing Then Return ""
        Return CStr(Row.Item(0))
    End Function

    ''' <summary>
    ''' For example, if the parameter's UnitType is 3 and the units rows are (psia,3), (psig,3),
    ''' (psia,3), (ft,5), the result is psia, psig. Duplicate names are dropped and the table order
    ''' is kept. An unknown Index gives an empty list.
    ''' </summary>
    Private Function UnitsOf(ByVal Index As Integer) As List(Of String)
        Dim Result As New List(Of String)
        Dim Row As DataRow = ParameterRow(Index)
        If Row Is Nothing Then Return Result
        For Each UnitRow As DataRow In ParametersAndUnits.Tables(1).Rows
            If CInt(UnitRow.Item(2)) = CInt(Row.Item(2)) And Not Result.Contains(CStr(UnitRow.Item(0))) Then Result.Add(CStr(UnitRow.Item(0)))
        Next
        Return Result
    End Function

    ' Gives every graph units that fit its parameters.
    Public Sub CheckUnits()
        Dim Units As List(Of String)
        For Each Graph As GraphMultiParms In mGraphs
            Units = UnitsOf(Graph.Y1)
            ' Current units are kept if the parameter still allows them. Otherwise the first
            ' allowed unit is used, or "" when there is none, which is always the case for a
            ' missing Y2 (-1).
            If Not Units.Contains(Graph.Y1Units) Then Graph.Y1Units = If(Units.Count > 0, Units(0), "")
            Units = UnitsOf(Graph.Y2)
            If Not Units.Contains(Graph.Y2Units) Then Graph.Y2Units = If(Units.Count > 0, Units(0), "")
        Next
        FillTree()
    End Sub
#End Region

#Region "Curves shown"
    Public Property RENVEVIAShowMaximum() As Boolean
        Get
            Return clMax.Visible
        End Get
        Set(ByVal Value As Boolean)
            clMax.Visible = Value
            ResizeTree()
        End Set
    End Property

    Public Property RENVEVIAShowMinimum() As Boolean
        Get
            Return clMin.Visible
        End Get
        Set(ByVal Value As Boolean)
            clMin.Visible = Value
            ResizeTree()
        End Set
    End Property

    Public Property RENVEVIAShowSteadyState() As Boolean
        Get
            Return clSS.Visible
        End Get
        Set(ByVal Value As Boolean)
            clSS.Visible = Value
            ResizeTree()
        End Set
    End Property

    Public Property RENVEVIAShowDesignAlerts() As Boolean
        Get
            Return clDA.Visible
        End Get
        Set(ByVal Value As Boolean)
            clDA.Visible = Value
            ResizeTree()
        End Set
    End Property

    ' Sizes and shows the fields as the columns say.
    Public Sub ResizeTree()
        ' The combos never get narrower than 60 and 50, and the units combo sits 6 pixels right of
        ' the parameter combo.
        CMB_Parameter.Width = Math.Max(60, clParameter.Width)
        CMB_Units.Left = CMB_Parameter.Right + 6
        CMB_Units.Width = Math.Max(50, clUnits.Width)
        CHK_Max.Visible = clMax.Visible
        CHK_Min.Visible = clMin.Visible
        CHK_SS.Visible = clSS.Visible
        CHK_DA.Visible = clDA.Visible
    End Sub
#End Region

#Region "Graphs"
    Public Sub SetGraphs(ByVal Graphs As List(Of GraphMultiParms))
        mGraphs = New List(Of GraphMultiParms)
        If Not Graphs Is Nothing Then mGraphs.AddRange(Graphs)
        CheckUnits()
    End Sub

    Public Function GetGraphs() As List(Of GraphMultiParms)
        Return New List(Of GraphMultiParms)(mGraphs)
    End Function

    ' The graphs to draw: those checked, with a Y parameter.
    Public Function GetGraphsForDisplay() As List(Of GraphMultiParms)
        Dim Result As New List(Of GraphMultiParms)
        For Each Graph As GraphMultiParms In mGraphs
            ' A graph whose check box is ticked but whose Y1 is -1 is left out, because its
            ' parameter was cleared.
            If Graph.Y1Show And Graph.Y1 >= 0 Then Result.Add(Graph)
        Next
        Return Result
    End Function

    ' True when at least one graph is drawn and each drawn graph has what it needs.
    Public Function ValidateMe() As Boolean
        Dim Message As String = ""
        Dim Shown As List(Of GraphMultiParms) = GetGraphsForDisplay()
        ' Each failing graph overwrites the message, so the last failure is the one shown. Only
        ' the Y1 curves are tested, and the design alerts curve does not count as a check.
        If Shown.Count = 0 Then Message = "Select at least one parameter to graph."
        For Each Graph As GraphMultiParms In Shown
            If AFTNeedsChecks And Not (Graph.Y1Maximum Or Graph.Y1Minimum Or Graph.Y1SteadyState) Then
                Message = "Check the maximum, minimum or steady state curve for " & ParameterName(Graph.Y1) & "."
            End If
        Next
        LBL_Error.Text = Message
        Return Message = ""
    End Function

    Private Sub FillTree()
        Dim Node As TreeNode
        mLoading = True
        ' The tree is rebuilt from scratch, which loses the selection. Callers that want the line
        ' kept selected capture it first and call Reselect afterwards.
        tvw_Params.Nodes.Clear()
        For Each Graph As GraphMultiParms In mGraphs
            Node = tvw_Params.Nodes.Add(ParameterName(Graph.Y1) & If(Graph.Y1Units <> "", " (" & Graph.Y1Units & ")", ""))
            Node.Tag = Graph
            Node.Checked = Graph.Y1Show
            ' A graph gets a child line only while Y2 is at least 0, so setting Y2 to -1 hides it.
            If Graph.Y2 >= 0 Then
                Node.Nodes.Add("Y2: " & ParameterName(Graph.Y2) & If(Graph.Y2Units <> "", " (" & Graph.Y2Units & ")", "")).Tag = Graph
                Node.Nodes(0).Checked = Graph.Y2Show
            End If
        Next
        tvw_Params.ExpandAll()
        mLoading = False
        ' Brings the edit fields in line with whatever is selected after the rebuild.
        ShowSelected()
    End Sub

    ' The graph and axis (1 or 2) of the selected line.
    Private Function Selected(ByRef Axis As Integer) As GraphMultiParms
        Dim Node As TreeNode = tvw_Params.SelectedNode
        If Node Is Nothing Then Return Nothing
        ' A parent line and its child carry the same graph in Tag; only the node depth tells Y
        ' from Y2.
        Axis = If(Node.Parent Is Nothing, 1, 2)
        Return CType(Node.Tag, GraphMultiParms)
    End Function

    Private Sub ShowSelected()
        Dim Axis As Integer
        Dim Graph As GraphMultiParms = Selected(Axis)
        Dim Index As Integer
        mLoading = True
        FRM_Edit.Enabled = Not Graph Is Nothing
        If Not Graph Is Nothing Then
            Index = If(Axis = 1, Graph.Y1, Graph.Y2)
            ' Finds the row position of the parameter, which is also its position in the combo.
            CMB_Parameter.SelectedIndex = ParametersAndUnits.Tables(0).Rows.IndexOf(ParameterRow(Index))
            CMB_Units.Items.Clear()
            For Each UnitName As String In UnitsOf(Index)
                CMB_Units.Items.Add(UnitName)
            Next
            ' The units text is set only after the unit list has been refilled for this parameter.
            CMB_Units.Text = If(Axis = 1, Graph.Y1Units, Graph.Y2Units)
            CHK_Max.Checked = If(Axis = 1, Graph.Y1Maximum, Graph.Y2Maximum)
            CHK_Min.Checked = If(Axis = 1, Graph.Y1Minimum, Graph.Y2Minimum)
            CHK_SS.Checked = If(Axis = 1, Graph.Y1SteadyState, Graph.Y2SteadyState)
            CHK_DA.Checked = If(Axis = 1, Graph.Y1DesignAlerts, Graph.Y2DesignAlerts)
        End If
        mLoading = False
    End Sub

    ' Writes the fields into the selected graph.
    Private Sub StoreSelected()
        Dim Axis As Integer
        Dim Graph As GraphMultiParms = Selected(Axis)
        Dim Index As Integer = -1
        If mLoading Or Graph Is Nothing Then Exit Sub
        ' The combo position is turned back into the parameter's Index value. With no selection
        ' Index stays -1, which hides the graph from display on axis 1 or drops the Y2 line on
        ' axis 2.
        If CMB_Parameter.SelectedIndex >= 0 Then Index = CInt(ParametersAndUnits.Tables(0).Rows(CMB_Parameter.SelectedIndex).Item(1))
        If Axis = 1 Then
            Graph.Y1 = Index
            Graph.Y1Units = CMB_Units.Text
            Graph.Y1Maximum = CHK_Max.Checked
            Graph.Y1Minimum = CHK_Min.Checked
            Graph.Y1SteadyState = CHK_SS.Checked
            Graph.Y1DesignAlerts = CHK_DA.Checked
        Else
            Graph.Y2 = Index
            Graph.Y2Units = CMB_Units.Text
            Graph.Y2Maximum = CHK_Max.Checked
            Graph.Y2Minimum = CHK_Min.Checked
            Graph.Y2SteadyState = CHK_SS.Checked
            Graph.Y2DesignAlerts = CHK_DA.Checked
        End If
        RaiseEvent Changed()
    End Sub

    ''' <summary>
    ''' Only top lines are searched. For axis 2 the top line is used if the graph has no Y2 line.
    ''' </summary>
    Private Sub Reselect(ByVal Graph As GraphMultiParms, ByVal Axis As Integer)
        For Each Node As TreeNode In tvw_Params.Nodes
            If Node.Tag Is Graph Then
                tvw_Params.SelectedNode = If(Axis = 2 And Node.Nodes.Count > 0, Node.Nodes(0), Node)
            End If
        Next
    End Sub
#End Region

#Region "Events"
    Private Sub tvw_Params_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvw_Params.AfterSelect
        ShowSelected()
    End Sub

    Private Sub tvw_Params_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvw_Params.AfterCheck
        ' Skips the changes FillTree makes itself when it sets Checked while building the tree.
        If mLoading Or e.Node.Tag Is Nothing Then Exit Sub
        If e.Node.Parent Is Nothing Then
            CType(e.Node.Tag, GraphMultiParms).Y1Show = e.Node.Checked
        Else
            CType(e.Node.Tag, GraphMultiParms).Y2Show = e.Node.Checked
        End If
        RaiseEvent Changed()
    End Sub

    Private Sub CMB_Parameter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_Parameter.SelectedIndexChanged
        Dim Axis As Integer
        Dim Graph As GraphMultiParms
        If mLoading Then Exit Sub
        ' The units are cleared before storing, so CheckUnits gives the new parameter its first
        ' allowed unit rather than keeping a unit of another type.
        CMB_Units.Text = ""
        StoreSelected()
        ' The selection is read before CheckUnits rebuilds the tree and loses it.
        Graph = Selected(Axis)
        CheckUnits()
        Reselect(Graph, Axis)
    End Sub

    Private Sub Field_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_Units.SelectedIndexChanged, CHK_Max.CheckedChanged, CHK_Min.CheckedChanged, CHK_SS.CheckedChanged, CHK_DA.CheckedChanged
        Dim Axis As Integer
        Dim Graph As GraphMultiParms
        If mLoading Then Exit Sub
        StoreSelected()
        Graph = Selected(Axis)
        ' The tree is redrawn so the line's text shows the new units.
        FillTree()
        Reselect(Graph, Axis)
    End Sub

    Private Sub BTN_AddGraph_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_AddGraph.Click
        Dim Graph As New GraphMultiParms
        Graph.Number = mGraphs.Count + 1
        ' The graph starts with the default parameter, or Index 0, and only its steady state curve
        ' checked.
        Graph.Y1 = If(mDefaultParameter >= 0, mDefaultParameter, 0)
        Graph.Y1SteadyState = True
        mGraphs.Add(Graph)
        CheckUnits()
        Reselect(Graph, 1)
        RaiseEvent Changed()
    End Sub

    Private Sub BTN_AddY2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_AddY2.Click
        Dim Axis As Integer
        Dim Graph As GraphMultiParms = Selected(Axis)
        If Graph Is Nothing Then Exit Sub
        ' An existing Y2 is kept; a new one starts on the graph's Y1 parameter.
        If Graph.Y2 < 0 Then Graph.Y2 = Graph.Y1
        Graph.Y2SteadyState = True
        CheckUnits()
        Reselect(Graph, 2)
        RaiseEvent Changed()
    End Sub

    Private Sub BTN_Remove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Remove.Click
        Dim Axis As Integer
        Dim Graph As GraphMultiParms = Selected(Axis)
        If Graph Is Nothing Then Exit Sub
        ' On a Y2 line only the Y2 is cleared. On a top line the whole graph goes, Y2 included.
        If Axis = 2 Then
            Graph.Y2 = -1
            Graph.Y2Units = ""
        Else
            mGraphs.Remove(Graph)
        End If
        CheckUnits()
        RaiseEvent Changed()
    End Sub
#End Region
End Class
