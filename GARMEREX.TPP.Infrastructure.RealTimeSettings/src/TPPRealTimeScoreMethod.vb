' Selects gross, net or both scores, labelled by Description attributes; Gross is 0, the default.
Option Explicit On
Option Strict On
#Region " TPPRealTimeScoreMethod Enumerations "
Public Enum TPPRealTimeScoreMethod
    <ComponentModel.Description("Gross")> Gross
    <ComponentModel.Description("Net")> Net
    <ComponentModel.Description("Gross and Net")> GrossNet
End Enum
#End Region ' TPPRealTimeScoreMethod Enumerations
