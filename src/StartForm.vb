' Startup form whose Load handler boots the whole application. It shows itself as a splash screen,
' then builds paths, files, preferences and shared global objects in a fixed order, creates the
' main MDI window, sets up a new untitled project, and finally hides and closes itself. Between
' stages it updates LBL_RightMgmtInfo and calls DoEvents, so the splash repaints while the single
' UI thread is busy. The MDI form is created and stored in FORMMDI and FORMMenus before
' InitialInfo and the toolbar settings use it. Any exception in the sequence is shown in a message
' box, after which the main window, if it exists, is still re-enabled.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports C1.Win.C1List
Imports C1.Win.C1FlexGrid
Imports System.Windows.Forms
''' <summary>
''' Shown once at launch. It hands control to FORMMDI and closes itself at the end of its own Load
''' handler.
''' </summary>
Friend Class StartForm

    ''' <summary>
    ''' Runs the entire startup synchronously inside Load. Nothing else pumps window messages until
    ''' it returns, so the DoEvents calls are what keep the splash painted.
    ''' </summary>
    Private Sub StartForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim RetVal As Integer
        Dim RetStr As String
        Dim i As Integer

        SetFonts(Me)

        Dim CommandLine As String
        Dim LocalFluid As New CFluid

        Try
            SetFonts(Me)

            'Set to no debug report wanted
            GeneralDebugFlag = gendebugEnum.gendebugNone

            ' GeneralDebugFlag is set to gendebugNone just above, so these startup trace lines
            ' write nothing unless that assignment is changed to gendebugStatup.
            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Very first statement")

            'Set to True if not running in debug mode in VS
            If Debugger.IsAttached Then
                EXE_Mode = False
            Else
                EXE_Mode = True
            End If

            EXE_Mode = True

            'Set default directory to wherever the exe is located
            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Setting log folder")
            ' Makes the exe folder the working directory. VB.CurDir and relative paths used later
            ' (ProjectDir in InitialInfo, the message at EXITPROG) resolve here until the
            ' preferred default folder is applied near the end.
            Environment.CurrentDirectory = My.Application.Info.DirectoryPath

            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling SetVersionInfo")
            Call VERSION.SetVersionInfo()

            'Get command line arguments (aka command line switches)
            CommandLine = ""
            ' Joins the arguments with single spaces. With no arguments the loop body never runs
            ' and CommandLine stays empty; arguments a and "b c" become the single string a b c,
            ' so the original quoting is lost.
            For i = 0 To (My.Application.CommandLineArgs.Count - 1)
                If i = 0 Then
                    CommandLine = My.Application.CommandLineArgs.Item(i)
                Else
                    CommandLine = CommandLine & " " & My.Application.CommandLineArgs.Item(i)
                End If
            Next i

            ' The wait cursor stays in place until it is reset just before the splash closes.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            '*********************************************
            'Set up
            '*********************************************

            'Set up spash screen
            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Setting up spash screen")
            Me.FRM_Outline.BackgroundImage = My.Resources.PSIM_SplashScreen
            Me.LBL_Version.Text = "Release"
            Me.LBL_Version.ForeColor = Color.Black
            Me.LBL_ReleaseDate.Text = GetAppVersionString(8) & " " & GetAppVersionString(4)
            Me.LBL_ReleaseDate.ForeColor = Color.Black
            Me.LBL_RightMgmtInfo.ForeColor = Color.Black

            AppLicenseNum = ""

            Me.lblLicense.Visible = False

            Me.LBL_Copyright.Text = GetCopyrightInfo(False)
            Me.LBL_Copyright.ForeColor = Color.Black

            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Starting to show splash and moving icon")
            ' Show, Refresh, Visible and BringToFront make the splash paint now, while Load is
            ' still running, instead of after the handler returns.
            Me.Show()
            Me.Refresh()
            Me.Visible = True
            Me.BringToFront()

            '*********************************************
            'General Debugging Statement
            '*********************************************
            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling SetRegionalSettings")
            Call SetRegionalSettings()
            '*********************************************
            'General Debugging Statement
            '*********************************************
            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling SetupGlobalPaths")
            Call SetupGlobalPaths()

            '*********************************************
            'General Debugging Statement
            '*********************************************
            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling SetInitialFileNames")
            Call SetInitialFileNames()
            '*********************************************
            'General Debugging Statement
            '*********************************************
            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Setting parameters")
            ' All feature flags are reset here. LoadModuleStartDefaults runs after these
            ' assignments, so any value it sets overrides them.
            LimitRuns = 0
            MeansCostDataAvailable = False
            KBaseEnabled = False
            FormGlobalMesssage = New CancelForm

            GSCEnabled = False
            XTSEnabled = False
            APSEnabled = False
            ANSEnabled = False
            SSLEnabled = False

            Call LoadModuleStartDefaults()

            ModelSavedFlag = True

            '*********************************************
            'Load the user preferences
            '*********************************************
            If ViewerVersion = False And DemoType = DemoTypes.Unknown Then
                If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Loading the startup message form")
                ' Only reached when the build is not a viewer and DemoType is Unknown. Both
                ' conditions are evaluated because And does not short-circuit.
                Me.LBL_RightMgmtInfo.Text = "> " & GetCopyProtectionText(ModuleEnum.ModuleNone)

                Me.LBL_RightMgmtInfo.Visible = True
                My.Application.DoEvents()
            End If

            If ViewerVersion = False And DemoType = DemoTypes.Unknown Then
                If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Unloading the startup message form")
            End If

            ' Replaces the copy-protection text at once, so that text is visible only for the
            ' single DoEvents above.
            Me.LBL_RightMgmtInfo.Text = "> Loading user preferences."

            Me.LBL_RightMgmtInfo.Visible = True
            My.Application.DoEvents()

            'Read in the general preferences from the INI file
            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Starting to read the INI file General Preferences")
            Call Read_INI_GeneralPref(1)
            Me.BringToFront()

            Me.LBL_RightMgmtInfo.Text = "> Initializing application objects."

            My.Application.DoEvents()

            ' Runs after the general preferences are read and before units, output parameters and
            ' the global objects are built.
            Call COMPDATA.Initialize()

            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Setting up units")
            Call UNITS.SetUpUnitArray()

            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Setting up output parameter objects")
            Call OUTPUT.SetUpOutputParamObjects()

            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Setting up global objects")
            StringObj = New clsString
            AllJctTypeObj = New CJctCommon
            ' The shared junction object is filled with every junction type and flagged as
            ' temporary, like GeneralPipeDataObj below.
            Call AllJctTypeObj.SetObjWithAllJctTypes()
            AllJctTypeObj.ThisIsATempObj = True
            GeneralPipeDataObj = New CPipe
            GeneralPipeDataObj.ThisIsATempObj = True
            ' ReDim without Preserve discards any existing pipes, leaving one element at index 0
            ' that holds a new CPipe.
            ReDim PipeObj(0)
            PipeObj(0) = New CPipe

            LanguageObj = New CLanguage
            LanguageObj.OutputLanguage = Language.English

            '*********************************************
            'General Debugging Statement
            '*********************************************
            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Loading MDI_Form")

            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Error = " & ToSTR(Err.Number) & " (" & Err.Description & ")")

            '*********************************************
            'Load the Five Primary Windows
            '*********************************************
            Me.LBL_RightMgmtInfo.Text = "> " & "Setting up the five primary windows."
            My.Application.DoEvents()

            ' FORMMDI and FORMMenus refer to the same MDI_Form instance, so the toolbar items set
            ' through FORMMenus in InitialInfo and below belong to this window.
            FORMMDI = New MDI_Form

            FORMMenus = FORMMDI

            Call FORMMDI.Initiialize()
            ' The main window stays disabled for the rest of startup. It is re-enabled after the
            ' Try block, whether startup succeeded or an exception was caught.
            Call FORMMDI.SetAppEnabled(False)

            '*********************************************
            ' Set up MDI icons
            '*********************************************
            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Loading app icons")
            FORMMDI.Icon = My.Resources.PSIM2ico

            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Starting to show splash and moving icon")

            Me.LBL_RightMgmtInfo.Text = "> " & "Setting up a new project."
            My.Application.DoEvents()

            Me.BringToFront()

            Call Delay(5)
            Me.Refresh()
            Me.BringToFront()
            Me.Refresh()

            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling InitialInfo")
            ' Must follow the creation of FORMMDI, because InitialInfo writes FORMMDI.Text and
            ' FORMMenus toolbar captions.
            Call InitialInfo()

            Call InitializeCallTree()

            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Resetting toolbars")
            FORMMenus.tb_File_SmartPlant.Visible = False
            FORMMenus.tb_Analysis_OptimizationControl.Visible = False
            FORMMenus.tb_Analysis_CostSettings.Visible = True

            FORMMDI.ShowMainForms()

            If RetVal = -1 Then
                GoTo EXITPROG
            End If

            ' Created before the initialization file is read and the new project is set up.
            TransOutFile = New CTransientOutput

            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling ReadApplicationInitializationFile")
            Call ReadApplicationInitializationFile()
            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Done Calling ReadApplicationInitializationFile")

            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling InitializeProjectObjects")
            Call InitializeProjectObjects()
            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling SetupNewProject")
            Call SetupNewProject()

            ' All six copy-protection token states start as Unknown once the new project exists.
            XTSTotkenState = copyproStateEnum.copyproStateUnknown
            GSCTotkenState = copyproStateEnum.copyproStateUnknown
            SSLTotkenState = copyproStateEnum.copyproStateUnknown

            PFATotkenState = copyproStateEnum.copyproStateUnknown
            APSTotkenState = copyproStateEnum.copyproStateUnknown
            ANSTotkenState = copyproStateEnum.copyproStateUnknown

            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Showing MDI form")
            ' This inner Try reports a failure in Show but lets startup continue with the scenario
            ' manager and layout steps.
            Try
                FORMMDI.Show()
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try

            FORMMDI.ScenarioMgrControl1.initialize()

            FORMMDI.Visible = True

            FORMMDI.SetActiveForm(FORMWorkspace)


            Me.Refresh()
            My.Application.DoEvents()


            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling Read_INI_Layout")
            Call Read_INI_Layout()
            ' The workspace form is shown explicitly only when LayoutRead is still False after
            ' Read_INI_Layout.
            If LayoutRead = False Then
                With FORMWorkspace
                    If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Showing Workspace Form")
                    .Show()

                End With
            End If

            ' The splash is hidden before SetupPSIM runs, and later closed.
            Me.Hide()
            ' The Open dialog starts in the current folder: the default folder of the preferences.
            If System.IO.Directory.Exists(COMPDATA.GeneralPref.DefaultFolder) Then Environment.CurrentDirectory = COMPDATA.GeneralPref.DefaultFolder

            Call SetupPSIM()


            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Unloading Start Form")

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

            ' Close does not end this handler; the memory dump, Refresh and DoEvents below still
            ' run.
            Me.Close()


            '*********************************************
            'Get memory data
            '*********************************************
            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then Call DbgWriteGlobalMemoryStatus(False)

            Me.Refresh()
            My.Application.DoEvents()

        Catch ex As Exception
            ' An exception skips every remaining step of the sequence and is shown with its full
            ' text.
            MsgBox(ex.ToString())
        End Try

        ' Runs after both a successful startup and a caught exception. FORMMDI is Nothing only if
        ' the failure came before the MDI form was created.
        If FORMMDI IsNot Nothing Then FORMMDI.SetAppEnabled(True)

        ' Keeps normal flow from falling into the EXITPROG block below.
        Exit Sub

' Reached only through the GoTo above. It shows a message naming the GRAPHICS subfolder of the exe
' folder and the current folder, then End terminates the process.
EXITPROG:

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        RetStr = "The junction source bitmap file could not be found. The required file is SOURCE.BMP"
        RetStr = RetStr & " and a it must exist in either the " & My.Application.Info.DirectoryPath & "\GRAPHICS or the " & VB.CurDir
        RetStr = RetStr & " directory."
        Call ShowMessage(RetStr, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)

        End

    End Sub

    ''' <summary>
    ''' Derives the help path and three file paths from PathObj, which SetupGlobalPaths fills
    ''' earlier in Load. On first run it creates the INI file and the default internal database
    ''' file, each holding one header line.
    ''' </summary>
    Private Sub SetInitialFileNames()

        Dim RetVal As Short
        Dim FileNumber As Integer
        Dim tString As String

        ' Without EXE_Mode no local handler is set, and errors propagate to the Try in
        ' StartForm_Load instead of PROC_ERR.
        If EXE_Mode Then On Error GoTo PROC_ERR

        '*********************************************
        'Set up the file names
        '*********************************************
        HelpFilePath = BuildFilePath("PSIM.CHM")

        UserData_FileName = PathObj(PathTypeEnum.UserObj).FileNameAndPath
        DefInternalDBFile = PathObj(PathTypeEnum.DefInternalDBFileObj).FileNameAndPath
        INI_FileName = PathObj(PathTypeEnum.PSIMIniObj).FileNameAndPath


        '*********************************************
        'If this is first time running, create the INI file
        'and the default internal database file
        '*********************************************

        If FileExists(INI_FileName) = False Then
            If GeneralDebugFlag = gendebugEnum.gendebugFileRedirect Then WriteDebugLineToFile("INI does not exist: " & INI_FileName)
            ' FreeFile gives an unused file number. Output mode creates the file, and this happens
            ' only when it is missing, so an existing INI file is never truncated.
            FileNumber = FreeFile()
            FileOpen(FileNumber, INI_FileName, OpenMode.Output, OpenAccess.Default, OpenShare.Default)
            ' The header is AFTAppNameVer upper-cased, followed by " INI FILE".
            PrintLine(FileNumber, ToUpperAFT(AFTAppNameVer) & " INI FILE")
            FileClose(FileNumber)
        End If

        If FileExists(DefInternalDBFile) = False Then
            FileNumber = FreeFile()
            FileOpen(FileNumber, DefInternalDBFile, OpenMode.Output, OpenAccess.Default, OpenShare.Default)
            PrintLine(FileNumber, "PSIM DEFAULT INTERNAL DATABASE")
            FileClose(FileNumber)
        End If

        Exit Sub


' The sub ends after the message, so an error while creating the INI file also skips the
' database-file check.
PROC_ERR:
        tString = "Error = " & CStr(Err.Number) & " (" & Err.Description & ")"
        ' The error text combines the number and description, for example Error = 53 (File not
        ' found).
        RetVal = ShowMessage(tString, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
    End Sub

    Private Sub CheckNetworkInstallation()

    End Sub


    ''' <summary>
    ''' Sets captions and default project globals. It needs FORMMDI and FORMMenus to exist, so it
    ''' runs after the MDI form is created.
    ''' </summary>
    Private Sub InitialInfo()

        '*********************************************
        ' Set the caption with the version and releasee date
        '*********************************************
        FORMMDI.Text = AFTAppName

        ' The ampersand marks the following letter as the menu access key, so Alt+O selects
        ' Overview and Alt+A selects About.
        FORMMenus.tb_Help_Overview.Text = AppName & " &Overview..."
        FORMMenus.tb_Help_About.Text = "&About " & AppName & "..."

        '*********************************************
        ' Set the general project information variables
        '*********************************************
        ProjectName = "Untitled"


        '*********************************************
        'Other global variables rarely changed, if ever
        '*********************************************
        ' This flag indicates if the user is opening or setting up a new optimization list
        SettingOptimizationList = False

        ' Set limits of scenarios
        MaxAllowedPipes = 12
        MaxAllowedJcts = 24

        ' Set the default model results display control to
        ' the max
        GRAPHICS.VisualOutput.MaxVRImages = 9999

        ' CurDir is still the exe folder at this point, because the preferred default folder is
        ' applied only near the end of Load.
        ProjectDir = VB.CurDir

        OptAFTFileName = "opt_aft.txt"
        OptVRDFileName = "opt_vrd.txt"

        ' Initialize the number of components of each type
        ReDim NumberOfComponentTypes(CompDataEnum.lastComp - 1)
        Dim x(CompDataEnum.lastComp - 1) As Integer

        ChempakStatus = ChempakStatusEnum.Chempakon

    End Sub

    Private Sub CheckOutRequestedModules()

    End Sub

    Private Sub lblProductName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Closes the form; the Sub has no Handles clause, so it runs only if it is attached to an
        ' event elsewhere.
        Me.Close()
    End Sub

End Class
