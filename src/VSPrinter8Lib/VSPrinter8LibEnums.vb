' Print setting enumerations; each member has a fixed integer value.
Namespace VSPrinter8Lib
Public Enum ActionSettings
    paPrintPage = 0
End Enum

Public Enum BrushStyleSettings
    bsSolid = 0
End Enum

Public Enum OrientationSettings
    orLandscape = 1
    orPortrait = 0
End Enum

''' <summary>
''' Solid is zero, so an unset pen style reads as solid.
''' </summary>
Public Enum PenStyleSettings
    psDash = 1
    psSolid = 0
    psTransparent = 2
End Enum

Public Enum PrintDialogSettings
    pdPagesetup = 1
    pdPrinterSetup = 0
End Enum

End Namespace
