' Loads up to four association logo bitmaps for the current club, drops duplicate pictures, and
' builds one combined image from the unique ones. The constructor does all the work. It resolves
' the folder and file-name pattern from app settings and loads each association's file. It
' compares each loaded picture with the ones already kept, makes the kept ones transparent, and
' tiles two to four of them onto a new bitmap. Lookups by association number go through a table
' that maps each number to a position in the unique-logo list. The instance owns all the images
' and releases them in Dispose.
Imports System.Drawing.Imaging
Imports System.Configuration

Public Class CLogos
    Implements IDisposable

    Public Const LogoWidthDefault As Integer = 120
    Public Const LogoHeightDefault As Integer = 120
    ''' <summary>
    ''' Holds a new tiled bitmap when two or more logos exist, the first unique logo itself when
    ''' only one exists, or Nothing when none loaded.
    ''' </summary>
    Private m_objImageCombined As Image
    ''' <summary>
    ''' Unique logos after transparency, in the order first seen; positions in this list are what
    ''' m_objHashNumbers stores.
    ''' </summary>
    Private m_objArrayLogos As ArrayList
    ''' <summary>
    ''' Maps an association number to its position in m_objArrayLogos. Numbers that are zero or
    ''' negative, or whose file was missing, have no entry.
    ''' </summary>
    Private m_objHashNumbers As Hashtable
    ''' <summary>
    ''' The club's four association numbers; Association1 to Association4 read indexes 0 to 3.
    ''' </summary>
    Private m_nAssoc() As Integer
    Private m_nLogoWidth As Integer
    Private m_nLogoHeight As Integer
    Private m_szImagePath As String
    Private m_dtClub As DataTable
    Private Const mc_szLogoFile As String = "aa{0:00}0001.bmp"
    Private Const mc_szVariableAppPath As String = "%APPPATH%"
    Private Const mc_szDefaultAppPath As String = "%APPPATH%\Logos"
    ''' <summary>
    ''' The images handed out by the properties are the same objects disposed here, so callers must
    ''' not use them afterwards.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_objImageCombined Is Nothing Then m_objImageCombined.Dispose()
        m_objImageCombined = Nothing
        If Not m_objArrayLogos Is Nothing Then
            For Each objLogo As Image In m_objArrayLogos
                objLogo.Dispose()
            Next
        End If
        m_objArrayLogos = Nothing
    End Sub
    ''' <summary>
    ''' A width or height of zero or less falls back to 120. These two values size only the combined
    ''' bitmap; every tile drawn into it is fixed at 60 by 50.
    ''' </summary>
    Public Sub New(Optional ByVal nLogoWidth As Integer = LogoWidthDefault, Optional ByVal nLogoHeight As Integer = LogoHeightDefault)
        MyBase.New()
        If nLogoWidth <= 0 Then
            m_nLogoWidth = LogoWidthDefault
        Else
            m_nLogoWidth = nLogoWidth
        End If
        If nLogoHeight <= 0 Then
            m_nLogoHeight = LogoHeightDefault
        Else
            m_nLogoHeight = nLogoHeight
        End If
        Dim szImagePath As String = ConfigurationSettings.AppSettings("GARMEREX.TPP.UI.Logos.Path")
        If szImagePath Is Nothing OrElse szImagePath.Length = 0 Then
            szImagePath = mc_szDefaultAppPath
        End If
        ' With the default setting and a startup path of C:\App, this gives C:\App\Logos.
        szImagePath = szImagePath.Replace(mc_szVariableAppPath, System.Windows.Forms.Application.StartupPath)
        ' Collapses any doubled backslash left by the substitution, keeping a leading network
        ' share prefix.
        Dim bNetworkPath As Boolean = szImagePath.StartsWith("\\")
        szImagePath = szImagePath.Replace("\\", "\")
        ' Example: \\srv\\Logos becomes \srv\Logos after the replace, and \\srv\Logos once the
        ' prefix is restored.
        If bNetworkPath Then szImagePath = "\" & szImagePath
        m_szImagePath = szImagePath
        Dim objClub As BusinessLayer.CClubNumber = g_objTPP.ClubNumber
        ' The pattern is passed to String.Format with the association number, so the default turns
        ' 7 into aa070001.bmp and 123 into aa1230001.bmp.
        Dim szFile As String = ConfigurationSettings.AppSettings("GARMEREX.TPP.UI.Logos.File")
        If szFile Is Nothing OrElse szFile.Length = 0 Then
            szFile = mc_szLogoFile
        End If
        m_objArrayLogos = New ArrayList
        m_objHashNumbers = New Hashtable
        Dim objListImages As New ArrayList
        With Me
            Dim nAssoc As Integer() = {objClub.AssociationNumber1, objClub.AssociationNumber2, objClub.AssociationNumber3, objClub.AssociationNumber4}
            .m_nAssoc = nAssoc
        End With

        ' Build a list of unique images
        Dim objImage As Image
        Dim objImageCompare As Image
        Dim szPathFile As String
        Dim nLast As Integer
        Dim bFound As Boolean
        ' Example: numbers 5, 8, 5 and 0, where files 5 and 8 hold the same picture. 5 is kept at
        ' position 0 and 8 matches it, so 8 also maps to 0. The second 5 is already mapped and
        ' skipped, and 0 is ignored, leaving one unique logo.
        For Each nLogo As Integer In m_nAssoc
            If nLogo > 0 Then
                szPathFile = System.IO.Path.Combine(m_szImagePath, String.Format(szFile, nLogo))
                If System.IO.File.Exists(szPathFile) Then
                    If Not m_objHashNumbers.ContainsKey(nLogo) Then
                        objImage = GARMEREX.Infrastructure.Utilities.Drawing.ImageFromFile(szPathFile)
                        bFound = False
                        nLast = 0
                        ' nLast counts the entries compared before a match, so on a hit it equals
                        ' the matching entry's position.
                        For Each objImageCompare In objListImages
                            bFound = GARMEREX.Infrastructure.Utilities.Drawing.CompareImages(objImage, objImageCompare)
                            If bFound Then Exit For
                            nLast += 1
                        Next
                        If Not bFound Then
                            objListImages.Add(objImage)
                            m_objHashNumbers.Add(nLogo, objListImages.Count - 1)
                        Else
                            m_objHashNumbers.Add(nLogo, nLast)
                        End If
                    End If
                End If
            End If
        Next

        ' Add only unique images
        Dim objImageTransparent As Image
        ' Images are appended in the order they were collected, so positions in objListImages stay
        ' valid for m_objArrayLogos and the hash. The source is disposed only when the transparent
        ' version is a different object.
        For Each objImage In objListImages
            objImageTransparent = GARMEREX.Infrastructure.Utilities.Drawing.TransparentImage(objImage)
            m_objArrayLogos.Add(objImageTransparent)
            If Not objImageTransparent Is objImage Then objImage.Dispose()
        Next

        Dim nCount As Integer = m_objArrayLogos.Count

        ' With no logos, the combined image stays Nothing. At most four logos can exist, because
        ' only four association numbers are read.
        If nCount = 1 Then
            ' Only one image. Nothing to combine.
            m_objImageCombined = m_objArrayLogos(0)
        ElseIf nCount > 1 Then
            ' Combine images.
            m_objImageCombined = New System.Drawing.Bitmap(m_nLogoWidth, m_nLogoHeight)
            Dim objImage1 As Image = m_objArrayLogos(0)
            Dim objImage2 As Image = m_objArrayLogos(1)
            Dim objImage3 As Image
            Dim objImage4 As Image
            If m_objArrayLogos.Count >= 3 Then
                objImage3 = m_objArrayLogos(2)
            End If
            If m_objArrayLogos.Count >= 4 Then
                objImage4 = m_objArrayLogos(3)
            End If
            ' Each tile is the whole source image scaled to 60 by 50, whatever its proportions.
            objImage1 = GARMEREX.Infrastructure.Utilities.Drawing.CropOrResize(objImage1, 0, 0, objImage1.Width, objImage1.Height, 60, 50)
            objImage2 = GARMEREX.Infrastructure.Utilities.Drawing.CropOrResize(objImage2, 0, 0, objImage2.Width, objImage2.Height, 60, 50)
            If Not objImage3 Is Nothing Then
                objImage3 = GARMEREX.Infrastructure.Utilities.Drawing.CropOrResize(objImage3, 0, 0, objImage3.Width, objImage3.Height, 60, 50)
            End If
            If Not objImage4 Is Nothing Then
                objImage4 = GARMEREX.Infrastructure.Utilities.Drawing.CropOrResize(objImage4, 0, 0, objImage4.Width, objImage4.Height, 60, 50)
            End If
            Dim objGraphic As Graphics = Graphics.FromImage(m_objImageCombined)
            With m_objArrayLogos
                ' Placement on the default 120 by 120 canvas: two logos sit top-left and
                ' bottom-right. Three put the first centred on top at x 30 and the other two side
                ' by side below. Four fill a two-by-two grid, with the first two in the left
                ' column and the next two in the right.
                Select Case .Count
                    Case 2
                        objGraphic.DrawImage(objImage1, 0, 0)
                        objGraphic.DrawImage(objImage2, 60, 50)
                    Case 3
                        objGraphic.DrawImage(objImage1, 30, 0)
                        objGraphic.DrawImage(objImage2, 0, 50)
                        objGraphic.DrawImage(objImage3, 60, 50)
                    Case Is >= 4
                        objGraphic.DrawImage(objImage1, 0, 0)
                        objGraphic.DrawImage(objImage2, 0, 50)
                        objGraphic.DrawImage(objImage3, 60, 0)
                        objGraphic.DrawImage(objImage4, 60, 50)
                End Select
            End With
            objGraphic.Dispose()
            ' Scaled copies are disposed only when they are not the stored logos themselves, so
            ' the stored logos stay usable.
            If Not objImage1 Is m_objArrayLogos(0) Then objImage1.Dispose()
            If Not objImage2 Is m_objArrayLogos(1) Then objImage2.Dispose()
            If Not objImage3 Is Nothing AndAlso Not objImage3 Is m_objArrayLogos(2) Then objImage3.Dispose()
            If Not objImage4 Is Nothing AndAlso Not objImage4 Is m_objArrayLogos(3) Then objImage4.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Stretches the given pixel rectangle of the source onto a new bitmap of the destination size,
    ''' using bicubic interpolation. The aspect ratio is not kept, so a 200 by 100 rectangle drawn
    ''' to 60 by 50 is squeezed horizontally. The source is left untouched, and the caller owns the
    ''' returned bitmap.
    ''' </summary>
    Public Shared Function CropOrResize(ByVal objSource As Image, ByVal nSourceLeft As Integer, ByVal nSourceTop As Integer, ByVal nSourceWidth As Integer, ByVal nSourceHeight As Integer, ByVal nDestinationWidth As Integer, ByVal nDestinationHeight As Integer) As Image
        ' Create an empty Bitmap Image to draw into
        Dim objTarget As New System.Drawing.Bitmap(nDestinationWidth, nDestinationHeight)
        ' make a graphics object from objTarget
        Dim g As Graphics = Graphics.FromImage(objTarget)
        ' Set the drawing quality of the Graphics object to the highest ( optional )
        With g
            .CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality
            .SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
            .InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
        End With
        ' Now draw the image into the target
        Dim objRectangleTarget As New Rectangle(0, 0, nDestinationWidth, nDestinationHeight)
        g.DrawImage(objSource, objRectangleTarget, nSourceLeft, nSourceTop, nSourceWidth, nSourceHeight, GraphicsUnit.Pixel)
        g.Dispose()
        Return objTarget
    End Function
    Public ReadOnly Property LogoWidth() As Integer
        Get
            Return m_nLogoWidth
        End Get
    End Property
    Public ReadOnly Property LogoHeight() As Integer
        Get
            Return m_nLogoHeight
        End Get
    End Property
    ''' <summary>
    ''' Indexes the unique-logo list; any position outside 0 to Count minus 1 gives Nothing.
    ''' </summary>
    Default Public ReadOnly Property LogoByPosition(ByVal nPos As Integer) As Image
        Get
            If nPos >= 0 AndAlso nPos < m_objArrayLogos.Count Then
                Return m_objArrayLogos(nPos)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Associations that share one picture return the same Image object, and numbers that were not
    ''' loaded give Nothing.
    ''' </summary>
    Public ReadOnly Property Logo(ByVal nAssociationNumber As Integer) As Image
        Get
            If m_objHashNumbers.ContainsKey(nAssociationNumber) Then
                Dim nPos As Integer = CType(m_objHashNumbers(nAssociationNumber), Integer)
                Return m_objArrayLogos(nPos)
            Else
                Return Nothing
            End If
        End Get
    End Property
    Public ReadOnly Property AssociationCombined() As Image
        Get
            Return m_objImageCombined
        End Get
    End Property
    Public ReadOnly Property LogoPath() As String
        Get
            Return m_szImagePath
        End Get
    End Property
    ''' <summary>
    ''' Uses the numbers captured in the constructor; a zero number, or one whose file was missing,
    ''' gives Nothing.
    ''' </summary>
    Public ReadOnly Property Association1() As Image
        Get
            Return Logo(m_nAssoc(0))
        End Get
    End Property
    Public ReadOnly Property Association2() As Image
        Get
            Return Logo(m_nAssoc(1))
        End Get
    End Property
    Public ReadOnly Property Association3() As Image
        Get
            Return Logo(m_nAssoc(2))
        End Get
    End Property
    Public ReadOnly Property Association4() As Image
        Get
            Return Logo(m_nAssoc(3))
        End Get
    End Property
End Class
