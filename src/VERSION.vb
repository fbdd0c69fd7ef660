Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' The program's name, version, copyright, and which junction types it offers.
''' </summary>
Module VERSION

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
        AppName = APP_NAME
        AFTAppName = APP_NAME
        AppVersion = ToSTR(APP_VERSION_MAJOR) & "." & ToSTR(APP_VERSION_MINOR)
        AppNameVer = APP_NAME & " " & ToSTR(APP_VERSION_MAJOR)
        AFTAppNameVer = AppNameVer
    End Sub

    ''' <summary>
    ''' Parts of the version text: 1 "Version 2.0", 2 "Build 2.0.0", 3 "2", 4 the release date
    ''' (the date of the program file), 5 "PSIM", 6 "PSIM 2", 7 "2.0", 8 "2.0.0".
    ''' </summary>
    Public Function GetAppVersionString(ByVal Part As Integer) As String
        Dim ShortVersion As String = ToSTR(APP_VERSION_MAJOR) & "." & ToSTR(APP_VERSION_MINOR)
        Dim LongVersion As String = ShortVersion & "." & ToSTR(APP_VERSION_BUILD)
        Select Case Part
            Case 1 : Return "Version " & ShortVersion
            Case 2 : Return "Build " & LongVersion
            Case 3 : Return ToSTR(APP_VERSION_MAJOR)
            Case 4 : Return GetReleaseDate()
            Case 5 : Return APP_NAME
            Case 6 : Return APP_NAME & " " & ToSTR(APP_VERSION_MAJOR)
            Case 7 : Return ShortVersion
            Case 8 : Return LongVersion
            Case Else : Return ""
        End Select
    End Function

    Private Function GetReleaseDate() As String
        Try
            Return System.IO.File.GetLastWriteTime(Application.ExecutablePath).ToString("yyyy.MM.dd")
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The major version number.
    ''' </summary>
    Public Function GetAppVersion() As Integer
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
    ''' True for the junction types this program builds models with: those it has junction
    ''' classes for.
    ''' </summary>
    Public Function IsJctTypeValidForApp(ByVal JctType As Integer) As Boolean
        Select Case JctType
            Case JunctionTypeEnum.BRANCH, JunctionTypeEnum.CONTROL_VALVE, JunctionTypeEnum.ELBOW,
                 JunctionTypeEnum.PRESSURE_KNOWN, JunctionTypeEnum.Pump, JunctionTypeEnum.RESERVOIR,
                 JunctionTypeEnum.SPRAY, JunctionTypeEnum.VALVE
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' The Database menu: this program keeps its data in its internal database file.
    ''' </summary>
    Public Sub DBManager()
        MsgBox("Database file: " & DefInternalDBFile, MsgBoxStyle.Information, AFTAppName)
    End Sub

End Module
