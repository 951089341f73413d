' Lets the user edit the per-hole ball counts of the current tournament's variable best-ball
' setting, with one numeric textbox for each hole from 1 to 18. SetupForm fills each box from the
' business object and indexes it by hole number. Any text change marks the form dirty. Save checks
' every box before writing any value back and calling Update. OK saves and then closes, while
' Cancel and window closing both go through PromptChanges, which only asks the user when the dirty
' flag is set.
Imports GARMEREX.Infrastructure.Controls

Public Class frmTournamentBestBall

    'local vars
    Private m_objBB As GARMEREX.TPP.BusinessLayer.CTournamentBestBall
    ''' <summary>
    ''' Maps each hole number (Integer key) to its textbox; Save looks up keys 1 to 18, so every one
    ''' must be present.
    ''' </summary>
    Private m_objHashText As Hashtable
    ''' <summary>
    ''' Dirty flag: set by any textbox edit, cleared on load, after a successful save, or when the
    ''' user declines to save.
    ''' </summary>
    Private m_bChanged As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm()

    End Sub

    Private Sub SetupForm()

        Dim intHoleNum As Integer
        Dim ctlCurr As Control
        Dim intVal As Integer

        m_objHashText = New Hashtable
        m_objBB = g_objTournament.VariableBestBall()

        For Each ctlCurr In Me.Controls

            If TypeOf (ctlCurr) Is GARMEREXTextboxNumeric Then
                ' Skips the seven-character prefix of the control name, so "txtHole12" yields 12;
                ' a numeric textbox named any other way would make this conversion throw.
                intHoleNum = Convert.ToInt32(ctlCurr.Name.Substring(7))
                m_objHashText.Add(intHoleNum, ctlCurr)

                intVal = m_objBB.Balls(intHoleNum)
                DirectCast(ctlCurr, GARMEREXTextboxNumeric).Text = intVal.ToString

            End If

        Next

        ' Filling the boxes above fires TextChanged, which sets the flag, so it is reset here to
        ' keep the loaded values from counting as edits.
        m_bChanged = False

    End Sub

    Private Function PromptChanges() As Boolean
        '*********************************************************************************************
        ' PromptChanges
        '
        '
        ' Parameters:
        '
        ' Returns:
        '		Boolean
        '*********************************************************************************************

        If m_bChanged Then
            ' Yes passes on Save's result, so a failed check keeps the form open; No drops the
            ' edits by clearing the flag.
            Select Case MessageBox.Show("Would you like to save your changes?", "Tournament Pairing Program", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Case DialogResult.Yes
                    Return Save()
                Case DialogResult.No
                    m_bChanged = False
                    Return True
                Case DialogResult.Cancel
                    Return False

            End Select
        Else
            Return True
        End If

    End Function

    Private Function Save() As Boolean

        ' Zero-based, so hole i is stored at index i - 1.
        Dim arrBalls(17) As Integer
        Dim tbCurr As GARMEREXTextboxNumeric
        Dim i As Integer

        For i = 1 To 18
            tbCurr = DirectCast(m_objHashText.Item(i), GARMEREXTextboxNumeric)
            If tbCurr.Text Is Nothing OrElse tbCurr.Text.Length = 0 Then
                MessageBox.Show(String.Format("Please enter a value for hole {0} and try again.", i), "Tournament Pairing Program", _
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            Else
                arrBalls(i - 1) = Convert.ToInt32(tbCurr.Text)
            End If
        Next

        ' Values reach the business object only after all 18 boxes pass the check, so a blank hole
        ' leaves it unchanged.
        For i = 1 To 18
            m_objBB.Balls(i) = arrBalls(i - 1)
        Next

        m_objBB.Update()

        m_bChanged = False
        Return True

    End Function

    Private Sub Textbox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHole1.TextChanged, txtHole3.TextChanged, txtHole2.TextChanged, txtHole7.TextChanged, txtHole6.TextChanged, txtHole5.TextChanged, txtHole4.TextChanged, txtHole9.TextChanged, txtHole8.TextChanged, txtHole16.TextChanged, txtHole17.TextChanged, txtHole14.TextChanged, txtHole15.TextChanged, txtHole11.TextChanged, txtHole10.TextChanged, txtHole18.TextChanged, txtHole13.TextChanged, txtHole12.TextChanged
        m_bChanged = True
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        '*********************************************************************************************
        ' cmdOK_Click
        '
        '
        ' Parameters:
        '		Object
        '		EventArgs
        '
        ' Returns:
        '		None
        '*********************************************************************************************

        'save form
        If Save() Then
            Me.Close()
        End If

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        '*********************************************************************************************
        ' cmdCancel_Click
        '
        '
        ' Parameters:
        '		Object
        '		EventArgs
        '
        ' Returns:
        '		None
        '*********************************************************************************************

        'save form, if changes were made
        If PromptChanges() Then
            ' Close raises Closing, which calls PromptChanges again; the flag is already cleared
            ' by then, so the user is not asked twice.
            Me.Close()
        End If
    End Sub

    Private Sub frmTournamentBestBall_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Keeps the form open when the user picks Cancel or the save fails its check.
        e.Cancel = Not PromptChanges()
    End Sub

End Class
