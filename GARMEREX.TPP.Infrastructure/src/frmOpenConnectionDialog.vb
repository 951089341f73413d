' Modal dialog that polls the database until it answers or the user cancels. A form timer fires
' every two seconds and tries to open a connection with the given string. Success sets the dialog
' result to OK, which closes the dialog, and failure re-arms the timer. Cancel disposes the timer
' and returns Cancel.
Imports System.Windows.Forms
Imports System.Data.SqlClient

Partial Friend Class frmOpenConnectionDialog

	Public Sub New(ByVal szConnectionString As String)
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
        SetupForm(szConnectionString)
	End Sub

	Private WithEvents m_objTimer As System.Windows.Forms.Timer
	Private m_szConnectionString As String

	Private Sub SetupForm(ByVal szConnect As String)
		m_szConnectionString = szConnect

		m_objTimer = New System.Windows.Forms.Timer()
		m_objTimer.Interval = 2000
		m_objTimer.Enabled = True
	End Sub


	Private Sub m_objTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_objTimer.Tick
		Dim objConnection As SqlConnection

		System.Windows.Forms.Application.DoEvents()
		' DoEvents can run the Cancel handler, which sets m_objTimer to Nothing, so each check
		' after pumping messages keeps the tick from using a disposed timer.
		If m_objTimer Is Nothing Then Exit Sub

		Try
			m_objTimer.Stop()
			m_objTimer.Enabled = False


			System.Windows.Forms.Application.DoEvents()
			If m_objTimer Is Nothing Then Exit Sub

			objConnection = New SqlConnection

			' The trailing space matches the string TPPDatabase caches after a reconnect and keeps
			' this probe out of the pool that held the failed connections.
			objConnection.ConnectionString = m_szConnectionString & " "
			objConnection.Open()

			Me.Text = "Database Found"
			System.Windows.Forms.Application.DoEvents()
			Me.DialogResult = DialogResult.OK
                             
			' Exit Sub still runs Finally, so the probe connection is closed and disposed on
			' success too.
			Exit Sub

		Catch ex As Exception
			If m_objTimer IsNot Nothing Then m_objTimer.Enabled = True
		Finally
			If objConnection Is Nothing = False Then
				If objConnection.State = ConnectionState.Open Then
					objConnection.Close()
				End If
				objConnection.Dispose()
			End If
			objConnection = Nothing
			System.Windows.Forms.Application.DoEvents()
		End Try

	End Sub

	Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		m_objTimer.Stop()
		m_objTimer.Enabled = False
		m_objTimer.Dispose()
		m_objTimer = Nothing

		Me.DialogResult = DialogResult.Cancel
	End Sub
End Class
