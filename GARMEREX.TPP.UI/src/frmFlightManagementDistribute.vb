' Splits the members of a cached set of flights so that no flight holds more than a size the user
' enters, creating new flights when members are left over. The constructor stores the flight
' group, the cache and a players-or-teams flag, and fills the size box from the size last stored
' for that group. Editing the size re-checks the OK button. OK runs Redistribute, which edits the
' cache in place and stores the size back for the group before the dialog closes with OK.
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.DataLayer
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Controls

Public Class frmFlightManagementDistribute
  Inherits frmTemplateButtonsOnBottom

#Region "Private Enumerations"
  ''' <summary>
  ''' Max keeps flights in order and pushes each flight's overflow into the next one, while Recreate
  ''' empties every flight and refills them from the first.
  ''' </summary>
  Private Enum RedistributeMethod
    Max
    Recreate
  End Enum
#End Region

#Region "Private Members"
  ''' <summary>
  ''' Flights are edited in place, so the caller sees the result through this same cache.
  ''' </summary>
  Private m_objCache As CGroupCache
  Private m_objFlightGroup As CFlightGroup
  ''' <summary>
  ''' True means members are cast to CTournamentPlayer, otherwise to CTeam.
  ''' </summary>
  Private m_bPlayers As Boolean
#End Region

#Region "Constructors/Destructors"
  Public Sub New(ByVal objFlightGroup As CFlightGroup, _
                 ByVal objCache As CGroupCache, _
                 ByVal bPlayers As Boolean)

    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    SetupForm(objFlightGroup, objCache, bPlayers)

  End Sub
#End Region

#Region "Private Methods"
  Private Sub EnableOK()

    ' OK is enabled only for non-empty text whose value is above zero.
    Me.cmdOK.Enabled = (Not Me.txtSize.Text Is Nothing AndAlso Me.txtSize.Text.Length > 0) AndAlso (Integer.Parse(Me.txtSize.Text) > 0)

  End Sub

  Private Sub SetupForm(ByVal objFlightGroup As CFlightGroup, _
                        ByVal objCache As CGroupCache, _
                        ByVal bPlayers As Boolean)

    m_objFlightGroup = objFlightGroup
    m_objCache = objCache
    m_bPlayers = bPlayers

    ' A missing group looks up the stored size under ID 0.
    Me.txtSize.Text = FlightGroupDistributeSize( _
      If(objFlightGroup Is Nothing, 0, objFlightGroup.FlightGroupID)).ToString
    ' The option value holds the enum name as text, which Redistribute parses back.
    Me.optChoice.Value = RedistributeMethod.Max.ToString()

    EnableOK()

  End Sub

  ''' <summary>
  ''' nPosition is one-based. When chkNew is checked the user can rename the generated name, and if
  ''' the dialog is not accepted the generated name is kept.
  ''' </summary>
  Private Function GetUniqueFlightName(ByVal nPosition As Integer) As String

    Dim bCancel As Boolean
    Dim sName As String = GenerateUniqueFlightName(nPosition, m_objCache)
    Dim frmRename As frmGroupManagementRename

    If Me.chkNew.Checked Then
      frmRename = New frmGroupManagementRename(sName, "Add Flight", m_objCache, Nothing)

      If SetupModalDialog(frmRename, False) = System.Windows.Forms.DialogResult.OK Then
        sName = frmRename.NewName
      Else
        bCancel = True
      End If
    End If

    Return sName

  End Function

  Private Function Redistribute() As Boolean

    Try
      Dim nFlightCount As Integer
      Dim nTotalCount As Integer
      Dim nCount As Integer
      Dim nCurrentLocation As Integer
      Dim nSubIndex As Integer
      Dim nRedistributeMethod As RedistributeMethod
      Dim nSubCount As Integer
      Dim nDistributeSize As Integer
      Dim objPlayers As ArrayList
      Dim objCurrentFlight As CGroupCacheItem
      Dim objPlayer As CTournamentPlayer
      Dim objTeam As CTeam

      ' Buttons stay disabled for the whole run, and the Finally block restores them even when an
      ' exception occurs.
      Me.pnlButtons.Enabled = False
      SetWaitCursor(True)
      nRedistributeMethod = DirectCast([Enum].Parse(GetType(RedistributeMethod), Me.optChoice.Value), RedistributeMethod)
      nDistributeSize = Integer.Parse(Me.txtSize.Text)

      objPlayers = New ArrayList
      nTotalCount = m_objCache.Count

      ' Example with size 4 and flights of 6, 3 and 2: the first carries 2 forward, the second
      ' becomes 5 and carries 1, and the third becomes 3, giving 4, 4 and 3.
      If nRedistributeMethod = RedistributeMethod.Max Then
        For nCount = 0 To nTotalCount - 1
          objCurrentFlight = m_objCache(nCount)
          nSubCount = objPlayers.Count

          ' Carried members go to the front of the next flight in their original order.
          For nSubIndex = 0 To nSubCount - 1
            If m_bPlayers Then
              objPlayer = DirectCast(objPlayers(nSubIndex), CTournamentPlayer)
              objCurrentFlight.Members.Insert(objPlayer, nSubIndex)
            Else
              objTeam = DirectCast(objPlayers(nSubIndex), CTeam)
              objCurrentFlight.Members.Insert(objTeam, nSubIndex)
            End If
          Next nSubIndex

          objPlayers.Clear()

          If objCurrentFlight.Members.Count > nDistributeSize Then
            ' Removing at index nDistributeSize again and again strips every member past the limit
            ' in order.
            While nDistributeSize < objCurrentFlight.Members.Count
              objPlayers.Add(objCurrentFlight.Members(nDistributeSize))
              objCurrentFlight.Members.RemoveAt(nDistributeSize)
            End While
          End If
        Next nCount
        ' Starting at the cache count means any leftover members always go into new flights.
        nFlightCount = m_objCache.Count
      Else
        For nCount = 0 To nTotalCount - 1
          objCurrentFlight = m_objCache(nCount)

          While objCurrentFlight.Members.Count <> 0
            objPlayers.Add(objCurrentFlight.Members(0))
            objCurrentFlight.Members.RemoveAt(0)
          End While
        Next nCount
        ' Recreate refills from the first flight, so 10 members in 3 flights with size 4 become 4,
        ' 4 and 2.
        nFlightCount = 0
      End If

      nTotalCount = objPlayers.Count
      nCurrentLocation = nFlightCount

      If nTotalCount > 0 Then
        If nCurrentLocation >= m_objCache.Count Then
          objCurrentFlight = New CGroupCacheItem(GetUniqueFlightName(nCurrentLocation + 1))
          m_objCache.Add(objCurrentFlight)
        Else
          objCurrentFlight = m_objCache(nCurrentLocation)
        End If

        For nCount = 0 To nTotalCount - 1
          ' A flight that has reached the size is closed, and the next existing flight or a new
          ' one takes over.
          If objCurrentFlight.Members.Count >= nDistributeSize Then
            nCurrentLocation += 1

            If nCurrentLocation >= m_objCache.Count Then
              objCurrentFlight = New CGroupCacheItem(GetUniqueFlightName(nCurrentLocation + 1))
              m_objCache.Add(objCurrentFlight)
            Else
              objCurrentFlight = m_objCache(nCurrentLocation)
            End If
          End If

          If m_bPlayers Then
            objPlayer = DirectCast(objPlayers(nCount), CTournamentPlayer)
            objCurrentFlight.Members.Insert(objPlayer, nCount)
          Else
            objTeam = DirectCast(objPlayers(nCount), CTeam)
            objCurrentFlight.Members.Insert(objTeam, nCount)
          End If
        Next nCount
      End If

      If nRedistributeMethod = RedistributeMethod.Recreate Then
        nCurrentLocation = 0

        ' The index advances only when no flight is removed, so the flight that moves into the
        ' freed slot is still checked.
        While nCurrentLocation < m_objCache.Count
          objCurrentFlight = m_objCache(nCurrentLocation)

          If objCurrentFlight.Members.Count = 0 Then
            m_objCache.RemoveAt(nCurrentLocation)
          Else
            nCurrentLocation += 1
          End If

          objCurrentFlight = Nothing
        End While
      End If

      ' The size is kept per group only when a group was supplied.
      If Not m_objFlightGroup Is Nothing Then
        FlightGroupDistributeSize(m_objFlightGroup.FlightGroupID) = nDistributeSize
      End If

      Return True

    Catch ex As Exception
      ' Exceptions reach cmdOK_Click, so DialogResult is not set to OK.
      Throw ex
    Finally
      Me.pnlButtons.Enabled = True
      SetWaitCursor(False)
    End Try

  End Function
#End Region

#Region "Form/Control Events"
  Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
    ' Redistribute either returns True or throws.
    If Redistribute() Then
      Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End If
  End Sub
#End Region

#Region "Control Events"
  Private Sub txtSize_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSize.TextChanged
    EnableOK()
  End Sub
#End Region

End Class
