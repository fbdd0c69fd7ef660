''' <summary>
''' Visual styles a toolstrip can use: the built-in System look plus the Office, XP and Classic
''' themes.
''' </summary>
Public Enum AFTToolstripVisualStyle
    System ' from .NET itself 
    Office2010Blue
    Office2010Black
    Office2010Silver
    Office2007Blue
    Office2007Black
    Office2007Silver
    Office2003Blue
    Office2003Olive
    Office2003Silver
    OfficeXP
    Classic
    WindowwsXP
End Enum
