Option Strict On
Option Explicit On 

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Infrastructure.PlugIn

Imports System.Windows.Forms
Imports GARMEREX.Infrastructure.Internet
Imports GARMEREX.Infrastructure.Utilities

Friend Module modTPPeClubhouse

    ''' <summary>Pad representing 'none'</summary>
    Public Const gc_szNone As String = "<None>"
    ''' <summary>Handicap Index value for those with no index</summary>
    Public Const gc_szNoIndex As String = "NH"
    ''' <summary>
    ''' Returned by TeamGroupIDLastUsed when no preference has been stored for the tournament.
    ''' </summary>
    Public Const gc_nNone As Integer = -1
    Public Const gc_decNoIndex As Decimal = 999
    Public Const gc_decNoDiff As Decimal = 9999
    Public Const gc_dtDateNull As Date = #12/31/1899#

    ''' <summary>Match Pad representing Men</summary>
    Public Const gc_szGenderAbbrMen As String = "M"
    ''' <summary>Match Pad representing Women</summary>
    Public Const gc_szGenderAbbrWomen As String = "F"
    ''' <summary>Match Pad representing Mixed</summary>
    Public Const gc_szGenderAbbrMixed As String = "X"

    Public Const gc_nNew As Integer = -1
    Public Const gc_szNew As String = "<New>"


    Private Const mc_szTeamGroupDefault As String = "TeamGroup"
    Private Const mc_szTeamGroupID As String = "TeamGroupID"
    Public Const gc_szTeamNamePrefix As String = "Team "
    Private Const mc_szTeamGroupDefaultName As String = "Teams"
    Private Const mc_szTemporaryTeamName As String = "<<TempTeam_{0}_{1}>>"

    ''' <summary>Table name of the errors returned from the cgi script</summary>
    Private Const mc_szTableErrors As String = "Error"
    Private Const mc_szFieldDescription As String = "Description"

    ''' <summary>
    ''' Per-tournament preference keyed by the tournament ID, 0, "TeamGroup" and "TeamGroupID". Get
    ''' returns the first entry's integer value, or gc_nNone when no entry exists.
    ''' </summary>
    Public Property TeamGroupIDLastUsed(ByVal objTournament As CTournament) As Integer
        Get
            Dim objPref As TPPPreferences
            objPref = New TPPPreferences(objTournament.TournamentID, 0, _
                     mc_szTeamGroupDefault, mc_szTeamGroupID, Nothing, False)
            If objPref.Count >= 1 Then
                Return objPref(0).ValueInteger
            Else
                Return gc_nNone
            End If
        End Get
        Set(ByVal Value As Integer)
            Dim objPref As TPPPreferences
            objPref = New TPPPreferences(objTournament.TournamentID, 0, _
                     mc_szTeamGroupDefault, mc_szTeamGroupID, Nothing, False)
            ' The first write creates the entry and later writes overwrite it; Update persists
            ' either case.
            If objPref.Count = 0 Then
                objPref.Add(objTournament.TournamentID, 0, mc_szTeamGroupDefault, _
                            mc_szTeamGroupID, Nothing, Nothing, Nothing, Value, 0)
            Else
                objPref(0).ValueInteger = Value
            End If
            objPref.Update()
        End Set
    End Property

    ''' <summary>
    ''' Tries "Teams", then "Teams2", "Teams3" and so on until Find returns Nothing. For example, if
    ''' "Teams" and "Teams2" exist, the result is "Teams3"; "Teams1" is never produced.
    ''' </summary>
    Public Function TeamGroupUniqueName(ByVal m_objTeamGroups As CTeamGroups) As String
        Dim nIndex As Integer
        Dim szName As String

        szName = mc_szTeamGroupDefaultName
        nIndex = 2 'increment name
        While Not m_objTeamGroups.Find(szName) Is Nothing
            szName = mc_szTeamGroupDefaultName
            szName &= nIndex
            nIndex += 1
        End While
        Return szName
    End Function

    ''' <summary>Counter used to determine if the waiting cursor is to be turned back off</summary>
    Private m_nWaitCounter As Integer
    ''' <summary>Turns the wait cursor on or off</summary>
    ''' <param name="bOn"></param>
    ''' <remarks>Keeps a count of # of times turned on to determine if need to keep it on.
    ''' Each call with bOn = True increments the count.  Each call with bOn = False
    ''' decrements the count.</remarks>
    Public Sub SetWaitCursor(ByVal bOn As Boolean)
        If bOn Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            m_nWaitCounter += 1
        Else
            m_nWaitCounter -= 1
            ' Clamping at zero stops extra off calls from driving the count negative, which would
            ' otherwise need more on calls before the cursor could be restored.
            If m_nWaitCounter <= 0 Then
                m_nWaitCounter = 0
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End If
        End If
    End Sub


    ''' <summary>
    ''' Stored in the global preferences as the enum member's name.
    ''' </summary>
    Public Property ConnectMethod() As GARMEREXConnectionMethod
        Get
            Dim szMethod As String
            szMethod = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetConnectionMethod)

            Try
                ' Enum.Parse throws when the stored text is missing or does not match a member
                ' name; that case falls back to ATT.
                Return CType([Enum].Parse(GetType(GARMEREXConnectionMethod), szMethod), GARMEREXConnectionMethod)
            Catch ex As Exception
                Return GARMEREXConnectionMethod.ATT
            End Try
        End Get
        Set(ByVal Value As GARMEREXConnectionMethod)
            TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetConnectionMethod) = Value.ToString
        End Set
    End Property

    Public Function ConvertGender(ByVal szGender As String) As TPPGender
        Dim szNew As String
        If Not General.StringEmpty(szGender) Then
            ' Only the first letter counts, case-insensitively: "male" gives Male, "f" gives
            ' Female and "x" gives Mixed, while an empty string gives Male.
            szNew = szGender.ToUpper.Substring(0, 1)

            If szNew = "M" Then Return TPPGender.Male
            If szNew = "F" Then Return TPPGender.Female
            If szNew = "X" Then Return TPPGender.Mixed
        Else
            Return TPPGender.Male
        End If
    End Function

    ''' <summary>
    ''' FOr setting the Host's progress bar vs. local member variable, if the host has been specified
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private m_objHost As ITPPHost
    Private Sub RetrieveDatasetProgress(ByVal sender As Object, _
            ByVal e As GARMEREX.Infrastructure.Internet.CGHINWeb.ProgressEventArgs)
        Dim dblPercent As Double
        If Not m_objHost Is Nothing Then
            If e.SizeTotal > 0 Then _
                    dblPercent = e.SizeDownloaded / e.SizeTotal
            m_objHost.SetProgressBar("Downloading...", Convert.ToInt32(dblPercent * 100))
        End If
    End Sub

    ''' <summary>
    ''' Address of an eClubhouse service: an AppSettings entry GARMEREX.TPP.Plugins.eClubhouse.szName
    ''' overrides szDefault, so the program can be pointed at another server.
    ''' </summary>
    Public Function ServiceURL(ByVal szName As String, ByVal szDefault As String) As String
        ' For example, szName "TournamentsURL" reads the key
        ' GARMEREX.TPP.Plugins.eClubhouse.TournamentsURL.
        Dim szURL As String = System.Configuration.ConfigurationSettings.AppSettings("GARMEREX.TPP.Plugins.eClubhouse." & szName)
        If General.StringEmpty(szURL) Then szURL = szDefault
        Return szURL
    End Function

    ''' <summary>
    ''' Downloads the URL into a DataSet while updating the host's progress bar. It returns Nothing
    ''' after showing a message when the response carries an Error table, and lets download
    ''' exceptions propagate after cleanup.
    ''' </summary>
    Public Function RetrieveDataset(ByVal objHost As ITPPHost, ByVal szURL As String) As System.Data.DataSet
        Dim stDataset As System.IO.MemoryStream
        Dim objWeb As GARMEREX.Infrastructure.Internet.CGHINWeb
        Dim objDataSet As DataSet

        objWeb = New GARMEREX.Infrastructure.Internet.CGHINWeb

        m_objHost = objHost
        ' The host and the handler are set before the download starts, so every progress event
        ' reaches the host's bar.
        AddHandler objWeb.DownloadProgress, AddressOf RetrieveDatasetProgress

        objWeb.URL = szURL
        Try
            stDataset = objWeb.GetPageAPIToStream(False, 60000)

            ' Writing the download leaves the stream position at its end, and ReadXml reads from
            ' the current position, so the stream must be rewound first.
            stDataset.Position = 0

            'get the roster fields into data table
            objHost.SetProgressBar("Loading XML", 0)
            objDataSet = New DataSet
            ' Auto mode infers the schema, so tables take their names from the XML elements, such
            ' as "Tournament" or "Error".
            objDataSet.ReadXml(stDataset, XmlReadMode.Auto)

            If objDataSet.Tables.Contains(mc_szTableErrors) Then
                Dim objTable As DataTable
                objTable = objDataSet.Tables(mc_szTableErrors)
                ' A generic message is shown when the Error table has no rows or no Description
                ' column; otherwise the first row's Description is shown.
                If objTable.Rows.Count = 0 OrElse Not objTable.Columns.Contains(mc_szFieldDescription) Then
                    MessageBox.Show("An unknown error has occured while attempting to retrieve " _
                            & "information from eClubhouse.", _
                            objHost.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    Dim szDescription As String
                    szDescription = objTable.Rows(0)(mc_szFieldDescription).ToString()
                    MessageBox.Show(String.Format("An error occured while attempting to retrieve " _
                            & "information from eClubhouse: {0}", szDescription), _
                         objHost.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                ' Callers treat Nothing as "already reported" and show no message of their own.
                objDataSet = Nothing
            End If

            objHost.SetProgressBar("Loading XML", 100)

            Return objDataSet
        Finally
            ' The handler is detached on every exit path, so the event does not keep this module's
            ' handler attached to the web object.
            If Not objWeb Is Nothing Then _
                RemoveHandler objWeb.DownloadProgress, AddressOf RetrieveDatasetProgress

            ' Resets the host's progress bar even when the download throws.
            objHost.SetProgressBar(Nothing, 0)

            ' The stream stays Nothing if GetPageAPIToStream threw, hence the check before
            ' closing.
            If Not stDataset Is Nothing Then stDataset.Close()
        End Try
    End Function

 
End Module
