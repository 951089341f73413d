' Opens and maintains an Access report database and hands out cached report groups, logos and
' favorites built on its connection string. On construction it derives a template path and a
' lock-file path from the report database path. If it can take the lock, it upgrades the database
' from the template when the template's Version is higher, compacts it and releases the lock.
' Whenever the connection string changes, the cached report groups and logo are disposed and
' rebuilt lazily on next request. The class also exports rendered ActiveReports documents, raises
' run and progress events, and looks up display names and descriptions from an XML file beside the
' assembly.
Option Explicit On


Imports GARMEREX.Infrastructure
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Internet
Imports System.Text
Imports System.IO
Imports System.Reflection
imports System.Data.OleDb

Public Class CReportEngine
	Implements IDisposable

	''' <summary>
	''' OLE DB connection string for the application's data, stored and returned as given.
	''' </summary>
	Private m_szDataCS As String
	Private m_szReportDBCS As String
	Private m_szReportDBTemplateCS As String
	Private m_szAppName As String
	''' <summary>
	''' Path of the report database; UpgradeDatabase points this at a temporary file for a while and
	''' always restores it before returning.
	''' </summary>
	Private m_szReportDB As String
	Private m_szReportSecurity As String ' Pass-through variable when asking for a connection string
	Private m_szReportDBTemplate As String
	Private m_szUpdatePath As String
	''' <summary>
	''' Lock file path, built from the report database path, e.g. C:\Data\Reports.mdb gives
	''' C:\Data\Reports_DBLocked.lock.
	''' </summary>
	Private m_szDBLock As String

	''' <summary>
	''' Shared by ReportGroups and ReportGroupsAll, so whichever of them creates it first decides
	''' the flag it was built with.
	''' </summary>
	Private m_objReportGroups As CReportGroups
	Private m_bUseSQLClient As Boolean

	Private m_objLogo As CLogo
	Private m_objAssociationLogo As CAssociationLogo

	''' <summary>
	''' Created on first read of OptionalConditions, so callers never receive Nothing unless they
	''' assign it themselves.
	''' </summary>
	Private m_scConditions As System.Collections.Specialized.StringCollection

	Private m_objFavoritesFolder As CFavoriteItemFolder
	''' <summary>
	''' Set once the Favorites table has been looked for, so a database without that table is not
	''' queried again.
	''' </summary>
	Private m_bFavoritesChecked As Boolean

	Private m_bUseTrackingFields As Boolean
	Private m_bUseFormattingFields As Boolean
	Private m_bUseRTFFields As Boolean

	Private Const mc_szDBLock As String = "_DBLocked.lock"

	''' <summary>
	''' Open while this instance holds the lock; IsDBLocked checks it to tell its own lock file
	''' apart from another process's.
	''' </summary>
	Private m_objFileStreamLock As FileStream

	''' <summary>
	''' Exists only while UpgradeDatabase runs; the import/export progress handler writes to it.
	''' </summary>
	Private m_frmProg As frmProgress

	Private m_dsDescriptions As DataSet
	Private m_dtDescriptions As DataTable

	Event RunDynamic(sender As Object, e As RunReportEventArgs)
	Event RunStatic(sender As Object, e As RunReportEventArgs)

	''' <summary>
	''' KillObjects does not touch the association logo, so it is released here separately.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		KillObjects()
		If m_objAssociationLogo IsNot Nothing Then m_objAssociationLogo.Dispose()
		m_objAssociationLogo = Nothing
	End Sub

	Public Sub New(DataConnectionString As String, ReportDBName As String, ReportSecurityName As String, ApplicationName As String, _
		Optional UseSQLClient As Boolean = True, Optional ReportDBTemplateName As String = Nothing)

		Dim szAppUpdatesUrl As String
		Dim szDBLock As StringBuilder

		m_szDataCS = DataConnectionString
		m_szReportDB = ReportDBName
		m_szReportSecurity = ReportSecurityName
		m_szAppName = ApplicationName
		m_bUseSQLClient = UseSQLClient
		' Without an explicit template, the name gets _Template before the extension, e.g.
		' C:\Data\Reports.mdb gives C:\Data\Reports_Template.mdb.
		If ReportDBTemplateName Is Nothing Then
			Dim sbTemplate As StringBuilder

			sbTemplate = New StringBuilder
			With sbTemplate
				.Append(Path.Combine(Path.GetDirectoryName(ReportDBName), Path.GetFileNameWithoutExtension(ReportDBName)))
				.Append("_Template")
				.Append(Path.GetExtension(ReportDBName))
			End With
			m_szReportDBTemplate = sbTemplate.ToString
		Else
			m_szReportDBTemplate = ReportDBTemplateName
		End If

		szDBLock = New StringBuilder
		With szDBLock
			.Append(Path.Combine(Path.GetDirectoryName(ReportDBName), Path.GetFileNameWithoutExtension(ReportDBName)))
			.Append(mc_szDBLock)
		End With
		m_szDBLock = szDBLock.ToString

		BuildConnectionString()
		BuildConnectionStringTemplate()

		' The upgrade and compact run only when no other process holds the lock file and this
		' instance can open it; the Finally clause drops the lock even if the upgrade throws.
		If Not IsDBLocked() Then
			If DBLockIssue() Then
				' The field flags are read before the upgrade because UpgradeDatabase exports
				' through report groups that may depend on them.
				If File.Exists(m_szReportDB) Then
					m_bUseTrackingFields = ReportTrackingFieldsExist(m_szReportDBCS)
					m_bUseFormattingFields = ReportDataTypeFieldExists(m_szReportDBCS)
					m_bUseRTFFields = ReportRTFExists(m_szReportDBCS)
				End If
				Try
					UpgradeDatabase()
					CompactDatabase()
				Finally
					DBLockRemove()
				End Try
			End If
		End If

		'Get the description(s)
		LoadDescriptions()

		' Defaulted after the upgrade has run, so nothing during the upgrade sees the default.
		If m_szAppName Is Nothing OrElse m_szAppName.Length = 0 Then
			m_szAppName = "GARMEREX Report Engine"
		End If

		szAppUpdatesUrl = Configuration.ConfigurationSettings.AppSettings("GARMEREX.Infrastructure.Reports.UpdatesURL")
		UpdatePath = szAppUpdatesUrl

		' Read again because an upgrade may have replaced the database with one holding different
		' columns.
		m_bUseTrackingFields = ReportTrackingFieldsExist(m_szReportDBCS)
		m_bUseFormattingFields = ReportDataTypeFieldExists(m_szReportDBCS)
		m_bUseRTFFields = ReportRTFExists(m_szReportDBCS)

	End Sub

	Public Property ApplicationName() As String
		Get
			Return m_szAppName
		End Get
		Set(Value As String)
			m_szAppName = Value
		End Set
	End Property

	Public Property UpdatePath() As String
		Get
			Return m_szUpdatePath
		End Get
		Set(Value As String)
			m_szUpdatePath = Value
			' Ensures a trailing slash so file names can be appended, e.g. "updates" becomes
			' "updates/"; Nothing stays Nothing.
			If m_szUpdatePath IsNot Nothing AndAlso (Not m_szUpdatePath.EndsWith("/")) Then
				m_szUpdatePath &= "/"
			End If
		End Set
	End Property

	Public Property ReportDatabase() As String
		Get
			Return m_szReportDB
		End Get
		Set(Value As String)
			' Rebuilding the connection string disposes the cached report groups and logo when the
			' string actually changes.
			m_szReportDB = Value
			BuildConnectionString()
		End Set
	End Property

	Public Property ReportSecurity() As String
		Get
			Return m_szReportSecurity
		End Get
		Set(Value As String)
			m_szReportSecurity = Value
			BuildConnectionString()
		End Set
	End Property

	Public ReadOnly Property ReportDatabaseConnectionString() As String
		Get
            ' Blocks while another process holds the lock, pumping Windows messages in 500 ms
            ' rounds so the UI stays responsive; Abs keeps the timing working when TickCount wraps
            ' to a negative value.
            While IsDBLocked()
                Dim lTicks As Double

                lTicks = System.Environment.TickCount
                While System.Math.Abs(System.Environment.TickCount - lTicks) < 500
                    System.Windows.Forms.Application.DoEvents()
                End While
            End While

			Return m_szReportDBCS
		End Get
	End Property

	Public Property UseSQLClient As Boolean
		Get
			Return m_bUseSQLClient
		End Get
		Set(Value As Boolean)
			m_bUseSQLClient = Value
		End Set
	End Property

	Public Property DataConnectionString() As String
		Get
			Return m_szDataCS
		End Get
		Set(Value As String)
			m_szDataCS = Value
		End Set
	End Property

	Public Property OptionalConditions() As System.Collections.Specialized.StringCollection
		Get
			If m_scConditions Is Nothing Then m_scConditions = New Collections.Specialized.StringCollection
			Return m_scConditions
		End Get
		Set(Value As System.Collections.Specialized.StringCollection)
			m_scConditions = Value
		End Set
	End Property

	''' <summary>
	''' Treats the database as in use when it cannot be opened for writing for any reason, including
	''' the file not existing.
	''' </summary>
	Private Function DBInUse() As Boolean
		Dim bRet As Boolean = True
		Dim fs As FileStream

		Try
			fs = New FileStream(m_szReportDB, FileMode.Open, FileAccess.Write)
			bRet = False
			fs.Close()
		Catch ex As Exception
			bRet = True
		End Try

		Return bRet
	End Function

	''' <summary>
	''' When this instance holds no lock stream and the lock file exists, it tries to delete the
	''' file; deletion fails while another process keeps it open, and that counts as locked. A stale
	''' lock file is removed as a side effect.
	''' </summary>
	Private Function IsDBLocked() As Boolean
		If m_objFileStreamLock Is Nothing Then
			If File.Exists(m_szDBLock) Then
				Try
					File.Delete(m_szDBLock)
				Catch ex As Exception
					Return True
				End Try
			End If
		End If

		Return False
	End Function

	''' <summary>
	''' OpenOrCreate opens or creates the lock file and keeps the stream open, which holds the lock;
	''' any failure returns False.
	''' </summary>
	Private Function DBLockIssue() As Boolean
		Dim bRet As Boolean

		Try
			m_objFileStreamLock = New FileStream(m_szDBLock, FileMode.OpenOrCreate, FileAccess.ReadWrite)
			bRet = True
		Catch ex As Exception
			bRet = False
		End Try
		Return bRet
	End Function

	''' <summary>
	''' Closes the stream before deleting because the file cannot be deleted while this instance
	''' still has it open.
	''' </summary>
	Private Sub DBLockRemove()

		If m_objFileStreamLock IsNot Nothing Then
			m_objFileStreamLock.Close()
			m_objFileStreamLock = Nothing

			If File.Exists(m_szDBLock) Then
				File.Delete(m_szDBLock)
			End If
		End If
	End Sub

	Private Sub ImportExportProgressEventHandler(sender As Object, e As CImportExport.ImportExportEventArgs)
		m_frmProg.SetProgressFile(e.Message, e.Percentage)
	End Sub

	''' <summary>
	''' When the database is missing, the template is copied in its place. When the template's
	''' Version is higher, every report is exported and the database is backed up, then the template
	''' is copied to a temporary file and the reports are imported into it. The LastRun dates are
	''' restored and the temporary file is moved over the original path.
	''' </summary>
	Public Sub UpgradeDatabase()
		Dim bRet As Boolean
		Dim nOldVersion, nNewVersion As Integer
		Dim szVersionSQL As String = "SELECT Version FROM Version"
		Dim szOldReportDB As String
		Dim szNewDB As String
		Dim importexportc As CImportExport

		szOldReportDB = m_szReportDB
		bRet = True

		Try
			'Make sure the template is not marked read only, if it is it was installed as read-only
			'If they try to save it, it will throw an exception
			If File.Exists(m_szReportDBTemplate) Then
				File.SetAttributes(m_szReportDBTemplate, FileAttributes.Normal)

				If File.Exists(m_szReportDB) Then
					Dim dsExport As DataSet
					Dim dtAdmimExport As DataTable
					Dim szBackupFilename As String

					' A missing version value is read as 0, so a template with any positive
					' version triggers the upgrade.
					nOldVersion = Convert.ToInt32(ADO.OLEDB.ExecuteScalar(szVersionSQL, m_szReportDBCS, 0))
					nNewVersion = Convert.ToInt32(ADO.OLEDB.ExecuteScalar(szVersionSQL, m_szReportDBTemplateCS, 0))

					If nNewVersion > nOldVersion Then
						' Stays False until the last step succeeds, so the Finally block disposes
						' cached objects built against the temporary file if the upgrade stops
						' part way.
						bRet = False

						m_frmProg = New frmProgress
						m_frmProg.SetProgressOverall("Upgrading Database", 5)
						m_frmProg.Show()
						Application.DoEvents()

						m_frmProg.SetProgressFile("Initializing", 0)
						importexportc = New CImportExport

						AddHandler importexportc.Progress, AddressOf ImportExportProgressEventHandler
						m_frmProg.SetProgressFileValue(100)

						m_frmProg.SetProgressFile("Exporting Reports", 0)
						' dtAdmimExport is filled by ExportAll and holds the LastRun date of each
						' report, which is restored after the import.
						dsExport = importexportc.ExportAll(m_szReportDBCS, ReportGroupsAll, dtAdmimExport)
						m_frmProg.SetProgressOverallValue(25)

						m_frmProg.SetProgressFile("Copying Report Database", 0)
						Dim sbOldNewName As StringBuilder
						sbOldNewName = New StringBuilder
						With sbOldNewName
							' The backup name carries the old version, e.g. Reports.mdb at version
							' 3 is copied to Reports_Backup3.mdb, replacing any earlier backup
							' with that name.
							.Append(Path.Combine(Path.GetDirectoryName(m_szReportDB), Path.GetFileNameWithoutExtension(m_szReportDB)))
							.Append("_Backup")
							.Append(nOldVersion)
							.Append(Path.GetExtension(m_szReportDB))
						End With
						szBackupFilename = sbOldNewName.ToString
						If File.Exists(szBackupFilename) Then File.Delete(szBackupFilename)
						File.Copy(m_szReportDB, szBackupFilename)
						m_frmProg.SetProgressFileValue(35)

						'Makes sure the template it not read only
						szNewDB = Path.GetTempFileName
						m_szReportDB = szNewDB
						' GetTempFileName creates an empty file, which is deleted so File.Copy can
						' write the template under that name.
						If File.Exists(szNewDB) Then File.Delete(szNewDB)
						File.Copy(m_szReportDBTemplate, m_szReportDB)
						File.SetAttributes(m_szReportDB, FileAttributes.Normal)
						m_frmProg.SetProgressFileValue(60)

						' Points the connection string at the temporary copy, so the field checks
						' and the import below work on the new schema.
						BuildConnectionString()
						m_frmProg.SetProgressFileValue(85)

						m_bUseTrackingFields = ReportTrackingFieldsExist(m_szReportDBCS)
						m_bUseFormattingFields = ReportDataTypeFieldExists(m_szReportDBCS)
						m_bUseRTFFields = ReportRTFExists(m_szReportDBCS)
						m_frmProg.SetProgressFileValue(100)
						m_frmProg.SetProgressOverallValue(50)

						importexportc.ImportAll(dsExport, m_szReportDBCS, ReportGroupsAll, Nothing, False, False, True, 0, 100)
						m_frmProg.SetProgressOverallValue(80)

						m_frmProg.SetProgressFile("Cleaning up...", 0)
						Dim szUpdate As String = "UPDATE Report SET LastRun = {1} WHERE ReportID = {0}"
						Dim szSQL As String
						If dtAdmimExport IsNot Nothing Then
							Dim drRow As DataRow
							Dim szDate As String
							Dim nRet As Integer
							Dim nCurrent, nCount As Integer
							nCurrent = 0
							nCount = dtAdmimExport.Rows.Count

							' Each exported row becomes an UPDATE keyed by ReportID, with NULL
							' written for a missing date.
							For Each drRow In dtAdmimExport.Rows
								If drRow.IsNull("LastRun") Then
									szDate = "NULL"
								Else
									szDate = ADO.OLEDB.DateLiteral(Convert.ToDateTime(drRow("LastRun")), True, True)
								End If
								szSQL = String.Format(szUpdate, drRow("ReportID"), szDate)
								nRet = ADO.OLEDB.ExecuteSQL(szSQL, m_szReportDBCS)
								nCurrent += 1
								' Integer division gives whole percentages, e.g. row 3 of 8 gives
								' 300 \ 8 = 37; nCount is at least 1 whenever the loop body runs.
								m_frmProg.SetProgressFileValue((nCurrent * 100) \ nCount)
							Next
						End If

						m_frmProg.SetProgressOverallValue(95)
						m_frmProg.SetProgressFile("Loading Objects", 0)
						m_szReportDB = szOldReportDB
						If File.Exists(m_szReportDB) Then File.Delete(m_szReportDB)
						' The original was backed up above, so it is deleted and the upgraded
						' temporary file takes its name.
						File.Move(szNewDB, m_szReportDB)

						BuildConnectionString()
						m_frmProg.SetProgressFileValue(100)
						m_frmProg.SetProgressOverallValue(100)

						bRet = True
					End If
				Else
					File.Copy(m_szReportDBTemplate, m_szReportDB)
				End If
			End If
		Finally
			If m_frmProg IsNot Nothing Then
				m_frmProg.Close()
				m_frmProg.Dispose()
				Application.DoEvents()
			End If
			If importexportc IsNot Nothing Then
				RemoveHandler importexportc.Progress, AddressOf ImportExportProgressEventHandler
			End If

			' Runs on success and failure alike, so the engine always ends up pointing at the
			' original path; a temporary file left by a failure is deleted.
			m_szReportDB = szOldReportDB
			BuildConnectionString()
			If File.Exists(szNewDB) Then File.Delete(szNewDB)
			If Not bRet Then
				KillObjects()
			End If
		End Try
	End Sub

	''' <summary>
	''' Compares case-insensitively and clears cached objects only when the string really changes,
	''' so repeated calls with the same path keep the caches.
	''' </summary>
	Private Sub BuildConnectionString()
		Dim szCS As String

		szCS = ADO.OLEDB.BuildAccessConnectString(m_szReportDB, m_szReportSecurity, "GARMEREX Programs", "YOUR_SYSTEM_DB_PASSWORD")
		If String.Compare(szCS, m_szReportDBCS, True) <> 0 Then
			m_szReportDBCS = szCS
			KillObjects()
		End If
	End Sub

	''' <summary>
	''' Unlike BuildConnectionString, this never clears cached objects because nothing is built on
	''' the template.
	''' </summary>
	Private Sub BuildConnectionStringTemplate()
		Dim szCS As String

		szCS = ADO.OLEDB.BuildAccessConnectString(m_szReportDBTemplate, m_szReportSecurity, "GARMEREX Programs", "YOUR_SYSTEM_DB_PASSWORD")

		m_szReportDBTemplateCS = szCS
	End Sub

	''' <summary>
	''' Called whenever the connection string changes, so report groups and logos are reloaded from
	''' the current database.
	''' </summary>
	Private Sub KillObjects()
		If m_objReportGroups IsNot Nothing Then m_objReportGroups.Dispose()
		m_objReportGroups = Nothing

		If m_objLogo IsNot Nothing Then m_objLogo.Dispose()
		m_objLogo = Nothing
	End Sub

	Public Function ReportGroups() As CReportGroups
		If m_objReportGroups Is Nothing Then
			m_objReportGroups = New CReportGroups(Me, False)
		End If

		Return m_objReportGroups
	End Function

	''' <summary>
	''' Passes True where ReportGroups passes False; both return the same cached instance.
	''' </summary>
	Friend Function ReportGroupsAll() As CReportGroups
		If m_objReportGroups Is Nothing Then
			m_objReportGroups = New CReportGroups(Me, True)
		End If

		Return m_objReportGroups
	End Function

	''' <summary>
	''' Clears the cache so the next ReportGroups or ReportGroupsAll call builds a fresh instance.
	''' </summary>
	Friend Sub ReportGroupReload()
		m_objReportGroups = Nothing
	End Sub

	Public Function Logos() As CLogo
		If m_objLogo Is Nothing Then
			m_objLogo = New CLogo(Me)
		End If
		Return m_objLogo
	End Function

	Public Function AssociationLogos() As CAssociationLogo
		If m_objAssociationLogo Is Nothing Then
			m_objAssociationLogo = New CAssociationLogo(Me)
		End If

		Return m_objAssociationLogo
	End Function

	''' <summary>
	''' The wait cursor covers only construction; the form is returned unshown for the caller to
	''' display.
	''' </summary>
	Public Function ReportMenu() As frmReportMenu
		SetWaitCursor(True)
		Dim frm As frmReportMenu
		frm = New frmReportMenu(Me)
		SetWaitCursor(False)
		Return frm
	End Function

	''' <summary>
	''' Returns False without showing anything when the form reports it did not load; otherwise
	''' returns True only when the dialog closes with OK.
	''' </summary>
	Public Function ExportReports() As Boolean
		Dim bRet As Boolean
		SetWaitCursor(True)
		Dim frm As frmImportExport
		frm = New frmImportExport(Me, ImportExportModes.Export, GARMEREXConnectionMethod.LAN, Nothing)
		bRet = frm.LoadedOK
		SetWaitCursor(False)
		If bRet Then
			bRet = GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frm, True, Nothing) = System.Windows.Forms.DialogResult.OK
		End If
		Return bRet
	End Function

	Public Function ImportReports() As Boolean
		Dim bRet As Boolean
		SetWaitCursor(True)
		Dim frm As frmImportExport
		frm = New frmImportExport(Me, ImportExportModes.Import, GARMEREXConnectionMethod.LAN, Nothing)
		bRet = frm.LoadedOK
		SetWaitCursor(False)
		If bRet Then
			bRet = GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frm, True, Nothing) = System.Windows.Forms.DialogResult.OK
		End If
		Return bRet
	End Function

	''' <summary>
	''' Same flow as ImportReports, but the form is built with the association, club, password and
	''' connection method for a web import.
	''' </summary>
	Public Function ImportWebReports(ByVal nAssoc As Integer, ByVal nClub As Integer, ByVal szPassword As String, ByVal nMethod As GARMEREXConnectionMethod, Optional ByVal szDUN As String = Nothing) As Boolean
		Dim bRet As Boolean
		SetWaitCursor(True)
		Dim frm As frmImportExport
		frm = New frmImportExport(Me, nAssoc, nClub, szPassword, ImportExportModes.ImportFromWeb, nMethod, szDUN)
		bRet = frm.LoadedOK
		SetWaitCursor(False)
		If bRet Then
			bRet = GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frm, True, Nothing) = System.Windows.Forms.DialogResult.OK
		End If
		Return bRet
	End Function


	Public Sub ExportReportToFile(ByVal ARDocument As DataDynamics.ActiveReports.Document.Document, _
		ByVal Filename As String, ByVal nFormat As ReportExportFormats, _
		Optional ByVal Title As String = Nothing)

		Try

			' A format not listed here writes no file and raises no error.
			Select Case nFormat
				Case ReportExportFormats.PDF
					Dim pdf As New DataDynamics.ActiveReports.Export.Pdf.PdfExport
					pdf.Export(ARDocument, Filename)
					pdf = Nothing

				Case ReportExportFormats.Excel
					Dim xls As New DataDynamics.ActiveReports.Export.Xls.XlsExport
					With xls
						.AutoRowHeight = True
						.Export(ARDocument, Filename)
					End With
					xls = Nothing

				' Text and CSV share one exporter and differ only in the delimiter, tab or comma;
				' empty lines are left out.
				Case ReportExportFormats.Text, ReportExportFormats.CSV
					Dim text As New DataDynamics.ActiveReports.Export.Text.TextExport
					With text
						Select Case nFormat
							Case ReportExportFormats.Text
								.TextDelimiter = vbTab
							Case ReportExportFormats.CSV
								.TextDelimiter = ","
						End Select
						.SupressEmptyLines = True
						.Export(ARDocument, Filename)
					End With
					text = Nothing

				Case ReportExportFormats.HTML
					Dim html As New DataDynamics.ActiveReports.Export.Html.HtmlExport
					With html
						.OutputType = DataDynamics.ActiveReports.Export.Html.HtmlOutputType.DynamicHtml
						.IncludeHtmlHeader = True
						.Title = Title
						.Export(ARDocument, Filename)
					End With
					html = Nothing

				' Word and RTF both produce RTF output.
				Case ReportExportFormats.Word, ReportExportFormats.RTF
					Dim rtf As New DataDynamics.ActiveReports.Export.Rtf.RtfExport
					With rtf
						.Export(ARDocument, Filename)
					End With
					rtf = Nothing

				Case ReportExportFormats.TIFF
					Dim tiff As New DataDynamics.ActiveReports.Export.Tiff.TiffExport
					With tiff
						.Export(ARDocument, Filename)
					End With
					tiff = Nothing

			End Select
		Catch ex As Exception
			' Any export failure reaches the caller wrapped in ReportEngineException.
			Throw New ReportEngineException(ex)
		End Try
	End Sub

	''' <summary>
	''' Carries a report, a whole percentage and a message to RunReportProgress handlers; as a
	''' structure it is copied when passed, so changes a handler makes are not seen by the raiser.
	''' </summary>
	Public Structure RunReportProgressEventArgs
		Private m_objReport As CReport
		Private m_nPct As Integer
		Private m_szMessage As String

		Friend Sub New(ByVal objReport As CReport, ByVal Pct As Integer, ByVal Message As String)
			m_objReport = objReport
			m_nPct = Pct
			m_szMessage = Message
		End Sub

		Friend Sub New(ByVal objReport As CReport, ByVal Pct As Single, ByVal Message As String)
			m_objReport = objReport
			' Convert.ToInt32 rounds half to even, e.g. 42.5 becomes 42 and 43.5 becomes 44.
			m_nPct = Convert.ToInt32(Pct)
			m_szMessage = Message
		End Sub

		Friend Sub New(ByVal objReport As CReport, ByVal Pct As Double, ByVal Message As String)
			m_objReport = objReport
			m_nPct = Convert.ToInt32(Pct)
			m_szMessage = Message
		End Sub

		Public ReadOnly Property Value() As Integer
			Get
				Return m_nPct
			End Get
		End Property

		Public ReadOnly Property [Text]() As String
			Get
				Return m_szMessage
			End Get
		End Property

		Friend Sub SetValue(ByVal nPct As Integer)
			m_nPct = nPct
		End Sub

		Friend Sub SetValue(ByVal nPct As Single)
			m_nPct = Convert.ToInt32(nPct)
		End Sub

		Friend Sub SetValue(ByVal nPct As Double)
			m_nPct = Convert.ToInt32(nPct)
		End Sub

		Friend Sub SetText(ByVal szText As String)
			m_szMessage = szText
		End Sub

		Public ReadOnly Property Report() As CReport
			Get
				Return m_objReport
			End Get
		End Property
	End Structure

	Public Class RunReportEventArgs
		Private m_objReport As CReport

		Friend Sub New(ByVal objRpt As CReport)
			m_objReport = objRpt
		End Sub

		Public ReadOnly Property Report() As CReport
			Get
				Return m_objReport
			End Get
		End Property
	End Class

	Public Event RunReportProgress(sender As Object, e As RunReportProgressEventArgs)

	''' <summary>
	''' Wraps the values in a new progress structure so callers need not build one.
	''' </summary>
	Friend Sub RaiseRunReport(objReport As CReport, Value As Integer, [Text] As String)
		RaiseEvent RunReportProgress(Me, New RunReportProgressEventArgs(objReport, Value, [Text]))
	End Sub

	Friend Sub RaiseRunReport(structProgress As RunReportProgressEventArgs)
		RaiseEvent RunReportProgress(Me, structProgress)
	End Sub

	Friend Sub RaiseRunDynamic(objRpt As CReport)
		RaiseEvent RunDynamic(Me, New RunReportEventArgs(objRpt))
	End Sub

	Friend Sub RaiseRunStatic(objRpt As CReport)
		RaiseEvent RunStatic(Me, New RunReportEventArgs(objRpt))
	End Sub

	''' <summary>
	''' Compacts by running GHINCPDB.EXE from the assembly's folder, hidden, passing the quoted
	''' database path, a fixed account name and password, and the security file. The -1 timeout
	''' waits for it to finish. Does nothing when the program is absent or no connection string
	''' exists. Errors are ignored and the wait cursor is still reset.
	''' </summary>
	Friend Sub CompactDatabase()
		Try
			SetWaitCursor(True)

			If m_szReportDBCS IsNot Nothing AndAlso m_szReportDBCS.Length > 0 Then
				Dim szPath As String
				Dim applx As Assembly
				Dim sb As StringBuilder

				applx = Assembly.GetAssembly(Me.GetType)
				szPath = applx.Location

				'Runs the program GHINCPDB.EXE to compact the report database
				sb = New StringBuilder
				szPath = Path.GetDirectoryName(szPath)
				szPath = Path.Combine(szPath, "GHINCPDB.EXE")

				If File.Exists(szPath) Then
					sb.Append(szPath)
					sb.Append(" """)
					sb.Append(m_szReportDB)
					sb.Append(""" """)
					sb.Append("GARMEREX Programs")
					sb.Append(""" """)
					sb.Append("YOUR_SYSTEM_DB_PASSWORD")
					sb.Append(""" """)
					sb.Append(m_szReportSecurity)
					sb.Append("""")

					Shell(sb.ToString, AppWinStyle.Hide, True, -1)
				End If
			End If
		Catch ex As Exception
			'Don't really care
		End Try
		SetWaitCursor(False)
	End Sub

	''' <summary>
	''' Reads an XML file named after the assembly from the same folder, e.g. Reports.dll gives
	''' Reports.XML, and keys its Desc table on ObjName and PropName for the lookups below.
	''' </summary>
	Friend Sub LoadDescriptions()
		Dim szPath As String
		Dim szFile As String
		Dim applx As Assembly

		applx = Assembly.GetAssembly(Me.GetType())
		szPath = applx.Location
		szFile = Path.GetFileNameWithoutExtension(szPath)
		szFile = String.Format("{0}.XML", szFile)
		szPath = Path.Combine(Path.GetDirectoryName(szPath), szFile)

		If File.Exists(szPath) Then
			m_dsDescriptions = New DataSet
			m_dsDescriptions.ReadXml(szPath)
			If m_dsDescriptions.Tables.Contains("Desc") Then
				m_dtDescriptions = m_dsDescriptions.Tables("Desc")
				m_dtDescriptions.PrimaryKey = New DataColumn() {m_dtDescriptions.Columns("ObjName"), m_dtDescriptions.Columns("PropName")}
			End If
		End If
	End Sub

	''' <summary>
	''' Looks up a row by the object's short runtime type name and the property name, e.g.
	''' ("CReport", "Title"), and returns its DisplayName. Falls back to the property name when the
	''' file, the row or the display name is missing.
	''' </summary>
	Friend Function GetIntelligentNameFromXML(ByVal objDesc As Object, ByVal szPropertyName As String) As String
		Dim drRow As DataRow
		Dim szObjectName As String
		Dim szRet As String

		If m_dtDescriptions IsNot Nothing Then
			szObjectName = objDesc.GetType().Name
			drRow = m_dtDescriptions.Rows.Find(New Object() {szObjectName, szPropertyName})
			If drRow IsNot Nothing Then
				szRet = drRow("DisplayName").ToString
			End If
		End If
		If General.StringEmpty(szRet) Then szRet = szPropertyName

		Return szRet
	End Function

	''' <summary>
	''' Uses the same lookup as GetIntelligentNameFromXML, but returns Nothing when no row is found,
	''' with no fallback.
	''' </summary>
	Friend Function GetDescriptionFromXML(ByVal objDesc As Object, ByVal szPropertyName As String) As String
		Dim drRow As DataRow
		Dim szObjectName As String
		Dim szRet As String

		If m_dtDescriptions IsNot Nothing Then
			szObjectName = objDesc.GetType().Name
			drRow = m_dtDescriptions.Rows.Find(New Object() {szObjectName, szPropertyName})
			If drRow IsNot Nothing Then
				Return drRow("Description").ToString
            End If
        End If

		Return szRet
    End Function

	''' <summary>
	''' Schema columns for a table named Favorites show whether it exists; without it this returns
	''' Nothing every time and never queries again.
	''' </summary>
	Public ReadOnly Property Favorites() As CFavoriteItemFolder
		Get
			If m_objFavoritesFolder Is Nothing AndAlso (Not m_bFavoritesChecked) Then
				Dim dt As DataTable
				Dim dbCN As OleDbConnection
				dbCN = New OleDbConnection(m_szReportDBCS)
				dbCN.Open()

				'Gets column schema for the Favorites table
				dt = dbCN.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, "Favorites"})

				If dt IsNot Nothing AndAlso dt.Rows.Count <> 0 Then
					m_objFavoritesFolder = New CFavoriteItemFolder(Me)
				End If

				dbCN.Close()
				dbCN = Nothing
				m_bFavoritesChecked = True
			End If

			Return m_objFavoritesFolder
		End Get
	End Property

	''' <summary>
	''' Set from the database schema in the constructor and after an upgrade, and not refreshed when
	''' ReportDatabase changes.
	''' </summary>
	Friend ReadOnly Property TrackingFieldsExist() As Boolean
		Get
			Return m_bUseTrackingFields
		End Get
	End Property

	Friend ReadOnly Property DataTypeFieldExists() As Boolean
		Get
			Return m_bUseFormattingFields
		End Get
	End Property

	Friend ReadOnly Property RTFFieldsExist() As Boolean
		Get
			Return m_bUseRTFFields
		End Get
	End Property
End Class
