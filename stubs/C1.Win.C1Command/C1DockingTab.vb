' Stand-in for ComponentOne C1.Win.C1Command (docking tabs and the style enumerations).
' Own code written from the program's callers: a docking tab is a Windows Forms tab control
' hosting its pages.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Xml

Namespace C1.Win.C1Command

    Public Enum VisualStyle
        Custom
        System
        Classic
        OfficeXP
        Office2003
        Office2003Blue
        Office2003Olive
        Office2003Silver
        WindowsXP
        Office2007Blue
        Office2007Black
        Office2007Silver
        Office2010Blue
        Office2010Black
        Office2010Silver
        Windows7
    End Enum

    Public Enum TabStyleEnum
        Classic
        Office2007
        ThreeDVerticalColor
    End Enum

    ''' <summary>A tab control hosting C1DockingTabPage pages; a hidden page keeps its place.</summary>
    Public Class C1DockingTabPages
        Inherits TabControl.TabPageCollection

        Public Sub New(ByVal owner As TabControl)
            MyBase.New(owner)
        End Sub

        Public Shadows Function Add(ByVal page As TabPage) As Integer
            MyBase.Add(page)
            Return IndexOf(page)
        End Function
    End Class

    Public Class C1DockingTab
        Inherits TabControl
        Implements ISupportInitialize

        Private ReadOnly mAllPages As New List(Of TabPage)
        Private mPages As C1DockingTabPages
        Private mTabStyle As TabStyleEnum = TabStyleEnum.Classic
        Private mTabsSpacing As Integer
        Private mVisualStyle As VisualStyle = VisualStyle.Custom
        Private mVisualStyleBase As VisualStyle = VisualStyle.Custom
        Private mCanMoveTabs As Boolean

        ' The pages, whose Add gives the new page's index.
        Public Shadows ReadOnly Property TabPages() As C1DockingTabPages
            Get
                If mPages Is Nothing Then mPages = New C1DockingTabPages(Me)
                Return mPages
            End Get
        End Property

        ''' <summary>
        ''' TabStyle, TabsSpacing, VisualStyle and VisualStyleBase are only stored in this stub and
        ''' never change how the tabs look, unlike the library, where they set the tab appearance.
        ''' </summary>
        Public Property TabStyle() As TabStyleEnum
            Get
                Return mTabStyle
            End Get
            Set(ByVal value As TabStyleEnum)
                mTabStyle = value
            End Set
        End Property

        Public Property TabsSpacing() As Integer
            Get
                Return mTabsSpacing
            End Get
            Set(ByVal value As Integer)
                mTabsSpacing = value
            End Set
        End Property

        Public Property VisualStyle() As VisualStyle
            Get
                Return mVisualStyle
            End Get
            Set(ByVal value As VisualStyle)
                mVisualStyle = value
            End Set
        End Property

        Public Property VisualStyleBase() As VisualStyle
            Get
                Return mVisualStyleBase
            End Get
            Set(ByVal value As VisualStyle)
                mVisualStyleBase = value
            End Set
        End Property

        ''' <summary>The user may drag tabs into another order.</summary>
        Public Property CanMoveTabs() As Boolean
            Get
                Return mCanMoveTabs
            End Get
            Set(ByVal value As Boolean)
                ' The value is only stored: in this stub the user cannot drag tabs into another
                ' order, whereas the library lets them when this is set.
                mCanMoveTabs = value
            End Set
        End Property

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            Dim page As TabPage = TryCast(e.Control, TabPage)
            If page IsNot Nothing AndAlso Not mAllPages.Contains(page) Then
                ' a page put back by TabVisible keeps its place; a new page goes last
                mAllPages.Add(page)
            End If
            Dim dp As C1DockingTabPage = TryCast(page, C1DockingTabPage)
            If dp IsNot Nothing Then dp.ApplyImage()
        End Sub

        Protected Overrides Sub OnControlRemoved(ByVal e As ControlEventArgs)
            MyBase.OnControlRemoved(e)
            Dim dp As C1DockingTabPage = TryCast(e.Control, C1DockingTabPage)
            If dp Is Nothing OrElse Not dp.Hiding Then mAllPages.Remove(TryCast(e.Control, TabPage))
        End Sub

        ''' <summary>Brings the selected page's tab into view in the tab strip.</summary>
        Public Sub ScrollToSelectedTab()
            If SelectedIndex >= 0 Then SelectTab(SelectedIndex)
        End Sub

        ''' <summary>Hides a page's tab, keeping the page for ShowPage.</summary>
        Friend Sub HidePage(ByVal page As C1DockingTabPage)
            If Not TabPages.Contains(page) Then Exit Sub
            TabPages.Remove(page)
        End Sub

        ''' <summary>Shows a hidden page's tab again in its place among the others.</summary>
        Friend Sub ShowPage(ByVal page As C1DockingTabPage)
            If TabPages.Contains(page) Then Exit Sub
            Dim pos As Integer = 0
            For Each p As TabPage In mAllPages
                If p Is page Then Exit For
                If TabPages.Contains(p) Then pos += 1
            Next
            TabPages.Insert(pos, page)
        End Sub

        ''' <summary>Writes the page order and selection of every docking tab on the form as XML.</summary>
        Public Shared Sub SaveLayout(ByVal form As Control, ByVal fileName As String)
            ' This stub writes only each tab's page names and selected index in its own small XML,
            ' while the library's layout files hold the whole docking layout, so files from one
            ' cannot be read by the other.
            Dim doc As New XmlDocument()
            Dim root As XmlElement = doc.CreateElement("Layout")
            doc.AppendChild(root)
            For Each tab As C1DockingTab In FindTabs(form)
                Dim el As XmlElement = doc.CreateElement("DockingTab")
                el.SetAttribute("Name", tab.Name)
                el.SetAttribute("SelectedIndex", tab.SelectedIndex.ToString())
                For Each p As TabPage In tab.TabPages
                    Dim pe As XmlElement = doc.CreateElement("Page")
                    pe.SetAttribute("Name", p.Name)
                    el.AppendChild(pe)
                Next
                root.AppendChild(el)
            Next
            doc.Save(fileName)
        End Sub

        ''' <summary>Puts back the page order and selection that SaveLayout wrote.</summary>
        Public Shared Sub RestoreLayout(ByVal form As Control, ByVal fileName As String)
            Dim doc As New XmlDocument()
            doc.Load(fileName)
            Dim tabs As List(Of C1DockingTab) = FindTabs(form)
            For Each el As XmlElement In doc.DocumentElement.SelectNodes("DockingTab")
                Dim tab As C1DockingTab = tabs.Find(Function(t) t.Name = el.GetAttribute("Name"))
                If tab Is Nothing Then Continue For
                Dim pos As Integer = 0
                For Each pe As XmlElement In el.SelectNodes("Page")
                    Dim name As String = pe.GetAttribute("Name")
                    For i As Integer = pos To tab.TabPages.Count - 1
                        If tab.TabPages(i).Name = name Then
                            Dim p As TabPage = tab.TabPages(i)
                            If i <> pos Then
                                tab.TabPages.RemoveAt(i)
                                tab.TabPages.Insert(pos, p)
                            End If
                            pos += 1
                            Exit For
                        End If
                    Next
                Next
                Dim sel As Integer
                If Integer.TryParse(el.GetAttribute("SelectedIndex"), sel) AndAlso sel < tab.TabCount Then tab.SelectedIndex = sel
            Next
        End Sub

        Private Shared Function FindTabs(ByVal parent As Control) As List(Of C1DockingTab)
            Dim found As New List(Of C1DockingTab)
            For Each c As Control In parent.Controls
                If TypeOf c Is C1DockingTab Then found.Add(CType(c, C1DockingTab))
                found.AddRange(FindTabs(c))
            Next
            Return found
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A page of a C1DockingTab.</summary>
    Public Class C1DockingTabPage
        Inherits TabPage

        Private mTabVisible As Boolean = True
        Private mHiding As Boolean
        Private mImage As Image
        Private mOwnerTab As C1DockingTab

        ''' <summary>The page's tab shows; a hidden one is taken off the tab control until shown again.</summary>
        Public Property TabVisible() As Boolean
            Get
                Return mTabVisible
            End Get
            Set(ByVal value As Boolean)
                If value = mTabVisible Then Exit Property
                mTabVisible = value
                If value Then
                    If mOwnerTab IsNot Nothing Then mOwnerTab.ShowPage(Me)
                Else
                    ' A hidden page leaves TabPages in this stub, so its Parent becomes Nothing,
                    ' IsSelected gives False and later pages' indexes drop by one, whereas the
                    ' library keeps a hidden page in its collection.
                    mOwnerTab = TryCast(Parent, C1DockingTab)
                    If mOwnerTab IsNot Nothing Then
                        mHiding = True
                        Try
                            mOwnerTab.HidePage(Me)
                        Finally
                            mHiding = False
                        End Try
                    End If
                End If
            End Set
        End Property

        ' A control that had its window when it was put on this page, before the page had one, keeps
        ' that window outside (Mono places it only as its parent changes): it is placed on the page now.
        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            For Each c As Control In Controls.Cast(Of Control)().Where(Function(x) x.IsHandleCreated).ToArray()
                Dim i As Integer = Controls.GetChildIndex(c)
                Controls.Remove(c)
                Controls.Add(c)
                Controls.SetChildIndex(c, i)
            Next
        End Sub

        Friend ReadOnly Property Hiding() As Boolean
            Get
                Return mHiding
            End Get
        End Property

        ''' <summary>This page is the selected one of its tab control.</summary>
        Public ReadOnly Property IsSelected() As Boolean
            Get
                Dim tc As TabControl = TryCast(Parent, TabControl)
                Return tc IsNot Nothing AndAlso tc.SelectedTab Is Me
            End Get
        End Property

        ''' <summary>Image shown on the page's tab.</summary>
        Public Property Image() As Image
            Get
                Return mImage
            End Get
            Set(ByVal value As Image)
                mImage = value
                ApplyImage()
            End Set
        End Property

        Friend Sub ApplyImage()
            Dim tc As TabControl = TryCast(Parent, TabControl)
            If tc Is Nothing Then Exit Sub
            If mImage Is Nothing Then
                If tc.ImageList IsNot Nothing AndAlso ImageKey <> "" Then ImageKey = ""
                Exit Sub
            End If
            If tc.ImageList Is Nothing Then tc.ImageList = New ImageList() With {.ColorDepth = ColorDepth.Depth32Bit}
            Dim key As String = "page" & GetHashCode().ToString()
            If tc.ImageList.Images.ContainsKey(key) Then tc.ImageList.Images.RemoveByKey(key)
            tc.ImageList.Images.Add(key, mImage)
            ImageKey = key
        End Sub
    End Class

End Namespace
