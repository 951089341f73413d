' Lists the tournament's players who have a birth date and lets the user choose which of them to
' process and a reference date, then stores each chosen player's age measured against that date.
' The constructor loads the rounds and players from the plugin's tournament, builds and fills the
' selection grid, applies saved preferences and then derives the reference date from the selected
' method. Changing the method recomputes the date. Changes to the grid or the date re-check
' whether OK may be pressed. OK writes the ages, saves preferences and closes the form.
Option Explicit On 
Option Strict On

Imports System.ComponentModel
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Controls.Grid
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.BusinessLayer


Public Class frmPlayerAgeCalculation
    Inherits frmTemplateButtonsOnBottom


#Region "Member Variables"

    Private m_objTPP As TPPPlayerAgeCalculation
    Private m_objTPlayers As CTournamentPlayers
    Private m_objRounds As CTournamentRounds
    ''' <summary>
    ''' Must equal the number of GARMEREXGridColumns members; it sizes the first dimension of the
    ''' grid contents array and is checked in the resize handler.
    ''' </summary>
    Private Const mc_nCols As Integer = 3
    ''' <summary>
    ''' Birth dates on or before this value count as not set: 1/1/1900 is the Birthdate box's value
    ''' when empty (a guest entered without one), and 12/30/1899 and 12/31/1899 come before it.
    ''' </summary>
    Private Const mc_dtNull As Date = #1/1/1900#

#End Region


#Region "Enums"

    ''' <summary>
    ''' GetCalculationMethod turns the combo's Value back into this type with Enum.Parse, so that
    ''' value must be a member name or number.
    ''' </summary>
    Private Enum CalculationMethods
        <Description("Tournament Start Date")> StartDate
        <Description("Tournament End Date")> EndDate
        <Description("Today's Date")> Today
        <Description("Calculation Date")> Calculation
    End Enum  'CalculationMethods

    ''' <summary>
    ''' The member order fixes both the array indexes in PopulateGrid and the item indexes read in
    ''' CalculateAges, and it must match the column order added in SetupGrid.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        ID
        Name
        BirthDate
    End Enum
#End Region


#Region "Overloaded Form Methods"


    'New
    Public Sub New(ByVal objTPP As TPPPlayerAgeCalculation)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        SetupForm(objTPP)

    End Sub 'New

#End Region


#Region "Form Methods"

    Private Sub SetupCalculationDate()
        Dim objMethod As CalculationMethods = GetCalculationMethod()

        ' The date is editable only for the Calculation method; the other methods fill it
        ' themselves, while Calculation keeps whatever value it already held.
        lblDate.Enabled = (objMethod = CalculationMethods.Calculation)
        dteCalc.Enabled = (objMethod = CalculationMethods.Calculation)

        Select Case objMethod

            Case CalculationMethods.StartDate
                Dim dtmStart As Date

                ' With no rounds, the date is left as it is.
                dtmStart = Date.MaxValue

                ' Keeps the earliest DatePlayedBegin; for example, rounds beginning 3/5 and 3/2
                ' give 3/2.
                For Each objRound As CTournamentRound In m_objRounds
                    If dtmStart > objRound.DatePlayedBegin Then
                        dtmStart = objRound.DatePlayedBegin
                    End If 'If dtmStart > objRound.DatePlayedBegin Then
                Next objRound

                If dtmStart < Date.MaxValue Then
                    dteCalc.Value = dtmStart
                End If

            Case CalculationMethods.EndDate
                Dim dtmStart As Date

                dtmStart = Date.MinValue

                ' Keeps the latest DatePlayedBegin of all rounds; with no rounds, dtmStart stays
                ' at MinValue and the check below leaves the date unchanged.
                For Each objRound As CTournamentRound In m_objRounds
                    If dtmStart < objRound.DatePlayedBegin Then
                        dtmStart = objRound.DatePlayedBegin
                    End If 'If dtmStart < objRound.DatePlayedBegin Then
                Next objRound

                If dtmStart > Date.MinValue Then
                    dteCalc.Value = dtmStart
                End If

            Case CalculationMethods.Today
                dteCalc.Value = Date.Today

        End Select

    End Sub 'SetupCalculationDate

    Private Function GetCalculationMethod() As CalculationMethods
        ' With nothing selected in the combo, the method falls back to StartDate.
        If cboAgeMethod.SelectedIndex = -1 Then
            Return CalculationMethods.StartDate
        Else
            Return CType(System.Enum.Parse(GetType(CalculationMethods), cboAgeMethod.Value), CalculationMethods)
        End If

    End Function 'GetCalculationMethod

    Private Sub SetupForm(ByVal objTPP As TPPPlayerAgeCalculation)

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        m_objTPP = objTPP
        m_objRounds = objTPP.Tournament.Rounds
        m_objTPlayers = objTPP.Tournament.Players

        cboAgeMethod.LoadFromEnum(GetType(CalculationMethods), True)

        SetupGrid()

        PopulateGrid()

        m_objTPP.Host.LoadPreferences(Me)

        ' This runs after LoadPreferences, so the date follows whatever method the combo holds
        ' once preferences are applied.
        SetupCalculationDate()

        EnableOK()

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub 'SetupForm


    Private Sub cboAgeMethod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAgeMethod.SelectedIndexChanged
        SetupCalculationDate()
    End Sub

    Private Sub SetupGrid()

        Dim objColumns As SelectionColumns
        Dim objColumn As SelectionColumn

        objColumns = gsPlayers.Columns

        ' The hidden column carries TournamentPlayerID, which CalculateAges uses to find each
        ' player again.
        objColumn = objColumns.Add(GetType(Integer))
        objColumn.Visible = False

        objColumn = objColumns.Add(GetType(String), "Name")
        objColumn.Width = 180

        objColumn = objColumns.Add(GetType(Date), "Birth Date")
        objColumn.Width = 80
        objColumn.Format = "d"


        objColumns = Nothing

    End Sub 'SetupGrid

    Private Sub PopulateGrid()

        Dim objPlayers As New ArrayList
        Dim objPlayer As CTournamentPlayer
        Dim nCount As Integer
        Dim objContents(,) As Object

        For Each objPlayer In m_objTPlayers
            ' The strict comparison excludes 1/1/1900 itself as well as every earlier date.
            If objPlayer.Player.Birthdate > mc_dtNull Then
                objPlayers.Add(objPlayer)
            End If
        Next

        ' When no player qualifies, nothing is added, Selected stays empty and EnableOK keeps OK
        ' disabled.
        If objPlayers.Count > 0 Then

            ' The array is indexed column first and row second; for example, two players give a 3
            ' by 2 array (ReDim 2, 1).
            ReDim objContents(mc_nCols - 1, objPlayers.Count - 1)

            For Each objPlayer In objPlayers
                objContents(CType(GARMEREXGridColumns.ID, Integer), nCount) = objPlayer.TournamentPlayerID
                objContents(CType(GARMEREXGridColumns.Name, Integer), nCount) = objPlayer.NameFull
                objContents(CType(GARMEREXGridColumns.BirthDate, Integer), nCount) = objPlayer.Player.Birthdate

                nCount += 1
            Next 'For Each objPlayer As CTournamentPlayer

            ' Rows are added to the Selected side, so every listed player starts out chosen for
            ' calculation.
            gsPlayers.Selected.Add(objContents, False)

            'auto-size the selection grids
            gsPlayers.Selected.AutoResize()

        End If
    End Sub 'PopulateGrid

    Private Function CalculateAges() As Boolean

        ' EnableOK allows OK only when the date is not null, so this conversion receives a set
        ' value.
        Dim dtmCalculation As Date = Convert.ToDateTime(dteCalc.Value)
        Dim nTotal As Integer = gsPlayers.Selected.Count
        Dim nCount As Integer

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        m_objTPP.SetProgressBar("Calculating Ages...", 0)

        For Each objItem As SelectionItem In gsPlayers.Selected
            Dim objPlayer As CTournamentPlayer
            Dim dtmBirthday As Date
            Dim nTPPID As Integer = Convert.ToInt32(objItem(GARMEREXGridColumns.ID))

            ' The player is looked up by the ID in the hidden column instead of keeping object
            ' references in the grid.
            objPlayer = m_objTPlayers.Find(nTPPID, TPPTournamentPlayerFind.ID)
            dtmBirthday = Convert.ToDateTime(objItem(GARMEREXGridColumns.BirthDate))

            ' The age uses the birth date held in the grid row and is persisted at once through
            ' Update, one player at a time.
            objPlayer.Age = GARMEREX.Infrastructure.Utilities.General.CalculateAge(dtmBirthday, dtmCalculation)
            objPlayer.Update()

            nCount += 1
            ' Integer division gives a whole percentage; for example, 1 of 3 gives 33 and 3 of 3
            ' gives 100. nTotal is at least 1 whenever the loop body runs.
            m_objTPP.SetProgressBar("Calculating Ages...", (nCount * 100) \ nTotal)
        Next

        m_objTPP.SetProgressBar(Nothing, 0)
        ' Preferences are saved only after a calculation; closing with Cancel does not save them.
        m_objTPP.Host.SavePreferences(Me)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        Return True

    End Function 'CalculateAges

    Private Sub EnableOK()
        ' OK needs at least one selected player and a non-null calculation date.
        cmdOK.Enabled = (gsPlayers.Selected.Count > 0 AndAlso Not dteCalc.ValueIsDbNull)
    End Sub 'EnableOK


    Private Sub gsPlayers_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles gsPlayers.Resize
        Dim nWidth As Integer

        ' This skips resizing until SetupGrid has added all three columns, because Resize can fire
        ' earlier while the form is being built.
        If gsPlayers.Columns.Count = mc_nCols Then
            ' The width is half the form's width minus 150; for example, a form 700 wide gives a
            ' birth-date column 200 wide.
            nWidth = Width \ 2 - 150

            gsPlayers.Columns.Width(CType(GARMEREXGridColumns.BirthDate, Integer)) = nWidth

            'auto-size the sel grids
            gsPlayers.Selected.AutoResize()
            gsPlayers.Available.AutoResize()
        End If 'If gsPlayers.Columns.Count = mc_nCols Then
    End Sub 'gsPlayers_Resize

    Private Sub gsPlayers_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles gsPlayers.Change
        EnableOK()
    End Sub 'gsPlayers_Change

#End Region


#Region "Buttons"

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub 'cmdCancel_Click

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' CalculateAges always returns True, so the form closes once the ages are written.
        If CalculateAges() Then
            Me.Close()
        End If
    End Sub

    Private Sub dteCalc_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dteCalc.ValueChanged
        EnableOK()
    End Sub

#End Region

End Class 'frmPlayerAgeCalculation
