' Keeps a match group's round-robin seed distribution as an in-memory list of seeds indexed by
' 1-based position and sized to the group's MatchSize. Load resizes the list and then fills it
' from the database, Update writes each position back one row at a time, and Clear deletes the
' stored rows.
Imports GARMEREX.Infrastructure.ADO.SQLServer
Imports GARMEREX.TPP.Infrastructure

Public Class CMatchGroupDistribution
    Private m_alDistribution As ArrayList = New ArrayList
    Private m_objMatchGroup As CMatchGroup
    Private m_dtLoad As DateTime
#Region " Properties and Methods "
    Friend Sub SetMatchGroup(ByVal obj As CMatchGroup)
        m_objMatchGroup = obj
    End Sub
    Public Function MatchGroup() As CMatchGroup
        Return m_objMatchGroup
    End Function
    ''' <summary>
    ''' Position is 1-based, so position 1 maps to list index 0; a position outside 1 to Count makes
    ''' the list raise ArgumentOutOfRangeException.
    ''' </summary>
    Default Public Property Seed(ByVal Position As Integer) As Integer
        Get
            Return CInt(m_alDistribution.Item(Position - 1))
        End Get
        Set(ByVal Value As Integer)
            m_alDistribution.Item(Position - 1) = Value
        End Set
    End Property
    Public Sub Clear()
        Dim objCmd As SqlClient.SqlCommand = New SqlClient.SqlCommand("MatchGroupDistributionDelete")
        objCmd.Parameters.Add("@nMatchGroupID", m_objMatchGroup.ID)
        GARMEREX.TPP.Infrastructure.TPPDatabase.ExecuteStoredProc(objCmd)
    End Sub
    Public Sub Update()
        Dim objCmd As SqlClient.SqlCommand = New SqlClient.SqlCommand("MatchGroupDistributionUpdate")
        With objCmd.Parameters
            .Add("@nMatchGroupID", m_objMatchGroup.ID)
            .Add("@nPosition", SqlDbType.Int)
            .Add("@nSeed", SqlDbType.Int)
        End With
        ' Reuses one command and changes position and seed for each entry: a list of 3, 0, 5 makes
        ' three calls with (1,3), (2,0) and (3,5).
        For i As Integer = 0 To m_alDistribution.Count - 1
            objCmd.Parameters("@nPosition").Value = i + 1
            objCmd.Parameters("@nSeed").Value = CInt(m_alDistribution(i))
            GARMEREX.TPP.Infrastructure.TPPDatabase.ExecuteStoredProc(objCmd)
        Next
        objCmd.Dispose()
        objCmd = Nothing
    End Sub
    ''' <summary>
    ''' Trims the list or pads it with zero seeds so that Count equals MatchSize; with 10 entries
    ''' and size 8, the two entries from index 8 on are removed.
    ''' </summary>
    Friend Sub SetSize()
        Dim nMatchSize As Integer = m_objMatchGroup.MatchSize
        Dim nCount As Integer = m_alDistribution.Count
        If nCount > nMatchSize Then
            m_alDistribution.RemoveRange(nMatchSize, m_alDistribution.Count - nMatchSize)
        ElseIf nCount < nMatchSize Then
            While m_alDistribution.Count < nMatchSize
                m_alDistribution.Add(0)
            End While
        End If
    End Sub
    Friend Sub Load()
        Dim strSql As String = "SELECT *  " & _
            " FROM dbo.MatchGroupDistributionList(" & m_objMatchGroup.ID & ") ORDER BY [Position], [Seed]"
        ' Resizing first gives every stored position a slot to land in.
        SetSize()

        Dim dr As DataRow
        If IsUpdateRequired("MatchGroupDistribution", m_dtLoad) Then
            Dim dt As DataTable = GARMEREX.TPP.Infrastructure.TPPDatabase.PopulateDataTable(strSql)
            For Each dr In dt.Rows
                ' A row whose position falls outside the list, or whose values do not convert, is
                ' skipped and the remaining rows still load.
                Try
                    m_alDistribution(CInt(dr("Position")) - 1) = CInt(dr("Seed"))
                Catch ex As Exception

                End Try
            Next
        End If
    End Sub
    Friend Sub New(ByVal objMatchGroup As CMatchGroup)
        m_objMatchGroup = objMatchGroup
        Load()
    End Sub
    Public Sub Dispose()
        m_objMatchGroup = Nothing
        m_alDistribution = Nothing
    End Sub
#End Region
End Class
