' Holds shared plug-in state: the host and engine references, registry and file names for locating
' the older club database, Access login constants, and the old and new database paths.
Imports GARMEREX.TPP.Infrastructure.PlugIn
Imports GARMEREX.TPP.BusinessLayer

Module Variables

#Region "Local Declarations"

    Friend g_objHost As ITPPHost
    Friend g_BusinessLayer As CTPPEngine

#End Region

#Region "Constants/Read Only declarations"

    Friend Const gc_strRegistryKeyTPP2002 As String = "Software\VB and VBA Program Settings\TPP\Settings"                        'TPP 2002 REGISTRY KEY
    Friend Const gc_strRegistryKeyValueTPP2002 As String = "DataPath"
    Friend Const gc_strTPP2002Club As String = "TPPClub.mdb"                                 'TPP 2002 PATH
    Friend Const gc_strSecurity As String = "GARMEREX.SDB"                                       'SECURITY DATABASE NAME
    Friend Const gc_strUsername As String = "AppUser"                                        'USER NAME
    Friend Const gc_strPassword As String = "YOUR_PASSWORD"                                  'PASSWORD
    Friend g_strOldDatabasePath As String
    ''' <summary>
    ''' TppAccess uses this path to find the security database, so it must be set before one is
    ''' constructed.
    ''' </summary>
    Friend g_strNewDatabasePath As String

#End Region
End Module
