' Stand-in for the GARMEREX Handicap Program (a host program of the maker, not rebuilt): its engine.
' Starting it reads the program's store (HandicapProgram.xml beside these assemblies) afresh.
Imports GARMEREX.CALSAVIA.Infrastructure

Namespace GARMEREX.CALSAVIA.BusinessLayer

    Public Class CGHPEngine

        Public Enum EngineModes
            Normal
        End Enum

        Public Sub New(ByVal bStart As Boolean, ByVal nMode As EngineModes)
            If bStart Then CStore.Open()
        End Sub

    End Class

    ''' <summary>
    ''' The rows a Listing call found.
    ''' </summary>
    Public Class CListing

        Private m_dt As System.Data.DataTable

        Friend Sub New(ByVal dt As System.Data.DataTable)
            m_dt = dt
        End Sub

        ''' <summary>
        ''' With bCopy the caller gets a copy of the rows it may change freely.
        ''' </summary>
        Public ReadOnly Property DataTable(ByVal bCopy As Boolean) As System.Data.DataTable
            Get
                If bCopy Then Return m_dt.Copy()
                Return m_dt
            End Get
        End Property

        ''' <summary>
        ''' The rows of a store table that pass the filter, in the order given.
        ''' </summary>
        Friend Shared Function FromTable(ByVal szTable As String, ByVal objFilter As Func(Of DataRow, Boolean), ByVal szSort As String) As CListing
            Dim dtSource As System.Data.DataTable = CStore.Table(szTable)
            Dim dt As System.Data.DataTable = dtSource.Clone()
            For Each dr As DataRow In dtSource.Select("", szSort)
                If objFilter(dr) Then dt.ImportRow(dr)
            Next
            Return New CListing(dt)
        End Function

    End Class

End Namespace
