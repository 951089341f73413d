' A report field whose text is built by joining a collection of concatenation items, shown either
' as plain text or as RTF, with an option to hide duplicates. LoadData reads the two flags from a
' data row, and GetUpdateCommand and UpdateChildren write the flags and the items within one
' transaction. The serialization members carry the same state. SetupARField moves it into an
' ActiveReports control. Both flag setters ignore changes while the object reached through Parent
' twice is read-only.
Option Strict On
Option Explicit On

Imports System.Data
Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.Drawing
Imports DataDynamics.ActiveReports
Imports System.Runtime.Serialization
Imports GARMEREX.Infrastructure
Imports GARMEREX.Infrastructure.ADO

Public Class CFieldConcat
    Inherits CFieldText

#Region " Member Data "

    Private m_bHideDups As Boolean = False
    Private m_objItems As CFieldConcatItems = New CFieldConcatItems(Me)
    Private m_bRTF As Boolean = False

#End Region

#Region " Properties "

    <DefaultValue(False), Category("Appearance"), RefreshProperties(RefreshProperties.All)> _
    Public Property RTF() As Boolean

        Get

            Return m_bRTF

        End Get
        Set(ByVal bNewValue As Boolean)

            ' The new value is silently dropped when the owning object is read-only.
            ' RefreshProperties.All makes the property grid re-query GetBrowseable, which depends
            ' on this flag.
            If [Parent]().Parent().ReadOnly Then Exit Property
            m_bRTF = bNewValue

        End Set
    End Property

    <DefaultValue(False), Category("Appearance")> _
    Public Property HideDuplicates() As Boolean

        Get

            Return m_bHideDups

        End Get
        Set(ByVal bNewValue As Boolean)

            If [Parent]().Parent().ReadOnly Then Exit Property
            m_bHideDups = bNewValue

        End Set
    End Property

    <Category("(Type)"), _
    TypeConverterAttribute(GetType(CFieldConcatItemsEditorTypeConverter)), _
    EditorAttribute(GetType(CFieldConcatItemsEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public Property Items() As CFieldConcatItems
        Get
            Return m_objItems
        End Get
        Set(ByVal Value As CFieldConcatItems)
            m_objItems = Value
        End Set
    End Property

    <Category("(Type)")> _
    Public ReadOnly Property DatabaseUsed() As Boolean

        Get

            ' True when at least one item has the Database type. In that case SetupARField leaves
            ' the text to data binding instead of assigning a fixed concatenation.
            Return (m_objItems.CountFieldType(ReportConcatFieldType.Database) > 0)

        End Get

    End Property

#End Region

#Region " ReportElement Overrides "

    Protected Overrides Function GetBrowseable(ByVal objProp As PropertyDescriptor) As Boolean

        ' Upper-casing the name makes the match case-insensitive. Alignment, wrap, font and color
        ' are hidden while RTF is on, and every other property stays visible.
        Select Case objProp.Name.ToUpper

            Case "VERTICALALIGNMENT", "WORDWRAP", "FONT", "FORECOLOR"

                Return Not m_bRTF

        End Select

        Return True

    End Function

#End Region

    ''' <summary>
    ''' This Shadows rather than overrides, so it runs only when called through a CFieldConcat
    ''' reference. The items are disposed after the base and then released.
    ''' </summary>
    Public Shadows Sub Dispose()

        MyBase.Dispose()

        m_objItems.Dispose()
        m_objItems = Nothing

    End Sub

#Region " Constructors "


    Public Sub New(ByVal Section As CSection)

        Me.New(Section, modReports.CreateFont())


    End Sub

    Public Sub New(ByVal Section As CSection, ByVal Font As Font)

        MyBase.New(Section)

        ' The font is assigned before SetFieldType so the SQL parameters built from it already see
        ' this font.
        Me.Font = Font 'need to do this so that SQL Parms are created based on this font

        SetFieldType(ReportFieldTypes.Concatenation)

    End Sub

#End Region

#Region " Save Methods "


    Protected Overrides Function GetUpdateCommand() As OleDbCommand

        ' The base command must already define parameters named bSuppressDuplicates and bRTF, or
        ' the name lookups below fail.
        Dim cmd As OleDbCommand = MyBase.GetUpdateCommand

        With cmd
            .Parameters("bSuppressDuplicates").Value = m_bHideDups
            .Parameters("bRTF").Value = m_bRTF
        End With

        Return cmd

    End Function

    Protected Friend Overrides Sub UpdateChildren(ByVal objTrans As OleDbTransaction)

        ' Items are saved inside the caller's transaction, so they commit or roll back together
        ' with the field row.
        m_objItems.Update(objTrans)

    End Sub
#End Region

#Region " Load Methods "


    Protected Friend Overrides Sub LoadData(ByVal dr As DataRow)

        Try

            MyBase.LoadData(dr)

            With dr.Table.Columns
                ' Each column is checked by name, so a table without it leaves the current value
                ' unchanged. A DBNull value becomes False.
                If .Contains("SuppressDuplicates") Then _
                   m_bHideDups = Convert.ToBoolean(NullToValue(dr("SuppressDuplicates"), False))

                If .Contains("RTF") Then _
                   m_bRTF = Convert.ToBoolean(NullToValue(dr("RTF"), False))
            End With

        Catch ex As Exception

            ' Any failure while loading, including in the base load, is rethrown wrapped in a
            ' ReportEngineException.
            Throw New ReportEngineException(ex)

        End Try

    End Sub
#End Region

#Region " ARField Handling "

    Friend Property RowCount() As Integer

        Get

            Return m_nRowCount

        End Get
        Set(ByVal nNewValue As Integer)

            m_nRowCount = nNewValue

        End Set
    End Property

    Friend Property DataTableField() As String

        Get

            Return m_szDataTableField

        End Get
        Set(ByVal szNewValue As String)

            m_szDataTableField = szNewValue

        End Set
    End Property
    Protected Overrides Sub SetupARField(ByVal objARField As DataDynamics.ActiveReports.ARControl)

        MyBase.SetupARField(objARField)

        ' The control is bound to whatever DataTableField holds, which is set by outside code
        ' before setup.
        objARField.DataField = m_szDataTableField
        ' The control passed in must be a RichTextBox in RTF mode and a TextBox otherwise, or the
        ' cast throws. With no database items, the concatenation is evaluated once with no data
        ' row.
        If m_bRTF Then

            With CType(objARField, DataDynamics.ActiveReports.RichTextBox)

                If Not DatabaseUsed Then .RTF = CStr(m_objItems.GetConcatenatedField(Nothing))

            End With
        Else
            With CType(objARField, DataDynamics.ActiveReports.TextBox)

                If Not DatabaseUsed Then .Text = CStr(m_objItems.GetConcatenatedField(Nothing))

            End With
        End If

    End Sub

    Private m_szDataTableField As String
    Private m_nRowCount As Integer

#End Region

#Region " Serialization "

    Public Overrides Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext)

        With info

            ' These keys must match the names read back by the serialization constructor.
            .AddValue("HideDuplicates", m_bHideDups)
            .AddValue("RTF", m_bRTF)
            .AddValue("Items", m_objItems, GetType(CFieldConcatItems))

        End With

        MyBase.GetObjectData(info, context)

    End Sub

    Protected Sub New(ByVal Info As SerializationInfo, ByVal Context As StreamingContext)

        MyBase.New(Info, Context)

        With Info

            m_bHideDups = .GetBoolean("HideDuplicates")
            m_objItems = CType(.GetValue("Items", GetType(CFieldConcatItems)), CFieldConcatItems)

            ' Data written before RTF was stored has no RTF entry and keeps False.
            For Each objEntry As SerializationEntry In Info
                ' Scanning the entries avoids the exception GetBoolean would throw for a missing
                ' key.
                If objEntry.Name = "RTF" Then m_bRTF = CBool(objEntry.Value)
            Next

        End With

    End Sub


#End Region

#Region "Clone Methods"
    Public Overridable Overloads Function Clone() As Object
        ' The base clone already carries items. They are cleared so that only fresh clones of this
        ' field's items end up in the copy.
        Dim objField As CFieldConcat = CType(MyBase.Clone, CFieldConcat)
        Dim o As CFieldConcatItem
        Dim objItem As CFieldConcatItem

        'remove the items from the cloned objField: Clone() creates a deep copy which includes items; 
        'if an object already has items, then Clone will add the objects items to the concat fields but we
        'don't want that to happen...we just want the concat field to have items that are cloned from this concatfld's items

        objField.Items.Clear()


        For Each o In Items
            objItem = CType(o.Clone(), CFieldConcatItem)
            ' Each cloned item's ID is reset to 0 so that it does not share the source item's
            ' identifier.
            objItem.ID = 0
            objField.Items.Add(objItem)
        Next
        Return objField
    End Function
#End Region

End Class
