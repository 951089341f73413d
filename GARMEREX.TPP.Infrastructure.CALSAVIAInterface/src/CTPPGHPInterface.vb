' Gives callers one way to read players, clubs, services, tees and courses and to post scores,
' backed by one of two sources. The first source is a typed 2005 interface that returns
' DataTables. The second is an older CEOInterface object whose members are reached by name through
' late-bound calls. The constructor picks the source once. Most public methods then test
' m_bLoadedOK and branch on whether m_objCALSAVIA2005 is set, and they convert what either source
' returns into the caller's arrays and records. Dispose releases whichever source was created,
' after which the guarded methods return their default values.
Imports GARMEREX.CALSAVIA.Interfaces
Imports GARMEREX.Infrastructure.COM.CALSAVIAInterface

Public Class CTPPGHPInterface
    Implements IDisposable

    ''' <summary>
    ''' The older source. It is created only when the 2005 source is not used or did not load, and
    ''' it stays Nothing otherwise.
    ''' </summary>
    Private m_objEO As CEOInterface
    ''' <summary>
    ''' A non-Nothing value here is the sole test every method uses to choose the 2005 path,
    ''' including CALSAVIAVersion and Dispose.
    ''' </summary>
    Private m_objCALSAVIA2005 As CALSAVIA2005Interface
    ''' <summary>
    ''' True only when the chosen source reported it loaded. Most public methods return their
    ''' default values while this is False.
    ''' </summary>
    Private m_bLoadedOK As Boolean
    Private m_nType As CALSAVIAType


    Public Enum CALSAVIAType
        CALSAVIA2005 = 0
        CALSAVIA2004 = 1
        CALSAVIA2003 = 2
        CALSAVIAUnknown = 3
    End Enum

    ''' <summary>
    ''' Size of the first dimension of the PlayerArray result, one slot for each PlayerListFields
    ''' value from 0 through 19.
    ''' </summary>
    Private Const mc_nColsPlayerList As Integer = 20

    ''' <summary>
    ''' First index into the PlayerArray result. The second index is the player's row position.
    ''' </summary>
    Public Enum PlayerListFields
        ID = 0
        GARMEREX = 1
        Local = 2
        Name = 3
        Address = 4
        City = 5
        State = 6
        Zip = 7
        Gender = 8
        Holes = 9
        IndexCurrent = 10
        TDCurrent = 11
        SuffixCurrent = 12
        IndexTrend = 13
        TDTrend = 14
        SuffixTrend = 15
        IndexNext = 16
        TDNext = 17
        SuffixNext = 18
        Birthdate = 19
    End Enum

    ''' <summary>
    ''' PostScore assigns these to the older interface's gender enum by numeric value. Changing a
    ''' number here changes what the older source receives.
    ''' </summary>
    Public Enum EOGender
        Male = 1
        Female = 2
        Unknown = 999
    End Enum

    ''' <summary>
    ''' Passed by numeric value to the older interface in PostScore, so these numbers must stay
    ''' aligned with its score type enum.
    ''' </summary>
    Public Enum EOScoreType
        Home = 0
        Away = 1
        Tournament = 2
    End Enum

    ' ================================================================

    Private Const mc_szINISectionMgmt As String = "Management"
    ''' <summary>
    ''' Section and key read from the older source's management preferences. OptionalField and
    ''' OptionalFieldUse read other keys from the same section.
    ''' </summary>
    Private Const mc_szINISettingMgmtPW As String = "ManagementPassword"

    Private Const mc_decNoIndex As Decimal = 999.0
    Private Const mc_decNoDiff As Decimal = 9999.0

    ''' <summary>
    ''' Derived from which source object exists, in this order. Any 2005 object reports 2005,
    ''' neither object reports Unknown, and otherwise the older object is asked whether it is 2004.
    ''' </summary>
    ReadOnly Property CALSAVIAVersion() As CALSAVIAType
        Get
            If m_objCALSAVIA2005 IsNot Nothing Then
                Return CALSAVIAType.CALSAVIA2005
            End If

            If m_objEO Is Nothing Then
                Return CALSAVIAType.CALSAVIAUnknown
            End If

            If m_objEO.Is2004() Then
                Return CALSAVIAType.CALSAVIA2004
            End If
            Return CALSAVIAType.CALSAVIA2003
        End Get
    End Property

    ReadOnly Property LoadedOK() As Boolean
        Get
            Return m_bLoadedOK
        End Get
    End Property

    ''' <summary>
    ''' With the defaults, the 2005 source is tried first. If CreateInstance throws or reports not
    ''' loaded, the older source is created with the 2004 and 2003 flags. If all three flags are
    ''' False, nothing is created and LoadedOK stays False.
    ''' </summary>
    Public Sub New(Optional ByVal bUse2005 As Boolean = True, Optional ByVal bUse2004 As Boolean = True, Optional ByVal bUse2003 As Boolean = True)
        If bUse2005 Then
            ' An exception from creating or querying the 2005 source counts the same as a load
            ' failure.
            Try
                m_objCALSAVIA2005 = CALSAVIA2005Interface.CreateInstance()
                m_bLoadedOK = m_objCALSAVIA2005.LoadedOK
            Catch ex As Exception
                m_bLoadedOK = False
            End Try
        End If

        ' Every method picks the 2005 path by testing m_objCALSAVIA2005 alone, so the fallback
        ' below must clear that field before creating the older interface. Otherwise calls
        ' would still go to a 2005 object that failed to load.
        If Not m_bLoadedOK Then
            If bUse2004 OrElse bUse2003 Then
                m_objCALSAVIA2005 = Nothing
                ' The 2003 flag is passed before the 2004 flag, which is the reverse of this
                ' constructor's own parameter order.
                m_objEO = New CEOInterface(bUse2003, bUse2004, True)
                m_bLoadedOK = m_objEO.LoadedOK()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each source is disposed, then its field is cleared. A second call finds both fields Nothing
    ''' and only resets the flag.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        If m_objCALSAVIA2005 IsNot Nothing Then
            m_objCALSAVIA2005.Dispose()
        End If
        m_objCALSAVIA2005 = Nothing

        If m_objEO IsNot Nothing Then
            m_objEO.Dispose()
        End If
        m_objEO = Nothing

        m_bLoadedOK = False
    End Sub

    ''' <summary>
    ''' XORs each input character with the key character at the same position and with 128, so the
    ''' high bit is flipped as well. nLoopByte wraps to 0 when it reaches the key length, so input
    ''' longer than the key reuses the key from its start. Null or empty input falls through and
    ''' returns Nothing.
    ''' </summary>
    Private Function Decrypt(ByVal szEncryptPW As String) As String
        Dim nLoopByte As Integer
        Dim nChar As Integer
        Dim nPass As Integer
        Dim nEncrypt As Integer
        Dim chEncrypt() As Char
        Dim chPW() As Char
        Dim chNext As Char
        Dim szDecrypt As String

        If szEncryptPW IsNot Nothing AndAlso szEncryptPW.Length > 0 Then
            chPW = "(&^%^%$&%$#(&^(*&&%$".ToCharArray
            chEncrypt = szEncryptPW.ToCharArray
            szDecrypt = ""

            nLoopByte = 0
            For Each chNext In chEncrypt
                nChar = Asc(chNext)
                nPass = Asc(chPW(nLoopByte))
                nEncrypt = nChar Xor nPass Xor 128
                szDecrypt &= Convert.ToChar(nEncrypt)
                nLoopByte += 1
                If nLoopByte >= chPW.Length Then
                    nLoopByte = 0
                End If
            Next

            ' Trailing whitespace is removed from the decoded text before it is returned.
            Return szDecrypt.TrimEnd()
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing when not loaded. The 2005 path honors the club, service and gender
    ''' arguments. The older path ignores all three and returns that source's own array.
    ''' </summary>
    Public Function PlayerArray(ByVal nClubID As Integer, ByVal nServiceID As Integer, Optional ByVal nGender As EOGender = EOGender.Unknown) As Object(,)
        If m_bLoadedOK Then
            If m_objCALSAVIA2005 IsNot Nothing Then
                Dim dtPlayers As DataTable
                Dim enumCALSAVIAGender As GARMEREX.CALSAVIA.Interfaces.CALSAVIAGender
                Dim i As Integer
                Dim objPlayerInformation As GARMEREX.CALSAVIA.Interfaces.PlayerInformation
                Dim objDataRow As DataRow
                Dim szPlayerInformation As String
                ' Male, Female and Unknown map to the same names for the filter.
                Select Case nGender
                    Case EOGender.Male : enumCALSAVIAGender = GARMEREX.CALSAVIA.Interfaces.CALSAVIAGender.Male
                    Case EOGender.Female : enumCALSAVIAGender = GARMEREX.CALSAVIA.Interfaces.CALSAVIAGender.Female
                    Case EOGender.Unknown : enumCALSAVIAGender = GARMEREX.CALSAVIA.Interfaces.CALSAVIAGender.Unknown
                End Select
                dtPlayers = GARMEREX.CALSAVIA.Interfaces.PlayerInformation.PlayerList(m_objCALSAVIA2005, nClubID, nServiceID, enumCALSAVIAGender, 0)
                ' For 3 rows this allocates Object(19, 2), a 20 by 3 array. An empty table gives
                ' an upper bound of -1, which means a zero-length second dimension.
                Dim objArray As Object(,) = New Object(mc_nColsPlayerList - 1, dtPlayers.Rows.Count - 1) {}
                ' The return value and objArray point to the same array, so the cells filled below
                ' are what the caller receives.
                PlayerArray = objArray
                i = 0
                For Each objDataRow In dtPlayers.Rows
                    ' A single PlayerInformation object is created from the first row and then
                    ' reloaded in place for each later row.
                    If objPlayerInformation Is Nothing Then
                        objPlayerInformation = GARMEREX.CALSAVIA.Interfaces.PlayerInformation.Load(objDataRow)
                    Else
                        objPlayerInformation.LoadFromDataRow(objDataRow)
                    End If

                    objArray(PlayerListFields.IndexCurrent, i) = objPlayerInformation.IndexCurrentRaw
                    objArray(PlayerListFields.SuffixCurrent, i) = objPlayerInformation.IndexCurrentSuffix
                    objArray(PlayerListFields.TDCurrent, i) = objPlayerInformation.TotalDiffCurrent
                    objArray(PlayerListFields.IndexNext, i) = objPlayerInformation.IndexNextRaw
                    objArray(PlayerListFields.SuffixNext, i) = objPlayerInformation.IndexNextSuffix
                    objArray(PlayerListFields.TDNext, i) = objPlayerInformation.TotalDiffNext
                    objArray(PlayerListFields.IndexTrend, i) = objPlayerInformation.IndexTrendRaw
                    objArray(PlayerListFields.SuffixTrend, i) = objPlayerInformation.IndexTrendSuffix
                    objArray(PlayerListFields.TDTrend, i) = objPlayerInformation.TotalDiffTrend

                    ' Address comes straight from the Address1 column, so a second address line is
                    ' not included here, unlike in GetPlayerInformation2005.
                    szPlayerInformation = objDataRow("Address1").ToString
                    objArray(PlayerListFields.Address, i) = szPlayerInformation
                    ' An unset birth date (Date.MinValue) is replaced by the fixed date on the
                    ' next line. The two player lookups below apply the same rule.
                    If objPlayerInformation.BirthDate = Date.MinValue Then
                        objArray(PlayerListFields.Birthdate, i) = New Date(1899, 12, 31)
                    Else
                        objArray(PlayerListFields.Birthdate, i) = objPlayerInformation.BirthDate
                    End If
                    objArray(PlayerListFields.City, i) = objPlayerInformation.City
                    ' Every gender other than Male, Unknown included, is stored as "F".
                    If objPlayerInformation.Gender = GARMEREX.CALSAVIA.Interfaces.CALSAVIAGender.Male Then
                        objArray(PlayerListFields.Gender, i) = "M"
                    Else
                        objArray(PlayerListFields.Gender, i) = "F"
                    End If
                    objArray(PlayerListFields.GARMEREX, i) = objPlayerInformation.GARMEREXNumber
                    objArray(PlayerListFields.Holes, i) = objPlayerInformation.Holes
                    objArray(PlayerListFields.ID, i) = objPlayerInformation.ID
                    objArray(PlayerListFields.Local, i) = objPlayerInformation.LocalNumber
                    objArray(PlayerListFields.Name, i) = GARMEREX.CALSAVIA.Interfaces.PlayerInformation.BuildNameFull(objPlayerInformation.Prefix, objPlayerInformation.FirstName, objPlayerInformation.MiddleName, objPlayerInformation.LastName, objPlayerInformation.Suffix)
                    objArray(PlayerListFields.State, i) = objPlayerInformation.State
                    objArray(PlayerListFields.Zip, i) = objPlayerInformation.Zip
                    i += 1
                Next
            Else
                PlayerArray = m_objEO.EOPlayerArray()
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing when the source is not loaded or the 2005 club list is empty. On the 2005
    ''' path, the first club row gives the name.
    ''' </summary>
    Public Function ClubName() As String
        If m_bLoadedOK Then
            If m_objCALSAVIA2005 IsNot Nothing Then
                Dim dt As DataTable
                dt = ClubInformation.ClubList(m_objCALSAVIA2005)
                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                    Return dt.Rows(0)("Name").ToString
                End If
            Else
                Return m_objEO.EOGetClubName(1)
            End If
        End If
    End Function

    ''' <summary>
    ''' All outputs are reset to 0 or Nothing first, so any slot not found reads as zero. The older
    ''' path fills at most slots 1 and 2 and sets the password only when its Clubs collection
    ''' exists. The 2005 path fills slots in row order. For example, 3 club rows fill slots 1
    ''' through 3 and leave slot 4 at 0.
    ''' </summary>
    Public Sub AssociationAndClubNew(ByRef nAssociation1 As Integer, ByRef nClub1 As Integer, ByRef nAssociation2 As Integer, ByRef nClub2 As Integer, ByRef nAssociation3 As Integer, ByRef nClub3 As Integer, ByRef nAssociation4 As Integer, ByRef nClub4 As Integer, ByRef szPassword As String)
        Dim obj As Object
        Dim objClub As Object
        Dim objDataTable As DataTable
        Dim nClubCount As Integer
        Dim objDataRow As DataRow

        nAssociation1 = 0
        nAssociation2 = 0
        nAssociation3 = 0
        nAssociation4 = 0
        nClub1 = 0
        nClub2 = 0
        nClub3 = 0
        nClub4 = 0
        szPassword = Nothing
        If m_bLoadedOK Then
            If m_objCALSAVIA2005 Is Nothing Then
                obj = m_objEO.EOObjectProperty("Clubs")
                If obj IsNot Nothing Then
                    ' Items are requested by position 1 and 2 from the older source's Clubs
                    ' collection.
                    objClub = GARMEREX.Infrastructure.COM.CALSAVIAInterface.Common.CallObjectPropertyWithParam(obj, "Item", 1)
                    If objClub IsNot Nothing Then
                        nClub1 = Convert.ToInt32(GARMEREX.Infrastructure.COM.CALSAVIAInterface.Common.CallObjectProperty(objClub, "ClubNumber"))
                        ' The association number is reached through the club's SubAssociation and
                        ' then its Association.
                        Dim subAssoc As Object = GARMEREX.Infrastructure.COM.CALSAVIAInterface.Common.CallObjectProperty(objClub, "SubAssociation")
                        Dim assoc As Object = GARMEREX.Infrastructure.COM.CALSAVIAInterface.Common.CallObjectProperty(subAssoc, "Association")
                        nAssociation1 = Convert.ToInt32(GARMEREX.Infrastructure.COM.CALSAVIAInterface.Common.CallObjectProperty(assoc, "AssociationNumber"))
                    End If
                    objClub = GARMEREX.Infrastructure.COM.CALSAVIAInterface.Common.CallObjectPropertyWithParam(obj, "Item", 2)
                    If objClub IsNot Nothing Then
                        nClub2 = Convert.ToInt32(GARMEREX.Infrastructure.COM.CALSAVIAInterface.Common.CallObjectProperty(objClub, "ClubNumber"))
                        Dim subAssoc As Object = GARMEREX.Infrastructure.COM.CALSAVIAInterface.Common.CallObjectProperty(objClub, "SubAssociation")
                        Dim assoc As Object = GARMEREX.Infrastructure.COM.CALSAVIAInterface.Common.CallObjectProperty(subAssoc, "Association")
                        nAssociation2 = Convert.ToInt32(GARMEREX.Infrastructure.COM.CALSAVIAInterface.Common.CallObjectProperty(assoc, "AssociationNumber"))
                    End If
                    ' Convert.ToString turns a missing preference into an empty string, which
                    ' Decrypt then returns as Nothing.
                    szPassword = Decrypt(Convert.ToString(m_objEO.EOObjectMgmtPreference(mc_szINISectionMgmt, mc_szINISettingMgmtPW)))
                End If
            Else
                objDataTable = ClubInformation.ClubList(m_objCALSAVIA2005)
                nClubCount = objDataTable.Rows.Count
                If nClubCount > 0 Then
                    objDataRow = objDataTable.Rows(0)
                    nAssociation1 = Convert.ToInt32(objDataRow("AssociationNumber"))
                    nClub1 = Convert.ToInt32(objDataRow("ClubNumber"))
                    If nClubCount > 1 Then
                        objDataRow = objDataTable.Rows(1)
                        nAssociation2 = Convert.ToInt32(objDataRow("AssociationNumber"))
                        nClub2 = Convert.ToInt32(objDataRow("ClubNumber"))
                    End If
                    If nClubCount > 2 Then
                        objDataRow = objDataTable.Rows(2)
                        nAssociation3 = Convert.ToInt32(objDataRow("AssociationNumber"))
                        nClub3 = Convert.ToInt32(objDataRow("ClubNumber"))
                    End If
                    If nClubCount > 3 Then
                        objDataRow = objDataTable.Rows(3)
                        nAssociation4 = Convert.ToInt32(objDataRow("AssociationNumber"))
                        nClub4 = Convert.ToInt32(objDataRow("ClubNumber"))
                    End If
                End If
                szPassword = m_objCALSAVIA2005.ManagementPassword
            End If
        End If
    End Sub
    ''' <summary>
    ''' Literal zeros stand in for slots 3 and 4, so any values written to those slots are
    ''' discarded.
    ''' </summary>
    Public Sub AssociationAndClub(ByRef nAssociation1 As Integer, ByRef nClub1 As Integer, ByRef nAssociation2 As Integer, ByRef nClub2 As Integer, ByRef szPassword As String)
        AssociationAndClubNew(nAssociation1, nClub1, nAssociation2, nClub2, 0, 0, 0, 0, szPassword)
    End Sub

    ''' <summary>
    ''' Only the 2005 path builds a list. The older path and the not-loaded case return Nothing.
    ''' </summary>
    Public Function ClubServiceListing(ByVal nClubID As Integer) As ServiceInformation()
        Dim objClubServiceInformation As ClubServiceInformation
        If m_bLoadedOK Then
            If m_objCALSAVIA2005 IsNot Nothing Then
                Dim dt As DataTable
                Dim i As Integer
                Dim si() As ServiceInformation
                Dim objDataRow As DataRow
                dt = ClubServiceInformation.ServiceList(m_objCALSAVIA2005, nClubID, GARMEREX.CALSAVIA.Interfaces.CALSAVIAGender.Unknown)
                ' The array is sized to the row count. An empty table gives a zero-length array.
                ReDim si(dt.Rows.Count - 1)
                i = 0
                For Each objDataRow In dt.Rows
                    ' One ClubServiceInformation object is created from the first row and reloaded
                    ' in place for each later row.
                    If objClubServiceInformation Is Nothing Then
                        objClubServiceInformation = ClubServiceInformation.Load(objDataRow)
                    Else
                        objClubServiceInformation.LoadFromDataRow(objDataRow)
                    End If

                    With si(i)
                        .ClubID = objClubServiceInformation.ClubID
                        .ClubName = objClubServiceInformation.ClubName
                        ' The display club number is built from both the association number and
                        ' the club number.
                        .ClubNumber = ClubInformation.BuildClubNumberDisplay(objClubServiceInformation.AssociationNumber, objClubServiceInformation.ClubNumber)
                        .ServiceID = objClubServiceInformation.ClubServiceID
                        .ServiceName = objClubServiceInformation.Name
                        .ServiceNumber = objClubServiceInformation.ServiceNumberDisplay
                    End With
                    i += 1
                Next

                Return si
            End If
        End If
    End Function

    ''' <summary>
    ''' Starts as False. On the 2005 path it stays False unless nGARMEREXNumber is positive. The
    ''' older path posts without that check.
    ''' </summary>
    Public Function PostScore(ByVal nGARMEREXNumber As Integer, ByVal nScore As Integer, ByVal decRating As Decimal, ByVal nSlope As Integer, ByVal nScoreType As EOScoreType, ByVal dtPlayed As Date, ByVal nHoles As Integer, ByVal szName As String, ByVal nGender As EOGender, ByVal szCourseName As String) As Boolean
        Dim enumGender As GARMEREX.Infrastructure.COM.CALSAVIAInterface.CEOInterface.EOGender
        Dim enumScoreType As GARMEREX.Infrastructure.COM.CALSAVIAInterface.CEOInterface.EOScoreType
        Dim enumCALSAVIAGender As GARMEREX.CALSAVIA.Interfaces.CALSAVIAGender
        Dim enumCALSAVIAScoreType As GARMEREX.CALSAVIA.Interfaces.CALSAVIAScoreType

        PostScore = False
        If m_bLoadedOK Then
            If m_objCALSAVIA2005 Is Nothing Then
                ' Both enums are converted by their numeric value, not by name.
                enumScoreType = nScoreType
                enumGender = nGender
                PostScore = m_objEO.PostScore(nGARMEREXNumber, nScore, decRating, nSlope, enumScoreType, dtPlayed, nHoles, szName, enumGender)
            ElseIf nGARMEREXNumber > 0 Then
                Select Case nScoreType
                    Case EOScoreType.Away : enumCALSAVIAScoreType = GARMEREX.CALSAVIA.Interfaces.CALSAVIAScoreType.Away
                    Case EOScoreType.Home : enumCALSAVIAScoreType = GARMEREX.CALSAVIA.Interfaces.CALSAVIAScoreType.Home
                    Case EOScoreType.Tournament : enumCALSAVIAScoreType = GARMEREX.CALSAVIA.Interfaces.CALSAVIAScoreType.Tournament
                End Select
                ' Every value other than Male, Unknown included, is posted as Female.
                If nGender = EOGender.Male Then
                    enumCALSAVIAGender = GARMEREX.CALSAVIA.Interfaces.CALSAVIAGender.Male
                Else
                    enumCALSAVIAGender = GARMEREX.CALSAVIA.Interfaces.CALSAVIAGender.Female
                End If
                ' Only the OK result counts as posted. Every other result returns False.
                ' The course name is used only on this path.
                PostScore = (ScoreInformation.PostScoreESC(m_objCALSAVIA2005, nGARMEREXNumber, nScore, decRating, nSlope, enumCALSAVIAScoreType, dtPlayed, nHoles, szName, enumCALSAVIAGender, 0, CALSAVIASide.Side18, Nothing, szCourseName) = ScoreInformation.CALSAVIAPostAnyScoreResult.OK)
            End If
        End If
    End Function

    ''' <summary>
    ''' The three lookups share one pattern. On the older path they differ only in the first
    ''' PlayerFind argument (0, 1 or 2). On the 2005 path they differ in which loader is called.
    ''' They branch on m_objCALSAVIA2005 alone.
    ''' </summary>
    Public Function PlayerInformationGARMEREXNumber(ByVal GARMEREXNumber As Integer) As PlayerInformation
        Dim objCALSAVIA As Object
        If m_objCALSAVIA2005 Is Nothing Then
            objCALSAVIA = m_objEO.EOObjectMethod("PlayerFind", 0, GARMEREXNumber)
            Return GetPlayerInformation(objCALSAVIA)
        Else
            Dim objPlayer As GARMEREX.CALSAVIA.Interfaces.PlayerInformation = GARMEREX.CALSAVIA.Interfaces.PlayerInformation.LoadByGARMEREXNumber(m_objCALSAVIA2005, GARMEREXNumber)
            Return GetPlayerInformation2005(objPlayer)
        End If
    End Function
    Public Function PlayerInformationLocalNumber(ByVal LocalNumber As Integer) As PlayerInformation
        Dim objCALSAVIA As Object
        If m_objCALSAVIA2005 Is Nothing Then
            objCALSAVIA = m_objEO.EOObjectMethod("PlayerFind", 1, LocalNumber)
            Return GetPlayerInformation(objCALSAVIA)
        Else
            Dim objPlayer As GARMEREX.CALSAVIA.Interfaces.PlayerInformation = GARMEREX.CALSAVIA.Interfaces.PlayerInformation.LoadByLocalNumber(m_objCALSAVIA2005, LocalNumber)
            Return GetPlayerInformation2005(objPlayer)
        End If
    End Function
    Public Function PlayerInformationID(ByVal ID As Integer) As PlayerInformation
        Dim objCALSAVIA As Object
        If m_objCALSAVIA2005 Is Nothing Then
            objCALSAVIA = m_objEO.EOObjectMethod("PlayerFind", 2, ID)
            Return GetPlayerInformation(objCALSAVIA)
        Else
            Dim objPlayer As GARMEREX.CALSAVIA.Interfaces.PlayerInformation = GARMEREX.CALSAVIA.Interfaces.PlayerInformation.LoadByID(m_objCALSAVIA2005, ID)
            Return GetPlayerInformation2005(objPlayer)
        End If
    End Function

    ''' <summary>
    ''' Reads each property by name from the late-bound player object. Passing Nothing returns a
    ''' result with IsLoaded False and no other fields set. After reading, the player object is
    ''' closed.
    ''' </summary>
    Private Function GetPlayerInformation(ByVal objPlayer As Object) As PlayerInformation
        Dim szGender As String
        Dim nvp As GARMEREX.Infrastructure.SplitNames.CSplitNames.NameComponents
        Dim objIGN As Object
        If objPlayer Is Nothing Then
            GetPlayerInformation.IsLoaded = False
        Else
            GetPlayerInformation.IsLoaded = True

            With GetPlayerInformation
                Dim szLastName As String
                Dim szFirstName As String
                Dim szMiddleName As String
                Dim szSuffix As String
                Dim szPrefix As String
                Dim typeClass As Type
                typeClass = objPlayer.GetType
                .GARMEREXNumber = Convert.ToInt32(CallObjectProperty(objPlayer, typeClass, "GARMEREXNumber"))
                .LocalNumber = Convert.ToInt32(CallObjectProperty(objPlayer, typeClass, "LocalNumber"))
                .City = Convert.ToString(CallObjectProperty(objPlayer, typeClass, "City"))
                ' City is converted to proper case whenever a value is present. Address gets the
                ' same treatment further down.
                If Not .City Is Nothing Then .City = GARMEREX.Infrastructure.Utilities.General.ToProperCase(.City)
                .State = Convert.ToString(CallObjectProperty(objPlayer, typeClass, "State"))
                .Zip = Convert.ToString(CallObjectProperty(objPlayer, typeClass, "Zip"))
                .Email = Convert.ToString(CallObjectProperty(objPlayer, typeClass, "EmailAddress"))
                .ID = Convert.ToInt32(CallObjectProperty(objPlayer, typeClass, "ID"))
                .Address = Convert.ToString(CallObjectProperty(objPlayer, typeClass, "Address"))
                .Optional1 = Convert.ToString(CallObjectPropertyWithParam(objPlayer, typeClass, "OptionalField", 1))
                .Optional2 = Convert.ToString(CallObjectPropertyWithParam(objPlayer, typeClass, "OptionalField", 2))
                .Optional3 = Convert.ToString(CallObjectPropertyWithParam(objPlayer, typeClass, "OptionalField", 3))
                .Optional4 = Convert.ToString(CallObjectPropertyWithParam(objPlayer, typeClass, "OptionalField", 4))

                If Not .Address Is Nothing Then .Address = GARMEREX.Infrastructure.Utilities.General.ToProperCase(.Address)

                szPrefix = Convert.ToString(CallObjectProperty(objPlayer, typeClass, "Prefix"))
                szFirstName = Convert.ToString(CallObjectProperty(objPlayer, typeClass, "FirstName"))
                szMiddleName = Convert.ToString(CallObjectProperty(objPlayer, typeClass, "MiddleName"))
                szLastName = Convert.ToString(CallObjectProperty(objPlayer, typeClass, "LastName"))
                szSuffix = Convert.ToString(CallObjectProperty(objPlayer, typeClass, "Suffix"))
                ' The five name parts are joined into one full name and split again, so the stored
                ' parts come from CSplitNames and not from the raw fields.
                nvp = (New GARMEREX.Infrastructure.SplitNames.CSplitNames).GetNameComponents(GARMEREX.TPP.BusinessLayer.CPlayer.BuildNameFull(szPrefix, szFirstName, szMiddleName, szLastName, szSuffix), True)
                .Prefix = nvp.Prefix
                .FirstName = nvp.FirstName
                .MiddleName = nvp.MiddleName
                .LastName = nvp.LastName
                .Suffix = nvp.Suffix

                .Birthdate = Convert.ToDateTime(CallObjectProperty(objPlayer, typeClass, "Birthdate"))
                If .Birthdate = Date.MinValue Then
                    .Birthdate = New Date(1899, 12, 31)
                End If

                ' The gender text is parsed by name. Enum.Parse throws ArgumentException for a
                ' name that TPPGender does not define.
                szGender = CallObjectProperty(objPlayer, typeClass, "Gender").ToString
                .Gender = [Enum].Parse(GetType(TPPGender), szGender)

                ' IGNNumber is read first but cleared below when the player has no IGN object.
                ' When that object exists, IGNAssociation comes from its AssociationNumber.
                .IGNNumber = Convert.ToString(CallObjectProperty(objPlayer, typeClass, "IGNNumber"))
                objIGN = CallObjectProperty(objPlayer, typeClass, "IGN")
                If objIGN Is Nothing Then
                    .IGNNumber = Nothing
                    .IGNAssociation = 0
                Else
                    .IGNAssociation = Convert.ToInt32(CallObjectProperty(objIGN, objIGN.GetType, "AssociationNumber"))
                End If
            End With

            GARMEREX.Infrastructure.COM.CALSAVIAInterface.Common.CallObjectClose(objPlayer)
            objPlayer = Nothing
        End If
    End Function

    ''' <summary>
    ''' Copies the typed properties directly. Name parts are not passed through the name splitter
    ''' here.
    ''' </summary>
    Private Function GetPlayerInformation2005(ByVal objPlayer As GARMEREX.CALSAVIA.Interfaces.PlayerInformation) As PlayerInformation
        If objPlayer Is Nothing Then
            GetPlayerInformation2005.IsLoaded = False
        Else
            GetPlayerInformation2005.IsLoaded = True

            With GetPlayerInformation2005
                Dim szAddress1 As String
                Dim szAddress2 As String
                .GARMEREXNumber = objPlayer.GARMEREXNumber
                .LocalNumber = objPlayer.LocalNumber
                .City = objPlayer.City
                If Not .City Is Nothing Then .City = GARMEREX.Infrastructure.Utilities.General.ToProperCase(.City)
                .State = objPlayer.State
                .Zip = objPlayer.Zip
                .Email = objPlayer.Email
                .Optional1 = objPlayer.Optional1
                .Optional2 = objPlayer.Optional2
                .Optional3 = objPlayer.Optional3
                .Optional4 = objPlayer.Optional4
                .ID = objPlayer.ID
                szAddress1 = objPlayer.Address1
                szAddress2 = objPlayer.Address2
                ' If both lines are non-empty, they are joined as "A" + CRLF + "B". If Address1 is
                ' empty, Address2 is used alone, even when it is empty too.
                If Not GARMEREX.Infrastructure.Utilities.General.StringEmpty(szAddress1) Then
                    If Not GARMEREX.Infrastructure.Utilities.General.StringEmpty(szAddress2) Then
                        szAddress1 &= vbCrLf & szAddress2
                    End If
                Else
                    szAddress1 = szAddress2
                End If
                .Address = szAddress1
            End With
        End If

        ' Proper case is applied after the two address lines are joined. It also runs when
        ' objPlayer was Nothing, which leaves Address at its default.
        If GetPlayerInformation2005.Address IsNot Nothing Then GetPlayerInformation2005.Address = GARMEREX.Infrastructure.Utilities.General.ToProperCase(GetPlayerInformation2005.Address)
        If objPlayer IsNot Nothing Then
            GetPlayerInformation2005.Prefix = objPlayer.Prefix
            GetPlayerInformation2005.FirstName = objPlayer.FirstName
            GetPlayerInformation2005.MiddleName = objPlayer.MiddleName
            GetPlayerInformation2005.LastName = objPlayer.LastName
            GetPlayerInformation2005.Suffix = objPlayer.Suffix
            GetPlayerInformation2005.Birthdate = objPlayer.BirthDate
            If GetPlayerInformation2005.Birthdate = Date.MinValue Then
                GetPlayerInformation2005.Birthdate = New Date(1899, 12, 31)
            End If
            ' Every gender other than Male maps to Female.
            If objPlayer.Gender = GARMEREX.CALSAVIA.Interfaces.CALSAVIAGender.Male Then
                GetPlayerInformation2005.Gender = TPPGender.Male
            Else
                GetPlayerInformation2005.Gender = TPPGender.Female
            End If
            GetPlayerInformation2005.IGNNumber = objPlayer.IGNNumber
            GetPlayerInformation2005.IGNAssociation = objPlayer.IGNAssociation
        End If

        objPlayer = Nothing
    End Function

    ''' <summary>
    ''' Only values 1 through 4 are accepted. Anything else, or an unloaded source, returns Nothing.
    ''' On the older path the key is built from the number, so 3 reads "OptionalDescription3".
    ''' </summary>
    Public Function OptionalField(ByVal nValue As Integer) As String
        If m_bLoadedOK AndAlso nValue >= 1 AndAlso nValue <= 4 Then
            If m_objCALSAVIA2005 Is Nothing Then
                Return Convert.ToString(m_objEO.EOObjectMgmtPreference(mc_szINISectionMgmt, String.Format("OptionalDescription{0}", nValue)))
            Else
                Return m_objCALSAVIA2005.OptionalField(nValue)
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns False outside 1 through 4 or when not loaded. Convert.ToBoolean gives False for a
    ''' missing value and throws FormatException for text other than True or False.
    ''' </summary>
    Public Function OptionalFieldUse(ByVal nValue As Integer) As Boolean
        If m_bLoadedOK AndAlso nValue >= 1 AndAlso nValue <= 4 Then
            If m_objCALSAVIA2005 Is Nothing Then
                Return Convert.ToBoolean(m_objEO.EOObjectMgmtPreference(mc_szINISectionMgmt, String.Format("OptionalUse{0}", nValue)))
            Else
                Return m_objCALSAVIA2005.OptionalFieldUse(nValue)
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing when not loaded or when the 2005 query yields no rows. The older area path
    ''' opens a separate CACRDBInterface on each call. bArea selects which course mode is queried on
    ''' the 2005 path.
    ''' </summary>
    Public Function TeeList(ByVal CourseClubID As Integer, ByVal nCourseID As Integer, ByVal bArea As Boolean) As CALSAVIATeeInformation()
        If m_bLoadedOK Then
            If m_objCALSAVIA2005 Is Nothing Then
                If bArea Then
                    Dim objACRDB As CACRDBInterface

                    objACRDB = New CACRDBInterface()

                    TeeList = Nothing
                    If objACRDB.LoadedOK Then
                        TeeList = objACRDB.ACRDBTeeList(CourseClubID, nCourseID)
                    End If

                    ' The tee list has already been stored in the return value, so the temporary
                    ' interface can be disposed before returning.
                    objACRDB.Dispose()
                    Return TeeList
                Else
                    Return m_objEO.EOTeeList(CourseClubID, nCourseID)
                End If
            Else
                Dim dt As DataTable
                Dim cm As CourseMode
                If bArea Then
                    cm = CourseMode.SelectedArea
                Else
                    cm = CourseMode.Selected
                End If
                dt = TeeInformation.TeeList(m_objCALSAVIA2005, CourseClubID, nCourseID, cm)
                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                    Dim gti() As CALSAVIATeeInformation
                    Dim objDataRow As DataRow
                    Dim objHoleDataRow As DataRow
                    Dim nTeeCount As Integer

                    Dim dtHoles As DataTable
                    Dim j As Integer

                    Dim nSubScript As Integer

                    Dim objTeeInformation As TeeInformation
                    Dim objHoleInformation As HoleInformation

                    nTeeCount = 0
                    ' The array is sized to the tee rows, and nTeeCount indexes it in row order.
                    ReDim gti(dt.Rows.Count - 1)
                    For Each objDataRow In dt.Rows
                        If objTeeInformation Is Nothing Then
                            objTeeInformation = TeeInformation.Load(objDataRow)
                        Else
                            objTeeInformation.LoadFromDataRow(objDataRow)
                        End If

                        With gti(nTeeCount)
                            .CourseID = objTeeInformation.CourseID
                            If objTeeInformation.Gender = GARMEREX.CALSAVIA.Interfaces.CALSAVIAGender.Male Then
                                .Gender = GARMEREX.Infrastructure.COM.CALSAVIAInterface.CALSAVIAGender.Male
                            Else
                                .Gender = GARMEREX.Infrastructure.COM.CALSAVIAInterface.CALSAVIAGender.Female
                            End If
                            .Rating18 = objTeeInformation.Rating18
                            .Slope18 = objTeeInformation.Slope18
                            .RatingFront9 = objTeeInformation.RatingFront9
                            .SlopeFront9 = objTeeInformation.SlopeFront9
                            .RatingBack9 = objTeeInformation.RatingBack9
                            .SlopeBack9 = objTeeInformation.SlopeBack9
                            .TeeID = objTeeInformation.ID
                            .TeeName = objTeeInformation.Name

                            ' This runs one hole query per tee, using the TeeID set just above.
                            ' Moving it before that assignment would query the wrong tee. A tee
                            ' with no hole rows keeps Holes unset.
                            dtHoles = HoleInformation.HoleList(m_objCALSAVIA2005, .TeeID)
                            If dtHoles IsNot Nothing AndAlso dtHoles.Rows.Count > 0 Then
                                ReDim .Holes(dtHoles.Rows.Count - 1)
                                j = 0
                                For Each objHoleDataRow In dtHoles.Rows
                                    ' objHoleInformation is declared outside the tee loop, so one
                                    ' object is reused for the holes of every tee.
                                    If objHoleInformation Is Nothing Then
                                        objHoleInformation = HoleInformation.Load(objHoleDataRow)
                                    Else
                                        objHoleInformation.LoadFromDataRow(objHoleDataRow)
                                    End If
                                    nSubScript = j

                                    .Holes(nSubScript).HandicapAllocation = objHoleInformation.Handicap
                                    .Holes(nSubScript).Hole = objHoleInformation.Hole
                                    .Holes(nSubScript).Length = objHoleInformation.Yards
                                    .Holes(nSubScript).Pace = objHoleInformation.Pace
                                    .Holes(nSubScript).Par = objHoleInformation.Par
                                    j += 1
                                Next
                            End If

                            nTeeCount += 1
                        End With
                    Next
                    Return gti
                End If
            End If
        End If
    End Function

    Public Function CourseList(ByVal bArea As Boolean) As CALSAVIACourseInformation()
        If m_bLoadedOK Then
            If m_objCALSAVIA2005 Is Nothing Then
                If bArea Then
                    Dim objACRDB As CACRDBInterface

                    objACRDB = New CACRDBInterface()

                    CourseList = Nothing
                    If objACRDB.LoadedOK Then
                        CourseList = objACRDB.ACRDBCourseList
                    End If

                    objACRDB.Dispose()
                    Return CourseList
                Else
                    Return m_objEO.EOCourseList
                End If
            Else
                Dim dt As DataTable
                Dim cm As CourseMode
                If bArea Then
                    cm = CourseMode.SelectedArea
                Else
                    cm = CourseMode.Selected
                End If
                ' Requests every tee by passing 0 for the club and the course, then collapses the
                ' rows to one entry per course.
                dt = TeeInformation.TeeList(m_objCALSAVIA2005, 0, 0, cm)
                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                    Dim htCourses As Hashtable
                    Dim alCourses As ArrayList
                    Dim objTeeInformation As TeeInformation
                    Dim objDataRow As DataRow
                    Dim objCALSAVIACourseInformation As CALSAVIACourseInformation
                    htCourses = New Hashtable
                    alCourses = New ArrayList
                    For Each objDataRow In dt.Rows
                        If objTeeInformation Is Nothing Then
                            objTeeInformation = TeeInformation.Load(objDataRow)
                        Else
                            objTeeInformation.LoadFromDataRow(objDataRow)
                        End If
                        ' The Hashtable only records which CourseIDs have been seen, while the
                        ' ArrayList keeps first-appearance order. For example, rows with CourseIDs
                        ' 5, 5, 7, 5 produce two entries, 5 and then 7, each filled from its first
                        ' tee row.
                        If Not htCourses.Contains(objTeeInformation.CourseID) Then
                            htCourses.Add(objTeeInformation.CourseID, objTeeInformation.CourseID)

                            ' The variable is cleared before each new course so that no field
                            ' carries over from the previous one.
                            objCALSAVIACourseInformation = Nothing
                            objCALSAVIACourseInformation.ClubName = objTeeInformation.CourseClubName
                            objCALSAVIACourseInformation.ClubNumber = TeeInformation.BuildClubNumberDisplay(objTeeInformation.AssociationNumber, objTeeInformation.ClubNumber)
                            objCALSAVIACourseInformation.CourseClubID = objTeeInformation.CourseClubID
                            objCALSAVIACourseInformation.CourseID = objTeeInformation.CourseID
                            objCALSAVIACourseInformation.CourseName = objTeeInformation.CourseName
                            objCALSAVIACourseInformation.FullName = TeeInformation.BuildFullCourseName(objCALSAVIACourseInformation.ClubName, objCALSAVIACourseInformation.CourseName)
                            alCourses.Add(objCALSAVIACourseInformation)
                        End If
                    Next
                    ' Passing the element type makes ToArray build a typed
                    ' CALSAVIACourseInformation array instead of an Object array.
                    Return alCourses.ToArray(GetType(CALSAVIACourseInformation))
                End If
            End If
        End If
    End Function

End Class
