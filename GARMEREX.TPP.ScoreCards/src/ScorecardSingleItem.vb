Imports System
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Utilities
Imports System.ComponentModel

''' <summary>
''' Used for objects which occupy a singel location in the form
''' </summary>
'-----------------------------------------------------------------------------------------------------
<Serializable()> Friend MustInherit Class ScorecardSingleItem
    Inherits ScorecardBase

    ''' <summary>
    ''' These default to zero. Items placed in a row need them set, while header cells take
    ''' their location from the header.
    ''' </summary>
    Private m_sLeft As Single
    Private m_sWidth As Single
    Private m_sTop As Single
    Private m_sHeight As Single

    ''' <summary>
    ''' Used for text display (the combo box will display the alphabetical list!)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' This sorts properties so a set are listed first by design
    ''' </remarks>

    Protected Overrides Function GetProperties() As System.ComponentModel.PropertyDescriptorCollection

        Dim Properties As PropertyDescriptorCollection
        Properties = MyBase.GetProperties()
        ' Sort puts Left, Top, Width and Height first in that order. The remaining properties
        ' follow alphabetically.
        Return Properties.Sort(New String() {"Left", "Top", "Width", "Height"})

    End Function

    <CategoryAttribute("Layout")> _
    Public Property Left() As Single
        Get
            Return m_sLeft
        End Get
        Set(ByVal Value As Single)
            m_sLeft = Value
        End Set
    End Property


    <CategoryAttribute("Layout")> _
    Public Property Width() As Single
        Get
            Return m_sWidth
        End Get
        Set(ByVal Value As Single)
            m_sWidth = Value
        End Set
    End Property


    <CategoryAttribute("Layout")> _
    Public Property [Top]() As Single
        Get
            Return m_sTop
        End Get
        Set(ByVal Value As Single)
            m_sTop = Value
        End Set
    End Property


    <CategoryAttribute("Layout")> _
    Public Property Height() As Single
        Get
            Return m_sHeight
        End Get
        Set(ByVal Value As Single)
            m_sHeight = Value
        End Set
    End Property

End Class
