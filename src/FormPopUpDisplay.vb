Option Compare Text

''' <summary>
''' A small borderless pop-up that shows lines of text (an object's output) by the cursor.
''' </summary>
Friend Class FormPopUpDisplay
    Inherits System.Windows.Forms.Form

    Private mSizeToLines As Integer
    Private ReadOnly lblText As New Label

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        ShowInTaskbar = False
        StartPosition = FormStartPosition.Manual
        TopMost = True
        BackColor = SystemColors.Info
        lblText.Dock = DockStyle.Fill
        lblText.Padding = New Padding(3)
        Controls.Add(lblText)
    End Sub

    ''' <summary>
    ''' The height of the pop-up in lines of text; 0 fits every line of Text.
    ''' </summary>
    Public Property sizeToLines() As Integer
        Get
            Return mSizeToLines
        End Get
        Set(ByVal Value As Integer)
            mSizeToLines = Value
            Dim Lines As Integer = Value
            If Lines <= 0 Then Lines = Math.Max(1, lblText.Text.Split(New String() {vbCrLf}, StringSplitOptions.None).Length)
            ClientSize = New Size(Math.Max(ClientSize.Width, TextRenderer.MeasureText(lblText.Text, lblText.Font).Width + 8), Lines * lblText.Font.Height + 8)
        End Set
    End Property

    Public Overrides Property Text() As String
        Get
            Return lblText.Text
        End Get
        Set(ByVal Value As String)
            lblText.Text = Value
        End Set
    End Property

End Class
