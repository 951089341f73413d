' Enumerates the four database copy operations, each labelled by a Description attribute for
' display.
Imports System.ComponentModel

Public Enum CopyOptions
    <Description("Backup Database to File")> Copy = 0
    <Description("Restore Database from File")> Restore
    <Description("Backup Database to GARMEREX")> FTP
    <Description("Backup Database to Other Server")> FTPOther
End Enum
