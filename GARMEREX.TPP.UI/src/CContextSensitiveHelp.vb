' Opens topics of a compiled HTML Help file through the HtmlHelpW entry point of hhctrl.ocx. The
' constructor resolves the help file and an XML map file against the startup folder, taking names
' from the application settings or defaults, and loads the map's Help table keyed on Form.
' ShowContextHelp finds the active form's type name, looks up its Topic number and opens that
' context id. ShowHelp opens a given file without a topic. Setting ContextFile reloads the map at
' once, while HelpFile is only read when help is shown.
Imports System.IO
Imports System.Data
Imports System.Configuration
Public Class CContextSensitiveHelp

#Region "Literals"
    ''' <summary>
    ''' HTML Help command that opens a topic by its numeric context id.
    ''' </summary>
    Private Const HH_HELP_CONTEXT = &HF%
#End Region

#Region "Data Members"
    Private m_szHelpFile As String
    Private m_szContextFile As String
    Private m_dtHelp As DataTable
    Private Const mc_szTableName As String = "Help"
    Private Const mc_szColumnNameForm As String = "Form"
    Private Const mc_szColumnNameTopic As String = "Topic"
#End Region

#Region "Public Properties"
    Public Property HelpFile() As String
        Get
            Return m_szHelpFile
        End Get
        Set(ByVal Value As String)
            m_szHelpFile = Value
        End Set
    End Property

    Public Property ContextFile() As String
        Get
            Return m_szContextFile
        End Get
        Set(ByVal Value As String)
            m_szContextFile = Value
            LoadContextInformation()
        End Set
    End Property
#End Region

#Region "API call"
    Declare Unicode Function HtmlHelp Lib "hhctrl.ocx" Alias "HtmlHelpW" (ByVal hwnd As IntPtr, ByVal filename As String, ByVal cmd As Integer, ByVal data As Integer) As IntPtr

#End Region

#Region "Constructor/Destructor"
    Public Sub New()


        'determine the location of the help file
        'set the values accordingly
        Dim szValue As String

        szValue = ConfigurationSettings.AppSettings("GARMEREX.TPP.UI.HelpFile")
        If szValue Is Nothing OrElse szValue.Length = 0 Then
            szValue = "tpp2004.chm"
        End If
        m_szHelpFile = System.IO.Path.Combine(Application.StartupPath, szValue)

        szValue = ConfigurationSettings.AppSettings("GARMEREX.TPP.UI.HelpContextSensitiveInfo")
        If szValue Is Nothing OrElse szValue.Length = 0 Then
            ' The default map name is the default help file name with an .xml extension, even when
            ' HelpFile is configured.
            szValue = String.Format("{0}.xml", System.IO.Path.GetFileNameWithoutExtension("tpp2004.chm"))
        End If
        ' Path.Combine returns a configured absolute path unchanged.
        m_szContextFile = System.IO.Path.Combine(Application.StartupPath, szValue)

        LoadContextInformation()

    End Sub

#End Region

#Region "Private Methods"
    Private Sub LoadContextInformation()
        If File.Exists(m_szContextFile) Then
            Try
                ' Cleared first, so a failed reload leaves no table from an earlier file.
                m_dtHelp = Nothing
                Dim ds As New DataSet
                ds.ReadXml(m_szContextFile)

                If ds.Tables.Contains(mc_szTableName) Then
                    m_dtHelp = ds.Tables(mc_szTableName).Copy
                    ' A duplicate or missing Form value throws, and the catch leaves no table,
                    ' which turns context help off; a map without a Help table also leaves
                    ' Nothing.
                    m_dtHelp.PrimaryKey = New DataColumn() {m_dtHelp.Columns(mc_szColumnNameForm)}
                End If
            Catch
                m_dtHelp = Nothing
            End Try
        Else
            m_dtHelp = Nothing
        End If
    End Sub
#End Region

#Region "Public Methods"

    Public Sub ShowHelp(ByVal szFile As String)
        ' Command 0 displays the file's default topic, with no owner window.
        HtmlHelp(IntPtr.Zero, szFile, &H0%, 0)
    End Sub

    Public Function ShowContextHelp(ByVal frmHelpShow As Form) As Boolean

        Dim szFullTypeName As String

        ' If the given form is the active one, its active MDI child is used, or the form itself;
        ' otherwise the active form is used. With no active form, the name stays Nothing and the
        ' lookup is skipped.
        If Not frmHelpShow Is Nothing Then
            If Not Form.ActiveForm() Is Nothing Then
                If frmHelpShow.Equals(Form.ActiveForm()) Then
                    If Not frmHelpShow.ActiveMdiChild Is Nothing Then
                        szFullTypeName = frmHelpShow.ActiveMdiChild.GetType.FullName
                    Else
                        szFullTypeName = frmHelpShow.GetType.FullName
                    End If
                Else
                    szFullTypeName = Form.ActiveForm().GetType.FullName
                End If
            End If
        End If

        ' The ShowForm setting displays the type name found, which is the value the map's Form
        ' column must hold.
        If Not ConfigurationSettings.AppSettings("ShowForm") Is Nothing Then
            MessageBox.Show(szFullTypeName)
        End If

        If Not m_dtHelp Is Nothing AndAlso Not szFullTypeName Is Nothing AndAlso szFullTypeName.Length > 0 Then
            Dim dtr As DataRow = m_dtHelp.Rows.Find(szFullTypeName)

            If dtr Is Nothing Then
                Return False
            Else
                Dim szTopic As String = dtr(mc_szColumnNameTopic).ToString
                Dim dblTopic As Double
                ' The integer check rejects "12a" or "1.5" before Convert.ToInt32; "1040" opens
                ' context id 1040.
                If Not szTopic Is Nothing AndAlso szTopic.Length > 0 _
                    AndAlso Double.TryParse(szTopic, Globalization.NumberStyles.Integer, Globalization.CultureInfo.CurrentCulture, dblTopic) Then

                    Try
                        HtmlHelp(IntPtr.Zero, m_szHelpFile, HH_HELP_CONTEXT, Convert.ToInt32(szTopic))
                        ' True only when the call returns without throwing; every other path
                        ' reaches End Function and returns the Boolean default, False.
                        Return True
                    Catch
                        'nothing
                    End Try
                End If
            End If
        End If

    End Function
#End Region


End Class
