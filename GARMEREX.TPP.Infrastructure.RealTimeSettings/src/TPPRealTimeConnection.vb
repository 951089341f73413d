Option Explicit On
Option Strict On
#Region " TPPRealTimeConnection Enumerations "
''' <summary>
''' DialUp is zero, so an unset connection setting means dial-up.
''' </summary>
Public Enum TPPRealTimeConnection
    <ComponentModel.Description("Dial-Up Connection")> DialUp
    ' No connection -- LAN technically also includes Cable Modem connection
    <ComponentModel.Description("Use Existing Connection (LAN)")> LAN
End Enum
#End Region ' TPPRealTimeConnection Enumerations
