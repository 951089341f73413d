''' <summary>
''' Hands out the player, tournament, course-club and round-robin-setup collections and a
''' club-number object, all created lazily. The first request constructs each one, passing the
''' engine itself to every collection except the club number, and every later request calls Load on
''' the cached instance instead. Progress reporting shares one event-args object. Start creates it,
''' raise updates it and fires ProgressChanged only when the values change, and end clears it.
''' Construction runs a database upgrade unless told not to, and Dispose releases the player,
''' tournament and course-club collections, wrapping any failure in TPPBusinessLayerException.
''' </summary>
Public Class CTPPEngine : Implements IDisposable

    Public Event ProgressChanged(sender As Object, e As TPPEngineProgressEventArgs)

    Public Event ProgressEnded(sender As Object, e As EventArgs)

    Public Event ProgressStarted(sender As Object, e As EventArgs)

    Private m_objPlayers As CPlayers

    Private m_objTournaments As CTournaments

    Private m_objCourseClubs As CCourseClubs

    Private m_objRoundRobinSetups As CRoundRobinSetups

    Private m_objClubNumber As CClubNumber

    Public Const ValueNoScore As Integer = 9999

    ''' <summary>
    ''' Nothing between ProgressEventEnd and the next start or raise. ProgressEventRaise(String,
    ''' Integer) mutates this same instance, so every ProgressChanged handler receives one shared
    ''' object whose fields change after it returns.
    ''' </summary>
    Private m_objProgressEventArgs As TPPEngineProgressEventArgs

    Friend Sub ProgressEventEnd()
        m_objProgressEventArgs = Nothing
        RaiseEvent ProgressEnded(Me, New EventArgs())
    End Sub

    Friend Sub ProgressEventStart()
        m_objProgressEventArgs = New TPPEngineProgressEventArgs()
        RaiseEvent ProgressStarted(Me, New EventArgs())
    End Sub

    ''' <summary>
    ''' Compares the raw arguments against the stored state, but SetInfo ignores empty text and
    ''' negative values. After ("Loading", 3), a call with ("", 5) is unequal, so SetInfo keeps
    ''' "Loading", sets Value to 5 and the event fires with "Loading", 5.
    ''' </summary>
    Friend Sub ProgressEventRaise(szText As String, nValue As Integer)
        If m_objProgressEventArgs Is Nothing Then
            ProgressEventStart()
        End If
        If m_objProgressEventArgs.IsEqual(szText, nValue) = False Then
            m_objProgressEventArgs.SetInfo(szText, nValue)
            RaiseEvent ProgressChanged(Me, m_objProgressEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Stores the caller's object itself as the shared state rather than copying its fields. Later
    ''' comparisons therefore run against e, and any change the caller makes to e is seen there.
    ''' </summary>
    Friend Sub ProgressEventRaise(e As TPPEngineProgressEventArgs)
        If m_objProgressEventArgs Is Nothing Then
            ProgressEventStart()
        End If
        If m_objProgressEventArgs.IsEqual(e) = False Then
            m_objProgressEventArgs = Nothing
            m_objProgressEventArgs = e
            RaiseEvent ProgressChanged(Me, e)
        End If
    End Sub

    Public Function ClubNumber() As CClubNumber
        If m_objClubNumber Is Nothing Then
            m_objClubNumber = New CClubNumber()
        Else
            m_objClubNumber.Load()
        End If
        Return m_objClubNumber
    End Function

    Public Function Players() As CPlayers
        If m_objPlayers Is Nothing Then
            m_objPlayers = New CPlayers(Me)
        Else
            m_objPlayers.Load()
        End If
        Return m_objPlayers
    End Function

    Public Function RoundRobinSetups() As CRoundRobinSetups
        If m_objRoundRobinSetups Is Nothing Then
            m_objRoundRobinSetups = New CRoundRobinSetups(Me)
        Else
            m_objRoundRobinSetups.Load()
        End If

        Return m_objRoundRobinSetups
    End Function

    Public Function Tournaments() As CTournaments
        If m_objTournaments Is Nothing Then
            m_objTournaments = New CTournaments(Me)
        Else
            m_objTournaments.Load()
        End If
        Return m_objTournaments
    End Function

    Public Function CourseClubs() As CCourseClubs
        If m_objCourseClubs Is Nothing Then
            m_objCourseClubs = New CCourseClubs(Me)
        Else
            m_objCourseClubs.Load()
        End If
        Return m_objCourseClubs
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If m_objPlayers Is Nothing = False Then
                m_objPlayers.Dispose()
            End If
            m_objPlayers = Nothing

            If m_objTournaments Is Nothing = False Then
                m_objTournaments.Dispose()
            End If
            m_objTournaments = Nothing

            If m_objCourseClubs Is Nothing = False Then
                m_objCourseClubs.Dispose()
            End If
            m_objCourseClubs = Nothing
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The parameterless call New CTPPEngine() upgrades the database. Pass False to build an engine
    ''' without touching the schema.
    ''' </summary>
    Public Sub New(Optional bUpgradeDB As Boolean = True)
        If bUpgradeDB = True Then
            UpgradeDB()
        End If
    End Sub

    Public Sub UpgradeDB()
        GARMEREX.Infrastructure.Database.DatabaseUpgrade.UpgradeFromDirectory(GARMEREX.Infrastructure.Database.DatabaseUpgradeType.TPP, modTPPEngine.ConnectionString(), GARMEREX.TPP.Infrastructure.TPPGenericFunctions.DatabasePath(Nothing), True)
    End Sub

    Public Function DatabaseAvailable() As Boolean
        Return GARMEREX.TPP.Infrastructure.TPPDatabase.DatabaseAvailable()
    End Function

    Public Function DatabaseVersion() As Decimal
        ' Reads one scalar from the Version table. Convert.ToDecimal raises an exception if that
        ' value cannot be converted to a number.
        Dim decSettings As Decimal = Convert.ToDecimal(GARMEREX.TPP.Infrastructure.TPPDatabase.ExecuteScalar("SELECT Version FROM Version", 0))

        Return (decSettings)
    End Function

End Class

''' <summary>
''' Carries a progress message and a numeric value. Both are public mutable fields, and the engine
''' updates them in place between events.
''' </summary>
Public Class TPPEngineProgressEventArgs
    Inherits EventArgs

    Public Text As String = Nothing

    Public Value As Integer = 0

    Friend Sub New(ByVal szText As String, ByVal nValue As Integer)
        Text = szText
        Value = nValue
    End Sub

    Friend Sub New()
    End Sub

    Friend Sub Clear()
        Text = Nothing
        Value = 0
    End Sub

    ''' <summary>
    ''' Empty or Nothing text (Len returns 0) and any value below zero leave the current field
    ''' untouched. Passing -1 therefore means "keep the current value", and only Clear can reset the
    ''' fields.
    ''' </summary>
    Friend Sub SetInfo(szText As String, nValue As Integer)
        If Len(szText) > 0 Then
            Text = szText
        End If
        If nValue > -1 Then
            Value = nValue
        End If
    End Sub

    Public Function IsEqual(szText As String, nValue As Integer) As Boolean
        ' String.Compare is case-sensitive, and two Nothing texts compare as equal. Because And
        ' does not short-circuit, both comparisons are always evaluated.
        Return (String.Compare(szText, Me.Text) = 0 And nValue = Me.Value)
    End Function

    Public Function IsEqual(e As TPPEngineProgressEventArgs) As Boolean
        ' e must not be Nothing, because its fields are read directly.
        Return (IsEqual(e.Text, e.Value))
    End Function
End Class
