' Persists the database copy settings in isolated storage scoped to user, domain and assembly, as
' a binary-serialized Hashtable keyed by public field name. Save walks every public field and
' encrypts FTPPassword with DPAPI for the current user. Load reverses this onto a new instance.
' Both rely on the same file name and field names, so renaming a field orphans its stored value.
Imports System.IO
Imports System.IO.IsolatedStorage
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Collections
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Text

<Serializable()> _
Public Class DBCopySettings

    ''' <summary>
    ''' Defaults here are what callers see when no saved file exists or a key is absent from it.
    ''' </summary>
    Public FTPMode As GARMEREX.Infrastructure.Internet.CGHINFTPWindows.GHINFTPPassiveType = GARMEREX.Infrastructure.Internet.CGHINFTPWindows.GHINFTPPassiveType.Passive
    Public CopyMode As CopyOptions = CopyOptions.Copy
    Public ConnectionMethod As GARMEREX.Infrastructure.Internet.GARMEREXConnectionMethod = GARMEREX.Infrastructure.Internet.GARMEREXConnectionMethod.LAN
    Public DUNConnection As String
    Public FileNameCopy As String
    Public FileNameRestore As String
    Public FTPAddress As String
    Public FTPUser As String
    Public FTPPassword As String
    Public FTPFolder As String
    Public FTPPort As Integer = 21

    ''' <summary>
    ''' Returns Nothing when the file holds no Hashtable or any step throws, such as a missing file,
    ''' because the empty Catch falls through to the function's default return value.
    ''' </summary>
    Public Shared Function Load() As DBCopySettings
        Try
            Dim sToStore As IsolatedStorageFile = System.IO.IsolatedStorage.IsolatedStorageFile.GetStore(IsolatedStorageScope.User Or IsolatedStorageScope.Domain Or IsolatedStorageScope.Assembly, Nothing, Nothing)

            Dim fsRead As New IsolatedStorageFileStream("CALSAVIADownload.dat", FileMode.Open, FileAccess.Read, sToStore)
            Dim formatter As New BinaryFormatter

            ' Deserialize the hashtable from the file and 
            ' assign the reference to the local variable.
            Dim hash As Hashtable = Nothing
            Try
                hash = DirectCast(formatter.Deserialize(fsRead), Hashtable)
            Finally
                ' Closing in Finally releases the file even when deserialization fails; the
                ' exception still reaches the outer Catch.
                fsRead.Close()

                sToStore.Close()
            End Try

            If Not hash Is Nothing Then
                Dim obj As New DBCopySettings

                ' Only keys that match a current public field are applied, so fields missing from
                ' the file keep their defaults, for example FTPPort stays 21.
                For Each fi As FieldInfo In GetType(DBCopySettings).GetFields
                    If hash.ContainsKey(fi.Name) Then
                        Dim value As Object = hash(fi.Name)
                        ' A Byte() value is DPAPI ciphertext from Save and is unprotected with the
                        ' same CurrentUser scope; a password stored as a String is assigned
                        ' unchanged.
                        If fi.Name = "FTPPassword" AndAlso TypeOf value Is Byte() Then
                            value = Encoding.UTF8.GetString(ProtectedData.Unprotect(DirectCast(value, Byte()), Nothing, DataProtectionScope.CurrentUser))
                        End If
                        ' A stored value whose type does not fit the field makes SetValue throw,
                        ' which ends in the Catch and a Nothing result.
                        fi.SetValue(obj, value)
                    End If
                Next
                Return obj
            Else
                Return Nothing
            End If

        Catch ex As Exception

        End Try
    End Function
    Public Sub Save()
        Dim sToStore As IsolatedStorageFile = System.IO.IsolatedStorage.IsolatedStorageFile.GetStore(IsolatedStorageScope.User Or IsolatedStorageScope.Domain Or IsolatedStorageScope.Assembly, Nothing, Nothing)
        Dim formatter As New BinaryFormatter

        Dim fsWrite As IsolatedStorageFileStream = Nothing
        Try
            ' FileMode.Create replaces any earlier file, so each save writes the complete field
            ' set.
            fsWrite = New IsolatedStorageFileStream("CALSAVIADownload.dat", FileMode.Create, FileAccess.Write, sToStore)
            Dim hash As New Hashtable
            For Each fi As FieldInfo In GetType(DBCopySettings).GetFields()
                Dim value As Object = fi.GetValue(Me)
                ' A Nothing password is stored as Nothing rather than encrypted, and Load then
                ' assigns Nothing back.
                If fi.Name = "FTPPassword" AndAlso value IsNot Nothing Then
                    value = ProtectedData.Protect(Encoding.UTF8.GetBytes(DirectCast(value, String)), Nothing, DataProtectionScope.CurrentUser)
                End If
                hash.Add(fi.Name, value)
            Next
            formatter.Serialize(fsWrite, hash)
        Finally
            ' Save has no Catch, so after the stream and store close any failure reaches the
            ' caller.
            If fsWrite IsNot Nothing Then fsWrite.Close()
            sToStore.Close()
        End Try

    End Sub
End Class
