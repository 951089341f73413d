' Sorts grid rows by handicap index, and fetches, caches and reads a club's player and club data
' from a web service. The comparer reads a raw index column and a nine-hole flag column and scales
' flagged values to eighteen holes before comparing. LoadFromWeb checks the connection, builds a
' GET query from up to four association and club pairs plus a password, and reads the XML reply
' into a DataSet. It writes that DataSet to an XML file under the database path only when the Club
' table has rows, and Load later reads that file back. The shared Player accessors each read one
' column of a given row, falling back to defaults when the column is absent or null.
Imports GARMEREX.Infrastructure
Imports GARMEREX.Infrastructure.Controls.Grid
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Internet
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Infrastructure.PlugIn
Imports GARMEREX.TPP.BusinessLayer
Imports System.IO

''' <summary>
''' Rows are compared through the Item accessor of the base class, using the row indexes of the two
''' grid rows passed in.
''' </summary>
Public Class CGHINSelectionHandicapIndexSort
    Inherits GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionSort

    ''' <summary>
    ''' Column indexes of the raw handicap index and of the flag that marks a value as a nine-hole
    ''' index; both are fixed at construction.
    ''' </summary>
    Private m_bAscending As Boolean
    Private m_nColIndexRaw As Integer
    Private m_nCol9Holes As Integer

    Public Sub New(ByVal bAscending As Boolean, ByVal nColIndexRaw As Integer, ByVal nCol9Holes As Integer)
        m_bAscending = bAscending
        m_nCol9Holes = nCol9Holes
        m_nColIndexRaw = nColIndexRaw
    End Sub

    ''' <summary>
    ''' Both values are read as Decimal and flagged ones are converted, so a nine-hole index and an
    ''' eighteen-hole index are ranked on the same scale.
    ''' </summary>
    Public Overrides Function Compare(ByVal x As Object, ByVal y As Object) As Integer
        Dim rowX As C1.Win.C1FlexGrid.Row = DirectCast(x, C1.Win.C1FlexGrid.Row)
        Dim rowY As C1.Win.C1FlexGrid.Row = DirectCast(y, C1.Win.C1FlexGrid.Row)
        Dim nX As Decimal
        Dim nY As Decimal
        With Me
            nX = CDec(.Item(rowX.Index, m_nColIndexRaw))
            nY = CDec(.Item(rowY.Index, m_nColIndexRaw))
            If CBool(.Item(rowX.Index, m_nCol9Holes)) Then nX = General.HandicapIndex9to18(nX)
            If CBool(.Item(rowY.Index, m_nCol9Holes)) Then nY = General.HandicapIndex9to18(nY)
        End With
        If m_bAscending Then
            Return Decimal.Compare(nX, nY)
        Else
            ' Descending order comes from swapping the operands, so equal values still compare as
            ' zero in either direction.
            Return Decimal.Compare(nY, nX)
        End If
    End Function
End Class

''' <summary>
''' Wraps a DataSet that must hold tables named Player and Club; instances come from LoadFromWeb or
''' Load, since the constructor is Friend.
''' </summary>
Public Class CClubDataViaWeb
    Private m_dsData As DataSet
    ''' <summary>
    ''' Combined with the database path by DataFile, so DataExists, DataDate, Load and LoadFromWeb
    ''' all use the same file.
    ''' </summary>
    Private Const mc_szDataFile As String = "CALSAVIAClubData.xml"
    Private Const mc_szURL As String = "https://clubdata.example/cgi/iihbp33.cgi"
    ''' <summary>
    ''' Filled with pair numbers 1 to 4, so the first pair becomes the keys "assno1" and "clubno1".
    ''' </summary>
    Private Const mc_szURLAssoc As String = "assno{0}"
    Private Const mc_szURLClub As String = "clubno{0}"
    Private Const mc_szURLPW As String = "password"

    Public Delegate Sub ProgressIndicator(ByVal szText As String, ByVal nPct As Integer)

    ''' <summary>
    ''' Shared, so each LoadFromWeb call replaces it and download progress is reported to the
    ''' delegate given by the most recent call.
    ''' </summary>
    Private Shared m_delIndicator As ProgressIndicator

    Friend Sub New()
    End Sub

    Private Shared Function DataFile() As String
        Dim szFile As String = TPPGenericFunctions.DatabasePath(Nothing)
        szFile = Path.Combine(szFile, mc_szDataFile)
        Return szFile
    End Function

    Public Shared Function DataExists() As Boolean
        Return File.Exists(DataFile())
    End Function

    ''' <summary>
    ''' 12/31/1899 serves as the "no data" date when the cache file is absent; PlayerBirthdate uses
    ''' the same value for a missing birthdate.
    ''' </summary>
    Public Shared Function DataDate() As Date
        If DataExists() Then
            Return File.GetLastWriteTime(DataFile())
        Else
            Return #12/31/1899#
        End If
    End Function

    ''' <summary>
    ''' Only checks that both tables exist, so empty tables still count as loaded.
    ''' </summary>
    Public Function DataLoaded() As Boolean
        If m_dsData Is Nothing OrElse Player() Is Nothing OrElse Club() Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Adds the requirement of at least one Club row; LoadFromWeb takes an empty Club table to mean
    ''' the credentials were rejected.
    ''' </summary>
    Public Function LoginSuccessful() As Boolean
        If m_dsData Is Nothing OrElse Player() Is Nothing OrElse Club() Is Nothing OrElse Club.Rows.Count <= 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Forwards each download event's text and percentage to the delegate stored by LoadFromWeb.
    ''' </summary>
    Private Shared Sub DownloadProgressHandler(ByVal sender As Object, ByVal e As CGHINWeb.ProgressEventArgs)
        m_delIndicator.Invoke(e.Display(), e.Percentage())
    End Sub

    ''' <summary>
    ''' Returns Nothing after showing a message when the connection method is DUN, the internet
    ''' check fails, the data is malformed or the login is rejected. A null stream also returns
    ''' Nothing, but without a message.
    ''' </summary>
    Public Shared Overloads Function LoadFromWeb(ByVal objHost As ITPPHost, ByVal delProgress As ProgressIndicator) As CClubDataViaWeb
        Dim eConnMethod As GARMEREXConnectionMethod = ConnectMethod()
        Dim szATTDialer As String = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetDUNConnection)
        Dim objClubData As New CClubDataViaWeb
        Dim msXML As MemoryStream

        m_delIndicator = delProgress

        ' Connections of the DUN method are refused before any connection attempt is made.
        If eConnMethod = GARMEREXConnectionMethod.DUN Then
            ' Dial-Up connections not supported
            MessageBox.Show("This function requires an existing LAN or dial-up networking connection.  AT&T Dialer is not supported for this feature.", objHost.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return Nothing
        End If

        Dim objInternet As New CInternetConnection(eConnMethod, szATTDialer)

        If Not objInternet.CheckConnection() Then
            ' Internet connection could not be established
            MessageBox.Show("A connection to the internet could not be established.  Please try again later.", objHost.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return Nothing
        End If

        Try
            ' The Finally block sends Nothing and 0 on every exit from the Try, so the caller can
            ' clear its progress display however the download ends.
            delProgress("Downloading Club Info", 0)

            ' Attempt to download the data
            Dim objWebPage As New CGHINWeb
            ' An AppSettings entry overrides the service address.
            objWebPage.URL = System.Configuration.ConfigurationSettings.AppSettings("GARMEREX.TPP.PlugIns.ESInterface.ClubDataURL")
            ' The built-in address is used only when the AppSettings key is missing or empty.
            If General.StringEmpty(objWebPage.URL) Then objWebPage.URL = mc_szURL
            objWebPage.PostMethod = GARMEREXWebPostMethod.GET

            ' Pair 1 is always sent, while pairs 2 to 4 are sent only when both numbers are
            ' positive. For example, AssociationNumber2 = 5 with ClubNumber2 = 0 leaves out assno2
            ' and clubno2 entirely.
            With DirectCast(objHost.TPPEngine, CTPPEngine).ClubNumber
                objWebPage.QueryString.Add(String.Format(mc_szURLAssoc, 1), .AssociationNumber1.ToString)
                objWebPage.QueryString.Add(String.Format(mc_szURLClub, 1), .ClubNumber1.ToString)
                If .AssociationNumber2 > 0 AndAlso .ClubNumber2 > 0 Then
                    objWebPage.QueryString.Add(String.Format(mc_szURLAssoc, 2), .AssociationNumber2.ToString)
                    objWebPage.QueryString.Add(String.Format(mc_szURLClub, 2), .ClubNumber2.ToString)
                End If
                If .AssociationNumber3 > 0 AndAlso .ClubNumber3 > 0 Then
                    objWebPage.QueryString.Add(String.Format(mc_szURLAssoc, 3), .AssociationNumber3.ToString)
                    objWebPage.QueryString.Add(String.Format(mc_szURLClub, 3), .ClubNumber3.ToString)
                End If
                If .AssociationNumber4 > 0 AndAlso .ClubNumber4 > 0 Then
                    objWebPage.QueryString.Add(String.Format(mc_szURLAssoc, 4), .AssociationNumber4.ToString)
                    objWebPage.QueryString.Add(String.Format(mc_szURLClub, 4), .ClubNumber4.ToString)
                End If
            End With
            objWebPage.QueryString.Add(mc_szURLPW, DirectCast(objHost.TPPEngine, CTPPEngine).ClubNumber.Password)

            AddHandler objWebPage.DownloadProgress, AddressOf DownloadProgressHandler
            ' The handler must be attached before this call so progress events raised during the
            ' download reach DownloadProgressHandler.
            msXML = objWebPage.GetPageAPIToStream(False, 60000)

            ' Get the dataset from the web site
            If Not msXML Is Nothing Then
                Dim dsData As New DataSet
                ' The stream is rewound so ReadXml parses from the first byte rather than from
                ' wherever the download left the position.
                msXML.Position = 0
                ' ReadSchema applies the schema embedded in the reply, so the column types come
                ' from the server and not from inference.
                dsData.ReadXml(msXML, XmlReadMode.ReadSchema)
                objClubData.m_dsData = dsData
                If objClubData.DataLoaded() Then
                    If objClubData.LoginSuccessful() Then
                        ' The cache file is overwritten only after a successful login, so a
                        ' rejected or malformed reply leaves the previous file in place.
                        objClubData.m_dsData.WriteXml(DataFile(), XmlWriteMode.WriteSchema)
                        Return objClubData
                    Else
                        MessageBox.Show("The data retrieval failed because the Club Number and/or Password were not recognized by the GARMEREX Enterprise Server.", objHost.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                Else
                    MessageBox.Show("The data from the server was not in the correct format.  Please try again later.", objHost.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        Finally
            delProgress(Nothing, 0)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the file written by LoadFromWeb. A missing file returns Nothing without a message, and
    ''' exceptions raised by ReadXml are not caught here.
    ''' </summary>
    Public Shared Overloads Function Load(ByVal objTPP As TPPInterfaceES) As CClubDataViaWeb
        If DataExists() Then
            Dim objClubData As New CClubDataViaWeb
            Dim dsData As New DataSet
            dsData.ReadXml(DataFile(), XmlReadMode.ReadSchema)
            objClubData.m_dsData = dsData
            If objClubData.DataLoaded() Then
                Return objClubData
            Else
                MessageBox.Show("The data was not in the correct format.  Please try again later.", objTPP.Host().ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Looked up by name, so a dataset without a Player table yields Nothing here, and DataLoaded
    ''' then fails.
    ''' </summary>
    Public Function Player() As DataTable
        If Not m_dsData Is Nothing Then
            Return m_dsData.Tables("Player")
        End If
        Return Nothing
    End Function

    Public Function Club() As DataTable
        If Not m_dsData Is Nothing Then
            Return m_dsData.Tables("Club")
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Takes the name from the first Club row only; with no Club table or no rows the result is
    ''' Nothing.
    ''' </summary>
    Public Function ClubName() As String
        If Not Club() Is Nothing AndAlso Club.Rows.Count > 0 Then
            Return Club().Rows.Item(0).Item("ClubName").ToString()
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' A column absent from the row's table counts as null, so the typed readers below return their
    ''' defaults for data that lacks a field.
    ''' </summary>
    Private Shared Function FieldIsNull(ByVal dr As DataRow, ByVal szField As String) As Boolean
        If dr.Table.Columns.Contains(szField) AndAlso Not dr.IsNull(szField) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The default is returned only for a missing or null field; a value that Convert cannot turn
    ''' into an Int32 still throws.
    ''' </summary>
    Private Shared Function IntegerFromDataRow(ByVal dr As DataRow, ByVal szField As String, Optional ByVal nDefault As Integer = 0) As Integer
        If FieldIsNull(dr, szField) Then
            Return nDefault
        End If
        Return Convert.ToInt32(dr.Item(szField))
    End Function

    Private Shared Function DecimalFromDataRow(ByVal dr As DataRow, ByVal szField As String, Optional ByVal nDefault As Decimal = 0D) As Decimal
        If FieldIsNull(dr, szField) Then
            Return nDefault
        End If

        Return Convert.ToDecimal(dr.Item(szField))
    End Function

    Private Shared Function StringFromDataRow(ByVal dr As DataRow, ByVal szField As String, Optional ByVal szDefault As String = Nothing) As String
        If FieldIsNull(dr, szField) Then
            Return szDefault
        End If
        ' Values are trimmed, so surrounding spaces from the server never reach the caller.
        Return Convert.ToString(dr.Item(szField)).Trim()
    End Function

    ''' <summary>
    ''' Joins Adr1 and Adr2 with CrLf, using whichever one is present alone, then cuts the result to
    ''' 100 characters including the line break. For example, an Adr1 of 98 characters plus CrLf
    ''' plus "Apt 4" is cut to Adr1, the CrLf and nothing of Adr2.
    ''' </summary>
    Public Shared Function PlayerAddress(ByVal dr As DataRow) As String
        Dim szAddress As String = StringFromDataRow(dr, "Adr1")
        Dim szTemp As String = StringFromDataRow(dr, "Adr2")
        If General.StringEmpty(szAddress) Then
            szAddress = szTemp
        ElseIf Not General.StringEmpty(szTemp) Then
            szAddress = String.Format("{0}{1}{2}", szAddress, ControlChars.CrLf, szTemp)
        End If

        If Not General.StringEmpty(szAddress) AndAlso szAddress.Length > 100 Then
            szAddress = szAddress.Substring(0, 100)
        End If

        Return szAddress
    End Function

    Public Shared Function PlayerNameFull(ByVal dr As DataRow) As String
        ' Each part may be Nothing when its column is missing or null.
        Return CPlayer.BuildNameFull(PlayerPrefix(dr), PlayerFirstName(dr), PlayerMiddleName(dr), PlayerLastName(dr), PlayerSuffix(dr))
    End Function

    Public Shared Function PlayerPhone(ByVal dr As DataRow) As String
        Return StringFromDataRow(dr, "Phone")
    End Function

    Public Shared Function PlayerFax(ByVal dr As DataRow) As String
        Return StringFromDataRow(dr, "Fax")
    End Function

    ''' <summary>
    ''' A Nothing row or a null Pro value gives False; otherwise the stored value is converted to
    ''' Boolean.
    ''' </summary>
    Public Shared Function PlayerPro(ByVal dr As DataRow) As Boolean
        If dr Is Nothing OrElse dr.IsNull("Pro") Then
            Return False
        End If
        Return Convert.ToBoolean(dr.Item("Pro"))
    End Function

    Public Shared Function PlayerMember(ByVal dr As DataRow) As Boolean
        If dr Is Nothing OrElse dr.IsNull("Member") Then
            Return False
        End If
        Return Convert.ToBoolean(dr.Item("Member"))
    End Function

    Public Shared Function PlayerLocker(ByVal dr As DataRow) As String
        Return StringFromDataRow(dr, "Locker")
    End Function

    Public Shared Function PlayerSchool(ByVal dr As DataRow) As String
        Return StringFromDataRow(dr, "School")
    End Function

    Public Shared Function PlayerClubName(ByVal dr As DataRow) As String
        Return StringFromDataRow(dr, "ClubName")
    End Function

    ''' <summary>
    ''' Numeric text is cast to the enum, and any other text is matched against the enum's names. A
    ''' failed parse or cast is swallowed, and the enum's zero value is returned, as it is for an
    ''' empty field.
    ''' </summary>
    Public Shared Function PlayerCaddieRequest(ByVal dr As DataRow) As TPPCaddieRequest
        Dim szCaddie As String = StringFromDataRow(dr, "CartCaddie")
        If Not General.StringEmpty(szCaddie) Then
            Try
                Dim nCaddie As Double
                ' The Integer style allows a sign and surrounding whitespace but no decimal point,
                ' so "2" is cast to value 2 while "2.0" goes to Enum.Parse and falls to the
                ' default.
                If Double.TryParse(szCaddie, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.CurrentCulture, nCaddie) Then
                    Return CType(CInt(nCaddie), TPPCaddieRequest)
                Else
                    Return CType([Enum].Parse(GetType(TPPCaddieRequest), szCaddie), TPPCaddieRequest)
                End If
            Catch ex As Exception
            End Try
        End If
        Return Nothing
    End Function

    Public Shared Function PlayerPlayerID(ByVal dr As DataRow) As Integer
        Return IntegerFromDataRow(dr, "PlayerID")
    End Function

    Public Shared Function PlayerHometown(ByVal dr As DataRow) As String
        Return StringFromDataRow(dr, "Hometown")
    End Function

    Public Shared Function PlayerPrefix(ByVal dr As DataRow) As String
        Return StringFromDataRow(dr, "Pref")
    End Function

    Public Shared Function PlayerFirstName(ByVal dr As DataRow) As String
        Return StringFromDataRow(dr, "FName")
    End Function

    Public Shared Function PlayerMiddleName(ByVal dr As DataRow) As String
        Return StringFromDataRow(dr, "MName")
    End Function

    Public Shared Function PlayerLastName(ByVal dr As DataRow) As String
        Return StringFromDataRow(dr, "LName")
    End Function

    Public Shared Function PlayerSuffix(ByVal dr As DataRow) As String
        Return StringFromDataRow(dr, "Suf")
    End Function

    Public Shared Function PlayerCity(ByVal dr As DataRow) As String
        Return StringFromDataRow(dr, "City")
    End Function

    Public Shared Function PlayerState(ByVal dr As DataRow) As String
        Return StringFromDataRow(dr, "State")
    End Function

    Public Shared Function PlayerZip(ByVal dr As DataRow) As String
        Return StringFromDataRow(dr, "Zip")
    End Function

    Public Shared Function PlayerEmail(ByVal dr As DataRow) As String
        Return StringFromDataRow(dr, "Email")
    End Function

    Public Shared Function PlayerPhonics(ByVal dr As DataRow) As String
        Return StringFromDataRow(dr, "Phonics")
    End Function

    Public Shared Function PlayerTeeTimePref(ByVal dr As DataRow) As String
        Return StringFromDataRow(dr, "TeeTimePref")
    End Function

    Public Shared Function PlayerTeamPref(ByVal dr As DataRow) As String
        Return StringFromDataRow(dr, "TeamPref")
    End Function

    Public Shared Function PlayerFlightPref(ByVal dr As DataRow) As String
        Return StringFromDataRow(dr, "FlightPref")
    End Function

    Public Shared Function PlayerPairingPref(ByVal dr As DataRow) As String
        Return StringFromDataRow(dr, "PairingPref")
    End Function

    ''' <summary>
    ''' The column name is built from the number, so nOptional = 3 reads the column "Optional3".
    ''' </summary>
    Public Shared Function PlayerOptional(ByVal dr As DataRow, ByVal nOptional As Integer) As String
        Return StringFromDataRow(dr, String.Format("Optional{0}", nOptional))
    End Function

    Public Shared Function PlayerIGNNumber(ByVal dr As DataRow) As String
        Return StringFromDataRow(dr, "PlayerIGN")
    End Function

    ''' <summary>
    ''' Both a missing HCPDiff and the value 999.9 become 9999, so callers test a single value for
    ''' "no differential".
    ''' </summary>
    Public Shared Function PlayerHCPDiff(ByVal dr As DataRow) As Decimal
        Dim nDiff As Decimal = DecimalFromDataRow(dr, "HCPDiff", 9999)
        If nDiff = 999.9D Then nDiff = 9999
        Return nDiff
    End Function

    ''' <summary>
    ''' Returns the text as stored, or "NH" when the column is missing or null.
    ''' </summary>
    Public Shared Function PlayerHCPIndexDisplay(ByVal dr As DataRow) As String
        Return StringFromDataRow(dr, "HCPIndex", "NH")
    End Function

    ''' <summary>
    ''' Uses the same 999.9 to 9999 mapping as PlayerHCPDiff, applied here to HCPValue.
    ''' </summary>
    Public Shared Function PlayerHCPIndexRawValue(ByVal dr As DataRow) As Decimal
        Dim nValue As Decimal = DecimalFromDataRow(dr, "HCPValue", 9999)
        If nValue = 999.9D Then nValue = 9999
        Return nValue
    End Function

    ''' <summary>
    ''' The 9999 sentinel from PlayerHCPDiff maps to 999. Any other differential is turned into an
    ''' index by General.HandicapIndexFromTotalDifferential.
    ''' </summary>
    Public Shared Function PlayerHCPIndexRaw(ByVal dr As DataRow) As Decimal
        Dim nDiff As Decimal = PlayerHCPDiff(dr)
        If nDiff = 9999 Then
            Return 999
        Else
            Return General.HandicapIndexFromTotalDifferential(nDiff)
        End If
    End Function

    Public Shared Function PlayerIGNAssociation(ByVal dr As DataRow) As Integer
        Return IntegerFromDataRow(dr, "IGNAssoc")
    End Function

    Public Shared Function PlayerGARMEREXNumber(ByVal dr As DataRow) As Integer
        Dim nGARMEREX As Integer = IntegerFromDataRow(dr, "PlayNo")
        ' When PlayNo is 0 or missing, GARMEREXNumber is tried. If both are missing the result is
        ' 0.
        If nGARMEREX = 0 Then nGARMEREX = IntegerFromDataRow(dr, "GARMEREXNumber")
        Return nGARMEREX
    End Function

    Public Shared Function PlayerLocal(ByVal dr As DataRow) As Integer
        Return IntegerFromDataRow(dr, "Local")
    End Function

    Public Shared Function PlayerHoles(ByVal dr As DataRow) As Integer
        Return IntegerFromDataRow(dr, "Holes")
    End Function

    ''' <summary>
    ''' A missing or null Gender defaults to Male; any other value is left to ConvertGender.
    ''' </summary>
    Public Shared Function PlayerGender(ByVal dr As DataRow) As TPPGender
        Dim gndPlayer As TPPGender
        If FieldIsNull(dr, "Gender") Then
            gndPlayer = TPPGender.Male
        Else
            gndPlayer = ConvertGender(dr.Item("Gender").ToString())
        End If
        Return gndPlayer
    End Function

    ''' <summary>
    ''' BDay is read as yyyyMMdd text, so "19650412" gives April 12, 1965. A null value or
    ''' "00000000" returns 12/31/1899, while shorter text or an invalid date throws.
    ''' </summary>
    Public Shared Function PlayerBirthdate(ByVal dr As DataRow) As Date
        If FieldIsNull(dr, "BDay") OrElse dr.Item("BDay").ToString = "00000000" Then
            Return #12/31/1899#
        End If

        Dim szValue As String = dr.Item("BDay").ToString
        Return New Date(Convert.ToInt32(szValue.Substring(0, 4)), Convert.ToInt32(szValue.Substring(4, 2)), Convert.ToInt32(szValue.Substring(6, 2)))
    End Function

    ''' <summary>
    ''' Works from the single FullName column, unlike PlayerNameFull, which assembles the name from
    ''' the separate name columns.
    ''' </summary>
    Public Shared Function PlayerNameParts(ByVal objSplit As GARMEREX.Infrastructure.SplitNames.CSplitNames, ByVal dr As DataRow) As GARMEREX.Infrastructure.SplitNames.CSplitNames.NameComponents
        Dim szFullName As String = StringFromDataRow(dr, "FullName")
        Return objSplit.GetNameComponents(szFullName, True)
    End Function

End Class
