' Windows form that exports the pairings of one chosen round to a fixed-width text file. SetupForm
' fills the round and course-format combos and sets a default path. OK checks that a round is
' selected, and BuildFile queries that round's pairing rows and writes one line per row through
' the Export formatters. The form saves its preferences and closes only after a successful export.
' Each line holds the number (7), time (5), tee number (3), three spaces, course (at least 30),
' team field (5), position (at least 2) and tee name (10).
Imports Microsoft.Win32
Imports System.Text
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Public Class frmChelseaExport


    Private m_objTPP As TPPChelsea
    Private Const mc_szDefaultFileName As String = "chelsea.txt"

    ''' <summary>
    ''' Choices shown in the course-format combo. The descriptions are the display text, and each
    ''' member selects the column that ExportCourse writes.
    ''' </summary>
    Private Enum CourseFormats As Integer
        <System.ComponentModel.Description("Full Club/Course Name")> FullName = 0
        <System.ComponentModel.Description("Course Name Only")> CourseNameOnly
        <System.ComponentModel.Description("Full Club/Course Short Name")> FullShortName
        <System.ComponentModel.Description("Course Short Name")> CourseShortName
    End Enum

    Public Sub New(ByVal objTPP As TPPChelsea)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(objTPP)
    End Sub

    ''' <summary>
    ''' True when the round combo received at least one round, so the caller can skip showing a form
    ''' that has nothing to export.
    ''' </summary>
    Public Function LoadedOK() As Object
        Return cboRound.Items.Count > 0
    End Function


    ''' <summary>
    ''' Preferences are loaded last, so any values they restore replace the defaults set earlier in
    ''' this method.
    ''' </summary>
    Private Sub SetupForm(ByVal objTPP As TPPChelsea)
        Me.cboCourseFormat.LoadFromEnum(GetType(frmChelseaExport.CourseFormats))

        m_objTPP = objTPP

        ' Populate them...
        CGeneralFunctions.PopulatePairedRounds(objTPP.Tournament, cboRound)

        ' Set up the default file name
        txtFile.Text = System.IO.Path.Combine(TPPGenericFunctions.DatabasePath(), mc_szDefaultFileName)

        ' Load the preferences for the form
        m_objTPP.Host.LoadPreferences(Me)
    End Sub

    ''' <summary>
    ''' Opens the save dialog seeded from the current path. Only OK or Yes copies the chosen name
    ''' back, so cancelling leaves the path unchanged.
    ''' </summary>
    Private Sub GetFileName()
        With dlgSave
            .CheckFileExists = False
            .CheckPathExists = True
            .DefaultExt = "TXT"
            If (txtFile.Text IsNot Nothing) AndAlso (txtFile.Text.Length > 0) Then
                .FileName = System.IO.Path.GetFileName(txtFile.Text)
                .InitialDirectory = System.IO.Path.GetDirectoryName(txtFile.Text)
            End If
            .Filter = String.Format("Export File to Chelsea ({0})|{0}|All Files (*.*)|*.*", mc_szDefaultFileName)
            .FilterIndex = 0
            .Title = "Select Export Filename"
            Select Case .ShowDialog()
                Case Windows.Forms.DialogResult.OK, Windows.Forms.DialogResult.Yes
                    txtFile.Text = .FileName
            End Select
        End With
    End Sub

    Private Function BuildFile() As Boolean
        ' Declining the overwrite returns False before the wait cursor is raised, so no
        ' SetWaitCursor call is left unmatched.
        If System.IO.File.Exists(txtFile.Text) Then
            If Windows.Forms.MessageBox.Show("This file already exists.  Would you like to replace the existing file?", m_objTPP.Host.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Return False
            End If
        End If

        Dim oFile As System.IO.StreamWriter = Nothing
        Dim dt As DataTable, nRowCount As Integer
        Dim nIndex As Integer, nFormat As CourseFormats
        Try
            CGeneralFunctions.SetWaitCursor(True)
            m_objTPP.Host.SetProgressBar("Building Export File...", 0)

            ' Get the current round
            Dim objRound As CTournamentRound
            objRound = cboRound.GetRound(m_objTPP.Tournament.Rounds)

            ' Get the data
            dt = Me.GetPairingsDataTable(objRound.TournamentRoundID)

            ' Do the file
            oFile = New System.IO.StreamWriter(txtFile.Text, False)

            ' Loop through the rows.
            nRowCount = dt.Rows.Count
            ' Progress is the share of rows written: 3 of 4 rows gives CInt(0.75 * 100) = 75. An
            ' empty table never enters the loop, so the division never runs with a zero count.
            nIndex = 0
            ' Enum.Parse accepts either the member name or its numeric text from the combo's
            ' Value.
            nFormat = CType(System.Enum.Parse(GetType(CourseFormats), cboCourseFormat.Value), CourseFormats)
            For Each dr As DataRow In dt.Rows
                ' Build the section for this row
                oFile.Write(Me.ExportGARMEREXNumber(dr))
                oFile.Write(Me.ExportTime(dr))
                oFile.Write(Me.ExportTeeNumber(dr))
                oFile.Write("   ")
                oFile.Write(Me.ExportCourse(dr, nFormat))
                oFile.Write(Me.ExportTeamID(dr))
                oFile.Write(Me.ExportPosition(dr))
                oFile.Write(Me.ExportTeeName(dr))
                oFile.WriteLine()
                ' Flushing after each row puts every completed line on disk even if a later row
                ' throws.
                oFile.Flush()

                ' Increment the index
                nIndex += 1
                ' Update the status
                m_objTPP.Host.SetProgressBar("Building Export File...", CInt(nIndex / nRowCount * 100))
            Next

            ' Say we're done and exit
            Windows.Forms.MessageBox.Show(String.Format("Export to Chelsea file created at: {0}", txtFile.Text), m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            BuildFile = True

        Finally
            ' Runs on success and on exception: the wait-cursor count drops back, the progress bar
            ' resets and the writer is closed. An exception still reaches cmdOK_Click, so the form
            ' stays open.
            CGeneralFunctions.SetWaitCursor(False)
            m_objTPP.Host.SetProgressBar(Nothing, 0)
            If oFile IsNot Nothing Then oFile.Close()
            oFile = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Picks the column for the chosen format and pads it to 30 characters. Longer names are not
    ''' cut, so they push the later fields to the right.
    ''' </summary>
    Private Function ExportCourse(ByVal dr As DataRow, ByVal nFormat As CourseFormats) As String
        Select Case nFormat
            Case CourseFormats.FullName
                Return dr.Item("FullCourseName").ToString().PadRight(30)
            Case CourseFormats.CourseNameOnly
                Return dr.Item("CourseName").ToString().PadRight(30)
            Case CourseFormats.FullShortName
                Return dr.Item("FullShortName").ToString().PadRight(30)
            Case CourseFormats.CourseShortName
                Return dr.Item("CourseShortName").ToString().PadRight(30)
        End Select
    End Function

    ''' <summary>
    ''' A constant field of five zeros keeps the offsets of the following columns.
    ''' </summary>
    Private Function ExportTeamID(ByVal dr As DataRow) As String
        Return "00000"
    End Function

    Private Function ExportPosition(ByVal dr As DataRow) As String
        ' Zero-fills to two digits, so 3 becomes 03. Values of three or more digits keep their
        ' full length.
        Return dr.Item("Position").ToString.PadLeft(2, "0"c)
    End Function

    Private Function ExportTeeNumber(ByVal dr As DataRow) As String
        ' Pads and then cuts to exactly three characters: 1A becomes "1A " and 10AB becomes 10A.
        Return dr.Item("FullTeeNumber").ToString().PadRight(3).Substring(0, 3)
    End Function

    Private Function ExportTeeName(ByVal dr As DataRow) As String
        ' Same pad-then-cut rule as the tee number, fixed at ten characters.
        Return dr.Item("FullTee").ToString().PadRight(10).Substring(0, 10)
    End Function

    Private Function ExportTime(ByVal dr As DataRow) As String
        ' Hour 7 and Minute 5 give 07:05.
        Return String.Format("{0:00}:{1:00}", dr.Item("Hour"), dr.Item("Minute"))
    End Function

    ''' <summary>
    ''' Writes seven zero-filled digits, so 1234 becomes 0001234. A null number writes 0000000.
    ''' </summary>
    Private Function ExportGARMEREXNumber(ByVal dr As DataRow) As String
        Dim nGARMEREXNumber As Integer = 0
        If Not dr.IsNull("GARMEREXNumber") Then
            nGARMEREXNumber = Convert.ToInt32(dr.Item("GARMEREXNumber"))
        End If
        Return nGARMEREXNumber.ToString().PadLeft(7, "0"c)
    End Function

    ''' <summary>
    ''' Joins each player pairing row to its group to get Hour and Minute, limited to this
    ''' tournament and round. The aliases FullCourseName and FullShortName are the names
    ''' ExportCourse reads. The sort keeps lines grouped by course, then wave, start time, tee,
    ''' sub-tee and position.
    ''' </summary>
    Private Function GetPairingsDataTable(ByVal nTournamentRoundID As Integer) As DataTable
        Dim szSQL As New StringBuilder, scb As Text.StringBuilder
        scb = szSQL
        scb.Append("SELECT ")
        scb.Append("RPP.GARMEREXNumber, ")
        scb.Append("RPP.FullTee, RPP.FullTeeNumber, ")
        scb.Append("RPP.Tee, ")
        scb.Append("RPP.SubTee, ")
        scb.Append("RPP.StartingTime, ")
        scb.Append("PG.Hour,  ")
        scb.Append("PG.Minute, ")
        scb.Append("RPP.GroupNumber, ")
        scb.Append("RPP.WaveNumber,  ")
        scb.Append("RPP.Round, ")
        scb.Append("RPP.Course_ClubName as FullCourseName, RPP.CourseName, RPP.CourseShortName, RPP.Course_ClubShortName as FullShortName, ")
        scb.Append("RPP.Position " & _
                   " ")
        scb.Append("FROM ReportPairingPlayer RPP INNER JOIN PairingGroup PG " & _
                   " ")
        scb.Append("ON RPP.PairingGroupID = PG.PairingGroupID ")
        scb.AppendFormat("WHERE RPP.TournamentID = {0}", m_objTPP.Tournament.TournamentID)
        scb.AppendFormat("  AND RPP.TournamentRoundID = {0}", nTournamentRoundID)
        scb.Append("ORDER BY RPP.Course_ClubName, RPP.TournamentCourseID, RPP.WaveNumber, RPP.StartingTimeRaw, RPP.Tee, RPP.SubTee, RPP.Position ")
        scb = Nothing


        ' Get the data
        Return TPPDatabase.PopulateDataTable(szSQL.ToString)
    End Function

    Private Sub cmdDataPath_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDataPath.Click
        Me.GetFileName()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Requires a selected round, because BuildFile reads it through cboRound.GetRound. Preferences
    ''' are saved and the form closed only when BuildFile returns True. A declined overwrite keeps
    ''' the form open so another path can be picked.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If cboRound.SelectedIndex < 0 Then
            Windows.Forms.MessageBox.Show("Please select a round and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Do the file first...
        If Me.BuildFile() Then
            ' Save the preferences for the form
            m_objTPP.Host.SavePreferences(Me, Nothing, Nothing)

            ' And then close it.
            Me.Close()
        End If

    End Sub
End Class
