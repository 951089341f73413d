' Dialog that renames one flight group. It shows the current name and enables OK only for a
' non-blank name that is either the group's own name, ignoring case, or not found in the
' collection. On OK it assigns the trimmed text and calls Update on the group.
Imports GARMEREX.TPP.BusinessLayer

Friend Class frmFlightRename

    Private m_objFlightGroups As CFlightGroups
    Private m_objFlightGroup As CFlightGroup

    Public Sub New(ByVal objFlightGroups As CFlightGroups, ByVal objFlightGroup As CFlightGroup)

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Call SetupForm(objFlightGroups, objFlightGroup)

    End Sub

#Region " Form Methods "

    Private Sub SetupForm(ByVal objFlightGroups As CFlightGroups, ByVal objFlightGroup As CFlightGroup)

        Me.Text = "Rename Flight Group"

        m_objFlightGroups = objFlightGroups
        ' Both are kept so EnableOK can recheck the name on every keystroke.
        m_objFlightGroup = objFlightGroup

        Me.lblOldName.Text = objFlightGroup.Name
        Me.txtNewName.Text = objFlightGroup.Name

        Call EnableOK()

    End Sub

    Private Function EnableOK() As Boolean

        Dim szName As String

        If Me.txtNewName.Text Is Nothing OrElse Me.txtNewName.Text.Trim.Length <= 0 Then
            Me.cmdOK.Enabled = False
        Else
            szName = Me.txtNewName.Text.Trim
            ' The case-insensitive match lets the user change only capitalization, so "Boys" to
            ' "boys" stays allowed whatever Find returns. Any other name must be absent from
            ' m_objFlightGroups.
            Me.cmdOK.Enabled = ((String.Compare(szName, m_objFlightGroup.Name, True) = 0) OrElse m_objFlightGroups.Find(szName) Is Nothing)
        End If

    End Function
#End Region

#Region " Events "

    Private Sub txtNewName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNewName.TextChanged

        Call EnableOK()

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        ' Trimmed here to match the trimmed name EnableOK validated.
        m_objFlightGroup.Name = Me.txtNewName.Text.Trim
        m_objFlightGroup.Update(False)

    End Sub

#End Region

End Class
