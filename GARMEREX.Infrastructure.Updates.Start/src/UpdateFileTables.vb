''' <summary>
''' Table names in an update description; the Files and Delete tables have their column enums below.
''' </summary>
Public Enum UpdateFileTables
    Information = 0
    Files = 1
    [Delete] = 2
End Enum
''' <summary>
''' Per-file columns, including version, size and optional-component fields.
''' </summary>
Public Enum FilesTableColumns
    DateModified = 0
    Version = 1
    Path = 2
    PathAlt = 3
    File = 4
    Size = 5
    [Optional] = 6
    OptionalName = 7
    OptionalDescription = 8
    OptionalUsed = 9
End Enum

Public Enum DeleteTableColumns
    Path = 0
    File = 1
End Enum

''' <summary>
''' Columns of the Information table.
''' </summary>
Public Enum InformationTableColumns
    DownloadURL = 0
    Version = 1
    IgnoreAppVersion = 2
End Enum
