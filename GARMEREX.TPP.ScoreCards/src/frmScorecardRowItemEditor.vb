' Edits the text, colors, font, visibility and alignment of one scorecard row item, or of several
' at once when the multiple flag is set. In that case the text box is disabled and the item's text
' is never overwritten. The constructor calls SetupForm, which fills the alignment and font lists
' and then copies the item's values into the controls. Each "use row" check box handler locks its
' control and shows the owning row's value in it. Only the OK click writes the controls back to
' the item, which the caller then reads through RowItem.
Imports DataDynamics.ActiveReports
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Utilities

Partial Friend Class frmScorecardRowItemEditor

    Private m_objRI As ScorecardRowItem
    ''' <summary>
    ''' True when several items are edited together, so txtText stays disabled and cmdOK_Click skips
    ''' writing Text.
    ''' </summary>
    Private m_bMultiple As Boolean

#Region " Public Properties "

    Public ReadOnly Property RowItem() As ScorecardRowItem
        Get
            Return m_objRI
        End Get
    End Property

#End Region

#Region " Public Methods "


    Public Sub New(ByVal objRI As ScorecardRowItem, ByVal bMultiple As Boolean)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' SetupForm is public, so the same form can be reloaded with another item without being
        ' rebuilt.
        SetupForm(objRI, bMultiple)
    End Sub

    Public Sub SetupForm( _
        ByVal objRI As ScorecardRowItem, _
        ByVal bMultiple As Boolean)

        m_objRI = objRI

        ' The lists are filled before any values are assigned below, so the alignment names and
        ' font entries set later are already present.
        cboAlignment.LoadFromEnum(GetType(TextAlignment), True)
        cboVerticalAlignment.LoadFromEnum(GetType(VerticalTextAlignment), True)
        PopulateGARMEREXComboBoxFonts(cboFont)
        PopulateGARMEREXComboBoxFontSizes(cboSize)

        m_bMultiple = bMultiple

        With m_objRI
            txtText.Enabled = Not bMultiple
            lblText.Enabled = Not bMultiple
            If bMultiple Then
                txtText.Text = Nothing
            Else
                txtText.Text = .Text
            End If

            chkBackColor.Checked = .UseRowBackColor
            ' When the item inherits the row color, the picker is not set here; setting Checked
            ' raises CheckedChanged only when the value actually changes, and that handler is what
            ' shows the row's color.
            If Not .UseRowBackColor Then cboBackColor.Value = .BackColor

            chkForeColor.Checked = .UseRowForeColor
            If Not .UseRowForeColor Then cboForeColor.Value = .ForeColor

            chkBorderColor.Checked = .UseRowBorderColor
            If Not .UseRowBorderColor Then cboBorderColor.Value = .BorderColor

            chkFont.Checked = .UseRowFont
            ' A row font is shown by chkFont_CheckedChanged instead, on the same terms as the
            ' colors above.
            If Not .UseRowFont Then SetFontDisplay(.Font)

            chkVisible.Checked = .Visible

            ' The enum member name is stored as the combo value and parsed back by name in
            ' cmdOK_Click.
            cboAlignment.Value = .TextAlignment.ToString
            cboVerticalAlignment.Value = .VerticalTextAlignment.ToString
        End With
    End Sub

#End Region

#Region " Private Methods "


    Private Sub SetFontDisplay(ByVal objFont As Font)
        With objFont
            cboFont.Text = .FontFamily.Name
            cboSize.Text = .Size.ToString
            chkUnderline.Checked = .Underline
            chkStrikeout.Checked = .Strikeout
            chkBold.Checked = .Bold
            chkItalic.Checked = .Italic
        End With
    End Sub

#End Region

#Region " Event Handlers "

    Private Sub chkBackColor_CheckedChanged( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles chkBackColor.CheckedChanged

        ' Checked means "use the row's value", so the picker is disabled and shows the row's color
        ' for reference.
        Dim bEnabled As Boolean = Not chkBackColor.Checked
        lblBackColor.Enabled = bEnabled
        cboBackColor.Enabled = bEnabled
        If Not bEnabled Then cboBackColor.Value = m_objRI.Row.BackColor
    End Sub

    Private Sub chkBorderColor_CheckedChanged( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles chkBorderColor.CheckedChanged

        Dim bEnabled As Boolean = Not chkBorderColor.Checked
        lblBorderColor.Enabled = bEnabled
        cboBorderColor.Enabled = bEnabled
        If Not bEnabled Then cboBorderColor.Value = m_objRI.Row.BorderColor
    End Sub

    Private Sub chkForeColor_CheckedChanged( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles chkForeColor.CheckedChanged

        Dim bEnabled As Boolean = Not chkForeColor.Checked
        lblForeColor.Enabled = bEnabled
        cboForeColor.Enabled = bEnabled
        If Not bEnabled Then cboForeColor.Value = m_objRI.Row.ForeColor
    End Sub

    Private Sub chkFont_CheckedChanged( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles chkFont.CheckedChanged

        Dim bEnabled As Boolean = Not chkFont.Checked
        grpFont.Enabled = bEnabled
        ' The whole font group is locked and shows the row's font, e.g. a row at Arial 10 bold
        ' fills Arial, 10 and Bold.
        If Not bEnabled Then SetFontDisplay(m_objRI.Row.Font)
    End Sub

    Private Sub cmdOK_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles cmdOK.Click

        With m_objRI
            ' An own color is written only when not inheriting; otherwise the item's stored color
            ' is left as it was.
            .UseRowBackColor = chkBackColor.Checked
            If Not .UseRowBackColor Then .BackColor = cboBackColor.Value

            .UseRowBorderColor = chkBorderColor.Checked
            If Not .UseRowBorderColor Then .BorderColor = cboBorderColor.Value

            .UseRowForeColor = chkForeColor.Checked
            If Not .UseRowForeColor Then .ForeColor = cboForeColor.Value

            .UseRowFont = chkFont.Checked
            If Not .UseRowFont Then
                Dim fltFontSize As Single
                Dim dblFontSize As Double
                ' Parsed with the current culture, so "10.5" under en-US gives 10.5; a blank or
                ' non-numeric entry such as "abc" falls back to the row font's size.
                If Double.TryParse(cboSize.Text, _
                    Globalization.NumberStyles.Float, _
                    Globalization.CultureInfo.CurrentCulture, dblFontSize) Then
                    fltFontSize = Convert.ToSingle(dblFontSize)
                Else
                    fltFontSize = .Row.Font.Size
                End If

                Dim strFont As String
                ' A typed name that matches no list entry leaves SelectedIndex at -1, so the row's
                ' font name is used.
                If cboFont.SelectedIndex < 0 Then
                    strFont = .Row.Font.Name
                Else
                    strFont = cboFont.Text
                End If

                .Font = CreateFont(strFont, fltFontSize, _
                    chkBold.Checked, chkUnderline.Checked, chkItalic.Checked, _
                    chkStrikeout.Checked)
            End If

            .Visible = chkVisible.Checked

            ' In multiple mode the text box was cleared, so writing it would blank every item's
            ' text.
            If Not m_bMultiple Then .Text = txtText.Text
            .TextAlignment = CType([Enum].Parse( _
                GetType(TextAlignment), _
                cboAlignment.Value), TextAlignment)
            .VerticalTextAlignment = CType([Enum].Parse( _
                GetType(VerticalTextAlignment), _
                cboVerticalAlignment.Value), VerticalTextAlignment)

            ' Setting DialogResult on a modal form closes it and tells the caller to read RowItem.
            DialogResult = System.Windows.Forms.DialogResult.OK
        End With
    End Sub

#End Region

End Class
