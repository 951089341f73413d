' Backs up a SQL Server database into a zip archive and restores one from it, with two small
' checks for whether the server and a database can be reached. BackupDatabase truncates the log,
' shrinks the database and backs it up to a file named szBackupFilename in the executing
' assembly's folder, then zips that file into szFile. RestoreDatabase works the other way: it
' extracts the entry to that same folder, reads the backup's headers and file list over a master
' connection, and maps each logical file to a path. It then runs RESTORE WITH REPLACE plus MOVE
' clauses. Both report progress as percentages through an optional delegate, and all SQL goes
' through the SQLServer helpers.
Imports System.IO
Imports System.Text
Imports System.Data.SqlClient
Imports C1.C1Zip

Public Class SQLServerBackupRestore

	''' <summary>
	''' Called with fixed milestone percentages between 0 and 100.
	''' </summary>
	Public Delegate Sub BackupRestoreProgress(ByVal nPercent As Integer)

	''' <summary>
	''' Returns True when a trivial query against master succeeds. Any exception, such as bad
	''' credentials or an unreachable server, becomes False instead of propagating.
	''' </summary>
	Public Shared Function DatabaseUp(ByVal szUser As String, ByVal szPW As String, ByVal szServer As String) As Boolean

		Try
			Dim szConnection As String = SQLServer.BuildConnectionString(szUser, szPW, szServer, "master")
			SQLServer.ExecuteScalar("SELECT 1", szConnection, 0)

			Return True
		Catch ex As Exception
			Return False
		End Try

	End Function	' DatabaseUp()

	''' <summary>
	''' Same probe, but connecting to the szInstance database itself. RestoreDatabase uses it to
	''' decide whether current file locations can be reused.
	''' </summary>
	Public Shared Function DatabaseExists(ByVal szUser As String, ByVal szPW As String, ByVal szServer As String, ByVal szInstance As String) As Boolean
		Try
			Dim szConnection As String = SQLServer.BuildConnectionString(szUser, szPW, szServer, szInstance, False)
			SQLServer.ExecuteScalar("SELECT 1", szConnection, 0)

			Return True
		Catch ex As Exception
			Return False
		End Try
	End Function

	Public Shared Function RestoreDatabase(ByVal szUser As String, ByVal szPW As String, ByVal szServer As String, ByVal szInstance As String, ByVal szFile As String, ByVal szBackupFilename As String, Optional ByVal delProgress As BackupRestoreProgress = Nothing) As Boolean

		If (delProgress IsNot Nothing) Then
			delProgress(0)
		End If

		Dim szMasterConnection As String = SQLServer.BuildConnectionString(szUser, szPW, szServer, "master", False)
		Dim sbCmdHeaders As New StringBuilder
		Dim sbCmdRestore As New StringBuilder
		Dim sbCmdMove As New StringBuilder

		Dim szDBName As String
		Dim szBackupName As String
		Dim szDefDir As String

		' The temp file sits beside the executing assembly, so the process needs write access
		' there. The backup and restore paths build it the same way.
		Dim szPath As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
		Dim szTempFile As String = Path.Combine(szPath, szBackupFilename)

		Dim zipFile As C1ZipFile
		Dim zipEntry As C1ZipEntry
		Dim dtHeaders As DataTable
		Dim dtFiles As DataTable
		Dim dtFiles_Current As DataTable
		Dim dr As DataRow
		Dim foundDr As DataRow
		Dim keys(0) As DataColumn
		Dim szExistingFile As String

		zipFile = New C1ZipFile

		' Everything below runs only when the archive file exists.
		If (File.Exists(szFile) = True) Then
			zipFile.Open(szFile)
			Try
			zipEntry = zipFile.Entries(szBackupFilename)
			' A missing entry ends the restore with False, and the Finally block still closes the
			' archive.
			If (zipEntry Is Nothing) Then
				Return False
			End If

			If (delProgress IsNot Nothing) Then
				delProgress(10)
			End If

			' If the temp file already exists, delete
			If (File.Exists(szTempFile) = True) Then
				File.Delete(szTempFile)
			End If

			' Extract backup file to temp location
			zipFile.Entries.Extract(szBackupFilename, szTempFile)

			If (delProgress IsNot Nothing) Then
				delProgress(15)
			End If

			' && Get the database name from the backup media's headers
			sbCmdHeaders.Append("RESTORE HEADERONLY FROM DISK = '")
			' Doubling single quotes keeps the path a valid T-SQL string literal.
			sbCmdHeaders.Append(Replace(szTempFile, "'", "''"))
			sbCmdHeaders.Append("'")

			If (delProgress IsNot Nothing) Then
				delProgress(25)
			End If

			dtHeaders = SQLServer.PopulateDataTable(sbCmdHeaders.ToString(), szMasterConnection)
			' With no header rows, the names fall back to szInstance and szBackupFilename.
			If (dtHeaders.Rows.Count = 0) Then
				szBackupName = szBackupFilename
				szDBName = szInstance
			Else
				szDBName = dtHeaders.Rows(0).Item("DatabaseName").ToString()
				szBackupName = SQLServer.NullToValue(dtHeaders.Rows(0).Item("BackupName"), szBackupFilename).ToString()
			End If

			If (delProgress IsNot Nothing) Then
				delProgress(35)
			End If

			' && Get the default directory
			szExistingFile = "SELECT FileName from SysFiles Where fileid = 1"
			' In master's sysfiles, fileid 1 is master's primary data file. Its directory becomes
			' the default folder for restored files that have no current location. Trim strips
			' padding from the fixed-width column.
			szDefDir = SQLServer.ExecuteScalar(szExistingFile, szMasterConnection, Nothing).ToString().Trim()
			szDefDir = Path.GetDirectoryName(szDefDir)

			' Reuses the same FROM DISK clause, so FILELISTONLY returns the logical and physical
			' names stored in the backup.
			sbCmdHeaders.Replace("HEADERONLY", "FILELISTONLY")

			' && Get the files that will be replaced on restore
			dtFiles = SQLServer.PopulateDataTable(sbCmdHeaders.ToString(), szMasterConnection)

			If (delProgress IsNot Nothing) Then
				delProgress(45)
			End If

			' && If the database already exists, obtain the existing file(s)
			If (DatabaseExists(szUser, szPW, szServer, szInstance) = True) Then
				dtFiles_Current = SQLServer.PopulateDataTable("SELECT * FROM SysFiles", SQLServer.BuildConnectionString(szUser, szPW, szServer, szInstance, False))
				' Keying on Name lets Rows.Find match each backup logical name to the current
				' database's file.
				keys(0) = dtFiles_Current.Columns("Name")
				dtFiles_Current.PrimaryKey = keys
			End If

			If (delProgress IsNot Nothing) Then
				delProgress(50)
			End If

			For Each dr In dtFiles.Rows
				szExistingFile = Nothing

				If (dtFiles_Current IsNot Nothing) Then
					foundDr = dtFiles_Current.Rows.Find(dr("LogicalName").ToString())
					If (foundDr IsNot Nothing) Then
						szExistingFile = foundDr("FileName").ToString().Trim()
					End If
				End If

				' Example: szInstance "Sales", backup physical name "D:\old\X_log.ldf", default
				' directory "C:\Data" gives "C:\Data\Sales.ldf".
				If (szExistingFile Is Nothing) Then
					' File does not exist, use the default directory
					szExistingFile = szInstance
					szExistingFile &= Path.GetExtension(dr("PhysicalName").ToString())
					szExistingFile = Path.Combine(szDefDir, szExistingFile)
				End If

				With sbCmdMove
					' A comma goes before every MOVE clause except the first.
					If (.Length > 0) Then
						.Append(", ")
					End If

					.Append("MOVE '")
					.Append(Replace(dr("LogicalName").ToString(), "'", "''"))
					.Append("' TO '")
					.Append(Replace(szExistingFile, "'", "''"))
					.Append("'")
				End With
			Next

			If (dtFiles_Current IsNot Nothing) Then
				dtFiles_Current.Dispose()
			End If
			dtFiles_Current = Nothing

			If (delProgress IsNot Nothing) Then
				delProgress(60)
			End If

			With sbCmdRestore
				.Append("RESTORE DATABASE [")
				' Doubling "]" keeps the name a valid bracketed identifier.
				.Append(Replace(szInstance, "]", "]]"))
				.Append("] FROM DISK = '")
				.Append(Replace(szTempFile, "'", "''"))
				' REPLACE overwrites any existing database with this name. The MOVE clauses follow
				' after a comma.
				.Append("' WITH REPLACE ")

				If (sbCmdMove.Length > 0) Then
					.Append(",")
					.Append(sbCmdMove.ToString())
				End If
			End With

			SQLServer.ExecuteSQL(sbCmdRestore.ToString(), szMasterConnection, 900)

			If (delProgress IsNot Nothing) Then
				delProgress(100)
			End If

			Finally
				' Closes the archive on every exit from the Try, including the early False return
				' and exceptions.
				zipFile.Close()
			End Try

		End If

		Return True
	End Function	' RestoreDatabase()

	''' <summary>
	''' Overwrites both the temp backup file and szFile. Progress is reported only at 0, 80 and 100
	''' percent.
	''' </summary>
	Public Shared Sub BackupDatabase(ByVal szUser As String, ByVal szPW As String, ByVal szServer As String, ByVal szInstance As String, ByVal szFile As String, ByVal szBackupFilename As String, Optional ByVal delProgress As BackupRestoreProgress = Nothing)

		Dim szMasterConnection As String = SQLServer.BuildConnectionString(szUser, szPW, szServer, "master")
		Dim sbCmd As New StringBuilder

		Dim szPath As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
		Dim szTempFile As String = Path.Combine(szPath, szBackupFilename)
		Dim ZipFile As C1ZipFile
		Dim szFilename As String

		' Name the ultimate zip file
		szFilename = szFile

		If (delProgress IsNot Nothing) Then
			delProgress(0)
		End If

		' Truncate log Backup database
		With sbCmd
			' TRUNCATE_ONLY discards log records without saving them, which lets the shrink that
			' follows reclaim log space.
			.Append("BACKUP LOG [")
			.Append(Replace(szInstance, "]", "]]"))
			.Append("] WITH TRUNCATE_ONLY")
		End With
		SQLServer.ExecuteSQL(sbCmd.ToString(), szMasterConnection, 900)

		' Shrink database
		With sbCmd
			' Setting Length to 0 clears the builder so it can be reused for the next command.
			.Length = 0
			.Append("DBCC SHRINKDATABASE ([")
			.Append(Replace(szInstance, "]", "]]"))
			.Append("],0,TRUNCATEONLY)")
		End With
		SQLServer.ExecuteSQL(sbCmd.ToString(), szMasterConnection, 900)

		' && Perform the backup
		With sbCmd
			.Length = 0
			.Append("BACKUP DATABASE [")
			.Append(Replace(szInstance, "]", "]]"))
			.Append("] TO DISK = '")
			.Append(Replace(szTempFile, "'", "''"))
			.Append("'")
			.Append(" WITH NAME = '")
			.Append(Replace(szBackupFilename, "'", "''"))
			.Append("'")
		End With

		' Clearing attributes first lets a read-only leftover be deleted; File.Delete throws on
		' read-only files.
		If (File.Exists(szTempFile) = True) Then
			File.SetAttributes(szTempFile, FileAttributes.Normal)
			File.Delete(szTempFile)
		End If

		SQLServer.ExecuteSQL(sbCmd.ToString(), szMasterConnection, 900)

		If (delProgress IsNot Nothing) Then
			delProgress(80)
		End If

		' The archive is always created fresh rather than added to.
		If (File.Exists(szFilename) = True) Then
			File.SetAttributes(szFilename, FileAttributes.Normal)
			File.Delete(szFilename)
		End If

		ZipFile = New C1ZipFile
		ZipFile.Create(szFilename)
		' RestoreDatabase later looks this entry up by szBackupFilename, so the stored name must
		' match it.
		ZipFile.Entries.Add(szTempFile)
		ZipFile.Close()
		ZipFile = Nothing

		If (delProgress IsNot Nothing) Then
			delProgress(100)
		End If

	End Sub	' BackupDatabase()

End Class	' SQLServerBackupRestore
