' Abstract base for tee rows. It maps the row's zero-based Instance to a one-based TeeNumber.
Imports System
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Utilities
Imports System.ComponentModel
''' <summary>
''' A Tee Row used for Team View
''' </summary>
<Serializable()> Friend MustInherit Class ScorecardRowTeeBase
    Inherits ScoreCardRow

    Public Sub New()
        MyBase.New()
    End Sub

    '        For tee row
    '-----------------------------------------------------------------------


    <ScorecardSave(False), CategoryAttribute("(Data Setup)")> _
    Public Property TeeNumber() As Integer
        Get
            ' For example, Instance 0 reads as TeeNumber 1, and setting TeeNumber to 3 stores
            ' Instance 2.
            Return (Instance + 1)
        End Get
        Set(ByVal Value As Integer)
            Instance = Value - 1
        End Set
    End Property

End Class
