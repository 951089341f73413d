' Shows an exception in a modal dialog and lets the user quit, carry on, copy a text report to the
' clipboard or print it. The constructor runs SetupForm, which fills the labels and text boxes
' from the exception and keeps the exception itself. Quit and Continue set DialogResult to Abort
' or Ignore, which closes the modal form and hands that value to the caller. Copy and Print build
' the same report from the filled controls, so SetupForm must run before either.
Imports System.Text
Friend Class frmGARMEREXErrorHandler

    ''' <summary>
    ''' InitializeComponent has to come before SetupForm, which writes into the controls it creates.
    ''' The sender argument is passed along, but SetupForm does not read it.
    ''' </summary>
    Public Sub New(ByVal sender As Object, ByVal szApplication As String, ByVal ex As Exception)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        SetupForm(sender, szApplication, ex)

    End Sub

    ''' <summary>
    ''' Kept so the copied report can append the exception's full ToString text.
    ''' </summary>
    Private m_objEX As Exception

    ''' <summary>
    ''' TargetSite can be Nothing, for example for an exception that was never thrown. In that case
    ''' the method and object fields are left unchanged.
    ''' </summary>
    Private Sub SetupForm(ByVal sender As Object, ByVal szApplication As String, ByVal ex As Exception)

        Me.Text = "GARMEREX Error Handling - " & szApplication
        lblApplication.Text = szApplication
        lblSource.Text = ex.Source
        If ex.TargetSite IsNot Nothing Then
            txtMethod.Text = ex.TargetSite.ToString
            If ex.TargetSite.DeclaringType IsNot Nothing Then lblObject.Text = ex.TargetSite.DeclaringType.ToString
        End If
        txtDetails.Text = ex.ToString
        m_objEX = ex

    End Sub

    Private Sub cmdQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQuit.Click

        'App will terminate
        Me.DialogResult = Windows.Forms.DialogResult.Abort

    End Sub

    ''' <summary>
    ''' Ignore tells the code that showed the dialog to carry on rather than end.
    ''' </summary>
    Private Sub cmdContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdContinue.Click

        Me.DialogResult = Windows.Forms.DialogResult.Ignore

    End Sub

    ''' <summary>
    ''' Label captions are padded with spaces so the values line up in a monospaced view. Date/Time
    ''' records when the copy was made, not when the error occurred. Passing True to SetDataObject
    ''' keeps the text on the clipboard after the application exits.
    ''' </summary>
    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click

        Dim sb As New System.Text.StringBuilder
        With sb
            .Append("GARMEREX Error Handling Report")
            .Append(ControlChars.CrLf)
            .Append(ControlChars.CrLf)
            .Append("Application: ")
            .Append(lblApplication.Text)
            .Append(ControlChars.CrLf)
            .Append("Source:      ")
            .Append(lblSource.Text)
            .Append(ControlChars.CrLf)
            .Append("Date/Time:   ")
            .Append(Date.Now.ToString)
            .Append(ControlChars.CrLf)
            .Append("Object:      ")
            .Append(lblObject.Text)
            .Append(ControlChars.CrLf)
            .Append("Method:      ")
            .Append(txtMethod.Text)
            .Append(ControlChars.CrLf)
            .Append("Details: ")
            .Append(ControlChars.CrLf)
            .Append(m_objEX.ToString)
        End With
        Clipboard.SetDataObject(sb.ToString, True)

    End Sub

    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click

        ' Prints to the default printer without a dialog. Print runs the PrintPage handler before
        ' it returns, so the document can be disposed right away.
        Dim pd As New Printing.PrintDocument()
        AddHandler pd.PrintPage, AddressOf pd_PrintPage
        pd.Print()
        pd.Dispose()

    End Sub

    ''' <summary>
    ''' The title sits at the top margin, and the first row is two header-line heights below it.
    ''' Each later row moves down one header-font height. For a height of 16, rows fall at top+32,
    ''' top+48, top+64 and so on. Values start 75 units right of the left margin.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim yPos As Single = 0
        Dim lineCount As Integer = 0
        Dim leftMargin As Single = ev.MarginBounds.Left
        Dim topMargin As Single = ev.MarginBounds.Top
        Dim printFont As Font = New Font("Arial", 10, FontStyle.Regular)
        Dim printFontHeader As Font = New Font("Arial", 10, FontStyle.Bold Or FontStyle.Underline)
        Dim printBrush As Brush = Brushes.Black
        Dim sf As New StringFormat

        ev.Graphics.DrawString("GARMEREX Error Handling Report", printFontHeader, printBrush, leftMargin, topMargin)
        lineCount += 2
        yPos = topMargin + (lineCount * printFontHeader.GetHeight(ev.Graphics))

        ev.Graphics.DrawString("Date/Time: ", printFont, printBrush, leftMargin, yPos)
        ev.Graphics.DrawString(Date.Now.ToString, printFont, printBrush, leftMargin + 75, yPos, sf)
        lineCount += 1
        yPos += printFontHeader.GetHeight(ev.Graphics)

        ev.Graphics.DrawString("Application: ", printFont, printBrush, leftMargin, yPos)
        ev.Graphics.DrawString(lblApplication.Text, printFont, printBrush, leftMargin + 75, yPos, sf)
        lineCount += 1
        yPos += printFontHeader.GetHeight(ev.Graphics)

        ev.Graphics.DrawString("Source: ", printFont, printBrush, leftMargin, yPos)
        ev.Graphics.DrawString(lblSource.Text, printFont, printBrush, leftMargin + 75, yPos, sf)
        lineCount += 1
        yPos += printFontHeader.GetHeight(ev.Graphics)

        ev.Graphics.DrawString("Object: ", printFont, printBrush, leftMargin, yPos)
        ev.Graphics.DrawString(lblObject.Text, printFont, printBrush, leftMargin + 75, yPos, sf)
        lineCount += 1
        yPos += printFontHeader.GetHeight(ev.Graphics)

        ev.Graphics.DrawString("Method: ", printFont, printBrush, leftMargin, yPos)
        ev.Graphics.DrawString(txtMethod.Text, printFont, printBrush, leftMargin + 75, yPos, sf)
        lineCount += 1
        yPos += printFontHeader.GetHeight(ev.Graphics)

        ev.Graphics.DrawString("Details: ", printFont, printBrush, leftMargin, yPos)
        ' The details are wrapped inside the space from the current row to the bottom margin. Text
        ' that does not fit is not drawn, and only this one page is printed.
        Dim area As New RectangleF(leftMargin + 75, yPos, ev.MarginBounds.Right - leftMargin - 75, ev.MarginBounds.Bottom - yPos)
        ev.Graphics.DrawString(txtDetails.Text, printFont, printBrush, area, sf)

        ' determine if more pages need to be printed
        ev.HasMorePages = False
        ' The fonts and StringFormat are created for each page, so they are disposed here. The
        ' brush is the shared stock Black brush, so it is not disposed.
        printFont.Dispose()
        printFontHeader.Dispose()
        sf.Dispose()

    End Sub
    
End Class
