' Builds the lists of printable sections for a model's General, Pipe and Junction areas and ties
' each entry to a matching docking tab page. After construction with the owning form, Setup first
' fills the three dictionaries with default PrintInfo entries for input or output mode. SetUpGroup
' then decides for each entry whether it is shown and which tab page it maps to. Within this
' class, entries keyed by tab name are only ever added and never replaced, so choices made before
' a later Setup call survive it. Option Compare Text makes the = string tests below
' case-insensitive, but the dictionaries' own key lookups stay case-sensitive.
Option Compare Text
Imports Northwoods.Go
Class PrintFormatProps
    ''' <summary>
    ''' Form whose Font becomes the default print font; the constructor reads it at once, so passing
    ''' Nothing throws there.
    ''' </summary>
    Public Property ParentForm() As Form
    Public Property PrintReference() As Boolean
    Public Property PrintSectionNewPage() As Boolean = False
    Public Property PrintIgnoreEmpty() As Boolean = False
    Public Property PrintModelDataExtra() As Boolean
    Public Property Font() As Font
    ''' <summary>
    ''' Each group dictionary maps a tab key such as "TAB_Pipes" to its PrintInfo; the
    ''' Set_DefaultSelection methods fill them and SetUpGroup updates Show and TabPage on the
    ''' entries in place.
    ''' </summary>
    Public Property General() As Dictionary(Of String, PrintInfo) = New Dictionary(Of String, PrintInfo)
    Public Property Pipe() As Dictionary(Of String, PrintInfo) = New Dictionary(Of String, PrintInfo)
    Public Property Junction() As Dictionary(Of String, PrintInfo) = New Dictionary(Of String, PrintInfo)
    Public Property Special() As Dictionary(Of String, PrintInfo) = New Dictionary(Of String, PrintInfo)
    Public Property FileName() As String = ""
    Private DefaultSelection_General As New Dictionary(Of String, Boolean) ' Dictionary of tab names with true/false indicating print or not for the tab
    Private DefaultSelection_Pipe As New Dictionary(Of String, Boolean)
    Private DefaultSelection_Junction As New Dictionary(Of String, Boolean)

    ''' <summary>
    ''' The font is copied from the form once, at construction; later changes to the form's font are
    ''' not followed.
    ''' </summary>
    Public Sub New(ByVal frm As Form)
        ParentForm = frm
        Font = ParentForm.Font
    End Sub

    ''' <summary>
    ''' Defaults must be added before SetUpGroup runs, because SetUpGroup only walks entries already
    ''' present in each dictionary; each group is matched against the tab control passed for it.
    ''' </summary>
    Public Sub Setup(ByVal tbGeneral As C1.Win.C1Command.C1DockingTab, ByVal tbPipe As C1.Win.C1Command.C1DockingTab, ByVal tbJunction As C1.Win.C1Command.C1DockingTab, ByVal tbSpecial As C1.Win.C1Command.C1DockingTab, ByVal input As Boolean)
        ' call set up of the general, pipe and junction tabs
        'If true is set such that the default selection dictionaries are from input mode
        If input Then
            Set_DefaultSelection_Input()
        Else
            Set_DefaultSelection_Output()
        End If
        SetUpGroup(tbGeneral, General, DefaultSelection_General)
        SetUpGroup(tbPipe, Pipe, DefaultSelection_Pipe)
        SetUpGroup(tbJunction, Junction, DefaultSelection_Junction)
    End Sub

    ''' <summary>
    ''' Show is recomputed from False for every entry, so the Show value given to the PrintInfo
    ''' constructor is always overwritten here. Entries with ShowBasedOnTab match a page by its
    ''' Name; the others match it by its caption Text.
    ''' </summary>
    Public Sub SetUpGroup(ByVal tab As C1.Win.C1Command.C1DockingTab, ByVal d As Dictionary(Of String, PrintInfo), ByVal defdisplay As Dictionary(Of String, Boolean))

        ' Cycles through the print info dictionary and assigns a tabname if the print info entry is linked to a tab, otherwise
        ' the show variable is set to false
        For Each tp As PrintInfo In d.Values
            tp.Show = False
            If tp.ShowBasedOnTab Then
                ' When the tab control is hidden, tab-based entries stay hidden no matter which
                ' pages it holds.
                If tab.Visible Then  ' check if need to show only the primary tabs selected
                    For Each tb As C1.Win.C1Command.C1DockingTabPage In tab.TabPages
                        ' Underscores and slashes count as spaces on both sides, so the text "Pipe
                        ' Design Alerts" matches a page named "Pipe_Design_Alerts"; under Option
                        ' Compare Text the test also ignores case.
                        If tp.Text.Replace("_", " ").Replace("/", " ") = tb.Name.Replace("_", " ").Replace("/", " ") Then
                            tp.Show = True
                            tp.TabPage = tb
                            Exit For
                        End If
                    Next
                End If
            Else ' special case
                ' This entry is shown without reference to any tab, and its TabPage is not set
                ' here.
                If tp.Text = "Model Reference Information" Then
                    tp.Show = True
                Else
                    For Each tb As C1.Win.C1Command.C1DockingTabPage In tab.TabPages
                        ' Ampersands are dropped on both sides, so escaped captions still match:
                        ' "Pipe Fittings && Losses" and "Pipe Fittings & Losses" both reduce to
                        ' "Pipe Fittings  Losses". Unlike the Name branch, this one does not check
                        ' tab.Visible.
                        If tb.Text.Replace("&", "") = tp.Text.Replace("&", "") Then
                            tp.Show = True
                            tp.TabPage = tb
                            Exit For
                        End If
                    Next
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds TabPrintInfo under TabName only when that key is missing; an existing entry keeps its
    ''' Text, Selected and other values, so rerunning the defaults does not reset a user's choices.
    ''' Keys are compared case-sensitively, so "TAB_General" and "Tab_General" would become two
    ''' entries.
    ''' </summary>
    Public Sub Set_DefaultSelection(ByVal LocalInfoDictionary As Dictionary(Of String, PrintInfo), ByVal TabName As String, ByVal TabPrintInfo As PrintInfo)
        Try
            If LocalInfoDictionary.ContainsKey(TabName) Then
                Dim RefVal As String = LocalInfoDictionary(TabName).Text
            Else
                LocalInfoDictionary.Add(TabName, TabPrintInfo)
            End If
        Catch ex As Exception
            ' Reached only when the key lookup throws; an exception from this Add is not caught
            ' and leaves the method.
            LocalInfoDictionary.Add(TabName, TabPrintInfo)
        End Try
    End Sub

    ''' <summary>
    ''' Constructor arguments run Text, ShowBasedOnTab, Show, Selected, TabPage. The TAB_ entries
    ''' here are therefore matched by caption, while Pipe_Design_Alerts, Pipe_Elevations and
    ''' Force_Sets are matched by page name.
    ''' </summary>
    Public Sub Set_DefaultSelection_Input()
        Set_DefaultSelection(General, "TAB_General", New PrintInfo("General", False, True, True, Nothing))
        Set_DefaultSelection(General, "TAB_Notes", New PrintInfo("Notes", False, True, False, Nothing))
        Set_DefaultSelection(General, "TAB_GoalSeekControl", New PrintInfo("Goal Seek and Control", False, True, False, Nothing))

        Set_DefaultSelection(Pipe, "TAB_Pipes", New PrintInfo("Pipes", False, True, True, Nothing))
        Set_DefaultSelection(Pipe, "TAB_FittingsAndLosses", New PrintInfo("Pipe Fittings & Losses", False, True, True, Nothing))
        Set_DefaultSelection(Pipe, "TAB_PipeDetail", New PrintInfo("Pipe Detail Summary", False, True, False, Nothing))
        Set_DefaultSelection(Pipe, "Pipe_Design_Alerts", New PrintInfo("Pipe Design Alerts", True, True, False, Nothing))
        Set_DefaultSelection(Pipe, "Pipe_Elevations", New PrintInfo("Pipe Elevations", True, True, False, Nothing))
        Set_DefaultSelection(Pipe, "Force_Sets", New PrintInfo("Force Sets", True, True, False, Nothing))

        Dim JunctionCount As Integer = 8
        Dim JunctionTypeCount As Integer = 29
        Dim JctCount As Integer = JunctionTypeCount + JunctionCount
        ' Without the input form there are no junction pages to list, so only the fixed General
        ' and Pipe entries are added.
        If GlobalMod.FORMInput Is Nothing Then Exit Sub
        ' Adds one pre-selected Junction entry per junction page of the input form, keyed by page
        ' Name. For example, a page named "Page_One" gets Text "Page One", which SetUpGroup
        ' matches back to a page of that Name in tbJunction.
        For Each tpg As C1.Win.C1Command.C1DockingTabPage In GlobalMod.FORMInput.TAB_MDJunctions.TabPages
            Set_DefaultSelection(Junction, tpg.Name, New PrintInfo(tpg.Name.Replace("_", " "), True, True, True, Nothing))
        Next
    End Sub

    ''' <summary>
    ''' In output mode only the first three General entries are matched by caption; all the rest are
    ''' matched by page name, and Selected marks the tables chosen by default.
    ''' </summary>
    Public Sub Set_DefaultSelection_Output()

        Set_DefaultSelection(General, "Model_Reference_Information", New PrintInfo("Model Reference Information", False, True, True, Nothing))
        Set_DefaultSelection(General, "TAB_General", New PrintInfo("General", False, True, True, Nothing))
        Set_DefaultSelection(General, "TAB_Warnings", New PrintInfo("Warnings", False, True, True, Nothing))
        Set_DefaultSelection(General, "Tab_SonicChoking", New PrintInfo("Sonic Choking", True, False, False, Nothing))
        Set_DefaultSelection(General, "Pulsation_Summary", New PrintInfo("Pulsation Summary", True, False, False, Nothing))
        Set_DefaultSelection(General, "Pump_Summary", New PrintInfo("Pump Summary", True, False, True, Nothing))
        Set_DefaultSelection(General, "Pump_Transient", New PrintInfo("Pump Transient", True, False, False, Nothing))
        Set_DefaultSelection(General, "Valve_Summary", New PrintInfo("Valve Summary", True, False, True, Nothing))
        Set_DefaultSelection(General, "Valve_Transient", New PrintInfo("Valve Transient", True, False, False, Nothing))
        Set_DefaultSelection(General, "Heat_Exchanger_Summary", New PrintInfo("Heat Exchanger Summary", True, False, True, Nothing))
        Set_DefaultSelection(General, "Heat_Exchanger_Transient", New PrintInfo("Heat Exchanger Transient", True, False, False, Nothing))
        Set_DefaultSelection(General, "Reservoir_Summary", New PrintInfo("Reservoir Summary", True, False, True, Nothing))
        Set_DefaultSelection(General, "Reservoir_Transient", New PrintInfo("Reservoir Transient", True, False, False, Nothing))
        Set_DefaultSelection(General, "Junction_Deltas", New PrintInfo("Junction Deltas", True, False, True, Nothing))
        Set_DefaultSelection(General, "Junction_Deltas_Transient", New PrintInfo("Junction Deltas Transient", True, False, False, Nothing))
        ' This key uses spaces rather than underscores; SetUpGroup matches on Text, not on the
        ' key, so only the key spelling differs.
        Set_DefaultSelection(General, "Solution Balance Summary", New PrintInfo("Solution Balance Summary", True, False, True, Nothing))
        Set_DefaultSelection(General, "Cost_Report", New PrintInfo("Cost Report", True, False, False, Nothing))
        Set_DefaultSelection(General, "Event_Messages_By_Jct", New PrintInfo("Event Messages By Jct", True, False, False, Nothing))
        Set_DefaultSelection(General, "Event_Messages_By_Time", New PrintInfo("Event Messages By Time", True, False, False, Nothing))
        Set_DefaultSelection(General, "GSC_Variables", New PrintInfo("GSC Variables", True, False, False, Nothing))
        Set_DefaultSelection(General, "GSC_Goals", New PrintInfo("GSC Goals", True, False, False, Nothing))

        Set_DefaultSelection(Pipe, "Pipe_Output_Table", New PrintInfo("Pipe Output Table", True, False, True, Nothing))
        Set_DefaultSelection(Pipe, "Axial_Points_Table", New PrintInfo("Axial Points Table", True, False, False, Nothing))
        Set_DefaultSelection(Pipe, "Pipe_Transient_Results", New PrintInfo("Pipe Transient Results", True, False, False, Nothing))

        ' The sizing state decides only the default Selected flag of these tables, and only when
        ' the keys are first added; an entry already present keeps its earlier flag even if the
        ' sizing state has changed since.
        If IsAutomatedSizingUsedAny() Then
            Set_DefaultSelection(Pipe, "Pipe_Sized_Output_Table", New PrintInfo("Pipe Sized Output Table", True, False, True, Nothing))
            Set_DefaultSelection(Pipe, "Pipe_Constraints", New PrintInfo("Pipe Constraints", True, False, True, Nothing))
            Set_DefaultSelection(Pipe, "Database_Sources", New PrintInfo("Database Sources", True, False, True, Nothing))
        Else
            Set_DefaultSelection(Pipe, "Pipe_Sized_Output_Table", New PrintInfo("Pipe Sized Output Table", True, False, False, Nothing))
            Set_DefaultSelection(Pipe, "Pipe_Constraints", New PrintInfo("Pipe Constraints", True, False, False, Nothing))
            Set_DefaultSelection(Pipe, "Database_Sources", New PrintInfo("Database Sources", True, False, False, Nothing))
        End If
        Set_DefaultSelection(Pipe, "Composition", New PrintInfo("Composition", True, False, False, Nothing))
        Set_DefaultSelection(Pipe, "Pipe_Heat_Transfer_Table", New PrintInfo("Pipe Heat Transfer Table", True, False, False, Nothing))
        Set_DefaultSelection(Pipe, "Slurry_Output_Table", New PrintInfo("Slurry Output Table", True, False, False, Nothing))
        Set_DefaultSelection(Pipe, "Slurry_Transient_Output", New PrintInfo("Slurry Transient Output", True, False, False, Nothing))
        Set_DefaultSelection(Pipe, "Pipe_Transient_Results_All_Pipes", New PrintInfo("Pipe Transient Results All Pipes", True, False, False, Nothing))
        Set_DefaultSelection(Pipe, "Pipe_Transient_Max_Min_Results", New PrintInfo("Pipe Transient Max Min Results", True, False, False, Nothing))

        ' Junction keys such as Database_Sources and Composition repeat Pipe keys, but each group
        ' has its own dictionary, so they do not collide.
        Set_DefaultSelection(Junction, "All_Junction_Table", New PrintInfo("All Junction Table", True, False, True, Nothing))
        Set_DefaultSelection(Junction, "Junction_Loss_Table", New PrintInfo("Junction Loss Table", True, False, False, Nothing))
        Set_DefaultSelection(Junction, "Junction_Transient_Data", New PrintInfo("Junction Transient Data", True, False, True, Nothing))
        If IsAutomatedSizingUsedAny() Then
            Set_DefaultSelection(Junction, "Pump_Constraints", New PrintInfo("Pump Constraints", True, False, True, Nothing))
            Set_DefaultSelection(Junction, "CV_Constraints", New PrintInfo("CV Constraints", True, False, True, Nothing))
            Set_DefaultSelection(Junction, "Jct_Constraints", New PrintInfo("Jct Constraints", True, False, True, Nothing))
            Set_DefaultSelection(Junction, "Database_Sources", New PrintInfo("Database Sources", True, False, True, Nothing))
        Else
            Set_DefaultSelection(Junction, "Pump_Constraints", New PrintInfo("Pump Constraints", True, False, False, Nothing))
            Set_DefaultSelection(Junction, "CV_Constraints", New PrintInfo("CV Constraints", True, False, False, Nothing))
            Set_DefaultSelection(Junction, "Jct_Constraints", New PrintInfo("Jct Constraints", True, False, False, Nothing))
            Set_DefaultSelection(Junction, "Database_Sources", New PrintInfo("Database Sources", True, False, False, Nothing))
        End If
        Set_DefaultSelection(Junction, "Composition", New PrintInfo("Composition", True, False, False, Nothing))

        Dim JunctionCount As Integer = 8
        Dim JunctionTypeCount As Integer = 29
        Dim JctCount As Integer = JunctionTypeCount + JunctionCount
        ' Without the output form there are no junction output pages to list, so the fixed entries
        ' above are all that is added.
        If GlobalMod.FORMOutput Is Nothing Then Exit Sub
        ' Per-page entries are added unselected; a page whose Name equals a fixed key above, such
        ' as All_Junction_Table, keeps the fixed entry because existing keys are skipped.
        For Each tpg As C1.Win.C1Command.C1DockingTabPage In GlobalMod.FORMOutput.TAB_JunctionOutput.TabPages
            Set_DefaultSelection(Junction, tpg.Name, New PrintInfo(tpg.Name.Replace("_", " "), True, False, False, Nothing))
        Next

    End Sub

End Class
