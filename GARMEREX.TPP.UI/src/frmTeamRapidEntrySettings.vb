Option Explicit On 

Public Class frmTeamRapidEntrySettings

    Public Sub New(ByVal objTeamGroup As GARMEREX.TPP.BusinessLayer.CTeamGroup)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        SetupForm(objTeamGroup)

        'Add any initialization after the InitializeComponent() call

    End Sub

    Dim m_objTeamGroup As BusinessLayer.CTeamGroup
    Dim m_tres() As ctlTeamRapidEntrySettings
    Dim m_lblPlayer() As Windows.Forms.Label

    Dim m_bChanged As Boolean
    Private Sub SetupForm(ByVal objTeamGroup As BusinessLayer.CTeamGroup)
        m_objTeamGroup = objTeamGroup

        Dim objTRES As ctlTeamRapidEntrySettings
        Dim hVisible As Boolean
        Dim nLimit As Integer
        Dim i As Integer

        ' Both arrays are in row order and must stay the same length, since index i is player
        ' i + 1.
        m_tres = New ctlTeamRapidEntrySettings() {tres1, tres2, tres3, tres4, tres5, tres6, tres7, tres8}
        m_lblPlayer = New Windows.Forms.Label() {lblPlayer1, lblPlayer2, lblPlayer3, lblPlayer4, _
                                                 lblPlayer5, lblPlayer6, lblPlayer7, lblPlayer8}

        lblTG.Text = m_objTeamGroup.Name
        nLimit = m_objTeamGroup.Size

        ' Only eight rows exist, so larger groups show just the first eight players.
        If nLimit > 8 Then nLimit = 8

        For i = 0 To m_lblPlayer.Length - 1
            hVisible = (i < nLimit)
            m_lblPlayer(i).Visible = hVisible
            m_tres(i).Visible = hVisible
            If hVisible Then
                objTRES = m_tres(i)
                objTRES.TeamGroupID = m_objTeamGroup.TeamGroupID
                objTRES.position = i + 1
                objTRES.LoadPreferences()
                objTRES = Nothing
            End If
        Next

        ' Because Windows forms determine how big to make non-sizable forms in wacky
        ' ways and the only way to fix this is to set Me.ControlBox = True which makes
        ' the forms border visible, then determine the client's actual height and AFTER
        ' setting it to the client height add the height of the border which Windows
        ' forms was making the form too small by.

        Me.ControlBox = True
        ' Window height is the non-client border plus the client area down to the last visible
        ' row, 8 pixels of gap, and the button panel. With four players that client area is
        ' 124 + 21 + 8 + 36 = 189. The group's Size must be at least 1, or nLimit - 1 is out
        ' of range.
        Me.Height = Me.Height - Me.ClientSize.Height + _
            m_tres(nLimit - 1).Height + m_tres(nLimit - 1).Top + 8 + _
            pnlButtons.Height
        Me.ControlBox = False
        ' Cleared last so any Change raised while rows load is not counted as an edit.
        m_bChanged = False
    End Sub

    Private Sub cmdDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDefault.Click
        Dim tres As ctlTeamRapidEntrySettings

        ' Runs over all eight rows, hidden ones included.
        For Each tres In m_tres
            tres.Restore()

        Next
    End Sub

    Private Sub tres_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles tres4.Change, tres8.Change, tres7.Change, tres6.Change, tres5.Change, tres3.Change, tres2.Change, tres1.Change
        m_bChanged = True
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim tres As ctlTeamRapidEntrySettings
        ' All eight rows save with the same default choice, which starts checked.
        For Each tres In m_tres
            tres.SavePreferences(chkDefault.Checked)
        Next

        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
