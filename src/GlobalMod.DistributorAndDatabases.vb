Option Compare Text
Option Strict Off
Option Explicit On

Partial Module GlobalMod

    ' The line of the distributor text that holds its web address; its e-mail address follows it.
    Public Const AbrDataFrmt_Add As Integer = 1

    ''' <summary>
    ''' The local distributor's text (web address, e-mail address, then the contact lines), from
    ''' Distributor.txt beside the program; "" when there is none.
    ''' </summary>
    Public Function Get_DistributorText() As String
        Dim FilePath As String = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "Distributor.txt")
        If Not System.IO.File.Exists(FilePath) Then Return ""
        Return System.IO.File.ReadAllText(FilePath).Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
    End Function

    ''' <summary>The program's own database (DatabaseObj(1)), which names the file sections, then those the user connects (a new project keeps no other model's).</summary>
    Public Sub SetStaticDatabases()
        COMPDATA.NumStaticDatabases = 1
        If COMPDATA.DatabaseObj Is Nothing OrElse COMPDATA.DatabaseObj.GetUpperBound(0) < 1 Then ReDim Preserve COMPDATA.DatabaseObj(1)
        If COMPDATA.DatabaseObj(1) Is Nothing Then COMPDATA.DatabaseObj(1) = New CDatabaseObject
        COMPDATA.DatabaseObj(1).Description = "Standard"
        Call IOFILES.Read_INI_Database()
    End Sub

    ''' <summary>Sets which database supplies the pipe materials (section 3) of the program's own database.</summary>
    Public Sub SetPipeMaterialDBConnect(ByVal PipeConnect As Integer)
        COMPDATA.DatabaseObj(1).DBField(3) = PipeConnect
    End Sub

    ''' <summary>Reads the connected databases' contents again: their fluids.</summary>
    Public Sub RebuildIndexes()
        Call CUSTOM.ReadCustomFluids()
    End Sub

    ''' <summary>Lists the connected databases.</summary>
    Public Sub DBReview()
        Dim I As Integer
        Dim Msg As String = ""
        For I = 1 To COMPDATA.NumDatabases
            If COMPDATA.DatabaseObj(I) Is Nothing Then Continue For
            Msg = Msg & ToSTR(I) & ". " & COMPDATA.DatabaseObj(I).Description & "  " & COMPDATA.DatabaseObj(I).FileName & vbCrLf
        Next I
        MsgBox(Msg, MsgBoxStyle.Information, AFTAppName)
    End Sub

End Module
