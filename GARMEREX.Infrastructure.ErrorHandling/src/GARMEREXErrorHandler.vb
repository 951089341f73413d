' Handles unhandled exceptions from Windows Forms threads and the application domain by showing a
' modal error dialog, and exits the application when that dialog returns Abort. The dialog
' receives this handler instance along with the sender, the application name and the exception.
' WriteToLogFile appends one Error element per call to an XML file named by LogFile, keeping every
' record inside a single root element by rewriting its closing tag each time. Any failure while
' logging is swallowed.
Option Strict On
Option Explicit On 

Imports System
Imports System.IO
Imports System.Xml
Imports System.Text
Imports System.Windows.Forms

Public Class GARMEREXErrorHandler
#Region "private fields"
    Private m_szApplication As String
    Private m_szLogFile As String
    Const mc_szRootTag As String = "GARMEREXErrors"
#End Region


#Region "constructor"
    Public Sub New(ByVal ApplicationName As String)
        m_szApplication = ApplicationName
    End Sub
#End Region

#Region "properties"
    Public Property LogFile() As String
        Get
            Return m_szLogFile
        End Get
        Set(ByVal Value As String)
            m_szLogFile = Value
        End Set
    End Property
#End Region

#Region "methods"
    ''' <summary>
    ''' Matches the Application.ThreadException signature. Any dialog result other than Abort simply
    ''' returns, so the application keeps running.
    ''' </summary>
    Public Sub ErrorHandler(ByVal sender As Object, ByVal t As System.Threading.ThreadExceptionEventArgs)
        Dim frmDialog As frmGARMEREXErrorHandler
        Dim nResponse As DialogResult

        frmDialog = New frmGARMEREXErrorHandler(Me, sender, m_szApplication, t.Exception)
        nResponse = frmDialog.ShowDialog()
        frmDialog.Close()
        frmDialog.Dispose()
        If nResponse = DialogResult.Abort Then
            Application.Exit()
        End If
    End Sub

    ''' <summary>
    ''' Matches the AppDomain.UnhandledException signature. The CType throws InvalidCastException if
    ''' ExceptionObject is not an Exception.
    ''' </summary>
    Public Sub ErrorHandler(ByVal sender As Object, ByVal e As System.UnhandledExceptionEventArgs)
        Dim frmDialog As frmGARMEREXErrorHandler
        Dim nResponse As DialogResult

        frmDialog = New frmGARMEREXErrorHandler(Me, sender, m_szApplication, CType(e.ExceptionObject, Exception))
        nResponse = frmDialog.ShowDialog()
        frmDialog.Close()
        frmDialog.Dispose()
        If nResponse = DialogResult.Abort Then
            Application.Exit()
        End If
    End Sub
    Public Sub WriteToLogFile(ByVal szSource As String, ByVal szObject As String, ByVal szMethod As String, ByVal szDetails As String, ByVal nResponse As System.Windows.Forms.DialogResult)
        ' Logging is optional: with no LogFile set, nothing is written and no error is raised.
        If m_szLogFile Is Nothing OrElse m_szLogFile.Length = 0 Then
            Exit Sub
        End If

        Dim fsExceptionLog As FileStream = Nothing
        Try
            ' OpenOrCreate keeps existing content and starts at position 0, so an empty length
            ' reliably means a new file.
            fsExceptionLog = New FileStream(m_szLogFile, FileMode.OpenOrCreate)
            Dim bLogFileIsNew As Boolean = (fsExceptionLog.Length = 0)
            If Not bLogFileIsNew Then
                ' Seeks back over the closing root tag so the new record overwrites it;
                ' "</GARMEREXErrors>" is 14 + 3 = 17 bytes in ASCII. This relies on the file
                ' ending exactly with that tag, with no trailing newline.
                fsExceptionLog.Position = fsExceptionLog.Length - 3 - mc_szRootTag.Length
            End If
            Dim xmlExceptionLog As XmlTextWriter = New XmlTextWriter(fsExceptionLog, Encoding.ASCII)

            With xmlExceptionLog
                If bLogFileIsNew Then
                    .WriteStartElement(mc_szRootTag)
                End If
                .WriteStartElement("Error")
                .WriteAttributeString("App", m_szApplication)
                .WriteAttributeString("Source", szSource)
                .WriteAttributeString("Date", XmlConvert.ToString(DateTime.Now))
                .WriteAttributeString("Object", szObject)
                .WriteAttributeString("Method", szMethod)
                .WriteAttributeString("Details", szDetails)
                .WriteAttributeString("Response", nResponse.ToString())
                .WriteEndElement()
                If bLogFileIsNew Then
                    .WriteEndElement()
                Else
                    ' The root element was opened by an earlier call and not by this writer, so
                    ' WriteEndElement has no open element to close here; the tag is restored as
                    ' raw text.
                    .WriteRaw(String.Format("</{0}>", mc_szRootTag))
                End If
                ' Closing the writer also closes the underlying stream.
                .Close()
            End With

        Catch
            ' do nothing :(
        Finally
            ' Ensures the file handle is released even when opening the writer or writing throws.
            If Not fsExceptionLog Is Nothing Then
                fsExceptionLog.Close()
            End If
        End Try
    End Sub
#End Region
End Class
