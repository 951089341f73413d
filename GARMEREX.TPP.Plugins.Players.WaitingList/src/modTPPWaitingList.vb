Imports GARMEREX.TPP.Infrastructure

''' <summary>
''' Globals for the waiting list plug-in.
''' </summary>
Module modTPPWaitingList

    ''' <summary>
    ''' Filters offered over the master player list. The member names are saved as the filter
    ''' preference; the Description gives the combo text.
    ''' </summary>
    Public Enum TPPPlayerFilter
        <System.ComponentModel.Description("<All>")> [All]
        <System.ComponentModel.Description("Members Only")> Members
        <System.ComponentModel.Description("Male Members Only")> MembersMale
        <System.ComponentModel.Description("Female Members Only")> MembersFemale
        <System.ComponentModel.Description("Guests Only")> Guests
        <System.ComponentModel.Description("Male Guests Only")> GuestsMale
        <System.ComponentModel.Description("Female Guests Only")> GuestsFemale
    End Enum

    ''' <summary>
    ''' Nesting depth of SetWaitCursor calls.
    ''' </summary>
    Private m_nWaitCount As Integer

    ''' <summary>
    ''' Calls nest: the default cursor returns only when every "on" has been matched by an "off".
    ''' </summary>
    Public Sub SetWaitCursor(ByVal bOn As Boolean)
        If bOn Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            m_nWaitCount += 1
        Else
            m_nWaitCount -= 1
            If m_nWaitCount <= 0 Then
                m_nWaitCount = 0
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' True when a player with the given membership and gender passes the filter.
    ''' </summary>
    Public Function PlayerFilterIsOK(ByVal bMember As Boolean, ByVal nGender As TPPGender, ByVal nFilter As TPPPlayerFilter) As Boolean
        Select Case nFilter
            Case TPPPlayerFilter.All
                Return True
            Case TPPPlayerFilter.Members
                Return bMember
            Case TPPPlayerFilter.MembersMale
                Return bMember AndAlso nGender = TPPGender.Male
            Case TPPPlayerFilter.MembersFemale
                Return bMember AndAlso nGender = TPPGender.Female
            Case TPPPlayerFilter.Guests
                Return Not bMember
            Case TPPPlayerFilter.GuestsMale
                Return Not bMember AndAlso nGender = TPPGender.Male
            Case TPPPlayerFilter.GuestsFemale
                Return Not bMember AndAlso nGender = TPPGender.Female
        End Select
        Return False
    End Function

End Module
