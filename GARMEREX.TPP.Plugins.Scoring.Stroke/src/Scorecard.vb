' Defines a Windows Forms scorecard control that holds one gross-score textbox per front-nine
' hole, along with label rows for hole numbers, yards and ESC values, and two scorecard panels. It
' raises ScoreChanged and EnterPressed to its parent. It keeps two sets of size constants, normal
' and large. The constructor builds the designer controls first and then runs SetupControl and
' DrawControl in that order.
Option Strict On
Option Explicit On 
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Enumerations
Imports System.Drawing.Text

Partial Public Class Scorecard
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Container for designer-created components; it is released only through Dispose below.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlHoleFront As System.Windows.Forms.Panel
    Friend WithEvents lblGrossFront As System.Windows.Forms.Label
    ''' <summary>
    ''' One gross-score entry box per hole, numbered 1 through 9.
    ''' </summary>
    Friend WithEvents txtGross9 As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents txtGross8 As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents txtGross7 As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents txtGross6 As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents txtGross5 As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents txtGross4 As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents txtGross3 As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents txtGross2 As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents txtGross1 As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblESCFront As System.Windows.Forms.Label
    Friend WithEvents lblESC9 As System.Windows.Forms.Label
    Friend WithEvents lblESC8 As System.Windows.Forms.Label
    Friend WithEvents lblESC7 As System.Windows.Forms.Label
    Friend WithEvents lblESC6 As System.Windows.Forms.Label
    Friend WithEvents lblESC5 As System.Windows.Forms.Label
    Friend WithEvents lblESC4 As System.Windows.Forms.Label
    Friend WithEvents lblESC3 As System.Windows.Forms.Label
    Friend WithEvents lblESC2 As System.Windows.Forms.Label
    Friend WithEvents lblESC1 As System.Windows.Forms.Label
    Friend WithEvents pnlYardsFront As System.Windows.Forms.Panel
    Friend WithEvents lblYardsFront As System.Windows.Forms.Label
    Friend WithEvents lblYards9 As System.Windows.Forms.Label
    Friend WithEvents lblYards8 As System.Windows.Forms.Label
    Friend WithEvents lblYards7 As System.Windows.Forms.Label
    Friend WithEvents lblYards6 As System.Windows.Forms.Label
    Friend WithEvents lblHoleFront As System.Windows.Forms.Label
    Friend WithEvents lblHole9 As System.Windows.Forms.Label
    Friend WithEvents lblHole8 As System.Windows.Forms.Label
    Friend WithEvents lblHole5 As System.Windows.Forms.Label
    Friend WithEvents lblHole4 As System.Windows.Forms.Label
    Friend WithEvents lblHole3 As System.Windows.Forms.Label
    Friend WithEvents lblHole2 As System.Windows.Forms.Label
    Friend WithEvents lblHole1 As System.Windows.Forms.Label

    ''' <summary>
    ''' Disposes the component container only when called with disposing True, meaning from an
    ''' explicit Dispose rather than finalization, and skips it if the container was never created;
    ''' the base class then disposes the child controls.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
#End Region

    ''' <summary>
    ''' Raised so the parent control can react to a changed score.
    ''' </summary>
    Public Event ScoreChanged As ScoreChangedEventHandler
    Public Event EnterPressed As EnterPressedEventHandler 'Tell the parent if they should do something.

    'FIELDS
#Region " FIELDS "

    ''' <summary>
    ''' Two sizing profiles: normal cells are 20 high, with widths of 28 per hole, 40 per label and
    ''' 36 per total, while large cells are 28 high with widths of 36, 60 and 48.
    ''' </summary>
    Private Const mc_nHeightNormal As Integer = 20
    Private Const mc_nWidthNormalHole As Integer = 28
    Private Const mc_nWidthNormalLabel As Integer = 40
    Private Const mc_nWidthNormalTotal As Integer = 36
    Private Const mc_nHeightLarge As Integer = 28
    Private Const mc_nWidthLargeHole As Integer = 36
    Private Const mc_nWidthLargeLabel As Integer = 60
    Private Const mc_nWidthLargeTotal As Integer = 48

    ''' <summary>
    ''' The letter X is kept both as a string and as each case of Char, next to the integer score it
    ''' is paired with.
    ''' </summary>
    Private Const mc_szX As String = "X"
    Private Const mc_chrXLower As Char = "x"c
    Private Const mc_chrXUpper As Char = "X"c
    Private Const mc_nXScore As Integer = 999 ' just keep it this number

    ''' <summary>
    ''' The starting tee defaults to 1, and ESC display is off unless changed.
    ''' </summary>
    Private m_nStartTee As Integer = 1
    Private m_bShowESC As Boolean = False

    Private m_bNoSum As Boolean
    Private m_bEnterAutoAdvance As Boolean = True
    Private m_bAdvanceOutOfCard As Boolean = False
    Private m_bFocusSet As Boolean
    Private m_nCH As Integer = 0 'Current Hole.
    ''' <summary>
    ''' The side starts at whichever TPPSide member has the underlying value 0.
    ''' </summary>
    Private m_nSide As GARMEREX.TPP.Infrastructure.TPPSide = CType(0, GARMEREX.TPP.Infrastructure.TPPSide)

    ''' <summary>
    ''' Per-hole label and textbox arrays; they are Nothing until something assigns them.
    ''' </summary>
    Private m_lblHole() As Label
    Private m_lblPar() As Label
    Private m_lblYards() As Label
    Private m_lblESC() As Label

    Private m_txtGross() As GARMEREXTextbox
    ''' <summary>
    ''' The last hole defaults to 1, and keeping focus on the hole is on by default.
    ''' </summary>
    Private m_nHoleLast As Integer = 1
    Private m_bKeepHoleFocus As Boolean = True

    Private m_szHoles() As String


#End Region


    'METHODS
#Region " METHODS "

    'Public Methods
    '--------------
#Region " Public Methods "


    ''' <summary>
    ''' InitializeComponent must run first, because the designer fields above are Nothing until it
    ''' creates them, and both later calls come after it.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        SetupControl()

        DrawControl()
    End Sub


#End Region

#End Region


End Class
