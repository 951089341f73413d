Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.IO

Public Class Drawing
	
	''' <summary>
	''' Images count as equal only when their BMP encodings match byte for byte, so header fields
	''' and pixel format matter as well as the pixels.
	''' </summary>
	Public Shared Function CompareImages(ByVal objImage1 As Image, ByVal objImage2 As Image) As Boolean
		Dim objMStream1 As New MemoryStream
		Dim objMStream2 As New MemoryStream
		Dim byteFile1 As Byte()
		Dim byteFile2 As Byte()
		Dim nByte As Integer
		
		objImage1.Save(objMStream1, System.Drawing.Imaging.ImageFormat.Bmp)
		objImage2.Save(objMStream2, System.Drawing.Imaging.ImageFormat.Bmp)
		
		' The length check must come first; the loop below indexes the second array by the first
		' array's length.
		If objMStream1.Length <> objMStream2.Length Then Return False
		
		byteFile1 = objMStream1.ToArray
		byteFile2 = objMStream2.ToArray
		
		For nByte = 0 To byteFile1.Length - 1 Step 1
			If byteFile1(nByte) <> byteFile2(nByte) Then Return False
		Next
		
		Return True
	End Function
	
	''' <summary>
	''' Crops or resizes an image. To use for cropping, set the destination size
	''' to the size of the image region.
	''' </summary>
	'''
	Public Shared Function CropOrResize(ByVal objSource As Image, ByVal objSourceRect As Rectangle, _
			ByVal objDestSize As Size) As Image
		
		Return CropOrResize(objSource, objSourceRect.Left, objSourceRect.Top, _
							objSourceRect.Width, objSourceRect.Height, _
							objDestSize.Width, objDestSize.Height)
		
	End Function
	
	''' <summary>
	''' Crops or resizes an image. To use for cropping, set the destination size
	''' to the size of the image region.
	''' </summary>
	'''
	Public Shared Function CropOrResize(ByVal objSource As Image, _
										ByVal nSourceLeft As Int32, ByVal nSourceTop As Int32, _
										ByVal nSourceWidth As Int32, ByVal nSourceHeight As Int32, _
			 ByVal nDestinationWidth As Int32, ByVal nDestinationHeight As Int32) As System.Drawing.Image
		
		' Source coordinates are pixels; the region is scaled to fill the destination. Example: a
		' 100x50 region into 100x50 crops, and into 50x25 halves it. The caller owns the returned
		' Bitmap.
		Dim newBmp As New Bitmap(nDestinationWidth, nDestinationHeight)
		Dim graphicsObj As Graphics = Graphics.FromImage(newBmp)
		Dim rectDest As Rectangle
		
		With graphicsObj
			.CompositingQuality = CompositingQuality.HighQuality
			.SmoothingMode = SmoothingMode.HighQuality
			.InterpolationMode = InterpolationMode.HighQualityBicubic
		End With
		
		rectDest = New Rectangle(0, 0, nDestinationWidth, nDestinationHeight)
		
		graphicsObj.DrawImage(objSource, rectDest, _
				nSourceLeft, nSourceTop, nSourceWidth, nSourceHeight, _
				GraphicsUnit.Pixel)
		graphicsObj.Dispose()
		
		Return newBmp
		
	End Function
	
	''' <summary>
	''' A known colour with the same ARGB value is returned in preference, so the colour keeps its
	''' name. System colours are skipped because their value follows the desktop theme. The first
	''' match in KnownColor order wins.
	''' </summary>
	Public Shared Function ToColor(ByVal nValue As Int32) As Color
		Dim c As Color = Color.FromArgb(nValue)
		Dim cK As Color
		Dim szColor As String
		
		For Each szColor In System.Enum.GetNames(GetType(KnownColor))
			cK = Color.FromName(szColor)
			If Not cK.IsSystemColor AndAlso cK.ToArgb = nValue Then
				Return cK
			End If
		Next szColor
		
		Return c
	End Function
	
	''' <summary>
	''' The colour's name is lost here; ToColor recovers it only for non-system known colours.
	''' </summary>
	Public Shared Function FromColor(ByVal objColor As Color) As Int32
		
		Return objColor.ToArgb
		
	End Function
	
	''' <summary>
	''' Performs font creation. If direct creation from the parameters fails and one
	''' or more of the binary parameters are TRUE then they will be disabled in the
	''' order that they are disabled below.
	''' </summary>
	'''
	Public Shared Function CreateFont(ByVal szFontFamily As String, _
										ByVal sFontSize As Single, _
										ByVal bBold As Boolean, ByVal bUnderline As Boolean, _
										ByVal bItalic As Boolean, ByVal bStrikeout As Boolean) As Font
		
		' When the family lacks the requested style, the flags are adjusted and the call repeats
		' with the new set.
		Dim fs As FontStyle = Drawing.GetFontStyle(bBold, bUnderline, bItalic, bStrikeout)
		Dim fnt As Font
		Dim ff As New FontFamily(szFontFamily)
		
		If ff.IsStyleAvailable(fs) Then
			'-- the exact font is available...use it
			fnt = New Font(ff, sFontSize, fs)
		Else
			' A family without a regular face gets the first style it has, tried in the order
			' bold, underline, italic, strikeout.
			If fs = FontStyle.Regular Then
				'-- life is about to get interesting. It is a best guess case here
				Const conTieFix As Boolean = True
				
				If conTieFix = ff.IsStyleAvailable(FontStyle.Bold) Then
					'-- tie breaker goes to the bold style
					bBold = True
				ElseIf conTieFix = ff.IsStyleAvailable(FontStyle.Underline) Then
					'-- tie breaker goes to the underline style
					bUnderline = True
				ElseIf conTieFix = ff.IsStyleAvailable(FontStyle.Italic) Then
					'-- tie breaker goes to the italic style
					bItalic = True
				ElseIf conTieFix = ff.IsStyleAvailable(FontStyle.Strikeout) Then
					'-- tie breaker goes to the strike style
					bStrikeout = True
				End If
				
				'-- with the chosen best-bet case font determined, recurse for the result
				fnt = CreateFont(szFontFamily, sFontSize, bBold, bUnderline, bItalic, bStrikeout)
			Else
				'-- disable any non-regular font style that isn't supported
				If bBold AndAlso Not ff.IsStyleAvailable(FontStyle.Bold) Then
					bBold = False
				End If
				
				If bUnderline AndAlso Not ff.IsStyleAvailable(FontStyle.Underline) Then
					bUnderline = False
				End If
				
				If bItalic AndAlso Not ff.IsStyleAvailable(FontStyle.Italic) Then
					bItalic = False
				End If
				
				If bStrikeout AndAlso Not ff.IsStyleAvailable(FontStyle.Strikeout) Then
					bStrikeout = False
				End If
				
				If Drawing.GetFontStyle(bBold, bUnderline, bItalic, bStrikeout) = fs Then
					If bBold Then
						bBold = False
					ElseIf bUnderline Then
						bUnderline = False
					ElseIf bItalic Then
						bItalic = False
					Else
						bStrikeout = False
					End If
				End If
				
				'-- recurse
				fnt = CreateFont(szFontFamily, sFontSize, bBold, bUnderline, bItalic, bStrikeout)
			End If
		End If
		
		Return fnt
	End Function
	
	''' <summary>
	''' With no flag set, the result is FontStyle.Regular.
	''' </summary>
	Public Shared Function GetFontStyle(ByVal bBold As Boolean, ByVal bUnderline As Boolean, _
											ByVal bItalic As Boolean, ByVal bStrike As Boolean) As FontStyle
		Dim fs As FontStyle = FontStyle.Regular
		
		'-- compute the font style...ignore any error conditions,
		'-- assume regular if no flag is set
		If bBold Then
			fs = fs Or FontStyle.Bold
		End If
		
		If bUnderline Then
			fs = fs Or FontStyle.Underline
		End If
		
		If bItalic Then
			fs = fs Or FontStyle.Italic
		End If
		
		If bStrike Then
			fs = fs Or FontStyle.Strikeout
		End If
		
		Return fs
	End Function
	
	
	''' <summary>
	''' Returns a new Bitmap and leaves the input untouched; Nothing in gives Nothing out.
	''' </summary>
	Public Shared Function TransparentImage(ByVal objImage As Image) As Image
		Dim objMStream As MemoryStream
		Dim objBmp As Bitmap
		
		If Not objImage Is Nothing Then
			' Only an exact Bitmap is cloned. Any other Image type is first rendered through a BMP
			' stream.
			If objImage.GetType Is GetType(Bitmap) Then
				'smile...the world wasn't perfect
				objBmp = CType(objImage.Clone, Bitmap)
			Else
				'bummer...image wasn't a bitmap. sloppy history, clean it up
				objMStream = New MemoryStream()
				objImage.Save(objMStream, System.Drawing.Imaging.ImageFormat.Bmp)
				objMStream.Position = 0
				objBmp = CType(Bitmap.FromStream(objMStream), Bitmap)
			End If
			
			' Every pixel with the same colour as the top-left pixel becomes transparent,
			' including pixels inside the picture.
			objBmp.MakeTransparent(objBmp.GetPixel(0, 0))
			Return objBmp
		End If
		
		Return Nothing
	End Function
	
	Public Shared Function ImageFromFile(ByVal szFilename As String) As Image
		' FileShare.ReadWrite lets the file be read while another process has it open for writing.
		Dim objStrm As New FileStream(szFilename, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
		Dim objMStrm As New MemoryStream()
		
		' The whole file is copied into memory and the file is closed, so the returned image holds
		' no handle on the file.
		IO.StreamCopy(objMStrm, objStrm)
		objStrm.Close()
		objStrm = Nothing
		objMStrm.Position = 0

		' The image decodes from this MemoryStream, which is kept rather than closed here.
		Return Image.FromStream(objMStrm)

	End Function
	
End Class
