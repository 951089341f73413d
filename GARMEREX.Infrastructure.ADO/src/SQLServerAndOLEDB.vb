' Wraps ADO.NET for two back ends: the SQLServer class drives SqlClient and the OLEDB class drives
' OleDb. Each offers shared helpers that build a connection string, run stored procedures, run SQL
' text, fetch a scalar, fill a DataTable and format values as inline SQL literals. Most operations
' come as overloads that chain downward. The connection-string form opens its own connection and
' calls the connection form. The transaction form attaches the transaction to the command and
' calls the connection form with the transaction's connection. Only the connection form does the
' real work. Procedures that return rows are turned into a DataSet by the module function at the
' end.
Imports System.Data.SqlClient

''' <summary>
''' Every member is Shared, so callers use the class without creating an instance, and no state is
''' kept between calls.
''' </summary>
Public Class SQLServer

  ''' <summary>
  ''' Forwards with bPooling True, so the result carries no pooling keyword and the provider's
  ''' default pooling applies.
  ''' </summary>
  Public Shared Function BuildConnectionString(ByVal szUser As String, ByVal szPassword As String, ByVal szServer As String, ByVal szInstance As String) As String
    Return BuildConnectionString(szUser, szPassword, szServer, szInstance, True)
  End Function

  ''' <summary>
  ''' Builds the string by concatenation in a fixed key order, inserting values as given. szInstance
  ''' lands in Initial Catalog, so it selects the database, while szServer becomes the Data Source.
  ''' For user "u", password "", server "s", instance "db" and bPooling False, the result is
  ''' "Persist Security Info=False;User ID=u;Initial Catalog=db;Data Source=s;pooling=no".
  ''' </summary>
  Public Shared Function BuildConnectionString(ByVal szUser As String, ByVal szPassword As String, ByVal szServer As String, ByVal szInstance As String, ByVal bPooling As Boolean) As String
    Dim objConnect As System.Text.StringBuilder

    objConnect = New System.Text.StringBuilder()

    objConnect.Append("Persist Security Info=False;")
    objConnect.Append("User ID=")
    objConnect.Append(szUser)
    objConnect.Append(";")

    objConnect.Append("Initial Catalog=")
    objConnect.Append(szInstance)
    objConnect.Append(";")

    objConnect.Append("Data Source=")
    objConnect.Append(szServer)

    ' A Nothing or empty password leaves the Password key out entirely rather than writing an
    ' empty value.
    If (Not (szPassword Is Nothing) AndAlso szPassword.Length > 0) Then
      objConnect.Append(";")
      objConnect.Append("Password=")
      objConnect.Append(szPassword)
    End If

    If Not bPooling Then
      objConnect.Append(";")
      objConnect.Append("pooling=no")
    End If

    Return objConnect.ToString
  End Function

  ''' <summary>
  ''' Sets the caller's command to StoredProcedure, binds it to con and returns the affected-row
  ''' count from ExecuteNonQuery. con must already be open, and the command stays bound to it
  ''' afterwards.
  ''' </summary>
  Public Shared Function ExecuteStoredProc(ByRef com As System.Data.SqlClient.SqlCommand, _
                                           ByRef con As System.Data.SqlClient.SqlConnection) As Integer
    With com
      .CommandType = CommandType.StoredProcedure
      .Connection = con
      ExecuteStoredProc = .ExecuteNonQuery
    End With
  End Function

  ''' <summary>
  ''' The Finally clears Transaction even when execution throws, so the same command can later run
  ''' outside the transaction.
  ''' </summary>
  Public Shared Function ExecuteStoredProc(ByRef com As System.Data.SqlClient.SqlCommand, _
                                           ByRef objTrans As System.Data.SqlClient.SqlTransaction) As Integer
    Try
      com.Transaction = objTrans
      Return ExecuteStoredProc(com, objTrans.Connection)
    Finally
      com.Transaction = Nothing
    End Try
  End Function

  ''' <summary>
  ''' Opens a private connection for a single call. The Finally closes it if still open and disposes
  ''' it on success or failure. The Nothing check covers a connection constructor that throws,
  ''' because con is then never assigned.
  ''' </summary>
  Public Shared Function ExecuteStoredProc(ByRef com As System.Data.SqlClient.SqlCommand, _
                                           ByVal szConnectString As String) As Integer
    Dim con As System.Data.SqlClient.SqlConnection

    Try
      con = New SqlClient.SqlConnection(szConnectString)
      con.Open()
      Return ExecuteStoredProc(com, con)
    Finally
      If Not con Is Nothing Then
        If Not con.State = ConnectionState.Closed Then con.Close()
        con.Dispose()
      End If
      con = Nothing
    End Try
  End Function

  ''' <summary>
  ''' Copies every result set of the procedure into a DataSet through GetDataSetFromDataReader,
  ''' which yields Nothing if the copy fails.
  ''' </summary>
  Public Shared Function ExecuteStoredProcWithQuery(ByRef com As System.Data.SqlClient.SqlCommand, _
                                                    ByRef con As System.Data.SqlClient.SqlConnection) As DataSet
    Dim dr As System.Data.SqlClient.SqlDataReader

    Try
      With com
        .CommandType = CommandType.StoredProcedure
        .Connection = con

        dr = .ExecuteReader()
        ExecuteStoredProcWithQuery = GetDataSetFromDataReader(dr)
      End With
    Finally
      ' Closing in the Finally frees the connection for its next command even when copying fails,
      ' since SqlClient blocks other commands while a reader is open.
      If Not dr Is Nothing Then dr.Close()
      dr = Nothing
    End Try
  End Function

  ''' <summary>
  ''' Uses the same attach, delegate, always-detach pattern as the transaction overload of
  ''' ExecuteStoredProc.
  ''' </summary>
  Public Shared Function ExecuteStoredProcWithQuery(ByRef com As SqlCommand, ByRef objTrans As SqlTransaction) As DataSet
    Try
      com.Transaction = objTrans
      Return ExecuteStoredProcWithQuery(com, objTrans.Connection)
    Finally
      com.Transaction = Nothing
    End Try
  End Function

  ''' <summary>
  ''' The DataSet is fully built before the Finally closes and disposes the private connection.
  ''' </summary>
  Public Shared Function ExecuteStoredProcWithQuery(ByRef com As SqlCommand, ByVal szConnectString As String) As DataSet
    Dim con As SqlConnection

    Try
      con = New SqlClient.SqlConnection(szConnectString)
      con.Open()
      Return ExecuteStoredProcWithQuery(com, con)
    Finally
      If Not con Is Nothing Then
        If Not con.State = ConnectionState.Closed Then con.Close()
        con.Dispose()
      End If
      con = Nothing
    End Try
  End Function

  ''' <summary>
  ''' Runs SQL text on an open connection and returns the affected-row count. A negative nTimeout
  ''' keeps the command's default timeout, 0 means no limit, and a positive value is seconds.
  ''' </summary>
  Public Shared Function ExecuteSQL(ByVal szSQL As String, _
                                    ByRef con As System.Data.SqlClient.SqlConnection, _
                                    ByVal nTimeout As Integer) As Integer
    Dim com As System.Data.SqlClient.SqlCommand

    Try
      com = New SqlClient.SqlCommand(szSQL, con)

      If nTimeout >= 0 Then com.CommandTimeout = nTimeout
      Return com.ExecuteNonQuery()
    Finally
      ' Only the command is detached and disposed; the caller's connection stays open.
      If Not com Is Nothing Then
        com.Connection = Nothing
        com.Dispose()
      End If
    End Try

  End Function

  ''' <summary>
  ''' Passing -1 selects the default-timeout branch of the worker.
  ''' </summary>
  Public Shared Function ExecuteSQL(ByVal szSQL As String, ByRef con As System.Data.SqlClient.SqlConnection) As Integer
    Return ExecuteSQL(szSQL, con, -1)
  End Function

  ''' <summary>
  ''' The command is created already bound to the transaction and its connection, so the statement
  ''' joins the transaction. Timeout rules are the same as in the connection overload.
  ''' </summary>
  Public Shared Function ExecuteSQL(ByVal szSQL As String, ByRef objTrans As System.Data.SqlClient.SqlTransaction, ByVal nTimeout As Integer) As Integer
    Dim com As System.Data.SqlClient.SqlCommand

    Try
      com = New SqlClient.SqlCommand(szSQL, objTrans.Connection, objTrans)
      If nTimeout >= 0 Then com.CommandTimeout = nTimeout
      Return com.ExecuteNonQuery()
    Finally
      If Not com Is Nothing Then
        com.Connection = Nothing
        com.Dispose()
      End If
    End Try

  End Function

  Public Shared Function ExecuteSQL(ByVal szSQL As String, ByRef objTrans As System.Data.SqlClient.SqlTransaction) As Integer
    Return ExecuteSQL(szSQL, objTrans, -1)
  End Function

  ''' <summary>
  ''' Opens a dedicated connection, passes nTimeout through unchanged, and closes and disposes the
  ''' connection in the Finally.
  ''' </summary>
  Public Shared Function ExecuteSQL(ByVal szSQL As String, ByVal szConnect As String, ByVal nTimeout As Integer) As Integer
    Dim con As System.Data.SqlClient.SqlConnection

    Try
      con = New SqlClient.SqlConnection(szConnect)
      con.Open()
      Return ExecuteSQL(szSQL, con, nTimeout)
    Finally
      If Not con Is Nothing Then
        If Not con.State = ConnectionState.Closed Then con.Close()
        con.Dispose()
      End If
      con = Nothing
    End Try
  End Function

  Public Shared Function ExecuteSQL(ByVal szSQL As String, ByVal szConnect As String) As Integer
    Return ExecuteSQL(szSQL, szConnect, -1)
  End Function

  ''' <summary>
  ''' Returns the first column of the first row. An empty result (Nothing) and a SQL NULL (DBNull)
  ''' both map to NullValue; for example, MAX over an empty table gives DBNull and therefore
  ''' NullValue.
  ''' </summary>
  Public Shared Function ExecuteScalar(ByVal szSQL As String, _
                                       ByRef con As System.Data.SqlClient.SqlConnection, _
                                       Optional ByVal NullValue As Object = Nothing) As Object
    Dim com As System.Data.SqlClient.SqlCommand
    Dim varValue As Object

    Try
      com = New SqlClient.SqlCommand(szSQL, con)
      varValue = com.ExecuteScalar()

    Finally
      If Not com Is Nothing Then
        com.Connection = Nothing
        com.Dispose()
      End If
    End Try

    ' This test runs after the Finally, so the command is already disposed when the result is
    ' inspected.
    If varValue Is System.DBNull.Value OrElse varValue Is Nothing Then
      Return NullValue
    Else
      Return varValue
    End If
  End Function

  Public Shared Function ExecuteScalar(ByVal szSQL As String, _
                                       ByRef objTrans As System.Data.SqlClient.SqlTransaction, _
                                       Optional ByVal NullValue As Object = Nothing) As Object
    Dim com As System.Data.SqlClient.SqlCommand
    Dim varValue As Object

    Try
      ' Running inside the transaction lets the query see changes the transaction has not yet
      ' committed.
      com = New SqlClient.SqlCommand(szSQL, objTrans.Connection, objTrans)
      varValue = com.ExecuteScalar()

    Finally
      If Not com Is Nothing Then
        com.Connection = Nothing
        com.Dispose()
      End If
    End Try

    If varValue Is System.DBNull.Value OrElse varValue Is Nothing Then
      Return NullValue
    Else
      Return varValue
    End If
  End Function

  ''' <summary>
  ''' Forwards NullValue, so the null mapping happens in the connection overload; the connection is
  ''' always closed and disposed afterwards.
  ''' </summary>
  Public Shared Function ExecuteScalar(ByVal szSQL As String, _
                                       ByVal szConnectString As String, _
                                       Optional ByVal NullValue As Object = Nothing) As Object
    Dim con As System.Data.SqlClient.SqlConnection

    Try
      con = New System.Data.SqlClient.SqlConnection(szConnectString)
      con.Open()
      Return ExecuteScalar(szSQL, con, NullValue)
    Finally
      If Not con Is Nothing Then
        If Not con.State = ConnectionState.Closed Then con.Close()
        con.Dispose()
        con = Nothing
      End If
    End Try
  End Function

  ''' <summary>
  ''' Forwards Timeout 0, which the worker turns into 600 seconds.
  ''' </summary>
  Public Shared Function PopulateDataTable(ByVal szSQL As String, _
                                           ByVal con As System.Data.SqlClient.SqlConnection) As System.Data.DataTable
    Return PopulateDataTable(szSQL, con, 0)
  End Function

  Public Shared Function PopulateDataTable(ByVal szSQL As String, _
                                           ByVal szConnectionString As String) As System.Data.DataTable
    Return PopulateDataTable(szSQL, szConnectionString, 0)
  End Function

  ''' <summary>
  ''' Fill opens con if it is closed and closes it again afterwards; a connection that is already
  ''' open stays open.
  ''' </summary>
  Public Shared Function PopulateDataTable(ByVal szSQL As String, _
                                           ByRef con As System.Data.SqlClient.SqlConnection, _
                                           ByVal Timeout As Integer) As System.Data.DataTable
    Dim tAdapter As System.Data.SqlClient.SqlDataAdapter
    Dim tDataTable As System.Data.DataTable

    Try
      tAdapter = New SqlDataAdapter(szSQL, con)
      ' Here 0 means "use the default" and becomes 600 seconds, so this path never runs without a
      ' time limit. Other values go to CommandTimeout unchanged.
      If Timeout = 0 Then Timeout = 600
      tAdapter.SelectCommand.CommandTimeout = Timeout
      tDataTable = New System.Data.DataTable()
      tAdapter.Fill(tDataTable)
      Return tDataTable
    Finally
      If Not tAdapter Is Nothing Then
        tAdapter.SelectCommand.Connection = Nothing
        tAdapter.Dispose()
        tAdapter = Nothing
      End If
    End Try
  End Function

  ''' <summary>
  ''' An adapter built from a connection string makes its own connection, which Fill opens and
  ''' closes around the query. The same 0-to-600 rule applies.
  ''' </summary>
  Public Shared Function PopulateDataTable(ByVal szSQL As String, _
                                           ByVal szConnectionString As String, _
                                           ByVal Timeout As Integer) As System.Data.DataTable
    Dim tAdapter As System.Data.SqlClient.SqlDataAdapter
    Dim tDataTable As System.Data.DataTable

    Try
      tAdapter = New SqlDataAdapter(szSQL, szConnectionString)
      If Timeout = 0 Then Timeout = 600
      tAdapter.SelectCommand.CommandTimeout = Timeout
      tDataTable = New System.Data.DataTable()
      tAdapter.Fill(tDataTable)
      Return tDataTable
    Finally
      If Not tAdapter Is Nothing Then
        tAdapter.SelectCommand.Connection = Nothing
        tAdapter.Dispose()
        tAdapter = Nothing
      End If
    End Try
  End Function

  ''' <summary>
  ''' Replaces only DBNull with objNull; Nothing and every other value come back unchanged.
  ''' </summary>
  Public Shared Function NullToValue(ByVal objValue As Object, ByVal objNull As Object) As Object
    If objValue Is System.DBNull.Value Then
      Return objNull
    Else
      Return objValue
    End If
  End Function

  ''' <summary>
  ''' Doubles single quotes and turns every * into %, so a wildcard typed as * becomes a LIKE
  ''' wildcard. For example, "a'b*" gives "'a''b%'", and Nothing gives "''".
  ''' </summary>
  Public Shared Function StringLiteral(ByVal szValue As String) As String
    If szValue Is Nothing Then
      Return "''"
    Else
      Return "'" + szValue.Replace("'", "''").Replace("*", "%") + "'"
    End If
  End Function

  ''' <summary>
  ''' Zero-pads month/day/year and, when asked, 24-hour time with milliseconds, then quotes the text
  ''' through StringLiteral. For example, month 3, day 7 and year 5 give "'03/07/0005'".
  ''' </summary>
  Public Shared Function DateLiteral(ByVal dtDate As Date, _
                                     Optional ByVal bIncludeDate As Boolean = True, _
                                     Optional ByVal bIncludeTime As Boolean = False) As String
    Dim objDateString As System.Text.StringBuilder

    objDateString = New System.Text.StringBuilder

    If bIncludeDate Then
      objDateString.Append(dtDate.Month.ToString("00"))
      objDateString.Append("/")
      objDateString.Append(dtDate.Day.ToString("00"))
      objDateString.Append("/")
      objDateString.Append(dtDate.Year.ToString("0000"))
    End If

    If bIncludeTime Then
      ' The space is added only after a date part, so time-only output starts with the hour. With
      ' both flags False, the result is "''".
      If objDateString.Length > 0 Then objDateString.Append(" ")
      objDateString.Append(dtDate.Hour.ToString("00"))
      objDateString.Append(":")
      objDateString.Append(dtDate.Minute.ToString("00"))
      objDateString.Append(":")
      objDateString.Append(dtDate.Second.ToString("00"))
      objDateString.Append(".")
      objDateString.Append(dtDate.Millisecond.ToString("000"))
    End If

    Return StringLiteral(objDateString.ToString())
  End Function

  ''' <summary>
  ''' Returns 1 or 0 as an Integer for splicing into SQL text.
  ''' </summary>
  Public Shared Function BooleanLiteral(ByVal bValue As Boolean) As Integer
    If bValue Then
      Return 1
    Else
      Return 0
    End If
  End Function

  ''' <summary>
  ''' Adds a typed, sized parameter and returns it, so the caller can read output values later.
  ''' Precision and scale are set only when positive, which leaves the provider defaults otherwise.
  ''' </summary>
  Public Shared Function CreateParameter(ByRef objParamList As SqlClient.SqlParameterCollection, _
                                         ByVal szName As String, _
                                         ByVal nType As SqlDbType, _
                                         ByVal objValue As Object, _
                                         Optional ByVal nDirection As ParameterDirection = ParameterDirection.Input, _
                                         Optional ByVal nLength As Integer = 0, _
                                         Optional ByVal nPrecision As Byte = 0, _
                                         Optional ByVal nScale As Byte = 0) _
                                         As SqlClient.SqlParameter
    Dim sqlParam As SqlClient.SqlParameter

    sqlParam = objParamList.Add(szName, nType, nLength)

    If nPrecision > 0 Then sqlParam.Precision = nPrecision
    If nScale > 0 Then sqlParam.Scale = nScale

    ' Nothing and any value whose ToString is empty, such as "", become DBNull. The values 0 and
    ' False stay as values, because their text is "0" and "False".
    If objValue Is Nothing OrElse objValue.ToString().Length = 0 Then
      sqlParam.Value = System.DBNull.Value
    Else
      sqlParam.Value = objValue
    End If

    sqlParam.Direction = nDirection

    Return sqlParam
  End Function

End Class

''' <summary>
''' Offers the same set of helpers for OLE DB, with connection strings and literals in the Jet
''' dialect.
''' </summary>
Public Class OLEDB
  ''' <summary>
  ''' Writes every key unconditionally, so an empty password gives "Password=;". szSecurity fills
  ''' the Jet system database key, and the locking mode is fixed.
  ''' </summary>
  Public Shared Function BuildAccessConnectString(ByVal szDatabase As String, ByVal szSecurity As String, ByVal szUsername As String, ByVal szPassword As String) As String
    Dim szBuilder As System.Text.StringBuilder
    szBuilder = New System.Text.StringBuilder

    szBuilder.Append("Provider=Microsoft.Jet.OLEDB.4.0;")
    szBuilder.Append("Data Source=")
    szBuilder.Append(szDatabase)
    szBuilder.Append(";")
    szBuilder.Append("User ID=")
    szBuilder.Append(szUsername)
    szBuilder.Append(";")
    szBuilder.Append("Password=")
    szBuilder.Append(szPassword)
    szBuilder.Append(";")
    szBuilder.Append("Jet OLEDB:System Database=")
    szBuilder.Append(szSecurity)
    szBuilder.Append(";")
    szBuilder.Append("Jet OLEDB:Database Locking Mode=1")

    Return szBuilder.ToString()
  End Function

  ''' <summary>
  ''' After execution, the connection is unbound from the command; the count from ExecuteNonQuery is
  ''' returned.
  ''' </summary>
  Public Shared Function ExecuteStoredProc(ByRef com As System.Data.OleDb.OleDbCommand, _
                                           ByVal con As System.Data.OleDb.OleDbConnection) As Integer
    With com
      .CommandType = CommandType.StoredProcedure
      .Connection = con
      ExecuteStoredProc = .ExecuteNonQuery

      .Connection = Nothing
    End With
  End Function

  ''' <summary>
  ''' Attaches the transaction, runs on the transaction's connection, then clears Transaction once
  ''' the call has returned.
  ''' </summary>
  Public Shared Function ExecuteStoredProc(ByRef com As System.Data.OleDb.OleDbCommand, _
                                           ByVal objTrans As System.Data.OleDb.OleDbTransaction) As Integer
    com.Transaction = objTrans
    ExecuteStoredProc = ExecuteStoredProc(com, objTrans.Connection)
    com.Transaction = Nothing
  End Function

  ''' <summary>
  ''' Opens a connection for this one call and closes and disposes it after the procedure returns.
  ''' </summary>
  Public Shared Function ExecuteStoredProc(ByRef com As System.Data.OleDb.OleDbCommand, _
                                           ByVal szConnectString As String) As Integer
    Dim con As System.Data.OleDb.OleDbConnection

    con = New System.Data.OleDb.OleDbConnection(szConnectString)
    con.Open()
    ExecuteStoredProc = ExecuteStoredProc(com, con)
    With con
      .Close()
      .Dispose()
    End With
    con = Nothing
  End Function

  Public Shared Function ExecuteStoredProcWithIdentity(ByRef com As System.Data.OleDb.OleDbCommand, _
                                                       ByVal con As System.Data.OleDb.OleDbConnection) As System.Int32
    Dim comIdentity As System.Data.OleDb.OleDbCommand

    With com
      .CommandType = CommandType.StoredProcedure
      .Connection = con
      .ExecuteNonQuery()

      .Connection = Nothing
    End With

    ' com.Transaction is still set at this point, because the transaction overload clears it only
    ' after this method returns. The identity query therefore joins the same transaction, which
    ' OleDb requires while the connection has a pending transaction.
    comIdentity = New System.Data.OleDb.OleDbCommand("SELECT @@IDENTITY", con, com.Transaction)
    ExecuteStoredProcWithIdentity = CInt(comIdentity.ExecuteScalar())

    comIdentity.Connection = Nothing
    comIdentity.Dispose()
    comIdentity = Nothing
  End Function

  Public Shared Function ExecuteStoredProcWithIdentity(ByRef com As System.Data.OleDb.OleDbCommand, _
                                                       ByVal objTrans As System.Data.OleDb.OleDbTransaction) As System.Int32
    com.Transaction = objTrans
    ExecuteStoredProcWithIdentity = ExecuteStoredProcWithIdentity(com, objTrans.Connection)
    com.Transaction = Nothing
  End Function

  ''' <summary>
  ''' The dedicated connection serves both the procedure and the identity query before it is closed.
  ''' </summary>
  Public Shared Function ExecuteStoredProcWithIdentity(ByRef com As System.Data.OleDb.OleDbCommand, _
                                                       ByVal szConnectString As String) As System.Int32
    Dim con As System.Data.OleDb.OleDbConnection

    con = New System.Data.OleDb.OleDbConnection(szConnectString)
    con.Open()
    ExecuteStoredProcWithIdentity = ExecuteStoredProcWithIdentity(com, con)
    With con
      .Close()
      .Dispose()
    End With
    con = Nothing
  End Function

  ''' <summary>
  ''' Copies every result set into a DataSet and closes the reader so the connection can be reused;
  ''' the command stays bound to con.
  ''' </summary>
  Public Shared Function ExecuteStoredProcWithQuery(ByRef com As System.Data.OleDb.OleDbCommand, _
                                                    ByVal con As System.Data.OleDb.OleDbConnection) As DataSet
    Dim dr As System.Data.OleDb.OleDbDataReader

    With com
      .CommandType = CommandType.StoredProcedure
      .Connection = con

      dr = .ExecuteReader()
      ExecuteStoredProcWithQuery = GetDataSetFromDataReader(dr)
      dr.Close()
      dr = Nothing
    End With
  End Function

  Public Shared Function ExecuteStoredProcWithQuery(ByRef com As System.Data.OleDb.OleDbCommand, _
                                                    ByVal objTrans As System.Data.OleDb.OleDbTransaction) As DataSet
    com.Transaction = objTrans
    ExecuteStoredProcWithQuery = ExecuteStoredProcWithQuery(com, objTrans.Connection)
    com.Transaction = Nothing
  End Function

  Public Shared Function ExecuteStoredProcWithQuery(ByRef com As System.Data.OleDb.OleDbCommand, _
                                                    ByVal szConnectString As String) As DataSet
    Dim con As System.Data.OleDb.OleDbConnection

    con = New System.Data.OleDb.OleDbConnection(szConnectString)
    con.Open()
    ExecuteStoredProcWithQuery = ExecuteStoredProcWithQuery(com, con)
    With con
      .Close()
      .Dispose()
    End With
  End Function

  ''' <summary>
  ''' Uses the provider's default timeout, because this class has no timeout overload.
  ''' </summary>
  Public Shared Function ExecuteSQL(ByVal szSQL As String, ByVal con As System.Data.OleDb.OleDbConnection) As Integer
    Dim com As System.Data.OleDb.OleDbCommand

    com = New System.Data.OleDb.OleDbCommand(szSQL, con)

    With com
      ExecuteSQL = .ExecuteNonQuery()
      .Connection = Nothing
      .Dispose()
    End With
    com = Nothing
  End Function

  ''' <summary>
  ''' The statement joins the transaction through the command's Transaction argument.
  ''' </summary>
  Public Shared Function ExecuteSQL(ByVal szSQL As String, ByVal objTrans As System.Data.OleDb.OleDbTransaction) As Integer
    Dim com As System.Data.OleDb.OleDbCommand

    com = New System.Data.OleDb.OleDbCommand(szSQL, objTrans.Connection, objTrans)

    With com
      ExecuteSQL = .ExecuteNonQuery()
      .Connection = Nothing
      .Dispose()
    End With
    com = Nothing
  End Function

  Public Shared Function ExecuteSQL(ByVal szSQL As String, ByVal szConnect As String) As Integer
    Dim con As System.Data.OleDb.OleDbConnection

    con = New System.Data.OleDb.OleDbConnection(szConnect)
    con.Open()
    ExecuteSQL = ExecuteSQL(szSQL, con)
    With con
      .Close()
      .Dispose()
    End With
  End Function

  ''' <summary>
  ''' Maps nulls as the SQLServer version does: DBNull from a NULL value, or Nothing from an empty
  ''' result, returns NullValue.
  ''' </summary>
  Public Shared Function ExecuteScalar(ByVal szSQL As String, ByVal con As System.Data.OleDb.OleDbConnection, Optional ByVal NullValue As Object = Nothing) As Object
    Dim com As System.Data.OleDb.OleDbCommand
    Dim objValue As Object

    com = New System.Data.OleDb.OleDbCommand(szSQL, con)

    objValue = com.ExecuteScalar()
    With com
      .Connection = Nothing
      .Dispose()
    End With
    com = Nothing

    ' Or evaluates both sides, which works here because IsDBNull accepts Nothing.
    If IsDBNull(objValue) Or objValue Is Nothing Then
      ExecuteScalar = NullValue
    Else
      ExecuteScalar = objValue
    End If
  End Function

  Public Shared Function ExecuteScalar(ByVal szSQL As String, ByVal objTrans As System.Data.OleDb.OleDbTransaction, Optional ByVal NullValue As Object = Nothing) As Object
    Dim com As System.Data.OleDb.OleDbCommand
    Dim objValue As Object

    com = New System.Data.OleDb.OleDbCommand(szSQL, objTrans.Connection, objTrans)

    objValue = com.ExecuteScalar()
    With com
      .Connection = Nothing
      .Dispose()
    End With
    com = Nothing

    If IsDBNull(objValue) Or objValue Is Nothing Then
      ExecuteScalar = NullValue
    Else
      ExecuteScalar = objValue
    End If
  End Function

  ''' <summary>
  ''' Opens its own connection and forwards NullValue to the connection overload.
  ''' </summary>
  Public Shared Function ExecuteScalar(ByVal szSQL As String, ByVal szConnectString As String, Optional ByVal NullValue As Object = Nothing) As Object
    Dim con As System.Data.OleDb.OleDbConnection

    con = New System.Data.OleDb.OleDbConnection(szConnectString)

    con.Open()
    ExecuteScalar = ExecuteScalar(szSQL, con, NullValue)
    con.Close()
    con.Dispose()

    con = Nothing
  End Function

  ''' <summary>
  ''' Forwards Timeout 0, which the worker passes straight to CommandTimeout, where 0 means no time
  ''' limit.
  ''' </summary>
  Public Shared Function PopulateDataTable(ByVal szSQL As String, _
                                           ByVal con As System.Data.OleDb.OleDbConnection) As DataTable
    Return PopulateDataTable(szSQL, con, 0)
  End Function

  Public Shared Function PopulateDataTable(ByVal szSQL As String, _
                                           ByVal szConnectionString As String) As DataTable
    Return PopulateDataTable(szSQL, szConnectionString, 0)
  End Function


  ''' <summary>
  ''' Fill opens con if it is closed and closes it again, and an open con stays open. Timeout is
  ''' used as given, with no substitute for 0.
  ''' </summary>
  Public Shared Function PopulateDataTable(ByVal szSQL As String, _
                                           ByVal con As System.Data.OleDb.OleDbConnection, _
                                           ByVal Timeout As Integer) As DataTable
    Dim odbAdapter As System.Data.OleDb.OleDbDataAdapter
    Dim dtTable As DataTable

    odbAdapter = New System.Data.OleDb.OleDbDataAdapter(szSQL, con)
    dtTable = New DataTable()

    odbAdapter.SelectCommand.CommandTimeout = Timeout
    odbAdapter.Fill(dtTable)

    odbAdapter.SelectCommand.Connection = Nothing
    odbAdapter.Dispose()
    odbAdapter = Nothing

    Return dtTable
  End Function

  ''' <summary>
  ''' The adapter builds its own connection from the string, and Fill opens and closes it.
  ''' </summary>
  Public Shared Function PopulateDataTable(ByVal szSQL As String, _
                                           ByVal szConnectionString As String, _
                                           ByVal Timeout As Integer) As DataTable
    Dim odbAdapter As System.Data.OleDb.OleDbDataAdapter
    Dim dtTable As DataTable

    odbAdapter = New System.Data.OleDb.OleDbDataAdapter(szSQL, szConnectionString)
    dtTable = New DataTable()

    odbAdapter.SelectCommand.CommandTimeout = Timeout
    odbAdapter.Fill(dtTable)

    odbAdapter.SelectCommand.Connection = Nothing
    odbAdapter.Dispose()
    odbAdapter = Nothing

    Return dtTable
  End Function

  Public Shared Function NullToValue(ByVal objValue As Object, ByVal objNull As Object) As Object
    If objValue Is System.DBNull.Value Then
      Return objNull
    Else
      Return objValue
    End If
  End Function

  ''' <summary>
  ''' Only doubles single quotes and leaves * as it is: "a'b" gives "'a''b'", and Nothing gives
  ''' "''".
  ''' </summary>
  Public Shared Function StringLiteral(ByVal szValue As String) As String
    If szValue Is Nothing Then
      Return "''"
    Else
      Return "'" + szValue.Replace("'", "''") + "'"
    End If
  End Function

  ''' <summary>
  ''' Produces a Jet expression rather than a quoted string, with the parts joined by " + " when
  ''' both are requested. Values are not padded and milliseconds are dropped, so components 5, 3, 7,
  ''' 14, 5 and 9 give "DateSerial(5,3,7) + TimeSerial(14,5,9)". With both flags False, the result
  ''' is an empty string.
  ''' </summary>
  Public Shared Function DateLiteral(ByVal dtDate As Date, Optional ByVal bIncludeDate As Boolean = True, Optional ByVal bIncludeTime As Boolean = False) As String
    Dim objBuilder As System.Text.StringBuilder

    objBuilder = New System.Text.StringBuilder

    If bIncludeDate Then
      objBuilder.Append("DateSerial(")
      objBuilder.Append(dtDate.Year)
      objBuilder.Append(",")
      objBuilder.Append(dtDate.Month)
      objBuilder.Append(",")
      objBuilder.Append(dtDate.Day)
      objBuilder.Append(")")
    End If
    If bIncludeDate And bIncludeTime Then objBuilder.Append(" + ")
    If bIncludeTime Then
      objBuilder.Append("TimeSerial(")
      objBuilder.Append(dtDate.Hour)
      objBuilder.Append(",")
      objBuilder.Append(dtDate.Minute)
      objBuilder.Append(",")
      objBuilder.Append(dtDate.Second)
      objBuilder.Append(")")
    End If

    DateLiteral = objBuilder.ToString()
  End Function

  ''' <summary>
  ''' Returns the words True or False as text.
  ''' </summary>
  Public Shared Function BooleanLiteral(ByVal bValue As Boolean) As String
    If bValue Then
      Return "True"
    Else
      Return "False"
    End If
  End Function

  ''' <summary>
  ''' Follows the same rules as SQLServer.CreateParameter: precision and scale are set only when
  ''' positive, and values with empty text become DBNull. OleDb matches parameters by position
  ''' rather than by name, so the order of calls must follow the order the command expects.
  ''' </summary>
  Public Shared Function CreateParameter(ByRef objParamList As System.Data.OleDb.OleDbParameterCollection, _
                                         ByVal szName As String, _
                                         ByVal nType As System.Data.OleDb.OleDbType, _
                                         ByVal objValue As Object, _
                                         Optional ByVal nDirection As ParameterDirection = ParameterDirection.Input, _
                                         Optional ByVal nLength As Integer = 0, _
                                         Optional ByVal nPrecision As Byte = 0, _
                                         Optional ByVal nScale As Byte = 0) _
                                         As System.Data.OleDb.OleDbParameter
    Dim param As System.Data.OleDb.OleDbParameter

    param = objParamList.Add(szName, nType, nLength)

    If nPrecision > 0 Then param.Precision = nPrecision
    If nScale > 0 Then param.Scale = nScale

    If objValue Is Nothing OrElse objValue.ToString().Length = 0 Then
      param.Value = System.DBNull.Value
    Else
      param.Value = objValue
    End If
    param.Direction = nDirection

    Return param
  End Function
End Class

Module modDataReader
  ''' <summary>
  ''' Copies each result set into its own DataTable, named Table0, Table1 and so on. Columns come
  ''' from the reader's schema table and rows are copied by ordinal. Any exception makes the whole
  ''' call return Nothing rather than a partial DataSet.
  ''' </summary>
  Function GetDataSetFromDataReader(ByVal objDR As IDataReader) As DataSet
    Dim objDT As DataTable
    Dim objDC As DataColumn
    Dim objDS As DataSet
    Dim objDRow As DataRow

    Dim objColumn As DataTable
    Dim n As Integer
    Dim nTable As Integer

    objDS = New DataSet

    Try
      ' Do...Loop While runs the body before the first NextResult test, so the current result set
      ' is always copied.
      Do
        ' Create new DataTable
        objDT = New DataTable("Table" & nTable)

        ' Add Columns
        objColumn = objDR.GetSchemaTable

        ' Each schema row describes one column in ordinal order, so the same index n serves both
        ' the schema row and GetFieldType.
        For n = 0 To objColumn.Rows.Count - 1
          objDRow = objColumn.Rows(n)
          objDC = New DataColumn(objDRow("ColumnName").ToString(), objDR.GetFieldType(n))
          objDC.ReadOnly = CBool(objDRow.Item("IsReadOnly"))
          ' When AllowDBNull is False, a row holding DBNull in that column is rejected as it is
          ' added, and control ends in the Catch.
          objDC.AllowDBNull = CBool(objDRow.Item("AllowDBNull"))
          ' Setting Unique adds a unique constraint, so a result with repeated values in that
          ' column throws when the row is added.
          objDC.Unique = CBool(objDRow("IsUnique"))
          objDT.Columns.Add(objDC)
        Next
        objColumn = Nothing

        ' Add Records
        Do While objDR.Read()
          objDRow = objDT.NewRow()
          For n = 0 To objDT.Columns.Count - 1
            objDC = objDT.Columns(n)
            ' Values are copied by ordinal: a column the reader leaves unnamed gets an automatic
            ' name here (Column1) that the reader does not know.
            objDRow.Item(n) = objDR.Item(n)
          Next
          objDT.Rows.Add(objDRow)
        Loop

        objDS.Tables.Add(objDT)

        ' nTable starts at an Integer's default of 0, so table names begin at Table0.
        nTable += 1
      Loop While objDR.NextResult  ' Moves to the next result set in the reader

      GetDataSetFromDataReader = objDS

    Catch
      ' The partly filled DataSet is dropped, and the reader is left for the caller to close.
      GetDataSetFromDataReader = Nothing
      Exit Function
    End Try
  End Function
End Module
