Namespace Global.GARMEREX.TPP.Infrastructure

    ''' <summary>
    ''' What a tournament preference applies to, passed where TPPPreferences takes the round ID:
    ''' Global (round 0) is tournament-wide, as the main program stores its team group preference.
    ''' </summary>
    Friend Enum UsageType
        [Global] = 0
    End Enum

End Namespace
