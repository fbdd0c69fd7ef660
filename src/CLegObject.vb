Option Compare Text

Friend Class CLegObject

    ' Type 1 (variable) is the one that makes a junction pressure an unknown (SolveMod).
    Public Enum legtypeEnum
        legtypeClosed = 0
        legtypeVariable = 1
        legtypeSet = 2
        legtypeSetInternal = 3
        legtypeSetExternal = 4
        legtypeDependent = 5
        legtypeDependentDirect = 6
        legtypeDependentIndirect = 7
        legtypeSummed = 8
        legtypeTopping = 9
    End Enum

End Class
