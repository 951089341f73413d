Imports GARMEREX.Infrastructure.Utilities
Imports System.Drawing
''' <summary>
''' Adds only a parameterless constructor; all behaviour comes from GARMEREXCollection.
''' </summary>
Public Class CScoreCardTees
    Inherits GARMEREXCollection
    'This class is not used, I would assume it's meant to be  a collection of 
    'scorecards applied to a set of tee color(s) - but it's not used in the 
    'project as is (GetScorecard (singular) is the only call - 12/23/05

    Public Sub New()
    End Sub
End Class

''' <summary>
''' Likewise adds only a parameterless constructor.
''' </summary>
Friend Class CScoreCards
    Inherits GARMEREXCollection
    'This class is not used, I would assume it's meant to be  a collection of 
    'scorecards applied to a set of tee color(s) - but it's not used in the 
    'project as is (GetScorecard (singular) is the only call - 12/23/05

    Public Sub New()
    End Sub
End Class
