Imports System
Imports System.Resources
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document

Imports C1.Win.C1FlexGrid
Imports DataDynamics.ActiveReports.Toolbar

Imports GARMEREX.Util

    ' ** Report listing the rows of an inquiry grid: tournament and inquiry player names,
    '    handicap indexes, club and revision date.
Public Class rptInquiry
    Inherits DataDynamics.ActiveReports.ActiveReport

    ' ** instance report specific
    Private m_grdData As C1.Win.C1FlexGrid.C1FlexGrid                   ' data grid
    ''' <summary>
    ''' Starts at Rows.Fixed in DataInitialize and moves one row per FetchData, so each body row is
    ''' printed once.
    ''' </summary>
    Private m_nPos As Integer                                           ' position in grid when looping to select rows

    ' ** specific reporting variables
    Private Const mc_szFieldTournament As String = "TournamentName"
    Private m_szTournamentName As String
    Private m_szApp As String

    ' ** report sections
    Private WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader
    Private WithEvents ghLabels As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail
    Private WithEvents gfLabels As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter

    Private txtSubTitle As DataDynamics.ActiveReports.TextBox
    Private txtPage As DataDynamics.ActiveReports.TextBox
    Private txtTournament As DataDynamics.ActiveReports.TextBox
    Private txtGNOLabel As DataDynamics.ActiveReports.TextBox
    Private Line1 As DataDynamics.ActiveReports.Line
    Private txtTournamentNameLabel As DataDynamics.ActiveReports.TextBox
    Private txtInquiryNameLabel As DataDynamics.ActiveReports.TextBox
    Private txtTournamentHILabel As DataDynamics.ActiveReports.TextBox
    Private txtInquiryHILabel As DataDynamics.ActiveReports.TextBox
    Private txtHandicapIndexLabel As DataDynamics.ActiveReports.TextBox
    Private txtClubLabel As DataDynamics.ActiveReports.TextBox
    Private txtRevDateLabel As DataDynamics.ActiveReports.TextBox
    Private txtGARMEREXNumber As DataDynamics.ActiveReports.TextBox
    Private txtTournamentPlayerName As DataDynamics.ActiveReports.TextBox
    Private txtInquiryPlayerName As DataDynamics.ActiveReports.TextBox
    Private txtTournamentHI As DataDynamics.ActiveReports.TextBox
    Private txtInquiryHI As DataDynamics.ActiveReports.TextBox
    Private txtClubName As DataDynamics.ActiveReports.TextBox
    Private txtRevisionDate As DataDynamics.ActiveReports.TextBox
    Private linFooter As DataDynamics.ActiveReports.Line
    Private txtNumber As DataDynamics.ActiveReports.TextBox
    Private txtPrintedOn As DataDynamics.ActiveReports.TextBox

    Public Sub New(ByVal szTournamentName As String, ByVal szApp As String, ByVal grdData As C1FlexGrid)
        MyBase.New()

        ' This call is required by the Active Reports Designer.
        InitializeReport()

        ' adjust margins
        With PageSettings.Margins
            .Left = 0.5F
            .Right = 0.5F
            .Top = 0.5F
            .Bottom = 0.5F
        End With

        ' Only the grid reference is stored, and rows are read while the report runs, so the grid
        ' must stay alive and unchanged until printing ends.
        m_grdData = grdData     ' Reference to the grid of data
        m_szTournamentName = szTournamentName
        m_szApp = szApp

    End Sub

    ' NOTE: When deriving a class from this report in order to use the designer, you must copy this
    '       procedure into your new class.
    Public Sub InitializeReport()
        ' ** This method loads the rpx file.
        LoadLayout(Me.GetType, "GARMEREX.TPP.PlugIns.Inquiry.rptInquiry.rpx")

        ' Section names must match those in the rpx layout.
        PageHeader = CType(Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        ghLabels = CType(Sections("ghLabels"), DataDynamics.ActiveReports.GroupHeader)
        Detail = CType(Sections("Detail"), DataDynamics.ActiveReports.Detail)
        gfLabels = CType(Sections("gfLabels"), DataDynamics.ActiveReports.GroupFooter)
        PageFooter = CType(Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)

        ' Controls are taken by position in the rpx. Reordering them in the designer binds the
        ' wrong boxes, or throws InvalidCastException where a Line and a TextBox swap places.
        txtSubTitle = CType(PageHeader.Controls(0), DataDynamics.ActiveReports.TextBox)
        txtPage = CType(PageHeader.Controls(1), DataDynamics.ActiveReports.TextBox)
        txtTournament = CType(PageHeader.Controls(2), DataDynamics.ActiveReports.TextBox)
        txtGNOLabel = CType(ghLabels.Controls(0), DataDynamics.ActiveReports.TextBox)
        Line1 = CType(ghLabels.Controls(1), DataDynamics.ActiveReports.Line)
        txtTournamentNameLabel = CType(ghLabels.Controls(2), DataDynamics.ActiveReports.TextBox)
        txtInquiryNameLabel = CType(ghLabels.Controls(3), DataDynamics.ActiveReports.TextBox)
        txtTournamentHILabel = CType(ghLabels.Controls(4), DataDynamics.ActiveReports.TextBox)
        txtInquiryHILabel = CType(ghLabels.Controls(5), DataDynamics.ActiveReports.TextBox)
        txtHandicapIndexLabel = CType(ghLabels.Controls(6), DataDynamics.ActiveReports.TextBox)
        txtClubLabel = CType(ghLabels.Controls(7), DataDynamics.ActiveReports.TextBox)
        txtRevDateLabel = CType(ghLabels.Controls(8), DataDynamics.ActiveReports.TextBox)
        txtGARMEREXNumber = CType(Detail.Controls(0), DataDynamics.ActiveReports.TextBox)
        txtTournamentPlayerName = CType(Detail.Controls(1), DataDynamics.ActiveReports.TextBox)
        txtInquiryPlayerName = CType(Detail.Controls(2), DataDynamics.ActiveReports.TextBox)
        txtTournamentHI = CType(Detail.Controls(3), DataDynamics.ActiveReports.TextBox)
        txtInquiryHI = CType(Detail.Controls(4), DataDynamics.ActiveReports.TextBox)
        txtClubName = CType(Detail.Controls(5), DataDynamics.ActiveReports.TextBox)
        txtRevisionDate = CType(Detail.Controls(6), DataDynamics.ActiveReports.TextBox)
        linFooter = CType(PageFooter.Controls(0), DataDynamics.ActiveReports.Line)
        txtNumber = CType(PageFooter.Controls(1), DataDynamics.ActiveReports.TextBox)
        txtPrintedOn = CType(PageFooter.Controls(2), DataDynamics.ActiveReports.TextBox)
    End Sub

    ' load data into report via fields
    Private Sub rptInquiry_DataInitialize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize

        ' use the standard grid fields for printing
        With Me.Fields

            ' Field names are the enum member names, for example "GARMEREXNumber". They must match
            ' the DataField names in the rpx layout.
            .Add(InquiryAcceptGridColumns.GARMEREXNumber.ToString)
            .Add(InquiryAcceptGridColumns.Name.ToString)
            .Add(InquiryAcceptGridColumns.InquiryName.ToString)
            .Add(InquiryAcceptGridColumns.OldHandicapIndex.ToString)
            .Add(InquiryAcceptGridColumns.HandicapIndex.ToString)
            .Add(InquiryAcceptGridColumns.Club.ToString)
            .Add(InquiryAcceptGridColumns.RevisionDate.ToString)
            ' Extra field that carries the same tournament name on every row.
            .Add(mc_szFieldTournament)
        End With

        ' start first body row after fixed (header) rows
        m_nPos = m_grdData.Rows.Fixed

    End Sub

    ' load the next grid row into the report fields
    Private Sub rptInquiry_FetchData(ByVal sender As System.Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles MyBase.FetchData
        Dim row As C1.Win.C1FlexGrid.Row

        ' Ends the report once every body row is fetched. When there are only fixed rows, the
        ' first fetch ends it and no detail prints.
        If (m_nPos >= m_grdData.Rows.Count) Then
            eArgs.EOF = True
            Return
        End If

        eArgs.EOF = False

        ' load the bound report data starting after the fixed rows
        Me.Fields(mc_szFieldTournament).Value = m_szTournamentName

        row = m_grdData.Rows(m_nPos)

        ' Each field reads the grid column of the same name. The Gender, ClubNumber, sort and
        ' ListIndex columns are not printed.
        Me.Fields(InquiryAcceptGridColumns.GARMEREXNumber.ToString).Value = row(InquiryAcceptGridColumns.GARMEREXNumber)
        Me.Fields(InquiryAcceptGridColumns.Name.ToString).Value = row(InquiryAcceptGridColumns.Name)
        Me.Fields(InquiryAcceptGridColumns.InquiryName.ToString).Value = row(InquiryAcceptGridColumns.InquiryName)
        Me.Fields(InquiryAcceptGridColumns.OldHandicapIndex.ToString).Value = row(InquiryAcceptGridColumns.OldHandicapIndex)
        Me.Fields(InquiryAcceptGridColumns.HandicapIndex.ToString).Value = row(InquiryAcceptGridColumns.HandicapIndex)
        Me.Fields(InquiryAcceptGridColumns.Club.ToString).Value = row(InquiryAcceptGridColumns.Club)
        Me.Fields(InquiryAcceptGridColumns.RevisionDate.ToString).Value = row(InquiryAcceptGridColumns.RevisionDate)

        ' increment the position
        m_nPos = (m_nPos + 1)

    End Sub

    ' ** format the footer with date/time when printed and app name who printed it
    Private Sub PageFooter_Format(ByVal sender As Object, ByVal e As EventArgs) Handles PageFooter.Format
        txtPrintedOn.Text = "Printed on: " + Now.ToShortDateString + " " + Now.ToShortTimeString + " by " + m_szApp

        ' The count leaves out fixed header rows: 1 fixed row and 26 rows gives 25. It is the
        ' report total, repeated on every page.
        txtNumber.Text = String.Format("Total Players Retrieved: {0}", m_grdData.Rows.Count - m_grdData.Rows.Fixed)
    End Sub

    Private Sub PageHeader_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageHeader.Format
        txtPage.Text = "Page: " & PageNumber
        txtTournament.Text = m_szTournamentName
    End Sub
End Class
