Imports System.Collections
Imports System.Windows.Forms
Imports System.IO
Imports System.Reflection

Module modUpdateFiles

  Public Function ResolvePath(ByVal objPaths As Hashtable, ByVal szPath As String) As String
    Dim szFullPath As String
    If objPaths.ContainsKey(szPath) Then
      szFullPath = Convert.ToString(objPaths(szPath))
    Else
      szFullPath = Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location)
    End If
    Return szFullPath
  End Function
  Public Sub PathVariablesAdd(ByRef objPaths As Hashtable, _
                              ByVal Variable As String, _
                              ByVal Path As String)

    If Not (Path Is Nothing OrElse Variable Is Nothing OrElse Variable.Length = 0 OrElse Path.Length = 0) Then

      If (objPaths.ContainsKey(Variable)) Then
        objPaths.Remove(Variable)
      End If

      objPaths.Add(Variable, Path)
    End If

  End Sub
  Public Sub PathVariableRemove(ByRef objPaths As Hashtable, ByVal Variable As String)
    If Not Variable Is Nothing AndAlso Variable.Length > 0 Then
      If objPaths.ContainsKey(Variable) Then
        objPaths.Remove(Variable)
      End If
    End If
  End Sub
  Public Function CheckFile(ByVal szFile As String, _
                      ByVal szVersion As String, _
                      ByVal dtTime As DateTime) As CheckFileStatus

    Dim eCurStatus As CheckFileStatus = CheckFileStatus.UpToDate

    If File.Exists(szFile) Then
      Dim szPresentVersion As String
      Dim objFileVersion As FileVersionInfo = FileVersionInfo.GetVersionInfo(szFile)
      szPresentVersion = objFileVersion.FileVersion
      If szPresentVersion Is Nothing OrElse szPresentVersion.Length = 0 Then
        Dim objFileInformation As New FileInfo(szFile)
        dtTime = New DateTime(dtTime.Year, dtTime.Month, dtTime.Day, _
                              dtTime.Hour, dtTime.Minute, dtTime.Second)
        If dtTime.CompareTo(objFileInformation.LastWriteTimeUtc) > 0 Then
          eCurStatus = CheckFileStatus.Outdated
        End If
      Else
        Dim objPresent As New Version(objFileVersion.FileMajorPart, objFileVersion.FileMinorPart, _
                                      objFileVersion.FileBuildPart, objFileVersion.FilePrivatePart)
        Dim objRequired As New Version(szVersion)

        If objRequired.CompareTo(objPresent) > 0 Then
          eCurStatus = CheckFileStatus.Outdated
        End If
      End If
    Else
      eCurStatus = CheckFileStatus.NonExistant
    End If

    Return eCurStatus
  End Function

End Module
