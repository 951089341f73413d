Option Strict On
Option Explicit On 

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure.PlugIn

''' <summary>
''' Lists the tournaments downloaded from eClubhouse. The caller checks IsLoadedOK before showing
''' the form and reads TournamentID after an OK result.
''' </summary>
Public Class frmTournaments

    Public Sub New(ByVal objTPP As TPPeClubhouse)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        SetupForm(objTPP)
    End Sub

    ''' <summary>
    ''' Table and column names the downloaded XML must contain; SetupForm rejects data that lacks
    ''' any of them.
    ''' </summary>
    Const mc_szTableTournament As String = "Tournament"
    Const mc_szFieldTournamentID As String = "ID"
    Const mc_szFieldTournamentName As String = "Name"

    ''' <summary>
    ''' Default address template: {0} and {1} receive the encoded username and password, and a
    ''' TournamentsURL config entry can replace the whole template.
    ''' </summary>
    Private Const mc_szURL As String = _
      "http://www.clubservice.example/null?call=usermgr.auth&username={0}&password={1}" & _
        "&rtcontenttype=text/xml&layout=plain&main.ctrl=ghinmgr.tpptournaments"
    Private m_objTPP As TPPeClubhouse
    ''' <summary>
    ''' Stays False when ShowLogon is off, because nothing is downloaded then; SelectTournament then
    ''' closes the form and returns 0.
    ''' </summary>
    Private m_bLoadedOK As Boolean ' indicates whether the form was correctly loaded.  

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns the TournamentID selected
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Function TournamentID() As Integer
        Dim nIndex As Integer
        nIndex = lstTournaments.SelectedIndex
        If nIndex >= 0 Then
            ' The list item's value is the tournament ID string stored by AddItem; with nothing
            ' selected the function falls through and returns the Integer default 0.
            Return Convert.ToInt32(lstTournaments.Value)
        End If
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns whether the form was successfully loaded.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Function IsLoadedOK() As Boolean
        Return m_bLoadedOK
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Sets up the form for display
    ''' </summary>
    ''' <param name="objTPP"></param>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub SetupForm(ByVal objTPP As TPPeClubhouse)
        Dim bXMLSchemaError As Boolean
        Dim objDataTournament As DataTable
        Dim objDataSet As DataSet
        Dim szURL As String
        Dim objDV As DataView
        Dim objDRV As DataRowView

        m_objTPP = objTPP

        If objTPP.eClubhouseSettings.ShowLogon Then
            'get url for XML retrieval and then retrieve it
            szURL = String.Format(ServiceURL("TournamentsURL", mc_szURL), objTPP.eClubhouseSettings.UsernameEncode, objTPP.eClubhouseSettings.PasswordEncode)
            objDataSet = RetrieveDataset(objTPP.Host, szURL)
            m_bLoadedOK = False

            ' A Nothing dataset means RetrieveDataset already reported a server error, so only a
            ' missing Tournament table counts as a format error.
            If Not objDataSet Is Nothing AndAlso objDataSet.Tables.Contains(mc_szTableTournament) Then
                objDataTournament = objDataSet.Tables(mc_szTableTournament)

                'Verify structure by checking if correct fields exist
                If objDataTournament.Columns.Contains(mc_szFieldTournamentID) _
                        AndAlso objDataTournament.Columns.Contains(mc_szFieldTournamentName) Then
                    'Fields are present.  Populate the listbox
                    objDV = New DataView(objDataTournament, Nothing, mc_szFieldTournamentName, DataViewRowState.CurrentRows Or DataViewRowState.Unchanged)

                    For Each objDRV In objDV
                        lstTournaments.AddItem(objDRV(mc_szFieldTournamentName).ToString, _
                                    Convert.ToInt32(objDRV(mc_szFieldTournamentID)).ToString)
                    Next

                    m_bLoadedOK = True
                Else
                    bXMLSchemaError = True
                End If
            Else
                ' True only when data arrived but had no Tournament table; when the dataset is
                ' Nothing no second message is shown.
                bXMLSchemaError = Not objDataSet Is Nothing
                m_bLoadedOK = False
            End If

            If bXMLSchemaError Then
                MessageBox.Show("The data retrieved from eClubhouse was not in the proper " & _
                    "format.  Please try again.", objTPP.Host().ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If m_bLoadedOK Then
                'Set default tournament
                Dim nTournament As Integer
                nTournament = objTPP.eClubhouseSettings.TournamentID
                Dim objItem As GARMEREX.Infrastructure.Controls.CItem
                ' Preselects the tournament saved by SelectTournament on an earlier run, looked up
                ' by its ID string.
                objItem = lstTournaments.FindItem(nTournament.ToString)
                If objItem Is Nothing Then
                    'Tournament not found.  Select first item
                    If lstTournaments.Items.Count > 0 Then _
                        lstTournaments.SelectedIndex = 0
                Else
                    lstTournaments.Value = nTournament.ToString
                End If
            End If
            ' Called even for an empty list, so the OK button starts in the correct state.
            EnableOK()
        End If
    End Sub
    Private Sub EnableOK()
        ' OK is available only with a selection, so accepting the dialog never leaves TournamentID
        ' without an item.
        cmdOK.Enabled = (lstTournaments.SelectedIndex >= 0)
    End Sub

    Private Sub lstTournaments_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstTournaments.SelectedIndexChanged
        EnableOK()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        ' Setting DialogResult closes the modal dialog and passes OK back to SetupModalDialog.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub lstTournaments_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstTournaments.DoubleClick
        ' A double-click accepts the dialog like OK does, but only when an item is selected.
        If lstTournaments.SelectedIndex >= 0 Then _
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
End Class
