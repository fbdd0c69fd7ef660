' Presents a startup dialog where the user chooses how to begin: build a new model, browse to a
' model or an example, or reopen one of up to three recent files. It also shows about text and
' help links. Each path that starts work stores a file path, or "None", in FileToOpen, sets
' DialogResult to OK and closes, so the caller reads FileToOpen after the dialog returns. The
' unit-system option buttons refill the temperature unit combo through FillTempUnits, and
' ConvertTemperaturesInTextBox converts the temperature text between the old and new unit names.
' Loadflag silences the change handlers during Load, and UserSwitchedUnits stops the combo handler
' from converting a second time during a unit-system switch; with Option Compare Text, unit name
' comparisons such as "deg. F" ignore case.
Option Compare Text

Imports CodeBase.UNITS

Public Class PSIMStartupForm

    ''' <summary>
    ''' The caller reads this after the dialog closes with OK; it holds the chosen model path, or
    ''' "None" when a new model is to be built.
    ''' </summary>
    Public FileToOpen As String
    ''' <summary>
    ''' OldUnits and NewUnits hold temperature unit names, taken from the combo's selected text,
    ''' before and after a change; a conversion happens only when the two differ.
    ''' </summary>
    Private NewUnits As String
    Private OldUnits As String
    ''' <summary>
    ''' Set only while Units_CheckedChanged runs, so a SelectedIndexChanged raised while the combo
    ''' is refilled does not convert the value by itself.
    ''' </summary>
    Private UserSwitchedUnits As Boolean = False
    ''' <summary>
    ''' Set while the Load handler runs; both change handlers exit at once while it is true, so the
    ''' initial checks and fills cause no conversions.
    ''' </summary>
    Private Loadflag As Boolean

    ''' <summary>
    ''' Round defaults swapped for each other when switching between deg. F and deg. C, so 70
    ''' becomes 21 rather than the exact 21.11 and switching back restores 70.
    ''' </summary>
    Private Const DEFAULTTEMPINDF As Single = 70
    Private Const CONVERTEDDEFAULTTEMPINDC As Single = 21

#Region " Unit System "

    ''' <summary>
    ''' The order of steps matters here: the unit option is checked before FillTempUnits, so the
    ''' combo default follows the unit system, and OldUnits is captured only after the temperature
    ''' has been seeded. When every unit system is allowed, SIDefault picks metric and otherwise US
    ''' is used.
    ''' </summary>
    Private Sub PSIMStartup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Loadflag = True

        Select Case ParameterData.UnitSystem
            Case UnitSystemEnum.unitsystemEnglish : Me.OPT_O1_UnitSystem_BothUS.Checked = True
            Case UnitSystemEnum.unitsystemSI : Me.OPT_O1_UnitSystem_BothMetric.Checked = True
            Case UnitSystemEnum.unitsystemALL : If ParameterData.SIDefault Then Me.OPT_O1_UnitSystem_BothMetric.Checked = True Else Me.OPT_O1_UnitSystem_BothUS.Checked = True
        End Select

        Call FillTempUnits()

        Me.PNL_AboutBanner.Caption = "  ABOUT PSIM 2"
        Me.LBL_Copyright.Text = VERSION.GetCopyrightInfo(False)
        Me.LBL_VerAndDate.Text = "Version: " & VERSION.GetAppVersionString(8).Trim & " " & VERSION.GetAppVersionString(4).Trim

        Call LoadLastFileList()

        ' Clears the image and tooltip of the workspace toolbox annotation button and disables it.
        FORMWorkspace.ToolboxAnnotation.Image = Nothing
        FORMWorkspace.ToolboxAnnotation.Enabled = False
        FORMWorkspace.ToolboxAnnotation.ToolTipText = ""

        Dim str As String = ""
        str += "PSIM is intended for educational purposes only and is not for commercial applications."
        str += " Contoso, Fabrikam Standards Council, and Tailspin Efficiency Alliance are not liable"
        str += " for any use of this tool beyond its intended limited educational scope and purpose."
        str += ControlChars.NewLine
        str += ControlChars.NewLine
        str += "Each model can contain up to 12 pipes with a variety of fluids."
        str += " The models may be saved and reopened at any time."
        str += " There are also several example models available which are explained in the Examples Help file."
        Me.LBL_AboutText.Text = str

        ' Seeds the default temperature for the two common units; any other unit name leaves the
        ' box as it is.
        Select Case CMB_O1_TemperatureUnits.Text
            Case "deg. F"
                TXT_O1_Temperature.Text = 70
            Case "deg. C"
                TXT_O1_Temperature.Text = 21
        End Select
        ' Captured after seeding, so the first combo change converts from the unit actually shown.
        OldUnits = CMB_O1_TemperatureUnits.Text

        BTN_O1_BuildModel.Focus()

        Loadflag = False

    End Sub


    Private Sub LLBL_AppHelpFileEng_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LLBL_AppHelpFileEng.LinkClicked
        Call FORMMDI.MNU_HelpOverview()
    End Sub

    Private Sub LLBL_ExampleHelpEnglish_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LLBL_ExampleHelpEnglish.LinkClicked
        Call Dialog.Get_ExamplesHelp(UnitSystemEnum.unitsystemEnglish, 4001)
    End Sub

    Private Sub BTN_O1_BuildModel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_O1_BuildModel.Click

        ' A temperature is required only when water is selected; an empty or non-numeric entry
        ' shows a message, returns focus to the box and keeps the dialog open.
        If OPT_O1_Water.Checked AndAlso (TXT_O1_Temperature.Text.Length = 0 Or Not (IsNumeric(TXT_O1_Temperature.Text))) Then
            MsgBox("Please enter a fluid temperature.", MsgBoxStyle.Exclamation, AppName)
            TXT_O1_Temperature.Focus()
            Exit Sub
        End If

        ' "None" tells the caller to build a new model instead of opening a file.
        FileToOpen = "None"
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub BTN_ShowExamples_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim BrowseFileName As String
        Dim BrowseFileSpec As String
        Dim Ex As Exception
        Dim DialogTitle As String

        'Set default directory (Actually have to "change" to default directory
        Try
            ' Changing the working directory makes the browse dialog start in the Examples folder;
            ' if that fails it falls back to the application folder, and if that also fails the
            ' directory is left as it was.
            Environment.CurrentDirectory = My.Application.Info.DirectoryPath & "\Examples"
        Catch
            Try
                Environment.CurrentDirectory = My.Application.Info.DirectoryPath
            Catch Ex
                'Don't do anything here (ie "change" to default directory)
            End Try
        End Try

        DialogTitle = "Open Example Model"

        'Get File Name From User
        If Dialog.BrowseToFile(DialogTitle, BrowseFileName, BrowseFileSpec) = Windows.Forms.DialogResult.OK Then
            FileToOpen = BrowseFileName
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub BTN_OpenHelpEnglish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call Dialog.Get_ExamplesHelp(UnitSystemEnum.unitsystemEnglish, 4001)
    End Sub

    Private Sub BTN_OpenHelpMetric_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call Dialog.Get_ExamplesHelp(UnitSystemEnum.unitsystemSI, 4001)
    End Sub

    ''' <summary>
    ''' With no fluid the temperature inputs are disabled, which matches BuildModel checking the
    ''' temperature only for water.
    ''' </summary>
    Private Sub OPT_O1_NoFluid_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_O1_NoFluid.CheckedChanged
        LBL_O1_FluidTemperature.Enabled = False
        TXT_O1_Temperature.Enabled = False
        CMB_O1_TemperatureUnits.Enabled = False
    End Sub

    Private Sub OPT_O1_Water_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_O1_Water.CheckedChanged
        LBL_O1_FluidTemperature.Enabled = True
        TXT_O1_Temperature.Enabled = True
        CMB_O1_TemperatureUnits.Enabled = True
    End Sub


    Private Sub LLBL_ProductDatasheet_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Call LaunchApp(Nothing, 1, False, Nothing)
    End Sub

    Private Sub LLBL_WalkThruHelp_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Call Dialog.Get_ExamplesHelp(UnitSystemEnum.unitsystemEnglish, 10001)
    End Sub

    Private Sub LLBL_01_WalkThruHelpMetric_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Call Dialog.Get_ExamplesHelp(UnitSystemEnum.unitsystemSI, 10001)
    End Sub

    Private Sub LLBL_LatestRelease_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LLBL_LatestRelease.LinkClicked
        Call FORMMDI.MNU_HelpWebLatestRelease()
    End Sub

    Private Sub LLBL_HIWebsite_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LLBL_HIWebsite.LinkClicked
        ' In EXE mode any error from launching the website is skipped instead of raised.
        If EXE_Mode Then On Error Resume Next
        Call LaunchApp("http://www.fabrikam-council.example", LAUNCHMODENORMAL)
    End Sub

#End Region

#Region " Open a Model "

    ''' <summary>
    ''' BrowseToFile fills BrowseFileName by reference; if the user cancels, FileToOpen is unchanged
    ''' and the dialog stays open.
    ''' </summary>
    Private Sub BTN_BrowseToFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_BrowseToFile.Click

        Dim BrowseFileName As String
        Dim BrowseFileSpec As String
        Dim DialogTitle As String

        DialogTitle = "Open Model"

        'Get File Name From User
        If Dialog.BrowseToFile(DialogTitle, BrowseFileName, BrowseFileSpec) = Windows.Forms.DialogResult.OK Then
            FileToOpen = BrowseFileName
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub

    Private Sub BTN_ShowExamples_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ShowExamples.Click
        Dim BrowseFileName As String
        Dim BrowseFileSpec As String
        Dim Ex As Exception
        Dim DialogTitle As String

        'Set default directory (Actually have to "change" to default directory
        Try
            ' Same directory fallback as the other examples handler, so the browse dialog opens in
            ' the Examples folder when it exists.
            Environment.CurrentDirectory = My.Application.Info.DirectoryPath & "\Examples"
        Catch
            Try
                Environment.CurrentDirectory = My.Application.Info.DirectoryPath
            Catch Ex
                'Don't do anything here (ie "change" to default directory)
            End Try
        End Try

        DialogTitle = "Open Example Model"

        'Get File Name From User
        If Dialog.BrowseToFile(DialogTitle, BrowseFileName, BrowseFileSpec) = Windows.Forms.DialogResult.OK Then
            FileToOpen = BrowseFileName
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Walks LastFile from index 1 to its upper bound, skips entries whose file no longer exists,
    ''' and fills the three link labels in order with the first three that do. Only the first three
    ''' are shown. Each Tag stores the LastFile index, not the label position. For example, if entry
    ''' 1 is missing and entries 2 and 3 exist, File1 shows entry 2 with Tag 2. If none exist, File1
    ''' shows a placeholder text instead.
    ''' </summary>
    Private Sub LoadLastFileList()
        Dim Counter As Integer = 0
        For i = 1 To UBound(LastFile)
            If FileExists(LastFile(i)) Then
                Counter += 1
                Select Case Counter
                    Case 1 : LLBL_File1.Text = TrimFileName(LastFile(i), 60) : LLBL_File1.Tag = i : LLBL_File1.Visible = True
                    Case 2 : LLBL_File2.Text = TrimFileName(LastFile(i), 60) : LLBL_File2.Tag = i : LLBL_File2.Visible = True
                    Case 3 : LLBL_File3.Text = TrimFileName(LastFile(i), 60) : LLBL_File3.Tag = i : LLBL_File3.Visible = True
                End Select
            End If
        Next i
        If LLBL_File1.Visible = False Then LLBL_File1.Text = "No Recent Files Available Yet" : LLBL_File1.Visible = True
    End Sub

    Private Sub LLBL_File1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LLBL_File1.LinkClicked
        ' A Tag that converts to a positive index means LoadLastFileList filled this label;
        ' otherwise the message is shown and the dialog stays open.
        If CInteger(LLBL_File1.Tag, False) > 0 Then
            FileToOpen = LastFile(LLBL_File1.Tag)
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MsgBox("That file no longer exists.", MsgBoxStyle.Critical, AFTAppName)
        End If
    End Sub


    Private Sub LLBL_File2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LLBL_File2.LinkClicked
        If CInteger(LLBL_File2.Tag, False) > 0 Then
            FileToOpen = LastFile(LLBL_File2.Tag)
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MsgBox("That file no longer exists.", MsgBoxStyle.Critical, AFTAppName)
        End If
    End Sub

    Private Sub LLBL_File3_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LLBL_File3.LinkClicked
        If CInteger(LLBL_File3.Tag, False) > 0 Then
            FileToOpen = LastFile(LLBL_File3.Tag)
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MsgBox("That file no longer exists.", MsgBoxStyle.Critical, AFTAppName)
        End If
    End Sub


#End Region

    ''' <summary>
    ''' Runs for each option button whose checked state changes. It records the current unit as
    ''' OldUnits, refills the combo for the checked system, reads the new default as NewUnits and
    ''' then converts. A run where the refill selects the same unit leaves the text unchanged,
    ''' because OldUnits equals NewUnits.
    ''' </summary>
    Private Sub Units_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles OPT_O1_UnitSystem_BothUS.CheckedChanged, OPT_O1_UnitSystem_BothMetric.CheckedChanged

        If Loadflag Then Exit Sub

        UserSwitchedUnits = True

        OldUnits = CMB_O1_TemperatureUnits.AFTListSelectedNameText

        Call FillTempUnits()

        NewUnits = CMB_O1_TemperatureUnits.AFTListSelectedNameText

        Call ConvertTemperaturesInTextBox()

        UserSwitchedUnits = False

    End Sub

    ''' <summary>
    ''' Rebuilds the combo between BindStart and BindEnd, adding each temperature unit with its
    ''' 1-based position in the family, then selects the default unit of the checked system. SI is
    ''' used whenever the US option is not checked. If that default is not in the list, the first
    ''' entry is chosen, and an empty list leaves no selection.
    ''' </summary>
    Private Sub FillTempUnits()
        Dim Index As Integer
        Dim iU As Integer
        Dim UF As CUnitFamily = UnitFamily(UnitFamilyEnum.unitfamilyTEMPERATURE)

        CMB_O1_TemperatureUnits.BindStart()

        If Me.OPT_O1_UnitSystem_BothUS.Checked Or Me.OPT_O1_UnitSystem_BothMetric.Checked Then
            For iU = 1 To UF.NumUnits
                ' Each item carries its 1-based position in the unit family, which is what
                ' RENVEVIAListGetIndex looks up.
                CMB_O1_TemperatureUnits.AFTListAdd(UF.UnitType(iU).Name, iU)
            Next iU
        End If

        CMB_O1_TemperatureUnits.BindEnd()

        If Me.OPT_O1_UnitSystem_BothUS.Checked Then
            Index = CMB_O1_TemperatureUnits.AFTListGetIndex(UF.iUnitDefault(UnitSystemEnum.unitsystemEnglish))
        Else
            Index = CMB_O1_TemperatureUnits.AFTListGetIndex(UF.iUnitDefault(UnitSystemEnum.unitsystemSI))
        End If

        If Index >= 0 Then
            CMB_O1_TemperatureUnits.SelectedItem = CMB_O1_TemperatureUnits.AFTList(Index)
        Else
            If CMB_O1_TemperatureUnits.AFTList.Count > 0 Then
                CMB_O1_TemperatureUnits.SelectedItem = CMB_O1_TemperatureUnits.AFTList(0)
            End If
        End If

        UF = Nothing

    End Sub


    ''' <summary>
    ''' Converts only when the unit names differ and the text is numeric. Between deg. F and deg. C,
    ''' the exact defaults 70 and 21 are swapped for each other instead of converted; any other
    ''' value goes through ConvertTemperature. For example, 100 in deg. F switched to deg. C gives
    ''' about 37.8, while 70 gives 21.
    ''' </summary>
    Private Sub ConvertTemperaturesInTextBox()

        'Converts default value to something readable when switching units
        If OldUnits <> NewUnits AndAlso IsNumeric(TXT_O1_Temperature.Text) Then
            Select Case (NewUnits)
                Case "deg. F"
                    If OldUnits = "deg. C" And CDbl(TXT_O1_Temperature.Text) = 21 Then
                        TXT_O1_Temperature.Text = DEFAULTTEMPINDF
                    Else
                        TXT_O1_Temperature.Text = CSingle(ConvertTemperature(CSng(TXT_O1_Temperature.Text), OldUnits, NewUnits), False, False)
                    End If
                Case "deg. C"
                    If OldUnits = "deg. F" And CDbl(TXT_O1_Temperature.Text) = 70 Then
                        TXT_O1_Temperature.Text = CONVERTEDDEFAULTTEMPINDC
                    Else
                        TXT_O1_Temperature.Text = CSingle(ConvertTemperature(CSng(TXT_O1_Temperature.Text), OldUnits, NewUnits), False, False)
                    End If
                ' An empty NewUnits, as with no selection, leaves the text untouched.
                Case Else                                 'Units are one of the absolute units
                    If NewUnits <> "" Then
                        TXT_O1_Temperature.Text = CSingle(ConvertTemperature(CSng(TXT_O1_Temperature.Text), OldUnits, NewUnits), False, False)
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Handles units the user picks directly in the combo. When both the previous and the new names
    ''' are present, it converts from the previous unit and then makes the new unit the baseline;
    ''' otherwise it only records the current selection as OldUnits.
    ''' </summary>
    Private Sub CMB_O1_TemperatureUnits_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_O1_TemperatureUnits.SelectedIndexChanged
        If Loadflag Then Exit Sub

        If UserSwitchedUnits Then Exit Sub

        If OldUnits <> "" And CMB_O1_TemperatureUnits.AFTListSelectedNameText <> "" Then
            NewUnits = CMB_O1_TemperatureUnits.AFTListSelectedNameText
            ConvertTemperaturesInTextBox()
            OldUnits = NewUnits
        Else
            OldUnits = CMB_O1_TemperatureUnits.AFTListSelectedNameText
        End If

    End Sub

End Class
