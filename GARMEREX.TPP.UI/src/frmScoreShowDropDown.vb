' Drop-down form where the user ticks display options, stored as text in the C1TextBox that owns
' the drop-down. Initialize ticks the list from that text through TPPScoringDisplaySettings. When
' changes are posted and the dialog was not cancelled, SetOwnerControl writes the checked items
' back as one semicolon-separated string.
Option Explicit On
Option Strict On

Imports C1.Win.C1Input

Public Class frmScoreShowDropDown

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' When run here, Initialize ticks items only if OwnerControl is already set.
        Initialize()
    End Sub

#Region " Private Enumerations "

    ''' <summary>
    ''' These values are used as indexes into lstShow, so their order must match the list's items,
    ''' from Gross at 0 to Status at 5.
    ''' </summary>
    Private Enum CheckboxItems
        Gross = 0
        Net
        Totals
        ESC
        PlayDate
        Status
    End Enum

#End Region

#Region " Private Event Handlers "

    Private Sub frmScoreShowDropDown_PostChanges(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PostChanges
        'Set the owner control text to be the list of checked items
        If Me.DialogResult <> DialogResult.Cancel Then
            SetOwnerControl()
        End If
    End Sub

#End Region

#Region " Public Methods "

    Public Sub Initialize()

        If Not Me.OwnerControl Is Nothing Then
            Dim c1txtOwner As C1TextBox = DirectCast(OwnerControl, C1TextBox)
            Dim settings As New CTPPScoringSettings.TPPScoringDisplaySettings(c1txtOwner.Text)

            With Me.lstShow
                .SetItemChecked(CheckboxItems.Gross, settings.Gross)
                .SetItemChecked(CheckboxItems.Net, settings.Net)
                .SetItemChecked(CheckboxItems.Totals, settings.Totals)
                .SetItemChecked(CheckboxItems.ESC, settings.ESC)
                .SetItemChecked(CheckboxItems.PlayDate, settings.PlayDate)
                .SetItemChecked(CheckboxItems.Status, settings.Status)
            End With
        End If

    End Sub

#End Region

#Region " Private Methods "

    Private Sub SetOwnerControl()

        Dim nIndex As Integer
        Dim sOutput As New System.Text.StringBuilder

        With Me.lstShow
            ' Checked items come in list order, with separators only between them: three ticked
            ' items give "a;b;c", and none gives an empty string.
            For nIndex = 0 To .CheckedItems.Count - 1
                If sOutput.Length > 0 Then
                    sOutput.Append(";")
                End If
                sOutput.Append(CStr(.CheckedItems(nIndex)))
            Next
        End With

        Dim c1txtOwner As C1TextBox = DirectCast(OwnerControl, C1TextBox)
        c1txtOwner.Text = sOutput.ToString

    End Sub

#End Region

End Class
