' Builds the About box on top of the splash form, filling it from the constructor with the
' configured version text, the assembly build number, the database and report-database versions,
' and up to four club numbers. The form works both as a modal dialog and as an MDI child. It can
' also launch the Windows System Information tool, whose path it reads from the registry.
Option Strict On
Option Explicit On 

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure
Imports Microsoft.Win32
Imports System.IO

#Region "Class frmHelpAbout"
Friend Class frmHelpAbout
    Inherits frmGARMEREXSplash

#Region "Constructor"
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm()
    End Sub
#End Region

#Region "Methods"

    Private Sub SetupForm()
        Title = "Tournament Pairing Program"

        'Version
        Dim thisExecutable As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim v As System.Version = thisExecutable.GetName.Version
        Dim objAttributes() As Object = thisExecutable.GetCustomAttributes(False)

        ' A missing or empty setting falls back to the literal "<None>".
        Dim strVersion As String = System.Configuration.ConfigurationSettings.AppSettings("GARMEREX.TPP.UI.Version")
        If strVersion Is Nothing OrElse strVersion.Length = 0 Then
            strVersion = "<None>"
        End If

        Message = strVersion

        lblBuild.Text = v.ToString()
        ' Three fixed decimals, so a version of 1.2 shows as "1.200".
        lblDBVersion.Text = g_objTPP.DatabaseVersion().ToString("0.000")
        ' Reads one value from the report database's Version table; a null result becomes an empty
        ' label.
        lblRptVersion.Text = Convert.ToString(ADO.OLEDB.ExecuteScalar("SELECT Version FROM Version", g_objTPPRE.ReportEngine.ReportDatabaseConnectionString, 0))

        Dim strClubs As String
        Dim ClubNumber As CClubNumber
        ClubNumber = g_objTPP.ClubNumber()
        ' Association is padded to two digits and club to at least three, so 5 and 42 give
        ' "05-042", while club 1234 stays "1234".
        strClubs = String.Format("{0}-{1}", ClubNumber.AssociationNumber1.ToString("00"), ClubNumber.ClubNumber1.ToString("#000"))

        ' Slots two to four are each checked on their own, so a zero in one slot skips only that
        ' slot, e.g. "05-042 / 07-113".
        If ClubNumber.AssociationNumber2 > 0 Then
            strClubs = String.Format("{0} / {1}-{2}", strClubs, ClubNumber.AssociationNumber2.ToString("00"), ClubNumber.ClubNumber2.ToString("#000"))
        End If

        If ClubNumber.AssociationNumber3 > 0 Then
            strClubs = String.Format("{0} / {1}-{2}", strClubs, ClubNumber.AssociationNumber3.ToString("00"), ClubNumber.ClubNumber3.ToString("#000"))
        End If

        If ClubNumber.AssociationNumber4 > 0 Then
            strClubs = String.Format("{0} / {1}-{2}", strClubs, ClubNumber.AssociationNumber4.ToString("00"), ClubNumber.ClubNumber4.ToString("#000"))
        End If

        lblClubNumber.Text = strClubs


    End Sub
#End Region

#Region "Event Handlers"
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Setting DialogResult ends a modal dialog; an MDI child has to be closed explicitly
        ' instead.
        If MdiParent Is Nothing Then
            DialogResult = DialogResult.OK
        Else
            Me.Close()
        End If
    End Sub


    Private Sub frmHelpAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GARMEREX.Infrastructure.Utilities.Controls.RightAlignFixLabels(Me)
    End Sub


    Private Sub cmdSystemInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSystemInfo.Click
        Dim DefaultPath As String = Nothing
        Dim key As RegistryKey
        'get the path from the registry
        key = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Shared Tools\MSINFO")
        ' Without the key the path stays Nothing, File.Exists returns False, and the not-found
        ' message appears.
        If Not key Is Nothing Then
            DefaultPath = Convert.ToString(key.GetValue("Path", ""))
            key.Close()
        End If

        If File.Exists(DefaultPath) Then
            System.Diagnostics.Process.Start(DefaultPath)
        Else
            MessageBox.Show("The Microsoft System Information Application could not be found", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub lblMessage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMessage.Click
    End Sub

#End Region
End Class
#End Region '"Class frmHelpAbout"
