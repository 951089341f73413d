' Shared helpers for this plug-in's forms. They provide a nesting-aware wait cursor, sentinel and
' abbreviation constants, and the internet connection method, which is kept as an enum name in a
' global preference. They also map a one-letter gender code to TPPGender.
Option Strict On
Option Explicit On

Imports GARMEREX.TPP.Infrastructure

Friend Module modInterfaceES

    Public Sub SetWaitCursor(ByVal bOn As Boolean)
        ' Static, so the count persists between calls. Two On calls followed by one Off leave a
        ' count of 1 and the wait cursor stays; the second Off restores the default. Extra Off
        ' calls clamp the count at 0.
        Static s_nCount As Integer
        If bOn Then
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            s_nCount += 1
        Else
            s_nCount -= 1
            If s_nCount <= 0 Then
                s_nCount = 0
                System.Windows.Forms.Cursor.Current = Cursors.Default
            End If
        End If
    End Sub


    Public Const gc_decNoIndex As Decimal = 999D
    Public Const gc_dtDateNull As Date = #12/31/1899#
    Public Const gc_decNoDiff As Decimal = 9999D

    Public Const gc_szNone As String = "<None>"
    Public Const gc_szNoIndex As String = "NH"
    Public Const gc_nNone As Integer = -1

    Public Const gc_szGenderAbbrMen As String = "M"
    Public Const gc_szGenderAbbrWomen As String = "F"
    Public Const gc_szGenderAbbrMixed As String = "X"

    Public Property ConnectMethod() As GARMEREX.Infrastructure.Internet.GARMEREXConnectionMethod
        Get
            Dim szGC As String = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetConnectionMethod)
            ' A missing, misspelled or differently cased name makes Enum.Parse throw, and the
            ' getter then falls back to LAN.
            Try
                Return CType(System.Enum.Parse(GetType(GARMEREX.Infrastructure.Internet.GARMEREXConnectionMethod), szGC), GARMEREX.Infrastructure.Internet.GARMEREXConnectionMethod)
            Catch ex As Exception
                Return GARMEREX.Infrastructure.Internet.GARMEREXConnectionMethod.LAN
            End Try
        End Get
        Set(ByVal ghc As GARMEREX.Infrastructure.Internet.GARMEREXConnectionMethod)
            ' The name is stored so that the getter can parse it back.
            TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetConnectionMethod) = ghc.ToString
        End Set
    End Property

    Public Function ConvertGender(ByVal szGender As String) As TPPGender
        Dim obj As TPPGender
        ' ToUpper accepts lower-case letters, so "m" gives Male. A code that matches nothing
        ' returns TPPGender's zero value, because obj is never assigned. A Nothing argument
        ' throws.
        Select Case szGender.ToUpper
            Case gc_szGenderAbbrMen
                obj = TPPGender.Male
            Case gc_szGenderAbbrWomen
                obj = TPPGender.Female
            Case gc_szGenderAbbrMixed
                obj = TPPGender.Mixed
        End Select
        Return obj
    End Function


End Module
