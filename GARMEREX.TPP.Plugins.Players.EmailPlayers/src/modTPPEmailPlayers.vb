' Holds the player filter choices, a nesting wait cursor and the test that matches one player
' against a filter. Each filter's Description text is the label to show for it.
Imports GARMEREX.TPP.Infrastructure

Module modTPPEmailPlayers
Public Enum TPPPlayerFilter
    <System.ComponentModel.Description("<All>")> [All]
    <System.ComponentModel.Description("Members Only")> Members
    <System.ComponentModel.Description("Male Members Only")> MembersMale
    <System.ComponentModel.Description("Female Members Only")> MembersFemale
    <System.ComponentModel.Description("Guests Only")> Guests
    <System.ComponentModel.Description("Male Guests Only")> GuestsMale
    <System.ComponentModel.Description("Female Guests Only")> GuestsFemale
End Enum

' GLOBAL CONSTANTS
Public Const gc_dtDateNull = #12/31/1899#

' GLOBAL VARIABLES
Private m_nWaitCursorCount As Integer

''' <summary>
''' Calls nest by count, so On, On, Off leaves the wait cursor up with a count of 1, and only the
''' matching last Off restores the default cursor. Extra Off calls clamp the count at 0.
''' </summary>
Public Sub SetWaitCursor(ByVal bOn As Boolean)
    If bOn Then
        Cursor.Current = Cursors.WaitCursor
        m_nWaitCursorCount += 1
    Else
        m_nWaitCursorCount -= 1
        If m_nWaitCursorCount <= 0 Then
            m_nWaitCursorCount = 0
            Cursor.Current = Cursors.Default
        End If
    End If
End Sub

''' <summary>
''' Membership and gender are combined per filter, so a non-member Male passes GuestsMale and fails
''' MembersMale. A gender other than Male or Female fails every gendered filter. A value outside the
''' enum matches no Case and returns False.
''' </summary>
Public Function PlayerFilterIsOK( _
        ByVal bMember As Boolean, _
        ByVal nGender As TPPGender, _
        ByVal nFilter As TPPPlayerFilter) _
        As Boolean

    Select Case nFilter
    Case TPPPlayerFilter.All
        PlayerFilterIsOK = True
    Case TPPPlayerFilter.Members
        PlayerFilterIsOK = bMember
    Case TPPPlayerFilter.MembersMale
        PlayerFilterIsOK = (bMember AndAlso nGender = TPPGender.Male)
    Case TPPPlayerFilter.MembersFemale
        PlayerFilterIsOK = (bMember AndAlso nGender = TPPGender.Female)
    Case TPPPlayerFilter.Guests
        PlayerFilterIsOK = (Not bMember)
    Case TPPPlayerFilter.GuestsMale
        PlayerFilterIsOK = (Not bMember AndAlso nGender = TPPGender.Male)
    Case TPPPlayerFilter.GuestsFemale
        PlayerFilterIsOK = (Not bMember AndAlso nGender = TPPGender.Female)
    End Select
End Function

End Module
