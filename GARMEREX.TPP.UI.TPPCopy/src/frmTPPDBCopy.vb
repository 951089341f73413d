Imports System.IO
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.Infrastructure.Internet
Imports GARMEREX.TPP.Infrastructure

''' <summary>
''' Main form: backs the TPP database up to a file, restores it from one, or backs it up and sends
''' the file by FTP, with the choices kept in DBCopySettings between runs.
''' </summary>
Public Class frmTPPDBCopy
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region " Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm()
    End Sub

#End Region

    Private m_objSettings As DBCopySettings

#Region " Constructor Methods "
    Private Sub SetupForm()
        ' The lists are filled before the settings exist, so their first selection changes nothing.
        cboCopyMode.LoadFromEnum(GetType(CopyOptions))
        cboFTPMode.LoadFromEnum(GetType(CGHINFTPWindows.GHINFTPPassiveType))

        ' Load gives Nothing until a first run has saved the choices.
        m_objSettings = DBCopySettings.Load()
        If m_objSettings Is Nothing Then
            m_objSettings = New DBCopySettings
        End If
        With m_objSettings
            txtFTPAddress.Text = .FTPAddress
            txtFTPUser.Text = .FTPUser
            txtFTPPassword.Text = .FTPPassword
            txtFTPFolder.Text = .FTPFolder
            txtFTPPort.Text = .FTPPort.ToString
            cboFTPMode.Value = .FTPMode.ToString
            ShowMode()
            cboCopyMode.Value = .CopyMode.ToString
        End With
    End Sub
#End Region

#Region " Private Methods "
    ''' <summary>
    ''' The file box holds the restore file for Restore and the backup file for the other choices;
    ''' the FTP box is used only by the two FTP choices.
    ''' </summary>
    Private Sub ShowMode()
        If m_objSettings.CopyMode = CopyOptions.Restore Then
            txtFile.Text = m_objSettings.FileNameRestore
        Else
            txtFile.Text = m_objSettings.FileNameCopy
        End If
        grpFTP.Enabled = (m_objSettings.CopyMode = CopyOptions.FTP OrElse m_objSettings.CopyMode = CopyOptions.FTPOther)
    End Sub

    Private Sub KeepFile()
        If m_objSettings.CopyMode = CopyOptions.Restore Then
            m_objSettings.FileNameRestore = txtFile.Text
        Else
            m_objSettings.FileNameCopy = txtFile.Text
        End If
    End Sub

    Private Sub KeepSettings()
        KeepFile()
        With m_objSettings
            .FTPAddress = txtFTPAddress.Text
            .FTPUser = txtFTPUser.Text
            .FTPPassword = txtFTPPassword.Text
            .FTPFolder = txtFTPFolder.Text
            .FTPPort = CInt(Val(txtFTPPort.Text))
            .FTPMode = CType([Enum].Parse(GetType(CGHINFTPWindows.GHINFTPPassiveType), cboFTPMode.Value), CGHINFTPWindows.GHINFTPPassiveType)
        End With
        m_objSettings.Save()
    End Sub

    Private Sub ShowProgress(ByVal nPercent As Integer)
        prgCopy.Value = nPercent
        prgCopy.Update()
    End Sub

    ''' <summary>
    ''' Runs the chosen copy against the database that the TPP settings name. Returns False when
    ''' the restore file holds no backup of it or no club number was given.
    ''' </summary>
    Private Function RunCopy() As Boolean
        Dim szInstance As String = TPPGenericFunctions.DatabaseInstance
        ' The backup inside the zip file is named after the database, so a restore finds it by
        ' the same name.
        Dim szBackupName As String = szInstance & ".bak"

        If m_objSettings.CopyMode = CopyOptions.Restore Then
            Return SQLServerBackupRestore.RestoreDatabase(TPPGenericFunctions.DatabaseUser, TPPGenericFunctions.DatabasePW, TPPGenericFunctions.DatabaseServer, szInstance, m_objSettings.FileNameRestore, szBackupName, AddressOf ShowProgress)
        End If

        SQLServerBackupRestore.BackupDatabase(TPPGenericFunctions.DatabaseUser, TPPGenericFunctions.DatabasePW, TPPGenericFunctions.DatabaseServer, szInstance, m_objSettings.FileNameCopy, szBackupName, AddressOf ShowProgress)
        Select Case m_objSettings.CopyMode
            Case CopyOptions.FTP
                Dim szClubNumber As String = ClubNumber()
                If szClubNumber Is Nothing Then
                    Return False
                End If
                Upload(m_objSettings.FileNameCopy, szClubNumber & ".zip")
            Case CopyOptions.FTPOther
                Upload(m_objSettings.FileNameCopy, Path.GetFileName(m_objSettings.FileNameCopy))
        End Select
        Return True
    End Function

    ''' <summary>
    ''' The club number names the file on the GARMEREX server: the database's first association
    ''' and club, or, where the database holds none, the number the user enters.
    ''' </summary>
    Private Function ClubNumber() As String
        Try
            Dim tbl As DataTable = TPPDatabase.PopulateDataTable("SELECT * FROM dbo.AssociationClubList()")
            If tbl.Rows.Count > 0 AndAlso Val(tbl.Rows(0)("ClubNumber1").ToString) > 0 Then
                Return String.Format("{0:00}{1:#000}", CInt(Val(tbl.Rows(0)("AssociationNumber1").ToString)), CInt(Val(tbl.Rows(0)("ClubNumber1").ToString)))
            End If
        Catch ex As Exception
        End Try

        Using frm As New frmClubNumber
            If frm.ShowDialog(Me) = DialogResult.OK Then
                Return frm.ClubNumber
            End If
        End Using
        Return Nothing
    End Function

    Private Sub Upload(ByVal szLocalFile As String, ByVal szRemoteFile As String)
        Using objFTP As New CGHINFTPWindows
            AddHandler objFTP.TransferProgress, AddressOf FTP_TransferProgress
            objFTP.PassiveMode = m_objSettings.FTPMode
            objFTP.TransferMode = CGHINFTPWindows.GHINFTPTransferMode.Binary
            objFTP.OpenConnection(m_objSettings.FTPAddress, m_objSettings.FTPUser, m_objSettings.FTPPassword, m_objSettings.FTPPort)
            If m_objSettings.FTPFolder IsNot Nothing AndAlso m_objSettings.FTPFolder.Length > 0 Then
                objFTP.CurrentDirectory = m_objSettings.FTPFolder
            End If
            objFTP.PutFile(szLocalFile, szRemoteFile)
        End Using
    End Sub
#End Region

#Region " Private Event Procedures "
    Private Sub cboCopyMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCopyMode.SelectedIndexChanged
        If m_objSettings IsNot Nothing AndAlso cboCopyMode.Value IsNot Nothing Then
            KeepFile()
            m_objSettings.CopyMode = CType([Enum].Parse(GetType(CopyOptions), cboCopyMode.Value), CopyOptions)
            ShowMode()
        End If
    End Sub

    Private Sub cmdFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFile.Click
        Dim dlg As FileDialog
        If m_objSettings.CopyMode = CopyOptions.Restore Then
            dlg = New OpenFileDialog
        Else
            dlg = New SaveFileDialog
        End If
        Using dlg
            dlg.Filter = "Backup Files (*.zip)|*.zip|All Files (*.*)|*.*"
            dlg.FileName = txtFile.Text
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                txtFile.Text = dlg.FileName
            End If
        End Using
    End Sub

    Private Sub FTP_TransferProgress(ByVal sender As Object, ByVal e As GHINFTPTransferProgressArgs)
        If e.TotalSize > 0 Then
            ShowProgress(CInt(e.CompletedSize * 100L \ e.TotalSize))
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        KeepSettings()
        Me.Cursor = Cursors.WaitCursor
        Try
            If RunCopy() Then
                MessageBox.Show(String.Format("{0}: done.", cboCopyMode.Text), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(String.Format("{0}: not done.", cboCopyMode.Text), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
            prgCopy.Value = 0
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
#End Region

End Class
