''' <summary>
''' A collection of <see cref="CField">Fields</see>.
''' </summary>
''' <remarks>See <see cref="GARMEREXCollection">GARMEREXCollection</see>.</remarks>
Public Class CFields

    Inherits GARMEREX.Infrastructure.Utilities.GARMEREXCollection

    ''' <summary>
    ''' This is the owning section. Its Parent's ReadOnly flag gates the public Add overloads
    ''' and RemoveAt.
    ''' </summary>
    Private m_objParent As CSection

    ''' <summary>
    ''' Sets the Parent <see cref="CSection">Section</see> of the Collection.
    ''' </summary>
    ''' <param name="obj">The<see cref="CSection">Section</see>.</param>
    Friend Sub SetParent(ByVal obj As CSection)
        m_objParent = obj
    End Sub

    ''' <summary>
    ''' Gets the Parent <see cref="CSection">Section</see> of the Collection.
    ''' </summary>
    ''' <returns>A <see cref="CSection">Section</see>.</returns>
    Public Function Parent() As CSection
        Return m_objParent
    End Function

    Friend Sub New(ByVal objParent As CSection)
        m_objParent = objParent
    End Sub

    Friend Overloads Sub Dispose()
        MyBase.Dispose()
        ' Cleared after the base dispose so that the collection no longer refers to its
        ' section.
        m_objParent = Nothing
    End Sub

    ''' <summary>
    ''' Adds a <see cref="CFieldDatabase">DatabaseField</see> to the Collection.
    ''' </summary>
    ''' <param name="Field">A <see cref="CFieldDatabase">DatabaseField</see>.</param>
    Public Overloads Sub Add(ByVal Field As CFieldDatabase)
        ' Additions to a read-only report are ignored without error. The other public Add
        ' overloads follow the same rule.
        If m_objParent.Parent.ReadOnly Then Exit Sub
        MyBase.Add(Field)
    End Sub

    ''' <summary>
    ''' Adds a <see cref="CFieldLine">Line</see> to the Collection.
    ''' </summary>
    ''' <param name="Field">A <see cref="CFieldLine">Line</see>.</param>
    Public Overloads Sub Add(ByVal Field As CFieldLine)
        If m_objParent.Parent.ReadOnly Then Exit Sub
        MyBase.Add(Field)
    End Sub

    ''' <summary>
    ''' Adds a <see cref="CFieldFreeText">FreeText</see> to the Collection.
    ''' </summary>
    ''' <param name="Field">A <see cref="CFieldFreeText">FreeText</see>.</param>
    Public Overloads Sub Add(ByVal Field As CFieldFreeText)
        If m_objParent.Parent.ReadOnly Then Exit Sub
        MyBase.Add(Field)
    End Sub

    ''' <summary>
    ''' Adds a <see cref="CFieldLogo">Logo</see> to the Collection.
    ''' </summary>
    ''' <param name="Field">A <see cref="CFieldLogo">Logo</see>.</param>
    Public Overloads Sub Add(ByVal Field As CFieldLogo)
        If m_objParent.Parent.ReadOnly Then Exit Sub
        MyBase.Add(Field)
    End Sub

    ''' <summary>
    ''' Adds a <see cref="CFieldSpecialty">Specialty</see> to the Collection.
    ''' </summary>
    ''' <param name="Field">A <see cref="CFieldSpecialty">Specialty</see>.</param>
    Public Overloads Sub Add(ByVal Field As CFieldSpecialty)
        If m_objParent.Parent.ReadOnly Then Exit Sub
        MyBase.Add(Field)
    End Sub

    ''' <summary>
    ''' Unlike the public overloads, this one adds any field even when the report is read-only.
    ''' </summary>
    Friend Overloads Sub Add(ByVal Field As CField)
        MyBase.Add(Field)
    End Sub

    ''' <summary>
    ''' Gets a Count of the <see cref="CField">Fields</see> of a given <see cref="ReportFieldTypes">FieldType</see>.
    ''' </summary>
    ''' <param name="FieldType">A <see cref="ReportFieldTypes">FieldType</see>.</param>
    ''' <returns>An Integer.</returns>
    Public Function CountFieldType(ByVal FieldType As ReportFieldTypes) As Integer
        Dim Field As CField
        ' An empty collection gives 0.
        Dim Count As Integer = 0
        For Each Field In Me
            If Field.FieldType = FieldType Then Count += 1
        Next
        CountFieldType = Count
    End Function

    ''' <summary>
    ''' Gets a <see cref="CField">Field</see> by its index in the <see cref="CFields">Fields</see> Collection.
    ''' </summary>
    ''' <value>An Integer</value>
    ''' <returns>A <see cref="CField">Field</see></returns>
    ''' <remarks>Read Only: Cannot Write.</remarks>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As CField
        Get
            Return CType(MyBase.Item(Index), CField)
        End Get
    End Property

    ''' <summary>
    ''' Tests for the existance of a given <see cref="CField">Field</see> based on the FieldID.
    ''' </summary>
    ''' <param name="FieldID">An Integer.</param>
    ''' <returns>True or False.</returns>
    Public Function Contains(ByVal FieldID As Integer) As Boolean
        ' The field is found by property name, so "FieldID" must match the CField property
        ' exactly. The first match wins.
        Dim Find As CField = CType(MyBase.FindByProperty(FieldID, "FieldID", CallType.Get), CField)
        If Find Is Nothing Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Tests for the existance of a given <see cref="CField">Field</see> type.
    ''' </summary>
    ''' <param name="FieldType">A <see cref="ReportFieldTypes">FieldType</see>.</param>
    ''' <returns>True or False.</returns>
    Public Function Contains(ByVal FieldType As ReportFieldTypes) As Boolean
        ' True as soon as one field of this type exists.
        Dim Find As CField = CType(MyBase.FindByProperty(FieldType, "FieldType", CallType.Get), CField)
        If Find Is Nothing Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Find a <see cref="CField">Field</see> based on its FieldID.
    ''' </summary>
    ''' <param name="FieldID">An Integer.</param>
    ''' <returns>A <see cref="CField">Field</see></returns>
    Public Overloads Function Find(ByVal FieldID As Integer) As CField
        ' Returns Nothing when no field has this ID.
        Return CType(MyBase.FindByProperty(FieldID, "FieldID", CallType.Get), CField)
    End Function

    Private Overloads Sub Remove(ByVal Index As Integer)
    End Sub

    ''' <summary>
    ''' Remove a <see cref="CField">Field</see> from the Collection.
    ''' </summary>
    ''' <param name="Index">The Index of the <see cref="CField">Field</see>.</param>
    Public Overrides Sub RemoveAt(ByVal Index As Integer)
        ' Removals from a read-only report are ignored without error.
        If m_objParent.Parent.ReadOnly Then Exit Sub
        MyBase.RemoveAt(Index)
    End Sub

    Friend Overloads Function Find(ByVal ARName As String) As CField
        Dim Field As CField
        For Each Field In Me
            ' Names compare case-insensitively. With duplicate names only the first field is
            ' returned, and Nothing when none matches.
            If String.Compare(Field.ARName, ARName, True) = 0 Then
                Return Field
            End If
        Next
    End Function

    Friend Overloads Sub Remove(ByVal ARName As String)
        Dim obj As CField = Find(ARName)
        ' An unknown name does nothing. A known name goes through RemoveAt, so the read-only
        ' rule applies here too.
        If obj Is Nothing = False Then
            Dim Index As Integer = IndexOf(obj)
            RemoveAt(Index)
        End If
    End Sub

    Friend Sub ClearIDs()
        Dim Field As CField
        For Each Field In Me
            ' Only the ID changes; every other property of each field is kept.
            Field.ID = 0
        Next
    End Sub

End Class
