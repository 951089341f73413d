' Lets the user edit one logo image and transparency flag for each TPPScorecardLogo value.
' SetupForm copies each logo and flag from the CLogo into a local array indexed by the enum's
' integer value. The combo box selection decides which entry the open, clear and transparency
' controls change and which one is drawn in the picture box. Changes stay in the array until OK
' writes every entry back to the CLogo and calls Update.
Option Strict On
Option Explicit On

Imports GARMEREX.Infrastructure.Utilities.Drawing
Imports GARMEREX.Infrastructure.Utilities

Friend Class frmLogo

    Public Sub New(ByVal objLogo As CLogo)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(objLogo)
    End Sub

    Private Structure LogoItem
        Dim Logo As Image
        Dim MakeTransparent As Boolean
    End Structure

    ''' <summary>
    ''' Four slots, indexed 0 to 3, so every TPPScorecardLogo value must fall in that range; the
    ''' combo's SelectedIndex is used as the same index, so the list order must match the enum
    ''' values.
    ''' </summary>
    Private m_objLogoItem(3) As LogoItem
    Private m_objLogo As CLogo

    Private Sub SetupForm(ByVal objLogo As CLogo)
        m_objLogo = objLogo

        Dim objLogoItem As TPPScorecardLogo

        For Each objLogoItem In [Enum].GetValues(GetType(TPPScorecardLogo))
            With m_objLogoItem(CInt(objLogoItem))
                .Logo = m_objLogo.Item(objLogoItem).Logo
                .MakeTransparent = m_objLogo.Item(objLogoItem).MakeTransparent
            End With
        Next objLogoItem

        cboLogo.LoadFromEnum(GetType(TPPScorecardLogo), True)

    End Sub

    Private Sub cmdLogo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLogo.Click
        With dlgOpen
            .AddExtension = True
            .CheckPathExists = True
            .CheckFileExists = True
            .DefaultExt = "BMP"
            .Multiselect = False
            .Title = "Select Logo File"
            .ValidateNames = True
            .Filter = "All Image Files (*.bmp, *.gif, *.jpg, *.jpeg, *.png, *.ico)|*.bmp;*.gif;*.jpg;*.jpeg;*.png;*.ico|" & _
                      "All Files (*.*)|*.*"
            .FilterIndex = 0
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' Only the selected entry's image is replaced and its transparency flag is kept;
                ' the CLogo itself is not touched until OK.
                m_objLogoItem(cboLogo.SelectedIndex).Logo = GARMEREX.Infrastructure.Utilities.Drawing.ImageFromFile(.FileName)
                ' The Paint handler then clears the box and redraws the image stretched to the
                ' client area, applying transparency if the flag is set.
                picLogo.Image = m_objLogoItem(cboLogo.SelectedIndex).Logo
            End If
        End With
    End Sub

#Region " Paint Functions "

    Private Sub cboLogo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLogo.SelectedIndexChanged
        ' Draws at once through a temporary Graphics; later repaints come from picLogo_Paint.
        Using objGraphics As Graphics = picLogo.CreateGraphics()
            PaintLogo(objGraphics)
        End Using
        ' Changing the check box raises CheckedChanged only when the value differs, which writes
        ' the same flag back and repaints.
        chkMakeTransparent.Checked = m_objLogoItem( _
         cboLogo.SelectedIndex).MakeTransparent
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim objLogo As TPPScorecardLogo

        For Each objLogo In [Enum].GetValues(GetType(TPPScorecardLogo))
            With m_objLogoItem(CInt(objLogo))
                ' An entry with no image clears the matching CLogo item rather than storing
                ' Nothing.
                If .Logo Is Nothing Then
                    m_objLogo.Item(objLogo).Clear()
                Else
                    m_objLogo.Item(objLogo).Logo = .Logo
                    m_objLogo.Item(objLogo).MakeTransparent = .MakeTransparent
                End If
            End With
        Next objLogo

        ' Called once, after all entries have been written back.
        m_objLogo.Update()
    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        Dim iIndex As Int32 = cboLogo.SelectedIndex
        If Not m_objLogoItem(iIndex).Logo Is Nothing Then
            ' The old image is disposed before its reference is dropped; the flag is then reset so
            ' the empty entry is not marked transparent.
            m_objLogoItem(iIndex).Logo.Dispose()
        End If
        m_objLogoItem(iIndex).Logo = Nothing
        picLogo.Image = Nothing
        m_objLogoItem(iIndex).MakeTransparent = False
        Using objGraphics As Graphics = picLogo.CreateGraphics()
            PaintLogo(objGraphics)
        End Using
    End Sub

    Private Sub picLogo_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picLogo.Paint
        PaintLogo(e.Graphics)
    End Sub

    Private Sub PaintLogo(ByVal objGraphics As Graphics)
        ' Clearing first leaves a blank box when the selected entry has no image.
        objGraphics.Clear(picLogo.BackColor)

        If Not m_objLogoItem(cboLogo.SelectedIndex).Logo Is Nothing Then
            With m_objLogoItem(cboLogo.SelectedIndex)
                If .MakeTransparent Then
                    ' A transparent copy is built for each paint and disposed straight after
                    ' drawing, so the stored Logo stays unchanged and the flag can be turned off
                    ' again.
                    Using objTransparent As Image = TransparentImage(.Logo)
                        objGraphics.DrawImage(objTransparent, picLogo.ClientRectangle)
                    End Using
                Else
                    objGraphics.DrawImage(.Logo, picLogo.ClientRectangle)
                End If
            End With
        End If

    End Sub

    Private Sub chkMakeTransparent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMakeTransparent.CheckedChanged
        ' Only the selected entry's flag changes, and it is redrawn at once.
        m_objLogoItem(cboLogo.SelectedIndex).MakeTransparent = chkMakeTransparent.Checked
        Using objGraphics As Graphics = picLogo.CreateGraphics()
            PaintLogo(objGraphics)
        End Using
    End Sub

#End Region

End Class
