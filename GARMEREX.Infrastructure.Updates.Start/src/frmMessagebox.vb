''' <summary>
''' Shows the user which destination files are still locked, plus the running executable when
''' bCurrent is set, and closes with OK (Now, countdown end or all files freed) or Cancel (Later).
''' The two ArrayLists belong to the caller: Recheck moves freed entries from the in-use list into
''' the other list, so the caller sees the result after the dialog closes. A one-second timer,
''' created on first activation, drives the countdown. Recheck pauses the timer and, if files remain
''' locked, restarts the countdown from its starting value.
''' </summary>
Public Class frmMessagebox
    Inherits System.Windows.Forms.Form

    Private m_nTimeout As Integer = 0
    ''' <summary>
    ''' Keeps the original timeout so Recheck can restart the countdown from it.
    ''' </summary>
    Private m_nTimeoutStart As Integer
    ''' <summary>
    ''' Same list object the caller passed in; Recheck removes freed entries from it.
    ''' </summary>
    Private m_objArrayInUse As ArrayList
    ''' <summary>
    ''' Caller's list that receives entries Recheck finds no longer in use.
    ''' </summary>
    Private m_objArrayList As ArrayList
    Private m_bCurrent As Boolean

    Public Sub New(ByVal nTimeout As Integer, ByVal bCurrent As Boolean, ByRef objArrayInUse As ArrayList, ByRef objArrayList As ArrayList)
        MyBase.New()
        InitializeComponent()
        Me.SetupForm(nTimeout, bCurrent, objArrayInUse, objArrayList)
    End Sub

    #Region " Windows Form Designer generated code "

    Private WithEvents m_objTimer As System.Windows.Forms.Timer

    #End Region

    #Region "Private Methods"

    Private Sub SetupForm(ByVal nTimeout As Integer, ByVal bCurrent As Boolean, ByRef objArrayInUse As ArrayList, ByRef objArrayList As ArrayList)
        m_nTimeout = nTimeout
        m_nTimeoutStart = nTimeout
        m_bCurrent = bCurrent
        m_objArrayInUse = objArrayInUse
        m_objArrayList = objArrayList

        ' Set up the timeout messagebox
        If (nTimeout = 0) Then
            Me.lblRebootLabel.Visible = False
        Else
            Me.SetTimeText()
        End If
        Me.SetInUseList()
    End Sub

    Private Sub SetTimeText()
        ' Picks singular or plural wording, e.g. 5 gives "5 seconds" and 1 gives "1 second".
        If (m_nTimeout <> 1) Then
            lblRebootLabel.Text = String.Format("Automatic Reboot in: {0} seconds", m_nTimeout)
        Else
            lblRebootLabel.Text = "Automatic Reboot in: 1 second"
        End If
    End Sub

    Private Sub SetInUseList()
        With Me.lstInUse
            .Items.Clear()
            .BeginUpdate()
            ' The running assembly's own path is listed first, ahead of the locked destination
            ' files.
            If (m_bCurrent) Then
                ' Add the name of the file to copy over
                Dim strLocation As String = System.Reflection.Assembly.GetExecutingAssembly.Location()
                .AddItem(strLocation, strLocation)
            End If
            For Each objInfo As UpdateFileInformation In Me.m_objArrayInUse
                .AddItem(objInfo.DestinationFile, objInfo.DestinationFile)
            Next
            .EndUpdate()
        End With
    End Sub

    #End Region

    #Region "Form Events"

    Private Sub frmMessagebox_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Activated fires every time the form regains focus, so this Static flag makes only the
        ' first activation create and start the timer.
        Static bNoActivateCalls As Boolean = False
        If Not bNoActivateCalls Then
            bNoActivateCalls = True
            Me.m_objTimer = New System.Windows.Forms.Timer
            Me.m_objTimer.Interval = 1000
            Me.m_objTimer.Start()
        End If
    End Sub

    ''' <summary>
    ''' Stops and releases the timer so no Tick arrives after the form has closed.
    ''' </summary>
    Private Sub frmMessagebox_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        If Not (Me.m_objTimer Is Nothing) Then
            Me.m_objTimer.Stop()
            Me.m_objTimer.Dispose()
            Me.m_objTimer = Nothing
        End If
    End Sub

    Private Sub m_objTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_objTimer.Tick
        ' With a timeout of 3, the first two ticks show 2 and 1, and the third tick reaches 0 and
        ' closes the dialog.
        m_nTimeout -= 1
        If (m_nTimeout = 0) Then
            m_objTimer.Stop()
            m_objTimer.Enabled = False
            ' Setting DialogResult on a modal form closes it.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.SetTimeText()
            Application.DoEvents()
        End If
    End Sub

    Private Sub cmdNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNow.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdLater_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLater.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub cmdRecheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRecheck.Click
        ' check each file to see if it's been freed up
        If Not (Me.m_objTimer Is Nothing) Then
            Me.m_objTimer.Enabled = False
        End If

        ' The index advances only for files still in use, because RemoveAt shifts later items down
        ' into slot i.
        Dim i As Integer = 0
        While (i < Me.m_objArrayInUse.Count)
            Dim objInfo As Updates.Start.UpdateFileInformation = DirectCast(Me.m_objArrayInUse(i), UpdateFileInformation)
            If (modSoftwareStarter.IsFileInUse(objInfo.DestinationFile)) Then
                i += 1
            Else
                Me.m_objArrayList.Add(objInfo)
                Me.m_objArrayInUse.RemoveAt(i)
            End If
        End While

        If (Me.m_objArrayInUse.Count = 0) Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            If Not (Me.m_objTimer Is Nothing) Then
                ' Files are still locked, so the countdown resumes from its full starting value.
                Me.m_nTimeout = Me.m_nTimeoutStart
                Me.SetTimeText()
                Me.m_objTimer.Enabled = True
            End If
        End If
    End Sub

    #End Region

End Class
