''' <summary>
''' Two enumerations, the first numbered from 1, the second from 0.
''' </summary>
Public Enum GARMEREXCustomColors
    Custom = 1
    CustomSelected
End Enum

Public Enum GARMEREXCustomColorInclude
    Regular = 0
    System
    RegularAndSystem
    Transparent
    RegularAndTransparent
    SystemAndTransparent
    All
End Enum
