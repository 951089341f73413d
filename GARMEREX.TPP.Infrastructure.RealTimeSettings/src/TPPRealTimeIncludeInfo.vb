' Holds header and footer file names together with a local-files flag.
Option Explicit On
Option Strict On
Public Structure TPPRealTimeIncludeInfo
    Public HeaderFile As String
    Public FooterFile As String
    Public LocalFiles As Boolean
End Structure
