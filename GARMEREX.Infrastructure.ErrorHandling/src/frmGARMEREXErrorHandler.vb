' A dialog that shows a caught exception's application, source, declaring type, method and full
' text, and lets the user copy, print or email a report. The constructor fills the controls once,
' and the copy, print and email actions read those controls back. The Details part of copied and
' emailed reports comes from the stored exception. Quit and Continue both pass the displayed
' values to the supplied handler's WriteToLogFile and then set DialogResult, which ends the dialog
' when it is shown modally.
Imports System.Drawing.Printing
Imports System.Text

Partial Friend Class frmGARMEREXErrorHandler

    Public Sub New(ByVal objErrorHandler As GARMEREXErrorHandler, ByVal sender As Object, ByVal szApplication As String, ByVal ex As Exception)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' SetupForm has to run after InitializeComponent because it writes into the controls that
        ' call creates.
        Call SetupForm(objErrorHandler, sender, szApplication, ex)

    End Sub

#Region " Form variables "

    ''' <summary>
    ''' The exception is kept so Quit, Continue, copy and email can rebuild its full ToString text
    ''' later.
    ''' </summary>
    Private m_objEX As Exception
    ''' <summary>
    ''' This handler receives the log write when the user picks Quit or Continue.
    ''' </summary>
    Private m_objErrorHandler As GARMEREXErrorHandler

#End Region

#Region " Setup Form "

    Private Sub SetupForm(ByVal objErrorHandler As GARMEREXErrorHandler, ByVal sender As Object, ByVal szApplication As String, ByVal ex As Exception)
        Me.Text = "GARMEREX Error Handling - " & szApplication

        m_objErrorHandler = objErrorHandler

        Me.lblApplication.Text = szApplication
        Me.lblSource.Text = ex.Source
        ' TargetSite can be Nothing, and then the Method and Object controls are left unchanged.
        If Not ex.TargetSite Is Nothing Then
            Me.txtMethod.Text = ex.TargetSite.ToString()

            If Not ex.TargetSite.DeclaringType Is Nothing Then
                Me.lblObject.Text = ex.TargetSite.DeclaringType.ToString
            End If

        End If

        ' Print is disabled when no printer is installed, and cmdPrint_Click checks again when
        ' clicked.
        Me.cmdPrint.Enabled = (PrinterSettings.InstalledPrinters.Count > 0)

        Me.txtDetails.Text = ex.ToString
        m_objEX = ex
    End Sub

#End Region

#Region " Button Clicks "

    Private Sub cmdQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQuit.Click
        ' Logs the displayed values with Abort as the outcome, the same result the caller then
        ' sees.
        m_objErrorHandler.WriteToLogFile(Me.lblSource.Text, Me.lblObject.Text, Me.txtMethod.Text, m_objEX.ToString, Windows.Forms.DialogResult.Abort)
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub cmdContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdContinue.Click
        ' Logs the same values as Quit, but with Ignore as the outcome.
        m_objErrorHandler.WriteToLogFile(Me.lblSource.Text, Me.lblObject.Text, Me.txtMethod.Text, m_objEX.ToString, Windows.Forms.DialogResult.Ignore)
        Me.DialogResult = Windows.Forms.DialogResult.Ignore
    End Sub

#End Region

#Region " Clipboard Text "

    ''' <summary>
    ''' When bIncludeSpace is True, each short label is padded so every value starts at column 13.
    ''' For example, "Source: " is 8 characters plus 5 spaces, and "Date/Time: " is 11 plus 2, both
    ''' matching "Application: ".
    ''' </summary>
    Private Function ClipboardText(ByVal bIncludeSpace As Boolean) As String
        Dim sb As System.Text.StringBuilder
        sb = New System.Text.StringBuilder

        With sb

            .Append("GARMEREX Error Handling Report")
            .Append(ControlChars.CrLf)
            .Append(ControlChars.CrLf)

            .Append("Application: ")
            .Append(Me.lblApplication.Text)
            .Append(ControlChars.CrLf)

            .Append("Source: ")
            If bIncludeSpace = True Then
                .Append("     ")
            End If
            .Append(Me.lblSource.Text)
            .Append(ControlChars.CrLf)

            .Append("Date/Time: ")
            If bIncludeSpace = True Then
                .Append("  ")
            End If
            ' The timestamp is taken when the report is built, not when the exception occurred,
            ' and uses the current culture's format.
            .Append(Date.Now.ToString)
            .Append(ControlChars.CrLf)

            .Append("Object: ")
            If bIncludeSpace = True Then
                .Append("     ")
            End If
            .Append(Me.lblObject.Text)
            .Append(ControlChars.CrLf)

            .Append("Method: ")
            If bIncludeSpace = True Then
                .Append("     ")
            End If
            .Append(Me.txtMethod.Text)
            .Append(ControlChars.CrLf)

            .Append("Details: ")
            .Append(ControlChars.CrLf)
            .Append(m_objEX.ToString)
        End With

        Return sb.ToString
    End Function

#End Region

#Region " Copy "

    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click
        Dim szText As String
        szText = ClipboardText(True)

        ' True keeps the text on the clipboard after the application exits.
        Clipboard.SetDataObject(szText, True)
    End Sub

#End Region

#Region " Print "

    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        If PrinterSettings.InstalledPrinters.Count > 0 Then
            Dim pd As New Drawing.Printing.PrintDocument()
            AddHandler pd.PrintPage, AddressOf pd_PrintPage
            ' Printing uses default printer settings without a dialog, and each page is drawn in
            ' pd_PrintPage.
            pd.Print()
        End If
    End Sub

    ''' <summary>
    ''' Draws one page: a title, five label/value rows with values 75 units right of the left
    ''' margin, then the wrapped details. Because HasMorePages is False, details beyond the bottom
    ''' margin are not printed.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As Drawing.Printing.PrintPageEventArgs)
        Dim fntText As System.Drawing.Font
        Dim fntTitle As System.Drawing.Font
        Dim fbrText As System.Drawing.Brush
        Dim sfText As System.Drawing.StringFormat
        Dim rf As System.Drawing.RectangleF
        Dim nLine As Integer
        Dim nLeft As Single
        Dim nTop As Single
        Dim nLineHeight As Single
        nLeft = ev.MarginBounds.Left
        nTop = ev.MarginBounds.Top
        nLineHeight = 0
        nLine = 0

        fntText = New System.Drawing.Font("Arial", 10, FontStyle.Regular)
        fbrText = System.Drawing.Brushes.Black
        sfText = New System.Drawing.StringFormat()
        fntTitle = New System.Drawing.Font("Arial", 10, FontStyle.Bold Or FontStyle.Underline)

        ev.Graphics.DrawString("GARMEREX Error Handling Report", fntTitle, fbrText, nLeft, nTop)
        nLine = nLine + 2

        ' The first row sits two title-line heights below the top margin, leaving a blank line
        ' after the title. Each later row advances by one title-font height.
        nLineHeight = nTop + nLine * fntTitle.GetHeight(ev.Graphics)
        ev.Graphics.DrawString("Date/Time: ", fntText, fbrText, nLeft, nLineHeight)
        ev.Graphics.DrawString(Date.Now.ToString(), fntText, fbrText, nLeft + 75, nLineHeight, sfText)
        nLine = nLine + 1

        nLineHeight = nLineHeight + fntTitle.GetHeight(ev.Graphics)
        ev.Graphics.DrawString("Application: ", fntText, fbrText, nLeft, nLineHeight)
        ev.Graphics.DrawString(Me.lblApplication.Text, fntText, fbrText, nLeft + 75, nLineHeight, sfText)
        nLine = nLine + 1

        nLineHeight = nLineHeight + fntTitle.GetHeight(ev.Graphics)
        ev.Graphics.DrawString("Source: ", fntText, fbrText, nLeft, nLineHeight)
        ev.Graphics.DrawString(Me.lblSource.Text, fntText, fbrText, nLeft + 75, nLineHeight, sfText)
        nLine = nLine + 1

        nLineHeight = nLineHeight + fntTitle.GetHeight(ev.Graphics)
        ev.Graphics.DrawString("Object: ", fntText, fbrText, nLeft, nLineHeight)
        ev.Graphics.DrawString(Me.lblObject.Text, fntText, fbrText, nLeft + 75, nLineHeight, sfText)
        nLine = nLine + 1

        nLineHeight = nLineHeight + fntTitle.GetHeight(ev.Graphics)
        ev.Graphics.DrawString("Method: ", fntText, fbrText, nLeft, nLineHeight)
        ev.Graphics.DrawString(Me.txtMethod.Text, fntText, fbrText, nLeft + 75, nLineHeight, sfText)
        nLine = nLine + 1

        nLineHeight = nLineHeight + fntTitle.GetHeight(ev.Graphics)
        ev.Graphics.DrawString("Details: ", fntText, fbrText, nLeft, nLineHeight)
        ' The details box spans from the value column to the right margin and down to the bottom
        ' margin. With margins at 100 and 750, its width is 750 - 100 - 75 = 575.
        rf = New RectangleF(nLeft + 75, nLineHeight, ev.MarginBounds.Right - nLeft - 75, ev.MarginBounds.Bottom - nLineHeight)
        ev.Graphics.DrawString(Me.txtDetails.Text, fntText, fbrText, rf, sfText)

        ' The brush is the shared stock Brushes.Black, so only the objects created here are
        ' disposed.
        fntText.Dispose()
        fntTitle.Dispose()
        sfText.Dispose()

        ev.HasMorePages = False

    End Sub

#End Region

#Region " Email "

    Private Sub cmdEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEmail.Click
        ' Email uses the unpadded report layout.
        Dim strText As String = Me.ClipboardText(False)

        Dim strMail As New System.Text.StringBuilder
        With strMail
            .Append("mailto:?")
            .Append("subject=")
            .Append("System Error: ")
            ' % is replaced first so the escapes added afterwards are not encoded again. For
            ' example, "A&B" becomes "A%26B".
            .Append(Me.lblApplication.Text.Replace("%", "%25").Replace("&", "%26").Replace("#", "%23").Replace("?", "%3F"))

            .Append("&body=")
            ' Line breaks are encoded too. Lf is replaced first, so "\r\n" becomes "\r%0A" and
            ' then "%0D%0A".
            .Append(strText.Replace("%", "%25").Replace("&", "%26").Replace("#", "%23").Replace("?", "%3F").Replace(ControlChars.Lf, "%0A").Replace(ControlChars.Cr, "%0D"))

            ' The mailto URI is handed to the shell, which opens whatever handler is registered
            ' for it.
            Process.Start(.ToString)

        End With

    End Sub

#End Region

End Class
