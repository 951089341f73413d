' Holds shared constants for missing values, a nesting counter for the wait cursor, and the stored
' internet connection method preference.
Option Strict On
Option Explicit On

Imports GARMEREX.Infrastructure
Imports GARMEREX.TPP.Infrastructure

Friend Module modTPPInquiry

    Public Const gc_szNone As String = "<None>"
    Public Const gc_szNoIndex As String = "NH"
    Public Const gc_nNone As Integer = -1
    Public Const gc_decNoIndex As Decimal = 999
    Public Const gc_decNoDiff As Decimal = 9999
    Public Const gc_dtDateNull As Date = #12/31/1899#

    ''' <summary>
    ''' Counts outstanding wait requests, so nested on/off pairs keep the wait cursor until the
    ''' outermost Off.
    ''' </summary>
    Private m_nCountWaitCursor As Integer                       ' Count of # of times wait cursor on

    ' ** Change cursor enter or exit wait state
    Public Sub SetWaitCursor(ByVal bOn As Boolean)
        If bOn Then
            ' at some point in processing, the cursor should be set to wait
            Cursor.Current = Cursors.WaitCursor
            m_nCountWaitCursor = m_nCountWaitCursor + 1
        Else
            m_nCountWaitCursor = m_nCountWaitCursor - 1

            ' For example, two On calls give 2; the first Off leaves 1 and keeps the wait cursor,
            ' and the second restores the default. Extra Off calls clamp at 0.
            If m_nCountWaitCursor <= 0 Then
                m_nCountWaitCursor = 0
                Cursor.Current = Cursors.Default
            End If
        End If


    End Sub

    Public Property ConnectMethod() As Internet.GARMEREXConnectionMethod
        Get
            Dim szValue As String = CStr(TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetConnectionMethod))

            ' An unset or unrecognised stored string makes Enum.Parse throw, so ATT is returned
            ' instead.
            Try
                ConnectMethod = CType([Enum].Parse(GetType(Internet.GARMEREXConnectionMethod), szValue), Internet.GARMEREXConnectionMethod)
            Catch ex As Exception
                ConnectMethod = Internet.GARMEREXConnectionMethod.ATT
            End Try
        End Get

        Set(ByVal value As Internet.GARMEREXConnectionMethod)
            ' Stores the member name, the form the getter parses back.
            TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetConnectionMethod) = CType(value, Internet.GARMEREXConnectionMethod).ToString
        End Set
    End Property

End Module
