Option Compare Text

Partial Public Class GraphCancel

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Friend Property DisplayStatusCancel As Boolean

    ''' <summary>
    ''' Shows the status dialog with msg and centres it only when it is not already visible. An
    ''' empty msg hides it; the next call with text shows it again and clears any pending cancel.
    ''' </summary>
    Public Sub DisplayStatus(ByVal msg As String, ByVal AllowCancel As Boolean)
        If Me.Visible = True Then

        Else
            'update the position to be sure it is in the middle of the screen
            Dim scr As Screen
            Dim position As Point

            DisplayStatusCancel = False
            Me.StartPosition = FormStartPosition.Manual
            scr = Screen.FromControl(FORMMDI)
            position = New Point(scr.Bounds.Left, scr.Bounds.Top)
            position.X = position.X + scr.Bounds.Width / 2 - Me.Width / 2
            ' This Y is replaced after Show, using the screen holding FORMMDI.
            position.Y = position.Y + scr.Bounds.Height / 2
            Me.Location = position

            Me.Show()
            ' Example: a 1080-pixel-high screen at Top 0 and a 120-pixel form give Top 440.
            Me.Top = scr.Bounds.Top + scr.Bounds.Height / 2 - Me.Height / 2 - 40
        End If
        Me.BringToFront()
        'insert information
        txtMessage.Text = msg
        If msg = "" Then Me.Visible = False
        btnCancel.Focus()
    End Sub

    ''' <summary>
    ''' This only raises the flag; the dialog stays open, and whoever builds the graph has to read
    ''' DisplayStatusCancel.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DisplayStatusCancel = True
    End Sub

    Private Sub GraphCancel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetFonts(Me)
    End Sub

    Private Sub GraphCancel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter, btnCancel.MouseEnter, txtMessage.MouseEnter
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' MouseMove is handled as well because moving from a child control onto the form fires that
    ''' child's MouseLeave, which would leave the wait cursor showing over the dialog.
    ''' </summary>
    Private Sub GraphCancel_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseMove, btnCancel.MouseMove, txtMessage.MouseMove
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub GraphCancel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave, btnCancel.MouseLeave, txtMessage.MouseLeave
        Me.Cursor = Cursors.WaitCursor
    End Sub
End Class
