' Holds one gift certificate record in memory, with an ID, a number, a player's name and location,
' score and value both as numbers and as display text, dates, a redeemed flag, a reason, and a
' link back to a CTPPPrizeEngine. LoadValues sets every field in one call, and the properties read
' or change them one at a time. Update writes the current field values through the
' GiftCertificateUpdate stored procedure and then copies the ID and number the procedure hands
' back into the object. Any failure comes out as a TPPBusinessLayerException. Dispose only drops
' the engine link.
Imports System.Data.SqlClient
Imports GARMEREX.TPP.Infrastructure

Public Class CGiftCertificate
    Implements System.IDisposable
#Region "Private Data"
    ''' <summary>
    ''' Link back to the owning engine. The constructor or SetPrizeEngine sets it, TPPPrizeEngine
    ''' returns it, and Dispose sets it to Nothing. No other member here reads it, so Update works
    ''' even after Dispose.
    ''' </summary>
    Private m_objParent As CTPPPrizeEngine
    ' strings
    Private m_szLastName As String
    Private m_szFirstName As String
    Private m_szMiddleName As String
    Private m_szPrefix As String
    Private m_szSuffix As String
    ''' <summary>
    ''' Display text for the score, kept apart from m_nScore. Nothing here derives one from the
    ''' other, so Update sends both exactly as held, even if they disagree.
    ''' </summary>
    Private m_szScore As String
    ''' <summary>
    ''' Display text for the prize value, independent of m_decValue in the same way as m_szScore is
    ''' of m_nScore.
    ''' </summary>
    Private m_szValue As String
    Private m_szTournament As String
    Private m_szTeam As String
    Private m_szFlight As String
    Private m_szClub As String
    Private m_szPlayerClub As String
    Private m_szPlayerCity As String
    Private m_szPlayerState As String
    Private m_szAssociation As String
    Private m_szReason As String
    ' ints
    Private m_nID As Integer
    Private m_nScore As Integer
    Private m_nNumber As Integer
    ' decimals
    Private m_decValue As Decimal
    ' dates
    Private m_dtIssued As DateTime
    Private m_dtExpired As DateTime
    ' bools
    Private m_bRedeemed As Boolean
#End Region

#Region "Constructors and Destructors"
    ''' <summary>
    ''' The Sub is Friend, so code outside the assembly can reach it only through the IDisposable
    ''' interface, for example a Using block. It clears only the engine link and leaves every data
    ''' field intact. No database object outlives an Update call, so there is nothing else to
    ''' release.
    ''' </summary>
    Friend Sub Dispose() Implements IDisposable.Dispose
        m_objParent = Nothing
    End Sub

    ''' <summary>
    ''' Friend, so only code in this assembly can create certificates. The engine argument is stored
    ''' without a Nothing check.
    ''' </summary>
    Friend Sub New(ByVal objMerchandise As CTPPPrizeEngine)
        m_objParent = objMerchandise
    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property TPPPrizeEngine() As CTPPPrizeEngine
        Get
            Return m_objParent
        End Get
    End Property
    ''' <summary>
    ''' Replaces the engine link, for example to attach the object again after Dispose has cleared
    ''' it.
    ''' </summary>
    Friend Sub SetPrizeEngine(ByVal objTPP As CTPPPrizeEngine)
        m_objParent = objTPP
    End Sub
    ''' <summary>
    ''' Friend read-write access to the same field that GiftCertificateID exposes read-only, so only
    ''' this assembly can change the ID outside of LoadValues and Update.
    ''' </summary>
    Friend Property ID() As Integer
        Get
            Return m_nID
        End Get
        Set(ByVal nID As Integer)
            m_nID = nID
        End Set
    End Property
    Public ReadOnly Property GiftCertificateID() As Integer
        Get
            Return m_nID
        End Get
    End Property

    Public Property Reason() As String
        Get
            Return m_szReason
        End Get
        Set(ByVal szReason As String)
            m_szReason = szReason
        End Set
    End Property
    Public Property LastName() As String
        Get
            Return m_szLastName
        End Get
        Set(ByVal szLastName As String)
            m_szLastName = szLastName
        End Set
    End Property

    Public Property FirstName() As String
        Get
            Return m_szFirstName
        End Get
        Set(ByVal szFirstName As String)
            m_szFirstName = szFirstName
        End Set
    End Property

    Public Property MiddleName() As String
        Get
            Return m_szMiddleName
        End Get
        Set(ByVal szMiddleName As String)
            m_szMiddleName = szMiddleName
        End Set
    End Property

    Public Property Prefix() As String
        Get
            Return m_szPrefix
        End Get
        Set(ByVal szPrefix As String)
            m_szPrefix = szPrefix
        End Set
    End Property

    Public Property Suffix() As String
        Get
            Return m_szSuffix
        End Get
        Set(ByVal szSuffix As String)
            m_szSuffix = szSuffix
        End Set
    End Property
    ''' <summary>
    ''' Maps to m_szScore, the text form. The numeric score is the separate Score property.
    ''' </summary>
    Public Property ScoreDisplay() As String
        Get
            Return m_szScore
        End Get
        Set(ByVal szScore As String)
            m_szScore = szScore
        End Set
    End Property
    ''' <summary>
    ''' Maps to m_szValue, the text form. The numeric amount is PrizeValue, and setting one does not
    ''' change the other.
    ''' </summary>
    Public Property PrizeValueDisplay() As String
        Get
            Return m_szValue
        End Get
        Set(ByVal szValue As String)
            m_szValue = szValue
        End Set
    End Property
    Public Property Tournament() As String
        Get
            Return m_szTournament
        End Get
        Set(ByVal szTournament As String)
            m_szTournament = szTournament
        End Set
    End Property
    Public Property Team() As String
        Get
            Return m_szTeam
        End Get
        Set(ByVal szTeam As String)
            m_szTeam = szTeam
        End Set
    End Property
    Public Property Flight() As String
        Get
            Return m_szFlight
        End Get
        Set(ByVal szFlight As String)
            m_szFlight = szFlight
        End Set
    End Property

    Public Property Club() As String
        Get
            Return m_szClub
        End Get
        Set(ByVal szClub As String)
            m_szClub = szClub
        End Set
    End Property

    Public Property PlayerClub() As String
        Get
            Return m_szPlayerClub
        End Get
        Set(ByVal szPlayerClub As String)
            m_szPlayerClub = szPlayerClub
        End Set
    End Property

    Public Property PlayerCity() As String
        Get
            Return m_szPlayerCity
        End Get
        Set(ByVal szPlayerCity As String)
            m_szPlayerCity = szPlayerCity
        End Set
    End Property

    Public Property PlayerState() As String
        Get
            Return m_szPlayerState
        End Get
        Set(ByVal szPlayerState As String)
            m_szPlayerState = szPlayerState
        End Set
    End Property

    Public Property Association() As String
        Get
            Return m_szAssociation
        End Get
        Set(ByVal szAssociation As String)
            m_szAssociation = szAssociation
        End Set
    End Property

    Public Property Score() As Integer
        Get
            Return m_nScore
        End Get
        Set(ByVal nScore As Integer)
            m_nScore = nScore
        End Set
    End Property

    Public Property Number() As Integer
        Get
            Return m_nNumber
        End Get
        Set(ByVal nNumber As Integer)
            m_nNumber = nNumber
        End Set
    End Property

    Public Property PrizeValue() As Decimal
        Get
            Return m_decValue
        End Get
        Set(ByVal decValue As Decimal)
            m_decValue = decValue
        End Set
    End Property

    Public Property DateIssued() As DateTime
        Get
            Return m_dtIssued
        End Get
        Set(ByVal dtIssued As DateTime)
            m_dtIssued = dtIssued
        End Set
    End Property
    Public Property DateExpired() As DateTime
        Get
            Return m_dtExpired
        End Get
        Set(ByVal dtExpired As DateTime)
            m_dtExpired = dtExpired
        End Set
    End Property
    Public Property Redeemed() As Boolean
        Get
            Return m_bRedeemed
        End Get
        Set(ByVal bRedeemed As Boolean)
            m_bRedeemed = bRedeemed
        End Set
    End Property

#End Region

#Region "Friend Methods"
    ''' <summary>
    ''' Sets all 23 data fields at once with no validation. Its parameter order differs from the
    ''' field order: the seven non-string values come first, then the sixteen strings, so callers
    ''' must match this signature exactly. Nothing and empty strings are stored as given and only
    ''' become DBNull later in Update. The engine link is left untouched.
    ''' </summary>
    Friend Sub LoadValues(ByVal nID As Integer, ByVal nNumber As Integer, ByVal nScore As Integer, ByVal decValue As Decimal, ByVal dtIssued As DateTime, ByVal dtExpired As DateTime, ByVal bRedeemed As Boolean, _
                          ByVal szLastName As String, ByVal szFirstName As String, ByVal szMiddleName As String, ByVal szPrefix As String, ByVal szSuffix As String, ByVal szScore As String, _
                           ByVal szValue As String, ByVal szTournament As String, ByVal szTeam As String, ByVal szFlight As String, ByVal szClub As String, ByVal szPlayerClub As String, _
                           ByVal szPlayerCity As String, ByVal szPlayerState As String, ByVal szAssociation As String, ByVal szReason As String)
        m_nID = nID
        m_nNumber = nNumber
        m_szLastName = szLastName
        m_szFirstName = szFirstName
        m_szMiddleName = szMiddleName
        m_szPrefix = szPrefix
        m_szSuffix = szSuffix
        m_nScore = nScore
        m_szScore = szScore
        m_decValue = decValue
        m_szValue = szValue
        m_szTournament = szTournament
        m_szTeam = szTeam
        m_szFlight = szFlight
        m_szClub = szClub
        m_szPlayerClub = szPlayerClub
        m_szPlayerCity = szPlayerCity
        m_szPlayerState = szPlayerState
        m_szAssociation = szAssociation
        m_szReason = szReason
        m_dtIssued = dtIssued
        m_dtExpired = dtExpired
        m_bRedeemed = bRedeemed
    End Sub

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Sends every field to GiftCertificateUpdate and then reloads the ID and number from the
    ''' procedure's InputOutput parameters. The object changes only when the call and both
    ''' conversions succeed.
    ''' </summary>
    Public Sub Update()
        Dim objCmd As SqlCommand
        Try
            ' Only the procedure name is set here. No connection or CommandType is assigned in
            ' this method, and the command goes to TPPDatabase.ExecuteStoredProc as built.
            objCmd = New SqlCommand("GiftCertificateUpdate")
            With objCmd
                ' Parameters are declared by name and type first and given values by name further
                ' down, so the order of these Add calls does not need to match the assignments.
                .Parameters.Add("@nGiftCertificateID", SqlDbType.Int)
                .Parameters.Add("@nNumber", SqlDbType.Int)
                .Parameters.Add("@nScore", SqlDbType.Int)
                .Parameters.Add("@decValue", SqlDbType.Decimal)
                .Parameters.Add("@dtIssued", SqlDbType.DateTime)
                .Parameters.Add("@dtExpired", SqlDbType.DateTime)
                .Parameters.Add("@bRedeemed", SqlDbType.Bit)
                .Parameters.Add("@szLastName", SqlDbType.VarChar)
                .Parameters.Add("@szFirstName", SqlDbType.VarChar)
                .Parameters.Add("@szMiddleName", SqlDbType.VarChar)
                .Parameters.Add("@szPrefix", SqlDbType.VarChar)
                .Parameters.Add("@szSuffix", SqlDbType.VarChar)
                .Parameters.Add("@szScore", SqlDbType.VarChar)
                .Parameters.Add("@szValue", SqlDbType.VarChar)
                .Parameters.Add("@szTournament", SqlDbType.VarChar)
                .Parameters.Add("@szTeam", SqlDbType.VarChar)
                .Parameters.Add("@szFlight", SqlDbType.VarChar)
                .Parameters.Add("@szClub", SqlDbType.VarChar)
                .Parameters.Add("@szPlayerClub", SqlDbType.VarChar)
                .Parameters.Add("@szPlayerCity", SqlDbType.VarChar)
                .Parameters.Add("@szPlayerState", SqlDbType.VarChar)
                .Parameters.Add("@szAssociation", SqlDbType.VarChar)
                .Parameters.Add("@szReason", SqlDbType.VarChar)
                ' String rule for all sixteen text fields: Nothing or a zero-length string is sent
                ' as DBNull. For example, FirstName = "" reaches the procedure as NULL. A single
                ' space has Length 1 and is sent unchanged.
                If (m_szLastName Is Nothing OrElse m_szLastName.Length = 0) Then
                    .Parameters("@szLastName").Value = System.DBNull.Value
                Else
                    .Parameters("@szLastName").Value = m_szLastName
                End If
                If (m_szFirstName Is Nothing OrElse m_szFirstName.Length = 0) Then
                    .Parameters("@szFirstName").Value = System.DBNull.Value
                Else
                    .Parameters("@szFirstName").Value = m_szFirstName
                End If
                If (m_szMiddleName Is Nothing OrElse m_szMiddleName.Length = 0) Then
                    .Parameters("@szMiddleName").Value = System.DBNull.Value
                Else
                    .Parameters("@szMiddleName").Value = m_szMiddleName
                End If
                If (m_szPrefix Is Nothing OrElse m_szPrefix.Length = 0) Then
                    .Parameters("@szPrefix").Value = System.DBNull.Value
                Else
                    .Parameters("@szPrefix").Value = m_szPrefix
                End If
                If (m_szSuffix Is Nothing OrElse m_szSuffix.Length = 0) Then
                    .Parameters("@szSuffix").Value = System.DBNull.Value
                Else
                    .Parameters("@szSuffix").Value = m_szSuffix
                End If
                If (m_szScore Is Nothing OrElse m_szScore.Length = 0) Then
                    .Parameters("@szScore").Value = System.DBNull.Value
                Else
                    .Parameters("@szScore").Value = m_szScore
                End If
                If (m_szValue Is Nothing OrElse m_szValue.Length = 0) Then
                    .Parameters("@szValue").Value = System.DBNull.Value
                Else
                    .Parameters("@szValue").Value = m_szValue
                End If
                If (m_szTournament Is Nothing OrElse m_szTournament.Length = 0) Then
                    .Parameters("@szTournament").Value = System.DBNull.Value
                Else
                    .Parameters("@szTournament").Value = m_szTournament
                End If
                If (m_szTeam Is Nothing OrElse m_szTeam.Length = 0) Then
                    .Parameters("@szTeam").Value = System.DBNull.Value
                Else
                    .Parameters("@szTeam").Value = m_szTeam
                End If
                If (m_szFlight Is Nothing OrElse m_szFlight.Length = 0) Then
                    .Parameters("@szFlight").Value = System.DBNull.Value
                Else
                    .Parameters("@szFlight").Value = m_szFlight
                End If
                If (m_szClub Is Nothing OrElse m_szClub.Length = 0) Then
                    .Parameters("@szClub").Value = System.DBNull.Value
                Else
                    .Parameters("@szClub").Value = m_szClub
                End If
                If (m_szPlayerClub Is Nothing OrElse m_szPlayerClub.Length = 0) Then
                    .Parameters("@szPlayerClub").Value = System.DBNull.Value
                Else
                    .Parameters("@szPlayerClub").Value = m_szPlayerClub
                End If
                If (m_szPlayerCity Is Nothing OrElse m_szPlayerCity.Length = 0) Then
                    .Parameters("@szPlayerCity").Value = System.DBNull.Value
                Else
                    .Parameters("@szPlayerCity").Value = m_szPlayerCity
                End If
                If (m_szPlayerState Is Nothing OrElse m_szPlayerState.Length = 0) Then
                    .Parameters("@szPlayerState").Value = System.DBNull.Value
                Else
                    .Parameters("@szPlayerState").Value = m_szPlayerState
                End If
                If (m_szAssociation Is Nothing OrElse m_szAssociation.Length = 0) Then
                    .Parameters("@szAssociation").Value = System.DBNull.Value
                Else
                    .Parameters("@szAssociation").Value = m_szAssociation
                End If
                If (m_szReason Is Nothing OrElse m_szReason.Length = 0) Then
                    .Parameters("@szReason").Value = System.DBNull.Value
                Else
                    .Parameters("@szReason").Value = m_szReason
                End If
                ' Integers, the decimal, both dates and the flag have no null substitution and are
                ' always sent as held, so a Score of 0 goes out as 0, not NULL.
                .Parameters("@nGiftCertificateID").Value = m_nID
                .Parameters("@nNumber").Value = m_nNumber
                .Parameters("@nScore").Value = m_nScore
                .Parameters("@decValue").Value = m_decValue
                .Parameters("@dtIssued").Value = m_dtIssued
                .Parameters("@dtExpired").Value = m_dtExpired
                .Parameters("@bRedeemed").Value = m_bRedeemed
                ' Making these two parameters InputOutput lets the procedure send back a new ID
                ' and number. Both are read back once the call returns.
                .Parameters("@nGiftCertificateID").Direction = ParameterDirection.InputOutput
                .Parameters("@nNumber").Direction = ParameterDirection.InputOutput
                Try
                    TPPDatabase.ExecuteStoredProc(objCmd)
                    ' Number is converted before ID. If the procedure leaves either output as
                    ' NULL, Convert.ToInt32 throws, and neither field has changed when the
                    ' exception is raised at the first conversion.
                    m_nNumber = Convert.ToInt32(.Parameters("@nNumber").Value)
                    m_nID = Convert.ToInt32(.Parameters("@nGiftCertificateID").Value)
                Catch objException As Exception
                    ' The outer Catch below also catches this exception and wraps it a second
                    ' time, so a database failure reaches the caller as a
                    ' TPPBusinessLayerException built around another TPPBusinessLayerException.
                    Throw New TPPBusinessLayerException(objException)
                End Try
                .Dispose()
            End With
            objCmd = Nothing

        Catch objException As Exception
            ' Catches anything thrown while building or running the command, including the wrapped
            ' exception from the inner block.
            Throw New TPPBusinessLayerException(objException)
        End Try
    End Sub

#End Region

End Class
