Option Explicit On 

Partial Class frmTeamManagement
    Inherits GARMEREX.TPP.UI.frmGroupManagementInfo

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cboGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.mnuRC = New System.Windows.Forms.ContextMenu()
        Me.mnuRCConfirm = New System.Windows.Forms.MenuItem()
        Me.mnuRCSort = New System.Windows.Forms.MenuItem()
        Me.mnuRCSep1 = New System.Windows.Forms.MenuItem()
        Me.mnuRCInsert = New System.Windows.Forms.MenuItem()
        Me.mnuRCAdd = New System.Windows.Forms.MenuItem()
        Me.mnuRCHonors = New System.Windows.Forms.MenuItem()
        Me.mnuRCSep2 = New System.Windows.Forms.MenuItem()
        Me.mnuRCRename = New System.Windows.Forms.MenuItem()
        Me.mnuRCNamesBuild = New System.Windows.Forms.MenuItem()
        Me.mnuRCDefaultNames = New System.Windows.Forms.MenuItem()
        Me.mnuRCRenameClub = New System.Windows.Forms.MenuItem()
        Me.mnuRCRenameState = New System.Windows.Forms.MenuItem()
        Me.mnuRCRenameSchool = New System.Windows.Forms.MenuItem()
        Me.mnuRCRenameSortSequenceAlpha1 = New System.Windows.Forms.MenuItem()
        Me.mnuRCRenameSortSequenceAlpha2 = New System.Windows.Forms.MenuItem()
        Me.mnuRCSep3 = New System.Windows.Forms.MenuItem()
        Me.mnuRCDelete = New System.Windows.Forms.MenuItem()
        Me.mnuRCSep4 = New System.Windows.Forms.MenuItem()
        Me.mnuRCUp = New System.Windows.Forms.MenuItem()
        Me.mnuRCDown = New System.Windows.Forms.MenuItem()
        Me.mnuRCLeft = New System.Windows.Forms.MenuItem()
        Me.mnuRCRight = New System.Windows.Forms.MenuItem()
        Me.mnuRCSep6 = New System.Windows.Forms.MenuItem()
        Me.mnuRCAddGroups = New System.Windows.Forms.MenuItem()
        Me.mnuRCSep5 = New System.Windows.Forms.MenuItem()
        Me.mnuRCCancel = New System.Windows.Forms.MenuItem()
        Me.pnlAvailableTopGroup.SuspendLayout()
        Me.pnlAvailable.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlAvailableTopGroup
        '
        Me.pnlAvailableTopGroup.Controls.Add(Me.cboGroup)
        Me.pnlAvailableTopGroup.Controls.Add(Me.lblGroup)
        Me.pnlAvailableTopGroup.Name = "pnlAvailableTopGroup"
        '
        'pnlAvailableBottom
        '
        Me.pnlAvailableBottom.Name = "pnlAvailableBottom"
        '
        'pnlAvailable
        '
        Me.pnlAvailable.DockPadding.Left = 4
        Me.pnlAvailable.DockPadding.Right = 4
        Me.pnlAvailable.Name = "pnlAvailable"
        '
        'cmdUndo
        '
        Me.cmdUndo.Name = "cmdUndo"
        Me.cmdUndo.TabIndex = 1
        '
        'pnlInfo
        '
        Me.pnlInfo.Name = "pnlInfo"
        '
        'cmdApply
        '
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.TabIndex = 4
        '
        'cmdOK
        '
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 2
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Name = "pnlButtons"
        '
        'cmdCancel
        '
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 3
        '
        'cboGroup
        '
        Me.cboGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboGroup.AutoComplete = False
        Me.cboGroup.DisplayMember = "Text"
        Me.cboGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGroup.DropdownWidthAuto = True
        Me.cboGroup.Location = New System.Drawing.Point(48, 4)
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.Size = New System.Drawing.Size(169, 21)
        Me.cboGroup.TabIndex = 1
        Me.cboGroup.Value = Nothing
        Me.cboGroup.ValueMember = "Key"
        '
        'lblGroup
        '
        Me.lblGroup.Location = New System.Drawing.Point(4, 4)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(44, 21)
        Me.lblGroup.TabIndex = 0
        Me.lblGroup.Text = "Group:"
        Me.lblGroup.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mnuRC
        '
        Me.mnuRC.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuRCConfirm, Me.mnuRCSort, Me.mnuRCSep1, Me.mnuRCInsert, Me.mnuRCAdd, Me.mnuRCHonors, Me.mnuRCSep2, Me.mnuRCRename, Me.mnuRCNamesBuild, Me.mnuRCSep3, Me.mnuRCDelete, Me.mnuRCSep4, Me.mnuRCUp, Me.mnuRCDown, Me.mnuRCLeft, Me.mnuRCRight, Me.mnuRCSep6, Me.mnuRCAddGroups, Me.mnuRCSep5, Me.mnuRCCancel})
        '
        'mnuRCConfirm
        '
        Me.mnuRCConfirm.Index = 0
        Me.mnuRCConfirm.Text = "Confirmations"
        '
        'mnuRCSort
        '
        Me.mnuRCSort.Index = 1
        Me.mnuRCSort.Text = "Show Sort Information"
        '
        'mnuRCSep1
        '
        Me.mnuRCSep1.Index = 2
        Me.mnuRCSep1.Text = "-"
        '
        'mnuRCInsert
        '
        Me.mnuRCInsert.Index = 3
        Me.mnuRCInsert.Text = "Insert Team"
        '
        'mnuRCAdd
        '
        Me.mnuRCAdd.Index = 4
        Me.mnuRCAdd.Text = "Add Team"
        '
        'mnuRCHonors
        '
        Me.mnuRCHonors.Index = 5
        Me.mnuRCHonors.Text = "Assign Honors"
        '
        'mnuRCSep2
        '
        Me.mnuRCSep2.Index = 6
        Me.mnuRCSep2.Text = "-"
        '
        'mnuRCRename
        '
        Me.mnuRCRename.Index = 7
        Me.mnuRCRename.Text = "Rename Team"
        '
        'mnuRCNamesBuild
        '
        Me.mnuRCNamesBuild.Index = 8
        Me.mnuRCNamesBuild.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuRCDefaultNames, Me.mnuRCRenameClub, Me.mnuRCRenameState, Me.mnuRCRenameSchool, Me.mnuRCRenameSortSequenceAlpha1, Me.mnuRCRenameSortSequenceAlpha2})
        Me.mnuRCNamesBuild.Text = "Build Team Names Using"
        '
        'mnuRCDefaultNames
        '
        Me.mnuRCDefaultNames.Index = 0
        Me.mnuRCDefaultNames.Text = "Default Team Names"
        '
        'mnuRCRenameClub
        '
        Me.mnuRCRenameClub.Index = 1
        Me.mnuRCRenameClub.Text = "Club Name"
        '
        'mnuRCRenameState
        '
        Me.mnuRCRenameState.Index = 2
        Me.mnuRCRenameState.Text = "State"
        '
        'mnuRCRenameSchool
        '
        Me.mnuRCRenameSchool.Index = 3
        Me.mnuRCRenameSchool.Text = "School"
        '
        'mnuRCRenameSortSequenceAlpha1
        '
        Me.mnuRCRenameSortSequenceAlpha1.Index = 4
        Me.mnuRCRenameSortSequenceAlpha1.Text = "Sort Sequence Alpha 1"
        '
        'mnuRCRenameSortSequenceAlpha2
        '
        Me.mnuRCRenameSortSequenceAlpha2.Index = 5
        Me.mnuRCRenameSortSequenceAlpha2.Text = "Sort Sequence Alpha 2"
        '
        'mnuRCSep3
        '
        Me.mnuRCSep3.Index = 9
        Me.mnuRCSep3.Text = "-"
        '
        'mnuRCDelete
        '
        Me.mnuRCDelete.Index = 10
        Me.mnuRCDelete.Text = "Delete Team"
        '
        'mnuRCSep4
        '
        Me.mnuRCSep4.Index = 11
        Me.mnuRCSep4.Text = "-"
        '
        'mnuRCUp
        '
        Me.mnuRCUp.Index = 12
        Me.mnuRCUp.Text = "Move All Up One Position"
        '
        'mnuRCDown
        '
        Me.mnuRCDown.Index = 13
        Me.mnuRCDown.Text = "Move All Down One Position"
        '
        'mnuRCLeft
        '
        Me.mnuRCLeft.Index = 14
        Me.mnuRCLeft.Text = "Move All Left One Position"
        '
        'mnuRCRight
        '
        Me.mnuRCRight.Index = 15
        Me.mnuRCRight.Text = "Move All Right One Position"
        '
        'mnuRCSep6
        '
        Me.mnuRCSep6.Index = 16
        Me.mnuRCSep6.Text = "-"
        '
        'mnuRCAddGroups
        '
        Me.mnuRCAddGroups.Index = 17
        Me.mnuRCAddGroups.Text = "Add Empty Teams for Available Players"
        '
        'mnuRCSep5
        '
        Me.mnuRCSep5.Index = 18
        Me.mnuRCSep5.Text = "-"
        '
        'mnuRCCancel
        '
        Me.mnuRCCancel.Index = 19
        Me.mnuRCCancel.Text = "Cancel"
        '
        'frmTeamManagement
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(780, 436)
        Me.Name = "frmTeamManagement"
        Me.pnlAvailableTopGroup.ResumeLayout(False)
        Me.pnlAvailable.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents mnuRC As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuRCConfirm As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCSort As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCInsert As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCAdd As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCHonors As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCSep2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCRename As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCDefaultNames As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCSep3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCDelete As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCSep4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCUp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCDown As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCLeft As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCRight As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCSep5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCCancel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCSep6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCAddGroups As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCNamesBuild As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCRenameClub As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCRenameSortSequenceAlpha1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCRenameSortSequenceAlpha2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCRenameState As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCRenameSchool As System.Windows.Forms.MenuItem

End Class
