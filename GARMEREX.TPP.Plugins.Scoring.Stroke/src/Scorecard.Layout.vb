Imports Microsoft.VisualBasic
Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms

Partial Public Class Scorecard
  Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

#End Region

End Class
