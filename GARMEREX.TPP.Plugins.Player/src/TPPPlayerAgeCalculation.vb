' Adds a "Calculate Player Ages" entry to the host's player advanced-management menu and opens the
' age calculation form as an MDI child when that entry is clicked. Initialize must run first,
' because it stores the host that Show, the menu handler and the Friend accessors all rely on.
' Close removes the menu entry and drops the host reference. The form reaches the tournament, the
' progress bar and preferences through this class's Friend methods and does not hold the host
' itself.
Option Explicit On 
Option Strict On

Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure.PlugIn
Imports TPPGenericFunctions

Public Class TPPPlayerAgeCalculation
    Implements ITPPPlugIn


#Region "Member Variables"

    ''' <summary>
    ''' Set by Initialize and cleared by Close; every Friend accessor dereferences it, so those
    ''' accessors only work between the two calls.
    ''' </summary>
    Private m_objHost As ITPPHost
    Private m_objMenuRoot As MenuItem
    Private m_objMenuItemAge As MenuItem

#End Region


#Region "Menu Handlers"

    Private Sub MenuItemAge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Show()
    End Sub 'MenuItemAge_Click

#End Region


#Region "Form Methods"

    Public Function Close() As Boolean Implements ITPPPlugIn.Close

        If Not m_objMenuRoot Is Nothing Then
            m_objMenuRoot.MenuItems.Remove(m_objMenuItemAge)
        End If 'If Not m_objMenuRoot Is Nothing Then

        m_objMenuItemAge = Nothing

        m_objHost = Nothing

        Return True

    End Function 'Close


    Public Sub Initialize(ByVal objHost As ITPPHost) Implements ITPPPlugIn.Initialize

        Dim objMenuItemInsert As MenuItem
        Dim objAssigns As Menu.MenuItemCollection


        m_objHost = objHost
        m_objMenuRoot = m_objHost.FindMenu(TPPHostMenu.PlayerAdvancedMgmt)

        objAssigns = m_objMenuRoot.MenuItems
        objMenuItemInsert = GARMEREX.Infrastructure.Utilities.Forms.FindMenuItem(m_objMenuRoot, "Assign Players for Skins", 1)

        m_objMenuItemAge = New MenuItem("Calculate Player Ages", AddressOf Me.MenuItemAge_Click)

        'place menu at end of list unless there is a reference
        '  item
        If objMenuItemInsert Is Nothing Then
            objAssigns.Add(m_objMenuItemAge)
        Else
            ' Index + 1 puts the new entry directly after the reference item; for example, a
            ' reference item at index 3 places the new entry at index 4.
            objAssigns.Add(objMenuItemInsert.Index + 1, m_objMenuItemAge)
        End If

        objAssigns = Nothing

    End Sub 'Initialize



    Public ReadOnly Property Name() As String Implements ITPPPlugIn.Name
        Get
            Return "TPP Calculate Player Age"
        End Get
    End Property 'Name


    Public Function Show() As System.Windows.Forms.DialogResult Implements ITPPPlugIn.Show
        GARMEREX.Infrastructure.Utilities.Forms.SetupMDIChildForm(New frmPlayerAgeCalculation(Me), m_objHost.MainForm)

        ' Nothing converts to DialogResult.None, since the form is opened as an MDI child rather
        ' than as a modal dialog.
        Return Nothing

    End Function 'Show


    Public Sub TournamentChange() Implements ITPPPlugIn.TournamentChange
        ' The entry is enabled only while a host exists and has a tournament loaded; the null
        ' check below covers calls made before Initialize or after Close.
        Dim bEnable As Boolean = Not m_objHost Is Nothing AndAlso Not m_objHost.Tournament Is Nothing


        If Not m_objMenuItemAge Is Nothing Then
            m_objMenuItemAge.Enabled = bEnable
        End If 'If Not m_objMenuItemAge Is Nothing Then

    End Sub 'TournamentChange


#End Region


#Region "Methods"

    Friend Function Host() As ITPPHost
        Return m_objHost
    End Function 'Host


    Friend Sub SetProgressBar(ByVal szText As String, ByVal nValue As Integer)
        m_objHost.SetProgressBar(szText, nValue)
    End Sub 'SetProgressBar


    Friend Function Tournament() As CTournament
        ' Under Option Strict, CType on a reference throws if the host's object is not actually a
        ' CTournament.
        Return CType(m_objHost.Tournament, CTournament)
    End Function 'Tournament


    Friend Function TPPEngine() As CTPPEngine
        Return CType(m_objHost.TPPEngine, CTPPEngine)
    End Function 'TPPEngine

    Public Sub Test()
        ' Follows the same path as a menu click, so the form can be opened without going through
        ' the menu.
        MenuItemAge_Click(Me, Nothing)
    End Sub

#End Region


End Class 'TPPPlayerAgeCalculation
