#Region " Imports "
Imports GARMEREX.Infrastructure.Utilities.General
Imports GARMEREX.Infrastructure.FlexGrid.Functions
#End Region ' Imports

''' <summary>
''' Summary dialog shown after posting. It shows the counts and lists each error entry, and the
''' Print button builds a report from the same list.
''' </summary>
Public Class frmErrors

#Region " Declarations "

    ' How many columns are in our grid? Should have a separate column
    ' for each property of the members of the array of object.
    Const mc_nCols As Integer = 8


    ' Our TPP object
    Private m_objTPP As TPPPostScoresCALSAVIA

    ' This array stores the PostError objects that represent 
    ' what went wrong. There's no need to process the object
    ' here. We just have to display it.
    Private m_objArrayErrors As ArrayList

#End Region ' Declarations

#Region " Form Setup "

    ''' -------------------------------------------------------------------------
    ''' <summary>
    ''' Constructor.
    ''' </summary>
    ''' 
    ''' <param name="objTPP">
    ''' Our TPP object
    ''' </param>
    ''' 
    ''' <param name="nPosted">
    ''' How many scores were posted
    ''' </param>
    ''' 
    ''' <param name="objArrayErrors">
    ''' Array containing errors
    ''' </param>
    ''' -------------------------------------------------------------------------
    Public Sub New(ByVal objTPP As TPPPostScoresCALSAVIA, ByVal nPosted As Integer, ByVal objArrayErrors As ArrayList)
        ' =========================================================================

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Setup the form
        SetupForm(objTPP, nPosted, objArrayErrors)
    End Sub

    ''' -------------------------------------------------------------------------
    ''' <summary>
    ''' Outfit the form.
    ''' </summary>
    ''' 
    ''' <param name="objTPP">
    ''' Our TPP object
    ''' </param>
    ''' 
    ''' <param name="nPosted">
    ''' Number of scores that were posted successfully 
    ''' </param>
    ''' 
    ''' <param name="objArrayErrors">
    ''' Error array
    ''' </param>
    ''' -------------------------------------------------------------------------
    Private Sub SetupForm(ByVal objTPP As TPPPostScoresCALSAVIA, ByVal nPosted As Integer, ByVal objArrayErrors As ArrayList)
        ' =========================================================================
        ' Store the tournament
        m_objTPP = objTPP

        ' Store the error array
        m_objArrayErrors = objArrayErrors

        ' Generate grids and populate
        SetupGrid()

        ' Show the count
        lblRecords.Text = (nPosted + objArrayErrors.Count).ToString()
        ' This shows only nPosted. The processed total above also counts every error entry, so 10
        ' posted and 3 errors shows 13.
        lblSuccessful.Text = nPosted.ToString()

        ' Populate the grids
        Dim objError As frmScoringPost.PostError
        ' VB starts these counters at zero, so an empty error list shows 0 for both.
        Dim nAlreadyPosted As Integer
        Dim nAnErrorPosting As Integer
        Dim objRow As C1.Win.C1FlexGrid.Row
        Dim nNextAvailRow As Integer
        ' Caches each round description by TournamentRoundID, so DescriptionComputed runs once per
        ' round, however many errors share it.
        Dim hshRounds As New Hashtable()
        Dim s As String

        ' Every element of objArrayErrors must be a frmScoringPost.PostError. For Each casts each
        ' one to that type and throws on anything else, and a Nothing list fails on Count first.
        With grdErrors
            ' One row per error entry after the header rows, so the loop below fills every row
            ' exactly once. SetupGrid must already have run, since it sets the column count the
            ' row writes rely on.
            .Rows.Count = .Rows.Fixed + objArrayErrors.Count
            nNextAvailRow = .Rows.Fixed
            For Each objError In objArrayErrors

                ' Setup the summation data
                If (objError.ErrorType = frmScoringPost.PostError.ErrorTypes.AlreadyPosted) Then
                    ' Every error type other than AlreadyPosted counts as a posting error. For 5
                    ' entries with 2 already posted, the labels show 2 and 3.
                    nAlreadyPosted += 1
                Else
                    nAnErrorPosting += 1
                End If

                ' Shortcut to the correct row
                objRow = .Rows(nNextAvailRow)

                ' Setup that row
                objRow(GARMEREXGridColumns.ErrorType) = EnumeratedTypeGetDescription(objError.ErrorType)
                ' Player and Round are used without a check, so each error entry must carry both.
                objRow(GARMEREXGridColumns.PlayerName) = objError.Player.NameFull()
                ' Have we stored this round yet in our hashtable?
                If hshRounds.Contains(objError.Round.TournamentRoundID) Then
                    ' Yep
                    s = hshRounds(objError.Round.TournamentRoundID).ToString()
                Else
                    ' No. Store it, and assign the "s" variable with the 
                    ' description.
                    s = objError.Round.DescriptionComputed()
                    ' Reached only when the key is missing, so Add never meets a duplicate key.
                    hshRounds.Add(objError.Round.TournamentRoundID, s)
                End If
                objRow(GARMEREXGridColumns.Round) = s
                objRow(GARMEREXGridColumns.CourseName) = objError.CourseName
                objRow(GARMEREXGridColumns.DatePlayed) = objError.DatePlayed
                ' When the number is not positive the cell stays empty.
                If objError.Player.Player.GARMEREXNumber > 0 Then
                    objRow(GARMEREXGridColumns.GARMEREX) = objError.Player.Player.GARMEREXNumber
                End If
                If objError.ScoreX Then
                    objRow(GARMEREXGridColumns.Score) = "X"
                Else
                    objRow(GARMEREXGridColumns.Score) = objError.Score
                End If
                ' Rating is padded to two digits and one decimal. A rating of 71.3 with slope 125
                ' gives "71.3/125", and 9.5 gives "09.5/...".
                objRow(GARMEREXGridColumns.CRSlope) = String.Format("{0}/{1}", _
                    objError.Rating.ToString("00.0"), _
                    objError.Slope)

                ' Release object
                objRow = Nothing

                ' Next row
                nNextAvailRow += 1
            Next objError

            ' Make the rows tall enough that they don't overlap
            .AutoSizeRows()
        End With

        ' Show
        lblPosted.Text = nAlreadyPosted.ToString()
        ' cmdOK_Click reads these label texts back with Convert.ToInt32, so they must stay plain
        ' integers.
        lblErrors.Text = nAnErrorPosting.ToString()
    End Sub

    ''' -------------------------------------------------------------------------
    ''' <summary>
    ''' Do the needful with the grid.
    ''' </summary>
    ''' -------------------------------------------------------------------------
    Private Sub SetupGrid()
        ' =========================================================================
        Dim objCol As C1.Win.C1FlexGrid.Column

        ' Setup
        With grdErrors

            ' Stops repainting while columns are set up. It is turned back on before
            ' SizeOneColumn.
            .Redraw = False
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
            .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
            .AllowEditing = True
            ' Free sorting lets the user sort by any column. Row order on screen is then
            ' independent of the list order the report uses.
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.Free
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Columns
            .ExtendLastCol = True
            .HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus

            ' Highlight
            With .Styles.Focus
                .BackColor = SystemColors.Highlight
                .ForeColor = SystemColors.HighlightText
            End With

            ' Assign information for multi-column grids            
            .Cols.Count = mc_nCols
            ' With no fixed columns, each GARMEREXGridColumns value is the column index itself.
            .Cols.Fixed = 0

            ' Player
            objCol = .Cols(GARMEREXGridColumns.PlayerName)
            With objCol
                .Caption = "Player Name"
                .Width = 120
                .DataType = GetType(System.String)
                ' Word wrap together with AutoSizeRows lets long text grow a row taller instead of
                ' being cut off.
                .StyleDisplay.WordWrap = True
                ' The grid allows editing as a whole, but each column turns it off, so the cells
                ' stay read-only.
                .AllowEditing = False
            End With
            objCol = Nothing

            ' GARMEREX #
            objCol = .Cols(GARMEREXGridColumns.GARMEREX)
            With objCol
                .Caption = "GARMEREX #"
                .Width = 60
                .DataType = GetType(System.Int32)
                .StyleDisplay.WordWrap = True
                .AllowEditing = False
            End With
            objCol = Nothing

            ' Round
            objCol = .Cols(GARMEREXGridColumns.Round)
            With objCol
                .Caption = "Round"
                .Width = 85
                .DataType = GetType(System.String)
                .StyleDisplay.WordWrap = True
                .AllowEditing = False
            End With
            objCol = Nothing

            ' Error Type
            objCol = .Cols(GARMEREXGridColumns.ErrorType)
            With objCol
                .Caption = "Error Type"
                .Width = 150
                .DataType = GetType(System.String)
                .StyleDisplay.WordWrap = True
                .AllowEditing = False
            End With
            objCol = Nothing

            ' Score
            objCol = .Cols(GARMEREXGridColumns.Score)
            With objCol
                .Caption = "Score"
                .DataType = GetType(System.String)
                .Width = 40
                .StyleDisplay.WordWrap = True
                .AllowEditing = False
            End With
            objCol = Nothing

            ' Date Played
            objCol = .Cols(GARMEREXGridColumns.DatePlayed)
            With objCol
                .Caption = "Date"
                .DataType = GetType(System.DateTime)
                .Width = 60
                .StyleDisplay.WordWrap = True
                .AllowEditing = False
            End With
            objCol = Nothing

            ' CR/Slope
            objCol = .Cols(GARMEREXGridColumns.CRSlope)
            With objCol
                .Caption = "CR/Slope"
                .Width = 75
                .DataType = GetType(System.String)
                .StyleDisplay.WordWrap = True
                .AllowEditing = False
            End With
            objCol = Nothing

            ' Course Name
            objCol = .Cols(GARMEREXGridColumns.CourseName)
            With objCol
                .Caption = "Course"
                .Width = 120
                .DataType = GetType(System.String)
                .StyleDisplay.WordWrap = True
                .AllowEditing = False
            End With
            objCol = Nothing

            ' Re-enable
            .Redraw = True

            ' Size the name column
            SizeOneColumn(grdErrors, CType(GARMEREXGridColumns.PlayerName, Integer))

        End With
    End Sub

#End Region ' Form Setup

#Region " Code "

    ''' -------------------------------------------------------------------------
    ''' <summary>
    ''' Column names/integers in the grid.
    ''' </summary>
    ''' -------------------------------------------------------------------------
    Private Enum GARMEREXGridColumns
        ' =========================================================================
        ErrorType = 0
        ''' <summary>
        ''' These values are grid column indexes. They must stay unique and run from 0 to mc_nCols -
        ''' 1, or the Cols lookups fail or overwrite each other.
        ''' </summary>
        GARMEREX = 1
        PlayerName = 2
        Round = 3
        Score = 4
        DatePlayed = 5
        CRSlope = 6
        CourseName = 7
    End Enum

#End Region ' Code

#Region " Event Handlers "

    ''' -------------------------------------------------------------------------
    ''' <summary>
    ''' Print report.
    ''' </summary>
    ''' -------------------------------------------------------------------------
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' =========================================================================
        ' The report groups by error, then round, so the list is put in that order first.
        m_objArrayErrors.Sort(New frmScoringPost.PostErrorSort)
        Dim objReport As New rptError(m_objTPP.Tournament().Name(), _
            Convert.ToInt32(lblSuccessful.Text), _
            Convert.ToInt32(lblPosted.Text), _
            Convert.ToInt32(lblErrors.Text), _
            m_objTPP.Host().ApplicationName(), _
            m_objArrayErrors)

        ' Build it
        objReport.Run()

        ' Show it
        m_objTPP.Host().DisplayReport(objReport, "Score Posting Error Report")

        ' Kill the report
        objReport.Dispose()
        objReport = Nothing
    End Sub

    ''' -------------------------------------------------------------------------
    ''' <summary>
    ''' Cancel 
    ''' </summary>
    ''' -------------------------------------------------------------------------
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' =========================================================================
        ' Cancel dialog.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

#End Region ' Event Handlers

End Class
