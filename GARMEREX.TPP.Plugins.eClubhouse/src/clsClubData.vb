' Keeps the eClubhouse sign-in settings and fetches, caches and reads club and player data.
' CeClubhouseSettings copies its public fields to and from a preference store by matching stored
' names to field names through reflection, and ShowLogon lets the user edit them and saves the
' result. CClubDataViaWeb instances are built only by LoadFromWeb, which posts club numbers and a
' password, parses the XML reply into a DataSet and writes it to a local file, or by Load, which
' reads that file back. The shared Player... helpers then turn a single DataRow into typed values,
' falling back to defaults when a column is absent or null.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure
Imports GARMEREX.Infrastructure.Internet
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Infrastructure.PlugIn
Imports System.IO

''' <summary>
''' Only public fields take part in persistence, because Load and Save find fields by name through
''' reflection. Adding a public field makes it stored, and renaming one orphans its saved value.
''' </summary>
Public Class CeClubhouseSettings

  Public Username As String
  Public Password As String
  Public Remember As Boolean
  ''' <summary>
  ''' Stored as an integer and restored through the Int32 branch of Load, unlike Username and
  ''' Password, which go through the string branches.
  ''' </summary>
  Public TournamentID As Int32

  ''' <summary>
  ''' Created by Load, which the constructor calls, so Save can rely on it being set; Clear
  ''' recreates it when it is Nothing.
  ''' </summary>
  Private m_objTPPPref As TPPPreferences
  Private Const mc_szFormName As String = "eClubhouse"

  Public Sub New()
    Load()
  End Sub

  ' Encodes user name for transmission via URL
  Public Function UsernameEncode() As String
    ' UrlEncode makes the value safe inside a query string, for example a space becomes "+" and
    ' "&" becomes "%26".
    Return System.Web.HttpUtility.UrlEncode(Username)
  End Function

  ' Encodes password for transmission via URL
  Public Function PasswordEncode() As String
    Return System.Web.HttpUtility.UrlEncode(Password)
  End Function

  ' Loads settings from database
  Public Sub Load()

    Dim fi As System.Reflection.FieldInfo
    Dim tppPref As TPPPreference
    Dim enumFields As IEnumerator
    Dim tppSettings As Type

    ' Every record stored under the "eClubhouse" form name is read here; the two leading zeros are
    ' passed unchanged to Add in Save, so both methods address the same set of records.
    m_objTPPPref = New TPPPreferences(0, 0, mc_szFormName)

    If Not m_objTPPPref Is Nothing Then
      tppSettings = GetType(CeClubhouseSettings)
      Try
        enumFields = m_objTPPPref.GetEnumerator
        Do While enumFields.MoveNext
          tppPref = enumFields.Current
          ' GetField with no binding flags finds only public fields, so stored records whose
          ' ControlName matches no public field are skipped, and fields with no stored record keep
          ' their current values.
          fi = tppSettings.GetField(tppPref.ControlName)
          If Not fi Is Nothing Then
            If fi.FieldType.IsSubclassOf(GetType(System.Enum)) Then
              fi.SetValue(Me, tppPref.ValueInteger)
            ElseIf fi.FieldType Is GetType(Int32) Then
              fi.SetValue(Me, tppPref.ValueInteger)
            ElseIf fi.FieldType Is GetType(Boolean) Then
              ' Booleans are kept as integers, and any non-zero value reads back as True, matching
              ' the 1 or 0 that Save writes.
              fi.SetValue(Me, Convert.ToBoolean(tppPref.ValueInteger))
            ElseIf fi.FieldType Is GetType(Decimal) Then
              fi.SetValue(Me, tppPref.ValueDecimal)
            Else
              ' String fields and any other type not matched above receive the stored string
              ' value.
              fi.SetValue(Me, tppPref.ValueString)
            End If
          End If
        Loop
      Finally
        ' The enumerator is disposed only when it implements IDisposable, so the Finally works
        ' with either kind of enumerator.
        If TypeOf enumFields Is IDisposable Then
          DirectCast(enumFields, IDisposable).Dispose()
        End If
      End Try
    End If

  End Sub

  ' Saves settings to database
  Public Sub Save()

    Dim fiSettings() As System.Reflection.FieldInfo
    Dim fi As System.Reflection.FieldInfo
    Dim objValue As Object
    Dim szValue As String
    Dim nValue As Int32
    Dim decValue As Decimal

    ' Includes only public fields, so the private preference object and the private constant are
    ' never written.
    fiSettings = GetType(CeClubhouseSettings).GetFields
    ' Clearing first and then adding every field means the store ends up with one record per
    ' public field, with no stale entries left from earlier saves.
    m_objTPPPref.Clear()

    For Each fi In fiSettings
      objValue = fi.GetValue(Me)
      ' Each loop pass resets all three value slots, so a record carries a value only in the slot
      ' that matches its field type and zero or Nothing in the others.
      szValue = Nothing
      decValue = 0D
      nValue = 0
      If fi.FieldType.IsSubclassOf(GetType(System.Enum)) Then
        szValue = Convert.ToInt32(objValue)
      ElseIf fi.FieldType Is GetType(Int32) Then
        nValue = Convert.ToInt32(objValue)
      ElseIf fi.FieldType Is GetType(Boolean) Then
        nValue = IIf(Convert.ToBoolean(objValue), 1, 0)
      ElseIf fi.FieldType Is GetType(Decimal) Then
        decValue = Convert.ToDecimal(objValue)
      Else
        ' The password text is written only while Remember is True; otherwise its record is still
        ' added, but with Nothing as the string, so the next Load leaves Password empty.
        If Not objValue Is Nothing AndAlso (Remember OrElse fi.Name <> "Password") Then
          szValue = objValue.ToString
        End If
      End If
      m_objTPPPref.Add(0, 0, mc_szFormName, fi.Name, Nothing, Nothing, szValue, nValue, decValue)
    Next
    m_objTPPPref.Update()

  End Sub

  ' Clears settings
  Public Sub Clear()

    If Not m_objTPPPref Is Nothing Then
      m_objTPPPref.Clear()
    Else
      ' Used only when no preference object exists yet; the extra True argument is passed straight
      ' to the TPPPreferences constructor.
      m_objTPPPref = New TPPPreferences(0, 0, mc_szFormName, , , True)
    End If
    m_objTPPPref.Update()

  End Sub

  ' Shows login
  Public Function ShowLogon() As Boolean

    Dim dlgLogon As GARMEREX.TPP.Plugins.eClubhouse.frmLogon
    Dim szPassword As String

    ' When Remember is False, szPassword stays Nothing, so the dialog opens with an empty password
    ' even if one is held in memory.
    If Remember Then szPassword = Password

    dlgLogon = New GARMEREX.TPP.Plugins.eClubhouse.frmLogon(Username, szPassword, Remember)
    ShowLogon = (GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(dlgLogon) = System.Windows.Forms.DialogResult.OK)
    ' Lets pending window messages run after the modal dialog closes and before the values are
    ' read and saved.
    Application.DoEvents()
    ' Fields change and are saved only on OK; on Cancel the earlier Username, Password and
    ' Remember stay as they were.
    If ShowLogon Then
      Username = dlgLogon.Username
      Password = dlgLogon.Password
      Remember = dlgLogon.Remember
      Save()
    End If
    dlgLogon.Close()
    dlgLogon.Dispose()

  End Function

End Class

' Wrapper class for data retreived from the web
Public Class CClubDataViaWeb

  ''' <summary>
  ''' Takes a status text and a percentage; LoadFromWeb calls it with Nothing and 0 once the
  ''' download ends.
  ''' </summary>
  Public Delegate Sub ProgressIndicator( _
    szText As String, _
    nPct As Int32 _
  )

  ''' <summary>
  ''' Holds the parsed reply, which must contain tables named "Player" and "Club" for DataLoaded to
  ''' return True.
  ''' </summary>
  Private m_dsData As DataSet
  Private Const mc_szDataFile As String = "CALSAVIAClubData.xml"
  Private Const mc_szURL As String = "https://clubdata.example/cgi/iihbp33.cgi"
  Private Const mc_szURLAssoc As String = "assno{0}"
  Private Const mc_szURLClub As String = "clubno{0}"
  Private Const mc_szURLPW As String = "password"
  ''' <summary>
  ''' Shared so that the shared DownloadProgressHandler can reach it; each LoadFromWeb call replaces
  ''' the previous delegate.
  ''' </summary>
  Private Shared m_delIndicator As ProgressIndicator

  ''' <summary>
  ''' Friend, so code outside this assembly gets instances only through LoadFromWeb or Load.
  ''' </summary>
  Friend Sub New()
  End Sub

  ' Gets data file name
  Private Shared Function DataFile() As String
    DataFile = TPPGenericFunctions.DatabasePath
    DataFile = Path.Combine(DataFile, mc_szDataFile)
  End Function

  ' Checks if datafile exists
  Public Shared Function DataExists() As Boolean
    DataExists = File.Exists(DataFile)
  End Function

  ' Returns data file date
  Public Shared Function DataDate() As Date

    If DataExists() Then
      DataDate = File.GetLastWriteTime(DataFile)
    Else
      ' Returns 1/1/1900 when no file exists, the same value PlayerBirthdate uses for a missing
      ' birth date.
      DataDate = #1/1/1900#
    End If

  End Function

  ' Checks if data is loaded
  Public Function DataLoaded() As Boolean
    DataLoaded = Not (m_dsData Is Nothing OrElse Player() Is Nothing OrElse Club() Is Nothing)
  End Function

  ' Checks if login was successful
  Public Function LoginSuccessful() As Boolean
    ' Goes further than DataLoaded: both tables must exist and Club must hold at least one row, so
    ' a well-formed reply with no club rows is taken as rejected credentials.
    LoginSuccessful = Not (m_dsData Is Nothing OrElse Player() Is Nothing OrElse Club() Is Nothing OrElse Club.Rows.Count <= 0)
  End Function

  ' Downloads data from web
  Public Shared Function LoadFromWeb( _
    objHost As ITPPHost, _
    delProgress As ProgressIndicator _
  ) As CClubDataViaWeb

    Dim connMethod As GARMEREXConnectionMethod
    Dim garmerexConnect As CInternetConnection
    Dim garmerexWeb As CGHINWeb
    Dim objClubNumber As CClubNumber
    Dim msData As MemoryStream
    Dim objClubData As CClubDataViaWeb
    Dim dsData As DataSet
    Dim szISPName As String

    ' Every path that does not reach the Return below ends with the function returning Nothing, so
    ' callers must treat Nothing as failure.
    connMethod = ConnectMethod
    If connMethod = GARMEREXConnectionMethod.ATT Then
      MessageBox.Show("This function requires an existing LAN or dial-up networking connection.  AT&T Dialer is not supported for this feature.", objHost.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
    Else
      szISPName = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetDUNConnection)
      objClubData = New CClubDataViaWeb()
      ' Stored before the download starts so DownloadProgressHandler has a delegate to forward
      ' events to.
      m_delIndicator = delProgress

      garmerexConnect = New CInternetConnection(connMethod, szISPName)
      If garmerexConnect.CheckConnection Then
        Try
          delProgress("Downloading Club Info", 0)

          garmerexWeb = New CGHINWeb
          garmerexWeb.URL = ServiceURL("ClubDataURL", mc_szURL)

          garmerexWeb.PostMethod = GARMEREXWebPostMethod.Post
          objClubNumber = objHost.TPPEngine.ClubNumber
          ' Keys are built from the format strings, so the first pair is sent as "assno1" and
          ' "clubno1" and is always included.
          garmerexWeb.QueryString.Add(String.Format(mc_szURLAssoc, 1), objClubNumber.AssociationNumber1.ToString)
          garmerexWeb.QueryString.Add(String.Format(mc_szURLClub, 1), objClubNumber.ClubNumber1.ToString)
          ' Pairs two to four are sent only when both the association and club numbers are above
          ' zero; for example, AssociationNumber2 = 5 with ClubNumber2 = 0 leaves out both
          ' "assno2" and "clubno2".
          If objClubNumber.AssociationNumber2 > 0 AndAlso objClubNumber.ClubNumber2 > 0 Then
            garmerexWeb.QueryString.Add(String.Format(mc_szURLAssoc, 2), objClubNumber.AssociationNumber2.ToString)
            garmerexWeb.QueryString.Add(String.Format(mc_szURLClub, 2), objClubNumber.ClubNumber2.ToString)
          End If
          If objClubNumber.AssociationNumber3 > 0 AndAlso objClubNumber.ClubNumber3 > 0 Then
            garmerexWeb.QueryString.Add(String.Format(mc_szURLAssoc, 3), objClubNumber.AssociationNumber3.ToString)
            garmerexWeb.QueryString.Add(String.Format(mc_szURLClub, 3), objClubNumber.ClubNumber3.ToString)
          End If
          If objClubNumber.AssociationNumber4 > 0 AndAlso objClubNumber.ClubNumber4 > 0 Then
            garmerexWeb.QueryString.Add(String.Format(mc_szURLAssoc, 4), objClubNumber.AssociationNumber4.ToString)
            garmerexWeb.QueryString.Add(String.Format(mc_szURLClub, 4), objClubNumber.ClubNumber4.ToString)
          End If
          objClubNumber = Nothing

          garmerexWeb.QueryString.Add(mc_szURLPW, objHost.TPPEngine.ClubNumber.Password)
          AddHandler garmerexWeb.DownloadProgress, AddressOf DownloadProgressHandler
          msData = garmerexWeb.GetPageAPIToStream(False, 60000)
          If Not msData Is Nothing Then
            dsData = New DataSet()
            ' ReadXml reads from the current stream position, so the stream is rewound to the
            ' start first.
            msData.Position = 0
            dsData.ReadXml(msData, XmlReadMode.Auto)
            objClubData.m_dsData = dsData
            If objClubData.DataLoaded Then
              If objClubData.LoginSuccessful Then
                ' The cache file is overwritten only after the login check passes, so a failed or
                ' malformed reply leaves the previous local data in place.
                objClubData.m_dsData.WriteXml(DataFile)
                Return objClubData
              Else
                MessageBox.Show("The data retrieval failed because the Club Number and/or Password were not recognized by the GARMEREX Enterprise Server.", objHost.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
              End If
            Else
              MessageBox.Show("The data from the server was not in the correct format.  Please try again later.", objHost.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
          End If
        Finally
          ' Runs even when an exception escapes, so the caller's progress display is always reset
          ' with Nothing and 0.
          delProgress(Nothing, 0)
        End Try
      Else
        MessageBox.Show("A connection to the internet could not be established.  Please try again later.", objHost.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
      End If
    End If

  End Function

  ''' <summary>
  ''' Forwards each download event's text and percentage to the delegate saved by the latest
  ''' LoadFromWeb call.
  ''' </summary>
  Private Shared Sub DownloadProgressHandler(sender As Object, e As CGHINWeb.ProgressEventArgs)
    m_delIndicator(e.Display, e.Percentage)
  End Sub

  ' Loads from local storage
  Public Shared Function Load(objHost As ITPPHost) As CClubDataViaWeb

    Dim objClubData As CClubDataViaWeb
    Dim dsData As DataSet

    ' Returns Nothing when no cache file exists or when the file lacks the Player or Club table.
    If DataExists() Then
      objClubData = New CClubDataViaWeb()
      dsData = New DataSet()
      dsData.ReadXml(DataFile, XmlReadMode.Auto)
      objClubData.m_dsData = dsData
      ' Checks only DataLoaded, not LoginSuccessful, so a cached file with an empty Club table
      ' still loads.
      If objClubData.DataLoaded Then
        Return objClubData
      Else
        MessageBox.Show("The data was not in the correct format.  Please try again later.", objHost.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
      End If
    End If

  End Function

  ' Returns player data
  Public Function Player() As DataTable
    If Not m_dsData Is Nothing Then
      ' Tables.Item by name returns Nothing when the table is absent, and the function also
      ' returns Nothing while no dataset is held; DataLoaded depends on both outcomes.
      Player = m_dsData.Tables.Item("Player")
    End If
  End Function

  ' Returns club data
  Public Function Club() As DataTable
    If Not m_dsData Is Nothing Then
      Club = m_dsData.Tables.Item("Club")
    End If
  End Function

  ' Returns club name
  Public Function ClubName() As String
    If Not Club() Is Nothing AndAlso Club().Rows.Count > 0 Then
      ' Reads only the first Club row; with no rows the function returns Nothing.
      ClubName = Club.Rows(0).Item("ClubName").ToString
    End If
  End Function

  ' Checks if database field is null or missing
  Public Shared Function FieldIsNull( _
    dr As DataRow, _
    szField As String _
  ) As Boolean
    ' Returns True when the row's table has no column of that name or when the column holds
    ' DBNull, so callers can read optional columns without failing.
    FieldIsNull = Not (dr.Table.Columns.Contains(szField) AndAlso Not dr.IsNull(szField))
  End Function

  ' Returns integer from database field
  Public Shared Function IntegerFromDataRow( _
    dr As DataRow, _
    szField As String, _
    Optional nDefault As Int32 = 0 _
  ) As Int32
    If FieldIsNull(dr, szField) Then
      Return nDefault
    Else
      Return Convert.ToInt32(dr.Item(szField))
    End If
  End Function

  ' Returns decimal from database field
  Public Shared Function DecimalFromDataRow( _
    dr As DataRow, _
    szField As String, _
    Optional nDefault As Decimal = 0D _
  ) As Decimal
    If FieldIsNull(dr, szField) Then
      Return nDefault
    Else
      Return Convert.ToDecimal(dr.Item(szField))
    End If
  End Function

  ' Returns string from database field
  Public Shared Function StringFromDataRow( _
    dr As DataRow, _
    szField As String, _
    Optional szDefault As String = Nothing _
  ) As String
    If FieldIsNull(dr, szField) Then
      Return szDefault
    Else
      ' Values come back trimmed, so padded fields such as "  Smith " return "Smith".
      Return Convert.ToString(dr.Item(szField)).Trim
    End If
  End Function

  ' Returns address from database fields
  Public Shared Function PlayerAddress(dr As DataRow) As String

    Const c_nMaxAddressLength = 100

    Dim szAddressLine1 As String = StringFromDataRow(dr, "Adr1")
    Dim szAddressLine2 As String = StringFromDataRow(dr, "Adr2")

    ' If only one line has text, that line is used alone; if both have text they are joined with
    ' CR LF.
    If General.StringEmpty(szAddressLine1) Then
      szAddressLine1 = szAddressLine2
    ElseIf Not General.StringEmpty(szAddressLine2) Then
      szAddressLine1 = String.Format("{0}{1}{2}", szAddressLine1, Microsoft.VisualBasic.vbCrLf, szAddressLine2)
    End If

    ' The joined text is cut to 100 characters, and the two-character line break counts toward
    ' that limit.
    If Not General.StringEmpty(szAddressLine1) AndAlso szAddressLine1.Length > c_nMaxAddressLength Then
      szAddressLine1 = szAddressLine1.Substring(0, c_nMaxAddressLength)
    End If

    Return szAddressLine1

  End Function

  ' Returns full formatted name from database fields
  Public Shared Function PlayerNameFull(dr As DataRow) As String
    Dim szFirst As String, szMiddle As String, szLast As String
    Dim szPrefix As String, szSuffix As String
    szPrefix = PlayerPrefix(dr)
    szFirst = PlayerFirstName(dr)
    szMiddle = PlayerMiddleName(dr)
    szLast = PlayerLastName(dr)
    szSuffix = PlayerSuffix(dr)
    Return GARMEREX.TPP.BusinessLayer.CPlayer.BuildNameFull(szPrefix, szFirst, szMiddle, szLast, szSuffix)
  End Function

  ' Returns phone from database field
  Public Shared Function PlayerPhone(dr As DataRow) As String
    PlayerPhone = StringFromDataRow(dr, "Phone")
  End Function

  ' Returns fax from database field
  Public Shared Function PlayerFax(dr As DataRow) As String
    PlayerFax = StringFromDataRow(dr, "Fax")
  End Function

  ' Returns pro indicator from database field
  Public Shared Function PlayerPro(dr As DataRow) As Boolean
    ' Unlike the helpers above, this checks the row for Nothing and the column for DBNull directly
    ' rather than going through FieldIsNull.
    If dr Is Nothing OrElse dr.IsNull("Pro") Then
      Return False
    Else
      Return Convert.ToBoolean(dr.Item("Pro"))
    End If
  End Function

  ' Returns member indicator from database field
  Public Shared Function PlayerMember(dr As DataRow) As Boolean
    If dr Is Nothing OrElse dr.IsNull("Member") Then
      Return False
    Else
      Return Convert.ToBoolean(dr.Item("Member"))
    End If
  End Function

  ' Returns locker from database field
  Public Shared Function PlayerLocker(dr As DataRow) As String
    PlayerLocker = StringFromDataRow(dr, "Locker")
  End Function

  ' Returns school from database field
  Public Shared Function PlayerSchool(dr As DataRow) As String
    PlayerSchool = StringFromDataRow(dr, "School")
  End Function

  ' Returns club name from database field
  Public Shared Function PlayerClubName(dr As DataRow) As String
    PlayerClubName = StringFromDataRow(dr, "ClubName")
  End Function


  ' Returns caddie request from database field
  Public Shared Function PlayerCaddieRequest( _
    dr As DataRow, _
    Optional nDefault As TPPCaddieRequest = TPPCaddieRequest._Parent _
  ) As TPPCaddieRequest

    ' The CartCaddie text can hold either a number or an enum member name.
    Dim szValue As String = StringFromDataRow(dr, "CartCaddie")
    Dim numValue As Double
    If Not General.StringEmpty(szValue) Then
      Try
        ' NumberStyles.Integer accepts optional surrounding spaces and a leading sign, so " 2"
        ' returns 2; the number is cast without checking that the enum defines it.
        If Double.TryParse( _
          szValue, _
          System.Globalization.NumberStyles.Integer, _
          System.Globalization.CultureInfo.CurrentCulture, _
          numValue _
        ) Then
          Return CInt(numValue)
        Else
          ' Text that is not numeric is matched to an enum member name; a name that does not match
          ' throws, and the empty Catch turns that into the nDefault result.
          Return [Enum].Parse(GetType(TPPCaddieRequest), szValue)
        End If
      Catch ex As Exception
      End Try
    End If
    Return nDefault

  End Function

  ' Returns player ID from database field
  Public Shared Function PlayerPlayerID(dr As DataRow) As Int32
    Return IntegerFromDataRow(dr, "PlayerID", 0)
  End Function

  ' Returns Hometown from database field
  Public Shared Function PlayerHometown(dr As DataRow) As String
    PlayerHometown = StringFromDataRow(dr, "Hometown")
  End Function

  ' Returns prefix from database field
  Public Shared Function PlayerPrefix(dr As DataRow) As String
    PlayerPrefix = StringFromDataRow(dr, "Pref")
  End Function

  ' Returns first name from database field
  Public Shared Function PlayerFirstName(dr As DataRow) As String
    PlayerFirstName = StringFromDataRow(dr, "FName")
  End Function

  ' Returns middle name from database field
  Public Shared Function PlayerMiddleName(dr As DataRow) As String
    PlayerMiddleName = StringFromDataRow(dr, "MName")
  End Function

  ' Returns last name from database field
  Public Shared Function PlayerLastName(dr As DataRow) As String
    PlayerLastName = StringFromDataRow(dr, "LName")
  End Function

  ' Returns suffix from database field
  Public Shared Function PlayerSuffix(dr As DataRow) As String
    PlayerSuffix = StringFromDataRow(dr, "Suf")
  End Function

  ' Returns city from database field
  Public Shared Function PlayerCity(dr As DataRow) As String
    PlayerCity = StringFromDataRow(dr, "City")
  End Function

  ' Returns state from database field
  Public Shared Function PlayerState(dr As DataRow) As String
    PlayerState = StringFromDataRow(dr, "State")
  End Function

  ' Returns zip from database field
  Public Shared Function PlayerZip(dr As DataRow) As String
    PlayerZip = StringFromDataRow(dr, "Zip")
  End Function

  ' Returns email from database field
  Public Shared Function PlayerEmail(dr As DataRow) As String
    PlayerEmail = StringFromDataRow(dr, "Email")
  End Function

  ' Returns Phonics from database field
  Public Shared Function PlayerPhonics(dr As DataRow) As String
    PlayerPhonics = StringFromDataRow(dr, "Phonics")
  End Function

  ' Returns TeeTimePref from database field
  Public Shared Function PlayerTeeTimePref(dr As DataRow) As String
    PlayerTeeTimePref = StringFromDataRow(dr, "TeeTimePref")
  End Function

  ' Returns TeamPref from database field
  Public Shared Function PlayerTeamPref(dr As DataRow) As String
    PlayerTeamPref = StringFromDataRow(dr, "TeamPref")
  End Function

  ' Returns FlightPref from database field
  Public Shared Function PlayerFlightPref(dr As DataRow) As String
    PlayerFlightPref = StringFromDataRow(dr, "FlightPref")
  End Function

  ' Returns PairingPref from database field
  Public Shared Function PlayerPairingPref(dr As DataRow) As String
    PlayerPairingPref = StringFromDataRow(dr, "PairingPref")
  End Function

  ' Returns Optional from database field
  Public Shared Function PlayerOptional(dr As DataRow, nOptional As Int32) As String
    ' The column name is built from the index, so nOptional = 3 reads "Optional3".
    PlayerOptional = StringFromDataRow(dr, String.Format("Optional{0}", nOptional))
  End Function

  Public Shared Function PlayerIGNNumber(dr As DataRow) As String
    PlayerIGNNumber = StringFromDataRow(dr, "PlayerIGN")
  End Function

  ' Returns HCPDiff from database field
  Public Shared Function PlayerHCPDiff(dr As DataRow) As Decimal
    ' A missing or null column gives 9999, and a stored 999.9 is also mapped to 9999, so callers
    ' test a single value for "no differential".
    PlayerHCPDiff = DecimalFromDataRow(dr, "HCPDiff", 9999D)
    If PlayerHCPDiff = 999.9D Then
      PlayerHCPDiff = 9999D
    End If
  End Function

  ' Returns HCPIndex from database field
  Public Shared Function PlayerHCPIndexDisplay(dr As DataRow) As String
    ' Returns the trimmed text as stored, or "NH" when the column is absent or null.
    PlayerHCPIndexDisplay = StringFromDataRow(dr, "HCPIndex", "NH")
  End Function

  ' Returns HCPIndex numeric value from database field
  Public Shared Function PlayerHCPIndexRawValue(dr As DataRow) As Decimal
    ' Defaults to 999, and a stored 999.9 is treated the same as a missing value.
    PlayerHCPIndexRawValue = DecimalFromDataRow(dr, "HCPValue", 999D)
    If PlayerHCPIndexRawValue = 999.9D Then
      PlayerHCPIndexRawValue = 999D
    End If
  End Function

  ' Returns player HCPIndex based on HCPDiff from database
  Public Shared Function PlayerHCPIndexRaw(dr As DataRow) As Decimal
    Dim decHCPDiff As Decimal
    decHCPDiff = PlayerHCPDiff(dr)
    ' The 9999 marker from PlayerHCPDiff is returned as 999, the same "no value" result
    ' PlayerHCPIndexRawValue gives; any other differential is passed to
    ' General.HandicapIndexFromTotalDifferential.
    If decHCPDiff = 9999D Then
      Return 999D
    Else
      Return General.HandicapIndexFromTotalDifferential(decHCPDiff)
    End If
  End Function

  ' Returns IGN Association from database field
  Public Shared Function PlayerIGNAssociation(dr As DataRow) As Int32
    Return IntegerFromDataRow(dr, "IGNAssoc", 0)
  End Function

  ' Returns GARMEREX number from database field
  Public Shared Function PlayerGARMEREXNumber(dr As DataRow) As Int32
    PlayerGARMEREXNumber = IntegerFromDataRow(dr, "PlayNo")
    ' Falls back to GARMEREXNumber when PlayNo is missing, null or 0.
    If PlayerGARMEREXNumber = 0 Then PlayerGARMEREXNumber = IntegerFromDataRow(dr, "GARMEREXNumber")
  End Function

  ' Returns Local from database field
  Public Shared Function PlayerLocal(dr As DataRow) As Int32
    PlayerLocal = IntegerFromDataRow(dr, "Local", 0)
  End Function

  ' Returns Holes from database field
  Public Shared Function PlayerHoles(dr As DataRow) As Int32
    PlayerHoles = IntegerFromDataRow(dr, "Holes", 0)
  End Function

  ' Returns gender from database field
  Public Shared Function PlayerGender(dr As DataRow) As TPPGender
    ' A missing or null Gender column gives TPPGender.Mixed; any other text goes to ConvertGender.
    If FieldIsNull(dr, "Gender") Then
      Return TPPGender.Mixed
    Else
      Return modTPPeClubhouse.ConvertGender(dr.Item("Gender").ToString)
    End If
  End Function

  ' Returns birth date from database field
  Public Shared Function PlayerBirthdate(dr As DataRow) As Date
    ' A missing column, a null value or the all-zero text "00000000" gives the 1/1/1900 result.
    If FieldIsNull(dr, "BDay") OrElse dr.Item("BDay").ToString = "00000000" Then
      Return #1/1/1900#
    Else
      Dim szBirthdate As String
      Dim dateBirthdate As Date
      szBirthdate = dr.Item("BDay").ToString
      ' The text is read as eight digits: characters 0–3 give the year, 4–5 the month and 6–7 the
      ' day.
      dateBirthdate = New Date( _
        Convert.ToInt32(szBirthdate.Substring(0, 4)), _
        Convert.ToInt32(szBirthdate.Substring(4, 2)), _
        Convert.ToInt32(szBirthdate.Substring(6, 2)) _
      )
      Return dateBirthdate
    End If
  End Function

  ' Returns first and last name parts from full name from database field
  Public Shared Function PlayerNameParts( _
    objSplit As SplitNames.CSplitNames, _
    dr As DataRow _
  ) As SplitNames.CSplitNames.NameComponents
    Dim szNameFull As String
    szNameFull = StringFromDataRow(dr, "FullName")
    ' Splits the single trimmed FullName column; StringFromDataRow returns Nothing when that
    ' column is missing, and Nothing is passed on as is.
    Return objSplit.GetNameComponents(szNameFull, True)
  End Function

End Class
