' Shared helpers for the plug-in: a counted wait cursor that nested routines can turn on and off,
' and a typed view of the stored internet connection method preference.
Option Explicit On

Imports System.Resources

Imports GARMEREX.Infrastructure.Constants
Imports GARMEREX.Infrastructure.Internet
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.Infrastructure


Module modTPPPostScoresCALSAVIA

  '// Private variables
  Private m_nWaitCursor As Integer ' We can turn the wait cursor on and off multiple times in the same routine

  ''' <summary>
  ''' Each On call must be matched by an Off call, and the default cursor returns only when the
  ''' count falls to zero: On, On, Off leaves the wait cursor showing with a count of 1. An
  ''' unmatched Off call is clamped to zero, so a later On/Off pair still balances.
  ''' </summary>
  Public Sub SetWaitCursor(bOn As Boolean)
    If bOn Then
      System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
      m_nWaitCursor += 1
    Else
      m_nWaitCursor -= 1 ' Decrement each time
      If m_nWaitCursor <= 0 Then
        m_nWaitCursor = 0 ' Paranoid
        System.Windows.Forms.Cursor.Current =
                          System.Windows.Forms.Cursors.Default
      End If
    End If
  End Sub

  Public Property ConnectMethod() As GARMEREXConnectionMethod
    Get
      ' The preference holds the enum member name written by the setter; an empty or unknown name
      ' fails to parse and falls back to LAN.
      Dim szMethod As String = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetConnectionMethod)
      Try
        Return CType([Enum].Parse(GetType(GARMEREXConnectionMethod), szMethod), GARMEREXConnectionMethod)
      Catch ex As Exception
        Return GARMEREXConnectionMethod.LAN
      End Try
    End Get
    Set(value As GARMEREXConnectionMethod)
      TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetConnectionMethod) = value.ToString
    End Set
  End Property

End Module
