' Lets the user choose an image file for each of four report logo positions, preview it and toggle
' transparency, then writes the choices back to the CLogo passed in. SetupForm copies each
' position's image, transparency flag and file path into m_objLogoItem, and the handlers edit only
' that array. The combo's selected index and the enum's integer value both index the same array,
' so they must agree. Nothing reaches the CLogo until OK, which clears or sets every position and
' then calls Update.
Option Strict On
Imports System.Text
Imports GARMEREX.Infrastructure.Utilities.ReportFunctions.ReportUtils

Public Class frmLogo
    Inherits Utilities.frmTemplateButtonsOnBottom

  Private Structure LogoItem
    Public Logo As Image
    Public Filename As String
    Public MakeTransparent As Boolean
  End Structure

  ''' <summary>
  ''' One entry per position, indices 0 to 3, filled in by SetupForm and edited by the event
  ''' handlers.
  ''' </summary>
  Private m_objLogoItem(3) As LogoItem
  Private m_objLogo As CLogo

  Public Sub New(ByVal objLogo As CLogo)

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call

    SetupForm(objLogo)

  End Sub

  Private Sub SetupForm(ByVal objLogo As CLogo)
    ' this called to initialize the items in the list

    Dim eLogo As ReportLogoPosition

    m_objLogo = objLogo

    For eLogo = ReportLogoPosition.Logo1 To ReportLogoPosition.Logo4
      Dim iLogo As Integer = Convert.ToInt32(eLogo)
      m_objLogoItem(iLogo).Logo = m_objLogo.RawLogo(eLogo)
      m_objLogoItem(iLogo).MakeTransparent = m_objLogo.MakeTransparent(eLogo)
      Dim sLogoFileName As String = m_objLogo.LogoFileName(eLogo)
      If Not sLogoFileName Is Nothing AndAlso sLogoFileName.Length > 0 Then
        m_objLogoItem(iLogo).Filename = IO.Path.Combine(m_objLogo.LogoDirectory, sLogoFileName)
      Else
        ' With no stored file name, the position's enum name becomes the file name, so the path is
        ' never empty. OK will pass it to SetLogo unless Clear is used first.
        m_objLogoItem(iLogo).Filename = IO.Path.Combine(m_objLogo.LogoDirectory, eLogo.ToString)
      End If
    Next

    SetupDisplay()

  End Sub

  Private Sub SetupDisplay()

    Dim eLogo As ReportLogoPosition

    ' Populate the combo box
    For eLogo = ReportLogoPosition.Logo1 To ReportLogoPosition.Logo4
      cboLogo.AddItem(eLogo.ToString, Convert.ToString(CInt(eLogo)))
    Next

    ' Selecting the first item raises SelectedIndexChanged, which paints that logo and sets the
    ' checkbox during construction.
    cboLogo.SelectedIndex = 0

  End Sub

  Private Sub frmLogo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Dim sbMessage As New StringBuilder
    sbMessage.Append("Please note, once you save the logos, they will be copied to: ")
    ' Uses the directory part of the report database path.
    sbMessage.Append(IO.Path.GetDirectoryName(m_objLogo.Parent.ReportDatabase))
    sbMessage.Append(" which will become the source of the logos.")
    lblWarning.Text = sbMessage.ToString
  End Sub

  Private Sub cmdLogo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLogo.Click

    ' The current path seeds the dialog's file name and initial folder.
    Dim sFilename As String = m_objLogoItem(cboLogo.SelectedIndex).Filename
    With dlgOpen
      .AddExtension = True
      .CheckPathExists = True
      .CheckFileExists = True
      .DefaultExt = "BMP"
      .FileName = sFilename
      .InitialDirectory = IO.Path.GetDirectoryName(sFilename)
      .Multiselect = False
      .Title = "Select Logo File"
      .ValidateNames = True
      .Filter = "All Image Files (*.bmp, *.gif, *.jpg, *.jpeg, *.png, *.ico)|*.bmp;*.gif;*.jpg;*.jpeg;*.png;*.ico|All Files (*.*)|*.*"
      .FilterIndex = 0
      If (.ShowDialog = DialogResult.OK) Then
        ' Get file name and display image
        m_objLogoItem(cboLogo.SelectedIndex).Filename = .FileName
        ' The new image is loaded and stored right away, but it reaches the CLogo only when OK is
        ' pressed.
        m_objLogoItem(cboLogo.SelectedIndex).Logo = Utilities.Drawing.ImageFromFile(.FileName)
        picLogo.Image = m_objLogoItem(cboLogo.SelectedIndex).Logo
      End If
    End With

  End Sub

  Private Sub cboLogo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLogo.SelectedIndexChanged
    Using objGraphics As System.Drawing.Graphics = picLogo.CreateGraphics
      PaintLogo(objGraphics)
    End Using
    ' Setting Checked raises CheckedChanged, which writes the same flag back and repaints.
    chkMakeTransparent.Checked = m_objLogoItem(cboLogo.SelectedIndex).MakeTransparent
  End Sub

  Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
    Dim eLogo As ReportLogoPosition
    Dim iLogo As Integer

    For eLogo = ReportLogoPosition.Logo1 To ReportLogoPosition.Logo4
      iLogo = Convert.ToInt32(eLogo)
      ' A position has an empty file name only after Clear, so only cleared positions are removed.
      If m_objLogoItem(iLogo).Filename Is Nothing OrElse m_objLogoItem(iLogo).Filename.Length = 0 Then
        m_objLogo.ClearLogo(eLogo)
      Else
        m_objLogo.SetLogo(eLogo, m_objLogoItem(iLogo).Filename, m_objLogoItem(iLogo).MakeTransparent, Nothing, True)
      End If
    Next
    ' Runs after all four positions have been set or cleared.
    m_objLogo.Update()
  End Sub

  Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click

    Dim iLogo As Integer = cboLogo.SelectedIndex
    m_objLogoItem(iLogo).Filename = Nothing
    If Not m_objLogoItem(iLogo).Logo Is Nothing Then
      ' Disposed before the reference is dropped, and the picture box's image is also cleared, so
      ' nothing keeps using it.
      m_objLogoItem(iLogo).Logo.Dispose()
    End If
    m_objLogoItem(iLogo).Logo = Nothing
    picLogo.Image = Nothing
    Using objGraphics As System.Drawing.Graphics = picLogo.CreateGraphics
      PaintLogo(objGraphics)
    End Using

  End Sub

  Private Sub picLogo_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picLogo.Paint
    PaintLogo(e.Graphics)
  End Sub

  Private Sub PaintLogo(ByVal objGraphics As System.Drawing.Graphics)

    Dim iLogo As Integer

    ' Clears first, so a position without an image shows only the background colour.
    objGraphics.Clear(picLogo.BackColor)
    If Not m_objLogoItem(cboLogo.SelectedIndex).Logo Is Nothing Then
      iLogo = cboLogo.SelectedIndex
      If m_objLogoItem(iLogo).MakeTransparent Then
        ' A transparent copy is made on every paint and disposed right after drawing; the stored
        ' image stays unchanged.
        Using objTransparent As Image = Utilities.Drawing.TransparentImage(m_objLogoItem(iLogo).Logo)
          objGraphics.DrawImage(objTransparent, picLogo.ClientRectangle)
        End Using
      Else
        ' Drawn stretched to fill the picture box's client area.
        objGraphics.DrawImage(m_objLogoItem(iLogo).Logo, picLogo.ClientRectangle)
      End If
    End If

  End Sub

  Private Sub chkMakeTransparent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMakeTransparent.CheckedChanged
    ' Stores the flag for the selected position only and repaints it at once.
    m_objLogoItem(cboLogo.SelectedIndex).MakeTransparent = chkMakeTransparent.Checked
    Using objGraphics As System.Drawing.Graphics = picLogo.CreateGraphics
      PaintLogo(objGraphics)
    End Using
  End Sub

End Class
