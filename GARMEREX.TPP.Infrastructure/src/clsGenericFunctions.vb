' Routes database access through one cached SQL Server connection string and recovers from some
' SQL errors before running a call a second time. TPPDatabase wraps SQLServer helpers. On a
' SqlException it passes the error to HandleSQLException, which rethrows it, waits after a lock
' error, or shows a reconnect dialog, and then the call runs once more with the possibly changed
' string. TPPGenericFunctions builds that string from server, instance, user and password
' settings. It reads them from an INI file beside the assembly, then the HKLM registry, then
' built-in defaults. CRound holds per-round scoring options.
Option Strict On
Option Explicit On 

Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Data.SqlClient

Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.Infrastructure.Utilities

Public Class TPPDatabase
    ''' <summary>
    ''' Filled lazily by GetConnectionString and cleared by CloseConnection. Because it is cached,
    ''' later changes to the stored settings or to UseConnectionPooling take effect only after
    ''' CloseConnection.
    ''' </summary>
    Private Shared m_szConnectionString As String

    ''' <summary>
    ''' When False, a lost connection gets no reconnect dialog and the SqlException is rethrown at
    ''' once.
    ''' </summary>
    Public Shared ShowDialog As Boolean = True

    ''' <summary>
    ''' Returns True to tell the caller to run the failed call once more, or throws; no path returns
    ''' False. Errors 11 and 17 open the modal dialog, which keeps probing the current string, and
    ''' only an OK result lets the retry go ahead.
    ''' </summary>
    Private Shared Function HandleSQLException(ByVal ex As SqlException) As Boolean
        Dim bRetValue As Boolean

        Select Case ex.Number
            Case 11, 17 ' No database connection
                If ShowDialog = True Then
                    Dim objDialog As frmOpenConnectionDialog
                    Try
                        objDialog = New frmOpenConnectionDialog(GetConnectionString)
                        bRetValue = GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(objDialog, False, Nothing) = System.Windows.Forms.DialogResult.OK
                        ' Lets pending window messages be processed after the modal dialog returns
                        ' and before the Finally block closes and disposes it.
                        System.Windows.Forms.Application.DoEvents()
                    Catch
                        bRetValue = False
                    Finally
                        If objDialog Is Nothing = False Then
                            objDialog.Close()
                            objDialog.Dispose()
                        End If
                    End Try

                    If bRetValue = True Then
                        ' Appends a space to the cached string. ADO.NET pools connections per
                        ' exact connection string text, so the retry gets a new pool instead of
                        ' pooled connections that went dead with the server. Each successful
                        ' reconnect adds one more space.
                        m_szConnectionString = String.Format("{0} ", GetConnectionString())
                    End If
                End If

                ' Also reached when ShowDialog is False, because bRetValue then keeps its initial
                ' False.
                If bRetValue = False Then
                    Throw ex
                End If
            Case 1205, 1204 ' Deadlock Posibility
                ' Waits half a second and returns True, so the caller repeats the statement that
                ' hit the lock error.
                System.Threading.Thread.Sleep(500)
            Case Else
                Throw ex
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Returns an open connection, which the caller must close and dispose. If Open throws a
    ''' SqlException, it retries once with the string HandleSQLException may have replaced. If the
    ''' retry fails or the handler throws, the connection is disposed and the exception passed on.
    ''' </summary>
    Public Shared Function GetOpenConnection() As SqlConnection
        Dim objConnection As SqlConnection

        objConnection = New SqlConnection

        Try
            objConnection.ConnectionString = GetConnectionString()
            objConnection.Open()
        Catch ex As SqlException
            Try
                If HandleSQLException(ex) = True Then
                    ' Reassigned because the handler may have changed the cached string after a
                    ' reconnect.
                    objConnection.ConnectionString = GetConnectionString()
                    objConnection.Open()
                End If
            Catch
                objConnection.Dispose()
                Throw
            End Try
        End Try

        Return objConnection
    End Function

    Private Shared Function GetConnectionString() As String
        If GARMEREX.Infrastructure.Utilities.General.StringEmpty(m_szConnectionString) = True Then
            m_szConnectionString = TPPGenericFunctions.ConnectionString()
        End If

        Return m_szConnectionString
    End Function

    ''' <summary>
    ''' Only forgets the cached string, so the next call rebuilds it from the settings; no
    ''' SqlConnection object is closed.
    ''' </summary>
    Public Shared Sub CloseConnection()
        m_szConnectionString = Nothing
    End Sub

    ''' <summary>
    ''' This and the other Execute and Populate wrappers follow one pattern: a first call and, after
    ''' a handled SqlException, exactly one repeat whose own exception is not caught. Exceptions of
    ''' other types pass through untouched.
    ''' </summary>
    Public Shared Function ExecuteStoredProc(ByRef com As SqlClient.SqlCommand) As Integer
        Try
            ExecuteStoredProc = SQLServer.ExecuteStoredProc(com, GetConnectionString())
        Catch ex As SqlException
            If HandleSQLException(ex) = True Then
                ExecuteStoredProc = SQLServer.ExecuteStoredProc(com, GetConnectionString())
            End If
        End Try
    End Function

    Public Shared Function ExecuteStoredProcWithQuery(ByRef com As SqlCommand) As DataSet
        Try
            ExecuteStoredProcWithQuery = SQLServer.ExecuteStoredProcWithQuery(com, GetConnectionString())
        Catch ex As SqlException
            If HandleSQLException(ex) = True Then
                ExecuteStoredProcWithQuery = SQLServer.ExecuteStoredProcWithQuery(com, GetConnectionString())
            End If
        End Try
    End Function

    Public Shared Function ExecuteSQL(ByVal szSQL As String) As Integer
        Try
            ExecuteSQL = SQLServer.ExecuteSQL(szSQL, GetConnectionString())
        Catch ex As SqlException
            If HandleSQLException(ex) = True Then
                ExecuteSQL = SQLServer.ExecuteSQL(szSQL, GetConnectionString())
            End If
        End Try
    End Function

    Public Shared Function ExecuteSQL(ByVal szSQL As String, ByVal Timeout As Integer) As Integer
        Try
            ExecuteSQL = SQLServer.ExecuteSQL(szSQL, GetConnectionString(), Timeout)
        Catch ex As SqlException
            If HandleSQLException(ex) = True Then
                ExecuteSQL = SQLServer.ExecuteSQL(szSQL, GetConnectionString(), Timeout)
            End If
        End Try
    End Function

    Public Shared Function ExecuteScalar(ByVal szSQL As String, Optional ByVal NullValue As Object = Nothing) As Object
        Try
            ExecuteScalar = SQLServer.ExecuteScalar(szSQL, GetConnectionString(), NullValue)
        Catch ex As SqlException
            If HandleSQLException(ex) = True Then
                ExecuteScalar = SQLServer.ExecuteScalar(szSQL, GetConnectionString(), NullValue)
            End If
        End Try
    End Function

    Public Shared Function PopulateDataTable(ByVal szSQL As String) As DataTable
        Try
            PopulateDataTable = SQLServer.PopulateDataTable(szSQL, GetConnectionString())
        Catch ex As SqlException
            If HandleSQLException(ex) = True Then
                PopulateDataTable = SQLServer.PopulateDataTable(szSQL, GetConnectionString())
            End If
        End Try
    End Function

    Public Shared Function PopulateDataTable(ByVal szSQL As String, ByVal Timeout As Integer) As DataTable
        Try
            PopulateDataTable = SQLServer.PopulateDataTable(szSQL, GetConnectionString(), Timeout)
        Catch ex As SqlException
            If HandleSQLException(ex) = True Then
                PopulateDataTable = SQLServer.PopulateDataTable(szSQL, GetConnectionString(), Timeout)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Probes with SELECT 1 directly rather than through HandleSQLException, so there is no dialog
    ''' or lock wait, and any exception of any kind means False.
    ''' </summary>
    Public Shared Function DatabaseAvailable() As Boolean
        Try
            SQLServer.ExecuteScalar("SELECT 1", GetConnectionString(), 0)
            Return True
        Catch ex As Exception

        End Try

        Return False

    End Function
End Class

Public Class TPPGenericFunctions
    ''' <summary>
    ''' Registry paths under HKLM; SettingsKey holds the values that GetSettingsValue and
    ''' SetSettingsValue read and write.
    ''' </summary>
    Public Const RootKey As String = "Software\ELDETIA\Tournament Pairing Program"
    Public Const SettingsKey As String = RootKey & "\Settings"
    Public Const SettingsDataPathKey As String = RootKey & "\SettingsDataPath"
    ''' <summary>
    ''' Value names shared by the INI file's Settings section and the registry key.
    ''' </summary>
    Public Const SQLServerInstance As String = "SQLServerInstance"
    Public Const SQLServerServer As String = "SQLServerServer"
    Public Const SQLServerPW As String = "SQLServerPW"
    Public Const SQLServerUser As String = "SQLServerUser"
    Public Const ReportDB As String = "ReportDatabase"
    Public Const DataPath As String = "DataPath"

    Private Const mc_szSettingsINISection As String = "Settings"
    Private Const mc_szSettingsINIFile As String = "tppsettings.ini"
    ''' <summary>
    ''' Used as the default for INI reads, so a missing entry can be told apart from a present but
    ''' empty one and sent on to the registry.
    ''' </summary>
    Private Const mc_szININotFound As String = "__NOTFOUND__"
    ''' <summary>
    ''' Computed once, when the type is initialized, from the assembly's folder; INIPath can later
    ''' point it elsewhere.
    ''' </summary>
    Private Shared m_szSettingsFile As String = System.IO.Path.Combine(DLLPath(), mc_szSettingsINIFile)

    Private Shared m_bUsePooling As Boolean = True

    Public Shared Function GetDBLastModifiedDate(ByVal szTableName As String) As System.DateTime
        Dim szSQL As String
        szSQL = "SELECT DateLastModified " & _
                " FROM DateLastModified" & _
                " WHERE TableName = " & SQLServer.StringLiteral(szTableName)

        ' Passes a fixed early date as the null-value argument of ExecuteScalar and converts
        ' whatever comes back to DateTime.
        Return Convert.ToDateTime(TPPDatabase.ExecuteScalar(szSQL, #12/31/1899#))
    End Function

    Public Shared Function GetDBLastModifiedDateGroup(ByVal ParamArray vntTableList() As String) As System.DateTime
        Dim rDatabase As SQLServer
        Dim nCount As Integer
        Dim szTableNames As String
        Dim szSQL As String

        rDatabase = New SQLServer

        ' Builds a comma list by putting a comma before every literal, then drops the first
        ' character. For tables A and B, ",lit(A),lit(B)" becomes "lit(A),lit(B)".
        For nCount = vntTableList.GetLowerBound(0) To vntTableList.GetUpperBound(0)
            szTableNames = szTableNames & "," & SQLServer.StringLiteral(vntTableList(nCount))
        Next

        If Len(szTableNames) > 0 Then
            szTableNames = Mid(szTableNames, 2)
        End If

        ' MAX gives the newest modification date among all the listed tables.
        szSQL = "SELECT MAX(DateLastModified) " & _
                " FROM DateLastModified" & _
                " WHERE TableName IN ( " & szTableNames & ")"

        Return Convert.ToDateTime(TPPDatabase.ExecuteScalar(szSQL, #12/31/1899#))
    End Function

    Public Shared Property UseConnectionPooling() As Boolean
        Get
            Return m_bUsePooling
        End Get
        Set(ByVal Value As Boolean)
            m_bUsePooling = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads all four settings anew on each call; TPPDatabase caches the result, so this runs once
    ''' per cache fill.
    ''' </summary>
    Public Shared Function ConnectionString() As String
        Return SQLServer.BuildConnectionString(DatabaseUser, DatabasePW, DatabaseServer, DatabaseInstance, m_bUsePooling)
    End Function
    '-----------------------------------------------------
    ' Read/Write settings (portable)
    '-----------------------------------------------------
    Public Shared Property INIPath() As String
        Get
            Return System.IO.Path.GetDirectoryName(m_szSettingsFile)
        End Get
        Set(ByVal Value As String)
            ' Only the folder changes; the file name stays fixed. Once the file exists there,
            ' reads and writes go to it instead of the registry.
            m_szSettingsFile = System.IO.Path.Combine(Value, mc_szSettingsINIFile)
        End Set
    End Property
    '-----------------------------------------------------
    ' Read/Write settings (non-portable)
    '-----------------------------------------------------
    Private Shared Function DLLPath() As String
        Dim szResult As String

        szResult = Reflection.Assembly.GetExecutingAssembly.CodeBase.ToString
        szResult = szResult.ToUpper
        If szResult.StartsWith("FILE:///") Then
            szResult = szResult.Substring(8)
        End If

        szResult = System.IO.Path.GetDirectoryName(szResult)

        DLLPath = szResult
    End Function

    ''' <summary>
    ''' A key passed in is returned unchanged. Otherwise the HKLM settings key is opened, and
    ''' created if it is missing and a writeable key is requested.
    ''' </summary>
    Private Shared Function GetSettingsKey(ByVal reg As RegistryKey, ByVal bWriteable As Boolean) As RegistryKey
        If reg Is Nothing Then
            reg = Registry.LocalMachine.OpenSubKey(SettingsKey, bWriteable)
        End If

        ' A read-only request for a missing key returns Nothing, which callers must check; a
        ' writable request gets the key created.
        If reg Is Nothing AndAlso bWriteable = True Then
            reg = Registry.LocalMachine.CreateSubKey(SettingsKey)
        End If

        Return reg
    End Function

    ''' <summary>
    ''' With no key passed, the lookup order is the INI file if it exists, then the registry for an
    ''' entry missing from the file (through the recursive call with bUseRegistry True), then
    ''' objDefault. INI values always come back as String, while registry values keep the type they
    ''' were stored with.
    ''' </summary>
    Private Shared Function GetSettingsValue(ByVal reg As RegistryKey, ByVal szKey As String, ByVal objDefault As Object, Optional ByVal bUseRegistry As Boolean = False) As Object
        Dim sReadValue As String
        If reg Is Nothing AndAlso bUseRegistry = False AndAlso System.IO.File.Exists(m_szSettingsFile) = True Then
            sReadValue = GHININI.ReadString(m_szSettingsFile, mc_szSettingsINISection, szKey, mc_szININotFound)
            If String.Compare(sReadValue, mc_szININotFound) = 0 Then
                Return GetSettingsValue(reg, szKey, objDefault, True)
            Else
                Return sReadValue
            End If
        Else
            Dim bCloseAfterReading As Boolean
            Dim objValue As Object

            ' The key is closed here only if this method opened it; a key passed in stays open for
            ' the caller.
            bCloseAfterReading = reg Is Nothing

            reg = GetSettingsKey(reg, False)
            If reg Is Nothing Then
                Return objDefault
            End If

            objValue = reg.GetValue(szKey, objDefault)
            If bCloseAfterReading = True Then
                reg.Close()
            End If

            Return objValue
        End If
    End Function

    ''' <summary>
    ''' When no key is given and the INI file exists, every write goes to the file, even for names
    ''' not yet in it, and the registry is left untouched. Otherwise the HKLM key is opened for
    ''' writing and created if needed.
    ''' </summary>
    Private Shared Sub SetSettingsValue(ByVal reg As RegistryKey, ByVal szKey As String, ByVal objValue As Object)
        If reg Is Nothing AndAlso System.IO.File.Exists(m_szSettingsFile) = True Then
            GHININI.Write(m_szSettingsFile, mc_szSettingsINISection, szKey, System.Convert.ToString(objValue))
        Else
            Dim bClose As Boolean

            bClose = reg Is Nothing
            reg = GetSettingsKey(reg, True)
            reg.SetValue(szKey, objValue)

            If bClose = True Then
                reg.Close()
            End If
        End If
    End Sub

    Shared Shadows Property DatabaseInstance(Optional ByVal reg As RegistryKey = Nothing) As String
        Get
            Dim oInstance As Object

            ' Falls back to a built-in value when neither the INI file nor the registry has one;
            ' the server, user and password getters below work the same way.
            oInstance = GetSettingsValue(reg, SQLServerInstance, "GHINTPP")
            If oInstance Is Nothing Then
                Return Nothing
            End If

            Return oInstance.ToString
        End Get
        Set(ByVal Value As String)
            SetSettingsValue(reg, SQLServerInstance, Value)
        End Set
    End Property

    Shared Shadows Property DatabaseServer(Optional ByVal reg As RegistryKey = Nothing) As String
        Get
            Dim oServer As Object

            oServer = GetSettingsValue(reg, SQLServerServer, "(local)")
            If oServer Is Nothing Then
                Return Nothing
            End If

            Return oServer.ToString
        End Get
        Set(ByVal Value As String)
            SetSettingsValue(reg, SQLServerServer, Value)
        End Set
    End Property

    Shared Shadows Property DatabaseUser(Optional ByVal reg As RegistryKey = Nothing) As String
        Get
            Dim oUser As Object

            oUser = GetSettingsValue(reg, SQLServerUser, "sa")
            If oUser Is Nothing Then
                Return Nothing
            End If

            Return oUser.ToString
        End Get
        Set(ByVal Value As String)
            SetSettingsValue(reg, SQLServerUser, Value)
        End Set
    End Property

    Shared Shadows Property DatabasePW(Optional ByVal reg As RegistryKey = Nothing) As String
        Get
            Dim oPW As Object

            oPW = GetSettingsValue(reg, SQLServerPW, "sa")
            If oPW Is Nothing Then
                Return Nothing
            End If

            Return oPW.ToString
        End Get
        Set(ByVal Value As String)
            SetSettingsValue(reg, SQLServerPW, Value)
        End Set
    End Property

    Shared Shadows Property ReportDatabasePath(Optional ByVal reg As RegistryKey = Nothing) As String
        Get
            Dim oDatabasePath As Object
            Dim bRegistrySpecified As Boolean

            ' With a caller's key, an absent value means Nothing. Without one, the report path
            ' falls back to DatabasePath, which in turn falls back to the assembly folder.
            bRegistrySpecified = Not (reg Is Nothing)

            oDatabasePath = GetSettingsValue(reg, ReportDB, Nothing)
            If oDatabasePath Is Nothing Then
                If bRegistrySpecified = True Then
                    Return Nothing
                Else
                    ' Called without the key, so it uses the INI-then-registry lookup.
                    Return DatabasePath()
                End If
            End If

            Return oDatabasePath.ToString
        End Get
        Set(ByVal Value As String)
            SetSettingsValue(reg, ReportDB, Value)
        End Set
    End Property

    Shared Shadows Property DatabasePath(Optional ByVal reg As RegistryKey = Nothing) As String
        Get
            Dim oDatabasePath As Object
            Dim bRegistrySpecified As Boolean

            bRegistrySpecified = Not (reg Is Nothing)

            oDatabasePath = GetSettingsValue(reg, DataPath, Nothing)
            If oDatabasePath Is Nothing Then
                If bRegistrySpecified = True Then
                    Return Nothing
                Else
                    Return DLLPath()
                End If
            End If

            Return oDatabasePath.ToString
        End Get
        Set(ByVal Value As String)
            SetSettingsValue(reg, DataPath, Value)
        End Set
    End Property
End Class


''' <summary>
''' Per-round settings: scoring method, ball count, pro use and tie-breaking. All can be changed
''' except the ID given at construction.
''' </summary>
Public Class CRound
    Private m_nID As Integer
    Private m_nScoringMethod As TPPScoringMethod
    Private m_nBalls As Integer
    Private m_bUsePro As Boolean
    Private m_bApplyTieBreaking As Boolean

    Public ReadOnly Property TournamentRoundID() As Integer
        Get
            Return m_nID
        End Get
    End Property

    Public Property ScoringMethod() As TPPScoringMethod
        Get
            Return m_nScoringMethod
        End Get
        Set(ByVal Value As TPPScoringMethod)
            m_nScoringMethod = Value
        End Set
    End Property

    Public Property Balls() As Integer
        Get
            Return m_nBalls
        End Get
        Set(ByVal Value As Integer)
            m_nBalls = Value
        End Set
    End Property

    Public Property AlwaysUsePro() As Boolean
        Get
            Return m_bUsePro
        End Get
        Set(ByVal Value As Boolean)
            m_bUsePro = Value
        End Set
    End Property

    Public Property ApplyTieBreaking() As Boolean
        Get
            Return m_bApplyTieBreaking
        End Get
        Set(ByVal Value As Boolean)
            m_bApplyTieBreaking = Value
        End Set
    End Property

    ''' <summary>
    ''' Friend, so rounds are created only inside this assembly; omitted arguments give best score,
    ''' one ball, no pro and no tie-break.
    ''' </summary>
    Friend Sub New(ByVal RoundID As Integer, Optional ByVal ScoringMethod As TPPScoringMethod = TPPScoringMethod.BestScore, Optional ByVal Balls As Integer = 1, Optional ByVal UsePro As Boolean = False, Optional ByVal ApplyTieBreak As Boolean = False)
        m_nID = RoundID
        m_nScoringMethod = ScoringMethod
        m_nBalls = Balls
        m_bUsePro = UsePro
        m_bApplyTieBreaking = ApplyTieBreak
    End Sub
End Class
