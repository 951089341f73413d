''' <summary>
''' Reads and writes application-wide settings stored as TPPPreferences rows under the
''' GlobalPreferences section, with both IDs zero and keyed by the enum member's name. The enum type
''' passed picks one of three PreferenceGlobal overloads: Boolean and Integer values share the
''' integer column, and strings use the string column. Every get and set loads a fresh
''' TPPPreferences, so nothing is cached between calls. A set adds a row when none exists, otherwise
''' changes the first one, and then calls Update to save it.
''' </summary>
Public Class TPPGlobalPreferences
    Private Const mc_szGlobalPreferences As String = "GlobalPreferences"

    Public Shared Property PreferenceGlobal(ByVal nPreference As TPPGlobalBooleanPreferences, Optional ByVal bDefault As Boolean = False) As Boolean
        Get
            Dim objGlobals As TPPPreferences

            objGlobals = New TPPPreferences(0, 0, mc_szGlobalPreferences, nPreference.ToString, Nothing, False)

            If objGlobals.Count >= 1 Then
                ' Any nonzero stored integer reads as True, and only the first matching row is
                ' looked at.
                Return (objGlobals(0).ValueInteger <> 0)
            Else
                Return bDefault
            End If
        End Get
        Set(ByVal Value As Boolean)
            Dim objGlobals As TPPPreferences
            objGlobals = New TPPPreferences(0, 0, mc_szGlobalPreferences, nPreference.ToString, Nothing, False)

            If objGlobals.Count = 0 Then
                ' CInt(True) is -1 in Visual Basic, so True is stored as -1 and False as 0, which
                ' the Get above reads back correctly.
                objGlobals.Add(0, 0, mc_szGlobalPreferences, nPreference.ToString, vbNullString, vbNullString, vbNullString, CInt(Value), 0)
            Else
                objGlobals(0).ValueInteger = CInt(Value)
            End If

            objGlobals.Update()
        End Set
    End Property

    Public Shared Property PreferenceGlobal(ByVal nPreference As TPPGlobalIntegerPreferences) As Integer
        Get
            Dim objGlobals As TPPPreferences

            objGlobals = New TPPPreferences(0, 0, mc_szGlobalPreferences, nPreference.ToString, Nothing, False)

            If objGlobals.Count >= 1 Then
                Return objGlobals(0).ValueInteger
            Else
                ' A missing row gives 0; unlike the Boolean overload, this one takes no
                ' caller-supplied default.
                Return 0
            End If
        End Get
        Set(ByVal Value As Integer)
            Dim objGlobals As TPPPreferences
            objGlobals = New TPPPreferences(0, 0, mc_szGlobalPreferences, nPreference.ToString, Nothing, False)

            If objGlobals.Count = 0 Then
                objGlobals.Add(0, 0, mc_szGlobalPreferences, nPreference.ToString, vbNullString, vbNullString, vbNullString, Value, 0)
            Else
                objGlobals(0).ValueInteger = Value
            End If

            objGlobals.Update()
        End Set
    End Property

    Public Shared Property PreferenceGlobal(ByVal nPreference As TPPGlobalStringPreferences) As String
        Get
            Dim objGlobals As TPPPreferences

            objGlobals = New TPPPreferences(0, 0, mc_szGlobalPreferences, nPreference.ToString, Nothing, False)

            If objGlobals.Count >= 1 Then
                Return objGlobals(0).ValueString
            Else
                Return vbNullString
            End If
        End Get
        Set(ByVal Value As String)
            Dim objGlobals As TPPPreferences
            objGlobals = New TPPPreferences(0, 0, mc_szGlobalPreferences, nPreference.ToString, Nothing, False)

            If objGlobals.Count = 0 Then
                ' The string goes in the seventh Add argument, the one the Boolean and Integer
                ' setters leave empty, and the integer slot is set to 0.
                objGlobals.Add(0, 0, mc_szGlobalPreferences, nPreference.ToString, vbNullString, vbNullString, Value, 0, 0)
            Else
                objGlobals(0).ValueString = Value
            End If

            objGlobals.Update()
        End Set
    End Property

End Class
