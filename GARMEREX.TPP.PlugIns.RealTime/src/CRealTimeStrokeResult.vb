Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure

''' ----------------------------------------------------------------------------------------------------
''' CRealTimeStrokeResult
''' This represents a generic scoring result for a stroke play tournament.
''' ----------------------------------------------------------------------------------------------------
Class CRealTimeStrokeResult

    Public PositionDisplay As String ' value to display for the position
    Public PositionHouseDisplay As String ' value to display for the position house
    Public Name, LastName, Fullname, Detail, FrontDisplay, BackDisplay, TotalDisplay, TodayToParDisplay As String
    ''' <summary>
    ''' Integer fields start at 0. A Hole of 0 is treated as "not yet set" by CopyRoundInformation.
    ''' </summary>
    Public PairingPosition, ID, FlightID, Position, PositionHouse, Seed, TodayToPar, TotalToPar, Total, Front, Back, Hole, Round As Integer
    Public RoundScores As CRealTimeStrokeResultRounds
    Public PlayerDetails As CRealTimeStrokeResults
    Public Tee, TeePlayer As Integer
    Public Side As TPPSide
    Public TeeTime, TeeTimePlayer As Date
    Public TeeDisplay, TeeDisplayPlayer As String
    Public Status As TPPStatus
    Public Cut, RoundStarted, Completed As Boolean
    Public TeeObject As CCourseTee
    ''' <summary>
    ''' This field is private, so PopulateDataRow never maps it. The TotalToParDisplay column comes
    ''' from the property instead.
    ''' </summary>
    Private m_szTotalToParDisplay As String

    ''' <summary>
    ''' Fills each column of dr from the public field, property or parameterless method with exactly
    ''' the same name. Columns with no matching member keep their default value.
    ''' </summary>
    Friend Sub PopulateDataRow(ByRef dr As DataRow)
        With Me.GetType()
            Dim mi As Reflection.MemberInfo
            Dim fi As Reflection.FieldInfo
            Dim pi As Reflection.PropertyInfo
            Dim mei As Reflection.MethodInfo

            For Each dc As DataColumn In dr.Table.Columns
                ' Find all members with the same name as the data column
                Dim mis As Reflection.MemberInfo() = .GetMember(dc.ColumnName)
                If Not mis Is Nothing Then
                    ' Walk the array of members found.  There could be more than one with
                    ' same name if the class/struct implements multiple interfaces that 
                    ' have a name conflict and the class/struct doesn't explicitly define 
                    ' which one wins the battle.
                    For Each mi In mis
                        Select Case mi.MemberType
                            Case Reflection.MemberTypes.Field
                                ' If member was a field, get the value from the field info
                                fi = .GetField(mi.Name) ' use mi.Name to avoid case statement
                                dr(dc.ColumnName) = If(fi.GetValue(Me), DBNull.Value)
                            Case Reflection.MemberTypes.Property
                                ' If member is a property, get the value using the property info
                                ' and pass an empty array of indexes since we're not concerned
                                ' with indexed properties here.
                                pi = .GetProperty(mi.Name) ' use mi.Name to avoid case statement
                                dr(dc.ColumnName) = If(pi.GetValue(Me, Nothing), DBNull.Value)
                            Case Reflection.MemberTypes.Method
                                ' If member is a method, invoke the method using an empty array
                                ' of parameters
                                mei = .GetMethod(mi.Name) ' use mi.Name to avoid case statement
                                ' Only parameterless methods can be mapped. Today, TodayDisplay
                                ' and CourseShortName are filled this way.
                                dr(dc.ColumnName) = If(mei.Invoke(Me, Nothing), DBNull.Value)
                        End Select
                    Next
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Returns 0 when the current round has not started or RoundScores has no entry for Round.
    ''' </summary>
    Public Function Today() As Integer
        If Me.RoundStarted Then
            Dim rRound As CRealTimeStrokeResultRound = Me.RoundScores.Find(Me.Round)
            If Not rRound Is Nothing Then
                Return rRound.Score
            End If
        End If
    End Function

    Public Function TodayDisplay() As String
        If Me.RoundStarted Then
            Dim rRound As CRealTimeStrokeResultRound = Me.RoundScores.Find(Me.Round)
            If Not rRound Is Nothing Then
                Return rRound.ScoreDisplay
            End If
        End If
    End Function
    Public Property TotalToParDisplay() As String
        Get
            ' When RoundStarted is False this reads RoundScores(0), so it expects at least one
            ' round stored. It returns Nothing until either round has started, which keeps the
            ' total to par blank before play.
            If Me.RoundStarted OrElse Me.RoundScores(0).RoundStarted Then
                Return Me.m_szTotalToParDisplay
            End If
        End Get
        Set(ByVal Value As String)
            Me.m_szTotalToParDisplay = Value
        End Set
    End Property
    ''' <summary>
    ''' Ascending sort puts InProgress first (0), then Postponed (1), then every other status (2).
    ''' </summary>
    Public ReadOnly Property StatusSort() As Integer
        Get
            Select Case Me.Status
                Case TPPStatus.Active
                    Return 0
                Case TPPStatus.Postponed
                    Return 1
                Case Else
                    Return 2
            End Select
        End Get
    End Property
    Public Sub CopyRoundInformation(ByVal objRound As CRealTimeStrokeResultRound)
        With objRound
            Me.TodayToParDisplay = .ScoreToParDisplay
            Me.TodayToPar = .ScoreToPar
            Me.Status = .Status
            Me.Cut = .Cut
            Me.Front = .Front
            Me.Back = .Back
            Me.FrontDisplay = .FrontDisplay
            Me.BackDisplay = .BackDisplay
            Me.Tee = .Tee
            Me.TeeDisplay = .TeeDisplay
            Me.TeeTime = .TeeTime
            Me.PairingPosition = .PairingPosition
            Me.Completed = .Completed
            Me.Side = .Side
            ' Only pass these if hole not already initialized.
            ' Sometimes going back over approvals can cause old
            ' hole and round started to be populated from the previously
            ' approved round.
            If Me.Hole = 0 Then
                Me.Hole = .Hole
                Me.RoundStarted = .RoundStarted
            End If
        End With
    End Sub
    ''' <summary>
    ''' For a team result, takes tee details from one player. With bFirstPlayer that is
    ''' PlayerDetails(0). Otherwise it is the earliest TeeTime, with ties compared on Tee and then
    ''' TeeDisplay.
    ''' </summary>
    Public Sub SetPlayerTeeTime(ByVal bFirstPlayer As Boolean)
        Dim rPlayer As CRealTimeStrokeResult = Nothing
        Dim nRet As Integer

        If Not Me.PlayerDetails Is Nothing AndAlso Me.PlayerDetails.Count > 0 Then
            If bFirstPlayer Then
                rPlayer = Me.PlayerDetails(0)
            Else
                For Each PositionTmpTeamPlayerToSort As CRealTimeStrokeResult In Me.PlayerDetails
                    nRet = 0

                    If rPlayer Is Nothing Then
                        nRet = -1
                    Else
                        nRet = PositionTmpTeamPlayerToSort.TeeTime.CompareTo(rPlayer.TeeTime)

                        ' if tee times are the same was the tee used the same as the other player?
                        If nRet = 0 Then
                            nRet = PositionTmpTeamPlayerToSort.Tee.CompareTo(rPlayer.Tee)
                        End If

                        ' if tee times and tees used are the same, was the course the same?
                        If nRet = 0 Then
                            nRet = String.Compare(PositionTmpTeamPlayerToSort.TeeDisplay, rPlayer.TeeDisplay)
                        End If
                    End If

                    ' Only a strictly smaller comparison replaces the choice, so among equal
                    ' players the one earlier in the list is kept.
                    If nRet = -1 Then
                        rPlayer = PositionTmpTeamPlayerToSort
                    End If

                Next
            End If

            If Not rPlayer Is Nothing Then
                Me.TeePlayer = rPlayer.Tee
                Me.TeeTimePlayer = rPlayer.TeeTime
                Me.TeeDisplayPlayer = rPlayer.TeeDisplay

                ' Tee, TeeTime and TeeDisplay are overwritten too, so the team row shows the
                ' chosen player's tee.
                Me.TeeTime = rPlayer.TeeTime
                Me.TeeDisplay = rPlayer.TeeDisplay
                Me.Tee = rPlayer.Tee
            End If
        End If
    End Sub

    Public Function CourseShortName() As String
        Return GenericGetCourseShortName(Me.TeeObject)
    End Function


    ''' <summary>
    ''' Team results get their own collection of player results. Those are built with bTeams False,
    ''' so players never have PlayerDetails.
    ''' </summary>
    Public Sub New(ByVal bTeams As Boolean)
        Me.RoundScores = New CRealTimeStrokeResultRounds
        If bTeams Then
            Me.PlayerDetails = New CRealTimeStrokeResults(False)
        End If
    End Sub
End Class
