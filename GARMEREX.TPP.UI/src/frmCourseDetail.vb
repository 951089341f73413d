' Shows and edits a course's pro, tournament chair and two contact addresses on a form built on a
' shared template form. Every property reads or writes a control on the form directly, so the form
' keeps no copy of its own. The text boxes and the two address controls are the only store for
' these values. Values set before the user edits and read back afterwards therefore reflect
' whatever is in the controls at that moment.
Option Strict On

#Region "Imports"
Imports System.Data.SqlClient
#End Region

Public Class frmCourseDetail
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    ''' <summary>
    ''' The base constructor runs first, then InitializeComponent. InitializeComponent must run
    ''' before any property here is used, since each property reaches straight into a control.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region "User Interface"

    ''' <summary>
    ''' The getter and setter pass straight through to the text box, so nothing is validated or
    ''' trimmed here, and an empty box reads back as an empty string.
    ''' </summary>
    Public Property ProName() As String
        Get
            Return txtPro.Text
        End Get
        Set(ByVal Value As String)
            txtPro.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' The chair's name lives in txtChair, separate from the chair's address fields held by
    ''' addChair below.
    ''' </summary>
    Public Property TournamentChair() As String
        Get
            Return txtChair.Text
        End Get
        Set(ByVal Value As String)
            txtChair.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Each club field maps to one member of addClub, so setting one field leaves the others
    ''' untouched.
    ''' </summary>
    Public Property ClubAddress() As String
        Get
            Return addClub.Address
        End Get
        Set(ByVal Value As String)
            addClub.Address = Value
        End Set
    End Property

    Public Property ClubCity() As String
        Get
            Return addClub.City
        End Get
        Set(ByVal Value As String)
            addClub.City = Value
        End Set
    End Property

    Public Property ClubState() As String
        Get
            Return addClub.State
        End Get
        Set(ByVal Value As String)
            addClub.State = Value
        End Set
    End Property

    Public Property ClubZip() As String
        Get
            Return addClub.Zip
        End Get
        Set(ByVal Value As String)
            addClub.Zip = Value
        End Set
    End Property

    Public Property ClubEmail() As String
        Get
            Return addClub.Email
        End Get
        Set(ByVal Value As String)
            addClub.Email = Value
        End Set
    End Property

    Public Property ClubPhone() As String
        Get
            Return addClub.Phone
        End Get
        Set(ByVal Value As String)
            addClub.Phone = Value
        End Set
    End Property

    Public Property ClubFax() As String
        Get
            Return addClub.Fax
        End Get
        Set(ByVal Value As String)
            addClub.Fax = Value
        End Set
    End Property

    ''' <summary>
    ''' The chair contact fields mirror the club block but target addChair, so the two addresses
    ''' stay independent even when both are filled from the same values.
    ''' </summary>
    Public Property TournamentChairAddress() As String
        Get
            Return addChair.Address
        End Get
        Set(ByVal Value As String)
            addChair.Address = Value
        End Set
    End Property

    Public Property TournamentChairCity() As String
        Get
            Return addChair.City
        End Get
        Set(ByVal Value As String)
            addChair.City = Value
        End Set
    End Property

    Public Property TournamentChairState() As String
        Get
            Return addChair.State
        End Get
        Set(ByVal Value As String)
            addChair.State = Value
        End Set
    End Property

    Public Property TournamentChairZip() As String
        Get
            Return addChair.Zip
        End Get
        Set(ByVal Value As String)
            addChair.Zip = Value
        End Set
    End Property

    Public Property TournamentChairEmail() As String
        Get
            Return addChair.Email
        End Get
        Set(ByVal Value As String)
            addChair.Email = Value
        End Set
    End Property

    Public Property TournamentChairPhone() As String
        Get
            Return addChair.Phone
        End Get
        Set(ByVal Value As String)
            addChair.Phone = Value
        End Set
    End Property

    Public Property TournamentChairFax() As String
        Get
            Return addChair.Fax
        End Get
        Set(ByVal Value As String)
            addChair.Fax = Value
        End Set
    End Property


#End Region

End Class
