' Holds the ordered prize values of one prize distribution: decimal amounts for Dollars and Points
' types and text for Merchandise. A detail either belongs to a CPrizeDistribution, which supplies
' its type, ID and decimal places and whose constructor loads the values from the database, or
' stands alone with a prize type fixed at construction and no database access. Add and Replace
' silently ignore values of the wrong kind for the current type. ValueFormatted turns the stored
' values into display text, UpdateString joins them for saving, and SaveEmpty clears them in
' memory and in the database.
Option Strict On
Option Explicit On 

Public Class CPrizeDistributionDetail
    ' Attributes
    Private m_alDistribution As New ArrayList
    Private m_objPD As CPrizeDistribution
    Private m_nType As TPPPrizeTypes
    ''' <summary>
    ''' Load time set by SetDateLoaded and handed to IsUpdateRequired so that Load can skip a
    ''' reload.
    ''' </summary>
    Private m_dtLoad As Date

    Friend Sub SetPrizeDistribution(ByVal obj As CPrizeDistribution)
        m_objPD = obj
    End Sub
    Public ReadOnly Property PrizeDistribution() As CPrizeDistribution
        Get
            Return m_objPD
        End Get
    End Property
    Public Function Count() As Integer
        Return m_alDistribution.Count
    End Function
    Public Sub Add(ByVal Value As Decimal)
        ' A decimal is dropped without error when the type is Merchandise; the String overload
        ' does the reverse.
        If GetPrizeType() <> TPPPrizeTypes.Merchandise Then
            m_alDistribution.Add(Value)
        End If
    End Sub
    Public Sub Add(ByVal Value As String)
        If GetPrizeType() = TPPPrizeTypes.Merchandise Then
            m_alDistribution.Add(Value)
        End If
    End Sub
    Public Sub Remove(ByVal Index As Integer)
        m_alDistribution.RemoveAt(Index)
    End Sub
    Public Sub Replace(ByVal Index As Integer, ByVal Value As Decimal)
        If GetPrizeType() <> TPPPrizeTypes.Merchandise Then
            ' Only an existing position is overwritten; an index at or past Count is ignored
            ' rather than appended.
            If Index < m_alDistribution.Count Then
                m_alDistribution.Item(Index) = Value
            End If
        End If
    End Sub
    Public Sub Replace(ByVal Index As Integer, ByVal Value As String)
        If GetPrizeType() = TPPPrizeTypes.Merchandise Then
            If Index < m_alDistribution.Count Then
                m_alDistribution.Item(Index) = Value
            End If
        End If
    End Sub
    ''' <summary>
    ''' Dollars uses the current culture's currency format. Points pads to nDecimal places: nDecimal
    ''' 2 gives the format "0.00", so 3.456 becomes "3.46", while nDecimal 0 gives "0", so 3.6
    ''' becomes "4". Any other type returns Nothing.
    ''' </summary>
    Public Shared Shadows Function ValueFormatted(ByVal objValue As Object, ByVal nType As TPPPrizeTypes, ByVal nDecimal As Integer) As String
        Select Case nType
            Case TPPPrizeTypes.Dollars
                Return Convert.ToDecimal(objValue).ToString("C")

            Case TPPPrizeTypes.Merchandise
                Return Convert.ToString(objValue)

            Case TPPPrizeTypes.Points
                Dim sFormat As String

                If nDecimal > 0 Then
                    sFormat = String.Format("0.{0}", New String("0"c, nDecimal))
                Else
                    sFormat = "0"
                End If
                Return Convert.ToDecimal(objValue).ToString(sFormat)
        End Select
        Return Nothing
    End Function
    Public Shadows Function ValueFormatted(ByVal Index As Integer) As String
        If Index < m_alDistribution.Count Then
            ' DecimalPlaces comes from an attached distribution. A detail built from a prize type
            ' alone has none and uses 0.
            Dim nDecimal As Integer = 0
            If Not m_objPD Is Nothing Then nDecimal = m_objPD.DecimalPlaces
            Return ValueFormatted(m_alDistribution(Index), GetPrizeType(), nDecimal)
        End If
        Return Nothing
    End Function
    Public Function ValueRaw(ByVal index As Integer) As Object
        If index < m_alDistribution.Count Then
            Return m_alDistribution(index)
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Merchandise always yields 0. An out-of-range index also yields 0, because ValueRaw returns
    ''' Nothing and Convert.ToDecimal turns Nothing into 0.
    ''' </summary>
    Public Function ValueRawDecimal(ByVal index As Integer) As Decimal
        If GetPrizeType() <> TPPPrizeTypes.Merchandise Then
            Return Convert.ToDecimal(ValueRaw(index))
        End If
        Return 0D
    End Function
    Public Function ValueRawString(ByVal index As Integer) As String
        Return Convert.ToString(ValueRaw(index))
    End Function
    ''' <summary>
    ''' The attached distribution's current Type wins over m_nType, so an attached detail follows
    ''' later type changes while a detached one keeps its constructor type.
    ''' </summary>
    Friend Function GetPrizeType() As TPPPrizeTypes
        Dim nType As TPPPrizeTypes
        If m_objPD Is Nothing Then
            nType = m_nType
        Else
            nType = m_objPD.Type
        End If
        Return nType
    End Function
    Friend Sub SetDateLoaded()
        m_dtLoad = Date.Now
    End Sub
    Friend Sub SaveEmpty()
        ' Clear all detail values
        m_alDistribution.Clear()
        Dim objCmd As New System.Data.SqlClient.SqlCommand("PrizeDistributionDetailDelete")
        With objCmd.Parameters
            ' Needs an attached distribution: with m_objPD Nothing this line throws before the
            ' Try, so that failure is not wrapped.
            .Add("@nPrizeDistributionID", m_objPD.PrizeDistributionID)
            .Add("@nPosition", SqlDbType.Int)
        End With
        objCmd.Parameters("@nPosition").Value = 0
        Try
            GARMEREX.TPP.Infrastructure.TPPDatabase.ExecuteStoredProc(objCmd)
        Catch exp As System.Exception
            Throw New TPPBusinessLayerException(exp)
        Finally
            objCmd.Dispose()
        End Try
        objCmd = Nothing
    End Sub
    Friend Function UpdateString() As String
        Dim sb As New System.Text.StringBuilder
        Dim chrDel As String = String.Empty
        Dim i As Integer = 1

        ' Values are joined with the character of code 1, so "A", "B" becomes "A", then that
        ' character, then "B"; no separator precedes the first value.
        chrDel = Convert.ToChar(1)
        For Each obj As String In m_alDistribution
            If sb.Length > 0 Then
                sb.Append(chrDel)
            End If
            sb.Append(obj.ToString)
            i += 1
        Next obj
        Return sb.ToString()
    End Function

    Friend Sub Load()
        ' Query the information
        Dim fSQL As String, nType As TPPPrizeTypes
        fSQL = String.Format("SELECT * FROM dbo.PrizeDistributionDetailList({0}) ORDER BY [Position]", m_objPD.ID)
        ' When no update is needed the current list is left untouched; otherwise it is rebuilt
        ' from scratch in Position order.
        If Not IsUpdateRequired("PrizeDistributionDetail", m_dtLoad) Then Exit Sub

        m_alDistribution.Clear()
        Dim dt As System.Data.DataTable = GARMEREX.TPP.Infrastructure.TPPDatabase.PopulateDataTable(fSQL)

        ' Populate Information
        nType = GetPrizeType()
        ' A row that fails to convert, such as a null DecimalValue, keeps its place with 0, so
        ' later values stay at their own places.
        For Each dr As System.Data.DataRow In dt.Rows
            Try
                Select Case nType
                    Case TPPPrizeTypes.Merchandise
                        m_alDistribution.Add(dr("StringValue").ToString())

                    Case Else
                        m_alDistribution.Add(Convert.ToDecimal(dr("DecimalValue")))
                End Select
            Catch exp As System.Exception
                m_alDistribution.Add(Decimal.Zero)
            End Try
        Next dr
    End Sub
    Public Sub Clear()
        m_alDistribution.Clear()
    End Sub
    ''' <summary>
    ''' Attached form: copies the distribution's type as a fallback and loads its values at once, so
    ''' objPrizeDistribution must not be Nothing.
    ''' </summary>
    Friend Sub New(ByVal objPrizeDistribution As CPrizeDistribution)
        MyBase.New()
        m_objPD = objPrizeDistribution
        m_nType = m_objPD.Type
        Load()
    End Sub

    ''' <summary>
    ''' Detached form: the type is fixed here and nothing is read from the database.
    ''' </summary>
    Public Sub New(ByVal nPrizeType As TPPPrizeTypes)
        MyBase.New()
        m_nType = nPrizeType
        m_objPD = Nothing
    End Sub

    Friend Sub Dispose()
        m_objPD = Nothing
        m_alDistribution = Nothing
    End Sub
End Class

' Progress Event
Public Class TPPPrizeEngineProgressEventArgs
    Public Text As String
    Public Value As Integer
End Class
