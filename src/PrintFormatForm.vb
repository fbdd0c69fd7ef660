Option Strict Off
Option Explicit On
Option Compare Text

''' <summary>
''' Print Content: which sections of the Model Data or Output window (the active one) are printed
''' and how. It edits that window's PrintFormat.
''' </summary>
Friend Class PrintFormatForm

    ''' <summary>
    ''' The active window's PrintFormat object, edited in place: OK writes the choices straight into
    ''' it and its section dictionaries, and Cancel leaves it as it was. It is Nothing until
    ''' SetUpFormBeforeLoad runs.
    ''' </summary>
    Private mFormat As PrintFormatProps
    ''' <summary>
    ''' True when the Model Data window is active. The Model Data extra option applies only to
    ''' Output, so it is hidden and left unsaved when this is True.
    ''' </summary>
    Private mIsInput As Boolean

    ' Picks the window whose content is set and refreshes its list of sections.
    Public Sub SetUpFormBeforeLoad()
        mIsInput = (FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.MODEL_DATA_WINDOW)
        If mIsInput Then
            Call FORMInput.SetupPrintFormatting()
            mFormat = FORMInput.PrintFormat
            Me.Text = "Model Data Print Content"
        Else
            Call FORMOutput.SetupPrintFormatting()
            mFormat = FORMOutput.PrintFormat
            Me.Text = "Output Print Content"
        End If
    End Sub

    ''' <summary>
    ''' Only sections whose Show is set are listed, each checked as its Selected says. The hidden
    ''' ones keep their Selected value untouched.
    ''' </summary>
    Private Sub FillList(ByVal List As CheckedListBox, ByVal Sections As Dictionary(Of String, PrintInfo))
        List.Items.Clear()
        For Each Info As PrintInfo In Sections.Values
            If Info.Show Then List.Items.Add(Info.Text, Info.Selected)
        Next
    End Sub

    ''' <summary>
    ''' Items are matched to sections by their Text, not by position, so the list order does not
    ''' matter. Sections not shown are skipped and keep their Selected value.
    ''' </summary>
    Private Sub StoreList(ByVal List As CheckedListBox, ByVal Sections As Dictionary(Of String, PrintInfo))
        For Each Info As PrintInfo In Sections.Values
            If Info.Show Then Info.Selected = List.CheckedItems.Contains(Info.Text)
        Next
    End Sub

    Private Sub PrintFormatForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call CommonControls.SetFonts(Me)
        ' Lets the form open even when the caller did not call SetUpFormBeforeLoad first.
        If mFormat Is Nothing Then SetUpFormBeforeLoad()
        FillList(LST_General, mFormat.General)
        FillList(LST_Pipe, mFormat.Pipe)
        FillList(LST_Junction, mFormat.Junction)
        CHK_SectionNewPage.Checked = mFormat.PrintSectionNewPage
        CHK_IgnoreEmpty.Checked = mFormat.PrintIgnoreEmpty
        CHK_Reference.Checked = mFormat.PrintReference
        CHK_ModelDataExtra.Checked = mFormat.PrintModelDataExtra
        CHK_ModelDataExtra.Visible = Not mIsInput
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        StoreList(LST_General, mFormat.General)
        StoreList(LST_Pipe, mFormat.Pipe)
        StoreList(LST_Junction, mFormat.Junction)
        mFormat.PrintSectionNewPage = CHK_SectionNewPage.Checked
        mFormat.PrintIgnoreEmpty = CHK_IgnoreEmpty.Checked
        mFormat.PrintReference = CHK_Reference.Checked
        If Not mIsInput Then mFormat.PrintModelDataExtra = CHK_ModelDataExtra.Checked
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Nothing has been stored before OK, so the format stays exactly as it was.
    ''' </summary>
    Private Sub BTN_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Cancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
