' Build step of GARMEREX.Infrastructure.Reports (not part of its assembly): makes the report database template from its Jet SQL
' script through the OleDb stand-in, one batch between GO lines at a time. The stand-in keeps an .mdb
' as a SQLite file, so an empty file is an empty database.
Imports System.Data.OleDb
Imports System.IO
Imports System.Text.RegularExpressions

Module MakeTemplate
  ' MakeTemplate.exe <script.sql> <database.mdb>
  Function Main(ByVal args() As String) As Integer
    Dim szTemp As String = args(1) & ".tmp"
    File.WriteAllBytes(szTemp, New Byte() {})
    Using cn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & szTemp)
      cn.Open()
      For Each szBatch As String In Regex.Split(File.ReadAllText(args(0)), "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
        If szBatch.Trim().Length > 0 Then
          Using cmd As New OleDbCommand(szBatch, cn)
            cmd.ExecuteNonQuery()
          End Using
        End If
      Next
    End Using
    File.Copy(szTemp, args(1), True)
    File.Delete(szTemp)
    Return 0
  End Function
End Module
