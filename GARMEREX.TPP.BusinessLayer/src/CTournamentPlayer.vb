' Holds one player's entry in a tournament, layering tournament-specific overrides for name parts,
' club, hometown, school and pro status over a linked master CPlayer record. Each overridable
' getter returns the stored override or, when none is stored, the master's current value. Each
' setter stores nothing when the new value matches the master, ignoring case. LoadValues must run
' after construction to attach the master player before any of those properties are read or
' written. Update and UpdateHandicapIndex then push state through stored procedures and copy
' selected results back into the fields, while the sort slots and handicap figures are what the
' comparers in CTournamentPlayerSort read.
Option Explicit On
Option Strict On
Imports System.Data
Imports System.Data.SqlClient
Imports GARMEREX.TPP.Infrastructure

Public Class CTournamentPlayer : Implements IDisposable

  '*******************************************************************************
  'Object representing a Tournament Player
  '*******************************************************************************
  Private Const mc_nSortSequenceCount As Integer = 4
  ''' <summary>
  ''' Size of the text sort-slot array. Update and LoadValues handle exactly two slots by fixed
  ''' index, so this count and those methods must change together.
  ''' </summary>
  Private Const mc_nSortSequenceAlphaCount As Integer = 2

#Region "Private Variables"
  Private m_nID As Integer
  Private m_nAge As Integer
  Private m_nSortSequence(mc_nSortSequenceCount - 1) As Integer
  Private m_decHI As Decimal
  Private m_decHI9 As Decimal
  Private m_decTD As Decimal
  Private m_decTD9 As Decimal
  Private m_decScheid As Decimal
  Private m_bExempt As Boolean
  Private m_bPaid As Boolean
  Private m_szSortSequenceAlpha(mc_nSortSequenceAlphaCount - 1) As String
  ''' <summary>
  ''' Owning tournament. Update reads its ID, and UpdateHandicapIndex takes its first round when no
  ''' round is given.
  ''' </summary>
  Private m_objTournament As CTournament
  ''' <summary>
  ''' Master player record that the override properties read through to. It stays Nothing until
  ''' LoadValues or Substitute sets it, and every getter and setter of an overridable property
  ''' dereferences it.
  ''' </summary>
  Private m_objPlayer As CPlayer
  ''' <summary>
  ''' Override fields. Nothing here means the matching property returns the master player's value
  ''' instead.
  ''' </summary>
  Private m_szPrefix As String
  Private m_szFirstName As String
  Private m_szMiddleName As String
  Private m_szLastName As String
  Private m_szSuffix As String
  Private m_szClubName As String
  Private m_szHometown As String
  Private m_szSchool As String
  Private m_nEntryNumber As Integer
  ''' <summary>
  ''' Holds TPPPro._Parent when no override is stored, the enum counterpart of the Nothing
  ''' convention used by the string overrides.
  ''' </summary>
  Private m_nPro As TPPPro
  Private m_nCaddieRequest As TPPCaddieRequest
#End Region


  ''' <summary>
  ''' Re-points the entry at another tournament without touching the player or any other field.
  ''' </summary>
  Friend Sub SetTournament(ByVal obj As CTournament)
    m_objTournament = obj
  End Sub


  Public Function Tournament() As CTournament
    Return m_objTournament
  End Function

  ''' <summary>
  ''' The getter returns the override or falls back to the master, and the setter clears the
  ''' override when the value equals the master's, ignoring case. Example: with a master prefix of
  ''' 'Dr', setting 'DR' stores Nothing and reads back as 'Dr', while setting 'Mr' stores 'Mr'. A
  ''' Nothing value compares equal to a Nothing master value, so that case also stores Nothing.
  ''' </summary>
  Public Property Prefix() As String
    Get
      If (m_szPrefix Is Nothing) Then
        Return m_objPlayer.Prefix
      Else
        Return m_szPrefix
      End If
    End Get
    Set(ByVal Value As String)
      If String.Compare(Value, m_objPlayer.Prefix, True) = 0 Then
        m_szPrefix = Nothing
      Else
        m_szPrefix = Value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Same override pattern as Prefix. Because the master value is read live, a later change to the
  ''' master's first name shows through whenever no override is stored.
  ''' </summary>
  Public Property FirstName() As String
    Get
      If (m_szFirstName Is Nothing) Then
        Return m_objPlayer.FirstName
      Else
        Return m_szFirstName
      End If
    End Get
    Set(ByVal Value As String)
      If String.Compare(Value, m_objPlayer.FirstName, True) = 0 Then
        m_szFirstName = Nothing
      Else
        m_szFirstName = Value
      End If
    End Set
  End Property

  Public Property MiddleName() As String
    Get
      If (m_szMiddleName Is Nothing) Then
        Return m_objPlayer.MiddleName
      Else
        Return m_szMiddleName
      End If
    End Get
    Set(ByVal Value As String)
      If String.Compare(Value, m_objPlayer.MiddleName, True) = 0 Then
        m_szMiddleName = Nothing
      Else
        m_szMiddleName = Value
      End If
    End Set
  End Property

  Public Property LastName() As String
    Get
      If (m_szLastName Is Nothing) Then
        Return m_objPlayer.LastName
      Else
        Return m_szLastName
      End If
    End Get
    Set(ByVal Value As String)
      If String.Compare(Value, m_objPlayer.LastName, True) = 0 Then
        m_szLastName = Nothing
      Else
        m_szLastName = Value
      End If
    End Set
  End Property

  Public Property Suffix() As String
    Get
      If (m_szSuffix Is Nothing) Then
        Return m_objPlayer.Suffix
      Else
        Return m_szSuffix
      End If
    End Get
    Set(ByVal Value As String)
      If String.Compare(Value, m_objPlayer.Suffix, True) = 0 Then
        m_szSuffix = Nothing
      Else
        m_szSuffix = Value
      End If
    End Set
  End Property

  Public Property ClubName() As String
    Get
      If (m_szClubName Is Nothing) Then
        Return m_objPlayer.ClubName
      Else
        Return m_szClubName
      End If
    End Get
    Set(ByVal Value As String)
      If String.Compare(Value, m_objPlayer.ClubName, True) = 0 Then
        m_szClubName = Nothing
      Else
        m_szClubName = Value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Enum form of the override pattern. Setting the master's own Pro value stores _Parent, so the
  ''' getter keeps tracking the master.
  ''' </summary>
  Public Property Pro() As TPPPro
    Get
      If (m_nPro = TPPPro._Parent) Then
        Return m_objPlayer.Pro
      Else
        Return m_nPro
      End If
    End Get
    Set(ByVal Value As TPPPro)
      If Value = m_objPlayer.Pro Then
        m_nPro = TPPPro._Parent
      Else
        m_nPro = Value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Tournament-only value with no master fallback, so ResetToMaster leaves it as it is.
  ''' </summary>
  Public Property CaddieRequest() As TPPCaddieRequest
    Get
      Return Me.m_nCaddieRequest
    End Get
    Set(ByVal Value As TPPCaddieRequest)
      Me.m_nCaddieRequest = Value
    End Set
  End Property

  ''' <summary>
  ''' Stored directly. Update sends it as an InputOutput parameter and overwrites it with whatever
  ''' the procedure returns.
  ''' </summary>
  Public Property EntryNumber() As Integer
    Get
      Return m_nEntryNumber
    End Get
    Set(ByVal Value As Integer)
      m_nEntryNumber = Value
    End Set
  End Property

  Public Property Hometown() As String
    Get
      If (m_szHometown Is Nothing) Then
        Return m_objPlayer.Hometown
      Else
        Return m_szHometown
      End If
    End Get
    Set(ByVal Value As String)
      If String.Compare(Value, m_objPlayer.Hometown, True) = 0 Then
        m_szHometown = Nothing
      Else
        m_szHometown = Value
      End If
    End Set
  End Property

  Public Property School() As String
    Get
      If (m_szSchool Is Nothing) Then
        Return m_objPlayer.School
      Else
        Return m_szSchool
      End If
    End Get
    Set(ByVal Value As String)
      If String.Compare(Value, m_objPlayer.School, True) = 0 Then
        m_szSchool = Nothing
      Else
        m_szSchool = Value
      End If
    End Set
  End Property

#Region "Properties"
  ''' <summary>
  ''' Default indexed property over four numeric sort slots, indexed 1 to 4 and mapped to array
  ''' positions 0 to 3. The setter ignores an index outside that range, and the getter then returns
  ''' 0, the Integer default. So SortSequence(0) and SortSequence(5) both read 0.
  ''' </summary>
  Default Public Property [SortSequence](ByVal Index As Integer) As Integer
    Get
      If ((Index >= 1) And (Index <= mc_nSortSequenceCount)) Then
        Return m_nSortSequence(Index - 1)
      End If
    End Get
    Set(ByVal Value As Integer)
      If ((Index >= 1) And (Index <= mc_nSortSequenceCount)) Then
        m_nSortSequence(Index - 1) = Value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Same 1-based scheme for the two text slots. An out-of-range read returns Nothing, and an
  ''' out-of-range write is ignored.
  ''' </summary>
  Public Property [SortSequenceAlpha](ByVal Index As Integer) As String
    Get
      If ((Index >= 1) And (Index <= mc_nSortSequenceAlphaCount)) Then
        Return m_szSortSequenceAlpha(Index - 1)
      End If
    End Get
    Set(ByVal Value As String)
      If (Index >= 1) And (Index <= mc_nSortSequenceAlphaCount) _
      Then
        m_szSortSequenceAlpha(Index - 1) = Value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Public read-only view of the same m_nID that the Friend ID property lets this assembly set.
  ''' </summary>
  Public ReadOnly Property TournamentPlayerID() As Integer
    Get
      Return m_nID
    End Get
  End Property

  Friend Property ID() As Integer
    Get
      Return m_nID
    End Get
    Set(ByVal Val As Integer)
      m_nID = Val
    End Set
  End Property

  Public Property Age() As Integer
    Get
      Return m_nAge
    End Get
    Set(ByVal Val As Integer)
      m_nAge = Val
    End Set
  End Property

  ''' <summary>
  ''' Plain stored value with no master fallback. Update sends it, and UpdateHandicapIndex may
  ''' replace it together with its 9-hole counterpart.
  ''' </summary>
  Public Property HandicapIndex() As Decimal
    Get
      Return m_decHI
    End Get
    Set(ByVal Val As Decimal)
      m_decHI = Val
    End Set
  End Property

  ''' <summary>
  ''' Not derived on set. Only UpdateHandicapIndex recomputes it from HandicapIndex, so setting
  ''' HandicapIndex directly leaves this value unchanged.
  ''' </summary>
  Public Property HandicapIndex9Hole() As Decimal
    Get
      Return m_decHI9
    End Get
    Set(ByVal Val As Decimal)
      m_decHI9 = Val
    End Set
  End Property

  Public Property TotalDifferential() As Decimal
    Get
      Return m_decTD
    End Get
    Set(ByVal Val As Decimal)
      m_decTD = Val
    End Set
  End Property

  Public Property TotalDifferential9Hole() As Decimal
    Get
      Return m_decTD9
    End Get
    Set(ByVal Val As Decimal)
      m_decTD9 = Val
    End Set
  End Property

  Public Property Scheid() As Decimal
    Get
      Return m_decScheid
    End Get
    Set(ByVal Val As Decimal)
      m_decScheid = Val
    End Set
  End Property

  Public Property Exempt() As Boolean
    Get
      Return m_bExempt
    End Get
    Set(ByVal Val As Boolean)
      m_bExempt = Val
    End Set
  End Property

  Public Property Paid() As Boolean
    Get
      Return m_bPaid
    End Get
    Set(ByVal Val As Boolean)
      m_bPaid = Val
    End Set
  End Property

  ''' <summary>
  ''' Master record behind the overrides. Substitute replaces it and clears the overrides in one
  ''' step.
  ''' </summary>
  Public ReadOnly Property Player() As CPlayer
    Get
      Return m_objPlayer
    End Get
  End Property
#End Region

  '*******************************************************************************
  'Shared member function to return a full name
  '*******************************************************************************
  Public Shared Function BuildNameFull(ByVal Prefix As String, _
                                        ByVal FirstName As String, _
                                        ByVal MiddleName As String, _
                                        ByVal LastName As String, _
                                        ByVal Suffix As String) As String
    ' Formatting is done by modTPPUtilityFunctions. These shared wrappers only forward their
    ' arguments.
    Return modTPPUtilityFunctions.BuildNameFull(Prefix, FirstName, MiddleName, LastName, Suffix)
  End Function
  '*******************************************************************************
  'Shared member function to return a full name
  '*******************************************************************************
  Public Shared Function BuildNameReverse(ByVal Prefix As String, _
                                        ByVal FirstName As String, _
                                        ByVal MiddleName As String, _
                                        ByVal LastName As String, _
                                        ByVal Suffix As String) As String
    Return modTPPUtilityFunctions.BuildNameReverse(Prefix, FirstName, MiddleName, LastName, Suffix)
  End Function
  '*******************************************************************************
  'Shared member function returns FirstName Initial and  LastName
  '*******************************************************************************
  Public Shared Function BuildNameLastFirstInitial(ByVal FirstName As String, _
                                                  ByVal LastName As String) As String
    Return modTPPUtilityFunctions.BuildNameLastFirstInitial(FirstName, LastName)
  End Function
  '*******************************************************************************
  'Returns a full name based on the settings of this instance of the player
  '*******************************************************************************
  Public Function NameFull() As String
    ' Passes the resolved value (override or master) of each name part, so the result reflects
    ' tournament-specific overrides.
    Return CTournamentPlayer.BuildNameFull(Prefix, FirstName, MiddleName, LastName, Suffix)
  End Function
  '*******************************************************************************
  'Returns a Full name based on the settings of this instance of the player
  '*******************************************************************************
  Public Function NameReverse() As String
    Return CTournamentPlayer.BuildNameReverse(Prefix, FirstName, MiddleName, LastName, Suffix)
  End Function
  '*******************************************************************************
  'Returns a Short name based on the settings of this instance of the player
  '*******************************************************************************
  Public Function NameLastFirstInitial() As String
    ' Uses only the resolved first and last names.
    Return CTournamentPlayer.BuildNameLastFirstInitial(FirstName, LastName)
  End Function

#Region "Constructor and Dispose"
  '*******************************************************************************
  'Constructor
  '*******************************************************************************
  Friend Sub New(ByVal objTournament As CTournament)
    ' Only the tournament is set here. The master player stays Nothing until LoadValues or
    ' Substitute runs, so the name, club, hometown, school and Pro properties cannot be used
    ' before then.
    m_objTournament = objTournament
  End Sub

  '*******************************************************************************
  'Dispose method
  '*******************************************************************************
  Public Sub Dispose() Implements IDisposable.Dispose
    ' Only drops the two references. After this, reading an overridable property that has no
    ' stored override fails, because there is no master left to fall back on.
    m_objTournament = Nothing
    m_objPlayer = Nothing
  End Sub
#End Region

#Region "Database Access Methods"
  ''' <summary>
  ''' Writes the entry's current state through the TournamentPlayerUpdate procedure. It then takes
  ''' back the tournament player ID and entry number that the procedure returns.
  ''' </summary>
  Public Sub Update()
    Try
      Dim objCommand As System.Data.SqlClient.SqlCommand
      Dim objException As Exception

      ' TPPDatabase.ExecuteStoredProc runs this command, so every parameter name added below must
      ' match the procedure's.
      objCommand = New System.Data.SqlClient.SqlCommand("TournamentPlayerUpdate")
      With objCommand
        With .Parameters
          .Add("@nTournamentPlayerID", Me.m_nID)
          ' Requires both the master player and the tournament to be attached, since their IDs are
          ' read here.
          .Add("@nPlayerID", Me.m_objPlayer.PlayerID())
          .Add("@nTournamentID", Me.m_objTournament.ID)
          ' Text fields are sized VarChar(50) and given the resolved property values. The
          ' procedure therefore receives the master's value wherever no override is stored.
          .Add("@szPrefix", SqlDbType.VarChar, 50)
          objCommand.Parameters("@szPrefix").Value = Me.Prefix
          objCommand.Parameters("@szPrefix").Direction = ParameterDirection.InputOutput
          .Add("@szFirstName", SqlDbType.VarChar, 50)
          objCommand.Parameters("@szFirstName").Value = Me.FirstName
          .Add("@szMiddleName", SqlDbType.VarChar, 50)
          objCommand.Parameters("@szMiddleName").Value = Me.MiddleName
          .Add("@szLastName", SqlDbType.VarChar, 50)
          objCommand.Parameters("@szLastName").Value = Me.LastName
          .Add("@szSuffix", SqlDbType.VarChar, 50)
          objCommand.Parameters("@szSuffix").Value = Me.Suffix
          .Add("@nEntryNumber", Me.m_nEntryNumber)
          ' Sends the resolved Pro value from the getter rather than the raw stored field.
          .Add("@nPro", Me.Pro)
          .Add("@nCaddieRequest", Me.CaddieRequest)
          .Add("@szClubName", SqlDbType.VarChar, 50)
          objCommand.Parameters("@szClubName").Value = Me.ClubName
          .Add("@szHometown", SqlDbType.VarChar, 50)
          objCommand.Parameters("@szHometown").Value = Me.Hometown
          .Add("@szSchool", SqlDbType.VarChar, 50)
          objCommand.Parameters("@szSchool").Value = Me.School
          .Add("@sHandicapIndex", Me.m_decHI)
          .Add("@sHandicapIndex9Hole", Me.m_decHI9)
          .Add("@sTotalDifferential", Me.m_decTD)
          .Add("@sTotalDifferential9Hole", Me.m_decTD9)
          .Add("@sScheid", Me.m_decScheid)
          .Add("@bPaid", Me.m_bPaid)
          .Add("@bExempt", Me.m_bExempt)
          .Add("@nAge", Me.m_nAge)
          ' Array positions 0 to 3 correspond to SortSequence(1) to SortSequence(4).
          .Add("@nSortSequence1", Me.m_nSortSequence(0))
          .Add("@nSortSequence2", Me.m_nSortSequence(1))
          .Add("@nSortSequence3", Me.m_nSortSequence(2))
          .Add("@nSortSequence4", Me.m_nSortSequence(3))
          .Add("@szSortSequenceAlpha1", Me.m_szSortSequenceAlpha(0))
          .Add("@szSortSequenceAlpha2", Me.m_szSortSequenceAlpha(1))
        End With

        ' Both are marked InputOutput so the procedure can return values for them, which are
        ' copied back into the fields after execution.
        .Parameters("@nTournamentPlayerID").Direction = ParameterDirection.InputOutput
        .Parameters("@nEntryNumber").Direction = ParameterDirection.InputOutput
        Try
          TPPDatabase.ExecuteStoredProc(objCommand)
          ' CType to Integer throws if the procedure leaves either output as DBNull. That error is
          ' then wrapped like any other failure.
          Me.m_nID = CType(.Parameters("@nTournamentPlayerID").Value, Integer)
          Me.m_nEntryNumber = CType(.Parameters("@nEntryNumber").Value, Integer)

        Catch ex As Exception
          objException = ex
          ' Any failure, whether in execution or in reading the outputs, surfaces as
          ' TPPBusinessLayerException.
          Throw New TPPBusinessLayerException(objException)
        Finally
          ' Disposes the command whether or not execution succeeded.
          .Dispose()
        End Try
      End With

      objCommand = Nothing
    Catch ex As Exception
      Throw New TPPBusinessLayerException(ex)
    Finally

    End Try
  End Sub
  '*******************************************************************************
  'Updates the HI information for the specified player and round
  '*******************************************************************************
  Public Sub UpdateHandicapIndex(ByVal NewHandicapIndex As Decimal, _
                      ByVal NewTotalDifferential As Decimal, _
                      ByVal CourseHandicapOverride As Boolean, _
                      Optional ByVal CourseHandicapOverrideValue As Integer = 999, _
                      Optional ByVal objRound As CTournamentRound = Nothing, _
                      Optional ByVal ApplyToFollowingRounds As Boolean = True)
    ' Writes either a new handicap index and total differential, or a course-handicap override,
    ' starting at the given round. By default the change also applies to the rounds after it.
    Try
      Dim objCommand As SqlClient.SqlCommand
      Dim objException As Exception

      objCommand = New System.Data.SqlClient.SqlCommand("TournamentPlayerUpdateHI")
      ' A missing round defaults to the first entry of the tournament's Rounds collection, which
      ' must therefore hold at least one round.
      If (objRound Is Nothing) Then
        objRound = m_objTournament.Rounds()(0)
      End If
      With objCommand
        With .Parameters
          .Add("@nTournamentPlayerID", Me.m_nID)
          .Add("@nTournamentRoundIDStart", objRound.TournamentRoundID)
          ' These four are added by type only, because their values depend on the override choice
          ' made below.
          .Add("@decHI", SqlDbType.Decimal)
          .Add("@decTD", SqlDbType.Decimal)
          .Add("@bCHOverride", SqlDbType.Bit)
          .Add("@nCHOverrideValue", SqlDbType.Int)
          .Add("@bAllFollowingRounds", ApplyToFollowingRounds)
        End With

        ' The two modes are exclusive. With an override, HI and TD are replaced by 999 and 9999
        ' and the override value is kept; without one, the override value is forced to 999.
        ' Example: override True with value 12 sends 999, 9999, True, 12, while override False
        ' with HI 5.4 and TD 3.2 sends 5.4, 3.2, False, 999. Reassigning the ByVal parameters
        ' leaves the caller's variables untouched.
        If (CourseHandicapOverride = True) Then
          NewHandicapIndex = 999
          NewTotalDifferential = 9999
        Else
          CourseHandicapOverrideValue = 999
        End If

        .Parameters("@decHI").Value = NewHandicapIndex
        .Parameters("@decTD").Value = NewTotalDifferential
        .Parameters("@bCHOverride").Value = (CourseHandicapOverride)
        .Parameters("@nCHOverrideValue").Value = CourseHandicapOverrideValue
        Try
          TPPDatabase.ExecuteStoredProc(objCommand)
          ' The in-memory figures change only when the starting round is round 1. The 9-hole
          ' values are then derived from the new 18-hole ones rather than passed in. For an
          ' override, this stores 999 and 9999 locally.
          If (objRound.Round = 1) Then
            m_decHI = NewHandicapIndex
            m_decTD = NewTotalDifferential
            m_decHI9 = GARMEREX.Infrastructure.Utilities.General.HandicapIndex18To9(m_decHI)
            m_decTD9 = GARMEREX.Infrastructure.Utilities.General.TotalDifferential18To9(m_decTD)
          End If
        Catch ex As Exception
          objException = ex
          Throw New TPPBusinessLayerException(objException)
        Finally
          .Dispose()
        End Try
      End With

      objCommand = Nothing
    Catch ex As Exception
      Throw New TPPBusinessLayerException(ex)
    Finally

    End Try
  End Sub
#End Region

#Region "Helper Functions"
  '*******************************************************************************
  ' Loads the values into the class that were returned from the Player Stored 
  ' Procedure.
  '*******************************************************************************
  Protected Friend Sub LoadValues(ByVal nID As Integer, _
                                ByVal objPlayer As CPlayer, _
                                ByVal szPrefix As String, _
                                ByVal szFirstName As String, _
                                ByVal szMiddleName As String, _
                                ByVal szLastName As String, _
                                ByVal szSuffix As String, _
                                ByVal nEntryNumber As Integer, _
                                Optional ByVal decHandicapIndex As Decimal = 999, _
                                Optional ByVal decHandicapIndex9Hole As Decimal = 999, _
                                Optional ByVal decTotalDifferential As Decimal = 9999, _
                                Optional ByVal decTotalDifferential9Hole As Decimal = 9999, _
                                Optional ByVal decScheid As Decimal = 999, _
                                Optional ByVal bExempt As Boolean = False, _
                                Optional ByVal bPaid As Boolean = False, _
                                Optional ByVal nAge As Integer = 0, _
                                Optional ByVal nPro As TPPPro = TPPPro.Amateur, _
                                Optional ByVal nCaddieRequest As TPPCaddieRequest = TPPCaddieRequest.Walk, _
                                Optional ByVal szClubName As String = Nothing, _
                                Optional ByVal szHometown As String = Nothing, _
                                Optional ByVal szSchool As String = Nothing, _
                                Optional ByVal nSortSequence1 As Integer = 0, _
                                Optional ByVal nSortSequence2 As Integer = 0, _
                                Optional ByVal nSortSequence3 As Integer = 0, _
                                Optional ByVal nSortSequence4 As Integer = 0, _
                                Optional ByVal szSortSequenceAlpha1 As String = Nothing, _
                                Optional ByVal szSortSequenceAlpha2 As String = Nothing)

    ' The master player must be attached before the property setters below, since each of them
    ' compares against it. In the reverse order those setters would throw NullReferenceException.
    m_objPlayer = objPlayer
    m_nID = nID
    ' Numeric and flag values are stored exactly as passed, including the 999 and 9999 defaults
    ' when a caller omits them.
    m_decHI = decHandicapIndex
    m_decHI9 = decHandicapIndex9Hole
    m_decTD = decTotalDifferential
    m_decTD9 = decTotalDifferential9Hole
    m_decScheid = decScheid
    m_bExempt = bExempt
    m_bPaid = bPaid
    m_nAge = nAge
    m_nSortSequence(0) = nSortSequence1
    m_nSortSequence(1) = nSortSequence2
    m_nSortSequence(2) = nSortSequence3
    m_nSortSequence(3) = nSortSequence4
    m_szSortSequenceAlpha(0) = szSortSequenceAlpha1
    m_szSortSequenceAlpha(1) = szSortSequenceAlpha2
    m_nEntryNumber = nEntryNumber
    ' Names, club, hometown, school and Pro go through their setters, so any value equal to the
    ' master's collapses to no override. Example: loading the last name 'Smith' for a master
    ' 'SMITH' stores Nothing.
    Me.FirstName = szFirstName
    Me.Prefix = szPrefix
    Me.MiddleName = szMiddleName
    Me.LastName = szLastName
    Me.Suffix = szSuffix
    Me.Pro = nPro
    Me.CaddieRequest = nCaddieRequest
    Me.ClubName = szClubName
    Me.Hometown = szHometown
    Me.School = szSchool

  End Sub
  ''' <summary>
  ''' Clears every override field so the overridable properties read the master again.
  ''' CaddieRequest, the entry number, the sort slots and the handicap figures are left alone.
  ''' </summary>
  Public Sub ResetToMaster()
    m_szPrefix = Nothing
    m_szFirstName = Nothing
    m_szMiddleName = Nothing
    m_szLastName = Nothing
    m_szSuffix = Nothing
    m_nPro = TPPPro._Parent
    m_szClubName = Nothing
    m_szHometown = Nothing
    m_szSchool = Nothing
  End Sub
  '**************************************************
  'Substitues an existing player with a new player 
  'object while keeping the tournament player specific 
  'information - Pro, CaddieRequest
  '**************************************************
  Public Sub Substitute(ByVal objPlayer As CPlayer)
    ' A Nothing player is ignored, and the entry is left unchanged.
    If Not objPlayer Is Nothing Then
      Dim nCaddieRequestSave As TPPCaddieRequest = Me.CaddieRequest
      ' Pro must be captured before the swap because, when no override is stored, its getter reads
      ' the old master.
      Dim nProSave As TPPPro = Me.Pro
      m_objPlayer = objPlayer
      ResetToMaster()
      ' Reapplying Pro through its setter compares it with the new master. If they match it stays
      ' _Parent; otherwise it becomes an override.
      Me.Pro = nProSave
      Me.CaddieRequest = nCaddieRequestSave
    End If
  End Sub


  '*******************************************************************************
  'Returns the course handicap range for a player in a tournament
  'if the handicap are NH, NH, NH, NH they will return NH
  '*******************************************************************************
  Public Function CourseHandicapRange() As String
    Dim nCH As Integer
    Dim nCHmax As Integer
    Dim nCHmin As Integer
    Dim nCount As Integer
    Dim nCtr As Integer
    Dim objPR As CTournamentPlayerRound
    Dim objPRs As CTournamentPlayerRounds

    ' Scans the player's rounds for the lowest and highest course handicap.
    objPRs = PlayerRounds()
    nCount = objPRs.Count
    ' With no rounds, both ends are 999, which the formatting below prints as NH.
    If nCount = 0 Then
      nCHmin = 999
      nCHmax = 999
    Else
      objPR = objPRs(0)
      nCHmin = objPR.CourseHandicap
      nCHmax = nCHmin
      For nCtr = 1 To nCount - 1
        objPR = objPRs(nCtr)
        nCH = objPR.CourseHandicap()
        If nCH > nCHmax Then
          nCHmax = nCH
        End If
        If nCH < nCHmin Then
          nCHmin = nCH
        End If
      Next nCtr

    End If
    Dim SZ As New System.Text.StringBuilder
    ' Values of 999 or more print as NH. The format '0;+0;0' prints positives plainly, prints
    ' negatives with a leading plus instead of a minus, and prints zero as 0. Example: rounds of
    ' 12, -2 and 15 give '+2/15', 10 and 999 give '10/NH', and all-equal values give a single
    ' figure.
    If nCHmin < 999 Then
      SZ.Append(nCHmin.ToString("0;+0;0"))
    Else
      SZ.Append("NH")
    End If
    ' The second part is added only when the two ends differ.
    If nCHmin <> nCHmax Then
      SZ.Append("/")
      If nCHmax < 999 Then
        SZ.Append(nCHmax.ToString("0;+0;0"))
      Else
        SZ.Append("NH")
      End If
    End If
    Return SZ.ToString

  End Function

  '*******************************************************************************
  'Returns a collection of player rounds objects for the tournament
  '*******************************************************************************
  Public Overloads Function PlayerRounds() As CTournamentPlayerRounds
    ' Builds a new collection on each call, tied to this player through the third argument.
    Return New CTournamentPlayerRounds(Nothing, Nothing, Me)
  End Function

  '*******************************************************************************
  'Returns a single player round object for the tournament round
  '*******************************************************************************
  Public Overloads Function PlayerRounds(ByVal objRound As CTournamentRound) As CTournamentPlayerRound
    ' Looks up one round's record from the round's ID and this entry's ID. The overload below does
    ' the same from a bare round ID.
    Return LoadSinglePlayerRoundObject(objRound.ID, m_nID)
  End Function
  Public Overloads Function PlayerRounds(ByVal nTournamentRoundID As Integer) As CTournamentPlayerRound
    Return LoadSinglePlayerRoundObject(nTournamentRoundID, m_nID)
  End Function
#End Region
End Class
