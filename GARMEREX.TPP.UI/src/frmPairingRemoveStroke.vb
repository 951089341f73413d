Imports System.Text
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.BusinessLayer
Imports System.ComponentModel

''' -----------------------------------------------------------------------------
''' <summary>
'''     Delete stroke play pairings from the tournament
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
Public Class frmPairingRemoveStroke

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        SetupForm()
    End Sub

    Private m_objPairings As CPairings

    ''' <summary>
    ''' True only if at least one non-match pairing exists. This form never removes
    ''' match pairings.
    ''' </summary>
    Public Function LoadedOK() As Boolean

        Dim blnRetVal As Boolean
        Dim iObjTournament As CPairing

        blnRetVal = False

        For Each iObjTournament In m_objPairings
            If iObjTournament.Type <> TPPPairingTypes.Match Then
                blnRetVal = True
                Exit For
            End If
        Next

        Return blnRetVal

    End Function

    Private Sub SetupForm()

        m_objPairings = g_objTournament.Pairings

        'Can only occur during a Tournament
        If Me.LoadedOK Then
            'Remove the Team/Pairing/Flight Menu
            g_frmMain.SetupPlayerTeamFlightMenu(False, False, False, False)

            ' The selector is only set up when there is something to remove.
            Me.psSelect.SetupControl(m_objPairings, ctlPairingSelection.RoundTypes.StrokeOnly, True)

        End If

    End Sub

    ''' <summary>
    ''' A chosen pairing is removed alone. Otherwise every non-match pairing that matches
    ''' the round and course filter is removed, where -1 stands for any.
    ''' </summary>
    Private Function RemovePairings() As Boolean

        Dim iIdx As Integer
        Dim iTournamentRoundID As Integer
        Dim iTournamentCourseID As Integer
        Dim objPairing As CPairing
        Dim sb As StringBuilder
        Dim sbMsg As New StringBuilder
        Dim iPairingCount As Integer

        iTournamentRoundID = Me.psSelect.TournamentRoundID

        iTournamentCourseID = Me.psSelect.TournamentCourseID

        objPairing = Me.psSelect.Pairing

        If objPairing Is Nothing Then
            ' iIdx starts at 0. It only advances when a pairing is kept, because RemoveAt
            ' shifts the next pairing into the same index.
            Do While iIdx < m_objPairings.Count
                objPairing = m_objPairings(iIdx)

                If objPairing.Type = TPPPairingTypes.Match Then
                    iIdx = iIdx + 1
                Else

                    'Remove only those pairings for the selected round
                    If iTournamentRoundID = -1 OrElse _
                        (objPairing.TournamentRound.TournamentRoundID = iTournamentRoundID AndAlso _
                        (iTournamentCourseID = -1 OrElse _
                        objPairing.TournamentCourse.TournamentCourseID = iTournamentCourseID)) Then
                        ' A round of -1 removes every non-match pairing. A matching round
                        ' with a course of -1 removes all of that round.
                        m_objPairings.RemoveAt(iIdx)
                        ' The count can be 0, and the message then reads "0 set(s) of pairings
                        ' have been removed."
                        iPairingCount = iPairingCount + 1
                    Else
                        iIdx = iIdx + 1
                    End If

                End If
            Loop

            With sbMsg
                .Append(iPairingCount)
                .Append(" set(s) of pairings have been removed.")
            End With
        Else
            ' sb refers to sbMsg, so this text is what the message box shows. Setting sb to
            ' Nothing later does not clear sbMsg.
            sb = sbMsg
            With sb
                .Append("Pairings for ")
                ' The round and course are read from the pairing before it is removed from the
                ' collection.
                .Append(modTPPFunctions.RoundDescription(objPairing.TournamentRound))
                .Append(" on ")
                .Append(objPairing.TournamentCourse.CourseObject.FullName)
                .Append(" have been removed.")

                m_objPairings.Remove(objPairing.PairingID)

                objPairing = Nothing
                sb = Nothing
            End With
        End If

        MessageBox.Show(sbMsg.ToString, "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Information)

        ' Always True, so OK always closes the form after the message.
        Return True

    End Function

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        If RemovePairings() Then 'remove the pairing
            Me.Close() ' and close the window
        End If

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Runs on OK and Cancel alike, restoring the menu hidden in SetupForm.
    ''' </summary>
    Private Sub frmPairingRemoveStroke_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        'Show the Team/Pairing/Flight Menu
        g_frmMain.SetupPlayerTeamFlightMenu(True, True, True, True)

    End Sub
End Class
