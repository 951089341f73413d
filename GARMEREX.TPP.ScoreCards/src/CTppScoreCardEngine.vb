' Builds printable golf scorecards for one tournament round. It can also render a single blank
' card as a preview bitmap. The caller first sets the options through the Friend properties, then
' calls GetScoreCard. GetSelectGroups turns the tournament's pairings into sorted
' CScoreCardGroups, using the grouping mode and a round and course filter. SetTees settles which
' tees each course's cards show, and may ask the user in a dialog. GetScoreCardReport clones the
' chosen layout for each group, fills every layout item and wraps the cards in an rptScoreCard.
' Progress goes out through ProgressChanged: 0–25 while groups are built and 25–75 while cards are
' filled.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Scoring
Imports GARMEREX.TPP.Scoring.PostProcess
Imports GARMEREX.TPP.Infrastructure

''' <summary>
''' One instance keeps every option as a field between calls. GetScorecardPreview overwrites many of
''' those fields, so a caller that previews and then prints must set the options again.
''' </summary>
Public Class CTppScoreCardEngine
    ''' <summary>
    ''' Raised only by GetScoreCard, and only when a report was built. The rpt argument is the
    ''' rptScoreCard; a cancelled tee dialog raises nothing.
    ''' </summary>
    Public Event DisplayScorecard(ByVal rpt As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Raised from three places. ScorecardProgressChanged sends a new argument object each time and
    ''' skips repeats. SetProgressBar and Scoring_ProgressChanged both re-raise the single shared
    ''' m_objScoringProgress instance.
    ''' </summary>
    Public Event ProgressChanged(ByVal sender As Object, ByVal e As TPPScoreCardProgressEventArgs)

    ''' <summary>
    ''' The option fields below are written by the Friend setters and read while groups are built
    ''' and cards are filled. Values set for one run stay in force for the next.
    ''' </summary>
    Private m_nDotOptions As ScoreCardDotOptions
    Private m_nDotTeamOptions As ScoreCardDotOptions
    Private m_nPaceOfPlayTimeOptions As ScoreCardPaceOfPlay
    Private m_nSortOptions As ScoreCardSortOptions
    Private m_nScoreCardGroup As ScoreCardScoreCardGroup
    Private m_nHandicapDisplayOptions As ScoreCardHandicapDisplayOptions
    Private m_nPlayerNumberOption As PlayerNumberOptions
    ''' <summary>
    ''' Every non-blank grouping mode reads PlayerRounds and TournamentRoundID from this round, so
    ''' it must be set before those modes run.
    ''' </summary>
    Private m_objRound As CTournamentRound
    ''' <summary>
    ''' A value of 0 means "all courses" in every pairing filter and in GetScoreCardGroupsBlank. The
    ''' setter turns negative input into 0.
    ''' </summary>
    Private m_nTournamentCourseID As Integer
    ''' <summary>
    ''' The number of blank cards produced per selected course in blank mode.
    ''' </summary>
    Private m_nBlankCards As Integer
    ''' <summary>
    ''' The last progress value and text handed to ScorecardProgressChanged. They let it skip events
    ''' that would repeat the previous report exactly.
    ''' </summary>
    Private m_nProgressHoldValue As Integer
    Private m_szProgressHoldMessage As String
    Private m_objScorecardType As CScorecardType
    Private m_objTeamGroup As CTeamGroup
    Private m_objFlightGroup As CFlightGroup
    Private m_objRounds As CRounds
    Private m_nScoreType As TPPScoreType
    Private m_nScoreDisplay As ScoreCardScoreDisplayOptions
    ''' <summary>
    ''' A single progress argument object that is reused. SetProgressBar and Scoring_ProgressChanged
    ''' change its fields in place and raise it again, so a handler that keeps a reference will see
    ''' later values.
    ''' </summary>
    Private m_objScoringProgress As New TPPScoreCardProgressEventArgs()
    Private m_nPlayerNameOption As PlayerNameOptions
    Private m_nTeamNameOption As TeamNameOptions
    Private m_bShadeStartingHole As Boolean
    Private m_objShadeStartingHoleColor As System.Drawing.Color
    Private m_bDiagonalPlayer As Boolean
    Private m_bDiagonalTeam As Boolean
    Private m_bDiagonalBlank As Boolean
    Private m_bDiagonalMarker As Boolean
    Private m_bDiagonalHBH As Boolean
    Private m_bDiagonalInOut As Boolean
    Private m_bDiagonalTotal As Boolean

    Private m_objTppEngine As CTPPEngine
    Private m_objTournament As CTournament
    Private m_objTypes As CScorecardTypes
    Private m_szPath As String
    Private m_szUpdatePath As String

    ''' <summary>
    ''' When True, ScorecardProgressChanged raises nothing but still records the hold values. The
    ''' preview sets it, and GetScoreCard clears it again.
    ''' </summary>
    Private m_bHideProgress As Boolean = False
    Private m_objLogo As CLogo

    ''' <summary>
    ''' Sets the layout type whose GetScorecard result becomes the template for every card in the
    ''' next report.
    ''' </summary>
    Friend WriteOnly Property Scorecard() As CScorecardType
        Set(ByVal objScorecard As CScorecardType)
            m_objScorecardType = objScorecard
        End Set
    End Property
    Friend ReadOnly Property ScorecardTypes() As CScorecardTypes
        Get
            Return m_objTypes
        End Get
    End Property
    Public ReadOnly Property Path() As String
        Get
            Return m_szPath
        End Get
    End Property
    Public ReadOnly Property UpdatePath() As String
        Get
            Return m_szUpdatePath
        End Get
    End Property
    ''' <summary>
    ''' Created on first access with this engine as its owner, then reused for the life of the
    ''' instance.
    ''' </summary>
    Public ReadOnly Property Logo() As CLogo
        Get
            If m_objLogo Is Nothing Then
                m_objLogo = New CLogo(Me)
            End If
            Return m_objLogo
        End Get
    End Property
    Public Property Tournament() As CTournament
        Get
            Return m_objTournament
        End Get
        Set(ByVal objTournament As CTournament)
            m_objTournament = objTournament
        End Set
    End Property
    Friend WriteOnly Property BlankCards() As Integer
        Set(ByVal nBlankCards As Integer)
            m_nBlankCards = nBlankCards
        End Set
    End Property
    Friend ReadOnly Property TppEngine() As CTPPEngine
        Get
            Return m_objTppEngine
        End Get
    End Property
    ''' <summary>
    ''' Only HalfRoundUp, FullOffLow, HalfOffLow, HalfDropOffLow and HalfRoundUpOffLow make player
    ''' cards compute a low course handicap. Any other value passes a dot percent of 0.
    ''' </summary>
    Friend WriteOnly Property DotOptions() As ScoreCardDotOptions
        Set(ByVal nDotOptions As ScoreCardDotOptions)
            m_nDotOptions = nDotOptions
        End Set
    End Property
    ''' <summary>
    ''' Works like DotOptions but for team rows. With the same five values, the low handicap is
    ''' taken from the team rounds of the teams on the card.
    ''' </summary>
    Friend WriteOnly Property DotTeamOptions() As ScoreCardDotOptions
        Set(ByVal nDotTeamOptions As ScoreCardDotOptions)
            m_nDotTeamOptions = nDotTeamOptions
        End Set
    End Property
    Friend WriteOnly Property PaceOfPlayOptions() As ScoreCardPaceOfPlay
        Set(ByVal nPaceOfPlayTimeOptions As ScoreCardPaceOfPlay)
            m_nPaceOfPlayTimeOptions = nPaceOfPlayTimeOptions
        End Set
    End Property
    Friend WriteOnly Property SortOptions() As ScoreCardSortOptions
        Set(ByVal nSortOptions As ScoreCardSortOptions)
            m_nSortOptions = nSortOptions
        End Set
    End Property
    Friend WriteOnly Property ScoreCardGroup() As ScoreCardScoreCardGroup
        Set(ByVal nScoreCardGroup As ScoreCardScoreCardGroup)
            m_nScoreCardGroup = nScoreCardGroup
        End Set
    End Property
    Friend WriteOnly Property HandicapDisplayOptions() As ScoreCardHandicapDisplayOptions
        Set(ByVal nHandicapDisplayOptions As ScoreCardHandicapDisplayOptions)
            m_nHandicapDisplayOptions = nHandicapDisplayOptions
        End Set
    End Property
    Friend WriteOnly Property PlayerNumberOption() As PlayerNumberOptions
        Set(ByVal nPlayerNumberOption As PlayerNumberOptions)
            m_nPlayerNumberOption = nPlayerNumberOption
        End Set
    End Property
    Friend WriteOnly Property PlayerNameOption() As PlayerNameOptions
        Set(ByVal nPlayerNameOption As PlayerNameOptions)
            m_nPlayerNameOption = nPlayerNameOption
        End Set
    End Property
    Friend WriteOnly Property TeamNameOption() As TeamNameOptions
        Set(ByVal nTeamNameOption As TeamNameOptions)
            m_nTeamNameOption = nTeamNameOption
        End Set
    End Property
    Friend Property DiagonalPlayer() As Boolean
        Get
            Return m_bDiagonalPlayer
        End Get
        Set(ByVal value As Boolean)
            m_bDiagonalPlayer = value
        End Set
    End Property
    Friend Property DiagonalTeam() As Boolean
        Get
            Return m_bDiagonalTeam
        End Get
        Set(ByVal value As Boolean)
            m_bDiagonalTeam = value
        End Set
    End Property
    Friend Property DiagonalBlank() As Boolean
        Get
            Return m_bDiagonalBlank
        End Get
        Set(ByVal value As Boolean)
            m_bDiagonalBlank = value
        End Set
    End Property
    Friend Property DiagonalMarker() As Boolean
        Get
            Return m_bDiagonalMarker
        End Get
        Set(ByVal value As Boolean)
            m_bDiagonalMarker = value
        End Set
    End Property
    Friend Property DiagonalHBH() As Boolean
        Get
            Return m_bDiagonalHBH
        End Get
        Set(ByVal value As Boolean)
            m_bDiagonalHBH = value
        End Set
    End Property
    Friend Property DiagonalInOut() As Boolean
        Get
            Return m_bDiagonalInOut
        End Get
        Set(ByVal value As Boolean)
            m_bDiagonalInOut = value
        End Set
    End Property
    Friend Property DiagonalTotal() As Boolean
        Get
            Return m_bDiagonalTotal
        End Get
        Set(ByVal value As Boolean)
            m_bDiagonalTotal = value
        End Set
    End Property
    ''' <summary>
    ''' The flag and the color from ShadeStartingHoleColor are passed to every player and team row,
    ''' together with the group's FirstHole.
    ''' </summary>
    Friend WriteOnly Property ShadeStartingHole() As Boolean
        Set(ByVal bShadeStartingHole As Boolean)
            m_bShadeStartingHole = bShadeStartingHole
        End Set
    End Property
    Friend WriteOnly Property ShadeStartingHoleColor() As System.Drawing.Color
        Set(ByVal objShadeStartingHoleColor As System.Drawing.Color)
            m_objShadeStartingHoleColor = objShadeStartingHoleColor
        End Set
    End Property
    Friend WriteOnly Property TournamentRound() As CTournamentRound
        Set(ByVal objTournamentRound As CTournamentRound)
            m_objRound = objTournamentRound
        End Set
    End Property
    ''' <summary>
    ''' Clamps the course filter so that any negative value becomes 0, which selects all courses.
    ''' For example, −5 is stored as 0.
    ''' </summary>
    Friend WriteOnly Property TournamentCourseID() As Integer
        Set(ByVal nTournamentCourseID As Integer)
            If nTournamentCourseID < 0 Then
                nTournamentCourseID = 0
            End If
            m_nTournamentCourseID = nTournamentCourseID
        End Set
    End Property
    ''' <summary>
    ''' When Nothing, no flight is looked up. Otherwise flights are resolved per player or per team,
    ''' depending on whether the flight group is player based.
    ''' </summary>
    Friend WriteOnly Property FlightGroup() As CFlightGroup
        Set(ByVal objFlightGroup As CFlightGroup)
            m_objFlightGroup = objFlightGroup
        End Set
    End Property
    ''' <summary>
    ''' When Nothing, team data for each pairing comes from SetGroupMemberReferences instead. When
    ''' set, it supplies the teams, the team rounds, the team size used in position arithmetic and
    ''' the team scoring table.
    ''' </summary>
    Friend WriteOnly Property TeamGroup() As CTeamGroup
        Set(ByVal objTeamGroup As CTeamGroup)
            m_objTeamGroup = objTeamGroup
        End Set
    End Property
    ''' <summary>
    ''' Passed unchanged to the scoring run as the set of rounds to score.
    ''' </summary>
    Friend WriteOnly Property RoundList() As CRounds
        Set(ByVal objRounds As CRounds)
            m_objRounds = objRounds
        End Set
    End Property
    Friend WriteOnly Property ScoreType() As TPPScoreType
        Set(ByVal nScoreType As TPPScoreType)
            m_nScoreType = nScoreType
        End Set
    End Property
    ''' <summary>
    ''' None turns off scoring altogether, so cards get no score text. Gross asks the scoring table
    ''' for gross rather than net values.
    ''' </summary>
    Friend WriteOnly Property ScoreCardScoreDisplayOption() As ScoreCardScoreDisplayOptions
        Set(ByVal nScoreDisplay As ScoreCardScoreDisplayOptions)
            m_nScoreDisplay = nScoreDisplay
        End Set
    End Property

    ''' <summary>
    ''' Prepares the layout definitions on disk and loads them. It also loads the shared description
    ''' data and works out the update location. The tournament is optional and may be set later
    ''' through Tournament.
    ''' </summary>
    Public Sub New(ByVal objTppEngine As CTPPEngine, Optional ByVal objTournament As CTournament = Nothing)
        m_objTppEngine = objTppEngine
        If objTournament Is Nothing = False Then
            Me.Tournament = objTournament
        End If
        m_objTypes = Nothing
        Dim objGenericFunctionsNP As New TPPGenericFunctions()
        ' All of the layout files are read from and written to this report database folder.
        m_szPath = TPPGenericFunctions.ReportDatabasePath
        Dim szPath As String = System.IO.Path.Combine(m_szPath, "Scorecards.xml")
        Dim szTemplate As String = System.IO.Path.Combine(m_szPath, "ScorecardsTemplate.xml")
        ' The template is copied only on first use, when the user file does not exist. An existing
        ' user file is never overwritten here.
        If System.IO.File.Exists(szPath) = False AndAlso System.IO.File.Exists(szTemplate) = True Then
            System.IO.File.Copy(szTemplate, szPath)
        End If
        m_objTypes = New CScorecardTypes(m_szPath)
        ' g_dsDescriptions is shared by every instance and is loaded only while it is still
        ' Nothing. If the file next to the assembly is missing, it stays Nothing and the next
        ' construction tries again.
        If g_dsDescriptions Is Nothing Then
            Dim objAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetAssembly(Me.GetType())
            Dim szFilename As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(objAssembly.Location), "TPP2004Scorecards.xml")
            If System.IO.File.Exists(szFilename) = True Then
                g_dsDescriptions = New DataSet()
                g_dsDescriptions.ReadXml(szFilename)
            End If
        End If
        ' Merge types file with template file
        Dim objTemplates As CScorecardTypes = New CScorecardTypes(m_szPath, "ScorecardsTemplate.xml")
        ' A merge happens only when the template's Version is higher than the user file's.
        ' Otherwise the template copy is discarded unused.
        If m_objTypes.Version < objTemplates.Version Then
            Dim objType As CScorecardType
            For Each objType In m_objTypes
                ' User-defined types, meaning those not marked ReadOnly, survive only if the
                ' template has no type with the same name. Built-in types therefore come from the
                ' newer template, and a user type with a clashing name is dropped.
                If objType.ReadOnly = False AndAlso objTemplates.Item(objType.Name) Is Nothing Then
                    objTemplates.Add(objType)
                End If
            Next
            ' Points the merged set at the user file and path, so Update writes the merge over
            ' Scorecards.xml. Load then refreshes m_objTypes from that file.
            objTemplates.File = m_objTypes.File
            objTemplates.Path = m_objTypes.Path
            objTemplates.Update()
            m_objTypes.Load()
        End If
        objTemplates.Dispose()
        objTemplates = Nothing
        ' AppSettings returns Nothing for a missing key. Both a missing and an empty setting fall
        ' back to the built-in default.
        Dim szUpdateURL As String = System.Configuration.ConfigurationSettings.AppSettings("GARMEREX.TPP.ScoreCards.UpdatesURL")
        If szUpdateURL Is Nothing = True OrElse szUpdateURL.Length = 0 Then
            m_szUpdatePath = "http://updates.example/TPP/Scorecards"
        Else
            m_szUpdatePath = szUpdateURL
        End If
        ' Adds a trailing slash so file names can be appended directly. For example, "a/b" becomes
        ' "a/b/", while "a/b/" is left as it is.
        If m_szUpdatePath.EndsWith("/") = False Then
            m_szUpdatePath &= "/"
        End If
    End Sub

    ''' <summary>
    ''' Only drops the references to the engine and the tournament. The layout collection and the
    ''' logo are kept.
    ''' </summary>
    Public Sub Dispose()
        m_objTppEngine = Nothing
        m_objTournament = Nothing
    End Sub

    ''' <summary>
    ''' Dispatches to the builder for the requested grouping mode and then sorts the result by
    ''' m_nSortOptions. A value that matches no case returns Nothing.
    ''' </summary>
    Friend Function GetSelectGroups(ByVal Group As ScoreCardScoreCardGroup) As CScoreCardGroups
        Dim objGroups As CScoreCardGroups
        Select Case Group
            Case ScoreCardScoreCardGroup.Individual
                objGroups = Me.GetScoreCardGroupsInd()
            Case ScoreCardScoreCardGroup.PairingGroup
                objGroups = Me.GetScoreCardGroups()
            Case ScoreCardScoreCardGroup.Team
                objGroups = Me.GetScoreCardGroupsTeam()
            Case ScoreCardScoreCardGroup.Match
                objGroups = Me.GetScoreCardGroupsMatch()
            Case ScoreCardScoreCardGroup.Blank
                objGroups = Me.GetScoreCardGroupsBlank()
        End Select
        If objGroups Is Nothing = False Then
            objGroups.Sort(New CScoreCardGroupsSort(Me.m_nSortOptions))
        End If
        Return objGroups
    End Function
    ''' <summary>
    ''' Decides which tees each course's cards show. Returns False only when the user cancels the
    ''' tee dialog; otherwise it updates objGroups in place and returns True.
    ''' </summary>
    Friend Function SetTees(ByVal objScorecard As CScoreCard, ByVal objGroups As CScoreCardGroups, ByVal bPromptTees As Boolean) As Boolean
        Dim objArrayList As New System.Collections.ArrayList
        ' Gathers the distinct TeeNumber values of the layout's tee rows, such as 1 and 2 for a
        ' two-tee card. Array.Sort orders them before they are passed to the dialog.
        For Each objScoreCardItem As ScorecardBase In objScorecard.ScoreCardItems
            If objScoreCardItem.GetType().IsSubclassOf(GetType(ScorecardRowTeeBase)) = True Then
                Dim nTeeNumber As Integer = DirectCast(objScoreCardItem, ScorecardRowTeeBase).TeeNumber
                If objArrayList.Contains(nTeeNumber) = False Then
                    objArrayList.Add(nTeeNumber)
                End If
            End If
        Next
        Dim nTeeNumbers() As Integer
        If objArrayList.Count > 0 Then
            nTeeNumbers = DirectCast(objArrayList.ToArray(GetType(Integer)), Integer())
            Array.Sort(nTeeNumbers)
        End If
        If objGroups Is Nothing = False Then
            Dim i As Integer
            ' Courses are handled one at a time. Tees, prompting and group removal all apply only
            ' to the groups whose course matches nCourseID.
            For Each objTCourse As CTournamentCourse In m_objTournament.Courses()
                i = 0
                Dim nCourseID As Integer = objTCourse.CourseObject.CourseID
                Dim objTees As New CScoreCardTees
                Dim bCancel As Boolean
                If m_nScoreCardGroup <> ScoreCardScoreCardGroup.Blank Then
                    ' Builds the union of the tees already collected for this course's groups,
                    ' without duplicates by CourseTeeID.
                    For Each objGroup As CScoreCardGroup In objGroups
                        If objGroup.Course.CourseID = nCourseID Then
                            If objTees Is Nothing Then
                                For Each objCourseTee As CCourseTee In objGroup.Tees
                                    If objTees.Find(objCourseTee.CourseTeeID) Is Nothing Then
                                        objTees.Add(objCourseTee, objCourseTee.CourseTeeID)
                                    End If
                                Next
                            Else
                                Dim objScorecardTees As CScoreCardTees = objGroup.Tees
                                For Each objCourseTee As CCourseTee In objScorecardTees
                                    If objTees.Find(objCourseTee.CourseTeeID) Is Nothing Then
                                        objTees.Add(objCourseTee, objCourseTee.CourseTeeID)
                                    End If
                                Next
                            End If
                        End If
                    Next
                    If objTees Is Nothing = True OrElse (objTees Is Nothing = False AndAlso objTees.Count = 0) Then
                        objTees = Nothing
                    Else
                        Dim nCount As Integer = objArrayList.Count
                        ' Prompts only when there is a real choice: the layout has two or more tee
                        ' numbers, or one tee number and more than one tee in use. For example,
                        ' one tee row with tees 5 and 9 in play opens the dialog, but one tee row
                        ' with only tee 5 does not.
                        If nCount > 1 OrElse (nCount > 0 AndAlso objTees.Count > 1) Then
                            objTees = Me.SelectTees(objTCourse, objTees, nTeeNumbers, bCancel)
                        End If
                    End If
                Else
                    ' Blank cards have no players, so the candidate tees are all of the course's
                    ' tees for the tournament gender, in CCourseTeesSort order. They are offered
                    ' only when the layout has tee rows and the caller allows prompting.
                    objTees = New CScoreCardTees
                    Me.SetGroupMembersRemainingTees(objTees, objTCourse.CourseObject)
                    If objArrayList.Count > 0 Then
                        If bPromptTees Then
                            objTees = Me.SelectTees(objTCourse, objTees, nTeeNumbers, bCancel)
                        End If
                    End If
                End If
                ' A cancel for any course stops the whole job at once. Courses handled earlier may
                ' already have had their groups changed.
                If bCancel Then
                    Return False
                Else
                    Dim j As Integer = 0
                    ' A Nothing result removes every group on this course. A non-empty result is
                    ' assigned as one shared collection to all of them. An empty collection leaves
                    ' the groups as they were.
                    If objTees Is Nothing OrElse objTees.Count >= 1 Then
                        ' j advances only when no item is removed, because RemoveAt moves the next
                        ' group into slot j.
                        Do While j < objGroups.Count
                            Dim objScoreCardGroup As CScoreCardGroup = DirectCast(objGroups.Item(j), CScoreCardGroup)
                            If objScoreCardGroup.Course.CourseID = nCourseID Then
                                If objTees Is Nothing Then
                                    objGroups.RemoveAt(j)
                                    Continue Do
                                Else
                                    j += 1
                                    objScoreCardGroup.Tees = objTees
                                End If
                            Else
                                j += 1
                            End If
                        Loop
                    End If
                End If
            Next
        End If
        Return True
    End Function
    ''' <summary>
    ''' Shows the tee dialog modally. The fourth argument turns off a feature for blank mode.
    ''' bCancel is only ever set to True here, never back to False.
    ''' </summary>
    Private Function SelectTees(ByVal objTCourse As CTournamentCourse, ByVal objTees As CScoreCardTees, ByVal nTeeNumbers() As Integer, ByRef bCancel As Boolean) As CScoreCardTees
        Dim objForm As New frmScorecardTees(Me.m_objTournament.Gender, objTCourse, True, Not (Me.m_nScoreCardGroup = ScoreCardScoreCardGroup.Blank), objTees, nTeeNumbers)
        ' DoEvents lets the UI process pending messages after the modal dialog closes, before the
        ' form is disposed.
        Dim objResult As System.Windows.Forms.DialogResult = GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(objForm, False, Nothing)
        System.Windows.Forms.Application.DoEvents()
        Dim objScorecardTees As CScoreCardTees
        ' OK returns the user's selection. Cancel sets bCancel. Ignore, or any other result,
        ' returns Nothing, which makes SetTees drop that course's groups.
        Select Case objResult
            Case System.Windows.Forms.DialogResult.OK
                objScorecardTees = objForm.ScorecardTees
            Case System.Windows.Forms.DialogResult.Cancel
                bCancel = True
            Case System.Windows.Forms.DialogResult.Ignore
                objScorecardTees = Nothing
        End Select
        objForm.Close()
        objForm.Dispose()
        Return objScorecardTees
    End Function
    ''' <summary>
    ''' Clears the hidden-progress flag, builds the report with tee prompting enabled and hands it
    ''' to subscribers.
    ''' </summary>
    Friend Sub GetScoreCard(ByVal objScoreCardGroups As CScoreCardGroups)
        Me.m_bHideProgress = False
        Dim rpt As rptScoreCard = Me.GetScoreCardReport(objScoreCardGroups, True)
        If rpt Is Nothing = False Then RaiseEvent DisplayScorecard(rpt, New EventArgs)
        ' Passing Nothing always raises an event, which resets the progress display to 0 after the
        ' job.
        Me.ScorecardProgressChanged(Nothing, 0)
    End Sub

    ''' <summary>
    ''' Resets the options to one blank card on the first tournament course, with no dots,
    ''' handicaps, pace, team or flight, then renders the first page of the layout into a bitmap.
    ''' Progress events are suppressed. Tournament must be set and have at least one course.
    ''' </summary>
    Friend Function GetScorecardPreview(ByVal objScorecard As CScorecardType, ByVal nWidth As Integer, ByVal nHeight As Integer) As System.Drawing.Bitmap
        Me.m_bHideProgress = True
        m_nScoreCardGroup = ScoreCardScoreCardGroup.Blank
        m_nDotOptions = ScoreCardDotOptions.None
        m_nDotTeamOptions = ScoreCardDotOptions.None
        m_objFlightGroup = Nothing
        m_nHandicapDisplayOptions = ScoreCardHandicapDisplayOptions.None
        m_nPaceOfPlayTimeOptions = ScoreCardPaceOfPlay.None
        m_nSortOptions = ScoreCardSortOptions.Name
        m_objTeamGroup = Nothing
        m_nTournamentCourseID = m_objTournament.Courses()(0).TournamentCourseID
        m_objRound = Nothing
        m_nBlankCards = 1
        m_objScorecardType = objScorecard
        m_nScoreDisplay = ScoreCardScoreDisplayOptions.None
        m_bShadeStartingHole = False
        ' bPromptTees is False, so no dialog appears, and bPreview puts placeholder captions on
        ' empty player, team and marker rows.
        Dim rpt As rptScoreCard = Me.GetScoreCardReport(Nothing, False, True)
        Dim objBitmap As New System.Drawing.Bitmap(nWidth, nHeight)
        Dim objGraphics As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(objBitmap)
        objGraphics.Clear(System.Drawing.Color.White)
        ' The size is given in inches, at 96 pixels to an inch, and the height is doubled. For
        ' example, a 480×300 bitmap gives a 5 by 6.25 inch rectangle.
        Dim objRect As System.Drawing.RectangleF = New System.Drawing.RectangleF(0, 0, CSng(nWidth / 96), CSng((2 * nHeight) / 96))
        rpt.Document.Pages(0).Draw(objGraphics, objRect)
        objGraphics.Dispose()
        rpt.Dispose()
        rpt = Nothing
        Return objBitmap
    End Function
    ''' <summary>
    ''' Turns the groups into one filled card each, in group order. When no groups are passed, it
    ''' builds them from the current grouping mode. Returns Nothing if SetTees reports a cancel.
    ''' </summary>
    Private Function GetScoreCardReport(ByVal objScoreCardGroups As CScoreCardGroups, ByVal bPromptTees As Boolean, Optional ByVal bPreview As Boolean = False) As rptScoreCard
        If objScoreCardGroups Is Nothing = True Then
            objScoreCardGroups = Me.GetSelectGroups(Me.m_nScoreCardGroup)
        End If
        Dim objScoreCardPrintJob As New CScoreCardPrintJob
        Dim objScoreCards As New CScoreCards
        Dim nTotal As Integer = objScoreCardGroups.Count
        Dim nCurrent As Integer = 0
        ' The layout card is produced once and then cloned for each group. The tee numbers
        ' collected in SetTees come from this same card.
        Dim objScorecard As CScoreCard = Me.m_objScorecardType.GetScorecard()

        If Me.SetTees(objScorecard, objScoreCardGroups, bPromptTees) = True Then
            Dim bUseFourome As Boolean
            ' Foursome handling is on only when a team group is set and its foursome distribution
            ' for the current round exists and has UseFoursome set.
            If Me.m_objTeamGroup Is Nothing = False Then
                Dim objMatchupTeamGroupDistributionFoursome As CTeamGroupDistributionFoursome = Me.m_objTeamGroup.DistributionFoursome.Find(Me.m_objRound)
                bUseFourome = objMatchupTeamGroupDistributionFoursome Is Nothing = False AndAlso objMatchupTeamGroupDistributionFoursome.UseFoursome = True
            End If
            Dim objScoreCardItems As CScoreCardItems
            Dim nScoreCardItems As Integer
            Dim objBase As ScorecardBase
            Dim objHolder As CScoreCard
            Dim objHoleNames As CCourseHoleNames
            Dim nCourseID As Integer = 0
            For Each objGroup As CScoreCardGroup In objScoreCardGroups
                ' Each group gets its own clone of the layout, so filling items for one group
                ' never changes the template or the other cards.
                objHolder = DirectCast(objScorecard.Clone, CScoreCard)
                objHolder.Side = objGroup.Side
                objScoreCardItems = objHolder.ScoreCardItems
                ' Hole names are fetched again only when the course changes between consecutive
                ' groups. Sorted groups from one course reuse the same names.
                If objHoleNames Is Nothing OrElse nCourseID <> objGroup.Course.CourseID Then
                    objHoleNames = objGroup.Course.HoleNames
                    nCourseID = objGroup.Course.CourseID
                End If
                nScoreCardItems = objScoreCardItems.Count
                For Each objBase In objScoreCardItems
                    Dim objType As Type = objBase.GetType()
                    ' Items are matched on their upper-cased runtime type name. An item type not
                    ' listed here passes through untouched.
                    Select Case objType.Name.ToUpper()
                        Case "SCORECARDLINE", "SCORECARDBOX", "SCORECARDSTATISTIC", "SCORECARDLOGO"
                            ' Nothing special for these items
                        Case "SCORECARDHOLE"
                            Dim objScorecardHole As ScorecardHole = DirectCast(objBase, ScorecardHole)
                            Dim bSetHandicaps As Boolean = False
                            ' Hole rows are told to show handicap values only for the player-quota
                            ' and team-quota display options.
                            bSetHandicaps = (m_nHandicapDisplayOptions = ScoreCardHandicapDisplayOptions.PlayerQuota OrElse m_nHandicapDisplayOptions = ScoreCardHandicapDisplayOptions.TeamQuota)
                            objScorecardHole.SetupHoles(objHoleNames, bSetHandicaps)
                        Case "SCORECARDTEXTITEM"
                            Dim objScorecardTextItem As ScorecardTextItem = DirectCast(objBase, ScorecardTextItem)
                            ' The TextMethod enum name is looked up as a property name on the
                            ' group by reflection. If no such property exists, the text is left
                            ' unchanged; otherwise its value is converted to a string.
                            If objScorecardTextItem.TextMethod <> ScorecardTextMethod.None Then
                                Dim objProperty As Reflection.PropertyInfo = objGroup.GetType.GetProperty(objScorecardTextItem.TextMethod.ToString())
                                If objProperty Is Nothing = False Then
                                    objScorecardTextItem.Text = Convert.ToString(objProperty.GetValue(objGroup, Nothing))
                                End If
                            End If
                        Case "SCORECARDTEE"
                            Dim objScorecardTee As ScorecardTee = DirectCast(objBase, ScorecardTee)
                            Dim objTees As CScoreCardTees = objGroup.Tees
                            ' Instance is a zero-based slot. A row with Instance 2 is filled only
                            ' when the group has at least three tees; otherwise it prints empty.
                            If objScorecardTee.Instance <= objTees.Count - 1 Then
                                Dim objCourseTee As CCourseTee = objTees(objScorecardTee.Instance)
                                objScorecardTee.SetTee(objCourseTee, objHolder.Side)
                            End If
                        Case "SCORECARDPAR"
                            Dim objScorecardPar As ScorecardPar = DirectCast(objBase, ScorecardPar)
                            Dim objTees As CScoreCardTees = objGroup.Tees
                            If objScorecardPar.Instance <= objTees.Count - 1 Then
                                Dim objCourseTee As CCourseTee = objTees(objScorecardPar.Instance)
                                objScorecardPar.SetTee(objCourseTee, objHolder.Side)
                            End If
                        Case "SCORECARDHCP"
                            Dim objScorecardHCP As ScorecardHCP = DirectCast(objBase, ScorecardHCP)
                            Dim objTees As CScoreCardTees = objGroup.Tees
                            If objScorecardHCP.Instance <= objTees.Count - 1 Then
                                Dim objCourseTee As CCourseTee = objTees(objScorecardHCP.Instance)
                                objScorecardHCP.SetTee(objCourseTee, objHolder.Side)
                            End If
                        ' The pace row prefers its own tee slot. If the group has too few tees, it
                        ' falls back to the first tee of its pairing's course. It is filled only
                        ' for groups that come from a pairing group, because it needs their tee
                        ' time.
                        Case "SCORECARDPACE"
                            Dim objScorecardPace As ScorecardPace = DirectCast(objBase, ScorecardPace)
                            Dim objCourseTee As CCourseTee
                            Dim objTees As CScoreCardTees = objGroup.Tees
                            If objScorecardPace.Instance <= objTees.Count - 1 Then
                                objCourseTee = objTees(objScorecardPace.Instance)
                            ElseIf objGroup.PairingGroup Is Nothing = False Then
                                objCourseTee = objGroup.PairingGroup.Wave().Pairing().TournamentCourse.CourseObject.Tees()(0)
                            End If
                            If objCourseTee Is Nothing = False AndAlso objGroup.PairingGroup Is Nothing = False Then
                                objScorecardPace.SetTee(objCourseTee, Me.m_nPaceOfPlayTimeOptions, objGroup.TeeTimeRaw, objGroup.TeeNumeric, objHolder.Side)
                            End If
                        Case "SCORECARDTEAM"
                            Dim objScorecardTeam As ScorecardTeam = DirectCast(objBase, ScorecardTeam)
                            Dim objScorecardTeams As CScorecardGroupMembers = objGroup.ScorecardTeams(m_objTeamGroup)
                            If objScorecardTeam.Instance <= objScorecardTeams.Count - 1 Then
                                Dim objTeam As CTeam = objScorecardTeams(objScorecardTeam.Instance)
                                Dim nDotPercent As Integer
                                ' For the five low-based dot options, the lowest course handicap
                                ' among this card's teams is used. For example, teams at 12 and 7
                                ' give 7. The 999 start value becomes 0 when no team round is
                                ' found.
                                Select Case Me.m_nDotTeamOptions
                                    Case ScoreCardDotOptions.HalfRoundUp, ScoreCardDotOptions.FullOffLow, ScoreCardDotOptions.HalfOffLow, ScoreCardDotOptions.HalfDropOffLow, ScoreCardDotOptions.HalfRoundUpOffLow
                                        Dim objTeamRounds As CTeamRounds = objGroup.TeamRounds()
                                        Dim nLowestCH As Integer = 999
                                        Dim objCTeam As CTeam
                                        For Each objCTeam In objScorecardTeams
                                            Dim objTeamRound As CTeamRound = objTeamRounds.Find(objCTeam.TeamID, TPPTeamRoundFind.TeamID)
                                            If objTeamRound Is Nothing = False Then
                                                If nLowestCH > objTeamRound.CourseHandicap Then
                                                    nLowestCH = CInt(objTeamRound.CourseHandicap)
                                                End If
                                            End If
                                        Next
                                        If nLowestCH = 999 Then
                                            nLowestCH = 0
                                        End If
                                        nDotPercent = nLowestCH
                                    Case Else
                                        nDotPercent = 0
                                End Select
                                ' A team's tee is taken from its first member that has a player,
                                ' using that player's round. A team with no such member gets a
                                ' Nothing tee.
                                Dim objCourseTee As CCourseTee = Nothing
                                Dim objTournamentPlayerMember As CTournamentPlayer = Nothing
                                If objTeam Is Nothing = False Then
                                    Dim objMembers As CTeamMembers = objTeam.Members
                                    For Each objTeamMember As CTeamMember In objMembers
                                        If objTeamMember.Member Is Nothing = False Then
                                            objTournamentPlayerMember = DirectCast(objTeamMember.Member, CTournamentPlayer)
                                            Exit For
                                        End If
                                    Next
                                End If
                                If objTournamentPlayerMember Is Nothing = False Then
                                    Dim objTournamentPlayerRound As CTournamentPlayerRound = objGroup.PlayerRounds.Find(objTournamentPlayerMember.TournamentPlayerID, TPPTournamentPlayerRoundFind.TournamentPlayerID)
                                    objCourseTee = objTournamentPlayerRound.TournamentTee().TeeObject
                                End If

                                ' m_objRound must be set here, because its TournamentRoundID is
                                ' read for every team row that is filled.
                                objScorecardTeam.SetTeam(Me.m_objRound.TournamentRoundID, Me.m_nTeamNameOption, objTeam, objGroup.TeamRounds, _
                                    objCourseTee, bUseFourome, Me.m_nDotTeamOptions, nDotPercent, Me.m_nHandicapDisplayOptions, Me.m_bShadeStartingHole, _
                                    Me.m_objShadeStartingHoleColor, objGroup.FirstHole, objHolder.Side)
                            End If
                            If bPreview = True Then
                                If GARMEREX.Infrastructure.Utilities.General.StringEmpty(objScorecardTeam.Caption.Text) = True Then
                                    objScorecardTeam.Caption.Text = String.Format("Team {0}", objScorecardTeam.Instance + 1)
                                End If
                            End If
                        Case "SCORECARDMARKER"
                            Dim objScorecardMarker As ScorecardMarker = DirectCast(objBase, ScorecardMarker)
                            If bPreview = True Then
                                If GARMEREX.Infrastructure.Utilities.General.StringEmpty(objScorecardMarker.Caption.Text) = True Then
                                    objScorecardMarker.Caption.Text = String.Format("Marker {0}", objScorecardMarker.Instance + 1)
                                End If
                            End If
                        Case "SCORECARDPLAYER"
                            Dim objScorecardPlayer As ScorecardPlayer = DirectCast(objBase, ScorecardPlayer)
                            ' Player rows index the group's members by Instance. A slot past the
                            ' member count is left empty, or receives a placeholder caption in
                            ' preview mode.
                            If objScorecardPlayer.Instance <= objGroup.ScorecardGroupMembers.Count - 1 Then
                                Dim objPlayer As CTournamentPlayer = objGroup.ScorecardGroupMembers()(objScorecardPlayer.Instance)
                                Dim nTeamGroupID As Integer
                                ' A team group ID of 0 tells SetPlayer that no team group is
                                ' selected.
                                If m_objTeamGroup Is Nothing Then
                                    nTeamGroupID = 0
                                Else
                                    nTeamGroupID = m_objTeamGroup.TeamGroupID
                                End If
                                Dim nDotPercent As Integer
                                Select Case Me.m_nDotOptions
                                    Case ScoreCardDotOptions.HalfRoundUp, ScoreCardDotOptions.FullOffLow, ScoreCardDotOptions.HalfOffLow, ScoreCardDotOptions.HalfDropOffLow, ScoreCardDotOptions.HalfRoundUpOffLow
                                        ' The low handicap is computed across team handicaps when
                                        ' the handicap display is team based, and across player
                                        ' handicaps otherwise.
                                        Select Case m_nHandicapDisplayOptions
                                            Case ScoreCardHandicapDisplayOptions.Team, ScoreCardHandicapDisplayOptions.TeamQuota, ScoreCardHandicapDisplayOptions.TeamHide
                                                nDotPercent = objGroup.LowCH(True)
                                            Case Else
                                                nDotPercent = objGroup.LowCH(False)
                                        End Select
                                    Case Else
                                        nDotPercent = 0
                                End Select
                                objScorecardPlayer.SetPlayer(m_objRound.TournamentRoundID, objPlayer, objGroup.PlayerRounds, objGroup.TeamMemberRounds, _
                                    objGroup.TeamRounds, bUseFourome, Me.m_nDotOptions, nDotPercent, nTeamGroupID, Me.m_nHandicapDisplayOptions, _
                                    Me.m_nPlayerNumberOption, Me.m_nPlayerNameOption, Me.m_bShadeStartingHole, Me.m_objShadeStartingHoleColor, _
                                    objGroup.FirstHole, objHolder.Side)
                            End If
                            If bPreview = True Then
                                If GARMEREX.Infrastructure.Utilities.General.StringEmpty(objScorecardPlayer.Caption.Text) = True Then
                                    objScorecardPlayer.Caption.Text = String.Format("Player {0}", objScorecardPlayer.Instance + 1)
                                End If
                            End If
                    End Select
                Next
                ' Cards are keyed by their zero-based build order.
                objScoreCards.Add(objHolder, nCurrent)
                nCurrent += 1
                ' This stage maps to progress 25–75. For example, card 2 of 4 reports 2/4×50+25 =
                ' 50, and the last card reports 75.
                Me.ScorecardProgressChanged("Building Scorecard Groups...", (CDbl(nCurrent) / nTotal) * 50 + 25)
            Next
            objScoreCardPrintJob.ScoreCards = objScoreCards
            ' Once the report has been built from it, the print job is disposed and released here.
            Dim objReport As New rptScoreCard(Me, objScoreCardPrintJob)
            objScoreCardPrintJob.Dispose()
            objScoreCardPrintJob = Nothing
            Return objReport
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Sends progress unless it is hidden. Values above 100 are capped. A non-Nothing message is
    ''' skipped when both its value and its text equal the last one recorded. Nothing as the text
    ''' always raises an event. The hold values are updated even when hidden.
    ''' </summary>
    Friend Sub ScorecardProgressChanged(ByVal szText As String, ByVal nValue As Integer)
        If Me.m_bHideProgress = False Then
            If szText Is Nothing = True Then
                Dim e As New TPPScoreCardProgressEventArgs(szText, nValue)
                RaiseEvent ProgressChanged(Me, e)
                e = Nothing
            Else
                If nValue > 100 Then nValue = 100
                ' The plain Or evaluates both sides. Any change in the number, or any difference
                ' in the text, is enough to report.
                If nValue <> Me.m_nProgressHoldValue Or szText.CompareTo(Me.m_szProgressHoldMessage) <> 0 Then
                    Dim e As New TPPScoreCardProgressEventArgs(szText, nValue)
                    RaiseEvent ProgressChanged(Me, e)
                    e = Nothing
                End If
            End If
        End If
        Me.m_nProgressHoldValue = nValue
        Me.m_szProgressHoldMessage = szText
    End Sub
    ''' <summary>
    ''' Pairing-group mode creates one card group per non-empty pairing group in the selected round
    ''' and course. The card holds all of that group's members and the union of their tees.
    ''' </summary>
    Private Function GetScoreCardGroups() As CScoreCardGroups
        ScorecardProgressChanged("Building Scorecard Groups...", 0)
        ' The total counts every pairing group that passes the same round and course filter,
        ' including empty ones. Each group adds one step, so progress reaches 25 at the end.
        Dim nGroupCount As Integer = GetGroupCount(m_objTournament.Pairings())
        Dim nCount As Integer = 0
        Dim objGroups As CScoreCardGroups = New CScoreCardGroups()
        Dim objScoreCardGroups As CScoreCardGroups = objGroups

        Dim objFlights As CFlights = Nothing
        If Me.m_objFlightGroup Is Nothing = False Then
            objFlights = Me.m_objFlightGroup.Flights
        End If
        Dim objTeams As CTeams = Nothing
        If Me.m_objTeamGroup Is Nothing = False Then
            objTeams = Me.m_objTeamGroup.Teams
        End If
        ' Player rounds always come from the current round. Team data is taken from the selected
        ' team group when there is one, and may be replaced for each pairing by
        ' SetGroupMemberReferences.
        Dim objPlayerRounds As CTournamentPlayerRounds = m_objRound.PlayerRounds
        Dim objTeamRounds As CTeamRounds = Nothing
        Dim objTeamMemberRounds As CTeamMemberRounds = Nothing
        If Me.m_objTeamGroup Is Nothing = False Then
            objTeamRounds = Me.m_objTeamGroup.MemberRounds(m_objRound)
            objTeamMemberRounds = Me.m_objTeamGroup.TeamMemberRounds(m_objRound)
        End If

        For Each objPairing As CPairing In m_objTournament.Pairings
            If objPairing.TournamentRound.TournamentRoundID = m_objRound.TournamentRoundID Then
                If objPairing.TournamentCourse.TournamentCourseID = m_nTournamentCourseID OrElse m_nTournamentCourseID = 0 Then
                    ' Team references are passed ByRef, so a value chosen for one pairing is still
                    ' in place for the next pairing unless that pairing overwrites it.
                    SetGroupMemberReferences(objPairing, m_objTeamGroup, objTeams, objTeamRounds, objTeamMemberRounds)
                    For Each objWave As CPairingWave In objPairing.Waves
                        Dim objPairingGroups As CPairingGroups = objWave.Groups
                        For Each objPairingGroup As CPairingGroup In objPairingGroups
                            Dim objPairingGroupMembers As CPairingGroupMembers = objPairingGroup.Members
                            If objPairingGroupMembers.Count > 0 Then
                                Dim objTees As CScoreCardTees = New CScoreCardTees()
                                Dim objGroupMembers As CScorecardGroupMembers = New CScorecardGroupMembers()
                                SetGroupMembers(objPairingGroupMembers, objPlayerRounds, objTeamRounds, objTeamMemberRounds, objGroupMembers, objTees)
                                Dim objTeam As CTeam = Nothing
                                Dim objFlight As CFlight = Nothing
                                ' The team and flight printed on the card come from the first
                                ' member whose team or flight can be resolved.
                                Me.GetScorecardGroupsTeamFlight(objPairing.Type, objPairingGroupMembers, objTeams, objFlights, objTeam, objFlight)
                                Dim b36Hole As Boolean = False
                                ' In match pairings, the card is doubled if any member's match is
                                ' a 36-hole final. The second copy is built with its flag set to
                                ' True.
                                If objPairing.Type = TPPPairingTypes.Match Then
                                    For Each member As CPairingGroupMember In objPairingGroupMembers
                                        b36Hole = Is36HoleFinal(member.Match)
                                        If b36Hole = True Then Exit For
                                    Next
                                End If
                                Dim objScoreCardGroup As CScoreCardGroup
                                objScoreCardGroup = New CScoreCardGroup(objPairingGroup, False, objTeam, objFlight, Nothing, Nothing, Me.m_objTournament, objTees, objGroupMembers, _
                                    objPlayerRounds, objTeamRounds, objTeamMemberRounds, Nothing, 1, Nothing)
                                objScoreCardGroups.Add(objScoreCardGroup, objScoreCardGroups.Count)
                                If b36Hole = True Then
                                    objScoreCardGroup = New CScoreCardGroup(objPairingGroup, True, objTeam, objFlight, Nothing, Nothing, Me.m_objTournament, objTees, objGroupMembers, _
                                         objPlayerRounds, objTeamRounds, objTeamMemberRounds, Nothing, 1, Nothing)
                                    objScoreCardGroups.Add(objScoreCardGroup, objScoreCardGroups.Count)
                                End If
                            End If
                            nCount += 1
                            ' Progress for this stage runs from 0 to 25, rounded to an integer.
                            ' For example, 3 of 12 groups gives 6.25, which reports 6.
                            ScorecardProgressChanged("Building Scorecard Groups...", (CDbl(nCount) / nGroupCount) * 25)
                        Next
                    Next
                End If
            End If
        Next
        Return objScoreCardGroups
    End Function
    ''' <summary>
    ''' Runs the scoring post-process for the whole tournament and returns one row per player or per
    ''' team, keyed by ID. Returns Nothing when score display is None, so every later lookup yields
    ''' Nothing. The team version needs m_objTeamGroup to be set.
    ''' </summary>
    Private Function GetScorecardGroupsScoring(ByVal bTeams As Boolean) As DataTable
        If Me.m_nScoreDisplay = ScoreCardScoreDisplayOptions.None Then
            Return Nothing
        Else
            Dim nTeamGroupID As Integer
            If bTeams = True Then
                nTeamGroupID = Me.m_objTeamGroup.TeamGroupID()
            Else
                nTeamGroupID = 0
            End If
            ' Perform scoring
            Dim objScoring As New GARMEREX.TPP.Scoring.PostProcess.CScoringPostProcess()
            ' The handler is attached only for this run, so the scoring progress is re-raised
            ' through this engine's ProgressChanged while scoring is in progress.
            AddHandler objScoring.ProgressChanged, AddressOf Scoring_ProgressChanged
            Dim ds As DataSet = objScoring.RunScoring(m_objTournament, bTeams, False, True, GARMEREX.TPP.Infrastructure.TPPHandicapMethod.USGA, Me.m_nScoreType, GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod.None, GARMEREX.TPP.Scoring.PostProcess.TPPScoringLeaderboard.None, Me.m_objRounds, nTeamGroupID, 0, 0, True, False, False, False)
            RemoveHandler objScoring.ProgressChanged, AddressOf Scoring_ProgressChanged
            Dim dt As DataTable = GARMEREX.TPP.Scoring.PostProcess.CScoringPostProcess.GetScoringDataTable(ds, Me.m_nScoreDisplay = ScoreCardScoreDisplayOptions.Gross, bTeams, m_nScoreType)
            ' The primary key is what lets Rows.Find look up a row by a single ID in
            ' GetScorecardGroupsScoringValue.
            If bTeams = True Then
                dt.PrimaryKey = New DataColumn() {dt.Columns("TeamID")}
            Else
                dt.PrimaryKey = New DataColumn() {dt.Columns("TournamentPlayerID")}
            End If
            Return dt
        End If
    End Function
    ''' <summary>
    ''' Returns the SubTotalDisplay text for an ID. A Nothing table or a missing row gives Nothing.
    ''' </summary>
    Private Function GetScorecardGroupsScoringValue(ByVal dtScoring As DataTable, ByVal nID As Integer) As String
        If dtScoring Is Nothing = False Then
            Dim objRow As DataRow = dtScoring.Rows.Find(nID)
            If objRow Is Nothing = False Then
                Return objRow("SubTotalDisplay").ToString()
            End If
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' A match counts as a 36-hole final when its match-group round holds exactly one match and the
    ''' match group is marked Final36. A Nothing match is never a final.
    ''' </summary>
    Private Function Is36HoleFinal(ByVal objMatch As CMatch) As Boolean
        If objMatch Is Nothing = True Then
            Return False
        Else
            Return (objMatch.MatchGroupRound.Matches.Count = 1 AndAlso objMatch.MatchGroupRound.MatchGroup.Final36 = True)
        End If
    End Function

    ''' <summary>
    ''' Used only when no team group is selected; it then picks the team data for each pairing type.
    ''' Players pairings clear it. Teams pairings use the pairing's own team group. Match pairings
    ''' use the flight group's team group when the flights are team based, and clear it when they
    ''' are player based.
    ''' </summary>
    Private Sub SetGroupMemberReferences(ByVal objPairing As CPairing, ByVal objExistingTeamGroup As CTeamGroup, ByRef objTeams As CTeams, ByRef objTeamRounds As CTeamRounds, ByRef objTeamMemberRounds As CTeamMemberRounds)
        Select Case objPairing.Type
            Case GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Players
                If Me.m_objTeamGroup Is Nothing = True Then
                    objTeams = Nothing
                    objTeamRounds = Nothing
                    objTeamMemberRounds = Nothing
                End If
            Case GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Teams
                If Me.m_objTeamGroup Is Nothing = True Then
                    Dim objTeamGroup As CTeamGroup = objPairing.TeamGroup
                    objTeams = objTeamGroup.Teams
                    objTeamRounds = objTeamGroup.MemberRounds(m_objRound)
                    objTeamMemberRounds = objTeamGroup.TeamMemberRounds(m_objRound)
                End If
            Case GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Match
                If Me.m_objTeamGroup Is Nothing = True AndAlso objPairing.FlightGroup.Players = False Then
                    Dim objTeamGroup As CTeamGroup = objPairing.FlightGroup.TeamGroup
                    objTeams = objTeamGroup.Teams
                    objTeamRounds = objTeamGroup.MemberRounds(m_objRound)
                    objTeamMemberRounds = objTeamGroup.TeamMemberRounds(m_objRound)
                ElseIf Me.m_objTeamGroup Is Nothing = True Then
                    objTeams = Nothing
                    objTeamRounds = Nothing
                    objTeamMemberRounds = Nothing
                End If
        End Select
    End Sub
    ''' <summary>
    ''' For player-based flights, the flight is found through the first team member that has a
    ''' player. Otherwise the team itself is looked up. With no team or no flights, objFlight is
    ''' left as it was.
    ''' </summary>
    Private Sub GetScorecardGroupsTeamFlightByTeam(ByVal objTeam As CTeam, ByVal objFlights As CFlights, ByRef objFlight As CFlight)
        If objTeam Is Nothing = False AndAlso objFlights Is Nothing = False Then
            If objFlights.FlightGroup.Players Then
                Dim objMembers As CTeamMembers = objTeam.Members
                For Each objMember As CTeamMember In objMembers
                    If Not objMember.Member Is Nothing Then
                        objFlight = objFlights.FindByMember(objMember.Member)
                        Exit Sub
                    End If
                Next
            Else
                objFlight = objFlights.FindByMember(objTeam)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Both outputs are reset first, so a player ID of 0 or below yields no team and no flight. The
    ''' team is looked up only when a team group is selected. A team-based flight needs that team to
    ''' have been found.
    ''' </summary>
    Private Sub GetScorecardGroupsTeamFlightByPlayer(ByVal nTournamentPlayerID As Integer, ByVal objTeams As CTeams, ByVal objFlights As CFlights, ByRef objTeam As CTeam, ByRef objFlight As CFlight)
        objTeam = Nothing
        objFlight = Nothing
        If nTournamentPlayerID > 0 Then
            If Me.m_objTeamGroup Is Nothing = False Then
                objTeam = objTeams.FindByMember(nTournamentPlayerID)
            End If
            If objFlights Is Nothing = False Then
                If objFlights.FlightGroup.Players Then
                    objFlight = objFlights.FindByMember(nTournamentPlayerID)
                Else
                    If objTeam Is Nothing = False Then
                        objFlight = objFlights.FindByMember(objTeam)
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The flight always comes from the match's group. The team comes from side A if its member ID
    ''' is positive, otherwise from side B. Returns False when neither side has a member.
    ''' </summary>
    Private Function GetScorecardGroupsTeamFlightByMatch(ByVal objMatch As CMatch, ByVal objTeams As CTeams, ByVal objFlights As CFlights, ByRef objTeam As CTeam, ByRef objFlight As CFlight) As Boolean
        objFlight = objMatch.MatchGroupRound.MatchGroup.Flight
        If objMatch.MatchGroupRound.MatchGroup.Flight.FlightGroup.Players Then
            If objMatch.AMemberID > 0 Then
                GetScorecardGroupsTeamFlightByPlayer(objMatch.AMemberID, objTeams, Nothing, objTeam, Nothing)
                Return True
            ElseIf objMatch.BMemberID > 0 Then
                GetScorecardGroupsTeamFlightByPlayer(objMatch.BMemberID, objTeams, Nothing, objTeam, Nothing)
                Return True
            End If
        Else
            If objMatch.AMemberID > 0 Then
                objTeam = objMatch.ATeam
                Return True
            ElseIf objMatch.BMemberID > 0 Then
                objTeam = objMatch.BTeam
                Return True
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns True once a member with a positive ID for its pairing type has been handled, and
    ''' False for an unfilled slot. The caller uses this to stop at the first usable member.
    ''' </summary>
    Private Function GetScorecardGroupsTeamFlightByMember(ByVal objMember As CPairingGroupMember, ByVal objTeams As CTeams, ByVal objFlights As CFlights, ByRef objTeam As CTeam, ByRef objFlight As CFlight) As Boolean
        Select Case objMember.Group().Wave().Pairing().Type
            Case GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Teams
                If objMember.TeamID > 0 Then
                    objTeam = objMember.Team
                    GetScorecardGroupsTeamFlightByTeam(objTeam, objFlights, objFlight)
                    Return True
                End If
            Case GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Players
                If objMember.TournamentPlayerID > 0 Then
                    GetScorecardGroupsTeamFlightByPlayer(objMember.TournamentPlayerID, objTeams, objFlights, objTeam, objFlight)
                    Return True
                End If
            Case GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Match
                If objMember.MatchID > 0 Then
                    Dim objMatch As CMatch = objMember.Match
                    Return GetScorecardGroupsTeamFlightByMatch(objMatch, objTeams, objFlights, objTeam, objFlight)
                End If
        End Select
    End Function
    ''' <summary>
    ''' Both outputs start as Nothing and stay Nothing if no member resolves.
    ''' </summary>
    Private Sub GetScorecardGroupsTeamFlight(ByVal nType As TPPPairingTypes, ByVal objMembers As CPairingGroupMembers, ByVal objTeams As CTeams, ByVal objFlights As CFlights, ByRef objTeam As CTeam, ByRef objFlight As CFlight)
        objFlight = Nothing
        objTeam = Nothing
        For Each objMember As CPairingGroupMember In objMembers
            If Me.GetScorecardGroupsTeamFlightByMember(objMember, objTeams, objFlights, objTeam, objFlight) = True Then
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Adds one individual card group for a player, with their tee, team, flight and score text. A
    ''' 36-hole final adds a second copy. A Nothing player adds nothing.
    ''' </summary>
    Private Sub GetScorecardGroupsIndByPlayer(ByVal objPlayer As CTournamentPlayer, ByVal objGroup As CPairingGroup, ByVal objFlights As CFlights, ByVal objTeams As CTeams, ByVal objPlayerRounds As CTournamentPlayerRounds, ByVal objTeamRounds As CTeamRounds, ByVal objTeamMemberRounds As CTeamMemberRounds, ByVal objScoreCardGroups As CScoreCardGroups, ByVal dtScoring As DataTable, ByVal b36HoleFinal As Boolean, ByVal nPairingPosition As Integer)
        Dim objFlight As CFlight = Nothing
        Dim objTeam As CTeam = Nothing
        If objPlayer Is Nothing = False Then
            Me.GetScorecardGroupsTeamFlightByPlayer(objPlayer.TournamentPlayerID, objTeams, objFlights, objTeam, objFlight)
            Dim szScoring As String
            Dim objScorecardGroupMembers As New CScorecardGroupMembers()
            Dim objTees As New CScoreCardTees()
            Me.SetGroupMembersPlayer(objPlayer, objPlayerRounds, objTeamRounds, objTeamMemberRounds, objScorecardGroupMembers, objTees)
            szScoring = GetScorecardGroupsScoringValue(dtScoring, objPlayer.TournamentPlayerID)
            Dim objScoreCardGroup As New CScoreCardGroup(objGroup, False, objTeam, objFlight, szScoring, Nothing, Me.m_objTournament, objTees, objScorecardGroupMembers, _
                objPlayerRounds, objTeamRounds, objTeamMemberRounds, Nothing, nPairingPosition, Nothing)
            objScoreCardGroups.Add(objScoreCardGroup, objScoreCardGroups.Count)
            If b36HoleFinal = True Then
                objScoreCardGroup = New CScoreCardGroup(objGroup, True, objTeam, objFlight, szScoring, Nothing, Me.m_objTournament, objTees, objScorecardGroupMembers, _
                     objPlayerRounds, objTeamRounds, objTeamMemberRounds, Nothing, nPairingPosition, Nothing)
                objScoreCardGroups.Add(objScoreCardGroup, objScoreCardGroups.Count)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds one individual card group for each team member that has a player. The position is
    ''' offset by the member's position, so members 1 and 2 from base 5 get positions 5 and 6. Each
    ''' card carries both the player's and the team's score text.
    ''' </summary>
    Private Sub GetScorecardGroupsIndByTeam(ByVal objTeam As CTeam, ByVal objGroup As CPairingGroup, ByVal objFlights As CFlights, ByVal objTeams As CTeams, ByVal objPlayerRounds As CTournamentPlayerRounds, ByVal objTeamRounds As CTeamRounds, ByVal objTeamMemberRounds As CTeamMemberRounds, ByVal objScoreCardGroups As CScoreCardGroups, ByVal dtScoring As DataTable, ByVal dtScoringTeam As DataTable, ByVal b36HoleFinal As Boolean, ByVal nPairingPosition As Integer)
        Dim objFlight As CFlight = Nothing
        If objTeam Is Nothing = False Then
            Me.GetScorecardGroupsTeamFlightByTeam(objTeam, objFlights, objFlight)
            Dim objTeamMembers As CTeamMembers = objTeam.Members
            For Each objTeamMember As CTeamMember In objTeamMembers
                If Not objTeamMember.Member Is Nothing Then
                    Dim objScorecardGroupMembers As New CScorecardGroupMembers()
                    Dim objTees As New CScoreCardTees()
                    Me.SetGroupMembers(objTeamMember, objPlayerRounds, objTeamRounds, objTeamMemberRounds, objScorecardGroupMembers, objTees)
                    Dim szScoring As String = GetScorecardGroupsScoringValue(dtScoring, objTeamMember.Member.TournamentPlayerID)
                    Dim szScoringTeam As String = GetScorecardGroupsScoringValue(dtScoringTeam, objTeam.TeamID)
                    Dim objScoreCardGroup As New CScoreCardGroup(objGroup, False, objTeam, objFlight, szScoring, szScoringTeam, Me.m_objTournament, objTees, objScorecardGroupMembers, _
                        objPlayerRounds, objTeamRounds, objTeamMemberRounds, Nothing, nPairingPosition + objTeamMember.Position - 1, Nothing)
                    objScoreCardGroups.Add(objScoreCardGroup, objScoreCardGroups.Count)
                    If b36HoleFinal = True Then
                        objScoreCardGroup = New CScoreCardGroup(objGroup, True, objTeam, objFlight, szScoring, szScoringTeam, Me.m_objTournament, objTees, objScorecardGroupMembers, _
                            objPlayerRounds, objTeamRounds, objTeamMemberRounds, Nothing, nPairingPosition + objTeamMember.Position - 1, Nothing)
                        objScoreCardGroups.Add(objScoreCardGroup, objScoreCardGroups.Count)
                    End If
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Individual mode creates one card group per player, or per team member, within each pairing
    ''' group. Position numbers are spread out so that both sides of a match and every team member
    ''' get their own slot.
    ''' </summary>
    Private Function GetScoreCardGroupsInd() As CScoreCardGroups
        Me.ScorecardProgressChanged("Building Scorecard Groups...", 0)
        Dim nGroupCount As Integer = Me.GetGroupCount(m_objTournament.Pairings)
        Dim nCount As Integer = 0

        Dim objScoreCardGroups As New CScoreCardGroups()

        Dim objFlights As CFlights = Nothing
        If Me.m_objFlightGroup Is Nothing = False Then
            objFlights = Me.m_objFlightGroup.Flights
        End If
        Dim nTeamSize As Integer
        Dim objTeams As CTeams = Nothing
        If Me.m_objTeamGroup Is Nothing = False Then
            objTeams = Me.m_objTeamGroup.Teams
        End If
        Dim objPlayerRounds As CTournamentPlayerRounds = m_objRound.PlayerRounds
        Dim objTeamRounds As CTeamRounds = Nothing
        Dim objTeamMemberRounds As CTeamMemberRounds = Nothing
        If Me.m_objTeamGroup Is Nothing = False Then
            objTeamRounds = Me.m_objTeamGroup.MemberRounds(m_objRound)
            objTeamMemberRounds = Me.m_objTeamGroup.TeamMemberRounds(m_objRound)
            nTeamSize = Me.m_objTeamGroup.Size
        End If

        ' The player scoring table is always requested. The team table is requested only when a
        ' team group is selected, so in that case dtScoringTeam stays Nothing and team score text
        ' is empty.
        Dim dtScoring As DataTable = Me.GetScorecardGroupsScoring(False)
        Dim dtScoringTeam As DataTable
        If Me.m_objTeamGroup Is Nothing = False Then
            dtScoringTeam = Me.GetScorecardGroupsScoring(True)
        End If

        For Each objPairing As CPairing In m_objTournament.Pairings
            If objPairing.TournamentRound.TournamentRoundID = m_objRound.TournamentRoundID Then
                If objPairing.TournamentCourse.TournamentCourseID = m_nTournamentCourseID OrElse m_nTournamentCourseID = 0 Then
                    SetGroupMemberReferences(objPairing, m_objTeamGroup, objTeams, objTeamRounds, objTeamMemberRounds)
                    For Each objWave As CPairingWave In objPairing.Waves
                        Dim objPairingGroups As CPairingGroups = objWave.Groups
                        For Each objPairingGroup As CPairingGroup In objPairingGroups
                            Dim objPairingGroupMembers As CPairingGroupMembers = objPairingGroup.Members
                            For Each objMember As CPairingGroupMember In objPairingGroupMembers
                                Select Case objPairing.Type
                                    Case GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Match
                                        Dim objMatch As CMatch = objMember.Match
                                        Dim b36HoleFinal As Boolean = Me.Is36HoleFinal(objMatch)
                                        If Not objMatch Is Nothing Then
                                            If objMatch.MatchGroupRound.MatchGroup.Flight.FlightGroup.Players = True Then
                                                ' Each match member takes two slots. Member position
                                                ' 3 puts player A at 5 and player B at 6.
                                                Me.GetScorecardGroupsIndByPlayer(objMatch.ATournamentPlayer, objPairingGroup, objFlights, objTeams, objPlayerRounds, objTeamRounds, _
                                                    objTeamMemberRounds, objScoreCardGroups, dtScoring, b36HoleFinal, (objMember.Position * 2) - 1)
                                                Me.GetScorecardGroupsIndByPlayer(objMatch.BTournamentPlayer, objPairingGroup, objFlights, objTeams, objPlayerRounds, objTeamRounds, _
                                                    objTeamMemberRounds, objScoreCardGroups, dtScoring, b36HoleFinal, (objMember.Position * 2))
                                            Else
                                                ' Each team match member takes 2×team size slots,
                                                ' and side B starts one team size after side A. With
                                                ' a team size of 2 and member position 2, team A
                                                ' starts at 5 (cards 5 and 6) and team B at 7 (cards
                                                ' 7 and 8).
                                                Me.GetScorecardGroupsIndByTeam(objMatch.ATeam, objPairingGroup, objFlights, objTeams, objPlayerRounds, objTeamRounds, _
                                                    objTeamMemberRounds, objScoreCardGroups, dtScoring, dtScoringTeam, b36HoleFinal, ((objMember.Position - 1) * 2 * nTeamSize) + 1)
                                                Me.GetScorecardGroupsIndByTeam(objMatch.BTeam, objPairingGroup, objFlights, objTeams, objPlayerRounds, objTeamRounds, _
                                                    objTeamMemberRounds, objScoreCardGroups, dtScoring, dtScoringTeam, b36HoleFinal, ((objMember.Position - 1) * 2 * nTeamSize) + 1 + nTeamSize)
                                            End If
                                        End If
                                    Case GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Players
                                        Me.GetScorecardGroupsIndByPlayer(objMember.TournamentPlayer, objPairingGroup, objFlights, objTeams, objPlayerRounds, objTeamRounds, _
                                            objTeamMemberRounds, objScoreCardGroups, dtScoring, False, objMember.Position)
                                    Case GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Teams
                                        ' Each team takes team size slots. With a team size of 4,
                                        ' the team at position 3 starts at 9 and fills 9–12.
                                        ' Without a team group, the team size is 0, so every
                                        ' member starts from position 1.
                                        Me.GetScorecardGroupsIndByTeam(objMember.Team, objPairingGroup, objFlights, objTeams, objPlayerRounds, objTeamRounds, _
                                            objTeamMemberRounds, objScoreCardGroups, dtScoring, dtScoringTeam, False, ((objMember.Position - 1) * nTeamSize) + 1)
                                End Select
                            Next
                            nCount += 1
                            Me.ScorecardProgressChanged("Building Scorecard Groups...", (CDbl(nCount) / nGroupCount) * 25)
                        Next
                    Next
                End If
            End If
        Next
        Return objScoreCardGroups
    End Function

    ''' <summary>
    ''' Holds one player together with the team, flight, position and final flag their card will
    ''' carry. Team mode builds a list of these and then splits it into cards.
    ''' </summary>
    Private Structure ScorecardGroupsTeamBucket
        Implements IComparable

        Public TournamentPlayer As CTournamentPlayer
        Public Team As CTeam
        Public Flight As CFlight
        Public Position As Integer
        Public Final36 As Boolean
        Sub New(ByVal objTP As CTournamentPlayer, ByVal objT As CTeam, ByVal objF As CFlight, ByVal nPosition As Integer, ByVal bFinal36 As Boolean)
            Flight = objF
            Team = objT
            TournamentPlayer = objTP
            Position = nPosition
            Final36 = bFinal36
        End Sub
        ''' <summary>
        ''' Orders buckets by team Number, then by Position. Buckets without a team come after those
        ''' with one, and two buckets without a team count as equal.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            Dim obj2 As ScorecardGroupsTeamBucket = DirectCast(obj, ScorecardGroupsTeamBucket)
            If Team Is Nothing Then
                If obj2.Team Is Nothing Then
                    Return 0
                Else
                    Return 1
                End If
            Else
                If obj2.Team Is Nothing Then
                    Return -1
                Else
                    Dim nValue As Integer = Team.Number.CompareTo(obj2.Team.Number)
                    If nValue = 0 Then
                        nValue = Position.CompareTo(obj2.Position)
                    End If
                    Return nValue
                End If
            End If
        End Function
    End Structure

    ''' <summary>
    ''' In member-guest mode, a player gets one bucket for every team in the team group that
    ''' contains them, so they can appear on more than one team card. Otherwise one bucket is added
    ''' for their resolved team, plus a final copy for a 36-hole final. A player with no team is
    ''' skipped.
    ''' </summary>
    Private Sub GetScoreCardGroupsTeamByPlayer(ByVal objPlayer As CTournamentPlayer, ByVal objTeams As CTeams, ByVal objFlights As CFlights, ByRef objArrayList As System.Collections.ArrayList, ByVal nPosition As Integer, ByVal bFinal36 As Boolean, ByVal bMemberMultipleGuest As Boolean)
        Dim objFlight As CFlight
        Dim objTeam As CTeam
        If Not objPlayer Is Nothing Then
            If bMemberMultipleGuest = True Then
                Dim bFlightPlayer = True
                If objFlights Is Nothing = False Then
                    bFlightPlayer = objFlights.FlightGroup.Players
                End If
                ' In member-guest mode, a player-based flight is found once for the player. A
                ' team-based flight is found separately for each team the player belongs to.
                If bFlightPlayer AndAlso objFlights Is Nothing = False Then
                    objFlight = objFlights.FindByMember(objPlayer.TournamentPlayerID)
                End If
                If Not objTeams Is Nothing Then
                    For Each objTeam In objTeams
                        If objTeam.Members.Find(objPlayer.TournamentPlayerID) Is Nothing = False Then
                            If bFlightPlayer = False Then
                                objFlight = objFlights.FindByMember(objTeam)
                            End If
                            objArrayList.Add(New ScorecardGroupsTeamBucket(objPlayer, objTeam, objFlight, nPosition, False))
                        End If
                    Next
                End If
            Else
                Me.GetScorecardGroupsTeamFlightByPlayer(objPlayer.TournamentPlayerID, objTeams, objFlights, objTeam, objFlight)
                If objTeam Is Nothing = False Then
                    objArrayList.Add(New ScorecardGroupsTeamBucket(objPlayer, objTeam, objFlight, nPosition, False))
                    If bFinal36 = True Then
                        objArrayList.Add(New ScorecardGroupsTeamBucket(objPlayer, objTeam, objFlight, nPosition, True))
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds one bucket for each team member that has a player, at Size×(position−1) plus the
    ''' member's position. For example, size 2 at position 3 gives members 5 and 6. Needs
    ''' m_objTeamGroup to be set.
    ''' </summary>
    Private Sub GetScoreCardGroupsTeamByTeam(ByVal objTeam As CTeam, ByVal objTeams As CTeams, ByVal objFlights As CFlights, ByRef objArrayList As System.Collections.ArrayList, ByVal nPosition As Integer, ByVal bFinal36 As Boolean)
        Dim nBase As Integer = Me.m_objTeamGroup.Size * (nPosition - 1)
        If objTeam Is Nothing = False Then
            Dim objFlight As CFlight
            Dim objT1 As CTeam
            ' When the pairing's team is not in the selected team group, each player's bucket uses
            ' the team that the selected group resolves for them. Players with no such team are
            ' dropped.
            Dim bNoTeam As Boolean = (objTeams.Find(objTeam.TeamID) Is Nothing)
            Dim objMembers As CTeamMembers = objTeam.Members
            For Each objMember As CTeamMember In objMembers
                If objMember.Member Is Nothing = False Then
                    Me.GetScorecardGroupsTeamFlightByPlayer(objMember.Member.TournamentPlayerID, objTeams, objFlights, objT1, objFlight)
                    If bNoTeam = True Then
                        If Not objT1 Is Nothing Then
                            objArrayList.Add(New ScorecardGroupsTeamBucket(objMember.Member, objT1, objFlight, nBase + objMember.Position, False))
                            If bFinal36 = True Then
                                objArrayList.Add(New ScorecardGroupsTeamBucket(objMember.Member, objT1, objFlight, nBase + objMember.Position, True))
                            End If
                        End If
                    Else
                        objArrayList.Add(New ScorecardGroupsTeamBucket(objMember.Member, objTeam, objFlight, nBase + objMember.Position, False))
                        If bFinal36 = True Then
                            objArrayList.Add(New ScorecardGroupsTeamBucket(objMember.Member, objTeam, objFlight, nBase + objMember.Position, True))
                        End If
                    End If
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Team mode puts each team's players from one pairing group onto one card. Buckets are
    ''' collected per pairing group and grouped by team, in order. Requests the team scoring table,
    ''' which needs a team group to be selected.
    ''' </summary>
    Private Function GetScoreCardGroupsTeam() As CScoreCardGroups
        Me.ScorecardProgressChanged("Building Scorecard Groups...", 0)
        Dim nGroupCount As Integer = Me.GetGroupCount(m_objTournament.Pairings)
        Dim nCount As Integer = 0

        Dim objScoreCardGroups As New CScoreCardGroups()
        Dim bMethodMember As Boolean = False
        Dim dtScoring As DataTable = Me.GetScorecardGroupsScoring(False)
        Dim dtScoringTeam As DataTable = Me.GetScorecardGroupsScoring(True)

        Dim objFlights As CFlights = Nothing
        If Me.m_objFlightGroup Is Nothing = False Then
            objFlights = Me.m_objFlightGroup.Flights
        End If
        Dim objTees As CScoreCardTees
        Dim objScorecardGroupMembers As CScorecardGroupMembers
        Dim objTeams As CTeams = Nothing
        If Me.m_objTeamGroup Is Nothing = False Then
            objTeams = Me.m_objTeamGroup.Teams
        End If
        Dim objPlayerRounds As CTournamentPlayerRounds = m_objRound.PlayerRounds
        Dim objTeamRounds As CTeamRounds = Nothing
        Dim objTeamMemberRounds As CTeamMemberRounds = Nothing
        If Me.m_objTeamGroup Is Nothing = False Then
            ' Member-guest team groups change both how buckets are collected and how card
            ' positions are numbered.
            bMethodMember = (Me.m_objTeamGroup.Method = TPPTeamMethod.MemberGuest)
            objTeamRounds = Me.m_objTeamGroup.MemberRounds(m_objRound)
            objTeamMemberRounds = Me.m_objTeamGroup.TeamMemberRounds(m_objRound)
        End If
        For Each objPairing As CPairing In m_objTournament.Pairings
            If objPairing.TournamentRound.TournamentRoundID = m_objRound.TournamentRoundID Then
                If objPairing.TournamentCourse.TournamentCourseID = m_nTournamentCourseID OrElse m_nTournamentCourseID = 0 Then
                    SetGroupMemberReferences(objPairing, m_objTeamGroup, objTeams, objTeamRounds, objTeamMemberRounds)
                    For Each objWave As CPairingWave In objPairing.Waves
                        Dim objPairingGroups As CPairingGroups = objWave.Groups
                        For Each objPairingGroup As CPairingGroup In objPairingGroups
                            Dim objPairingGroupMembers As CPairingGroupMembers = objPairingGroup.Members
                            Dim objArrayList As New System.Collections.ArrayList()
                            Dim objPairingGriupMember As CPairingGroupMember
                            Dim bFinal36 As Boolean
                            Dim objMatch As CMatch
                            Dim objFlight As CFlight
                            For Each objPairingGriupMember In objPairingGroupMembers
                                Select Case objPairing.Type
                                    Case GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Match
                                        objMatch = objPairingGriupMember.Match
                                        bFinal36 = Me.Is36HoleFinal(objMatch)
                                        If Not objMatch Is Nothing Then
                                            If objMatch.MatchGroupRound.MatchGroup.Flight.FlightGroup.Players = True Then
                                                Me.GetScoreCardGroupsTeamByPlayer(objMatch.ATournamentPlayer, objTeams, objFlights, objArrayList, ((objPairingGriupMember.Position - 1) * 2) + 1, bFinal36, False)
                                                Me.GetScoreCardGroupsTeamByPlayer(objMatch.BTournamentPlayer, objTeams, objFlights, objArrayList, ((objPairingGriupMember.Position - 1) * 2) + 2, bFinal36, False)
                                            Else
                                                Me.GetScoreCardGroupsTeamByTeam(objMatch.ATeam, objTeams, objFlights, objArrayList, ((objPairingGriupMember.Position - 1) * 2) + 1, bFinal36)
                                                Me.GetScoreCardGroupsTeamByTeam(objMatch.BTeam, objTeams, objFlights, objArrayList, ((objPairingGriupMember.Position - 1) * 2) + 2, bFinal36)
                                            End If
                                        End If
                                    Case GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Teams
                                        Me.GetScoreCardGroupsTeamByTeam(objPairingGriupMember.Team, objTeams, objFlights, objArrayList, objPairingGriupMember.Position, False)
                                    Case GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Players
                                        Me.GetScoreCardGroupsTeamByPlayer(objPairingGriupMember.TournamentPlayer, objTeams, objFlights, objArrayList, objPairingGriupMember.Position, False, bMethodMember)
                                End Select
                            Next

                            If objArrayList.Count > 0 Then
                                Dim objTeamPrevious As CTeam = Nothing
                                Dim nPosition As Integer = 0
                                Dim bFinal36Group As Boolean
                                ' Only member-guest lists are sorted. There a player can produce
                                ' buckets for several teams, and sorting brings each team's
                                ' buckets together. Other lists keep pairing order.
                                If bMethodMember = True Then
                                    objArrayList.Sort()
                                End If
                                Dim szScoring As String
                                For Each objBucket As ScorecardGroupsTeamBucket In objArrayList
                                    ' A change of team closes the card being built and starts a
                                    ' new one. Each later bucket of the same team adds its player
                                    ' to the current card. The final card is closed after the
                                    ' loop.
                                    If objTeamPrevious Is Nothing = True OrElse objTeamPrevious.TeamID <> objBucket.Team.TeamID Then
                                        If Not objTeamPrevious Is Nothing Then
                                            szScoring = GetScorecardGroupsScoringValue(dtScoringTeam, objTeamPrevious.TeamID)
                                            Dim objScoreCardGroup As New CScoreCardGroup(objPairingGroup, bFinal36Group, objTeamPrevious, objFlight, Nothing, szScoring, _
                                                Me.m_objTournament, objTees, objScorecardGroupMembers, objPlayerRounds, objTeamRounds, objTeamMemberRounds, Nothing, nPosition, Nothing)
                                            objScoreCardGroups.Add(objScoreCardGroup, objScoreCardGroups.Count)
                                        End If
                                        bFinal36Group = objBucket.Final36
                                        objTeamPrevious = objBucket.Team
                                        objFlight = objBucket.Flight

                                        objTees = New CScoreCardTees
                                        objScorecardGroupMembers = New CScorecardGroupMembers
                                        ' Member-guest cards are numbered 1, 2, 3 within the
                                        ' pairing group. Other cards take the position of their
                                        ' team's first bucket.
                                        If bMethodMember = True Then
                                            nPosition += 1
                                        Else
                                            nPosition = objBucket.Position
                                        End If
                                    End If
                                    Me.SetGroupMembersPlayer(objBucket.TournamentPlayer, objPlayerRounds, objTeamRounds, objTeamMemberRounds, objScorecardGroupMembers, objTees)
                                Next
                                If Not objTeamPrevious Is Nothing Then
                                    szScoring = GetScorecardGroupsScoringValue(dtScoringTeam, objTeamPrevious.TeamID)
                                    Dim objScoreCardGroup As New CScoreCardGroup(objPairingGroup, bFinal36Group, objTeamPrevious, objFlight, Nothing, szScoring, _
                                        Me.m_objTournament, objTees, objScorecardGroupMembers, objPlayerRounds, objTeamRounds, objTeamMemberRounds, Nothing, nPosition, Nothing)
                                    objScoreCardGroups.Add(objScoreCardGroup, objScoreCardGroups.Count)
                                End If

                            End If
                            nCount += 1
                            Me.ScorecardProgressChanged("Building Scorecard Groups...", (CDbl(nCount) / nGroupCount) * 25)
                        Next
                    Next
                End If
            End If
        Next
        Return objScoreCardGroups
    End Function
    ''' <summary>
    ''' Match mode creates one card group per match in each pairing group, holding both sides'
    ''' players and their tees. A 36-hole final adds a second copy. Members without a match add
    ''' nothing.
    ''' </summary>
    Private Function GetScoreCardGroupsMatch() As CScoreCardGroups
        Me.ScorecardProgressChanged("Building Scorecard Groups...", 0)
        Dim nGroupCount As Integer = Me.GetGroupCount(m_objTournament.Pairings)
        Dim nCount As Integer = 0

        Dim objScorecardGroupMembers As CScorecardGroupMembers

        Dim objScoreCardGroups As New CScoreCardGroups()

        Dim objFlights As CFlights = Nothing
        If Me.m_objFlightGroup Is Nothing = False Then
            objFlights = Me.m_objFlightGroup.Flights
        End If
        Dim objTees As CScoreCardTees
        Dim objTeams As CTeams = Nothing
        If Me.m_objTeamGroup Is Nothing = False Then
            objTeams = Me.m_objTeamGroup.Teams
        End If
        Dim objPlayerRounds As CTournamentPlayerRounds = m_objRound.PlayerRounds
        Dim objTeamRounds As CTeamRounds = Nothing
        Dim objTeamMemberRounds As CTeamMemberRounds = Nothing
        If Me.m_objTeamGroup Is Nothing = False Then
            objTeamRounds = Me.m_objTeamGroup.MemberRounds(m_objRound)
            objTeamMemberRounds = Me.m_objTeamGroup.TeamMemberRounds(m_objRound)
        End If


        For Each objPairing As CPairing In m_objTournament.Pairings
            If objPairing.TournamentRound.TournamentRoundID = m_objRound.TournamentRoundID Then
                If objPairing.TournamentCourse.TournamentCourseID = m_nTournamentCourseID OrElse m_nTournamentCourseID = 0 Then
                    SetGroupMemberReferences(objPairing, m_objTeamGroup, objTeams, objTeamRounds, objTeamMemberRounds)
                    For Each objWave As CPairingWave In objPairing.Waves
                        Dim objPairingGroups As CPairingGroups = objWave.Groups
                        For Each objPairingGroup As CPairingGroup In objPairingGroups
                            Dim objPairingGroupMembers As CPairingGroupMembers = objPairingGroup.Members
                            For Each objPairingGriupMember As CPairingGroupMember In objPairingGroupMembers
                                Dim objMatch As CMatch = objPairingGriupMember.Match
                                If Not objMatch Is Nothing Then
                                    Dim b36HoleFinal As Boolean = Me.Is36HoleFinal(objMatch)

                                    objScorecardGroupMembers = New CScorecardGroupMembers
                                    objTees = New CScoreCardTees
                                    Me.SetGroupMembersMatch(objPairingGriupMember.Match, objPlayerRounds, objTeamRounds, objTeamMemberRounds, objScorecardGroupMembers, objTees)

                                    Dim objFlight As CFlight
                                    Dim objTeam As CTeam
                                    ' The team and flight come from the match itself. The Boolean
                                    ' result is not needed here.
                                    Me.GetScorecardGroupsTeamFlightByMatch(objPairingGriupMember.Match, objTeams, objFlights, objTeam, objFlight)

                                    Dim objScoreCardGroup As New CScoreCardGroup(objPairingGroup, False, objTeam, objFlight, Nothing, Nothing, Me.m_objTournament, objTees, _
                                        objScorecardGroupMembers, objPlayerRounds, objTeamRounds, objTeamMemberRounds, objMatch, _
                                        objPairingGriupMember.Position, Nothing)
                                    objScoreCardGroups.Add(objScoreCardGroup, objScoreCardGroups.Count)
                                    If b36HoleFinal = True Then
                                        objScoreCardGroup = New CScoreCardGroup(objPairingGroup, True, objTeam, objFlight, Nothing, Nothing, Me.m_objTournament, objTees, _
                                            objScorecardGroupMembers, objPlayerRounds, objTeamRounds, objTeamMemberRounds, objMatch, _
                                           objPairingGriupMember.Position, Nothing)
                                        objScoreCardGroups.Add(objScoreCardGroup, objScoreCardGroups.Count)
                                    End If
                                End If
                            Next
                            nCount += 1
                            Me.ScorecardProgressChanged("Building Scorecard Groups...", (CDbl(nCount) / nGroupCount) * 25)
                        Next
                    Next
                End If
            End If
        Next
        Return objScoreCardGroups
    End Function
    ''' <summary>
    ''' Blank mode creates m_nBlankCards empty groups for each selected course. Each group carries
    ''' only the course, and gets its tees later in SetTees.
    ''' </summary>
    Private Function GetScoreCardGroupsBlank() As CScoreCardGroups
        Me.ScorecardProgressChanged("Building Scorecard Groups...", 0)
        Dim nGroupCount As Integer = Me.m_nBlankCards
        Dim nCount As Integer = 0

        Dim objScoreCardPrintJob As New CScoreCardPrintJob
        Dim objScoreCards As New CScoreCards

        Dim nTotalCount As Integer = nGroupCount

        Dim objScoreCardGroups As New CScoreCardGroups()

        Dim objTCourses As CTournamentCourses = m_objTournament.Courses()
        ' With all courses selected, the progress total grows to match. For example, 3 cards on
        ' each of 2 courses gives 6 steps, ending at 25.
        If m_nTournamentCourseID <= 0 Then
            nTotalCount = (nTotalCount * objTCourses.Count)
        End If
        For Each objTCourse As CTournamentCourse In objTCourses
            If m_nTournamentCourseID <= 0 OrElse objTCourse.TournamentCourseID = m_nTournamentCourseID Then
                For i As Integer = 0 To (Me.m_nBlankCards - 1)
                    Dim objGroup As New CScoreCardGroup(Nothing, False, Nothing, Nothing, Nothing, Nothing, Me.m_objTournament, Nothing, Nothing, Nothing, Nothing, _
                     Nothing, Nothing, 1, objTCourse.CourseObject())
                    objScoreCardGroups.Add(objGroup, objScoreCardGroups.Count)
                    nCount += 1
                    Me.ScorecardProgressChanged("Building Scorecard Groups...", (CDbl(nCount) / nTotalCount) * 25)
                Next
            End If
        Next
        Return objScoreCardGroups
    End Function
    ''' <summary>
    ''' Adds the player under their ID and adds their round's tee, unless a tee with the same
    ''' CourseTeeID is already there. The player must have a round in objPlayerRounds, because the
    ''' found round is used directly.
    ''' </summary>
    Private Sub SetGroupMembersPlayer(ByVal objPlayer As CTournamentPlayer, ByVal objPlayerRounds As CTournamentPlayerRounds, ByVal objTeamRounds As CTeamRounds, ByVal objTeamMemberRounds As CTeamMemberRounds, ByRef objGroupMembers As CScorecardGroupMembers, ByRef objTees As CScoreCardTees)
        If objPlayer Is Nothing = False Then
            objGroupMembers.Add(objPlayer, objPlayer.TournamentPlayerID.ToString())
            Dim objTournamentPlayerRound As CTournamentPlayerRound = objPlayerRounds.Find(objPlayer.TournamentPlayerID, TPPTournamentPlayerRoundFind.TournamentPlayerID)
            Dim objCourseTee As CCourseTee = objTournamentPlayerRound.TournamentTee().TeeObject
            If objTees.Find(objCourseTee.CourseTeeID) Is Nothing Then
                objTees.Add(objCourseTee, objCourseTee.CourseTeeID.ToString())
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds each member of the team in turn, through SetGroupMembersPlayer.
    ''' </summary>
    Private Sub SetGroupMembersTeam(ByVal objTeam As CTeam, ByVal objPlayerRounds As CTournamentPlayerRounds, ByVal objTeamRounds As CTeamRounds, ByVal objTeamMemberRounds As CTeamMemberRounds, ByRef objGroupMembers As CScorecardGroupMembers, ByRef objTees As CScoreCardTees)
        If objTeam Is Nothing = False Then
            Dim objMembers As CTeamMembers = objTeam.Members
            For Each objTeamMember As CTeamMember In objMembers
                Dim objPlayer As CTournamentPlayer = objTeamMember.Member
                SetGroupMembersPlayer(objPlayer, objPlayerRounds, objTeamRounds, objTeamMemberRounds, objGroupMembers, objTees)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Adds both sides of a match. Player-based flights add the two players, and team-based flights
    ''' add every member of both teams.
    ''' </summary>
    Private Sub SetGroupMembersMatch(ByVal objMatch As CMatch, ByVal objPlayerRounds As CTournamentPlayerRounds, ByVal objTeamRounds As CTeamRounds, ByVal objTeamMemberRounds As CTeamMemberRounds, ByRef objGroupMembers As CScorecardGroupMembers, ByRef objTees As CScoreCardTees)
        If objMatch Is Nothing = False Then
            If objMatch.MatchGroupRound.MatchGroup.Flight.FlightGroup.Players = True Then
                Me.SetGroupMembersPlayer(objMatch.ATournamentPlayer, objPlayerRounds, objTeamRounds, objTeamMemberRounds, objGroupMembers, objTees)
                Me.SetGroupMembersPlayer(objMatch.BTournamentPlayer, objPlayerRounds, objTeamRounds, objTeamMemberRounds, objGroupMembers, objTees)
            Else
                Me.SetGroupMembersTeam(objMatch.ATeam, objPlayerRounds, objTeamRounds, objTeamMemberRounds, objGroupMembers, objTees)
                Me.SetGroupMembersTeam(objMatch.BTeam, objPlayerRounds, objTeamRounds, objTeamMemberRounds, objGroupMembers, objTees)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds every course tee for the tournament gender, in CCourseTeesSort order, skipping tees
    ''' already present. For blank cards, it starts from an empty collection.
    ''' </summary>
    Private Sub SetGroupMembersRemainingTees(ByRef objTees As CScoreCardTees, ByVal objCourse As CCourse)
        Dim objList As CCourseTees = objCourse.Tees.GetTeesByGender(m_objTournament.Gender)
        objList.Sort(New CCourseTeesSort)
        For Each objTee As CCourseTee In objList
            If objTees.Find(objTee.CourseTeeID) Is Nothing Then
                objTees.Add(objTee, objTee.CourseTeeID.ToString)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Fills the members and tees for a whole pairing group. The pairing type is read once from the
    ''' owning pairing and applies to every member.
    ''' </summary>
    Private Sub SetGroupMembers(ByVal objMembers As CPairingGroupMembers, ByVal objPlayerRounds As CTournamentPlayerRounds, ByVal objTeamRounds As CTeamRounds, ByVal objTeamMemberRounds As CTeamMemberRounds, ByRef objGroupMembers As CScorecardGroupMembers, ByRef objTees As CScoreCardTees)
        Dim nType As TPPPairingTypes = objMembers.Group.Wave.Pairing.Type
        For Each objMember As CPairingGroupMember In objMembers
            Select Case nType
                Case GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Match
                    Dim objMatch As CMatch = objMember.Match
                    Me.SetGroupMembersMatch(objMatch, objPlayerRounds, objTeamRounds, objTeamMemberRounds, objGroupMembers, objTees)
                Case GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Players
                    Dim objPlayer As CTournamentPlayer = objMember.TournamentPlayer
                    Me.SetGroupMembersPlayer(objPlayer, objPlayerRounds, objTeamRounds, objTeamMemberRounds, objGroupMembers, objTees)
                Case GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Teams
                    Dim objTeam As CTeam = objMember.Team
                    Me.SetGroupMembersTeam(objTeam, objPlayerRounds, objTeamRounds, objTeamMemberRounds, objGroupMembers, objTees)
            End Select
        Next
    End Sub
    ''' <summary>
    ''' The single-member form of the overload above, dispatching on the member's pairing type.
    ''' </summary>
    Private Sub SetGroupMembers(ByVal objMember As CPairingGroupMember, ByVal objPlayerRounds As CTournamentPlayerRounds, ByVal objTeamRounds As CTeamRounds, ByVal objTeamMemberRounds As CTeamMemberRounds, ByRef objGroupMembers As CScorecardGroupMembers, ByRef objTees As CScoreCardTees)
        Dim nType As TPPPairingTypes = objMember.Group.Wave.Pairing.Type
        Select Case nType
            Case GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Match
                Dim objMatch As CMatch = objMember.Match
                Me.SetGroupMembersMatch(objMatch, objPlayerRounds, objTeamRounds, objTeamMemberRounds, objGroupMembers, objTees)
            Case GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Players
                Dim objPlayer As CTournamentPlayer = objMember.TournamentPlayer
                Me.SetGroupMembersPlayer(objPlayer, objPlayerRounds, objTeamRounds, objTeamMemberRounds, objGroupMembers, objTees)
            Case GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Teams
                Dim objTeam As CTeam = objMember.Team
                Me.SetGroupMembersTeam(objTeam, objPlayerRounds, objTeamRounds, objTeamMemberRounds, objGroupMembers, objTees)
        End Select
    End Sub
    ''' <summary>
    ''' Adds one team member's player and tee. The tee check adds nothing new when the player step
    ''' already put the same CourseTeeID into the collection.
    ''' </summary>
    Private Sub SetGroupMembers(ByVal objMember As GARMEREX.TPP.BusinessLayer.CTeamMember, ByVal objPlayerRounds As CTournamentPlayerRounds, ByVal objTeamRounds As CTeamRounds, ByVal objTeamMemberRounds As CTeamMemberRounds, ByRef objGroupMembers As CScorecardGroupMembers, ByRef objTees As CScoreCardTees)
        Dim objPlayer As CTournamentPlayer = objMember.Member
        SetGroupMembersPlayer(objPlayer, objPlayerRounds, objTeamRounds, objTeamMemberRounds, objGroupMembers, objTees)
        If objPlayer Is Nothing = False Then
            Dim objTournamentPlayerRound As CTournamentPlayerRound = objPlayerRounds.Find(objPlayer.TournamentPlayerID, TPPTournamentPlayerRoundFind.TournamentPlayerID)
            Dim objCourseTee As CCourseTee = objTournamentPlayerRound.TournamentTee().TeeObject
            If objTees.Find(objCourseTee.CourseTeeID) Is Nothing Then
                objTees.Add(objCourseTee, objCourseTee.CourseTeeID.ToString)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Counts the pairing groups that pass the same round and course filter as the group builders.
    ''' This count is the denominator for their progress.
    ''' </summary>
    Private Function GetGroupCount(ByVal objPairings As CPairings) As Integer
        Dim nGroupCount As Integer = 0
        For Each objPairing As CPairing In objPairings
            If objPairing.TournamentRound.TournamentRoundID = m_objRound.TournamentRoundID Then
                If objPairing.TournamentCourse.TournamentCourseID = m_nTournamentCourseID OrElse m_nTournamentCourseID = 0 Then
                    Dim objPairingWaves As CPairingWaves = objPairing.Waves
                    For Each objPairingWave As CPairingWave In objPairingWaves
                        Dim objGroups As CPairingGroups = objPairingWave.Groups
                        nGroupCount += objGroups.Count
                    Next
                End If
            End If
        Next
        Return nGroupCount
    End Function

#Region " Progress Event Processors "
    ''' <summary>
    ''' The "&lt;None&gt;" default, compared case-insensitively, keeps the current text. Any value
    ''' below 0 keeps the current value. In either case the shared argument object is raised again.
    ''' </summary>
    Friend Sub SetProgressBar(Optional ByVal szText As String = "<None>", Optional ByVal nValue As Integer = -1)
        If String.Compare(szText, "<None>", True) <> 0 Then
            m_objScoringProgress.Text = szText
        End If
        If nValue > -1 Then
            m_objScoringProgress.Value = nValue
        End If
        RaiseEvent ProgressChanged(Me, m_objScoringProgress)
    End Sub
    ''' <summary>
    ''' Copies the scoring run's text and value into the shared argument object and raises it with
    ''' the scoring object as the sender.
    ''' </summary>
    Private Sub Scoring_ProgressChanged(ByVal sender As Object, ByVal e As TPPScoringProgressEventArgs)
        m_objScoringProgress.Text = e.Text
        m_objScoringProgress.Value = e.Value
        RaiseEvent ProgressChanged(sender, m_objScoringProgress)
    End Sub
#End Region

End Class
