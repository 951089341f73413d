' Shared helpers for the player import and export forms. They split a line into fields, either by
' a delimiter with quote handling or at fixed column positions. They also show the format and
' wizard dialogs modally and return the user's choice, read the saved global format, and keep a
' nesting wait cursor. Each dialog helper creates, shows and reads its form, then closes and
' disposes it. The wait cursor relies on module-level state that every caller shares.
Imports System.Collections
Imports GARMEREX.Infrastructure.Utilities
Imports Microsoft.VisualBasic

Module modPlayerImportExport

    Public Const gc_szNone As String = "<None>"
    Public Const gc_szNoIndex As String = "NH"
    Public Const gc_nNone As Integer = -1
    Public Const gc_chrQuote As Char = Chr(34)
    Public Const gc_szSkip As String = "(Skip)"

    Public Const gc_decNoIndex As Decimal = 999
    Public Const gc_decNoDiff As Decimal = 9999
    Public Const gc_dtDateNull As Date = #12/31/1899#

    ''' <summary>
    ''' Count of SetWaitCursor(True) calls that no False call has matched yet.
    ''' </summary>
    Private m_SetWaitCount As Integer

    Public Function DelimitText(ByVal szLine As String, ByVal chrDelim As Char) As String()
        'technically, this function should only be getting called when comma delimited file is first opened
        'for subsequent modifications, usually working with ArrayList rather than string[]

        'text readers automatically breaks into lines, then calls this function to split into columns
        Dim aszColumns() As String = szLine.Split(New Char() {chrDelim})

        'need to handle possible embedded commas
        Dim aszList As New ArrayList()
        Dim i As Int32
        Dim szJoined As String
        ' A field that begins with a quote keeps taking in the next pieces, with the split-off
        ' delimiter put back, until the joined text ends with a quote. For example, for a,"b,c",d
        ' split on commas, the pieces a, "b, c" and d become a, "b,c" and d.
        For Each szValue As String In aszColumns
            i += 1
            szJoined += szValue
            If szJoined IsNot Nothing AndAlso szJoined.Length > 0 AndAlso szJoined.Chars(0) = gc_chrQuote Then
                'check if end of quoted string
                If szJoined.Chars(szJoined.Length - 1) = gc_chrQuote Then
                    aszList.Add(szJoined)
                    szJoined = Nothing
                Else
                    szJoined += chrDelim
                End If
            Else
                aszList.Add(szJoined)
                szJoined = Nothing
            End If
        Next

        'reset string array
        Dim aszColumns2() As String = CType(aszList.ToArray(GetType(String)), String())
        ' Each field loses one leading and one trailing quote, and doubled quotes become single,
        ' so "say ""hi""" becomes say "hi". The doubling rule also applies to fields that were
        ' never quoted.
        For i = 0 To aszColumns2.Length - 1
            szJoined = aszColumns2(i)
            If szJoined IsNot Nothing AndAlso szJoined.Length > 0 Then
                If szJoined.Chars(0) = gc_chrQuote Then szJoined = szJoined.Substring(1)
                If szJoined.Chars(szJoined.Length - 1) = gc_chrQuote Then szJoined = szJoined.Substring(0, szJoined.Length - 1)
                szJoined = szJoined.Replace(Chr(34) + Chr(34), Chr(34))
                aszColumns2(i) = szJoined
            End If
        Next
        Return aszColumns2
    End Function


    ''' <summary>
    ''' nColumnBreaks holds ascending end offsets, at least nMaxSize - 1 of them. Each column runs
    ''' from the previous break to the next, and the last column takes the rest of the line.
    ''' </summary>
    Public Function FixedLengthText(ByVal szLine As String, ByVal nColumnBreaks() As Integer, ByVal nMaxSize As Integer) As String()
        Dim aszColumns(nMaxSize - 1) As String
        Dim i As Integer
        Dim j As Integer
        Dim nPosition As Integer

        ' With no breaks, the whole line goes into column 0 and the other columns stay Nothing.
        If nColumnBreaks Is Nothing OrElse nColumnBreaks.Length = 0 Then
            aszColumns(0) = szLine
        Else
            j = 0
            For i = 0 To nMaxSize - 1
                If i = nMaxSize - 1 Then
                    If szLine.Length >= j Then
                        aszColumns(i) = szLine.Substring(j)
                    End If
                Else
                    ' The check uses the previous break, so a short line stops early. For AB with
                    ' breaks 3 and 5 and nMaxSize 3, column 0 is AB, then 2 < 3 exits and leaves
                    ' columns 1 and 2 Nothing. ABCDEFGH gives ABC, DE and FGH.
                    If szLine.Length < nPosition Then Exit For
                    nPosition = nColumnBreaks(i)
                    aszColumns(i) = szLine.Substring(j, Math.Min(nPosition, szLine.Length) - j)
                    j = nPosition
                End If
            Next
        End If

        Return aszColumns
    End Function

    Public Function PlayerDisplayImportExportFormat(ByVal objTPP As TPPPlayerImportExport, Optional ByVal szFormat As String = Nothing, Optional ByVal bTemplate As Boolean = False) As String
        Dim frmFormat As frmImportExportFormat
        Dim bResult As Boolean
        frmFormat = New frmImportExportFormat(objTPP, CImportExport.FormatMethods.Players, szFormat, bTemplate)
        bResult = (Forms.SetupModalDialog(frmFormat, False, Nothing) = DialogResult.OK)
        ' The chosen format is read before the form is closed and disposed. On any result other
        ' than OK, the function returns Nothing.
        If bResult Then
            PlayerDisplayImportExportFormat = frmFormat.FormatCreated
        End If
        frmFormat.Close()
        frmFormat.Dispose()
        frmFormat = Nothing
    End Function

    Public Function PlayerDisplayImportExportFormatWizard(ByVal objTPP As TPPPlayerImportExport, ByVal objIE As CImportExport, Optional ByVal szFormat As String = Nothing, Optional ByVal nFormat As CImportExport.FormatTypes = CImportExport.FormatTypes.CommaDelimited, Optional ByRef szFile As String = Nothing, Optional ByVal bTemplate As Boolean = False) As String
        Dim frmFormat As frmPlayerImportWizard

        Dim bResult As Boolean
        frmFormat = New frmPlayerImportWizard(objTPP, objIE, szFormat, nFormat, szFile, bTemplate)
        bResult = (Forms.SetupModalDialog(frmFormat, False, Nothing) = DialogResult.OK)
        ' szFile receives the wizard's file name only on OK. Otherwise the caller's value stays
        ' and Nothing is returned.
        If bResult Then
            PlayerDisplayImportExportFormatWizard = frmFormat.FormatName
            szFile = frmFormat.FileName
        End If
        frmFormat.Close()
        frmFormat.Dispose()
        frmFormat = Nothing
    End Function


    ''' <summary>
    ''' The format chosen last for every tournament (saved by frmPlayerExport or frmPlayerImport after
    ''' a good run): the export format when bExport, else the import format. Empty when none is saved.
    ''' </summary>
    Public Function GlobalExportFormat(ByVal objHost As GARMEREX.TPP.Infrastructure.PlugIn.ITPPHost, ByVal bExport As Boolean) As String
        If bExport Then
            Return GARMEREX.TPP.Infrastructure.TPPGlobalPreferences.PreferenceGlobal(GARMEREX.TPP.Infrastructure.TPPGlobalStringPreferences.PlayerExportFormat)
        Else
            Return GARMEREX.TPP.Infrastructure.TPPGlobalPreferences.PreferenceGlobal(GARMEREX.TPP.Infrastructure.TPPGlobalStringPreferences.ImportFormat)
        End If
    End Function

    Public Sub SetWaitCursor(ByVal bOn As Boolean)
        If bOn Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            m_SetWaitCount += 1
        Else
            m_SetWaitCount -= 1
            ' Calls nest: after On, On, Off the wait cursor stays, and only the Off that brings
            ' the count to zero restores the default. Extra Off calls are held at zero instead of
            ' going negative.
            If m_SetWaitCount <= 0 Then
                m_SetWaitCount = 0
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End If
        End If
    End Sub

End Module
