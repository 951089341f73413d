Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure

Public Class frmPlayerMasterAdd
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    Private m_objPlayer As CPlayer
    Private m_objPlayers As GARMEREX.TPP.BusinessLayer.CPlayers

    '*****************************************************************************************************
    'Procedure:     Constructor -- New()
    'Overview:      this procedure will initialize the add new player form
    '-----------------------------------------------------------------------------------------------------
    'Recieves:      optional Players objects
    '
    'Returns:       Nothing
    '-----------------------------------------------------------------------------------------------------
    'Overrides:     None
    '*****************************************************************************************************
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetupForm(Nothing)

    End Sub


    Public Sub New(ByVal objPlayers As CPlayers)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetupForm(objPlayers)
 
    End Sub

    '*****************************************************************************************************
    'Procedure:     SetupForm()
    'Overview:      this procedure will initialize the form
    '-----------------------------------------------------------------------------------------------------
    'Recieves:      objPlayers -- optional Players objects
    '
    'Returns:       Nothing
    '-----------------------------------------------------------------------------------------------------
    'Overrides:     None
    '*****************************************************************************************************
    Public Sub SetupForm(Optional ByVal objPlayers As CPlayers = Nothing)
        SetDetails(CBool(TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.PlayerDetails, False)))

        m_objPlayers = objPlayers

    End Sub

    Public ReadOnly Property Player() As GARMEREX.TPP.BusinessLayer.CPlayer
        Get
            Player = m_objPlayer
        End Get
    End Property

    '*****************************************************************************************************
    'Procedure:     SetDetails()
    'Overview:      this procedure will hide or show all the extra details on the form
    '-----------------------------------------------------------------------------------------------------
    'Recieves:      bVisible -- determines whether or not to show or hide the extra details
    '
    'Returns:       Nothing
    '-----------------------------------------------------------------------------------------------------
    'Overrides:     None
    '*****************************************************************************************************
    Private Sub SetDetails(ByVal bVisible As Boolean)
        mpInfo.ShowDetails = bVisible

        If bVisible = True Then
            cmdDetails.Text = "Hide Details"
        Else
            cmdDetails.Text = "Show Details"
        End If

        Me.ClientSize = New System.Drawing.Size(Me.ClientSize.Width, mpInfo.Height + pnlButtons.Height)

    End Sub

    '*****************************************************************************************************
    'Procedure:     SaveChanges()
    'Overview:      this procedure will save the changes entered  on the form
    '-----------------------------------------------------------------------------------------------------
    'Recieves:      None
    '
    'Returns:       Boolean
    '-----------------------------------------------------------------------------------------------------
    'Overrides:     None
    '*****************************************************************************************************
    Private Function SaveChanges() As Boolean

        Return mpInfo.SaveToPlayer(m_objPlayer, Nothing, m_objPlayers)

    End Function

    '*****************************************************************************************************
    'Procedure:     Clear()
    'Overview:      this procedure will empty the form
    '-----------------------------------------------------------------------------------------------------
    'Recieves:      None
    '
    'Returns:       Nothing
    '-----------------------------------------------------------------------------------------------------
    'Overrides:     None
    '*****************************************************************************************************
    Private Sub Clear()
        mpInfo.Clear()
        m_objPlayer = Nothing

    End Sub

    ' Buttons ****************************************************************************************************************************************************************

    '*****************************************************************************************************
    'Procedure:     cmdDetails_Click()
    'Overview:      this procedure will hide or show the extra details
    '-----------------------------------------------------------------------------------------------------
    'Recieves:      sender -- the calling button object
    '                   e -- event arguements
    '
    'Returns:       Nothing
    '-----------------------------------------------------------------------------------------------------
    'Overrides:     None
    '*****************************************************************************************************
    Private Sub cmdDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDetails.Click

        SetDetails(Not mpInfo.ShowDetails)

    End Sub

    '*****************************************************************************************************
    'Procedure:     cmdOK_Click()
    'Overview:      this procedure will save the player and clear or close the form
    '-----------------------------------------------------------------------------------------------------
    'Recieves:      sender -- the calling button object
    '                   e -- event arguements
    '
    'Returns:       Nothing
    '-----------------------------------------------------------------------------------------------------
    'Overrides:     None
    '*****************************************************************************************************
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
 
        If SaveChanges() Then
            If Me.IsMdiChild = True Then
                Me.Clear()
            Else
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

    '*****************************************************************************************************
    'Procedure:     cmdCancel_Click()
    'Overview:      this procedure will close the form without saving
    '-----------------------------------------------------------------------------------------------------
    'Recieves:      sender -- the calling button object
    '                   e -- event arguements
    '
    'Returns:       Nothing
    '-----------------------------------------------------------------------------------------------------
    'Overrides:     None
    '*****************************************************************************************************
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        If Me.IsMdiChild = True Then
            Me.Close()
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If

    End Sub

End Class
