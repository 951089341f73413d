' Keeps the user's scorecard menu options in isolated storage scoped to the user, assembly and
' domain. Save copies every public field into a Hashtable by reflection and writes it with
' DataContractSerializer. Load reads that table back and copies the matching keys onto a new
' instance, so fields missing from the file keep their defaults. Both methods must use the same
' scope and file name to find each other's data.
Option Strict Off
Option Explicit On 

Imports System.Runtime.Serialization
Imports System.IO
Imports System.IO.IsolatedStorage

<Serializable()> _
Friend Class ScorecardMenuSettings

    Public ShowPreview As Boolean = True

    ''' <summary>
    ''' The name comes from the entry executable, so App.exe gives "App_SC.dat" and each host
    ''' program keeps its own file.
    ''' </summary>
    Private Shared Function FileName() As String
        Dim fn As String = System.Reflection.Assembly.GetEntryAssembly.Location
        fn = IO.Path.GetFileNameWithoutExtension(fn)
        fn = String.Format("{0}_SC.dat", fn)
        Return fn
    End Function

    Public Shared Function Load() As ScorecardMenuSettings
        Dim iso As IsolatedStorageFile = Nothing
        Dim sr As IsolatedStorageFileStream = Nothing
        Try
            ' Get the application store for this user.
            iso = IsolatedStorageFile.GetStore(IsolatedStorageScope.User Or IsolatedStorageScope.Assembly Or IsolatedStorageScope.Domain, Nothing, Nothing)

            sr = New IsolatedStorageFileStream(FileName(), FileMode.Open, FileAccess.Read, iso)
            Dim ser = New DataContractSerializer(GetType(Hashtable))
            Dim ht As Hashtable
            ht = CType(ser.ReadObject(sr), Hashtable)

            sr.Close()
            iso.Close()

            If ht IsNot Nothing Then
                ' copy from the hash table to the class
                Dim pfA As ScorecardMenuSettings = New ScorecardMenuSettings()
                ' GetFields with no flags returns only public fields, so only public fields such
                ' as ShowPreview are restored.
                For Each f As System.Reflection.FieldInfo In GetType(ScorecardMenuSettings).GetFields()
                    If ht.ContainsKey(f.Name) Then
                        ' If a stored value's type doesn't fit the field, SetValue throws, and the
                        ' Catch then returns defaults.
                        f.SetValue(pfA, ht.Item(f.Name))
                    End If
                Next
                Return pfA
            End If

            ' A table that deserializes to Nothing returns Nothing rather than defaults, so
            ' callers must check for it.
            Return Nothing
        Catch ex As Exception
            ' Ignore exceptions here. If we could not get user settings, just use defaults
            Return New ScorecardMenuSettings()
        Finally
            If sr IsNot Nothing Then sr.Close()
            If iso IsNot Nothing Then iso.Close()
        End Try
    End Function

    Public Sub Save()

        Dim iso As IsolatedStorageFile
        ' Get the application store for this user.
        iso = IsolatedStorageFile.GetStore(IsolatedStorageScope.User Or IsolatedStorageScope.Assembly Or IsolatedStorageScope.Domain, Nothing, Nothing)

        Dim sw As IsolatedStorageFileStream = Nothing
        Try
            ' FileMode.Create overwrites any earlier file, and unlike Load, Save lets its
            ' exceptions reach the caller.
            sw = New IsolatedStorageFileStream(FileName(), FileMode.Create, FileAccess.Write, iso)
            Dim ser = New DataContractSerializer(GetType(Hashtable))
            Dim ht As Hashtable

            ht = New Hashtable
            For Each f As System.Reflection.FieldInfo In GetType(ScorecardMenuSettings).GetFields()
                ht.Add(f.Name, f.GetValue(Me))
            Next

            ser.WriteObject(sw, ht)
        Finally
            If sw IsNot Nothing Then sw.Close()
            iso.Close()
        End Try
    End Sub

End Class
