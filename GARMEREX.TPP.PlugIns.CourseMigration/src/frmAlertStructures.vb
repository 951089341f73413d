''' <summary>
''' Asks how to handle a course that already exists: OK adds it anew, Retry refreshes it, Ignore
''' skips it.
''' </summary>
Public Class frmAlertStructures

#Region " OK To Use Defaults "

    Public Sub New(ByVal CourseName As String)

        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        Beep()
        Me.lblCourseName.Text = CourseName
    End Sub

#End Region
#Region " Public Interfaces "

    ''' <summary>
    ''' True when the chosen option should be reused for every remaining course.
    ''' </summary>
    Friend ReadOnly Property Apply() As Boolean
        Get
            Return Me.chkApply.Checked
        End Get
    End Property

#End Region
End Class
