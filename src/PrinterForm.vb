Option Strict Off
Option Explicit On
Option Compare Text

''' <summary>
''' Print dialog. Opened by RENVEVIADiagram.PrintShowDialog with Diagram set, it edits that
''' diagram's page configuration and the print document, and prints while it is shown (the
''' diagram prints its pages only while this form is visible). Opened from Print Setup, it edits
''' the stored page configuration of PrimaryWindow. The print flags tell PrintReport what to print.
''' </summary>
Friend Class PrinterForm

    Public Enum LineCountEnum
        None = 0
        SingleLine = 1
        DoubleLine = 2
    End Enum

    ' Position of the title box on the page.
    Public Enum BoxPositionEnum
        ''' <summary>
        ''' The values follow the order of the CMB_BoxPosition items added in Load (Bottom, Top,
        ''' None), so the combo's SelectedIndex and this enum convert directly into each other.
        ''' </summary>
        Bottom = 0
        Top = 1
        None = 2
    End Enum

    ''' <summary>
    ''' The index into PrintPageConfigs, used only when Diagram is Nothing. A value of 0 or one out
    ''' of range falls back to entry 0. For example, with 3 configs, PrimaryWindow 3 uses entry 0.
    ''' </summary>
    Public PrimaryWindow As Integer
    ''' <summary>
    ''' The print flags are shown in the check boxes on Load and copied back by ApplySettings, where
    ''' the caller reads them.
    ''' </summary>
    Public Monochrome As Boolean
    Public PrintSelectedObjects As Boolean
    Public PrintHiddenObjects As Boolean
    Public PrintBackgroundPicture As Boolean
    Public PrintGrid As Boolean
    Public Diagram As RENVEVIADiagram

    ''' <summary>
    ''' The page configuration object, edited in place. When it is Nothing, the page frame is
    ''' disabled and ApplySettings skips every page setting.
    ''' </summary>
    Private mConfig As RENVEVIAPageConfig

    Private Sub PrinterForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Name As String

        Call CommonControls.SetFonts(Me)
        If Not Diagram Is Nothing Then
            mConfig = Diagram.RENVEVIAPageConfiguration
        ElseIf PrimaryWindow > 0 And PrimaryWindow < PrintPageConfigs.Count Then
            mConfig = PrintPageConfigs(PrimaryWindow)
        ElseIf PrintPageConfigs.Count > 0 Then
            mConfig = PrintPageConfigs(0)
        End If

        For Each Name In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            CMB_Printer.Items.Add(Name)
        Next
        If Not PrinterDoc Is Nothing Then
            CMB_Printer.Text = PrinterDoc.PrinterSettings.PrinterName
            ' A document holding fewer than 1 copy still shows 1.
            NUM_Copies.Value = Math.Max(1, CInt(PrinterDoc.PrinterSettings.Copies))
        End If

        CMB_BoxPosition.Items.AddRange(New Object() {"Bottom", "Top", "None"})
        If Not mConfig Is Nothing Then
            With mConfig
                OPT_Landscape.Checked = .Landscape
                OPT_Portrait.Checked = Not .Landscape
                TXT_Scaling.Text = CStr(.Scaling)
                ' Margins are kept in hundredths of an inch, the unit of the print document's
                ' Margins, and shown in inches: 75 shows as 0.75.
                TXT_MarginLeft.Text = CStr(.marginLeft / 100)
                TXT_MarginTop.Text = CStr(.marginTop / 100)
                TXT_MarginRight.Text = CStr(.marginRight / 100)
                TXT_MarginBottom.Text = CStr(.marginBottom / 100)
                CMB_BoxPosition.SelectedIndex = .BoxPosition
                TXT_BoxText.Text = .BoxMiddleText
            End With
        Else
            FRM_Page.Enabled = False
        End If

        CHK_Monochrome.Checked = Monochrome
        CHK_SelectedObjects.Checked = PrintSelectedObjects
        CHK_HiddenObjects.Checked = PrintHiddenObjects
        CHK_BackgroundPicture.Checked = PrintBackgroundPicture
        CHK_PrintGrid.Checked = PrintGrid

        ' Without a diagram the form only stores settings, so the button reads OK and there is
        ' nothing to preview.
        BTN_Print.Text = If(Diagram Is Nothing, "&OK", "&Print")
        BTN_Preview.Visible = Not Diagram Is Nothing
    End Sub

    ' Stores the entries in the page configuration and the print document.
    Private Sub ApplySettings()
        Monochrome = CHK_Monochrome.Checked
        PrintSelectedObjects = CHK_SelectedObjects.Checked
        PrintHiddenObjects = CHK_HiddenObjects.Checked
        PrintBackgroundPicture = CHK_BackgroundPicture.Checked
        PrintGrid = CHK_PrintGrid.Checked

        If Not mConfig Is Nothing Then
            With mConfig
                .Landscape = OPT_Landscape.Checked
                ' Only a value above 0 replaces the scaling. CInt rounds half to even, so 72.5
                ' becomes 72.
                If CommonNumbers.CSingle(TXT_Scaling.Text, False, False) > 0 Then .Scaling = CInt(CommonNumbers.CSingle(TXT_Scaling.Text, False, False))
                ' Inches are converted back to hundredths: 0.5 becomes 50.
                .marginLeft = CommonNumbers.CSingle(TXT_MarginLeft.Text, False, False) * 100
                .marginTop = CommonNumbers.CSingle(TXT_MarginTop.Text, False, False) * 100
                .marginRight = CommonNumbers.CSingle(TXT_MarginRight.Text, False, False) * 100
                .marginBottom = CommonNumbers.CSingle(TXT_MarginBottom.Text, False, False) * 100
                If CMB_BoxPosition.SelectedIndex >= 0 Then .BoxPosition = CType(CMB_BoxPosition.SelectedIndex, BoxPositionEnum)
                .BoxMiddleText = TXT_BoxText.Text
            End With
        End If

        If Not PrinterDoc Is Nothing Then
            With PrinterDoc
                ' A blank printer box keeps the document's current printer.
                If CMB_Printer.Text <> "" Then .PrinterSettings.PrinterName = CMB_Printer.Text
                .PrinterSettings.Copies = CShort(NUM_Copies.Value)
                If Not mConfig Is Nothing Then
                    .DefaultPageSettings.Landscape = mConfig.Landscape
                    ' Margins takes its arguments as left, right, top, bottom, which is not the
                    ' order the config fields are read in above.
                    .DefaultPageSettings.Margins = New System.Drawing.Printing.Margins(CInt(mConfig.marginLeft), CInt(mConfig.marginRight), CInt(mConfig.marginTop), CInt(mConfig.marginBottom))
                End If
            End With
        End If
        ' The scaling is a percentage and the diagram takes a fraction: 80 becomes 0.8.
        If Not Diagram Is Nothing And Not mConfig Is Nothing Then Diagram.PrintScale = mConfig.Scaling / 100
    End Sub

    Private Sub BTN_Print_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Print.Click
        ApplySettings()
        ' With no diagram or no document there is nothing to print here, so OK hands the stored
        ' settings back to the caller.
        If Diagram Is Nothing Or PrinterDoc Is Nothing Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Exit Sub
        End If
        Cursor.Current = Cursors.WaitCursor
        ' The counters are reset before each Print and before each preview, since the preview
        ' prints the document as well.
        Diagram.ResetPrintCounters()
        PrinterDoc.Print()
        Cursor.Current = Cursors.Default
        ' The pages are printed here, so the caller has nothing left to print.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub BTN_Preview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Preview.Click
        ApplySettings()
        If Diagram Is Nothing Or PrinterDoc Is Nothing Then Exit Sub
        Diagram.ResetPrintCounters()
        Dim Controller As System.Drawing.Printing.PrintController = PrinterDoc.PrintController
        Using Preview As New PrintPreviewDialog
            Preview.Document = PrinterDoc
            Preview.ShowDialog(Me)
        End Using
        ' The preview leaves its own print controller on the document; Print prints with the one before.
        PrinterDoc.PrintController = Controller
    End Sub

    ''' <summary>
    ''' ApplySettings is not called, so the flags and the page configuration keep their values from
    ''' before the form opened.
    ''' </summary>
    Private Sub BTN_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Cancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
