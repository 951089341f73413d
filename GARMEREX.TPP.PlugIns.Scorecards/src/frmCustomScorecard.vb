Imports GARMEREX.TPP.ScoreCards
Partial Public Class frmCustomScorecard
    Private m_objTPP As TPPScorecards

    Public Sub New(ByVal objEngine As CTppScoreCardEngine, ByVal objTPP As TPPScorecards)
        MyBase.New(objEngine)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        m_objTPP = objTPP
        m_objTPP.Host().LoadPreferences(Me)

        m_objTPP.Host().LoadPreferences(Me)
        ' Runs after the preferences are loaded, so the size and location it sets replace the
        ' loaded ones.
        SizeForm()

    End Sub

    'Save WindowState when score cards have been printed.
    Protected Overrides Sub CardsPrinted()
        m_objTPP.Host().SavePreferences(Me, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Fills the host's MDI client area, 5 pixels smaller each way; for example, an 800x600 client
    ''' gives 795x595. With no MdiClient, the form is left unchanged.
    ''' </summary>
    Private Sub SizeForm()
        Dim objClient As MdiClient
        Dim objObj As Control

        For Each objObj In m_objTPP.Host().MainForm.Controls
            ' Exact type match, so subclasses of MdiClient are not found.
            If objObj.GetType Is GetType(MdiClient) Then
                objClient = CType(objObj, MdiClient)
                Exit For
            End If
        Next
        If Not objClient Is Nothing Then
            Me.Location = New Point(0, 0)
            Me.Size = New Size(objClient.Width - 5, objClient.Height - 5)
        End If
    End Sub
End Class
