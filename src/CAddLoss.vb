Option Compare Text

Friend Class CAddLoss

    ' Categories match the ID blocks of CAddLossMgr.GetNewID (category * 100000).
    Public Enum addlossCatEnum
        addlossCatINVALID_ADDLOSS_CATEGORY = -1
        addlossCatSpecial = 0
        addlossCatElbow = 1
        addlossCatValve = 2
        addlossCatChkValve = 3
        addlossCatOrifice = 4
        addlossCatEntExit = 5
        addlossCatOther = 6
        addlossCatFlange = 7
    End Enum

    Public Enum addlossSourceEnum
        addlossSourceNotUsed = 0
        addlossSourceJctDB = 1
        addlossSourceUser = 2
        addlossSourceCrane = 3
        addlossSourceIdelchik = 4
        addlossSourceMiller = 5
        addlossSourceOther = 6
        addlossSourceDarby3K = 7
    End Enum

    Public Enum addlossGeometryEnum
        addlossGeometryNone = 0
        addlossGeometryAngle = 1
        addlossGeometryPctOpen = 2
        addlossGeometryAreaRatio = 3
        addlossGeometryL_D = 4
        addlossGeometryR_D = 5
        addlossGeometryType = 6
    End Enum

End Class
