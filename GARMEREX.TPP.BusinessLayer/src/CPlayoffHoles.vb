' Keeps a tournament's playoff holes in a TPPList keyed by playoff hole number and writes them
' back as a whole. Rows are read from the TournamentPlayoffHoleList function for the current
' tournament, ordered by playoff hole, and LoadDataObject maps each row, turning nulls into 0 or
' False. Items can be added from values, rows or existing objects, each keyed by PlayoffHole.
' Update replaces the stored set: it deletes every stored hole of the tournament, then writes each
' item in the list.
Option Strict On
Option Explicit On 

Imports System.Data.SqlClient
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.TPP.Infrastructure

Public Class CPlayoffHoles : Inherits TPPList

    ''' <summary>
    ''' Supplies the ID used in the query and in both stored procedures. While it is unset, IDValue
    ''' returns 0 and SelectSQL returns Nothing.
    ''' </summary>
    Private m_objTournament As CTournament

    Friend Sub SetTournament(ByVal obj As CTournament)
        m_objTournament = obj
    End Sub

    Public Function Tournament() As CTournament
        Return m_objTournament
    End Function

    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "TournamentPlayoffHole"
        End Get
    End Property

    Protected Overrides ReadOnly Property IDParameterName() As String
        Get
            Return "@nTournamentID"
        End Get
    End Property

    Protected Overrides ReadOnly Property IDValue() As Integer
        Get
            If m_objTournament Is Nothing Then
            Else
                Return m_objTournament.ID
            End If
        End Get
    End Property

    Protected Overrides ReadOnly Property UpdateStoredProcedure() As String
        Get
            Return "TournamentPlayoffHoleUpdate"
        End Get
    End Property

    Protected Overrides ReadOnly Property ClearStoredProcedure() As String
        Get
            Return "TournamentPlayoffHoleDelete"
        End Get
    End Property

    Protected Overrides ReadOnly Property SelectSQL() As String
        Get
            If (m_objTournament Is Nothing) Then
            Else
                Return "SELECT *   FROM dbo.TournamentPlayoffHoleList(" & CStr(m_objTournament.ID) & ")" & _
                       " ORDER BY PlayoffHole"
            End If
        End Get
    End Property

    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As System.Data.DataRow) As Object
        Try
            Dim objPH As CPlayoffHole

            ' When no object is passed, a new hole tied to this list's tournament is created;
            ' otherwise the existing object is refilled in place.
            objPH = CType(objObject, CPlayoffHole)
            If (objPH Is Nothing) Then
                objPH = New CPlayoffHole(m_objTournament)
            End If

            ' Null columns default to hole 0, course hole 0 and no repeat.
            objPH.LoadValues( _
                CInt(NullToValue(dr("PlayoffHole"), 0)), _
                CInt(NullToValue(dr("CourseHole"), 0)), _
                CBool(NullToValue(dr("StartRepeat"), False)))

            LoadDataObject = objPH

        Catch e As Exception
            Throw New TPPBusinessLayerException(e)
        End Try
    End Function

    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            KeyFieldName = "PlayoffHole"
        End Get
    End Property

    ' This adds an item to the collection
    Public Overloads Function Add(ByVal PlayoffHole As Integer, ByVal CourseHole As Integer, ByVal StartRepeat As Boolean) As Global.GARMEREX.TPP.BusinessLayer.CPlayoffHole
        Try

            Dim objPH As CPlayoffHole

            ' When the number already exists, nothing is added or changed and the function returns
            ' Nothing. Only a new number yields a new item.
            objPH = Find(PlayoffHole)
            If (objPH Is Nothing) Then
                objPH = New CPlayoffHole(m_objTournament)

                objPH.LoadValues(PlayoffHole, CourseHole, StartRepeat)
                MyBase.Add(objPH, PlayoffHole)
                Return objPH
            End If
        Catch e As Exception
            ' Any failure, including one from the base add, is rethrown as
            ' TPPBusinessLayerException.
            Throw New TPPBusinessLayerException(e)
        End Try
    End Function

    ' This adds an item to the collection
    Friend Overloads Function Add(ByVal dr As DataRow) As Global.GARMEREX.TPP.BusinessLayer.CPlayoffHole
        Dim nKey As Integer
        Dim nHole As CPlayoffHole
        ' Unlike LoadDataObject, this reads the key column without mapping nulls, so it must hold
        ' a number.
        nKey = Convert.ToInt32(dr("PlayoffHole"))
        nHole = Find(nKey)
        ' An existing hole with the same number is returned unchanged, and the row is ignored.
        If (nHole Is Nothing) Then
            nHole = CType(LoadDataObject(Nothing, dr), CPlayoffHole)
            MyBase.Add(nHole, nKey)
        End If
        Return nHole
    End Function

    ' This adds an item to the collection
    Protected Friend Overloads Function Add(ByVal objHole As CPlayoffHole) As Global.GARMEREX.TPP.BusinessLayer.CPlayoffHole
        ' Keys the object by its current PlayoffHole.
        MyBase.Add(objHole, objHole.PlayoffHole)
        Add = objHole
    End Function

    Default Public Overloads ReadOnly Property Item(ByVal Index As Integer) As Global.GARMEREX.TPP.BusinessLayer.CPlayoffHole
        Get
            Return CType(MyBase.Item(Index), CPlayoffHole)
        End Get
    End Property

    Default Public Overloads ReadOnly Property Item(ByVal Key As String) As Global.GARMEREX.TPP.BusinessLayer.CPlayoffHole
        Get
            Return CType(MyBase.Item(Key), CPlayoffHole)
        End Get
    End Property

    Public Overloads Function IndexOf(ByVal Hole As Integer) As Integer
        IndexOf = MyBase.IndexOf(Hole)
    End Function

    Public Function Find(ByVal Hole As Integer) As Global.GARMEREX.TPP.BusinessLayer.CPlayoffHole
        ' This function is used when reading through the collection in an application
        Return CType(MyBase.Find(Hole), BusinessLayer.CPlayoffHole)
    End Function

    Public Sub Remove(ByVal Hole As Integer)
        Dim objPH As CPlayoffHole
        objPH = Find(Hole)
        If objPH Is Nothing Then
        Else
            ' Removes by the hole number key after confirming the hole exists, so an unknown
            ' number is ignored.
            MyBase.Remove(objPH.PlayoffHole)
        End If
    End Sub

    Friend Sub New(ByVal objTournament As CTournament)

        m_objTournament = objTournament

    End Sub

    Public Overloads Sub Dispose()

        m_objTournament = Nothing
        MyBase.Dispose()

    End Sub

    ''' <summary>
    ''' Rewrites the stored playoff holes so they match the list. For example, if holes 1 and 2 are
    ''' stored and the list holds 1 and 3, afterwards 1 and 3 are stored. An empty list leaves no
    ''' stored holes.
    ''' </summary>
    Public Overridable Sub Update()
        Dim objUpdate As SqlCommand
        Dim objClear As SqlCommand
        Dim objPH As CPlayoffHole

        objUpdate = New SqlCommand(Me.UpdateStoredProcedure)
        objClear = New SqlCommand(ClearStoredProcedure)

        ' The delete must run first; without it, holes removed from the list would stay stored.
        objClear.Parameters.Add(IDParameterName, IDValue)
        TPPDatabase.ExecuteStoredProc(objClear)

        ' One command serves every item: the tournament ID is bound once, and the three hole
        ' parameters are reassigned for each item.
        With objUpdate.Parameters
            .Add(IDParameterName, IDValue)
            .Add("@nPlayoffHole", SqlDbType.Int)
            .Add("@nCourseHole", SqlDbType.Int)
            .Add("@bStartRepeat", SqlDbType.Bit)
        End With

        With objUpdate
            For Each objPH In Me
                .Parameters("@nPlayoffHole").Value = objPH.PlayoffHole
                .Parameters("@nCourseHole").Value = objPH.CourseHole
                .Parameters("@bStartRepeat").Value = objPH.StartRepeat
                TPPDatabase.ExecuteStoredProc(objUpdate)
            Next
            .Dispose()
        End With

        objUpdate = Nothing

    End Sub


End Class
