Option Strict On
Option Explicit On 

' Used to store the information for the right-click node on the Course tree view
Friend Structure CourseTree

    ''' <summary>
    ''' Stores the level and ID exactly as passed, without checking them.
    ''' </summary>
    Sub New(ByVal szLevel As String, ByVal nID As Integer)
        Level = szLevel
        ID = nID
    End Sub ' New

    Public Level As String
    Public ID As Integer

End Structure ' CourseTree
