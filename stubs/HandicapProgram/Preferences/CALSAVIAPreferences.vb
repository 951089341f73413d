' Stand-in for the GARMEREX Handicap Program (a host program of the maker, not rebuilt): its
' preferences, read from the Preferences element of the store (HandicapProgram.xml).
Namespace GARMEREX.CALSAVIA.Infrastructure

    Public NotInheritable Class CALSAVIAPreferences

        Private Sub New()
        End Sub

        Public Shared ReadOnly Property Management() As CPreferenceManagement
            Get
                Return New CPreferenceManagement()
            End Get
        End Property

        Public Shared ReadOnly Property [Global]() As CPreferenceGlobal
            Get
                Return New CPreferenceGlobal()
            End Get
        End Property

        Friend Shared Function Value(ByVal szField As String) As Object
            Dim dt As DataTable = CStore.Table("Preferences")
            If dt.Rows.Count = 0 OrElse dt.Rows(0).IsNull(szField) Then Return Nothing
            Return dt.Rows(0)(szField)
        End Function

    End Class

    Public Class CPreferenceManagement

        Friend Sub New()
        End Sub

        Public ReadOnly Property ManagementPassword() As String
            Get
                Return CStr(CALSAVIAPreferences.Value("ManagementPassword"))
            End Get
        End Property

        ''' <summary>
        ''' Fields 1 to 4.
        ''' </summary>
        Public ReadOnly Property OptionalFieldDescription(ByVal nField As Integer) As String
            Get
                Return CStr(CALSAVIAPreferences.Value("OptionalFieldDescription" & nField))
            End Get
        End Property

        Public ReadOnly Property OptionalFieldUse(ByVal nField As Integer) As Boolean
            Get
                Return CBool(If(CALSAVIAPreferences.Value("OptionalFieldUse" & nField), False))
            End Get
        End Property

    End Class

    Public Class CPreferenceGlobal

        Friend Sub New()
        End Sub

        ''' <summary>
        ''' Nine-hole members may post nine-hole tournament scores.
        ''' </summary>
        Public ReadOnly Property TScore9() As Boolean
            Get
                Return CBool(If(CALSAVIAPreferences.Value("TScore9"), False))
            End Get
        End Property

        ''' <summary>
        ''' Scores played in the club's off-season are posted all the same.
        ''' </summary>
        Public ReadOnly Property OffseasonMode() As Boolean
            Get
                Return CBool(If(CALSAVIAPreferences.Value("OffseasonMode"), False))
            End Get
        End Property

    End Class

End Namespace
