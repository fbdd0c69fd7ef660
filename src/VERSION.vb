Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' The program's name, version, copyright, and which junction types it offers.
''' </summary>
Module VERSION

    ''' <summary>
    ''' Junction kinds under the names the solver and input files use for them, valued by the
    ''' junction type (JunctionTypeEnum) they are in this program. Kinds this program has no
    ''' junction for get values from 101 on, which no junction has.
    ''' </summary>
    Public Enum JctTypeEnum
        ''' <summary>
        ''' Many names share one value, so comparing values treats aliases as the same kind.
        ''' JctTypeEnum.ToString on such a value returns one of its names, not necessarily the one
        ''' the code used, so match on values, not on name text.
        ''' </summary>
        JctTypeAreaChange = JunctionTypeEnum.AREA_CHANGE
        jctPipeExpandContract = JunctionTypeEnum.AREA_CHANGE
        JctTypeBranch = JunctionTypeEnum.BRANCH
        jctTypeJunction = JunctionTypeEnum.BRANCH
        jctFourWayCross = JunctionTypeEnum.BRANCH
        jctPlenum = JunctionTypeEnum.BRANCH
        Branch = JunctionTypeEnum.BRANCH
        MultiConnector = JunctionTypeEnum.BRANCH
        RegularJct = JunctionTypeEnum.BRANCH
        jctTypeCV = JunctionTypeEnum.CHECK_VALVE
        jctCheckValve = JunctionTypeEnum.CHECK_VALVE
        CheckValve = JunctionTypeEnum.CHECK_VALVE
        JctTypeControlValve = JunctionTypeEnum.CONTROL_VALVE
        jctTypePSV = JunctionTypeEnum.CONTROL_VALVE
        jctTypePressureReducing = JunctionTypeEnum.CONTROL_VALVE
        jctTypePressureSustaining = JunctionTypeEnum.CONTROL_VALVE
        jctCtrlValve = JunctionTypeEnum.CONTROL_VALVE
        ControlValve = JunctionTypeEnum.CONTROL_VALVE
        FlowControlValve = JunctionTypeEnum.CONTROL_VALVE
        JCT_CONTROL_VALVE = JunctionTypeEnum.CONTROL_VALVE
        JCT_FLOW_CONTROL = JunctionTypeEnum.CONTROL_VALVE
        JctType90Bend = JunctionTypeEnum.ELBOW
        Elbow = JunctionTypeEnum.ELBOW
        JctTypeFlow = JunctionTypeEnum.FLOW_KNOWN
        FlowKnown = JunctionTypeEnum.FLOW_KNOWN
        JctTypeGeneralComponent = JunctionTypeEnum.GENERAL_COMPONENT
        JCT_GENERIC_X_TO_Y = JunctionTypeEnum.GENERAL_COMPONENT
        JctTypeHEX = JunctionTypeEnum.HEAT_EXCHANGER
        HeatExchanger = JunctionTypeEnum.HEAT_EXCHANGER
        jcttypeJetPump = JunctionTypeEnum.JET_PUMP
        JctTypeOrifice = JunctionTypeEnum.ORIFICE
        Orifice = JunctionTypeEnum.ORIFICE
        JctTypePressure = JunctionTypeEnum.PRESSURE_KNOWN
        jcttypeKnownPressure = JunctionTypeEnum.PRESSURE_KNOWN
        jcttypeFIXEDPRES = JunctionTypeEnum.PRESSURE_KNOWN
        PressureKnown = JunctionTypeEnum.PRESSURE_KNOWN
        JctTypePump = JunctionTypeEnum.Pump
        JctType_pump = JunctionTypeEnum.Pump
        jctPump = JunctionTypeEnum.Pump
        eJTpump = JunctionTypeEnum.Pump
        Pump = JunctionTypeEnum.Pump
        JCT_PUMP = JunctionTypeEnum.Pump
        jctTypePCV = JunctionTypeEnum.Pump
        jctTypeReliefValve = JunctionTypeEnum.RELIEF_VALVE
        JCT_SAFETY_VALVE = JunctionTypeEnum.RELIEF_VALVE
        JctTypeReservoir = JunctionTypeEnum.RESERVOIR
        jcttypeTank = JunctionTypeEnum.RESERVOIR
        Tank = JunctionTypeEnum.RESERVOIR
        JctTypeSprayHeader = JunctionTypeEnum.SPRAY
        jcttypeSpray = JunctionTypeEnum.SPRAY
        TYPE_Spray = JunctionTypeEnum.SPRAY
        jctFogNozzle = JunctionTypeEnum.SPRAY
        jctSprayNozzle = JunctionTypeEnum.SPRAY
        Spray = JunctionTypeEnum.SPRAY
        JctTypeTee = JunctionTypeEnum.TEE_WYE
        jctTeeBranchFlowCombining = JunctionTypeEnum.TEE_WYE
        jctTeeFlowSplit = JunctionTypeEnum.TEE_WYE
        jctTeeWye = JunctionTypeEnum.TEE_WYE
        jctWyeFlowSplit = JunctionTypeEnum.TEE_WYE
        JctTypeThreeWayValve = JunctionTypeEnum.THREEWAY_VALVE
        JctTypeValve = JunctionTypeEnum.VALVE
        jctTypeGV = JunctionTypeEnum.VALVE
        jctTwoWayValve = JunctionTypeEnum.VALVE
        jctValve = JunctionTypeEnum.VALVE
        eJTvalve = JunctionTypeEnum.VALVE
        Valve = JunctionTypeEnum.VALVE
        JCT_VALVE = JunctionTypeEnum.VALVE
        ''' <summary>
        ''' These three are plain numbers below 101. IsJctTypeValidForApp returns False for 23, 24
        ''' and 29, since its Case list stops at 27 and skips them.
        ''' </summary>
        LiquidAccumulator = 23
        SurgeTank = 24
        JCT_TURBINE = 29
        ''' <summary>
        ''' From here the values run one by one from 101 to 127. A new kind with no junction takes
        ''' 128, so it stays apart from every value above and from the other unmatched kinds.
        ''' </summary>
        jcttypeInsulation = 101
        jctTypePIPECrossing = 102
        jctTypeVSD = 103
        CheckSphere = 104
        FloatOpen = 105
        NLTransformer = 106
        Open = 107
        eJTconduction = 108
        jctSAV = 109
        jctSDV = 110
        jctVariableGeometry = 111
        Compressor = 112
        Filterbed = 113
        HydroTurbine = 114
        Internal = 115
        NozzEduct = 116
        Source = 117
        junctionTypeCnx = 118
        junctionTypeGO = 119
        jcttypePRESBLEED = 120
        JCT_LOSS_FROM_TO = 121
        JCT_LOSS_FROM_TO_INVERSE = 122
        JCT_RCV = 123
        JCT_TANK_MIXER = 124
        JCT_TURBINE_WH = 125
        jctTypePRVCV = 126
        jctCFV = 127
    End Enum

    ''' <summary>
    ''' SetVersionInfo and GetAppVersionString both build their text from these constants, so a
    ''' change here reaches both. The build number appears only in parts 2 and 8 of
    ''' GetAppVersionString.
    ''' </summary>
    Private Const APP_NAME As String = "PSIM"
    Private Const APP_VERSION_MAJOR As Integer = 2
    Private Const APP_VERSION_MINOR As Integer = 0
    Private Const APP_VERSION_BUILD As Integer = 0
    Private Const APP_COMPANY As String = "BrimeRia"
    Private Const APP_COPYRIGHT_YEAR As Integer = 2024

    ''' <summary>
    ''' Sets the global application names and version: AppName "PSIM", AppNameVer "PSIM 2",
    ''' AppVersion "2.0".
    ''' </summary>
    Public Sub SetVersionInfo()
        ' AppName and AFTAppName receive the same name, and AFTAppNameVer is copied from
        ' AppNameVer after it is built, so both pairs always agree.
        AppName = APP_NAME
        AFTAppName = APP_NAME
        ' Major and minor are joined by a period, so 2 and 0 give "2.0". AppNameVer below uses the
        ' major number alone.
        AppVersion = ToSTR(APP_VERSION_MAJOR) & "." & ToSTR(APP_VERSION_MINOR)
        AppNameVer = APP_NAME & " " & ToSTR(APP_VERSION_MAJOR)
        AFTAppNameVer = AppNameVer
    End Sub

    ''' <summary>
    ''' Parts of the version text: 1 "Version 2.0", 2 "Build 2.0.0", 3 "2", 4 the release date
    ''' (the date of the program file), 5 "PSIM", 6 "PSIM 2", 7 "2.0", 8 "2.0.0".
    ''' </summary>
    Public Function GetAppVersionString(ByVal Part As Integer) As String
        ' Both strings are rebuilt on each call: major 2, minor 0 and build 0 give ShortVersion
        ' "2.0" and LongVersion "2.0.0".
        Dim ShortVersion As String = ToSTR(APP_VERSION_MAJOR) & "." & ToSTR(APP_VERSION_MINOR)
        Dim LongVersion As String = ShortVersion & "." & ToSTR(APP_VERSION_BUILD)
        Select Case Part
            Case 1 : Return "Version " & ShortVersion
            Case 2 : Return "Build " & LongVersion
            Case 3 : Return ToSTR(APP_VERSION_MAJOR)
            ' The date is read from the executable's last write time, so it changes whenever that
            ' file's timestamp does. It is empty if the time cannot be read.
            Case 4 : Return GetReleaseDate()
            Case 5 : Return APP_NAME
            Case 6 : Return APP_NAME & " " & ToSTR(APP_VERSION_MAJOR)
            Case 7 : Return ShortVersion
            Case 8 : Return LongVersion
            ' Any Part outside 1 to 8, such as 0 or 9, yields an empty string instead of an error.
            Case Else : Return ""
        End Select
    End Function

    Private Function GetReleaseDate() As String
        Try
            ' Year, month and day are zero-padded and joined by periods. The periods are literal
            ' in a .NET custom format, so the text is the same under every culture.
            Return System.IO.File.GetLastWriteTime(Application.ExecutablePath).ToString("yyyy.MM.dd")
        Catch ex As Exception
            ' Any exception while reading the file time gives an empty date rather than stopping
            ' the caller.
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The major version number.
    ''' </summary>
    Public Function GetAppVersion() As Integer
        ' Only the major number is returned, as an Integer; minor and build are left out.
        Return APP_VERSION_MAJOR
    End Function

    Public Function GetCopyrightInfo(Optional ByVal ShortForm As Boolean = False) As String
        If ShortForm Then Return "© " & ToSTR(APP_COPYRIGHT_YEAR) & " " & APP_COMPANY
        Return "Copyright © " & ToSTR(APP_COPYRIGHT_YEAR) & " " & APP_COMPANY & ". All rights reserved."
    End Function

    ''' <summary>
    ''' The name of the program that an application number stands for.
    ''' </summary>
    Public Function GetAppNameFromNumber(ByVal AppNumber As Integer) As String
        ' The case for this program returns APP_NAME, so it follows that constant. The others are
        ' fixed text, and any number not listed gives "Unknown".
        Select Case AppNumber
            Case appNumbers.appNumberPSIM : Return APP_NAME
            Case appNumbers.appNumberFathom : Return "AFT Fathom"
            Case appNumbers.appNumberMercury : Return "AFT Mercury"
            Case appNumbers.appNumberArrow : Return "AFT Arrow"
            Case appNumbers.appNumberTitan : Return "AFT Titan"
            Case appNumbers.appNumberImpulse : Return "AFT Impulse"
            Case appNumbers.appNumberXStream : Return "AFT xStream"
            Case Else : Return "Unknown"
        End Select
    End Function

    ''' <summary>
    ''' True for the junction types this program offers: those its toolbox holds by default
    ''' (COMPDATA.LoadToolboxPrefDefaults gives them a position).
    ''' </summary>
    Public Function IsJctTypeValidForApp(ByVal JctType As Integer) As Boolean
        Select Case JctType
            ' The range 1 To 9 includes both ends: 9 gives True, 10 and 11 give False, and 12
            ' gives True. Every value from 101 on gives False.
            Case 1 To 9, 12, 15, 16, 17, 20, 27
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' The Database menu: this program keeps its data in its internal database file.
    ''' </summary>
    Public Sub DBManager()
        ' Only a message naming DefInternalDBFile is shown; no file is opened or changed.
        MsgBox("Database file: " & DefInternalDBFile, MsgBoxStyle.Information, AFTAppName)
    End Sub

End Module
