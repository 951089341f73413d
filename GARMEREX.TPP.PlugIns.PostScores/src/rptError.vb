' Prints the posting-error report from an ArrayList of PostError objects handed to the
' constructor, using unbound fields instead of a data source. The constructor loads the layout and
' stores the totals. DataInitialize registers the field names and resets the read position.
' FetchData then copies one error per call into the fields until the list runs out. The page
' header and footer Format events fill in the page number, the tournament name and a printed-on
' stamp. Rows appear in the list's order.
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Imports System.ComponentModel

Imports GARMEREX.Infrastructure.Utilities

#Region "Report Class"
Public Class rptError
  Inherits ActiveReport

  ''' <summary>
  ''' Index of the next error for FetchData to read; DataInitialize resets it to 0.
  ''' </summary>
  Private m_nPos As Integer
  Private m_objArray As ArrayList
  Private m_szApp As String
  Private m_szTournamentName As String
  ''' <summary>
  ''' Caches round descriptions keyed by TournamentRoundID; it is recreated on each DataInitialize.
  ''' </summary>
  Private m_objHashRound As Hashtable

#Region "Field names"
  ''' <summary>
  ''' FetchData writes each unbound field under the same name that DataInitialize registered it
  ''' with, so these strings serve as the keys for both.
  ''' </summary>
  Private Const mc_szColError As String = "Error"
  Private Const mc_szColName As String = "Name"
  Private Const mc_szColRound As String = "Round"
  Private Const mc_szColScore As String = "Score"
  Private Const mc_szColDate As String = "DatePlayed"
  Private Const mc_szColCR As String = "CR"
  Private Const mc_szColCourseName As String = "Course"
  Private Const mc_szColPosted As String = "Posted"
  Private Const mc_szColProcessed As String = "Processed"
  Private Const mc_szColAlready As String = "Already"
  Private Const mc_szColErrors As String = "Errors"
  Private Const mc_szColGARMEREX As String = "GARMEREX"
#End Region

  ''' <summary>
  ''' Totals repeated on every record; m_nProcessed is derived in the constructor instead of being
  ''' passed in.
  ''' </summary>
  Private m_nProcessed As Integer
  Private m_nPosted As Integer
  Private m_nAlready As Integer
  Private m_nErrors As Integer

  ''' <summary>
  ''' The layout is loaded before the margins are set so they apply to the loaded page settings.
  ''' Processed counts the posted scores plus every listed error, so 40 posted with 3 errors in the
  ''' list gives 43; nErrors is stored separately and is not part of that sum.
  ''' </summary>
  Public Sub New(szTournamentName As String, _
                 nPosted As Integer, _
                 nAlready As Integer, _
                 nErrors As Integer, _
                 szApp As String, objArrayError As ArrayList)

    InitializeReport()
    With PageSettings.Margins
      .Left = 0.5F
      .Right = 0.5F
      .Top = 0.5F
      .Bottom = 0.5F
    End With
    m_nPosted = nPosted
    m_objArray = objArrayError
    m_szTournamentName = szTournamentName
    m_szApp = szApp
    m_nProcessed = m_nPosted + objArrayError.Count
    m_nAlready = nAlready
    m_nErrors = nErrors

  End Sub

#Region "ActiveReports Designer generated code"
  ''' <summary>
  ''' Field carrying the tournament name; it is registered alongside the column fields.
  ''' </summary>
  Const mc_szFieldTournament As String = "TournamentName"

#Region "ActiveReports Designer generated code"
  ''' <summary>
  ''' InitializeReport fills these from the loaded layout; WithEvents on the sections lets the
  ''' Handles clauses below attach their Format handlers.
  ''' </summary>
  Private WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader = Nothing
  Private WithEvents ghError As DataDynamics.ActiveReports.GroupHeader = Nothing
  Private WithEvents ghRound As DataDynamics.ActiveReports.GroupHeader = Nothing
  Private WithEvents ghLabels As DataDynamics.ActiveReports.GroupHeader = Nothing
  Private WithEvents Detail As DataDynamics.ActiveReports.Detail = Nothing
  Private WithEvents gfLabels As DataDynamics.ActiveReports.GroupFooter = Nothing
  Private WithEvents gfRound As DataDynamics.ActiveReports.GroupFooter = Nothing
  Private WithEvents gfError As DataDynamics.ActiveReports.GroupFooter = Nothing
  Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter = Nothing
  Private txtSubTitle As DataDynamics.ActiveReports.TextBox = Nothing
  Private txtPage As DataDynamics.ActiveReports.TextBox = Nothing
  Private txtTournament As DataDynamics.ActiveReports.TextBox = Nothing
  Private txtErrorLabel As DataDynamics.ActiveReports.TextBox = Nothing
  Private txtError As DataDynamics.ActiveReports.TextBox = Nothing
  Private txtRoundLabel As DataDynamics.ActiveReports.TextBox = Nothing
  Private txtRound As DataDynamics.ActiveReports.TextBox = Nothing
  Private Line1 As DataDynamics.ActiveReports.Line = Nothing
  Private txtNameLabel As DataDynamics.ActiveReports.TextBox = Nothing
  Private txtScoreLabel As DataDynamics.ActiveReports.TextBox = Nothing
  Private txtDateLabel As DataDynamics.ActiveReports.TextBox = Nothing
  Private txtCRLabel As DataDynamics.ActiveReports.TextBox = Nothing
  Private txtCourseLabel As DataDynamics.ActiveReports.TextBox = Nothing
  Private txtGARMEREXLabel As DataDynamics.ActiveReports.TextBox = Nothing
  Private txtPlayer As DataDynamics.ActiveReports.TextBox = Nothing
  Private txtScore As DataDynamics.ActiveReports.TextBox = Nothing
  Private txtDatePlayed As DataDynamics.ActiveReports.TextBox = Nothing
  Private txtCR As DataDynamics.ActiveReports.TextBox = Nothing
  Private txtCourse As DataDynamics.ActiveReports.TextBox = Nothing
  Private txtGARMEREX As DataDynamics.ActiveReports.TextBox = Nothing
  Private linFooter As DataDynamics.ActiveReports.Line = Nothing
  Private txtPrintedOn As DataDynamics.ActiveReports.TextBox = Nothing
  Private txtProcessedLabel As DataDynamics.ActiveReports.TextBox = Nothing
  Private txtProcessed As DataDynamics.ActiveReports.TextBox = Nothing
  Private txtPostedLabel As DataDynamics.ActiveReports.TextBox = Nothing
  Private txtPosted As DataDynamics.ActiveReports.TextBox = Nothing
  Private txtAlreadyLabel As DataDynamics.ActiveReports.TextBox = Nothing
  Private txtAlready As DataDynamics.ActiveReports.TextBox = Nothing
  Private txtErrorsLabel As DataDynamics.ActiveReports.TextBox = Nothing
  Private txtErrors As DataDynamics.ActiveReports.TextBox = Nothing
#End Region

#Region "Set Datasource to Query"
  ''' <summary>
  ''' Runs before the first FetchData: it registers every field, starts a fresh round cache and puts
  ''' the position back at 0, so the report reads from the first error again.
  ''' </summary>
  Private Sub rptInquiry_DataInitialize(ByVal sender As Object, _
                                         ByVal e As System.EventArgs) Handles MyBase.DataInitialize
    m_objHashRound = New Hashtable
    ' Create unbound fields with these names
    With Fields
      .Add(mc_szColError)
      .Add(mc_szColName)
      .Add(mc_szColRound)
      .Add(mc_szColScore)
      .Add(mc_szColDate)
      .Add(mc_szColCR)
      .Add(mc_szColCourseName)
      .Add(mc_szColPosted)
      .Add(mc_szColProcessed)
      .Add(mc_szColAlready)
      .Add(mc_szColErrors)
      .Add(mc_szFieldTournament)
      .Add(mc_szColGARMEREX)
    End With 'unboundFields

    m_nPos = 0
  End Sub

  ''' <summary>
  ''' Called once per record. Setting EOF once the position passes the last error ends the report,
  ''' and an empty list ends it on the first call with no detail rows.
  ''' </summary>
  Private Sub rptInquiry_FetchData(ByVal sender As Object, _
                                    ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) _
                                    Handles MyBase.FetchData
    Dim nGARMEREX As Integer
    Dim szRound As String
    If m_nPos >= m_objArray.Count Then
      eArgs.EOF = True
    Else
      eArgs.EOF = False
      ' and give the values based on the records of the collection
      Dim e As frmScoringPost.PostError = DirectCast(m_objArray(m_nPos), frmScoringPost.PostError)

      ' The tournament name and totals have the same values on every record.
      Fields.Item(mc_szFieldTournament).Value = m_szTournamentName

      With e
        Fields.Item(mc_szColProcessed).Value = m_nProcessed
        Fields.Item(mc_szColPosted).Value = m_nPosted
        Fields.Item(mc_szColAlready).Value = m_nAlready
        Fields.Item(mc_szColErrors).Value = m_nErrors
        ' Positive numbers are padded to seven digits, so 1234 becomes "0001234"; zero or a
        ' negative number leaves the column blank.
        nGARMEREX = e.Player.Player.GARMEREXNumber
        If nGARMEREX > 0 Then
          Fields.Item(mc_szColGARMEREX).Value = nGARMEREX.ToString("0000000")
        Else
          Fields.Item(mc_szColGARMEREX).Value = Nothing
        End If
        ' Shows the error type's enum description rather than its member name.
        Fields.Item(mc_szColError).Value = General.EnumeratedTypeGetDescription(.ErrorType)
        Fields.Item(mc_szColName).Value = .Player.NameFull
        Fields.Item(mc_szColCourseName).Value = .CourseName
        Fields.Item(mc_szColDate).Value = .DatePlayed
        ' A ScoreX entry prints "X" in place of the numeric score.
        If e.ScoreX Then
          Fields.Item(mc_szColScore).Value = "X"
        Else
          Fields.Item(mc_szColScore).Value = .Score
        End If
        ' Optimize the round name computation
        If m_objHashRound.Contains(e.Round.TournamentRoundID) Then
          szRound = m_objHashRound(e.Round.TournamentRoundID).ToString
        Else
          szRound = e.Round.DescriptionComputed
          m_objHashRound.Add(e.Round.TournamentRoundID, szRound)
        End If
        Fields.Item(mc_szColRound).Value = szRound
        ' Rating uses at least two integer digits and one decimal, so 72.4 with slope 131 prints
        ' "72.4/131" and 9.5 prints "09.5/131".
        Fields.Item(mc_szColCR).Value = String.Format("{0}/{1}", e.Rating.ToString("00.0"), e.Slope)

      End With
      ' The position advances only after a record has been filled, so each error yields exactly
      ' one row.
      m_nPos += 1
    End If
  End Sub
#End Region

  Private Sub PageFooter_Format(ByVal sender As Object, _
                                ByVal e As System.EventArgs) Handles PageFooter.Format
    ' The time is read each time a footer is formatted, and m_szApp supplies the program name.
    txtPrintedOn.Text = "Printed on: " & Now.ToShortDateString & _
                                         " " & Now.ToShortTimeString & _
                                         " by " & m_szApp
  End Sub

  Private Sub PageHeader_Format(ByVal sender As Object, _
                                ByVal e As System.EventArgs) Handles PageHeader.Format
    ' PageNumber is the page currently being formatted.
    txtPage.Text = "Page: " & Me.PageNumber
    txtTournament.Text = m_szTournamentName
  End Sub

#End Region

  ''' <summary>
  ''' The InitializeReport method is used to load the report layout from the embedded resource.
  ''' </summary>
  Public Sub InitializeReport()
    ' The section names and control indices below must match this embedded layout resource,
    ' because each field is bound to a control by its position within its section.
    MyBase.LoadLayout(Me.GetType, "GARMEREX.TPP.PlugIns.PostScores.rptError.rpx")
    Me.PageHeader = CType(Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
    Me.ghError = CType(Sections("ghError"), DataDynamics.ActiveReports.GroupHeader)
    Me.ghRound = CType(Sections("ghRound"), DataDynamics.ActiveReports.GroupHeader)
    Me.ghLabels = CType(Sections("ghLabels"), DataDynamics.ActiveReports.GroupHeader)
    Me.Detail = CType(Sections("Detail"), DataDynamics.ActiveReports.Detail)
    Me.gfLabels = CType(Sections("gfLabels"), DataDynamics.ActiveReports.GroupFooter)
    Me.gfRound = CType(Sections("gfRound"), DataDynamics.ActiveReports.GroupFooter)
    Me.gfError = CType(Sections("gfError"), DataDynamics.ActiveReports.GroupFooter)
    Me.PageFooter = CType(Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
    Me.txtSubTitle = CType(PageHeader.Controls(0), DataDynamics.ActiveReports.TextBox)
    Me.txtPage = CType(PageHeader.Controls(1), DataDynamics.ActiveReports.TextBox)
    Me.txtTournament = CType(PageHeader.Controls(2), DataDynamics.ActiveReports.TextBox)
    Me.txtErrorLabel = CType(ghRound.Controls(0), DataDynamics.ActiveReports.TextBox)
    Me.txtError = CType(ghRound.Controls(1), DataDynamics.ActiveReports.TextBox)
    Me.txtRoundLabel = CType(ghRound.Controls(2), DataDynamics.ActiveReports.TextBox)
    Me.txtRound = CType(ghRound.Controls(3), DataDynamics.ActiveReports.TextBox)
    Me.Line1 = CType(ghLabels.Controls(0), DataDynamics.ActiveReports.Line)
    Me.txtNameLabel = CType(ghLabels.Controls(1), DataDynamics.ActiveReports.TextBox)
    Me.txtScoreLabel = CType(ghLabels.Controls(2), DataDynamics.ActiveReports.TextBox)
    Me.txtDateLabel = CType(ghLabels.Controls(3), DataDynamics.ActiveReports.TextBox)
    Me.txtCRLabel = CType(ghLabels.Controls(4), DataDynamics.ActiveReports.TextBox)
    Me.txtCourseLabel = CType(ghLabels.Controls(5), DataDynamics.ActiveReports.TextBox)
    Me.txtGARMEREXLabel = CType(ghLabels.Controls(6), DataDynamics.ActiveReports.TextBox)
    Me.txtPlayer = CType(Detail.Controls(0), DataDynamics.ActiveReports.TextBox)
    Me.txtScore = CType(Detail.Controls(1), DataDynamics.ActiveReports.TextBox)
    Me.txtDatePlayed = CType(Detail.Controls(2), DataDynamics.ActiveReports.TextBox)
    Me.txtCR = CType(Detail.Controls(3), DataDynamics.ActiveReports.TextBox)
    Me.txtCourse = CType(Detail.Controls(4), DataDynamics.ActiveReports.TextBox)
    Me.txtGARMEREX = CType(Detail.Controls(5), DataDynamics.ActiveReports.TextBox)
    Me.linFooter = CType(PageFooter.Controls(0), DataDynamics.ActiveReports.Line)
    Me.txtPrintedOn = CType(PageFooter.Controls(1), DataDynamics.ActiveReports.TextBox)
    Me.txtProcessedLabel = CType(PageFooter.Controls(2), DataDynamics.ActiveReports.TextBox)
    Me.txtProcessed = CType(PageFooter.Controls(3), DataDynamics.ActiveReports.TextBox)
    Me.txtPostedLabel = CType(PageFooter.Controls(4), DataDynamics.ActiveReports.TextBox)
    Me.txtPosted = CType(PageFooter.Controls(5), DataDynamics.ActiveReports.TextBox)
    Me.txtAlreadyLabel = CType(PageFooter.Controls(6), DataDynamics.ActiveReports.TextBox)
    Me.txtAlready = CType(PageFooter.Controls(7), DataDynamics.ActiveReports.TextBox)
    Me.txtErrorsLabel = CType(PageFooter.Controls(8), DataDynamics.ActiveReports.TextBox)
    Me.txtErrors = CType(PageFooter.Controls(9), DataDynamics.ActiveReports.TextBox)
  End Sub

End Class
#End Region
