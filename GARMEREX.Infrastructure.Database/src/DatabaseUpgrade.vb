' Applies SQL upgrade scripts to a database, one transaction per script file, and moves each
' script that succeeds into a SQLProcessed folder beside it. UpgradeFromDirectory holds a lock
' file in the script folder and runs each .sql file there, in sorted order, through ProcessFile,
' stopping at the first file that returns False. UpgradeFromFile runs a single file. ProcessFile
' splits the text into batches on GO lines and runs them over OleDb or SqlClient, reporting
' progress within the range its caller hands down.
Imports System.Environment
Imports System.IO

''' <summary>
''' Other runs the scripts through OleDb; SQLServer and TPP (the program's own SQL Server
''' database) run them through SqlClient.
''' </summary>
Public Enum DatabaseUpgradeType
  SQLServer
  Other
  TPP
End Enum

''' <summary>
''' Values follow declaration order, so a version-check scalar of 0 means FileProcessed, 1 means OK
''' and 2 means OutOfSync.
''' </summary>
Public Enum DatabaseVersionCheckStatus
  FileProcessed
  OK
  OutOfSync
End Enum

Public Class DatabaseUpgrade
  Public Const ProcessedDirectory As String = "SQLProcessed"
  ''' <summary>
  ''' A batch containing this text, in any letter case, has the marker removed and is run as a
  ''' scalar query read as a DatabaseVersionCheckStatus.
  ''' </summary>
  Private Const mc_szVersionCheck As String = "-- GARMEREX Version Check"
  ''' <summary>
  ''' Held open in the script folder while UpgradeFromDirectory runs, so a second caller waits
  ''' instead of running the same scripts.
  ''' </summary>
  Private Const mc_szLockingFile As String = "DBUpdateLock.lock"

  ''' <summary>
  ''' Commits only if bRv is still True after the batches. A script error rolls back and is rethrown
  ''' once the bar reaches nPctEnd. A file longer than Integer.MaxValue bytes runs nothing and
  ''' returns False without an exception.
  ''' </summary>
  Private Shared Function ProcessFile(ByVal DatabaseType As DatabaseUpgradeType, ByVal ConnectionString As String, ByVal FilePath As String, _
    ByVal frmP As frmProgress, ByVal nPctStart As Integer, ByVal nPctEnd As Integer, Optional ByRef szErrorFile As String = Nothing) As Boolean
    Dim mws As System.Globalization.CompareInfo = System.Globalization.CultureInfo.CurrentCulture.CompareInfo
    Dim e As Exception
    Dim bRv As Boolean
    Dim dirProcessed As DirectoryInfo
    Dim nRange As Integer
    Dim nStart As Integer
    Dim nStep As Integer
    Dim nPctTmp As Integer
    Dim cn As OleDb.OleDbConnection
    Dim td As OleDb.OleDbTransaction
    Dim sqlCn As SqlClient.SqlConnection
    Dim sqlTd As SqlClient.SqlTransaction
    Dim szFileContent As String
    Dim nIndexStart As Integer
    Dim nIndex As Integer
    Dim bRead As Boolean
    Dim szScript As String
    Dim nCt As Integer
    Dim szErrorMessage As String

    ' Setup uses fixed fractions of this span, so from 0 to 100 the bar reports 10, 15, 25 and 40.
    nRange = nPctEnd - nPctStart
    If DatabaseType = Database.DatabaseUpgradeType.Other Then
      cn = New System.Data.OleDb.OleDbConnection(ConnectionString)
      cn.Open()
      td = cn.BeginTransaction()
    Else
      sqlCn = New System.Data.SqlClient.SqlConnection(ConnectionString)
      sqlCn.Open()
      sqlTd = sqlCn.BeginTransaction()
    End If
    Try
    If frmP IsNot Nothing Then
      frmP.ProgressPct = nPctStart + Convert.ToInt32(0.1 * nRange)
    End If
    Dim fs As IO.FileStream = IO.File.OpenRead(FilePath)
    If frmP IsNot Nothing Then
      frmP.ProgressPct = nPctStart + Convert.ToInt32(0.15 * nRange)
    End If
    bRv = False
    If fs.Length <= Integer.MaxValue Then
      bRv = True
      nCt = CType(fs.Length, Integer)
      Dim arrBytes(nCt - 1) As Byte
      fs.Read(arrBytes, 0, nCt)
      ' ASCII decoding turns any non-ASCII bytes in the script into question marks.
      szFileContent = System.Text.Encoding.ASCII.GetString(arrBytes)
    End If
    If frmP IsNot Nothing Then
      frmP.ProgressPct = nPctStart + Convert.ToInt32(0.25 * nRange)
    End If
    fs.Close()
    fs = Nothing
    szErrorMessage = IO.Path.GetDirectoryName(FilePath)
    szErrorMessage = IO.Path.Combine(szErrorMessage, Database.DatabaseUpgrade.ProcessedDirectory)
    If Not Directory.Exists(szErrorMessage) Then
      Directory.CreateDirectory(szErrorMessage)
    End If
    dirProcessed = New DirectoryInfo(szErrorMessage)
    dirProcessed.Attributes = FileAttributes.Normal

    If frmP IsNot Nothing Then
      frmP.ProgressPct = nPctStart + Convert.ToInt32(0.4 * nRange)
    End If

    If bRv Then
      Dim bOK As Boolean
      Dim arrStatements As New ArrayList
      Dim nNext As Integer
      Dim szCheck As String
      Dim szGo As String

      bOK = True
      ' Batches split on a line that starts with the word GO, matched case-insensitively. GO itself is never
      ' sent.
      szGo = vbNewLine & "GO"
      ' The separator is CR LF plus GO, four characters, so a GO on the file's first line is not a
      ' separator.
      nNext = mws.IndexOf(szFileContent, szGo, System.Globalization.CompareOptions.IgnoreCase)
      While nNext >= 0
        ' A GO followed by a non-space character, such as GOTO, belongs to the SQL and the search
        ' resumes past it; a GO ending the file is accepted.
        If nNext + 4 < szFileContent.Length AndAlso Not Char.IsWhiteSpace(szFileContent, nNext + 4) Then
          nNext = mws.IndexOf(szFileContent, szGo, nNext + 4, System.Globalization.CompareOptions.IgnoreCase)
          Continue While
        End If
        nIndexStart = nNext
        szScript = szFileContent.Substring(nIndex, nIndexStart - nIndex)
        arrStatements.Add(szScript)

        nIndex = nIndexStart + 4
        nNext = mws.IndexOf(szFileContent, szGo, nIndex, System.Globalization.CompareOptions.IgnoreCase)
      End While
      If szFileContent.Substring(nIndex).Trim().Length > 0 Then
        arrStatements.Add(szFileContent.Substring(nIndex))
      End If

      If frmP IsNot Nothing Then
        ' Batches share the second half of the span, scaled by 0.98: from 0 to 100, nStart is 50
        ' and nRange 49, so with 7 batches each advances the bar by 7.
        nStart = nPctStart + Convert.ToInt32(0.5 * nRange)
        nRange = nPctEnd - nStart
        nRange = Convert.ToInt32(nRange * 0.98)
        frmP.ProgressPct = nStart
      End If

      For nIndex = 0 To arrStatements.Count - 1
        If bOK Then
          szScript = Convert.ToString(arrStatements(nIndex))
          nNext = mws.IndexOf(szScript, mc_szVersionCheck, System.Globalization.CompareOptions.IgnoreCase)
          If nNext >= 0 Then
            'This is a version check, don't run with the other statements. Rather, we will capture the number returned which is an indicator of processing status
            szScript = szScript.Remove(nNext, mc_szVersionCheck.Length)
            szScript = szScript.Trim()
            Try
              Dim status As DatabaseVersionCheckStatus = DatabaseVersionCheckStatus.OK
              If DatabaseType = Database.DatabaseUpgradeType.Other Then
                status = CType(GARMEREX.Infrastructure.ADO.OLEDB.ExecuteScalar(szScript, td, Nothing), DatabaseVersionCheckStatus)
              Else
                status = CType(GARMEREX.Infrastructure.ADO.SQLServer.ExecuteScalar(szScript, sqlTd, Nothing), DatabaseVersionCheckStatus)
              End If
              ' FileProcessed sets bOK False, so later batches are skipped while bRv stays True
              ' and the file is still committed and moved. OutOfSync throws, and the Catch below
              ' turns it into a rollback.
              bOK = (status = DatabaseVersionCheckStatus.OK)
              If status = DatabaseVersionCheckStatus.OutOfSync Then
                Throw New DatabaseScriptOutOfSyncError(IO.Path.GetFileName(FilePath))
              End If
            Catch ex As Exception
              ' Holding the error in e lets the transaction roll back on the normal path before
              ' the exception is rethrown at the end.
              e = ex
              bRv = False
              Exit For
            End Try
          Else
            Try
              If DatabaseType = Database.DatabaseUpgradeType.Other Then
                GARMEREX.Infrastructure.ADO.OLEDB.ExecuteSQL(szScript, td)
              Else
                GARMEREX.Infrastructure.ADO.SQLServer.ExecuteSQL(szScript, sqlTd)
              End If
            Catch ex As Exception
              e = ex
              bRv = False
              Exit For
            End Try
          End If
        End If
        If frmP IsNot Nothing Then
          frmP.ProgressPct = nStart + Convert.ToInt32(((nIndex + 1) * nRange) / arrStatements.Count)
        End If
      Next
    End If

    If DatabaseType = Database.DatabaseUpgradeType.Other Then
      If bRv Then
        td.Commit()
      Else
        td.Rollback()
      End If
      td = Nothing
      cn.Close()
      cn = Nothing
    Else
      If bRv Then
        sqlTd.Commit()
      Else
        sqlTd.Rollback()
      End If
      sqlTd = Nothing
      sqlCn.Close()
      sqlCn = Nothing
    End If
    Catch
      ' Reached for failures outside the per-batch handlers, such as reading the file. Rollback
      ' errors are ignored so the original exception is rethrown.
      Try
        If td IsNot Nothing Then td.Rollback()
        If sqlTd IsNot Nothing Then sqlTd.Rollback()
      Catch
      End Try
      If cn IsNot Nothing Then cn.Close()
      If sqlCn IsNot Nothing Then sqlCn.Close()
      Throw
    End Try

    If frmP IsNot Nothing Then
      frmP.ProgressPct = nPctEnd
    End If
    If bRv Then
      szErrorMessage = IO.Path.Combine(szErrorMessage, IO.Path.GetFileName(FilePath))
      ' An earlier copy with the same name is replaced; resetting its attributes lets a read-only
      ' copy be deleted.
      If IO.File.Exists(szErrorMessage) Then
        IO.File.SetAttributes(szErrorMessage, FileAttributes.Normal)
        IO.File.Delete(szErrorMessage)
      End If
      IO.File.Move(FilePath, szErrorMessage)
    ElseIf e IsNot Nothing Then
      Throw e
    End If
    Return bRv
  End Function

  ''' <summary>
  ''' Runs one file over the full 0 to 100 range. Exceptions are swallowed, so any failure shows
  ''' only as a False return.
  ''' </summary>
  Public Shared Function UpgradeFromFile(ByVal DatabaseType As DatabaseUpgradeType, ByVal ConnectionString As String, ByVal FilePath As String, Optional ByVal ShowProgress As Boolean = True) As Boolean
    Dim bRv As Boolean
    Dim frmP As frmProgress
    Dim szError As String

    If ShowProgress Then
      frmP = New frmProgress()
      frmP.ProgressSet("Updating Database...", 0)
      frmP.Show()
      Application.DoEvents()
    End If

    Try
      bRv = ProcessFile(DatabaseType, ConnectionString, FilePath, frmP, 0, 100, szError)
    Catch ex As Exception
    Finally
      If ShowProgress Then
        frmP.Close()
        frmP.Dispose()
        frmP = Nothing
      End If
    End Try
    Return bRv
  End Function
  ''' <summary>
  ''' When another caller holds the lock, this waits for it to finish and returns True without
  ''' running scripts. Otherwise it returns the last file's result.
  ''' </summary>
  Public Shared Function UpgradeFromDirectory(ByVal DatabaseType As DatabaseUpgradeType, ByVal ConnectionString As String, ByVal UpgradeScriptPath As String, Optional ByVal ShowProgress As Boolean = True) As Boolean
    Dim bRv As Boolean
    Dim szUpgradeFilePath As String
    Dim szFile As String
    Dim szSQLFiles() As String
    Dim nFiles As Integer
    Dim nCurFile As Integer
    Dim nNextFile As Integer
    Dim frmP As frmProgress
    Dim nNextPct As Integer
    Dim nCurPct As Integer
    Dim szErrorFile As String
    Dim szLocking As String
    Dim objFS As System.IO.FileStream

    szLocking = IO.Path.Combine(UpgradeScriptPath, mc_szLockingFile)
    bRv = True

    ' True means the existing lock file could not be deleted because another caller has it open.
    ' Polling every 250 ms ends once a delete succeeds.
    If IsUpdateInProgress(szLocking, True, objFS) Then
      While IsUpdateInProgress(szLocking, False)
        Threading.Thread.Sleep(250)
        Application.DoEvents()
      End While

      bRv = True
    Else
      Try
        szSQLFiles = System.IO.Directory.GetFiles(UpgradeScriptPath, "*.sql")
        System.Array.Sort(szSQLFiles)
        nFiles = szSQLFiles.Length
        If nFiles > 0 Then
          If ShowProgress Then
            frmP = New frmProgress()
            frmP.ProgressSet("Updating Database...", 0)
            frmP.Show()
            Application.DoEvents()
          End If
          Try
            For Each szFile In szSQLFiles
              If ShowProgress Then
                nCurFile += 1
                nCurPct = nNextPct
                ' Each file gets an equal slice of the bar, so with 4 files the second runs from
                ' 25 to 50.
                nNextPct = (nCurFile * 100) \ nFiles
              End If
              szUpgradeFilePath = szFile
              If System.IO.File.Exists(szUpgradeFilePath) Then
                bRv = ProcessFile(DatabaseType, ConnectionString, szUpgradeFilePath, frmP, nCurPct, nNextPct, szErrorFile)
              End If
              If ShowProgress Then
                frmP.ProgressPct = nNextPct
              End If
              If Not bRv Then
                Exit For
              End If
            Next
          Catch ex As Exception
            Throw ex
          Finally
            If ShowProgress Then
              frmP.Close()
              frmP.Dispose()
              frmP = Nothing
            End If
          End Try
        End If
      Catch ex As Exception
        Throw ex
      Finally
        If objFS IsNot Nothing Then objFS.Close()
        objFS = Nothing
        If System.IO.File.Exists(szLocking) Then
          ' With its stream closed, the lock file can now be deleted, which releases any waiting
          ' caller.
          IsUpdateInProgress(szLocking, False)
        End If
      End Try
    End If

    Return bRv
  End Function
  ''' <summary>
  ''' Returns True only when deleting or creating the lock file throws. A created stream stays open
  ''' in objFileStream, and because it does not share delete access, other callers cannot remove the
  ''' file.
  ''' </summary>
  Private Overloads Shared Function IsUpdateInProgress(ByVal szLockingFile As String, ByVal bCreateLockingFile As Boolean, Optional ByRef objFileStream As FileStream = Nothing) As Boolean
    Try
      If File.Exists(szLockingFile) Then
        File.Delete(szLockingFile)
      End If
      If bCreateLockingFile Then
        objFileStream = New System.IO.FileStream(szLockingFile, IO.FileMode.Create)
      End If
    Catch ex As Exception
      Return True
    End Try
    Return False
  End Function
End Class
Public Class DatabaseScriptOutOfSyncError
  Inherits Exception

  Private m_szFile As String
  Public Sub New(ByVal szFile As String)
    MyBase.New()
    m_szFile = szFile
  End Sub

  Public Overrides ReadOnly Property Message() As String
    Get
      Return String.Format("The database script, {0}, could not be processed because it was out of sync with the rest of the files.", m_szFile)
    End Get
  End Property
End Class
