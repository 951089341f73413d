''' <summary>
''' The argument passed during ScorecardProgress events
''' </summary>
''' Events be raised during the creation of a scorecard report
''' <remarks>
''' Clients can use the data on this event to display progress status in
''' their own ways. For example they may wish to display progress as either a
''' status indicating the current state (such as "Processing teams"), or as a bar
''' or other indicator showing the percentage complete (e.g. progress bar) or any combination of these.
''' This class just returns data for a progress update, there is really nothing
''' a developer needs to know for the class itself.
''' </remarks>
Public Class TPPScoreCardProgressEventArgs
    Inherits EventArgs

    Public Text As String = Nothing
    Public Value As Integer = 0

    Friend Sub New(ByVal szText As String, ByVal nValue As Integer)

        Text = szText
        Value = nValue

    End Sub

    Friend Sub New()

        MyBase.New()

    End Sub

    ''' <summary>
    ''' Restores the constructor defaults, so IsEqual(Nothing, 0) is true afterwards.
    ''' </summary>
    Friend Sub Clear()

        Text = Nothing
        Value = 0

    End Sub

    Friend Sub SetInfo(ByVal szText As String, ByVal nValue As Integer)

        Text = szText
        Value = nValue

    End Sub

    Public Function IsEqual(ByVal szText As String, ByVal nValue As Integer) As Boolean

        ' String.Compare treats two Nothing strings as equal, so two cleared instances match.
        Return ((String.Compare(szText, Text) = 0) And (nValue = Value))

    End Function

    Public Function IsEqual(ByVal e As TPPScoreCardProgressEventArgs) As Boolean

        ' e must not be Nothing, since its fields are read directly.
        Return IsEqual(e.Text, e.Value)

    End Function

End Class
