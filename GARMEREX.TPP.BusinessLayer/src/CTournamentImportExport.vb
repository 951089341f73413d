Option Strict On
Option Explicit On

Imports System.IO
Imports System.Text
Imports System.Data.SqlClient
Imports C1.C1Zip
Imports GARMEREX.TPP.Infrastructure

Public Class CTournamentImportExport
  Implements IDisposable

#Region "Events"
  Public Event ProgressStarted(ByVal sender As Object, ByVal e As EventArgs)
  Public Event ProgressEnded(ByVal sender As Object, ByVal e As EventArgs)
  Public Event Progress(ByVal sender As Object, ByVal e As TournamentImportExportProgress)
  Public Event ResolvePlayer(ByVal sender As Object, ByVal e As TournamentImportPlayerResolution)
#End Region

#Region "Types"
  Public Structure TournamentImportExportProgress
    Public Text As String
    Public Value As Integer
    Friend Sub SetValue(ByVal Text As String, ByVal Value As Integer)
      Me.Text = Text
      Me.Value = Value
    End Sub
  End Structure

  Public Class TournamentImportPlayerResolution
    Public MasterPlayer As CPlayer
    Public NewPlayer As CPlayer
    Public NewAddress As CAddress
    Public AddAsNew As Boolean
    Public Method As TPPTournamentImportResolution

    Friend Sub SetValue(ByVal objCurrent As CPlayer, ByVal drInfo As DataRow, ByVal dtAddress As DataTable)
      AddAsNew = True
      MasterPlayer = objCurrent
      Method = TPPTournamentImportResolution.GARMEREXPromptName
      NewPlayer = New CPlayer(True)
      If Not dtAddress Is Nothing Then
        Dim drAddress As DataRow = dtAddress.Rows.Find(drInfo("AddressID"))
        If Not drAddress Is Nothing Then
          Dim objAddress As New CAddress(drAddress)
          NewPlayer.Address = objAddress
        End If
      End If
      Call LoadPlayerObject(NewPlayer, drInfo)
    End Sub
  End Class
#End Region

#Region "Globals"
  Private Const mc_szTableImportList As String = "TournamentPlayerWaiting,TournamentPlayoffHole,Flight,MatchGroup,TeamGroupRounds,TeamGroupDistribution,TeamGroupTieBreakRanges,TeamMember,FlightGroupRounds,FlightGroupFlightSetup,FlightGroupTieBreakRanges,FlightMember,MatchGroupDistribution,MatchGroupRounds,Match,Pairing,PairingFlight,PairingTieBreakRanges,PairingRounds,PairingWave,PairingWaveShotgun,PairingGroup,PairingGroupMembers,TournamentPlayerRoundAudit,TournamentPlayerRoundAuditRetrieval,TournamentPlayerRoundHole,TournamentTeamRoundHole,MatchAudit,MatchAuditRetrieval,MatchHole,TPPOnCourseLeaderboardTournamentPlayer,TPPOnCourseLeaderboardMatch,Preferences"
  Private m_objTPP As CTPPEngine
  Private Const mc_szImportProcXMLRoot As String = "ROOT"
  Private Const mc_szImportProc As String = "#ImportData"
#End Region

  Public Sub New(ByVal objTPP As CTPPEngine)
    m_objTPP = objTPP
  End Sub

  Public Overloads Sub Dispose() Implements IDisposable.Dispose
    m_objTPP = Nothing
  End Sub

  Public Function Export(ByVal szFile As String, ByVal nTournamentID As Integer) As Boolean
    Dim fTournamentZipFile As C1ZipFile = Nothing

    Try

      Dim dsTournament As DataSet
      Dim msTournament As MemoryStream
      Dim objProgress As New TournamentImportExportProgress()

      ' Start progress at 0%
      RaiseEvent ProgressStarted(Me, New EventArgs())
      objProgress.SetValue("Exporting Tournament...", 0)
      RaiseEvent Progress(Me, objProgress)

      ' Get data from SQL Server
      dsTournament = TournamentDatasetSchema(nTournamentID)

      ' Update progress to 30%
      objProgress.Value = 30
      RaiseEvent Progress(Me, objProgress)

      ' Generate zip filename
      Dim szFileNameWithoutExtension As String = Path.GetFileNameWithoutExtension(szFile)
      Dim szFileNameZip As String = String.Format("{0}.xml", szFileNameWithoutExtension)

      ' Get XML from the data set
      msTournament = New MemoryStream()
      dsTournament.WriteXml(msTournament, XmlWriteMode.WriteSchema)

      ' Update progress to 60%
      objProgress.Value = 60
      RaiseEvent Progress(Me, objProgress)

      ' Set memory stream back to beginning
      msTournament.Position = 0

      ' If the zip file exists, change file attributes and delete the file.
      If File.Exists(szFile) Then
        File.SetAttributes(szFile, System.IO.FileAttributes.Normal)
        File.Delete(szFile)
      End If

      ' Update progress to 70%
      objProgress.Value = 70
      RaiseEvent Progress(Me, objProgress)

      ' Create a new zip file
      fTournamentZipFile = New C1ZipFile()
      fTournamentZipFile.Create(szFile)
      fTournamentZipFile.Entries.Add(msTournament, szFileNameZip)

      ' Close and dispose of the zip file object.
      fTournamentZipFile.Close()
      fTournamentZipFile = Nothing

      ' Update progress to 100%
      objProgress.Value = 100
      RaiseEvent Progress(Me, objProgress)
      Return True

    Finally

      If Not fTournamentZipFile Is Nothing Then
        fTournamentZipFile.Close()
      End If
      RaiseEvent ProgressEnded(Me, New EventArgs())

    End Try

  End Function

  Private Function XMLSQLFromDataTable(ByVal szRootName As String, ByVal dt As DataTable) As String

    ' Dates are passed as string literals
    Dim bHasDates As Boolean
    Dim tCopy As New DataTable(dt.TableName)
    Dim szXML As String
    For Each drColumn As DataColumn In dt.Columns
      If drColumn.DataType Is GetType(System.DateTime) Then
        bHasDates = True
        tCopy.Columns.Add(drColumn.ColumnName, GetType(String))
      Else
        tCopy.Columns.Add(drColumn.ColumnName, drColumn.DataType)
      End If
    Next
    If bHasDates Then
      For Each drMaster As DataRow In dt.Rows
        Dim drNew As DataRow = tCopy.NewRow
        For Each drColumn As DataColumn In dt.Columns
          If drColumn.DataType Is GetType(System.DateTime) Then
            If drMaster.IsNull(drColumn.ColumnName) Then
              drNew(drColumn.ColumnName) = DBNull.Value
            Else
              drNew(drColumn.ColumnName) = GARMEREX.Infrastructure.ADO.SQLServer.DateLiteral(Convert.ToDateTime(drMaster(drColumn.ColumnName)), True, True).Replace("'", "")
            End If
          Else
            drNew(drColumn.ColumnName) = drMaster(drColumn.ColumnName)
          End If
        Next
        tCopy.Rows.Add(drNew)
      Next
    Else
      tCopy = dt.Copy()
    End If

    With New DataSet(szRootName)
      .Tables.Add(tCopy)
      szXML = .GetXml()
    End With

    ' Handle bit columns
    For Each drColumn As DataColumn In dt.Columns
      If drColumn.DataType Is GetType(Boolean) Then
        szXML = szXML.Replace(String.Format("<{0}>false</{0}>", drColumn.ColumnName), String.Format("<{0}>0</{0}>", drColumn.ColumnName))
        szXML = szXML.Replace(String.Format("<{0}>true</{0}>", drColumn.ColumnName), String.Format("<{0}>1</{0}>", drColumn.ColumnName))
      End If
    Next
    Return szXML
  End Function

  Private Sub ImportTournamentAddress(ByVal dtAddress As DataTable, ByVal drData As DataRow, _
          Optional ByVal szFieldName As String = "AddressID", Optional ByVal objAddress As CAddress = Nothing)

    Dim drAddress As DataRow = dtAddress.Rows.Find(New Object() {drData(szFieldName)})
    If drAddress Is Nothing Then
      drData(szFieldName) = DBNull.Value
    ElseIf objAddress Is Nothing Then
      objAddress = New CAddress(drAddress("Address").ToString(), drAddress("City").ToString(), drAddress("State").ToString(), _
        drAddress("Zip").ToString(), drAddress("Phone").ToString(), drAddress("Fax").ToString(), drAddress("Email").ToString())
      drAddress("AddressID") = objAddress.AddressID
    Else
      With objAddress
        .Address = drAddress("Address").ToString()
        .City = drAddress("City").ToString()
        .State = drAddress("State").ToString()
        .Zip = drAddress("Zip").ToString()
        .Phone = drAddress("Phone").ToString()
        .Fax = drAddress("Fax").ToString()
        .Email = drAddress("Email").ToString()
        .Update()
        drAddress("AddressID") = .AddressID
      End With
    End If

  End Sub

  Public Overloads Function Import(ByVal szFile As String, ByVal nResolution As TPPTournamentImportResolution, ByVal bOverwrite As Boolean) As Integer

    Dim cnTPPImport As SqlConnection = Nothing
    Dim msTournament As Stream = Nothing
    Dim fTournamentZipFile As C1ZipFile = Nothing

    Try

      Dim dsTournamentImport As DataSet
      Dim objProgress As New TournamentImportExportProgress()

      ' Start progress at 0%
      RaiseEvent ProgressStarted(Me, New EventArgs())
      objProgress.SetValue("Importing Tournament...", 0)
      RaiseEvent Progress(Me, objProgress)

      ' Open the zip file
      fTournamentZipFile = New C1ZipFile()
      fTournamentZipFile.Open(szFile)
      Dim entry As C1ZipEntry = fTournamentZipFile.Entries(0)

      ' Expand the zip file
      msTournament = entry.OpenReader()

      ' Update progress to 2%
      objProgress.Value = 2
      RaiseEvent Progress(Me, objProgress)

      ' Load the tournament XML file
      dsTournamentImport = New DataSet("Tournament")
      dsTournamentImport.ReadXml(msTournament, XmlReadMode.ReadSchema)

      ' Update progress to 4%
      objProgress.Value = 4
      RaiseEvent Progress(Me, objProgress)

      ' Set the dataset for the import being identical to export
      Dim dsTournament As DataSet = TournamentDatasetSchema(0)

      ' Update progress to 6%
      objProgress.Value = 6
      RaiseEvent Progress(Me, objProgress)

      ' Set the data
      dsTournament.EnforceConstraints = False
      Dim alColumns As New ArrayList
      For Each dtSchema As DataTable In dsTournament.Tables
        If dsTournamentImport.Tables.Contains(dtSchema.TableName) Then
          Dim dtImport As DataTable = dsTournamentImport.Tables(dtSchema.TableName)
          alColumns.Clear()
          For Each dcSchema As DataColumn In dtSchema.Columns
            If dtImport.Columns.Contains(dcSchema.ColumnName) Then
              alColumns.Add(dcSchema)
            Else
              ' Allow the table to set it
              dcSchema.AllowDBNull = True
            End If
          Next
          For Each drXML As DataRow In dtImport.Rows
            Dim drNew As DataRow = dtSchema.NewRow()
            For Each dcSchema As DataColumn In alColumns
              drNew(dcSchema.ColumnName) = drXML(dcSchema.ColumnName)
            Next
            dtSchema.Rows.Add(drNew)
          Next
        End If
      Next

      ' Set the autoincrement column to a negative number to perserve all rows
      For Each dtSchema As DataTable In dsTournament.Tables
        Dim dcAutoIncrement As DataColumn = Nothing
        For Each dcSchema As DataColumn In dtSchema.Columns
          If dcSchema.AutoIncrement Then
            dcAutoIncrement = dcSchema
            dcAutoIncrement.ReadOnly = False
            dcAutoIncrement.AutoIncrement = False
            Exit For
          End If
        Next
        If Not dcAutoIncrement Is Nothing Then
          For Each drSchema As DataRow In dtSchema.Rows
            drSchema(dcAutoIncrement.ColumnName) = -Convert.ToInt32(drSchema(dcAutoIncrement.ColumnName))
          Next
          dcAutoIncrement.AutoIncrement = True
        End If
      Next
      dsTournament.EnforceConstraints = True

      ' Update progress to 10%
      objProgress.Value = 10
      RaiseEvent Progress(Me, objProgress)

      ' Tell the address table that ID is the primary key
      Dim dtAddress As DataTable
      Dim acPrimaryKey(0) As DataColumn
      dtAddress = dsTournament.Tables("Address")
      acPrimaryKey(0) = dtAddress.Columns("AddressID")
      dtAddress.PrimaryKey = acPrimaryKey

      ' Import players
      Dim dtPlayer As DataTable = dsTournament.Tables("Player")
      Dim objPlayers As CPlayers = m_objTPP.Players()
      Dim objResolution As New TournamentImportPlayerResolution()
      Dim objPlayer As CPlayer
      dtPlayer.PrimaryKey = New DataColumn() {dtPlayer.Columns("PlayerID")}
      For Each drPlayer As DataRow In dtPlayer.Rows
        If drPlayer("GARMEREXNumber") Is DBNull.Value Then
          objPlayer = Nothing
        Else
          objPlayer = objPlayers.Find(Convert.ToInt32(drPlayer("GARMEREXNumber")), TPPPlayerFindMethod.GARMEREXNumber)
        End If
        If objPlayer Is Nothing Then
          If nResolution = TPPTournamentImportResolution.GARMEREXLocal OrElse _
             nResolution = TPPTournamentImportResolution.GARMEREXLocalName OrElse _
             nResolution = TPPTournamentImportResolution.GARMEREXLocalPromptName Then
            Dim nLocalNumber As Integer = 0
            If drPlayer.Table.Columns.Contains("LocalNumber") AndAlso Not drPlayer.IsNull("LocalNumber") Then nLocalNumber = Convert.ToInt32(drPlayer("LocalNumber"))
            If nLocalNumber > 0 Then objPlayer = objPlayers.Find(nLocalNumber, TPPPlayerFindMethod.LocalNumber)
          End If
        End If
        If objPlayer Is Nothing Then
          If nResolution = TPPTournamentImportResolution.GARMEREXAndName OrElse nResolution = TPPTournamentImportResolution.GARMEREXPromptName OrElse _
             nResolution = TPPTournamentImportResolution.GARMEREXLocalName OrElse nResolution = TPPTournamentImportResolution.GARMEREXLocalPromptName Then
            Dim szNameFull As String = CPlayer.BuildNameFull(drPlayer("Prefix").ToString(), drPlayer("FirstName").ToString(), drPlayer("MiddleName").ToString(), _
                    drPlayer("LastName").ToString(), drPlayer("Suffix").ToString())
            For Each objMatch As CPlayer In objPlayers
              If String.Compare(objMatch.NameFull(), szNameFull, True) = 0 Then
                Dim drDuplicate As DataRow = dtPlayer.Rows.Find(New Object() {objMatch.PlayerID})
                If drDuplicate Is Nothing Then
                  objPlayer = objMatch
                  Exit For
                End If
              End If
            Next
            If Not objPlayer Is Nothing Then
              If nResolution = TPPTournamentImportResolution.GARMEREXPromptName OrElse nResolution = TPPTournamentImportResolution.GARMEREXLocalPromptName Then
                objResolution.SetValue(objPlayer, drPlayer, dtAddress)
                RaiseEvent ResolvePlayer(Me, objResolution)
                If objResolution.AddAsNew Then
                  objPlayer = Nothing
                End If
                nResolution = objResolution.Method
              End If
            End If
          End If
        End If
        If objPlayer Is Nothing Then
          ImportTournamentAddress(dtAddress, drPlayer)
          objPlayer = objPlayers.Add(drPlayer)
        Else

          Dim dtBirthdate As DateTime = #1/1/1900#
          If Not drPlayer.IsNull("Birthdate") Then dtBirthdate = Convert.ToDateTime(drPlayer("Birthdate"))
          Dim nGender As TPPGender = Nothing
          If Not drPlayer.IsNull("Gender") Then
            nGender = TranslateGender(drPlayer("Gender").ToString())
          End If
          Dim drAddress As DataRow = dtAddress.Rows.Find(New Object() {drPlayer("AddressID")})
          Dim szAddress As String = Nothing
          Dim szCity As String = Nothing
          Dim szState As String = Nothing
          Dim szZip As String = Nothing
          Dim szPhone As String = Nothing
          Dim szFax As String = Nothing
          Dim szEMail As String = Nothing
          If Not drAddress Is Nothing Then
            szAddress = drAddress("Address").ToString()
            szCity = drAddress("City").ToString()
            szState = drAddress("State").ToString()
            szZip = drAddress("Zip").ToString()
            szPhone = drAddress("Phone").ToString()
            szFax = drAddress("Fax").ToString()
            szEMail = drAddress("Email").ToString()
          End If

          objPlayer.UpdatePlayerRecord(bOverwrite, Convert.ToInt32(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(drPlayer("GARMEREXNumber"), 0)), _
                  Convert.ToInt32(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(drPlayer("LocalNumber"), 0)), drPlayer("ClubName").ToString(), _
                  drPlayer("LockerNumber").ToString(), Convert.ToInt32(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(drPlayer("IGNAssociation"), 0)), _
                  drPlayer("IGNNumber").ToString(), nGender, drPlayer("OptionalField1").ToString(), _
                  drPlayer("OptionalField2").ToString(), drPlayer("OptionalField3").ToString(), _
                  drPlayer("OptionalField4").ToString(), szAddress, szCity, szState, szZip, szPhone, szFax, szEMail, dtBirthdate)
        End If
        drPlayer("PlayerID") = objPlayer.PlayerID
      Next

      ' Update progress to 12%
      objProgress.Value = 12
      RaiseEvent Progress(Me, objProgress)

      ' Create course/club objects
      Dim objClubs As CCourseClubs = m_objTPP.CourseClubs()
      Dim dtCourseClub As DataTable = dsTournament.Tables("CourseClub")
      Dim dtCourseName As DataTable = dsTournament.Tables("CourseName")
      Dim dtCourseTee As DataTable = dsTournament.Tables("CourseTee")
      Dim dtPreferences As DataTable = dsTournament.Tables("Preferences")

      Dim hashCourseID As New Hashtable()
      Dim hashTees As New Hashtable()

      '  - Import clubs
      For Each drCourseClub As DataRow In dtCourseClub.Rows
        Dim objClub As CCourseClub = objClubs.Find(drCourseClub("Name").ToString)
        If objClub Is Nothing Then
          ImportTournamentAddress(dtAddress, drCourseClub, "CourseAddressID")
          ImportTournamentAddress(dtAddress, drCourseClub, "TournamentChairAddressID")
          objClub = objClubs.Add(drCourseClub)
        End If
        drCourseClub("CourseClubID") = objClub.CourseClubID
      Next

      ' Update progress to 14%
      objProgress.Value = 14
      RaiseEvent Progress(Me, objProgress)

      '  - Import courses
      Dim objCourse As CCourse
      For Each drCourseName As DataRow In dtCourseName.Rows
        Dim objClub As CCourseClub = objClubs.Find(Convert.ToInt32(drCourseName("CourseClubID")))
        If Not objClub Is Nothing Then
          Dim objClubCourses As CCourses = objClub.Courses()
          objCourse = objClubCourses.Find(drCourseName("Name").ToString)
          If objCourse Is Nothing Then
            objCourse = objClubCourses.Add(drCourseName)
          End If
          drCourseName("CourseID") = objCourse.CourseID
          hashCourseID.Add(objCourse.CourseID, objCourse)
        End If
      Next

      ' Update progress to 16%
      objProgress.Value = 16
      RaiseEvent Progress(Me, objProgress)

      '  - Import tees
      Dim objTee As CCourseTee
      For Each drCourseTee As DataRow In dtCourseTee.Rows
        objCourse = CType(hashCourseID(Convert.ToInt32(drCourseTee("CourseID"))), CCourse)
        If Not objCourse Is Nothing Then
          Dim objGender As TPPGender
          If String.Compare(drCourseTee("Gender").ToString(), "F", True) = 0 Then
            objGender = TPPGender.Female
          Else
            objGender = TPPGender.Male
          End If
          Dim objTees As CCourseTees = objCourse.Tees()
          objTee = objTees.Find(drCourseTee("Name").ToString, objGender)
          If objTee Is Nothing Then
            objTee = objTees.Add(drCourseTee)
          End If
          drCourseTee("CourseTeeID") = objTee.CourseTeeID
          hashTees.Add(objTee.CourseTeeID, objTee)
        End If
      Next

      ' Update progress to 18%
      objProgress.Value = 18
      RaiseEvent Progress(Me, objProgress)

      ' Import course holes
      Dim dtCourseHole As DataTable = dsTournament.Tables("CourseHole")
      For Each drCourseHole As DataRow In dtCourseHole.Rows
        objTee = CType(hashTees(Convert.ToInt32(drCourseHole("CourseTeeID"))), CCourseTee)
        If Not objTee Is Nothing Then
          Dim objHoles As CCourseHoles = objTee.Holes()
          Dim objHole As CCourseHole = objHoles.Find(Convert.ToInt16(drCourseHole("Hole")))
          If objHole Is Nothing Then
            objHoles.Add(drCourseHole)
          End If
        End If
      Next

      ' Update progress to 20%
      objProgress.Value = 20
      RaiseEvent Progress(Me, objProgress)

      ' Course powered locations
      Dim hashCourseHoleLocation As New Hashtable()

      Dim dtCourseHoleLocation As DataTable = dsTournament.Tables("CourseHoleLocation")
      For Each drCourseHoleLocation As DataRow In dtCourseHoleLocation.Rows
        Dim nCourseID As Integer = Convert.ToInt32(drCourseHoleLocation("CourseID"))
        Dim objLocations As CCourseHoleLocations = Nothing
        If hashCourseHoleLocation.ContainsKey(nCourseID) Then
          objLocations = CType(hashCourseHoleLocation(nCourseID), CCourseHoleLocations)
        Else
          objCourse = CType(hashCourseID(nCourseID), CCourse)
          If Not objCourse Is Nothing Then
            objLocations = objCourse.Locations()
            nCourseID = objCourse.CourseID
          End If
        End If
        If Not objLocations Is Nothing Then
          Dim objCourseLocation As CCourseHoleLocation = objLocations.Find(Convert.ToInt32(drCourseHoleLocation("Hole")))
          If objCourseLocation Is Nothing Then
            objLocations.Add(drCourseHoleLocation)
            If Not hashCourseHoleLocation.ContainsKey(nCourseID) Then
              hashCourseHoleLocation.Add(nCourseID, objLocations)
            End If
          End If
        End If
      Next

      ' Save course powered locations
      For Each objLocations As CCourseHoleLocations In hashCourseHoleLocation.Values
        objLocations.Update()
      Next

      ' Update progress to 22%
      objProgress.Value = 22
      RaiseEvent Progress(Me, objProgress)

      ' Import course tee powered shotgun holes
      Dim hashCourseShotgunHoles As New Hashtable()
      Dim dtCourseShotgunHole As DataTable = dsTournament.Tables("CourseNameShotgun")
      For Each drCourseShotgunHole As DataRow In dtCourseShotgunHole.Rows
        Dim nCourseID As Integer = Convert.ToInt32(drCourseShotgunHole("CourseID"))
        Dim objShotgunHoles As CCourseShotgunHoles = Nothing
        If hashCourseShotgunHoles.ContainsKey(nCourseID) Then
          objShotgunHoles = CType(hashCourseShotgunHoles(nCourseID), CCourseShotgunHoles)
        Else
          objCourse = CType(hashCourseID(nCourseID), CCourse)
          If Not objCourse Is Nothing Then
            objShotgunHoles = objCourse.ShotgunHoles()
            nCourseID = objCourse.CourseID
          End If
        End If
        If Not objShotgunHoles Is Nothing Then
          Dim objCourseShotgunHole As CShotgunHole = objShotgunHoles.Find(Convert.ToInt32(drCourseShotgunHole("Hole")))
          If objCourseShotgunHole Is Nothing Then
            objShotgunHoles.Add(drCourseShotgunHole)
            If Not hashCourseShotgunHoles.ContainsKey(nCourseID) Then
              hashCourseShotgunHoles.Add(nCourseID, objShotgunHoles)
            End If
          End If
        End If
      Next
      For Each objShotgunHoles As CCourseShotgunHoles In hashCourseShotgunHoles.Values
        objShotgunHoles.Update()
      Next

      ' Update progress to 24%
      objProgress.Value = 24
      RaiseEvent Progress(Me, objProgress)

      ' Course holenames
      Dim hashCourseHoleNames As New Hashtable()
      If dsTournament.Tables.Contains("CourseNameHoleName") Then
        Dim dtCourseHoleName As DataTable = dsTournament.Tables("CourseNameHoleName")
        For Each drCourseHoleName As DataRow In dtCourseHoleName.Rows
          Dim nCourseID As Integer = Convert.ToInt32(drCourseHoleName("CourseID"))
          Dim objHoleNames As CCourseHoleNames = Nothing
          If hashCourseHoleNames.ContainsKey(nCourseID) Then
            objHoleNames = CType(hashCourseHoleNames(nCourseID), CCourseHoleNames)
          Else
            objCourse = CType(hashCourseID(nCourseID), CCourse)
            If Not objCourse Is Nothing Then
              objHoleNames = objCourse.HoleNames()
              nCourseID = objCourse.CourseID
            End If
          End If
          If Not objHoleNames Is Nothing Then
            Dim objHoleName As CCourseHoleName = objHoleNames.Find(Convert.ToInt32(drCourseHoleName("Hole")))
            If objHoleName Is Nothing Then
              objHoleNames.Add(drCourseHoleName)
              If Not hashCourseHoleNames.ContainsKey(nCourseID) Then
                hashCourseHoleNames.Add(nCourseID, objHoleNames)
              End If
            End If
          End If
        Next
        For Each objHoleNames As CCourseHoleNames In hashCourseHoleNames.Values
          objHoleNames.Update()
        Next
      End If

      ' Update progress to 25%
      objProgress.Value = 25
      RaiseEvent Progress(Me, objProgress)

      ' Save course tee maps
      Dim hashCourseTeeMaps As New Hashtable()
      Dim dtCourseTeeMap As DataTable = dsTournament.Tables("CourseTeeMap")
      For Each drCourseTeeMap As DataRow In dtCourseTeeMap.Rows
        objCourse = CType(hashCourseID(Convert.ToInt32(drCourseTeeMap("CourseID"))), CCourse)
        If Not objCourse Is Nothing Then
          Dim objTeeMaps As CCourseTeeMaps = objCourse.CourseTeeMaps()
          Dim objTeeMap As CCourseTeeMap = objTeeMaps.Find(drCourseTeeMap("CourseTeeMapName").ToString)
          If objTeeMap Is Nothing Then
            objTeeMap = objTeeMaps.Add(drCourseTeeMap("CourseTeeMapName").ToString, objCourse.CourseID)
          End If
          drCourseTeeMap("CourseTeeMapID") = objTeeMap.CourseTeeMapID
          hashCourseTeeMaps.Add(objTeeMap.CourseTeeMapID, objTeeMap)
        End If
      Next

      ' Update progress to 26%
      objProgress.Value = 26
      RaiseEvent Progress(Me, objProgress)

      ' Map the tees
      Dim drCourseTeeMapTee As DataTable = dsTournament.Tables("CourseTeeMapTee")
      For Each drTeeMapTee As DataRow In drCourseTeeMapTee.Rows
        Dim objTeeMap As CCourseTeeMap = CType(hashCourseTeeMaps(Convert.ToInt32(drTeeMapTee("CourseTeeMapID"))), CCourseTeeMap)
        If Not objTeeMap Is Nothing Then
          Dim objTeeMapTees As CCourseTeeMapTees = objTeeMap.TeeMapTees()
          objTee = objTeeMapTees.Find(Convert.ToInt32(drTeeMapTee("CourseTeeID")))
          If objTee Is Nothing Then
            objTeeMapTees.Add(Convert.ToInt32(drTeeMapTee("CourseTeeID")))
          End If
        End If
      Next

      ' Update progress to 28%
      objProgress.Value = 28
      RaiseEvent Progress(Me, objProgress)

      ' Create round robins
      Dim objRoundRobinSetups As CRoundRobinSetups = m_objTPP.RoundRobinSetups()
      Dim dtRoundRobins As DataTable = dsTournament.Tables("RoundRobinSetup")
      Dim dtRoundRobinSetupValues As DataTable = dsTournament.Tables("RoundRobinSetupValues")
      Dim hashValues As New Hashtable
      For Each drRoundRobin As DataRow In dtRoundRobins.Rows
        Dim objRoundRobin As CRoundRobinSetup = objRoundRobinSetups.Find(drRoundRobin("Name").ToString)
        If objRoundRobin Is Nothing OrElse objRoundRobin.Size <> Convert.ToInt32(drRoundRobin("Size")) Then
          objRoundRobin = objRoundRobinSetups.Add(drRoundRobin)
          Dim objValues As CRoundRobinSetupValues = objRoundRobin.Values()
          hashValues.Add(objRoundRobin.RoundRobinSetupID, objValues)
        End If
        drRoundRobin("RoundRobinSetupID") = objRoundRobin.RoundRobinSetupID
      Next

      ' Update progress to 30%
      objProgress.Value = 30
      RaiseEvent Progress(Me, objProgress)

      ' Save round robin setup values
      For Each drRoundRobinSetupValue As DataRow In dtRoundRobinSetupValues.Rows
        If hashValues.ContainsKey(Convert.ToInt32(drRoundRobinSetupValue("RoundRobinSetupID"))) Then
          Dim objValues As CRoundRobinSetupValues = CType(hashValues(Convert.ToInt32(drRoundRobinSetupValue("RoundRobinSetupID"))), CRoundRobinSetupValues)
          objValues.Add(drRoundRobinSetupValue)
        End If
      Next
      For Each objValues As CRoundRobinSetupValues In hashValues.Values
        objValues.RoundRobinSetup.Update(False)
      Next

      ' Update progress to 32%
      objProgress.Value = 32
      RaiseEvent Progress(Me, objProgress)

      ' Create the tournament
      Dim objTournaments As CTournaments = m_objTPP.Tournaments()
      Dim dtTournament As DataTable = dsTournament.Tables("Tournament")
      Dim drTournament As DataRow = dtTournament.Rows(0)
      Dim objSection35 As TPPSection35
      Dim objSection35Side As TPPSide
      Dim nSection35TournamentTeeID As Integer
      objSection35 = CType(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(drTournament("Section35"), TPPSection35.None), TPPSection35)

      ' Update progress to 35%
      objProgress.Value = 35
      RaiseEvent Progress(Me, objProgress)

      If objSection35 = TPPSection35.Tee Then
        nSection35TournamentTeeID = Convert.ToInt32(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(drTournament("Section35TournamentTeeID"), 0))
        objSection35Side = CType(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(drTournament("Section35Side"), TPPSide.Side18), TPPSide)
        drTournament("Section35Side") = DBNull.Value
        drTournament("Section35TournamentTeeID") = DBNull.Value
        drTournament("Section35") = TPPSection35.None
      End If

      ' Update progress to 37%
      objProgress.Value = 37
      RaiseEvent Progress(Me, objProgress)

      Dim objTournament As CTournament = objTournaments.Add(drTournament)
      drTournament("TournamentID") = objTournament.TournamentID

      ' Update progress to 40%
      objProgress.Value = 40
      RaiseEvent Progress(Me, objProgress)

      If objSection35 = TPPSection35.Tee Then
        drTournament("Section35TournamentTeeID") = nSection35TournamentTeeID
      End If

      Dim objCourses As CTournamentCourses = objTournament.Courses()
      Dim objTournamentCourse As CTournamentCourse
      Dim dtTournamentCourse As DataTable = dsTournament.Tables("TournamentCourse")
      For Each drTournamentCourse As DataRow In dtTournamentCourse.Rows
        objTournamentCourse = objCourses.Add(Convert.ToInt32(drTournamentCourse("CourseID")))
        drTournamentCourse("TournamentCourseID") = objTournamentCourse.TournamentCourseID
      Next

      ' Update progress to 42%
      objProgress.Value = 42
      RaiseEvent Progress(Me, objProgress)

      Dim objTournamentTee As CTournamentTee
      Dim dtTournamentTee As DataTable = dsTournament.Tables("TournamentTee")
      For Each drTournamentTee As DataRow In dtTournamentTee.Rows
        objTournamentCourse = objCourses.Find(Convert.ToInt32(drTournamentTee("TournamentCourseID")), TPPTournamentCourseFind.ID)
        If Not objTournamentCourse Is Nothing Then
          Dim objTees As CCourseTees = objTournamentCourse.CourseObject.Tees()
          objTee = objTees.Find(Convert.ToInt32(drTournamentTee("CourseTeeID")))
          Dim objTournamentTees As CTournamentTees = objTournamentCourse.Tees()
          objTournamentTee = objTournamentTees.Add(objTee)
          drTournamentTee("TournamentTeeID") = objTournamentTee.TournamentTeeID
        End If
      Next

      ' Update progress to 44%
      objProgress.Value = 44
      RaiseEvent Progress(Me, objProgress)

      If objSection35 = TPPSection35.Tee Then
        With objTournament
          .SetSection35(objCourses.FindTee(Convert.ToInt32(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(drTournament("Section35TournamentTeeID"), 0))), objSection35Side)
          .Update(False)
        End With
      End If

      ' Update progress to 46%
      objProgress.Value = 46
      RaiseEvent Progress(Me, objProgress)

      ' Create team/flight groups
      Dim objTeamGroups As CTeamGroups = objTournament.TeamGroups()
      Dim objFlightGroups As CFlightGroups = objTournament.FlightGroups()
      Dim dtTeamGroup As DataTable = dsTournament.Tables("TeamGroup")
      Dim dtFlightGroup As DataTable = dsTournament.Tables("FlightGroup")
      Dim objTeamGroup As CTeamGroup
      Dim objFlightGroup As CFlightGroup
      Dim nFlightGroupID As Integer
      ' Create team/flight groups with no matches
      For Each drTeamGroup As DataRow In dtTeamGroup.Rows
        nFlightGroupID = Convert.ToInt32(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(drTeamGroup("FlightGroupID"), 0))
        If nFlightGroupID = 0 Then
          objTeamGroup = objTeamGroups.Add(drTeamGroup)
          Dim nOldTeamGroupID As Integer = Math.Abs(Convert.ToInt32(drTeamGroup("TeamGroupID")))
          Dim drTournamentPreference() As DataRow = dtPreferences.Select(String.Format("ControlName = 'TeamGroupID' AND ValueInteger = {0}", nOldTeamGroupID))
          If Not drTournamentPreference Is Nothing Then
            For Each drPreference As DataRow In drTournamentPreference
              drPreference("ValueInteger") = objTeamGroup.TeamGroupID
            Next
          End If
          drTeamGroup("TeamGroupID") = objTeamGroup.TeamGroupID
        End If
      Next

      ' Update progress to 49%
      objProgress.Value = 49
      RaiseEvent Progress(Me, objProgress)

      ' Create flight groups
      Dim nTeamGroupID As Integer
      For Each drFlightGroup As DataRow In dtFlightGroup.Rows
        objFlightGroup = objFlightGroups.Add(drFlightGroup)
        Dim nFlightGroupIDDrFlightGroup As Integer = Math.Abs(Convert.ToInt32(drFlightGroup("FlightGroupID")))
        Dim arTournamentPreference() As DataRow = dtPreferences.Select(String.Format("ControlName = 'FlightGroupID' AND ValueInteger = {0}", nFlightGroupIDDrFlightGroup))
        If Not arTournamentPreference Is Nothing Then
          For Each drPreference As DataRow In arTournamentPreference
            drPreference("ValueInteger") = objFlightGroup.FlightGroupID
          Next
        End If
        drFlightGroup("FlightGroupID") = objFlightGroup.FlightGroupID
      Next

      ' Update progress to 52%
      objProgress.Value = 52
      RaiseEvent Progress(Me, objProgress)

      ' Create team/flight groups with matches
      For Each drTeamGroup As DataRow In dtTeamGroup.Rows
        nFlightGroupID = Convert.ToInt32(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(drTeamGroup("FlightGroupID"), 0))
        If nFlightGroupID > 0 Then
          objTeamGroup = objTeamGroups.Add(drTeamGroup)
          Dim nTeamGroupIDDrTeamGroup As Integer = Math.Abs(Convert.ToInt32(drTeamGroup("TeamGroupID")))
          Dim arTournamentPreference() As DataRow = dtPreferences.Select(String.Format("ControlName = 'TeamGroupID' AND ValueInteger = {0}", nTeamGroupIDDrTeamGroup))
          If Not arTournamentPreference Is Nothing Then
            For Each drPreference As DataRow In arTournamentPreference
              drPreference("ValueInteger") = objTeamGroup.TeamGroupID
            Next
          End If
          drTeamGroup("TeamGroupID") = objTeamGroup.TeamGroupID
        End If
      Next

      ' Update progress to 54%
      objProgress.Value = 54
      RaiseEvent Progress(Me, objProgress)

      ' Match flight groups with team groups
      For Each drFlightGroup As DataRow In dtFlightGroup.Rows
        nTeamGroupID = Convert.ToInt32(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(drFlightGroup("TeamGroupID"), 0))
        If nTeamGroupID > 0 Then
          objFlightGroup = objFlightGroups.Find(Convert.ToInt32(drFlightGroup("FlightGroupID")))
          If Not objFlightGroup Is Nothing Then
            If objFlightGroup.TeamGroup Is Nothing OrElse objFlightGroup.TeamGroup.TeamGroupID <> nTeamGroupID Then
              objFlightGroup.TeamGroup = objTeamGroups.Find(nTeamGroupID)
              objFlightGroup.Update(False)
            End If
          End If
        End If
      Next

      ' Update progress to 56%
      objProgress.Value = 56
      RaiseEvent Progress(Me, objProgress)

      ' Copy stuff
      Dim dtStableford As DataTable = dsTournament.Tables("TournamentStableford")
      Dim objStableford As CTournamentStableford = objTournament.Stableford()
      For Each drStableford As DataRow In dtStableford.Rows
        objStableford(Convert.ToInt32(drStableford("ToPar"))) = Convert.ToInt32(drStableford("Points"))
      Next
      objStableford.Update()

      ' Update progress to 58%
      objProgress.Value = 58
      RaiseEvent Progress(Me, objProgress)

      Dim dtVariableBestBall As DataTable = dsTournament.Tables("TournamentBestBall")
      Dim objVariableBestBall As CTournamentBestBall = objTournament.VariableBestBall()
      For Each drVariableBestBall As DataRow In dtVariableBestBall.Rows
        objVariableBestBall(Convert.ToInt32(drVariableBestBall("Hole"))) = Convert.ToInt32(drVariableBestBall("Balls"))
      Next
      objVariableBestBall.Update()

      ' Update progress to 60%
      objProgress.Value = 60
      RaiseEvent Progress(Me, objProgress)

      Dim dtCourseShotgun As DataTable = dsTournament.Tables("TournamentCourseShotgun")
      Dim hashShotgun As New Hashtable
      Dim objCourseShotgunHoles As CTournamentCourseShotgunHoles
      Dim nKey As Integer
      Dim objCourseShotgun As CTournamentCourse
      For Each drShotgunStart As DataRow In dtCourseShotgun.Rows
        nKey = Convert.ToInt32(drShotgunStart("TournamentCourseID"))
        objCourseShotgunHoles = Nothing
        If hashShotgun.ContainsKey(nKey) Then
          objCourseShotgunHoles = CType(hashShotgun(nKey), CTournamentCourseShotgunHoles)
        Else
          objCourseShotgun = objCourses.Find(Convert.ToInt32(drShotgunStart("TournamentCourseID")), TPPTournamentCourseFind.ID)
          If Not objCourseShotgun Is Nothing Then
            objCourseShotgunHoles = objCourseShotgun.ShotgunHoles()
            nKey = objCourseShotgun.TournamentCourseID
          End If
        End If
        If Not objCourseShotgunHoles Is Nothing Then
          objCourseShotgunHoles.Add(drShotgunStart)
          If Not hashShotgun.ContainsKey(nKey) Then
            hashShotgun.Add(nKey, objCourseShotgunHoles)
          End If
        End If
      Next
      For Each objCourseShotgunHoles In hashShotgun.Values
        objCourseShotgunHoles.Update()
      Next

      ' Update progress to 62%
      objProgress.Value = 62
      RaiseEvent Progress(Me, objProgress)

      ' Rounds
      Dim dtTournamentRound As DataTable = dsTournament.Tables("TournamentRound")
      Dim objRounds As CTournamentRounds = objTournament.Rounds()
      Dim objTournamentRound As CTournamentRound

      ' Create array of "UsedRounds" preference values
      Dim drPreferencess As DataRow() = dtPreferences.Select("FormName = 'TPPRealTime' AND ControlName = 'UsedRounds'")
      Dim drPreferencess2 As DataRow() = dtPreferences.Select("FormName = 'TPPRealTime' AND ControlName = 'MatchGroupID'")
      Dim arUsedRounds() As Integer
      If Not drPreferencess Is Nothing AndAlso drPreferencess.Length > 0 Then
        Dim szUsedRounds As String = drPreferencess(0)("ValueString").ToString()
        If Not szUsedRounds Is Nothing AndAlso szUsedRounds.Length > 0 Then
          Dim arStrings() As String = szUsedRounds.Split(New Char() {","c})
          If Not arStrings Is Nothing AndAlso arStrings.Length > 0 Then
            ReDim arUsedRounds(arStrings.Length - 1)
            For nIndex As Integer = 0 To arUsedRounds.Length - 1
              arUsedRounds(nIndex) = Convert.ToInt32(arStrings(nIndex))
            Next

          End If
        End If
      End If

      For Each drRound As DataRow In dtTournamentRound.Rows
        objTournamentRound = objRounds.Add(drRound)
        Dim nOldTournamentRoundID As Integer = Math.Abs(Convert.ToInt32(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(drRound("TournamentRoundID"), 0)))
        Dim arTournamentPreference() As DataRow
        drRound("TournamentRoundID") = objTournamentRound.TournamentRoundID

        ' Correct preferences 
        arTournamentPreference = dtPreferences.Select(String.Format("TournamentRoundID = {0}", nOldTournamentRoundID))
        If Not arTournamentPreference Is Nothing Then
          For Each dr As DataRow In arTournamentPreference
            dr("TournamentRoundID") = objTournamentRound.TournamentRoundID
          Next
        End If

        If Not arUsedRounds Is Nothing AndAlso arUsedRounds.Length > 0 Then
          For nIndex As Integer = 0 To arUsedRounds.Length - 1
            If arUsedRounds(nIndex) = nOldTournamentRoundID Then
              arUsedRounds(nIndex) = objTournamentRound.TournamentRoundID
              Exit For
            End If
          Next
        End If
      Next

      ' Save used rounds list
      If Not drPreferencess Is Nothing AndAlso drPreferencess.Length > 0 AndAlso Not arUsedRounds Is Nothing AndAlso arUsedRounds.Length > 0 Then
        Dim sbUsedRounds As New StringBuilder()
        For Each nRound As Integer In arUsedRounds
          If sbUsedRounds.Length > 0 Then sbUsedRounds.Append(",")
          sbUsedRounds.Append(nRound)
        Next
        drPreferencess(0)("ValueString") = sbUsedRounds.ToString()
      End If

      ' Update progress to 66%
      objProgress.Value = 66
      RaiseEvent Progress(Me, objProgress)

      ' Round Holes
      Dim dtRoundHoles As DataTable = dsTournament.Tables("TournamentRoundHole")
      Dim objRoundHoles As CHoleLocations
      Dim nTournamentCourseID As Integer
      Dim nTournamentRoundID As Integer
      Dim szHoleLocationKey As String
      Dim hashHoleLocations As New Hashtable()
      For Each drRoundHoles As DataRow In dtRoundHoles.Rows
        nTournamentCourseID = Convert.ToInt32(drRoundHoles("TournamentCourseID"))
        nTournamentRoundID = Convert.ToInt32(drRoundHoles("TournamentRoundID"))
        szHoleLocationKey = String.Format("{0}:{1}", nTournamentCourseID, nTournamentRoundID)
        objRoundHoles = Nothing
        If hashHoleLocations.ContainsKey(szHoleLocationKey) Then
          objRoundHoles = CType(hashHoleLocations(szHoleLocationKey), CHoleLocations)
        Else
          objTournamentCourse = objCourses.Find(nTournamentCourseID, TPPTournamentCourseFind.ID)
          objTournamentRound = objRounds.Find(nTournamentRoundID, TPPTournamentRoundFind.ID)
          objRoundHoles = objTournamentRound.GetHoleLocation(objTournamentCourse)
        End If
        If Not objRoundHoles Is Nothing AndAlso objRoundHoles.Find(Convert.ToInt32(drRoundHoles("Hole"))) Is Nothing Then
          objRoundHoles.Add(drRoundHoles)
          If Not hashHoleLocations.ContainsKey(szHoleLocationKey) Then
            hashHoleLocations.Add(szHoleLocationKey, objRoundHoles)
          End If
        End If
      Next
      For Each objRoundHoles In hashHoleLocations.Values
        objRoundHoles.Update()
      Next

      ' Update progress to 68%
      objProgress.Value = 68
      RaiseEvent Progress(Me, objProgress)

      ' Tournament player
      Dim dtTournamentPlayer As DataTable = dsTournament.Tables("TournamentPlayer")
      Dim objPlayers2 As CTournamentPlayers = objTournament.Players()
      Dim objTournamentPlayer As CTournamentPlayer
      For Each drTournamentPlayer As DataRow In dtTournamentPlayer.Rows
        objTournamentPlayer = objPlayers2.Add(drTournamentPlayer)
        drTournamentPlayer("TournamentPlayerID") = objTournamentPlayer.TournamentPlayerID
      Next

      ' Update progress to 70%
      objProgress.Value = 70
      RaiseEvent Progress(Me, objProgress)

      ' Tournament player rounds
      Dim dtPlayerRound As DataTable = dsTournament.Tables("TournamentPlayerRound")
      Dim objPlayerRounds As CTournamentPlayerRounds = objTournament.PlayerRounds()
      Dim objPlayerRound As CTournamentPlayerRound
      Dim hashPlayerRounds As New Hashtable()
      For Each objPlayerRound In objPlayerRounds
        hashPlayerRounds.Add(String.Format("{0}:{1}", objPlayerRound.TournamentPlayerID, objPlayerRound.TournamentRoundID), objPlayerRound)
      Next
      Dim nTournamentPlayerID As Integer
      For Each drPlayerRound As DataRow In dtPlayerRound.Rows
        nTournamentRoundID = Convert.ToInt32(drPlayerRound("TournamentRoundID"))
        nTournamentPlayerID = Convert.ToInt32(drPlayerRound("TournamentPlayerID"))
        Dim szKey As String = String.Format("{0}:{1}", nTournamentPlayerID, nTournamentRoundID)
        If hashPlayerRounds.Contains(szKey) Then
          objPlayerRound = CType(hashPlayerRounds(szKey), CTournamentPlayerRound)
          objPlayerRounds.LoadObject(objPlayerRound, drPlayerRound)
          drPlayerRound("TournamentPlayerRoundID") = objPlayerRound.TournamentPlayerRoundID
        End If
      Next
      If Not objPlayerRounds Is Nothing Then
        objPlayerRounds.Update()
      End If

      ' Update progress to 73%
      objProgress.Value = 73
      RaiseEvent Progress(Me, objProgress)

      ' Teams
      Dim dtTeam As DataTable = dsTournament.Tables("Team")
      Dim hashTeamGroupIndexToTeams As New Hashtable()
      Dim hashTeamIDtoTeamGroupIndex As New Hashtable()
      Dim nTeamGroupIndex As Integer
      Dim objTeams As CTeams
      Dim objTeam As CTeam
      For Each drTeam As DataRow In dtTeam.Rows
        nTeamGroupIndex = Convert.ToInt32(drTeam("TeamGroupID"))
        If hashTeamGroupIndexToTeams.ContainsKey(nTeamGroupIndex) Then
          objTeams = CType(hashTeamGroupIndexToTeams(nTeamGroupIndex), CTeams)
        Else
          objTeams = objTeamGroups.Find(nTeamGroupIndex).Teams()
          hashTeamGroupIndexToTeams.Add(nTeamGroupIndex, objTeams)
        End If
        objTeam = objTeams.Add(drTeam)
        drTeam("TeamID") = objTeam.TeamID
        hashTeamIDtoTeamGroupIndex.Add(objTeam.TeamID, nTeamGroupIndex)
      Next

      ' Update progress to 74%
      objProgress.Value = 74
      RaiseEvent Progress(Me, objProgress)

      ' Team Rounds
      Dim dtTeamRound As DataTable = dsTournament.Tables("TournamentTeamRound")
      Dim dtvTeamRound As New DataView(dtTeamRound)
      dtvTeamRound.Sort = "TournamentRoundID, TeamID"
      Dim nTournamentRoundIDCache As Integer = 0
      Dim nTeamGroupIndexCache As Integer
      Dim objCurrentTeamRounds As CTeamRounds
      Dim objTeamRound As CTeamRound
      For Each drvTeamRound As DataRowView In dtvTeamRound
        nTournamentRoundID = Convert.ToInt32(drvTeamRound("TournamentRoundID"))
        nTeamGroupIndex = Convert.ToInt32(hashTeamIDtoTeamGroupIndex(Convert.ToInt32(drvTeamRound("TeamID"))))
        If nTournamentRoundIDCache <> nTournamentRoundID OrElse nTeamGroupIndexCache <> nTeamGroupIndex Then
          nTournamentRoundIDCache = nTournamentRoundID
          nTeamGroupIndexCache = nTeamGroupIndex
          objTournamentRound = objRounds.Find(nTournamentRoundID, TPPTournamentRoundFind.ID)
          objTeamGroup = objTeamGroups.Find(nTeamGroupIndex)
          If Not objCurrentTeamRounds Is Nothing Then
            objCurrentTeamRounds.Update()
          End If
          objCurrentTeamRounds = objTeamGroup.MemberRounds(objTournamentRound)
        End If
        objTeamRound = objCurrentTeamRounds.Find(Convert.ToInt32(drvTeamRound("TeamID")), TPPTeamRoundFind.TeamID)
        If Not objTeamRound Is Nothing Then
          objCurrentTeamRounds.LoadObject(objTeamRound, drvTeamRound.Row)
          drvTeamRound.Row("TeamRoundID") = objTeamRound.TournamentTeamRoundID
        End If
      Next
      If Not objCurrentTeamRounds Is Nothing Then
        objCurrentTeamRounds.Update()
      End If

      ' Update progress to 76%
      objProgress.Value = 76
      RaiseEvent Progress(Me, objProgress)

      ' Separate tables
      Dim szTables() As String
      szTables = mc_szTableImportList.Split(New Char() {","c})

      ' Open a connection to SQL Server
      cnTPPImport = TPPDatabase.GetOpenConnection()

      ' Create the identity command
      m_objCommandIdentity = New SqlCommand("SELECT @@IDENTITY", cnTPPImport)

      ' Update progress to 80%
      objProgress.Value = 80
      RaiseEvent Progress(Me, objProgress)

      ' Remove preference rows without a TournamentID
      Dim nPreferenceIndex As Integer 'As Preferences row counter
      While True
        If nPreferenceIndex >= dtPreferences.Rows.Count Then Exit While
        If dtPreferences.Rows(nPreferenceIndex)("TournamentID") Is DBNull.Value Then
          dtPreferences.Rows.RemoveAt(nPreferenceIndex)
        Else
          nPreferenceIndex = nPreferenceIndex + 1
        End If
      End While

      Dim dtTable As DataTable    'as each table defined below in dsTournament is added
      Dim nOverflowValue As Integer
      Dim i As Integer
      For Each szTable As String In szTables
        If dsTournament.Tables.Contains(szTable) Then
          dtTable = dsTournament.Tables(szTable)
          Select Case szTable.ToUpper()
            Case "MATCHGROUPROUNDS"
              ' A check to remove Description column
              If dtTable.Columns.Contains("Description") Then
                dtTable.Columns.Remove("Description")
              End If
            Case "MATCHHOLE"
              ' A check to remove ResultAtTime column
              If dtTable.Columns.Contains("ResultAtTime") Then
                dtTable.Columns.Remove("ResultAtTime")
              End If
          End Select

          If dtTable.Rows.Count > 0 Then

            Select Case szTable.ToUpper()
              Case "TEAMMEMBER", "FLIGHT", "MATCHGROUP", "MATCHGROUPROUNDS", "MATCH", "PAIRING", "PAIRINGWAVE", _
                "PAIRINGGROUP", "TOURNAMENTROUND", "PRIZEDISTRIBUTION", "MATCHAUDIT", "TOURNAMENTPLAYERROUNDAUDIT"

              ' Update IDs in preferences table (it should have its ID reassigned)
              Dim dtOriginalData As DataTable = Nothing
              If String.Compare(szTable, "MatchGroup", True) = 0 Then dtOriginalData = dtTable.Copy()

              Dim sbFieldNames As New StringBuilder()
              For Each dcColumn As DataColumn In dtTable.Columns
                If sbFieldNames.Length > 0 Then sbFieldNames.Append(",")
                sbFieldNames.AppendFormat("[{0}]", dcColumn.ColumnName)
              Next

              Dim adTournamentPlayer As New SqlDataAdapter(String.Format("SELECT {1} FROM {0}", szTable, sbFieldNames.ToString()), cnTPPImport)
              Dim cmdBuilder As SqlCommandBuilder

              adTournamentPlayer.AcceptChangesDuringFill = True
              adTournamentPlayer.MissingSchemaAction = MissingSchemaAction.AddWithKey

              ' Add command builders
              cmdBuilder = New SqlCommandBuilder(adTournamentPlayer)
              AddHandler adTournamentPlayer.RowUpdated, AddressOf DataAdapterRowUpdated
              Try

                adTournamentPlayer.Update(dtTable)

              Catch Ex As Exception
                If String.Compare(szTable, "Preferences", True) <> 0 Then
                  Throw New GARMEREX.TPP.BusinessLayer.TPPBusinessLayerException(Ex)
                End If
              Finally
                RemoveHandler adTournamentPlayer.RowUpdated, AddressOf DataAdapterRowUpdated
                adTournamentPlayer.SelectCommand.Transaction = Nothing
                adTournamentPlayer.SelectCommand.Connection = Nothing
                adTournamentPlayer.Dispose()
              End Try
              If Not dtOriginalData Is Nothing Then
                For nLine As Integer = 0 To dtOriginalData.Rows.Count - 1
                  Dim drOld As DataRow = dtOriginalData.Rows(nLine)
                  Dim dr As DataRow = dtTable.Rows(nLine)
                  For Each dra As DataRow In drPreferencess2
                    If -Convert.ToInt32(dra("ValueInteger")) = Convert.ToInt32(drOld("MatchGroupID")) Then
                      dra("ValueInteger") = dr("MatchGroupID")
                    End If
                  Next
                Next
              End If

            Case Else
              Try
                ' Build an import stored procedure with XML parameters
                nOverflowValue += 1
                Dim szProcName As String = String.Format("{0};{1}", mc_szImportProc, nOverflowValue)
                Dim sbColumns As New StringBuilder()
                sbColumns.Length = 0
                For Each dcColumn As DataColumn In dtTable.Columns
                  If Not dcColumn.AutoIncrement AndAlso Not dcColumn.ReadOnly Then
                    If sbColumns.Length > 0 Then sbColumns.Append(",")
                    sbColumns.Append(dcColumn.ColumnName)
                  End If
                Next
                Dim swSQL As New StringWriter()
                With swSQL
                  .WriteLine(String.Format("CREATE PROCEDURE {0} @data ntext AS", szProcName))
                  .WriteLine("DECLARE @hDoc int")
                  .WriteLine("EXEC sp_xml_preparedocument @hDoc OUTPUT, @data")
                  .WriteLine(String.Format("INSERT INTO {0} ({1})", dtTable.TableName, sbColumns.ToString()))
                  .WriteLine(String.Format("SELECT {0}", sbColumns.ToString()))
                  .WriteLine(String.Format("  FROM OPENXML(@hDoc, '/{0}/{1}', 2)", mc_szImportProcXMLRoot, dtTable.TableName))
                  .WriteLine(String.Format("  WITH {0}", dtTable.TableName))
                  .WriteLine("EXEC sp_xml_removedocument @hDoc")
                End With
                GARMEREX.Infrastructure.ADO.SQLServer.ExecuteSQL(swSQL.ToString(), cnTPPImport)

                ' Execute stored procedure
                Dim cmdImport As New SqlCommand(szProcName)
                With cmdImport
                  .Parameters.Add("@data", SqlDbType.NText)
                  .Parameters("@data").Value = XMLSQLFromDataTable(mc_szImportProcXMLRoot, dtTable)
                  GARMEREX.Infrastructure.ADO.SQLServer.ExecuteStoredProc(cmdImport, cnTPPImport)
                  .Dispose()
                End With

              Catch Ex As Exception

                ' Allow errors in audit retrieval tables to be ignored
                If String.Compare(szTable, "MatchAuditRetrieval", True) <> 0 AndAlso _
                  String.Compare(szTable, "TournamentPlayerRoundAuditRetrieval", True) <> 0 Then
                  Throw New GARMEREX.TPP.BusinessLayer.TPPBusinessLayerException(Ex)
                End If
              End Try

            End Select
          End If
          i += 1
          objProgress.Value = 80 + Convert.ToInt32(i * 20 / szTables.Length)
          RaiseEvent Progress(Me, objProgress)
        End If
      Next
      'Remove the procedure
      If nOverflowValue > 0 Then
        GARMEREX.Infrastructure.ADO.SQLServer.ExecuteSQL(String.Format("DROP PROCEDURE {0}", mc_szImportProc), cnTPPImport)
      End If

      ' Update progress to 100%
      objProgress.Value = 100
      RaiseEvent Progress(Me, objProgress)

      ' Return the new id
      Return objTournament.TournamentID

    Catch Ex As Exception

      Throw New GARMEREX.TPP.BusinessLayer.TPPBusinessLayerException(Ex)

    Finally

      If Not msTournament Is Nothing Then
        msTournament.Close()
      End If
      msTournament = Nothing
      If Not fTournamentZipFile Is Nothing Then
        fTournamentZipFile.Close()
      End If
      fTournamentZipFile = Nothing
      If Not m_objCommandIdentity Is Nothing Then
        With m_objCommandIdentity
          .Transaction = Nothing
          .Connection = Nothing
          .Dispose()
        End With
        m_objCommandIdentity = Nothing
      End If
      If Not cnTPPImport Is Nothing Then
        cnTPPImport.Close()
        cnTPPImport.Dispose()
        cnTPPImport = Nothing
      End If
      RaiseEvent ProgressEnded(Me, New EventArgs())

    End Try

  End Function

  Private m_objCommandIdentity As SqlCommand

  Private Sub DataAdapterRowUpdated(ByVal sender As Object, ByVal e As SqlRowUpdatedEventArgs)

    If e.StatementType = StatementType.Insert AndAlso e.Status = UpdateStatus.Continue Then

      For Each dcInsert As DataColumn In e.Row.Table.Columns
        If dcInsert.AutoIncrement Then

          Dim nNewID As Integer = Convert.ToInt32(m_objCommandIdentity.ExecuteScalar())
          e.Row(dcInsert.ColumnName) = nNewID
          Exit For
        End If
      Next

    End If

  End Sub

  Public Function TournamentDatasetSchema(ByVal nTournamentID As Integer) As DataSet

    ' Get the connection
    Dim cnTPP As SqlConnection = TPPDatabase.GetOpenConnection()
    Dim cmdTournament As SqlCommand = Nothing
    Dim dsTournament As DataSet
    Try

    Dim objParameters As SqlParameterCollection
    cmdTournament = New SqlCommand("TournamentExport", cnTPP)
    With cmdTournament
      .CommandType = CommandType.StoredProcedure
      objParameters = .Parameters
      objParameters.Add("@nTournamentID", nTournamentID)
      objParameters = Nothing
    End With

    ' Construct the result set
    Dim daTournament As New SqlDataAdapter()
    daTournament.SelectCommand = cmdTournament
    dsTournament = New DataSet("Tournament")

    ' Get the database version
    Dim decVersion As Decimal = Convert.ToDecimal(TPPDatabase.ExecuteScalar("SELECT Version from Version", Nothing))

    Dim szTables As String()
    Dim szTable As String
    Dim dtName As DataTable
    Dim dcColumn As DataColumn
    If decVersion <= 7.43 Then
      ' 2003 tables
      szTables = New String() {"Tournament", "FlightGroup", "MatchGroup", "Preferences", "TeamGroup", "TournamentBestBall", "TournamentCourse", _
              "TournamentPlayer", "TournamentPlayerWaiting", "TournamentPlayoffHole", "TournamentRound", "TournamentStableford", _
              "FlightGroupRounds", "MatchGroupRounds", "Pairing", "PairingRounds", "TeamGroupDistribution", "TeamGroupRounds", _
              "TournamentPlayerRound", "TournamentPlayerRoundHole", "TournamentPlayerRoundAudit", "TournamentPlayerRoundAuditRetrieval", _
              "TournamentRoundHole", "TournamentTeamRound", "Flight", "FlightGroupFlightSetup", "FlightGroupTieBreakRanges", "FlightMember", _
              "MatchGroupDistribution", "Match", "MatchHole", "MatchAudit", "MatchAuditRetrieval", "TeamGroupTieBreakRanges", "Team", "TournamentTeamRoundHole", _
              "TeamMember", "TournamentTeamMemberRound", "PairingFlight", "PairingTieBreakRanges", "PairingWave", "PairingWaveShotgun", "PairingGroup", _
              "PairingGroupMembers", "RoundRobinSetup", "RoundRobinSetupValues", "TournamentCourseShotgun", "TournamentTee", "CourseName", _
              "CourseClub", "CourseNameShotgun", "CourseHoleLocation", "CourseTeeMap", "CourseTee", "CourseHole", "CourseTeeMapTee", "Player", "Address", _
              "TPPOnCourseLeaderboardTournamentPlayer", "TPPOnCourseLeaderboardMatch", "Version"}

    Else

      ' 2004 tables
      szTables = New String() {"Tournament", "FlightGroup", "MatchGroup", "Preferences", "TeamGroup", "TournamentBestBall", "TournamentCourse", _
              "TournamentPlayer", "TournamentPlayerWaiting", "TournamentPlayoffHole", "TournamentRound", "TournamentStableford", _
              "FlightGroupRounds", "MatchGroupRounds", "Pairing", "PairingRounds", "TeamGroupDistribution", "TeamGroupRounds", _
              "TournamentPlayerRound", "TournamentPlayerRoundHole", "TournamentPlayerRoundAudit", "TournamentPlayerRoundAuditRetrieval", _
              "TournamentRoundHole", "TournamentTeamRound", "Flight", "FlightGroupFlightSetup", "FlightGroupTieBreakRanges", "FlightMember", _
              "MatchGroupDistribution", "Match", "MatchHole", "MatchAudit", "MatchAuditRetrieval", "TeamGroupTieBreakRanges", "Team", "TournamentTeamRoundHole", _
              "TeamMember", "TournamentTeamMemberRound", "PairingFlight", "PairingTieBreakRanges", "PairingWave", "PairingWaveShotgun", "PairingGroup", _
              "PairingGroupMembers", "RoundRobinSetup", "RoundRobinSetupValues", "TournamentCourseShotgun", "TournamentTee", "CourseName", _
              "CourseClub", "CourseNameHoleName", "CourseNameShotgun", "CourseHoleLocation", "CourseTeeMap", "CourseTee", "CourseHole", "CourseTeeMapTee", "Player", "Address", _
              "TPPOnCourseLeaderboardTournamentPlayer", "TPPOnCourseLeaderboardMatch", "Version"}
    End If

    Dim i As Integer
    For Each szTable In szTables

      If i = 0 Then
        daTournament.TableMappings.Add("Table", szTable)
      Else
        daTournament.TableMappings.Add(String.Format("Table{0}", i), szTable)
      End If
      i = i + 1
    Next

    If nTournamentID > 0 Then
      daTournament.Fill(dsTournament)
    Else
      daTournament.FillSchema(dsTournament, SchemaType.Mapped)
    End If

    ' Cleanup the table and column names
    i = 0
    Do While i < dsTournament.Tables.Count
      If i < szTables.Length Then
        dtName = dsTournament.Tables(i)
        dtName.TableName = szTables(i)
        For Each dcColumn In dtName.Columns
          dcColumn.ReadOnly = False
        Next
        i += 1
      Else
        dsTournament.Tables.RemoveAt(i)
      End If
    Loop

    Finally
    ' Cleanup database objects
    cnTPP.Close()
    cnTPP.Dispose()
    cnTPP = Nothing

    If Not cmdTournament Is Nothing Then
      cmdTournament.Dispose()
    End If
    cmdTournament = Nothing
    End Try

    ' Build the relationships in the schema
    BuildSchemaRelationships(dsTournament)
    Return dsTournament

  End Function

  Private Sub BuildSchemaRelationships(ByRef dsSchema As DataSet)

    Dim sqlTPP As New SqlCommand("sp_fkeys")
    sqlTPP.Parameters.Add("@pktable_name", SqlDbType.VarChar, 255)

    ' Parameter is table name and returns Foreign Key.
    Dim dsKeys As DataSet

    Dim tParent As DataTable
    Dim tChild As DataTable
    Dim cParent As DataColumn
    Dim cChild As DataColumn
    Dim rTournament As DataRelation

    Dim bIsMapped As Boolean

    For Each dt As DataTable In dsSchema.Tables
      Dim szName As String = dt.TableName
      sqlTPP.Parameters("@pktable_name").Value = szName
      dsKeys = TPPDatabase.ExecuteStoredProcWithQuery(sqlTPP)
      tParent = dsKeys.Tables(0)
      tChild = dsSchema.Tables(szName)
      For Each dr As DataRow In tParent.Rows
        Dim szFkTable_Name As String = dr("fktable_name").ToString()
        Dim szFK_Name As String = dr("fk_name").ToString()
        Dim szPKColumn_Name As String = dr("pkcolumn_name").ToString()
        Dim szFKColumn_Name As String = dr("fkcolumn_name").ToString()
        cParent = tChild.Columns(szPKColumn_Name)
        ' Skip tables which do not exist.
        If dsSchema.Tables.Contains(szFkTable_Name) Then
          cChild = dsSchema.Tables(szFkTable_Name).Columns(szFKColumn_Name)
          ' Check to see if parent relationship is already mapped
          bIsMapped = False
          For Each rTournament In dsSchema.Relations

            ' Check if this relation is already mapped
            If rTournament.ChildColumns(0) Is cChild AndAlso _
               rTournament.ParentColumns(0) Is cParent Then
              bIsMapped = True
              Exit For
            End If
          Next
          If Not bIsMapped Then

            ' Add the relation once per parent/child column pair
            rTournament = New DataRelation(szFK_Name, cParent, cChild)
            cParent.AutoIncrement = True
            cParent.AutoIncrementSeed = 1
            cParent.AutoIncrementStep = 1
            dsSchema.Relations.Add(rTournament)
          End If
        End If
      Next
      sqlTPP.Connection.Close()
      sqlTPP.Connection.Dispose()
      sqlTPP.Connection = Nothing
    Next

  End Sub

End Class
