' Copies the SQL files that match a file pattern from the executable's own folder into each known
' database folder. Those folders are the path that TPPGenericFunctions.DatabasePath returns for
' Nothing, plus one per subkey of the SettingsDataPath registry key. Any exception is printed to
' the console and sets exit code 1.
Imports System
Imports System.IO
Imports System.Data.SqlClient
Imports System.Reflection
Imports Microsoft.Win32
Imports GARMEREX.TPP.Infrastructure
Imports System.Collections

Module modTPPCopySQL

#Region "Entry Point"

    Sub Main(ByVal CmdArgs() As String)
        Try

            Dim diAssembly As DirectoryInfo
            Dim afiSourceSQL() As FileInfo
            Dim alDBPaths As ArrayList = New ArrayList()
            Dim SQLFileFilter As String = "*.sql"
            ' The first argument, with all double quotes removed, replaces the default pattern; so
            ' an argument of "*.sql" in quotes becomes *.sql.
            If (Not CmdArgs Is Nothing AndAlso CmdArgs.Length >= 1) Then
                SQLFileFilter = CmdArgs(0).Replace("""", "")
            End If

            'Better not be null already if past the upgrade
            Dim rkeyTPPSubs As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\ELDETIA\Tournament Pairing Program\SettingsDataPath")
            ' Creating the key when it is absent lets GetSubKeyNames run later; a new, empty key
            ' adds no folders beyond the default one.
            If (rkeyTPPSubs Is Nothing) Then
                rkeyTPPSubs = Registry.LocalMachine.CreateSubKey("Software\ELDETIA\Tournament Pairing Program\SettingsDataPath")
            End If

            Dim rkeyTPP As RegistryKey
            Dim strExecutingPath As String = Assembly.GetExecutingAssembly.Location
            strExecutingPath = Path.GetDirectoryName(strExecutingPath)
            If (strExecutingPath.EndsWith(Path.DirectorySeparatorChar)) Then strExecutingPath = strExecutingPath.Substring(0, strExecutingPath.Length - 1)
            diAssembly = New DirectoryInfo(strExecutingPath)
            afiSourceSQL = diAssembly.GetFiles(SQLFileFilter)

            ' With no matching files, the registry subkeys are never read and nothing is copied.
            If (Not afiSourceSQL Is Nothing AndAlso afiSourceSQL.Length > 0) Then
                Dim strCurSubKeyName As String
                Dim strCurrentDBPath As String = TPPGenericFunctions.DatabasePath(Nothing)
                ' Trimming the trailing separator makes C:\Data\ and C:\Data the same string, so
                ' the Contains check below skips such duplicates. The match is exact and
                ' case-sensitive.
                If (strCurrentDBPath.EndsWith(Path.DirectorySeparatorChar)) Then strCurrentDBPath = strCurrentDBPath.Substring(0, strCurrentDBPath.Length - 1)
                alDBPaths.Add(strCurrentDBPath)
                For Each strCurSubKeyName In rkeyTPPSubs.GetSubKeyNames
                    rkeyTPP = rkeyTPPSubs.OpenSubKey(strCurSubKeyName)
                    If (Not rkeyTPPSubs Is Nothing) Then
                        strCurrentDBPath = TPPGenericFunctions.DatabasePath(rkeyTPP)
                        If (strCurrentDBPath.EndsWith(Path.DirectorySeparatorChar)) Then strCurrentDBPath = strCurrentDBPath.Substring(0, strCurrentDBPath.Length - 1)
                        If (Not alDBPaths.Contains(strCurrentDBPath)) Then alDBPaths.Add(strCurrentDBPath)
                    End If
                    If (Not rkeyTPP Is Nothing) Then rkeyTPP.Close()
                Next

                Dim fiSourceSQL As FileInfo
                For Each s As String In alDBPaths
                    For Each fiSourceSQL In afiSourceSQL
                        ' CopyTo overwrites an existing file of the same name.
                        ' The only catch is outside both loops, so the first failure stops every
                        ' copy still to come.
                        fiSourceSQL.CopyTo(Path.Combine(s, fiSourceSQL.Name), True)
                    Next
                Next s
            End If
            ' This is reached only when no exception occurred.
            rkeyTPPSubs.Close()
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
            ' A nonzero exit code lets the calling process detect the failure, since no exception
            ' leaves Main.
            Environment.ExitCode = 1
        End Try
    End Sub

#End Region

End Module
