Option Explicit On 
Option Strict On

Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.Data.OleDb
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document

Imports GARMEREXUserControls.General
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.Infrastructure.ADO.OLEDB

''' <summary>
''' Report field showing fixed text entered by the user. The text is saved to the database,
''' serialized and placed into the report text box.
''' </summary>
<Serializable(), _
 DefaultProperty("FreeText")> Public Class CFieldFreeText

    Inherits CFieldText

    Private m_szFreeText As String

    Public Sub New(ByVal Section As CSection)
        MyClass.New(Section, Nothing, CreateFont())
    End Sub

    Public Sub New(ByVal Section As CSection, ByVal FreeText As String)
        MyClass.New(Section, FreeText, CreateFont())
    End Sub


    Public Sub New(ByVal Section As CSection, ByVal FreeText As String, ByVal Font As Font)
        MyBase.New(Section)

        'Set the object-specific values
        m_szFreeText = FreeText

        Me.Font = Font

        SetFieldType(ReportFieldTypes.FreeText)
    End Sub

    <CategoryAttribute("(Type)")> Public Property FreeText() As String
        Get
            Return m_szFreeText
        End Get
        Set(ByVal Value As String)

            ' Read-only reports silently ignore the change.
            If Parent.Parent.ReadOnly Then Exit Property

            'Ensure that the text does not exceed what the database column can hold
            If Not StringEmpty(Value) AndAlso Value.Length > 255 Then
                ' Longer text is cut, not rejected: a 300-character value keeps its first 255
                ' characters.
                Value = Value.Substring(0, 255)
            End If
            m_szFreeText = Value
        End Set
    End Property

    Protected Overrides Function GetUpdateCommand() As OleDbCommand
        'set up a command object
        Dim objCommand As OleDbCommand

        ' Have the base class set the common values. E.g. nFieldType, nSectionID, etc. for all references
        '
        objCommand = MyBase.GetUpdateCommand()

        With objCommand

            'Set the parameter values
            If (Not m_szFreeText Is Nothing) Then
                ' When the text is Nothing, the parameter keeps whatever value the base
                ' command gave it.
                .Parameters("szFreeText").Value = m_szFreeText
            End If

        End With

        'We're done, return the object
        GetUpdateCommand = objCommand
    End Function


    Protected Friend Overrides Sub LoadData(ByVal dr As System.Data.DataRow)

        Try

            'Load the base properties
            MyBase.LoadData(dr)

            ' DBNull.ToString returns an empty string, so a null FreeText column reads as "".
            With dr.Table.Columns

                'Load object-specific data
                If .Contains("FreeText") Then m_szFreeText = dr("FreeText").ToString

            End With

        Catch e As Exception
            Throw New ReportEngineException(e)
        End Try

    End Sub


    Protected Overrides Sub SetupARField(ByVal objARField As ARControl)
        Dim objTextBox As DataDynamics.ActiveReports.TextBox = DirectCast(objARField, DataDynamics.ActiveReports.TextBox)

        MyBase.SetupARField(objARField)

        With objTextBox
            ' The text is shown as literal text, with no DataField binding.
            .Text = m_szFreeText
        End With
    End Sub

    'We're affecting the serialization process, so add our class-specific values to the dictionary
    '
    Public Overrides Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext)

        info.AddValue("FreeText", m_szFreeText)

        'Save the base information
        MyBase.GetObjectData(info, context)
    End Sub

    'Construct this class from a de-serialization process
    Protected Sub New(ByVal Info As SerializationInfo, ByVal Context As StreamingContext)
        MyBase.New(Info, Context)
        ' The key must match the one written in GetObjectData.
        m_szFreeText = Info.GetString("FreeText")
    End Sub

End Class 'CFieldFreeText 
