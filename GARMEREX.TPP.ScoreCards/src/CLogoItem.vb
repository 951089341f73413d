' Holds one scorecard logo image with a transparency flag, and turns the image into a Base64
' string and back so it can be stored in XML. The item owns its Logo: Dispose, Clear and SetLogo
' dispose the image they drop. ScorecardImage hands out a clone, so callers never share the stored
' image.
Imports System
Imports System.Drawing
Imports System.IO

Public Class CLogoItem
    Implements IDisposable
    Public Logo As Image
    Public MakeTransparent As Boolean
    Public Property SerializedLogo() As String
        Get
            If Logo Is Nothing Then
                Return Nothing
            Else
                Dim objStream As MemoryStream
                objStream = New MemoryStream
                ' Saving in RawFormat keeps the image's original encoding, such as PNG or JPEG, in
                ' the Base64 text.
                Logo.Save(objStream, Logo.RawFormat)
                objStream.Position = 0
                SerializedLogo = Convert.ToBase64String(objStream.ToArray)
            End If
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing OrElse Value.Length = 0 Then
                Logo = Nothing
            Else
                Dim arrBytes() As Byte = Convert.FromBase64String(Value)
                ' The stream is left open because an image made by Image.FromStream needs its
                ' stream for as long as the image lives.
                Dim objStream As MemoryStream = New MemoryStream(arrBytes)
                objStream.Position = 0
                Logo = Image.FromStream(objStream)
            End If
        End Set
    End Property
    Public Sub New(ByVal objLogo As Image, ByVal bTrans As Boolean)
        Logo = objLogo
        MakeTransparent = bTrans
    End Sub
    Public Sub New()
    End Sub
    Public Sub Dispose() Implements System.IDisposable.Dispose
        If Logo Is Nothing = False Then
            Logo.Dispose()
        End If
        Logo = Nothing
    End Sub
    Public Function ScorecardImage() As Image
        ' Returns a clone of the Logo, transparent if requested
        If Logo Is Nothing Then
            Return Nothing
        Else
            Dim objImage As Image
            ' Transparency is applied to the clone only, so the stored Logo and its flag are
            ' unchanged.
            objImage = CType(Logo.Clone, Image)
            If MakeTransparent Then
                Return GARMEREX.Infrastructure.Utilities.Drawing.TransparentImage(objImage)
            Else
                Return objImage
            End If
        End If
    End Function
    Public Sub Clear()
        If Logo Is Nothing Then
            ' Nothing
        Else
            Logo.Dispose()
        End If
        Logo = Nothing
        MakeTransparent = False
    End Sub
    Public Sub SetLogo(ByVal szFile As String, ByVal bMakeTransparent As Boolean)
        ' A file that doesn't exist leaves both Logo and MakeTransparent as they were.
        If System.IO.File.Exists(szFile) Then
            Dim objOld As Image = Logo
            Logo = GARMEREX.Infrastructure.Utilities.Drawing.ImageFromFile(szFile)
            If objOld Is Nothing = False AndAlso Not objOld Is Logo Then
                objOld.Dispose()
            End If
            MakeTransparent = bMakeTransparent
        End If
    End Sub
End Class
