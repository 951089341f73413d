' Keeps report favorites as a tree of folders and report links stored in the report database. A
' CFavorites collection loads the children of one folder through the FavoritesList stored
' procedure and builds a CFavoriteItemFolder or a CFavoriteItemReport for each row, depending on
' ReportID. A folder creates its child collection lazily through Items. Adding an item first saves
' it through CFavoriteItem.Update, which inserts when the ID is 0 and takes the new identity, and
' only then keys it into the collection; RemoveItem runs FavoritesDelete. CFavoritesSort puts
' folders ahead of reports, then orders by name.
#Region " Imports"

Imports System.Data
Imports System.Data.OleDb

Imports GARMEREX.Infrastructure.ADO.OLEDB
Imports GARMEREX.Infrastructure.Utilities

#End Region
''' <summary>
''' Child items of one favorites folder, keyed by FavoriteID.
''' </summary>
Public Class CFavorites
    Inherits GARMEREXDataCollection

#Region " Global Constants"

    ''' <summary>
    ''' Set after the constructor's Load has run. Until then IsUpdateRequired returns True.
    ''' </summary>
    Private m_bLoaded As Boolean

#End Region
#Region " Private Member Variables"
    Private m_objEngine As CReportEngine
    ''' <summary>
    ''' Folder whose children this collection holds. While it is Nothing, LoadDataTable returns
    ''' Nothing and no rows load.
    ''' </summary>
    Private m_objParent As CFavoriteItemFolder

#End Region
#Region " Base Class Properties"

    Protected Overrides ReadOnly Property CollectionObject() As GARMEREXDataCollection
        Get
            Return Me
        End Get
    End Property

    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoaded As System.DateTime) As Boolean
        Return Not m_bLoaded
    End Function

    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "FavoriteID"
        End Get
    End Property

    ''' <summary>
    ''' A null or zero ReportID marks a folder, matching Update, which writes 0 for folders. Any
    ''' other value makes a report item. Both kinds get this collection's engine and parent folder
    ''' before LoadData fills them from the row.
    ''' </summary>
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As System.Data.DataRow) As Object
        Dim objItem As CFavoriteItem
        If objObject Is Nothing Then
            If dr.Item("ReportID") Is System.DBNull.Value OrElse _
                Convert.ToInt32(dr.Item("ReportID")) = 0 Then
                objItem = New CFavoriteItemFolder(m_objEngine, m_objParent)
            Else
                objItem = New CFavoriteItemReport(m_objEngine, m_objParent)
            End If
        Else
            objItem = DirectCast(objObject, CFavoriteItem)
        End If
        objItem.LoadData(dr)
        Return objItem
    End Function

    ''' <summary>
    ''' Runs FavoritesList for the parent folder's ID and returns the first result table. Returns
    ''' Nothing when there is no parent folder or no table, and wraps failures in
    ''' ReportEngineException.
    ''' </summary>
    Protected Overrides Function LoadDataTable() As System.Data.DataTable
        Try
            Dim oCommand As OleDbCommand
            Dim dt As DataTable
            Dim oData As DataSet
            If (m_objParent IsNot Nothing) Then
                oCommand = New OleDbCommand("FavoritesList")
                oCommand.CommandType = System.Data.CommandType.StoredProcedure

                oCommand.Parameters.Add("nFavoriteID", OleDbType.Integer)
                If (m_objParent Is Nothing) Then
                    oCommand.Parameters("nFavoriteID").Value = 0
                Else
                    oCommand.Parameters("nFavoriteID").Value = m_objParent.ID
                End If

                ' The connection string comes from the engine held by this collection.
                oData = ExecuteStoredProcWithQuery(oCommand, m_objEngine.ReportDatabaseConnectionString)
                If (oData.Tables.Count > 0) Then
                    dt = oData.Tables(0)
                End If
                oData.Dispose()
                oData = Nothing
                Return dt
            Else
                Return Nothing
            End If
        Catch objException As Exception
            Throw New ReportEngineException(objException)
        End Try
    End Function

    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "Favorites"
        End Get
    End Property

#End Region
#Region " Properties"
    Default Public Overloads ReadOnly Property Item(ByVal Index As Integer) As CFavoriteItem
        Get
            Return CType(MyBase.Item(Index), CFavoriteItem)
        End Get
    End Property

    Default Public Overloads ReadOnly Property Item(ByVal Key As String) As CFavoriteItem
        Get
            Return CType(MyBase.Item(Key), CFavoriteItem)
        End Get
    End Property

#End Region
#Region " Methods"

    Public Overloads Function IndexOf(ByVal ID As Integer) As Integer
        Return MyBase.IndexOf(ID)
    End Function

    Public Overloads Function Find(ByVal Name As String) As CFavoriteItem
        Return CType(MyBase.FindByProperty(Name, "Name", CallType.Get), CFavoriteItem)
    End Function

    Public Overloads Function Find(ByVal ID As Integer) As CFavoriteItem

        Return CType(MyBase.Find(ID), CFavoriteItem)
    End Function

    ''' <summary>
    ''' Linear search over report items whose Report is set. Folders and unresolved reports are
    ''' skipped, and nested folders are not searched.
    ''' </summary>
    Public Overloads Function FindByReport(ByVal ID As Integer) As CFavoriteItem
        Dim objItem As CFavoriteItem
        Dim objItemReport As CFavoriteItemReport
        For Each objItem In Me
            If objItem.GetType Is GetType(CFavoriteItemReport) Then
                objItemReport = DirectCast(objItem, CFavoriteItemReport)
                If (objItemReport.Report IsNot Nothing AndAlso objItemReport.Report.ID = ID) Then
                    Return objItemReport
                End If
            End If
        Next
        Return Nothing
    End Function

    Public Overloads Function FindByReport(ByVal objReport As CReport) As CFavoriteItem
        If objReport IsNot Nothing Then
            Return FindByReport(objReport.ID)
        Else
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' A lookup that finds nothing does nothing, because the private Remove ignores Nothing.
    ''' </summary>
    Public Overloads Sub Remove(ByVal ID As Integer)

        Dim objTheItem As CFavoriteItem = Find(ID)

        Remove(objTheItem)

    End Sub

    Public Overloads Sub Remove(ByVal Name As String)

        Dim objTheItem As CFavoriteItem = Find(Name)

        Remove(objTheItem)

    End Sub

    ''' <summary>
    ''' Removes the entry by key, using the item's ID.
    ''' </summary>
    Private Overloads Sub Remove(ByVal obj As CFavoriteItem)
        If obj Is Nothing Then Return
        Dim nID As Integer = obj.ID
        obj = Nothing
        MyBase.Remove(nID)
    End Sub

    ''' <summary>
    ''' Removes only when the index yields an item.
    ''' </summary>
    Public Overrides Sub RemoveAt(ByVal Index As Integer)

        Dim objTheItem As CFavoriteItem = Item(Index)

        If objTheItem IsNot Nothing Then

            MyBase.RemoveAt(Index)
        End If

    End Sub


    ''' <summary>
    ''' Deletes the favorite's row with FavoritesDelete. The connection string is taken from the
    ''' parent folder's engine, so a parent folder must be set.
    ''' </summary>
    Protected Overrides Sub RemoveItem(ByVal obj As Object)

        If obj IsNot Nothing Then
            Dim objItem As CFavoriteItem = CType(obj, CFavoriteItem)
            Dim nFavoriteID As Integer = objItem.ID
            Dim oCommand As New OleDbCommand("FavoritesDelete")
            oCommand.CommandType = CommandType.StoredProcedure

            oCommand.Parameters.Add("nFavoriteID", nFavoriteID)

            ExecuteStoredProc(oCommand, m_objParent.Parent.ReportDatabaseConnectionString)
        End If

    End Sub

    ''' <summary>
    ''' Order matters. The parent folder and engine are set first, so Update has a connection and a
    ''' parent ID. The ID is reset to 0, so Update inserts a new row even for an item saved before.
    ''' The item is keyed only after Update has assigned its identity value.
    ''' </summary>
    Public Function Add(ByVal obj As CFavoriteItem) As CFavoriteItem
        Try
            obj.SetParentFavorite(m_objParent)
            obj.SetParent(m_objEngine)
            obj.SetID(0)
            obj.Update()
            MyBase.Add(obj, obj.ID)
            Return obj
        Catch objException As Exception
            Throw New ReportEngineException(objException)
        End Try
    End Function


    Protected Friend Sub SetParentFavorite(ByVal obj As CFavoriteItemFolder)
        m_objParent = obj
    End Sub

    Public Function ParentFavorite() As CFavoriteItemFolder
        Return m_objParent
    End Function

    Friend Sub SetParent(ByVal obj As CReportEngine)
        m_objEngine = obj
    End Sub

    Public Function Parent() As CReportEngine
        Return m_objEngine
    End Function

    ''' <summary>
    ''' Loads at once, so the folder's children are queried as soon as the collection is built.
    ''' </summary>
    Friend Sub New(ByVal objEngine As CReportEngine, ByVal objFavorite As CFavoriteItemFolder)
        m_objEngine = objEngine
        m_objParent = objFavorite
        Load()
        m_bLoaded = True
    End Sub

#End Region
End Class

''' <summary>
''' Sorts favorites with all folders first, then by name ignoring case among folders and among
''' reports. For example, folder "Zeta" against report "Alpha" returns -1, so the folder comes
''' first.
''' </summary>
Public Class CFavoritesSort
    Implements IComparer

#Region " Class Globals"

    Public Sub New()


    End Sub

#End Region
#Region " Methods"


    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim bObjectX As Boolean
        Dim bObjectY As Boolean
        Dim objXfavorite As CFavoriteItem
        Dim objYfavorite As CFavoriteItem

        objXfavorite = CType(x, CFavoriteItem)
        objYfavorite = CType(y, CFavoriteItem)
        ' Exact type check: only CFavoriteItemFolder itself counts as a folder.
        bObjectX = (objXfavorite.GetType Is GetType(CFavoriteItemFolder))
        bObjectY = (objYfavorite.GetType Is GetType(CFavoriteItemFolder))
        If bObjectX = bObjectY Then

            Return String.Compare(objXfavorite.Name, objYfavorite.Name, True)
        Else

            If (bObjectX) Then
                Return -1
            Else
                Return 1
            End If


        End If


    End Function

#End Region

End Class

#Region " CFavoriteItemReport Class"

''' <summary>
''' Favorite that points to a report.
''' </summary>
Public Class CFavoriteItemReport
    Inherits CFavoriteItem
#Region " Globals"
    Private m_objReport As CReport

#End Region
#Region " Constructors"

    Friend Sub New(ByVal objEngine As CReportEngine)
        MyBase.new(objEngine)
    End Sub

    Friend Sub New(ByVal objEngine As CReportEngine, ByVal objParent As CFavoriteItemFolder)
        MyBase.new(objEngine, objParent)

    End Sub

    ''' <summary>
    ''' Created without an engine, so Update does nothing until CFavorites.Add sets one.
    ''' </summary>
    Public Sub New(ByVal szName As String, ByVal objReport As CReport)
        m_objReport = objReport
        Me.Name = szName
    End Sub
#End Region
#Region " Properties"
    Public Property Report() As CReport
        Get
            Return m_objReport
        End Get
        Set(ByVal Value As CReport)
            m_objReport = Value
        End Set
    End Property

#End Region
#Region " Base Class Methods"


    ''' <summary>
    ''' Resolves the report through the engine's groups using GroupID, then ReportID. If the group
    ''' is not found, Report stays Nothing.
    ''' </summary>
    Friend Overrides Sub LoadData(ByVal dr As System.Data.DataRow)
        MyBase.LoadData(dr)
        Dim objGroup As CReportGroup
        objGroup = m_objEngine.ReportGroups.Find(Convert.ToInt32(dr.Item("GroupID")))
        If (objGroup IsNot Nothing) Then
            m_objReport = objGroup.Reports.Find(Convert.ToInt32(dr.Item("ReportID")))
        End If
    End Sub


    ''' <summary>
    ''' Saves with this report's ID. A Nothing report is written as 0, which a later load reads back
    ''' as a folder.
    ''' </summary>
    Public Overrides Sub Update()

        MyBase.Update(m_objReport)

    End Sub

#End Region
End Class

#End Region

#Region " CFavoriteItemFolder Class"

''' <summary>
''' Favorite that holds other favorites.
''' </summary>
Public Class CFavoriteItemFolder
    Inherits CFavoriteItem

#Region " Global Assignments"
    Private m_objFavorites As CFavorites
#End Region
#Region " Constructors"

    Friend Sub New(ByVal objEngine As CReportEngine)

        MyBase.new(objEngine)

    End Sub

    Friend Sub New(ByVal objEngine As CReportEngine, ByVal objParent As CFavoriteItemFolder)

        MyBase.new(objEngine, objParent)

    End Sub

    ''' <summary>
    ''' Like the named report constructor, this has no engine until the item is added to a
    ''' collection.
    ''' </summary>
    Public Sub New(ByVal szName As String)

        MyBase.new()

        Me.Name = szName

    End Sub
#End Region
#Region " Properties"
    ''' <summary>
    ''' Created on first access. Building it runs the FavoritesList query for this folder, and the
    ''' collection is then kept without reloading.
    ''' </summary>
    Public ReadOnly Property Items() As CFavorites
        Get
            If (m_objFavorites Is Nothing) Then
                m_objFavorites = New CFavorites(Me.Parent, Me)
            End If
            Return m_objFavorites
        End Get
    End Property
#End Region
#Region " Base Class Methods"

    Friend Overrides Sub LoadData(ByVal dr As System.Data.DataRow)
        MyBase.LoadData(dr)
    End Sub
#End Region
#Region " Instance Methods"
    ''' <summary>
    ''' Depth-first search of this folder and its subfolders by FavoriteID. Each folder visited
    ''' loads its children on first access. Returns Nothing if no item matches.
    ''' </summary>
    Public Function FindItem(ByVal nID As Integer) As CFavoriteItem
        Dim objItem As CFavoriteItem
        Dim xf As CFavoriteItemFolder
        For Each objItem In Me.Items
            If (objItem.ID = nID) Then
                Return objItem
            ElseIf (objItem.GetType Is GetType(CFavoriteItemFolder)) Then
                xf = CType(objItem, CFavoriteItemFolder)
                objItem = xf.FindItem(nID)
                If (objItem IsNot Nothing) Then
                    Return objItem
                End If
            End If
        Next
        Return Nothing
    End Function
#End Region
#Region " Overloaded methods"

    ''' <summary>
    ''' Folders have no report, so they are saved with ReportID 0.
    ''' </summary>
    Public Overrides Sub Update()
        Update(Nothing)
    End Sub
#End Region
End Class

#End Region

#Region " CFavoriteItem Class"

''' <summary>
''' Base for all favorites. It holds the name, ID, parent folder and engine, and writes the item to
''' the database.
''' </summary>
Public MustInherit Class CFavoriteItem

#Region " Global Variables"

    Protected m_objParent As CFavoriteItemFolder
    Protected m_objEngine As CReportEngine
    Protected m_szName As String
    ''' <summary>
    ''' 0 means the item is not yet saved; Update inserts it and assigns the ID.
    ''' </summary>
    Protected m_nID As Integer

#End Region

#Region " Abstract Methods"
    Public MustOverride Sub Update()
#End Region
#Region " Global Sub Routines"

    Protected Friend Sub SetParent(ByVal obj As CReportEngine)
        m_objEngine = obj
    End Sub

    Public Function Parent() As CReportEngine
        Return m_objEngine
    End Function

#End Region
#Region " Constructors"

    Friend Sub New()

        MyBase.new()

    End Sub

    Friend Sub New(ByVal objEngine As CReportEngine)

        m_objEngine = objEngine
        m_objParent = Nothing

    End Sub

    Friend Sub New(ByVal objEngine As CReportEngine, ByVal objParent As CFavoriteItemFolder)

        m_objEngine = objEngine
        m_objParent = objParent

    End Sub
#End Region
#Region " Properties"
    Public ReadOnly Property ID() As Integer
        Get
            Return m_nID
        End Get
    End Property
    Public Property Name() As String
        Get
            Return m_szName
        End Get
        Set(ByVal Value As String)
            m_szName = Value
        End Set
    End Property

    Protected Friend Sub SetID(ByVal nID As Integer)
        m_nID = nID
    End Sub

    Protected Friend Sub SetParentFavorite(ByVal obj As CFavoriteItemFolder)
        m_objParent = obj
    End Sub

    Public Function ParentFavorite() As CFavoriteItemFolder
        Return m_objParent
    End Function


#End Region

#Region " Methods"

    ''' <summary>
    ''' Reads only Name and FavoriteID. Subclasses read their own columns after calling this.
    ''' </summary>
    Friend Overridable Sub LoadData(ByVal dr As DataRow)
        m_szName = dr.Item("Name").ToString
        m_nID = Convert.ToInt32(dr.Item("FavoriteID"))
    End Sub

    ''' <summary>
    ''' Returns True here. Update saves only when this returns True, so a subclass can block a save.
    ''' </summary>
    Public Overridable Function IsUnique() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Inserts with FavoritesInsert when the ID is 0 and stores the returned identity; otherwise it
    ''' updates with FavoritesUpdate. Nothing happens without an engine. Errors are wrapped in
    ''' ReportEngineException.
    ''' </summary>
    Protected Friend Sub Update(ByVal objReport As CReport)
        Try
            If (m_objEngine IsNot Nothing) Then
                If (Me.IsUnique) Then
                    Dim oCommand As OleDbCommand
                    Dim szConnectionString As String = Me.m_objEngine.ReportDatabaseConnectionString
                    Dim nFavoriteID As Integer
                    Dim nReportID As Integer
                    If (Me.m_nID = 0) Then
                        oCommand = New OleDbCommand("FavoritesInsert")
                    Else
                        oCommand = New OleDbCommand("FavoritesUpdate")
                        ' OleDb passes parameters by position, so for an update nFavoriteID is
                        ' added before the others.
                        oCommand.Parameters.Add("nFavoriteID", Me.m_nID)

                    End If

                    If objReport Is Nothing Then
                        nReportID = 0
                    Else
                        nReportID = objReport.ID
                    End If
                    oCommand.Parameters.Add("nReportID", nReportID)
                    oCommand.Parameters.Add("szName", OleDbType.VarChar, 255)
                    oCommand.Parameters("szName").Value = Me.m_szName
                    ' A top-level favorite, with no parent folder, is saved with parent ID 0.
                    If (Me.m_objParent Is Nothing) Then
                        nFavoriteID = 0
                    Else
                        nFavoriteID = Me.m_objParent.ID
                    End If

                    oCommand.Parameters.Add("nParentFavoriteID", nFavoriteID)
                    If Me.m_nID = 0 Then
                        m_nID = ExecuteStoredProcWithIdentity(oCommand, szConnectionString)
                    Else
                        ExecuteStoredProc(oCommand, szConnectionString)
                    End If
                End If
            End If
        Catch objException As Exception
            Throw New ReportEngineException(objException)
        End Try
    End Sub


#End Region

End Class

#End Region
