' A user control for picking a tournament pairing by drilling down from round to course to
' pairing, and then to a wave within that pairing. SetupControl stores the pairings and a
' round-type filter, and fills the round list. Each combo's selection handler rebuilds the list
' below it and refreshes which controls are enabled. It also re-reads the chosen pairing from the
' flight combo into m_objPairing, which PopulateWaves and the Pairing property rely on. With the
' include-all option, All entries (value gc_nAll) are offered and the wave combo stays disabled.
' Layout switches between a stacked and a two-column arrangement on resize or when Horizontal
' changes.
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.BusinessLayer
Imports System.Text

Partial Public Class ctlPairingSelection

#Region " Event Function Statements "
    ''' <summary>
    ''' Raised from the wave combo's handler, after enablement has been refreshed.
    ''' </summary>
    Public Event WaveChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Raised after m_objPairing has been updated from the flight combo, so handlers reading
    ''' Pairing see the new selection, but before the wave list is rebuilt.
    ''' </summary>
    Public Event PairingChanged(ByVal sender As Object, ByVal e As System.EventArgs)
#End Region

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows.Forms Form Designer.
        InitializeComponent()
        GARMEREX.Infrastructure.Utilities.Controls.RightAlignFixLabels(Me)

        ' Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Source collection for every list; it must be supplied through SetupControl before any combo
    ''' is populated, because each Populate method iterates it.
    ''' </summary>
    Private m_objPairings As CPairings
    ''' <summary>
    ''' Include-all mode: All entries are added to lists and the wave combo is kept disabled.
    ''' </summary>
    Private m_bAll As Boolean = False
    ''' <summary>
    ''' Pairing matching the selected flight item, or Nothing when no flight is selected.
    ''' </summary>
    Private m_objPairing As CPairing
    Private m_bShowWave As Boolean = True
    Private m_bHorizontal As Boolean
    ''' <summary>
    ''' Filter applied by CheckRoundType to every pairing considered for any list.
    ''' </summary>
    Private m_nRoundTypes As RoundTypes

    Public Enum RoundTypes
        All
        StrokeOnly
        MatchOnly
        ShotgunOnly
    End Enum

    ''' <summary>
    ''' Fields are assigned before PopulateRounds because building the round list reads both the
    ''' collection and the filter through CheckRoundType.
    ''' </summary>
    Public Sub SetupControl(ByVal objPairings As CPairings, _
                ByVal nRoundType As RoundTypes, _
                ByVal bIncludeAll As Boolean)

        m_bAll = bIncludeAll
        m_nRoundTypes = nRoundType
        m_objPairings = objPairings
        cboWave.Enabled = Not m_bAll
        lblWave.Enabled = Not m_bAll
        PopulateRounds()

    End Sub

    ''' <summary>
    ''' The flight combo's value holds the PairingID as text, so the pairing is looked up by that
    ''' ID.
    ''' </summary>
    Private Sub SelectPairing()

        If cboFlight.SelectedIndex = -1 Then
            m_objPairing = Nothing
        Else
            Dim nPairingID As Integer = Integer.Parse(cboFlight.Value)
            m_objPairing = m_objPairings.Find(nPairingID)
        End If

    End Sub

    ''' <summary>
    ''' Positions are recomputed from the current width rather than relying on anchoring alone. In
    ''' horizontal mode each half holds two rows. For example, at width 400 with lblRound ending at
    ''' x=60, cboRound gets width 200-60=140. lblFlight then starts at x=200 and its combo runs to
    ''' the right edge. In vertical mode the four rows sit at y=4, 28, 52 and 76, each combo
    ''' stretched to the edge and anchored Right so it follows later resizing.
    ''' </summary>
    Private Sub SetupScreen()

        Dim nMaxWidth As Integer

        nMaxWidth = Me.Width
        If m_bHorizontal Then
            lblRound.Location = New Point(4, 4)
            cboRound.Anchor = AnchorStyles.Left Or AnchorStyles.Top
            cboRound.Location = New Point(lblRound.Right, 4)
            cboRound.Width = (nMaxWidth \ 2) - cboRound.Left

            lblCourse.Location = New Point(4, 28)
            cboCourse.Anchor = AnchorStyles.Left Or AnchorStyles.Top
            cboCourse.Location = New Point(lblCourse.Right, lblCourse.Top)
            cboCourse.Width = (nMaxWidth \ 2) - cboCourse.Left

            lblFlight.Location = New Point(cboRound.Right, cboRound.Top)
            cboFlight.Anchor = AnchorStyles.Left Or AnchorStyles.Top
            cboFlight.Location = New Point(lblFlight.Right, lblFlight.Top)
            cboFlight.Width = (nMaxWidth - cboFlight.Left)

            lblWave.Location = New Point(cboCourse.Right, cboCourse.Top)
            cboWave.Anchor = AnchorStyles.Left Or AnchorStyles.Top
            cboWave.Location = New Point(lblWave.Right, lblWave.Top)
            cboWave.Width = (nMaxWidth - cboWave.Left)
        Else
            lblRound.Location = New Point(4, 4)
            cboRound.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
            cboRound.Location = New Point(lblRound.Right, 4)
            cboRound.Width = (nMaxWidth - cboRound.Left)

            lblCourse.Location = New Point(4, 28)
            cboCourse.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
            cboCourse.Location = New Point(lblCourse.Right, lblCourse.Top)
            cboCourse.Width = (nMaxWidth - cboCourse.Left)

            lblFlight.Location = New Point(4, 52)
            cboFlight.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
            cboFlight.Location = New Point(lblFlight.Right, lblFlight.Top)
            cboFlight.Width = (nMaxWidth - cboFlight.Left)

            lblWave.Location = New Point(4, 76)
            cboWave.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
            cboWave.Location = New Point(lblWave.Right, lblWave.Top)
            cboWave.Width = (nMaxWidth - cboWave.Left)
        End If

    End Sub

    ''' <summary>
    ''' StrokeOnly accepts every type other than match. ShotgunOnly accepts a pairing when at least
    ''' one of its waves starts on the shotgun tee. With no such wave the loop finishes without
    ''' assigning, so the function returns the default False.
    ''' </summary>
    Private Function CheckRoundType(ByVal objPairing As CPairing) As Boolean

        Select Case m_nRoundTypes
            Case RoundTypes.All
                CheckRoundType = True
            Case RoundTypes.MatchOnly
                CheckRoundType = (objPairing.Type = TPPPairingTypes.match)
            Case RoundTypes.StrokeOnly
                CheckRoundType = (objPairing.Type <> TPPPairingTypes.match)
            Case RoundTypes.ShotgunOnly
                Dim objWaves As CPairingWaves
                Dim objWave As CPairingWave

                objWaves = objPairing.Waves()
                For Each objWave In objWaves
                    If objWave.StartTee = TPPPairingWaveTee.shotgun Then
                        CheckRoundType = True
                        Exit Function
                    End If
                Next
        End Select

    End Function

    ''' <summary>
    ''' Builds the distinct set of TournamentRound objects that have at least one pairing passing
    ''' the filter, then hands it to the round combo along with the include-all flag.
    ''' </summary>
    Private Sub PopulateRounds()

        Dim objArray As New ArrayList
        Dim objPairing As CPairing

        ' 1st make list of round numbers

        For Each objPairing In m_objPairings
            If CheckRoundType(objPairing) Then
                If Not objArray.Contains(objPairing.TournamentRound) Then
                    objArray.Add(objPairing.TournamentRound)
                End If
            End If
        Next

        cboRound.PopulateRounds(m_objPairings.Tournament, _
            objArray, _
            True, _
            True, _
            True, _
            True, _
            TPPScoringExists.AllRounds, Nothing, m_bAll, True)


    End Sub

    ''' <summary>
    ''' Rebuilds the course list for the selected round, or for all rounds when the round value is
    ''' gc_nAll, with courses kept unique by TournamentCourseID. The previous course is reselected
    ''' if it is still listed; otherwise the first item is selected. When nothing was selected,
    ''' nCourseID stays -1 and never matches, so the first item is chosen.
    ''' </summary>
    Private Sub PopulateCourses()

        ' Assumes the round combo has a selected value; Integer.Parse fails on a missing or
        ' non-numeric value.
        Dim nRoundID As Integer = Integer.Parse(cboRound.Value)
        Dim nCourseID As Integer = -1
        Dim objPairing As CPairing
        Dim objCourse As CTournamentCourse


        ' BeginUpdate/EndUpdate bracket the clear-and-refill so the list is redrawn once.
        cboCourse.BeginUpdate()
        ' save off oriignal value for current course
        If cboCourse.SelectedIndex > -1 Then
            nCourseID = Integer.Parse(cboCourse.Value)
        End If

        ' wipe out all current entries
        cboCourse.Items.Clear()

        If m_bAll Then
            cboCourse.AddItem(gc_szAll, gc_nAll.ToString)
        End If

        ' now build list of all pairings for the current round
        For Each objPairing In m_objPairings
            If CheckRoundType(objPairing) Then
                If nRoundID = gc_nAll Or _
                        objPairing.TournamentRound.TournamentRoundID = nRoundID Then
                    objCourse = objPairing.TournamentCourse
                    If cboCourse.FindItem(objCourse.TournamentCourseID.ToString) Is Nothing Then
                        cboCourse.AddItem(objCourse.CourseObject.FullName, objCourse.TournamentCourseID.ToString)
                    End If
                End If
            End If
        Next

        If cboCourse.FindItem(nCourseID.ToString) Is Nothing Then
            If cboCourse.Items.Count > 0 Then
                ' course not on the list, so select the first course
                cboCourse.SelectedIndex = 0
            End If
        Else
            ' restore course value
            cboCourse.Value = nCourseID.ToString
        End If

        cboCourse.EndUpdate()

    End Sub

    ''' <summary>
    ''' Lists one entry per pairing matching both the selected round and course. When either is
    ''' gc_nAll the list stays empty, and since the All entry needs at least two items, no All entry
    ''' is added either.
    ''' </summary>
    Private Sub PopulateFlights()

        Dim nRoundID As Integer = Integer.Parse(cboRound.Value)
        Dim nCourseID As Integer = Integer.Parse(cboCourse.Value)
        Dim nPairingID As Integer = -1
        Dim strFlights As String = Nothing
        Dim strFlightList As String
        Dim objPairing As CPairing

        cboFlight.BeginUpdate()

        ' The display text is kept as well as the ID, so the same flight names can be reselected
        ' under a different pairing after round or course changes.
        If cboFlight.SelectedIndex > -1 Then
            nPairingID = Integer.Parse(cboFlight.Value)
            strFlights = cboFlight.Text
        End If

        cboFlight.Items.Clear()
        If nRoundID <> gc_nAll AndAlso nCourseID <> gc_nAll Then
            For Each objPairing In m_objPairings
                If CheckRoundType(objPairing) Then
                    If objPairing.TournamentRound.TournamentRoundID = nRoundID AndAlso _
                            objPairing.TournamentCourse.TournamentCourseID = nCourseID Then
                        If cboFlight.FindItem(objPairing.PairingID.ToString) Is Nothing Then
                            strFlightList = PairingGetFlightList(objPairing)
                            cboFlight.AddItem(strFlightList, objPairing.PairingID.ToString)
                        End If
                    End If
                End If
            Next
        End If

        ' The All entry is appended after the pairings, and only when there is a real choice. One
        ' pairing gives one item; two pairings give three items, All being the third.
        If m_bAll AndAlso cboFlight.Items.Count > 1 Then
            cboFlight.AddItem(gc_szAll, gc_nAll.ToString)
        End If

        ' Restore order: same PairingID first, then an item with exactly the same text, otherwise
        ' the first item.
        If cboFlight.FindItem(nPairingID.ToString) Is Nothing Then
            If cboFlight.FindStringExact(strFlights) > -1 Then
                cboFlight.Text = strFlights
            ElseIf cboFlight.Items.Count > 0 Then
                cboFlight.SelectedIndex = 0
            End If
        Else
            cboFlight.Value = nPairingID.ToString
        End If

        cboFlight.EndUpdate()

    End Sub

    ''' <summary>
    ''' Produces "&lt;None&gt;" when the pairing has no flight group or no flights. Otherwise it
    ''' produces the group name followed by flight names in first-seen order, with repeated
    ''' FlightIDs skipped. For example, flights A, B, A in group G give "G: A, B". bFirst suppresses
    ''' the separator before the first name.
    ''' </summary>
    Private Function PairingGetFlightList(ByVal objPairing As CPairing) As String

        Dim objArray As New ArrayList
        Dim objFlights As CPairingFlights
        Dim objFlight As CFlightListItem
        Dim bFirst As Boolean
        Dim objSB As StringBuilder

        If objPairing.FlightGroup Is Nothing Then
            Return "<None>"
        End If

        objFlights = objPairing.Flights
        If objFlights.Count = 0 Then
            Return "<None>"
        End If

        objSB = New StringBuilder
        objSB.Append(objPairing.FlightGroup.Name)
        objSB.Append(": ")
        bFirst = True
        For Each objFlight In objFlights
            If Not objArray.Contains(objFlight.FlightID.ToString) Then
                If Not bFirst Then
                    objSB.Append(", ")
                End If
                bFirst = False
                objSB.Append(objFlight.Flight.Name)
                objArray.Add(objFlight.FlightID.ToString)
            End If
        Next

        Return objSB.ToString


    End Function

    ''' <summary>
    ''' In include-all mode only the All entry is offered. Otherwise the selected pairing's waves
    ''' are sorted with CPairingWavesSort and listed as "Wave n" with value n. This path needs
    ''' m_objPairing set, which is why the flight handler calls SelectPairing first. The previously
    ''' selected wave number is restored if it still exists, else the first wave is selected.
    ''' </summary>
    Private Sub PopulateWaves()


        Dim nWave As Integer = -1
        Dim objWaves As CPairingWaves
        Dim objWave As CPairingWave

        cboWave.BeginUpdate()
        If cboWave.SelectedIndex > -1 Then
            nWave = Integer.Parse(cboWave.Value)
        End If

        cboWave.Items.Clear()
        If m_bAll Then
            cboWave.AddItem(gc_szAll, gc_nAll.ToString)
        Else
            objWaves = m_objPairing.Waves
            objWaves.Sort(New CPairingWavesSort)
            For Each objWave In objWaves
                cboWave.AddItem("Wave " & objWave.Wave, objWave.Wave.ToString)
            Next
        End If

        If cboWave.FindItem(nWave.ToString) Is Nothing Then
            If cboWave.Items.Count > 0 Then
                cboWave.SelectedIndex = 0
            End If
        Else
            cboWave.Value = nWave.ToString
        End If

        cboWave.EndUpdate()


    End Sub

    ''' <summary>
    ''' Each label and combo pair is enabled only when its list has items. The wave pair is
    ''' additionally held disabled in include-all mode, matching SetupControl.
    ''' </summary>
    Private Sub SetupEnabled()

        Dim bEnable As Boolean

        bEnable = (cboCourse.Items.Count > 0)
        lblCourse.Enabled = bEnable
        cboCourse.Enabled = bEnable

        bEnable = (cboWave.Items.Count > 0)
        lblWave.Enabled = bEnable AndAlso Not m_bAll
        cboWave.Enabled = bEnable AndAlso Not m_bAll

        bEnable = (cboFlight.Items.Count > 0)
        lblFlight.Enabled = bEnable
        cboFlight.Enabled = bEnable

    End Sub

#Region " Combobox Event Procedures "
    ''' <summary>
    ''' SelectPairing runs after the course list is rebuilt so m_objPairing reflects whatever flight
    ''' is selected at that point.
    ''' </summary>
    Private Sub cboRound_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboRound.SelectedIndexChanged

        PopulateCourses()
        SetupEnabled()
        SelectPairing()

    End Sub

    Private Sub cboCourse_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCourse.SelectedIndexChanged

        PopulateFlights()
        SetupEnabled()
        SelectPairing()

    End Sub

    ''' <summary>
    ''' The pairing is refreshed before the event and before PopulateWaves, both of which depend on
    ''' it.
    ''' </summary>
    Private Sub cboFlight_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFlight.SelectedIndexChanged

        SelectPairing()

        RaiseEvent PairingChanged(Me, e)
        PopulateWaves()
        SetupEnabled()

    End Sub

    Private Sub cboWave_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWave.SelectedIndexChanged

        SetupEnabled()
        RaiseEvent WaveChanged(Me, e)

    End Sub
#End Region

    ''' <summary>
    ''' Layout depends on width, so every resize recomputes positions and widths.
    ''' </summary>
    Private Sub ctlPairingSelection_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged

        SetupScreen()

    End Sub

#Region " Public Properties "
    ''' <summary>
    ''' In include-all mode one round entry is left out of the count.
    ''' </summary>
    Public ReadOnly Property RoundCount() As Integer
        Get
            If m_bAll Then
                Return cboRound.Items.Count - 1
            Else
                Return cboRound.Items.Count
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns -1 when no wave is selected. The setter ignores wave numbers that are not in the
    ''' list, leaving the selection unchanged.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property WaveNumber() As Integer
        Get
            If cboWave.SelectedIndex > -1 Then
                Return Integer.Parse(cboWave.Value)
            End If
            Return -1
        End Get
        Set(ByVal Value As Integer)
            If Not cboWave.FindItem(Value.ToString) Is Nothing Then
                cboWave.Value = Value.ToString
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter needs a non-null pairing, since it dereferences its round and course. Values are
    ''' applied round, then course, then flight, the same order in which each list is built from the
    ''' one above it.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property Pairing() As CPairing
        Get
            Return m_objPairing
        End Get
        Set(ByVal Value As CPairing)
            m_objPairing = Value
            cboRound.Value = Value.TournamentRound.TournamentRoundID.ToString
            cboCourse.Value = Value.TournamentCourse.TournamentCourseID.ToString
            cboFlight.Value = Value.PairingID.ToString
        End Set
    End Property
    ''' <summary>
    ''' Returns -1 when no round is selected; otherwise the selected value, which may be gc_nAll.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public ReadOnly Property TournamentRoundID() As Integer
        Get
            If cboRound.SelectedIndex > -1 Then
                Return Integer.Parse(cboRound.Value)
            End If
            Return -1
        End Get
    End Property
    ''' <summary>
    ''' Returns -1 when no course is selected; otherwise the selected value, which may be gc_nAll.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public ReadOnly Property TournamentCourseID() As Integer
        Get
            If cboCourse.SelectedIndex > -1 Then
                Return Integer.Parse(cboCourse.Value)
            End If
            Return -1
        End Get
    End Property
    ''' <summary>
    ''' Layout is redone only when the value actually changes.
    ''' </summary>
    Public Property Horizontal() As Boolean
        Get
            Return m_bHorizontal
        End Get
        Set(ByVal Value As Boolean)
            If Value <> m_bHorizontal Then
                m_bHorizontal = Value
                SetupScreen()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only visibility changes; the wave list is still populated and WaveNumber still reads it
    ''' while hidden.
    ''' </summary>
    Public Property ShowWave() As Boolean
        Get
            Return m_bShowWave
        End Get
        Set(ByVal Value As Boolean)
            If Value <> m_bShowWave Then
                m_bShowWave = Value
                cboWave.Visible = m_bShowWave
                lblWave.Visible = m_bShowWave
            End If
        End Set
    End Property
#End Region

End Class
