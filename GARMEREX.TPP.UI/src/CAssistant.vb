' Shows a balloon hint next to whichever control has focus in the application's active form, with
' text and title taken from an XML file keyed by form type and control name. The constructor loads
' that table, reads the balloon's appearance from the application settings, builds the balloon and
' hooks Application.Idle. On each idle pass, IdleHandler picks the active form and SetControlInfo
' compares its focused control with the one seen last. On a change it hides the balloon and shows
' a new one when a row supplies text. UseAssistant and Dispose unhook the idle handler through
' ActivateHandler, whose flag prevents a second subscription.
Imports System.IO
Imports System.Configuration
Public Class CAssistant
    Implements IDisposable

    ''' <summary>
    ''' Built once in the constructor and reused for every hint; SetControlInfo changes its text,
    ''' title, parent and display settings for each focused control.
    ''' </summary>
    Private WithEvents m_objBalloon As GARMEREX.Infrastructure.Controls.GARMEREXBalloonPopup

#Region "Constants"
    Private Const mc_szConfigurationRoot As String = "GARMEREX.TPP.UI.Balloon."
    Private Const mc_szConfigurationOpacity As String = "GARMEREX.TPP.UI.Balloon.Opacity"
    Private Const mc_szConfigurationForeColor As String = "GARMEREX.TPP.UI.Balloon.ForeColor"
    Private Const mc_szConfigurationBackColor As String = "GARMEREX.TPP.UI.Balloon.BackColor"
    Private Const mc_szConfigurationAlignment As String = "GARMEREX.TPP.UI.Balloon.Alignment"
    Private Const mc_szConfigurationMaxWidth As String = "GARMEREX.TPP.UI.Balloon.MaxWidth"
    Private Const mc_szConfigurationTimeout As String = "GARMEREX.TPP.UI.Balloon.Timeout"
    Private Const mc_szConfigurationToolTipIcon As String = "GARMEREX.TPP.UI.Balloon.ToolTipIcon"
    'possible configuation through file strings
    Private Const mc_szXMLInfoFile As String = "TPPClient.AssistantInfo.XML"
    Private Const mc_szXMLInfoFieldForm As String = "Form"
    Private Const mc_szXMLInfoFieldControl As String = "Ctl"
    Private Const mc_szXMLInfoFieldText As String = "Text"
    Private Const mc_szXMLInfoFieldTitle As String = "Title"
#End Region

#Region "Data Member"
    ''' <summary>
    ''' Stays Nothing when the XML file is missing or fails to load, and then SetControlInfo does
    ''' nothing.
    ''' </summary>
    Private m_dtInfo As DataTable
    ''' <summary>
    ''' Last form and control handled by SetControlInfo; the next idle pass compares against them by
    ''' reference to detect a change of focus.
    ''' </summary>
    Private m_frm As Form
    Private m_ctl As Control
    ''' <summary>
    ''' True while IdleHandler is subscribed to Application.Idle.
    ''' </summary>
    Private m_bHandlerInPlace As Boolean
    Private m_bUseAssistant As Boolean = True
    Private m_bShowFormName As Boolean = False

    ''' <summary>
    ''' Fraction taken from a percentage setting; it is applied to the balloon only when strictly
    ''' between 0 and 1.
    ''' </summary>
    Private m_dblOpacity As Double = 1 '< 0 to 1
    Private m_objColorFore As Color = Color.FromKnownColor(KnownColor.InfoText)
    Private m_objColorBack As Color = Color.FromKnownColor(KnownColor.Info)
    Private m_nAlignment As GARMEREX.Infrastructure.Controls.GARMEREXBalloonPopup.BalloonAlignment = GARMEREX.Infrastructure.Controls.GARMEREXBalloonPopup.BalloonAlignment.BottomRight
    Private m_nMaxWidth As Integer = 400
    Private m_nToolTipIcon As GARMEREX.Infrastructure.Controls.GARMEREXBalloonPopup.TooltipIcon = GARMEREX.Infrastructure.Controls.GARMEREXBalloonPopup.TooltipIcon.Info
    ''' <summary>
    ''' Passed unchanged to the balloon's TimeDisplay on every show.
    ''' </summary>
    Private m_nTimeout As Integer = 0
    Private m_bDisposed As Boolean = False
#End Region

#Region "Constructor/Destructor"
    Public Sub New()
        'this is for verbose debugging
        If Not ConfigurationSettings.AppSettings("ShowForm") Is Nothing Then
            m_bShowFormName = True
        End If

        ' A failure anywhere in this block stops reading at that point. Settings already read keep
        ' their new values, the others keep their defaults, and the balloon below is still built.
        Try

            Dim szPath As String = System.IO.Path.Combine(Application.StartupPath, mc_szXMLInfoFile)
            If File.Exists(szPath) Then

                'we just want to read the data table dtInfo and create a primary key for it
                '            Loadfile
                '                locate file
                Dim ds As New DataSet
                ds.ReadXml(szPath)
                Dim dt As DataTable = ds.Tables(0)
                ' Keyed on Form and Ctl so SetControlInfo finds one row per form type and control
                ' name. Duplicate pairs or missing columns make this throw, the table is not kept,
                ' and all settings below then keep their defaults.
                dt.PrimaryKey = New DataColumn() {dt.Columns(mc_szXMLInfoFieldForm), dt.Columns(mc_szXMLInfoFieldControl)}
                m_dtInfo = dt

            End If

            '            Retrieve config information (if any)
            '               MaxWidth
            '               Forecolor
            '               BackColor
            '               Alignment
            '               Timeout
            '               ToolTipIcon

            Dim szValue As String
            Dim dbl As Double

            'First, get the opacity (%) - we will use a percentage here for all configuration values

            szValue = ConfigurationSettings.AppSettings(mc_szConfigurationOpacity)
            ' The setting is a percentage parsed in the current culture; for example, "80" gives
            ' 0.8.
            If Double.TryParse(szValue, Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, dbl) Then
                m_dblOpacity = dbl / 100
            End If

            szValue = ConfigurationSettings.AppSettings(mc_szConfigurationMaxWidth)
            ' Integer style accepts "400" but rejects "400.5" or a thousands separator, which
            ' leaves the default; negative values are ignored as well.
            If Double.TryParse(szValue, Globalization.NumberStyles.Integer, Globalization.CultureInfo.CurrentCulture, dbl) Then
                If dbl >= 0 Then
                    m_nMaxWidth = CType(dbl, Integer)
                End If
            End If

            szValue = ConfigurationSettings.AppSettings(mc_szConfigurationTimeout)
            If Double.TryParse(szValue, Globalization.NumberStyles.Integer, Globalization.CultureInfo.CurrentCulture, dbl) Then
                If dbl >= 0 Then
                    m_nTimeout = CType(dbl, Integer)
                End If
            End If

            ' SetColor returns the passed default whenever the setting is absent or unusable.
            m_objColorBack = SetColor(mc_szConfigurationBackColor, m_objColorBack)
            m_objColorFore = SetColor(mc_szConfigurationForeColor, m_objColorFore)

            Try
                ' A missing key passes Nothing to Enum.Parse and an unknown name fails to parse;
                ' both throw and are caught, so the default stays.
                m_nAlignment = CType(System.Enum.Parse(GetType(GARMEREX.Infrastructure.Controls.GARMEREXBalloonPopup.BalloonAlignment), ConfigurationSettings.AppSettings(mc_szConfigurationAlignment)), GARMEREX.Infrastructure.Controls.GARMEREXBalloonPopup.BalloonAlignment)
            Catch
                'nothing
            End Try

            Try
                m_nToolTipIcon = CType(System.Enum.Parse(GetType(GARMEREX.Infrastructure.Controls.GARMEREXBalloonPopup.TooltipIcon), ConfigurationSettings.AppSettings(mc_szConfigurationToolTipIcon)), GARMEREX.Infrastructure.Controls.GARMEREXBalloonPopup.TooltipIcon)
            Catch
                'nothing
            End Try
        Catch
            'nothing
        End Try

        ' The balloon follows its control rather than absolute coordinates. Align, MaxWidth and
        ' TitleIcon are fixed here, while colours, opacity and timeout are applied at each show.
        m_objBalloon = New GARMEREX.Infrastructure.Controls.GARMEREXBalloonPopup
        With m_objBalloon
            .Align = m_nAlignment
            .CenterStem = False
            .MaxWidth = m_nMaxWidth
            .TitleIcon = m_nToolTipIcon
            .Transparent = False
            .UseAbsolutePositioning = False
            .MoveWithControl = True

        End With

        ' m_bUseAssistant starts True, so hints begin on the first idle pass after construction.
        ActivateHandler(True)


    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' The flag is set first, so a second Dispose call does nothing.
        If Not Me.m_bDisposed Then
            Me.m_bDisposed = True
            Me.m_frm = Nothing
            Me.m_ctl = Nothing

            ' Application.Idle is a shared event that keeps this object reachable through the
            ' handler. Unhooking before the balloon is disposed stops IdleHandler from running
            ' against it.
            Me.ActivateHandler(False)

            If Not m_objBalloon Is Nothing Then
                m_objBalloon.Dispose()
                m_objBalloon = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Accepts a known colour name such as "Red", or an "R,G,B" triple such as "100,150,200" that
    ''' becomes opaque with alpha 255; components after the third are ignored.
    ''' </summary>
    Private Function SetColor(ByVal szConfig As String, ByRef objColorDefault As Color) As Color


        Try
            Dim sz As String = ConfigurationSettings.AppSettings(szConfig)

            'for named colors
            Dim col As Color = Color.FromName(sz)
            ' Color.FromName gives alpha 0 for unknown names, which sends the value on to the RGB
            ' parse. "Transparent" also has alpha 0, has no commas, and so ends up as the default.
            If col.A <> 0 Then
                Return col
            End If

            'this is for rgb value like 100,100,100 
            Dim aszRGB As String() = sz.Split(CType(",", Char))
            If Not aszRGB Is Nothing Then
                If aszRGB.Length >= 3 Then
                    ' A component that is not a number, or is outside 0 to 255, throws and is
                    ' caught; for example, "300,0,0" returns the default.
                    Return Color.FromArgb(255, _
                        Convert.ToInt32(aszRGB(0)), _
                        Convert.ToInt32(aszRGB(1)), _
                        Convert.ToInt32(aszRGB(2)))
                End If
            End If
        Catch
            'nothing we'll use default
        End Try

        Return objColorDefault

    End Function

#End Region

#Region "public properties"

    Public Property UseAssistant() As Boolean
        Get
            Return m_bUseAssistant
        End Get
        Set(ByVal Value As Boolean)

            ' The idle hook changes only when the value actually changes; IdleHandler also checks
            ' the flag on every pass.
            If Value <> m_bUseAssistant Then
                ActivateHandler(Value)
            End If

            m_bUseAssistant = Value
        End Set
    End Property

#End Region

#Region "Private Methods"

    Private Sub ActivateHandler(ByVal bActivate As Boolean)
        If bActivate Then
            If Not Me.m_bHandlerInPlace Then
                AddHandler Application.Idle, AddressOf Me.IdleHandler
                Me.m_bHandlerInPlace = True
            End If
        Else
            If m_bHandlerInPlace Then
                RemoveHandler Application.Idle, AddressOf Me.IdleHandler
                Me.m_bHandlerInPlace = False
            End If
        End If
    End Sub
    Private Sub IdleHandler(ByVal sender As Object, ByVal e As EventArgs)


        Dim frmActive As Form

        ' When the main form is the active form, the hint follows its active MDI child, or the
        ' main form itself if it has none. Any other active form, such as a dialog, is used
        ' directly. If no form of the application is active, frmActive stays Nothing and nothing
        ' happens.
        If Me.m_bUseAssistant AndAlso Not modGlobals.g_frmMain Is Nothing Then

            If Not Form.ActiveForm() Is Nothing Then

                If modGlobals.g_frmMain.Equals(Form.ActiveForm()) Then
                    If Not modGlobals.g_frmMain.ActiveMdiChild Is Nothing Then
                        frmActive = modGlobals.g_frmMain.ActiveMdiChild
                    Else
                        frmActive = modGlobals.g_frmMain
                    End If
                Else
                    frmActive = Form.ActiveForm()
                End If

            End If

            If Not frmActive Is Nothing Then
                SetControlInfo(frmActive)
            End If
        End If

    End Sub

    Private Sub SetControlInfo(ByVal frm As Form)

        ' Needs both the help object global and the loaded hint table; without them every idle
        ' pass has no effect.
        If Not modGlobals.g_objHelp Is Nothing AndAlso Not m_dtInfo Is Nothing Then

            Dim ctl As Control
            Dim bNewForm As Boolean
            Dim szText As String
            Dim szTitle As String

            If Not frm Is Nothing Then
                ctl = frm.ActiveControl
            End If

            ' A form change is detected by reference: a switch from or to Nothing, or a different
            ' form instance, counts as new.
            If frm Is Nothing And Not Me.m_frm Is Nothing Or _
                Not frm Is Nothing And Me.m_frm Is Nothing Then
                bNewForm = True
            Else
                bNewForm = Not frm Is Me.m_frm
            End If

            ' And binds tighter than Or, so any change of the focused control is added to the form
            ' change. When neither changed, the balloon is left as it is and this idle pass ends.
            bNewForm = bNewForm Or ctl Is Nothing And Not Me.m_ctl Is Nothing Or _
                Not ctl Is Nothing And Me.m_ctl Is Nothing Or _
                Not ctl Is Me.m_ctl

            'update current form/ctrl
            m_ctl = ctl
            ' The current form and control are stored before acting, so the next idle pass
            ' compares against them.
            m_frm = frm

            If bNewForm Then

                ' Any focus change hides the current hint first, so a control without a row ends
                ' up with no balloon.
                If m_objBalloon.IsVisible Then
                    Me.m_objBalloon.Hide()
                End If

                ' No hint is shown for a form named frmReportMenu.
                If Not Me.m_ctl Is Nothing AndAlso m_frm.Name <> "frmReportMenu" Then
                    Dim dtr As DataRow
                    ' The key is the namespace-qualified type name of the form plus the control's
                    ' Name; with no match, text and title stay Nothing.
                    dtr = m_dtInfo.Rows.Find(New Object() {Me.m_frm.GetType.ToString, Me.m_ctl.Name})

                    szText = Nothing
                    szTitle = Nothing

                    If Not dtr Is Nothing Then

                        ' Text and Title columns are optional. A missing column or a null cell
                        ' leaves the value Nothing, and found values are trimmed.
                        If m_dtInfo.Columns.Contains(mc_szXMLInfoFieldText) Then
                            If Not dtr.IsNull(mc_szXMLInfoFieldText) Then
                                szText = dtr(mc_szXMLInfoFieldText).ToString
                                szText = szText.Trim
                            End If
                        End If

                        If m_dtInfo.Columns.Contains(mc_szXMLInfoFieldTitle) Then
                            If Not dtr.IsNull(mc_szXMLInfoFieldTitle) Then
                                szTitle = dtr(mc_szXMLInfoFieldTitle).ToString
                                szTitle = szTitle.Trim
                            End If
                        End If

                    End If

                    ' In ShowForm mode the title is always "type - control", and the text becomes
                    ' that too when the row gives none, so every focused control gets a balloon.
                    If Me.m_bShowFormName Then
                        If GARMEREX.Infrastructure.Utilities.General.StringEmpty(szText) Then
                            szText = Me.m_frm.GetType.ToString & " - " & Me.m_ctl.Name
                        End If
                        szTitle = Me.m_frm.GetType.ToString & " - " & Me.m_ctl.Name
                    End If

                    ' Without text no balloon is shown; a missing title falls back to the form's
                    ' caption.
                    If Not GARMEREX.Infrastructure.Utilities.General.StringEmpty(szText) Then

                        If GARMEREX.Infrastructure.Utilities.General.StringEmpty(szTitle) Then
                            szTitle = Me.m_frm.Text
                        End If

                        m_objBalloon.Title = szTitle
                        m_objBalloon.Text = szText
                        ' Parenting to the focused control, together with MoveWithControl, keeps
                        ' the balloon beside that control.
                        m_objBalloon.Parent = Me.m_ctl

                        ' The default 1, a setting of 100, or 0 leaves the balloon's opacity
                        ' untouched, while a setting of 80 sets it to 0.8.
                        If m_dblOpacity > 0 AndAlso m_dblOpacity < 1 Then
                            m_objBalloon.Opacity = m_dblOpacity
                        End If
                        m_objBalloon.BackColor = Me.m_objColorBack
                        m_objBalloon.ForeColor = Me.m_objColorFore
                        m_objBalloon.TimeDisplay = Me.m_nTimeout
                        m_objBalloon.Show()
                    End If
                End If
            End If
        End If
    End Sub
#End Region

End Class
