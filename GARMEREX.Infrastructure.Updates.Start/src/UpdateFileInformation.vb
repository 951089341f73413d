Imports System.IO

''' <summary>
''' One file operation: copy SourceFile onto DestinationFile, or just remove DestinationFile when
''' Delete is set.
''' </summary>
Public Structure UpdateFileInformation
    Public SourceFile As String
    Public DestinationFile As String
    Public Delete As Boolean

    Public Sub New(ByVal SFile As String, ByVal DFile As String)
        SourceFile = SFile
        DestinationFile = DFile
    End Sub


    ''' <summary>
    ''' Only a destination is given, so Delete is True and SourceFile stays Nothing.
    ''' </summary>
    Public Sub New(ByVal DFile As String)
        Delete = True
        DestinationFile = DFile
    End Sub

    ''' <summary>
    ''' Processes the current UpdateFileInformation structure to do the actual update
    ''' </summary>
    Public Sub ProcessFile()
        ' Make sure the directory exists for the file(s) that are about to be copied
        Dim szDirectory As String = System.IO.Path.GetDirectoryName(DestinationFile)

        ' CreateDirectory also creates any missing parent folders.
        If Not System.IO.Directory.Exists(szDirectory) Then
            System.IO.Directory.CreateDirectory(szDirectory)
        End If

        ' The existing destination is removed when deleting, or when a source is there to replace it,
        ' because File.Copy without overwrite throws when the target exists.
        If File.Exists(DestinationFile) AndAlso (Delete OrElse File.Exists(SourceFile)) Then
            ' Always reset the readonly flag, otherwise if it is set, the file deletion and copying won't work
            File.SetAttributes(DestinationFile, FileAttributes.Normal)

            File.Delete(DestinationFile)
        End If

        ' If the file shouldn't be deleted, then copy the source file over to the destination file)
        If Not Delete Then
            ' Always reset the attributes to Normal on the file, otherwise if it is set as a readonly file, the copy 
            ' process won't do anything because it won't be able to save a readonly file
            Dim diAttrib As New DirectoryInfo(Path.GetDirectoryName(DestinationFile)) With {.Attributes = FileAttributes.Normal}

            ' If the source is missing, nothing is copied and the destination is left as it was.
            If System.IO.File.Exists(SourceFile) Then
                System.IO.File.Copy(SourceFile, DestinationFile)
            End If
        End If
    End Sub
End Structure
