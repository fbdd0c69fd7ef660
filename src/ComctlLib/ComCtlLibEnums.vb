Namespace ComctlLib
''' <summary>
''' Holds only tvwChild with the explicit value 0. A code converted from any other number matches no
''' member.
''' </summary>
Public Enum TreeRelationshipConstants
    tvwChild = 0
End Enum
Public Enum ListFindItemWhereConstants
    lvwText = 0     'this is to simulate the converted enum value
End Enum
End Namespace
