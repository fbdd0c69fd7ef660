Option Strict Off
Option Explicit On
Option Compare Text

''' <summary>
''' Asks the user to pick one of two or three options. The caller sets the message, NumOptions and
''' the option texts, calls ArrangeForm and reads OptChosen (0 for the first option) after OK.
''' </summary>
Friend Class GeneralOptionsForm

    ''' <summary>
    ''' ArrangeForm shows only the first NumOptions buttons; a value above 3 still shows all three.
    ''' </summary>
    Public NumOptions As Integer = 3
    Public ShowCancel As Boolean = True
    Public ShowRemember As Boolean = False
    Public ShowHelp As Boolean = True
    Public HelpID As Integer

    ''' <summary>
    ''' Gives -1 when no option button is checked.
    ''' </summary>
    Public ReadOnly Property OptChosen() As Integer
        Get
            If OPT_GeneralOptions_Option1.Checked Then Return 0
            If OPT_GeneralOptions_Option2.Checked Then Return 1
            If OPT_GeneralOptions_Option3.Checked Then Return 2
            Return -1
        End Get
    End Property

    ' Shows the options in use and moves the buttons under the last one.
    Public Sub ArrangeForm(ByVal KeepSize As Boolean)
        Dim Top As Integer
        Dim Opts() As RadioButton = {OPT_GeneralOptions_Option1, OPT_GeneralOptions_Option2, OPT_GeneralOptions_Option3}
        Dim i As Integer

        ' Load passes True, which keeps the message label's designed height; False refits the
        ' height to the wrapped text at the label's current width.
        If Not KeepSize Then
            LBL_GeneralOptions.Height = LBL_GeneralOptions.GetPreferredSize(New Size(LBL_GeneralOptions.Width, 0)).Height
        End If
        Top = LBL_GeneralOptions.Bottom + 10
        ' Visible options stack 4 pixels apart, starting 10 below the label; hidden ones leave Top
        ' unchanged, so no gap remains.
        For i = 0 To 2
            Opts(i).Visible = i < NumOptions
            If Opts(i).Visible Then
                Opts(i).Top = Top
                Top = Top + Opts(i).Height + 4
            End If
        Next i
        ' The check box is placed even when hidden, but Top moves past it only when ShowRemember
        ' is set.
        CHK_Remember.Top = Top + 4
        If ShowRemember Then Top = CHK_Remember.Bottom
        Top = Top + 10
        BTN_OK.Top = Top
        BTN_Cancel.Top = Top
        BTN_Help.Top = Top
        ' Fits the form's height to the buttons plus a 10-pixel margin.
        Me.ClientSize = New Size(Me.ClientSize.Width, BTN_OK.Bottom + 10)
    End Sub

    Private Sub GeneralOptionsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call CommonControls.SetFonts(Me)
        BTN_Cancel.Visible = ShowCancel
        CHK_Remember.Visible = ShowRemember
        ' Help shows only when a HelpID was given.
        BTN_Help.Visible = ShowHelp And HelpID > 0
        ArrangeForm(True)
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        ' Setting DialogResult closes a modally shown form, and the caller then reads OptChosen.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub BTN_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Cancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub BTN_Help_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Help.Click
        Get_Help(HelpID)
    End Sub
End Class
