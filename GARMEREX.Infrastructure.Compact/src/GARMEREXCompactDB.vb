Imports System
Imports System.IO
Imports DAO

Module GARMEREXCompactDB

    Sub Main()
        Try
            ' get the command line args
            Dim asArgs() As String = Environment.GetCommandLineArgs()

            Dim szFile As String = Nothing ' "C:\Documents and Settings\Admin\Application Data\GARMEREX\GARMEREX.mdb"
            Dim szAppPath As String = Nothing ' "C:\bin"
            Dim szSystemDB As String = Nothing ' system db, this gets run as /Wrkgrp
            Dim szTempFile As String = Nothing ' "C:\Documents and Settings\Admin\Application Data\GARMEREX\tmpBCF.tmp"
            Dim szUsername As String = "Admin"
            Dim szPassword As String = "Admin"
            Dim szBackup As String = Nothing ' C:\Documents and Settings\Admin\Application Data\GARMEREX\GARMEREX.original.mdb

            If asArgs.Length >= 2 Then
                szAppPath = asArgs(0).Replace("""", Nothing)
                szAppPath = Path.GetDirectoryName(szAppPath)

                szTempFile = Path.Combine(szAppPath, Path.GetRandomFileName)

                szFile = asArgs(1).Replace("""", Nothing)
            End If
            ' Username and password are read only as a pair; otherwise both stay "Admin".
            If asArgs.Length >= 4 Then
                szUsername = asArgs(2).Replace("""", Nothing)
                szPassword = asArgs(3).Replace("""", Nothing)
            End If
            If asArgs.Length >= 5 Then
                szSystemDB = asArgs(4).Replace("""", Nothing)
            End If
            If asArgs.Length >= 6 Then
                szBackup = asArgs(5).Replace("""", Nothing)
            Else
                ' The default backup sits beside the database, e.g. "C:\data\x.mdb" becomes
                ' "C:\data\x.mdb_archive".
                szBackup = szFile & "_archive"
            End If

            CompactDatabase(szFile, szSystemDB, szUsername, szPassword, szBackup)
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
            Environment.ExitCode = 1
        End Try

    End Sub

    Private Sub CompactDatabase(ByVal szDB As String, ByVal szSystemDB As String, ByVal szUsername As String, ByVal szPassword As String, ByVal szBackup As String)

        Dim szTempFile As String = Path.GetTempFileName()
        Dim dbEngine As New DAO.PrivDBEngine()

        If (szPassword IsNot Nothing AndAlso szPassword.Length > 0) Then
            dbEngine.DefaultPassword = szPassword
        End If

        If (szUsername IsNot Nothing AndAlso szUsername.Length > 0) Then
            dbEngine.DefaultUser = szUsername
        End If

        ' A system database path that doesn't exist is ignored, so the engine keeps its own
        ' default.
        If ((szSystemDB IsNot Nothing) AndAlso (szSystemDB.Length > 0)) Then
            ' look for the system DB
            If (File.Exists(szSystemDB)) Then
                dbEngine.SystemDB = szSystemDB
            End If
        End If

        ' GetTempFileName has already created an empty file at this path. It is removed so that
        ' CompactDatabase can create the destination itself.
        If File.Exists(szTempFile) Then
            ' kill this file:
            File.Delete(szTempFile)
        End If

        ' compact the database:
        dbEngine.CompactDatabase(szDB, szTempFile)
        dbEngine = Nothing

        ' The original is moved out of the way before the compacted copy moves in, because
        ' File.Move fails when the target exists.
        If ((szBackup IsNot Nothing) AndAlso (szBackup.Length > 0)) Then
            ' we want to keep the original:
            ' kill the backup file, if we have one:
            If File.Exists(szBackup) Then
                ' File.Move cannot overwrite, so an older backup must go first.
                File.Delete(szBackup)
            End If
            ' now move the original to the backup file:
            File.Move(szDB, szBackup)
        Else
            File.Delete(szDB)
        End If

        ' now move it into place:
        File.Move(szTempFile, szDB)
    End Sub

End Module
