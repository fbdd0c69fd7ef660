Option Compare Text

Partial Module CommonFiles

  ''' <summary>
  ''' The program's files, by CPathObj.pathtypeEnum.
  ''' </summary>
  Public Enum PathTypeEnum
    ''' <summary>
    ''' Each member has the same value as its CPathObj.pathtypeEnum counterpart, so a member can be
    ''' used directly as an index into PathObj.
    ''' </summary>
    TokenObj = CPathObj.pathtypeEnum.pathtypeToken
    UserObj = CPathObj.pathtypeEnum.pathtypeUserData
    DBLibObj = CPathObj.pathtypeEnum.pathtypeDBLib
    LocalDBConnectObj = CPathObj.pathtypeEnum.pathtypeLocalDBConnect
    DefInternalDBFileObj = CPathObj.pathtypeEnum.pathtypeInternalDB
    PSIMIniObj = CPathObj.pathtypeEnum.pathtypeINIFile
    CustomTBObj = CPathObj.pathtypeEnum.pathtypeCustomTB
    AppNetKeyObj = CPathObj.pathtypeEnum.pathtypeAppNetKey
    ChemPakNetKeyObj = CPathObj.pathtypeEnum.pathtypeChemPakNetKey
    ChemPakDataObj = CPathObj.pathtypeEnum.pathtypeChemPakData
    ChemPakObj = CPathObj.pathtypeEnum.pathtypeChemPak
    OldINIFileObj = CPathObj.pathtypeEnum.pathtypeOldINIFile
    InternalTBObj = CPathObj.pathtypeEnum.pathtypeInternalTB
    EXEObj = CPathObj.pathtypeEnum.pathtypeEXE
    CrypKeyObj = CPathObj.pathtypeEnum.pathtypeCrypKey
    UsageLogObj = CPathObj.pathtypeEnum.pathtypeUsageLog
    OldUserDBObj = CPathObj.pathtypeEnum.pathtypeOldUserDB
    JalbeliaDLLObj = CPathObj.pathtypeEnum.pathtypeJalbeliaDLL
  End Enum

  ' Other names callers use for some of the files.
  Public Enum PathEnum
    ''' <summary>
    ''' These aliases carry the same integer values as the PathTypeEnum members they name, so
    ''' ChempakPath and FACTORY_TOOLBARS_PATH reach the same PathObj entries as ChemPakObj and
    ''' InternalTBObj.
    ''' </summary>
    ChempakPath = PathTypeEnum.ChemPakObj
    FACTORY_TOOLBARS_PATH = PathTypeEnum.InternalTBObj
  End Enum

  Public Enum PathObjEnum
    ''' <summary>
    ''' FileToolbarsDefault has the same value as InternalTBObj, which is set up below as
    ''' Toolbars.txt beside the program.
    ''' </summary>
    FileToolbarsDefault = PathTypeEnum.InternalTBObj
  End Enum

  ''' <summary>
  ''' The decimal and thousands separators of the user's settings (DecimalSymbol,
  ''' ThousandSepSymbol); files always use ".".
  ''' </summary>
  Public Sub SetRegionalSettings()
    ' Both symbols are read from the user's settings and kept in module-level fields for later
    ' number formatting.
    DecimalSymbol = GetDecimalSymbol()
    ThousandSepSymbol = GetThousandSepSymbol()
  End Sub

  ''' <summary>
  ''' Sets up where each of the program's files is: the settings and user files in the user's
  ''' application data folder, the rest beside the program.
  ''' </summary>
  Public Sub SetupGlobalPaths()
    Dim ExePath As String = My.Application.Info.DirectoryPath
    ' UserPath starts as the program folder so that it is still valid if the application data
    ' folder cannot be used.
    Dim UserPath As String = ExePath
    Dim i As Integer

    Try
      ' If the application data folder cannot be found or created, the catch puts the user files
      ' beside the program too.
      UserPath = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
      If Not System.IO.Directory.Exists(UserPath) Then System.IO.Directory.CreateDirectory(UserPath)
    Catch ex As Exception
      UserPath = ExePath
    End Try

    ' ReDim to pathtypeMax gives indices 0 to pathtypeMax, and every slot gets its own CPathObj,
    ' so the loop below never meets Nothing, even for slots that are not set up here.
    ReDim PathObj(CPathObj.pathtypeEnum.pathtypeMax)
    For i = 0 To CPathObj.pathtypeEnum.pathtypeMax
      PathObj(i) = New CPathObj
    Next i

    ' Each entry gets a key, a file name (empty for some) and a starting folder, either ExePath or
    ' UserPath.
    PathObj(PathTypeEnum.TokenObj).SetUpPathObj("TOKEN", "PSIM.TKN", ExePath)
    PathObj(PathTypeEnum.UserObj).SetUpPathObj("USERDATA", "PSIM_USER.DAT", UserPath)
    PathObj(PathTypeEnum.DBLibObj).SetUpPathObj("DBLIB", "", ExePath)
    PathObj(PathTypeEnum.LocalDBConnectObj).SetUpPathObj("LOCALDB", "", ExePath)
    PathObj(PathTypeEnum.DefInternalDBFileObj).SetUpPathObj("INTERNALDB", "PSIM_INTERNAL.DAT", UserPath)
    PathObj(PathTypeEnum.PSIMIniObj).SetUpPathObj("INI", "PSIM2.INI", UserPath)
    PathObj(PathTypeEnum.CustomTBObj).SetUpPathObj("CUSTOMTB", "", UserPath)
    PathObj(PathTypeEnum.AppNetKeyObj).SetUpPathObj("APPNETKEY", "", ExePath)
    PathObj(PathTypeEnum.ChemPakNetKeyObj).SetUpPathObj("CHEMPAKNETKEY", "", ExePath)
    PathObj(PathTypeEnum.ChemPakDataObj).SetUpPathObj("CHEMPAKDATA", "", UserPath)
    PathObj(PathTypeEnum.ChemPakObj).SetUpPathObj("CHEMPAK", "", ExePath)
    PathObj(PathTypeEnum.OldINIFileObj).SetUpPathObj("OLDINI", "PSIM.INI", ExePath)
    PathObj(PathTypeEnum.InternalTBObj).SetUpPathObj("INTERNALTB", "Toolbars.txt", ExePath)
    PathObj(PathTypeEnum.EXEObj).SetUpPathObj("EXE", "CodeBase.exe", ExePath)
    PathObj(PathTypeEnum.CrypKeyObj).SetUpPathObj("CRYPKEY", "", ExePath)
    PathObj(PathTypeEnum.UsageLogObj).SetUpPathObj("USAGELOG", "Usage.log", UserPath)
    PathObj(PathTypeEnum.OldUserDBObj).SetUpPathObj("OLDUSERDB", "", UserPath)
    PathObj(PathTypeEnum.JalbeliaDLLObj).SetUpPathObj("JALBELIADLL", "", ExePath)

    ' A file already beside the program is used there.
    For i = 0 To CPathObj.pathtypeEnum.pathtypeMax
      ' Only entries with a file name are checked; their FullPathString is reset to ExePath, even
      ' for those set up in UserPath, before FindPathToFile(1, False) runs on it.
      If Len(PathObj(i).FileName) > 0 Then
        PathObj(i).FullPathString = ExePath
        PathObj(i).FindPathToFile(1, False)
      End If
    Next i
  End Sub

End Module
