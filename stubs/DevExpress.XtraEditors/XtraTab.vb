' Stand-in for DevExpress.XtraTab (tab control and pages): a Windows Forms TabControl whose pages
' can be hidden and shown again in their place (PageVisible), with the selected-page members.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace DevExpress.XtraTab

    ''' <summary>A tab page that can be hidden from its control without being removed.</summary>
    <ToolboxItem(False)>
    Public Class XtraTabPage
        Inherits TabPage

        Private mPageVisible As Boolean = True
        Private mImage As System.Drawing.Image
        Friend Owner As XtraTabControl

        ''' <summary>The picture on the page's tab.</summary>
        Public Property Image As System.Drawing.Image
            Get
                Return mImage
            End Get
            Set(value As System.Drawing.Image)
                mImage = value
                If Owner IsNot Nothing Then Owner.ShowImage(Me)
            End Set
        End Property

        Public Sub New()
            Me.UseVisualStyleBackColor = True
        End Sub

        ' A page placed while its control made its window had no tab row above it yet, and the
        ' window system may report that place last: the page keeps to its control's page area.
        Private mFitting As Boolean

        Protected Overrides Sub OnLocationChanged(ByVal e As EventArgs)
            MyBase.OnLocationChanged(e)
            If mFitting OrElse Owner Is Nothing OrElse Not Owner.IsHandleCreated OrElse Parent IsNot Owner OrElse Bounds = Owner.DisplayRectangle Then Return
            mFitting = True
            Try
                Bounds = Owner.DisplayRectangle
            Finally
                mFitting = False
            End Try
        End Sub

        Public Property PageVisible As Boolean
            Get
                Return mPageVisible
            End Get
            Set(value As Boolean)
                If value = mPageVisible Then Return
                mPageVisible = value
                If Owner IsNot Nothing Then Owner.SyncPages()
            End Set
        End Property
    End Class

    ''' <summary>All pages of an XtraTabControl, shown or hidden, in their order.</summary>
    Public Class XtraTabPageCollection
        Inherits System.Collections.ObjectModel.Collection(Of XtraTabPage)

        Private ReadOnly mOwner As XtraTabControl

        Friend Sub New(ByVal owner As XtraTabControl)
            mOwner = owner
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As XtraTabPage)
            MyBase.InsertItem(index, item)
            item.Owner = mOwner
            If item.Image IsNot Nothing Then mOwner.ShowImage(item)
            mOwner.SyncPages()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            Me(index).Owner = Nothing
            MyBase.RemoveItem(index)
            mOwner.SyncPages()
        End Sub

        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As XtraTabPage)
            MyBase.SetItem(index, item)
            item.Owner = mOwner
            mOwner.SyncPages()
        End Sub
    End Class

    ''' <summary>A tab control over XtraTabPages; hidden pages keep their place for when they come back.</summary>
    Public Class XtraTabControl
        Inherits TabControl

        Implements System.ComponentModel.ISupportInitialize

        Private ReadOnly mPages As XtraTabPageCollection
        Private mSyncing As Boolean
        ' Between BeginInit and EndInit the designer builds the pages: no page change is raised.
        Private mInitializing As Boolean

        Public Event SelectedPageChanged As EventHandler

        Private mShowTabHeader As DevExpress.Utils.DefaultBoolean = DevExpress.Utils.DefaultBoolean.Default

        ''' <summary>False hides the page tabs (the pages are then switched from code only).</summary>
        Public Property ShowTabHeader As DevExpress.Utils.DefaultBoolean
            Get
                Return mShowTabHeader
            End Get
            Set(ByVal value As DevExpress.Utils.DefaultBoolean)
                mShowTabHeader = value
                If value = DevExpress.Utils.DefaultBoolean.False Then
                    Me.Appearance = TabAppearance.FlatButtons
                    Me.ItemSize = New System.Drawing.Size(0, 1)
                    Me.SizeMode = TabSizeMode.Fixed
                Else
                    Me.Appearance = TabAppearance.Normal
                    Me.SizeMode = TabSizeMode.Normal
                End If
            End Set
        End Property

        Public Sub New()
            mPages = New XtraTabPageCollection(Me)
            Me.ImageList = New ImageList With {.ColorDepth = ColorDepth.Depth32Bit}
        End Sub

        Friend Sub ShowImage(ByVal page As XtraTabPage)
            Dim key As String = "p" & page.GetHashCode().ToString()
            If Me.ImageList.Images.ContainsKey(key) Then Me.ImageList.Images.RemoveByKey(key)
            If page.Image IsNot Nothing Then
                Me.ImageList.Images.Add(key, page.Image)
                page.ImageKey = key
            Else
                page.ImageKey = ""
            End If
        End Sub

        Public Shadows ReadOnly Property TabPages As XtraTabPageCollection
            Get
                Return mPages
            End Get
        End Property

        Public Property SelectedTabPage As XtraTabPage
            Get
                Return TryCast(MyBase.SelectedTab, XtraTabPage)
            End Get
            Set(value As XtraTabPage)
                If value IsNot Nothing AndAlso MyBase.TabPages.Contains(value) Then MyBase.SelectedTab = value
            End Set
        End Property

        Public Property SelectedTabPageIndex As Integer
            Get
                Return If(SelectedTabPage Is Nothing, -1, mPages.IndexOf(SelectedTabPage))
            End Get
            Set(value As Integer)
                If value >= 0 AndAlso value < mPages.Count Then SelectedTabPage = mPages(value)
            End Set
        End Property

        ''' <summary>Shows the visible pages in the order of the page list.</summary>
        Friend Sub SyncPages()
            If mSyncing Then Return
            mSyncing = True
            Dim selected As TabPage = MyBase.SelectedTab
            Try
                Dim shown As New List(Of TabPage)
                For Each p As XtraTabPage In mPages
                    If p.PageVisible Then shown.Add(p)
                Next
                ' A page about to be hidden is first left for one that stays shown.
                If MyBase.SelectedTab IsNot Nothing AndAlso Not shown.Contains(MyBase.SelectedTab) AndAlso shown.Count > 0 AndAlso MyBase.TabPages.Contains(shown(0)) Then
                    MyBase.SelectedTab = shown(0)
                End If
                ' Mono moves the focus out of a removed page before it mends its selected index (a paint
                ' then reads a page past its last): the control takes the focus first.
                Dim Holder As IContainerControl = GetContainerControl()
                For Each p As TabPage In MyBase.TabPages.Cast(Of TabPage).ToArray()
                    If shown.Contains(p) Then Continue For
                    If Holder IsNot Nothing AndAlso p.Contains(Holder.ActiveControl) Then Me.Select()
                    MyBase.TabPages.Remove(p)
                Next
                For i As Integer = 0 To shown.Count - 1
                    If MyBase.TabPages.IndexOf(shown(i)) <> i Then
                        MyBase.TabPages.Remove(shown(i))
                        MyBase.TabPages.Insert(i, shown(i))
                    End If
                Next
                If selected IsNot Nothing AndAlso MyBase.TabPages.Contains(selected) Then MyBase.SelectedTab = selected
            Finally
                mSyncing = False
            End Try
            If MyBase.SelectedTab IsNot selected AndAlso Not mInitializing Then RaiseEvent SelectedPageChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            ' A page added through Controls joins the page list as well.
            Dim p As XtraTabPage = TryCast(e.Control, XtraTabPage)
            If p IsNot Nothing AndAlso Not mSyncing AndAlso Not mPages.Contains(p) Then mPages.Add(p)
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            If Not mSyncing AndAlso Not mInitializing Then RaiseEvent SelectedPageChanged(Me, EventArgs.Empty)
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
            mInitializing = True
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            mInitializing = False
        End Sub
    End Class

End Namespace
