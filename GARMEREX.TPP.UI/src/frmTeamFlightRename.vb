' Provides a dialog that renames either a flight group or a team group. Each constructor builds
' the designer controls and then stores one collection and the group being renamed; whichever
' group field is set decides which branch later code takes. The OK button is enabled only while
' the trimmed new name is non-empty and is either the current name, ignoring case, or absent from
' the collection. Clicking OK writes the trimmed name back and calls Update(False).
Option Explicit On 
Option Strict On

Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Utilities

Partial Friend Class frmTeamFlightRename

    Public Sub New(ByVal objFlightGroups As CFlightGroups, ByVal objFlightGroup As CFlightGroup)

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' SetupForm must run after InitializeComponent because it writes to lblOldName, txtNewName
        ' and cmdOK.
        SetupForm(objFlightGroups, objFlightGroup)

    End Sub

    Public Sub New(ByVal objTeamGroups As CTeamGroups, ByVal objTeamGroup As CTeamGroup)

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        SetupForm(objTeamGroups, objTeamGroup)

    End Sub

    Private m_objFlightGroups As CFlightGroups
    Private m_objTeamGroups As CTeamGroups
    Private m_objFlightGroup As CFlightGroup
    Private m_objTeamGroup As CTeamGroup

    Private Sub SetupForm(ByVal objFlightGroups As CFlightGroups, ByVal objFlightGroup As CFlightGroup)
        Me.Text = "Rename Flight Group"
        m_objFlightGroups = objFlightGroups
        m_objFlightGroup = objFlightGroup
        lblOldName.Text = objFlightGroup.Name
        txtNewName.Text = objFlightGroup.Name
        EnableOK()
    End Sub

    Private Sub SetupForm(ByVal objTeamGroups As CTeamGroups, ByVal objTeamGroup As CTeamGroup)
        Me.Text = "Rename Team Group"
        m_objTeamGroups = objTeamGroups
        m_objTeamGroup = objTeamGroup
        lblOldName.Text = objTeamGroup.Name
        txtNewName.Text = objTeamGroup.Name
        EnableOK()
    End Sub

    Private Function EnableOK() As Boolean

        If Not txtNewName.Text Is Nothing AndAlso txtNewName.Text.Trim.Length > 0 Then
            Dim strName As String = txtNewName.Text.Trim
            ' A null flight group means the team-group constructor was used.
            If m_objFlightGroup Is Nothing Then
                ' The case-insensitive match lets a change of letter case alone, such as "alpha"
                ' to "Alpha", stay enabled without consulting Find.
                cmdOK.Enabled = _
                 (String.Compare(strName, m_objTeamGroup.Name, True) = 0 OrElse m_objTeamGroups.Find(strName) Is Nothing)
            Else
                cmdOK.Enabled = _
                (String.Compare(strName, m_objFlightGroup.Name, True) = 0 OrElse m_objFlightGroups.Find(strName) Is Nothing)
            End If
        Else
            ' Empty or whitespace-only input, such as "   ", disables OK.
            cmdOK.Enabled = False
        End If

    End Function

    Private Sub txtNewName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNewName.TextChanged
        EnableOK()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Trimming here matches EnableOK, so the saved name is the one that was checked.
        If m_objFlightGroup Is Nothing Then
            m_objTeamGroup.Name = txtNewName.Text.Trim
            m_objTeamGroup.Update(False)
        Else
            m_objFlightGroup.Name = txtNewName.Text.Trim
            m_objFlightGroup.Update(False)
        End If
    End Sub

End Class
