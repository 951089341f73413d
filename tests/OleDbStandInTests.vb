Imports System.Data.OleDb
Imports System.IO
Imports NUnit.Framework
Imports GARMEREX.Infrastructure.ADO

''' <summary>
''' Rules of the OLEDB helpers of GARMEREX.Infrastructure.ADO on a report database, run through the Jet stand-in (stubs/OleDb) on a
''' new database file for each test.
''' </summary>
<TestFixture>
Public Class OleDbHelperTests

  Private m_szFile As String
  Private m_szConnect As String

  <SetUp>
  Public Sub CreateDatabase()
    m_szFile = Path.Combine(Path.GetTempPath(), "OleDbHelper" & Guid.NewGuid().ToString("N") & ".mdb")
    File.WriteAllBytes(m_szFile, New Byte() {})
    m_szConnect = OLEDB.BuildAccessConnectString(m_szFile, "", "Admin", "")
    OLEDB.ExecuteSQL("CREATE TABLE Report (ReportID COUNTER PRIMARY KEY, Name TEXT(255) NOT NULL, OptionForm TEXT(255), LastRun DATETIME, Hidden YESNO)", m_szConnect)
    OLEDB.ExecuteSQL("CREATE PROCEDURE ReportInsert (szName Text(255), szOptionForm Text(255)) AS INSERT INTO Report (Name, OptionForm) VALUES (szName, szOptionForm)", m_szConnect)
    OLEDB.ExecuteSQL("CREATE PROCEDURE ReportList (nReportID Long) AS SELECT ReportID, Name FROM Report WHERE ReportID = nReportID", m_szConnect)
  End Sub

  <TearDown>
  Public Sub DeleteDatabase()
    If File.Exists(m_szFile) Then File.Delete(m_szFile)
  End Sub

  Private Function InsertCommand(ByVal szName As String, ByVal szOptionForm As String) As OleDbCommand
    Dim com As New OleDbCommand("ReportInsert")
    OLEDB.CreateParameter(com.Parameters, "szName", OleDbType.VarChar, szName, , 255)
    OLEDB.CreateParameter(com.Parameters, "szOptionForm", OleDbType.VarChar, szOptionForm, , 255)
    Return com
  End Function

  <Test>
  Public Sub SavedReportsAreReadBackByTheKeysTheInsertsReturned()
    Dim nFirst, nSecond As Integer

    Using cn As New OleDbConnection(m_szConnect)
      cn.Open()
      Dim objTrans As OleDbTransaction = cn.BeginTransaction()
      Dim com As OleDbCommand = InsertCommand("Leaderboard", "frmOptions")
      nFirst = OLEDB.ExecuteStoredProcWithIdentity(com, objTrans)
      com.Parameters("szName").Value = "Pairings"
      nSecond = OLEDB.ExecuteStoredProcWithIdentity(com, objTrans)
      objTrans.Commit()
    End Using

    Dim comList As New OleDbCommand("ReportList")
    comList.Parameters.Add("nReportID", OleDbType.Integer).Value = nSecond
    Dim ds As DataSet = OLEDB.ExecuteStoredProcWithQuery(comList, m_szConnect)

    Assert.AreEqual(nFirst + 1, nSecond)
    Assert.AreEqual("Table0", ds.Tables(0).TableName)
    Assert.AreEqual(1, ds.Tables(0).Rows.Count)
    Assert.AreEqual("Pairings", ds.Tables(0).Rows(0)("Name"))
  End Sub

  <Test>
  Public Sub CommandRunInATransactionIsLeftWithoutItAndRollsBackWithIt()
    Dim com As OleDbCommand = InsertCommand("Leaderboard", "frmOptions")

    Using cn As New OleDbConnection(m_szConnect)
      cn.Open()
      Dim objTrans As OleDbTransaction = cn.BeginTransaction()
      Assert.AreEqual(1, OLEDB.ExecuteStoredProc(com, objTrans))
      Assert.IsNull(com.Transaction)
      Assert.IsNull(com.Connection)
      objTrans.Rollback()
    End Using

    Assert.AreEqual(0, OLEDB.ExecuteScalar("SELECT Count(*) FROM Report", m_szConnect))
  End Sub

  <Test>
  Public Sub EmptyValueIsStoredAsNullAndNullOrNoRowGivesTheNullValue()
    OLEDB.ExecuteStoredProc(InsertCommand("Leaderboard", ""), m_szConnect)

    Assert.AreEqual("none", OLEDB.ExecuteScalar("SELECT OptionForm FROM Report", m_szConnect, "none"))
    Assert.AreEqual("none", OLEDB.ExecuteScalar("SELECT Name FROM Report WHERE ReportID = 99", m_szConnect, "none"))
    Assert.AreEqual("Leaderboard", OLEDB.ExecuteScalar("SELECT Name FROM Report", m_szConnect, "none"))
  End Sub

  <Test>
  Public Sub DateLiteralStoresTheMomentToTheSecond()
    Dim dtRun As Date = #3/5/2024 2:07:09 PM#

    OLEDB.ExecuteStoredProc(InsertCommand("Leaderboard", "frmOptions"), m_szConnect)
    OLEDB.ExecuteSQL("UPDATE Report SET LastRun = " & OLEDB.DateLiteral(dtRun.AddMilliseconds(450), True, True), m_szConnect)
    Assert.AreEqual(dtRun, OLEDB.PopulateDataTable("SELECT LastRun FROM Report", m_szConnect).Rows(0)("LastRun"))

    OLEDB.ExecuteSQL("UPDATE Report SET LastRun = " & OLEDB.DateLiteral(dtRun), m_szConnect)
    Assert.AreEqual(dtRun.Date, OLEDB.PopulateDataTable("SELECT LastRun FROM Report", m_szConnect).Rows(0)("LastRun"))
  End Sub

  <Test>
  Public Sub StringAndBooleanLiteralsSelectTheRowTheyName()
    OLEDB.ExecuteStoredProc(InsertCommand("O'Neil's Cup", "frmOptions"), m_szConnect)
    OLEDB.ExecuteStoredProc(InsertCommand("Leaderboard", "frmOptions"), m_szConnect)

    Assert.AreEqual(1, OLEDB.ExecuteSQL("UPDATE Report SET Hidden = " & OLEDB.BooleanLiteral(True) & " WHERE Name = " & OLEDB.StringLiteral("O'Neil's Cup"), m_szConnect))
    Dim dt As DataTable = OLEDB.PopulateDataTable("SELECT Name, Hidden FROM Report WHERE Hidden = " & OLEDB.BooleanLiteral(True), m_szConnect)

    Assert.AreEqual(1, dt.Rows.Count)
    Assert.AreEqual("O'Neil's Cup", dt.Rows(0)("Name"))
    Assert.AreEqual(True, dt.Rows(0)("Hidden"))
  End Sub

  <Test>
  Public Sub AccessConnectStringAlwaysCarriesUserPasswordAndRecordLocking()
    Assert.AreEqual("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=C:\Data\Reports.mdb;User ID=;Password=;" & _
                    "Jet OLEDB:System Database=C:\Data\System.mdw;Jet OLEDB:Database Locking Mode=1", _
                    OLEDB.BuildAccessConnectString("C:\Data\Reports.mdb", "C:\Data\System.mdw", "", ""))
  End Sub
End Class
