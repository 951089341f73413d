' Shared constants and helpers for the plugin. It provides a nesting-counted wait cursor and a
' generator of unused flight group names built from one fixed base name plus a numeric suffix.
Imports GARMEREX.TPP.BusinessLayer

''' <summary>
''' Globals for the plugin
''' </summary>
Module modTPPFlightJunior

    Public Const gc_nAll As Integer = -1
    Public Const gc_nNew As Integer = -1
    Public Const gc_szNew As String = "<New>"
    Public Const gc_szAll As String = "<All>"

    Private Const mc_szFlightGroupPlayerDefaultName As String = "FlightsOfPlayers"

    ''' <summary>
    ''' Nesting depth, so the default cursor returns only after every SetWaitCursor(True) has had a
    ''' matching False.
    ''' </summary>
    Private m_nWaitCount As Integer

    ''' <summary>
    ''' Set the wait cursor
    ''' </summary>
    Public Sub SetWaitCursor(ByVal bOn As Boolean)

        If bOn Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            m_nWaitCount += 1
        Else
            m_nWaitCount -= 1
            ' Extra False calls clamp the count at zero. For example, True, True, False keeps the
            ' wait cursor; a second False restores it.
            If m_nWaitCount <= 0 Then
                m_nWaitCount = 0
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' Create a new flight group name that is unique
    ''' </summary>
    Public Function FlightGroupUniqueName(ByVal m_objFlightGroups As CFlightGroups) As String

        Dim szBaseName As String
        Dim szName As String
        Dim nSuffix As Integer

        nSuffix = 2

        szName = mc_szFlightGroupPlayerDefaultName
        szBaseName = szName

        ' Tries "FlightsOfPlayers", then "FlightsOfPlayers2", "FlightsOfPlayers3" and so on, until
        ' Find returns Nothing. The suffix starts at 2, so no name ends in 1.
        Do While Not m_objFlightGroups.Find(szName) Is Nothing
            szName = szBaseName
            szName = szName & nSuffix
            nSuffix += 1
        Loop

        Return szName

    End Function

End Module
