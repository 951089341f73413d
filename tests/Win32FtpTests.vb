Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports NUnit.Framework
Imports GARMEREX.Infrastructure.Internet

''' <summary>
''' The FTP class CGHINFTPWindows through the Windows API stand-in (stubs/Win32) against a local FTP server
''' (Debian's python3-pyftpdlib) that the fixture starts on 127.0.0.1 with one user and folder.
''' </summary>
<TestFixture>
Public Class Win32FtpTests

  Private m_szRoot As String
  Private m_nPort As Integer
  Private m_objServer As Process

  <OneTimeSetUp>
  Public Sub StartServer()
    m_szRoot = Path.Combine(Path.GetTempPath(), "GARMEREXFtp" & Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(m_szRoot)
    ' A free port above 32767: OpenConnection takes any port up to 65535.
    m_nPort = 40000 + Process.GetCurrentProcess().Id Mod 10000
    Do
      Try
        Dim objPort As New TcpListener(IPAddress.Loopback, m_nPort)
        objPort.Start()
        objPort.Stop()
        Exit Do
      Catch ex As SocketException
        m_nPort += 1
      End Try
    Loop
    Dim objStart As New ProcessStartInfo("/usr/bin/python3", String.Format("-m pyftpdlib -i 127.0.0.1 -p {0} -w -d ""{1}"" -u tpp -P secret", m_nPort, m_szRoot))
    objStart.UseShellExecute = False
    objStart.RedirectStandardError = True
    Try
      m_objServer = Process.Start(objStart)
    Catch ex As System.ComponentModel.Win32Exception
      Assert.Ignore("No FTP server: /usr/bin/python3 is missing (apt-get install python3-pyftpdlib).")
    End Try
    For nTry As Integer = 1 To 50
      If m_objServer.HasExited Then Assert.Ignore("No FTP server: python3-pyftpdlib did not start (apt-get install python3-pyftpdlib).")
      Try
        Using objProbe As New TcpClient("127.0.0.1", m_nPort)
          Return
        End Using
      Catch ex As SocketException
        Threading.Thread.Sleep(100)
      End Try
    Next
    Assert.Ignore("No FTP server: python3-pyftpdlib did not answer on 127.0.0.1.")
  End Sub

  <OneTimeTearDown>
  Public Sub StopServer()
    If m_objServer IsNot Nothing AndAlso Not m_objServer.HasExited Then m_objServer.Kill()
    Directory.Delete(m_szRoot, True)
  End Sub

  Private Function Connect(ByVal nMode As CGHINFTPWindows.GHINFTPPassiveType) As CGHINFTPWindows
    Dim objFTP As New CGHINFTPWindows()
    objFTP.PassiveMode = nMode
    objFTP.TransferMode = CGHINFTPWindows.GHINFTPTransferMode.Binary
    objFTP.OpenConnection("127.0.0.1", "tpp", "secret", m_nPort)
    Return objFTP
  End Function

  <Test>
  Public Sub BackupGoesUpInChunksAndComesBackWhole()
    Dim szLocal As String = Path.Combine(m_szRoot, "local.zip")
    Dim bytData(999) As Byte
    Call New Random(7).NextBytes(bytData)
    File.WriteAllBytes(szLocal, bytData)
    Directory.CreateDirectory(Path.Combine(m_szRoot, "club"))
    Dim nEvents As Integer

    Using objFTP As CGHINFTPWindows = Connect(CGHINFTPWindows.GHINFTPPassiveType.Passive)
      objFTP.CurrentDirectory = "club"
      Assert.AreEqual("/club", objFTP.CurrentDirectory)
      AddHandler objFTP.TransferProgress, Sub(sender As Object, e As GHINFTPTransferProgressArgs) nEvents += 1
      objFTP.PutFile(szLocal, "backup.zip")
      ' 255-byte chunks, one event each: 255, 255, 255 and 235 bytes.
      Assert.AreEqual(4, nEvents)
      Assert.AreEqual(1000, objFTP.FileSize("backup.zip"))
      objFTP.GetFile(Path.Combine(m_szRoot, "back.zip"), "backup.zip")
    End Using

    Assert.AreEqual(bytData, File.ReadAllBytes(Path.Combine(m_szRoot, "club", "backup.zip")))
    Assert.AreEqual(bytData, File.ReadAllBytes(Path.Combine(m_szRoot, "back.zip")))
  End Sub

  <Test>
  Public Sub ActiveModeListsTheFolderAndMissingFileHasSizeZero()
    File.WriteAllText(Path.Combine(m_szRoot, "a.txt"), "abc")
    File.WriteAllText(Path.Combine(m_szRoot, "b.dat"), "x")

    Using objFTP As CGHINFTPWindows = Connect(CGHINFTPWindows.GHINFTPPassiveType.Active)
      Dim aryList() As GHINFTPDirectoryListing = objFTP.DirectoryListing("*.txt")
      Assert.AreEqual(1, aryList.Length)
      Assert.AreEqual("a.txt", aryList(0).Filename)
      Assert.AreEqual(3, aryList(0).FileSize)
      Assert.AreEqual(0, objFTP.FileSize("none.txt"))
      Assert.AreEqual(0, objFTP.DirectoryListing("*.none").Length)
    End Using
  End Sub

  <Test>
  Public Sub ServerRefusalBecomesAnExceptionWithItsReply()
    Using objFTP As CGHINFTPWindows = Connect(CGHINFTPWindows.GHINFTPPassiveType.Passive)
      Dim ex As GHINFTPException = Assert.Throws(Of GHINFTPException)(Sub() objFTP.DeleteFile("none.zip"))
      StringAssert.StartsWith("550", ex.Message)
    End Using
    Dim objRefused As New CGHINFTPWindows()
    Assert.Throws(Of GHINFTPException)(Sub() objRefused.OpenConnection("127.0.0.1", "tpp", "wrong", m_nPort))
  End Sub

End Class
