' Holds an application's start-up configuration in a DataSet loaded from an XML file. A single-row
' Settings table is exposed as typed properties, and a Variables table provides named path
' lookups. The constructor reads the file if it exists, Refresh reloads it, and Update writes it
' back while keeping the file's previous last-write time. Getters go through GetSettingsValue and
' setters through SetSettingsValue, which create the table, column and row as needed. Paths come
' from explicit settings first, then from registry values, and otherwise fall back to the folder
' holding the config file.
Imports Microsoft.Win32
Imports System.IO

Public Class CAppStartConfig
    ''' <summary>
    ''' Member names, via ToString, are the XML column names, so renaming a member changes the file
    ''' format; the numeric values are never used for lookup.
    ''' </summary>
    Private Enum SettingsColumns
        EXEName = 0
        UpdatesHive = 1
        UpdatesKey = 2
        UpdatesValue = 3
        UpdatesPath = 4
        LastVersion = 5
        LaunchMode = 6
        FileVersion = 7
        IgnoreAppVersion = 8
        CommandLine = 9
        RebootAll = 10
        MsgBoxTimeout = 11
    End Enum
    ''' <summary>
    ''' Columns of a Variables row: each row maps a Variable name to either a fixed Path or a
    ''' registry value, optionally extended by ValueAppend.
    ''' </summary>
    Private Enum VariablesColumns
        Variable = 0
        Hive = 1
        Key = 2
        Value = 3
        ValueAppend = 4
        Path = 5
    End Enum

    ''' <summary>
    ''' Only the ToString names are used, as DataSet table names.
    ''' </summary>
    Private Enum DatasetTables
        Settings = 0
        Variables = 1
    End Enum

    ''' <summary>
    ''' Parsed by name from the LaunchMode setting; missing or unrecognised text yields Process.
    ''' </summary>
    Public Enum LaunchModes
        AppDomain = 0
        Process = 1
    End Enum
    ''' <summary>
    ''' Full path of the XML file, also the base for AppPath and AppEXEPath.
    ''' </summary>
    Private m_szConfigPath As String
    Private m_szUpdatesPath As String
    ''' <summary>
    ''' Created with the instance, so getters work on an empty DataSet when no file was read.
    ''' </summary>
    Private m_dsParameters As New DataSet
    ''' <summary>
    ''' Subfolder appended to the registry-derived path in AppUpdatePath.
    ''' </summary>
    Const mc_szUpdatesFolder As String = "Updates"

    ''' <summary>
    ''' Returns Nothing when the table or column is absent, and reads only row 0, so a Settings
    ''' table holding the column is expected to have at least one row.
    ''' </summary>
    Private Function GetSettingsValue(ByVal nColumn As SettingsColumns) As String
        Dim dt As DataTable

        With m_dsParameters
            If .Tables.Contains(DatasetTables.Settings.ToString) Then
                dt = .Tables(DatasetTables.Settings.ToString)

                If dt.Columns.Contains(nColumn.ToString) Then
                    ' Convert.ToString turns a DBNull cell into an empty string, so callers see ""
                    ' for a present but empty value.
                    Return Convert.ToString(dt.Rows(0).Item(nColumn.ToString))
                End If
            End If
        End With
        Return Nothing
    End Function

    ''' <summary>
    ''' Columns are added untyped, so every value is stored as text, and the getters parse it back.
    ''' </summary>
    Private Sub SetSettingsValue(ByVal nColumn As SettingsColumns, ByVal objValue As Object)
        Dim dt As DataTable
        Dim dr As DataRow

        With m_dsParameters
            If .Tables.Contains(DatasetTables.Settings.ToString) Then
                dt = .Tables(DatasetTables.Settings.ToString)
            Else
                dt = .Tables.Add(DatasetTables.Settings.ToString)
            End If

            If Not dt.Columns.Contains(nColumn.ToString) Then
                dt.Columns.Add(nColumn.ToString)
            End If

            ' A new table gets its only row here; every setting lives in row 0.
            If dt.Rows.Count = 0 Then
                dr = dt.NewRow
                dt.Rows.Add(dr)
            End If

            dt.Rows(0).Item(nColumn.ToString) = objValue
        End With
    End Sub

    Public Property IgnoreAppVersion() As Boolean
        Get
            Dim szValue As String = GetSettingsValue(SettingsColumns.IgnoreAppVersion)
            Dim dValue As Double
            Dim bResult As Boolean

            ' Missing or empty means True here, unlike RebootAll, which defaults to False.
            If szValue Is Nothing OrElse szValue.Length = 0 Then
                Return True
            End If

            ' Integer style allows only a sign and surrounding whitespace, so "1" gives True and
            ' "0" False, while "1.5" fails and falls through to Boolean.Parse.
            If Double.TryParse(szValue, Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.CurrentCulture, dValue) Then
                Return (dValue <> 0)
            Else
                Try
                    ' Boolean.Parse accepts "True" or "False" in any case; other text such as
                    ' "yes" reaches the Catch and yields True.
                    bResult = Boolean.Parse(szValue)
                Catch
                    bResult = True
                End Try

                Return bResult
            End If
        End Get
        Set(ByVal value As Boolean)
            SetSettingsValue(SettingsColumns.IgnoreAppVersion, value)
        End Set
    End Property

    Public Property RebootAll() As Boolean
        Get
            Dim szValue As String = GetSettingsValue(SettingsColumns.RebootAll)
            Dim dValue As Double
            Dim bResult As Boolean

            ' Parsed as in IgnoreAppVersion, but absent, empty or unparseable text gives False.
            If szValue Is Nothing OrElse szValue.Length = 0 Then
                Return False
            End If

            If Double.TryParse(szValue, Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.CurrentCulture, dValue) Then
                Return (dValue <> 0)
            Else
                Try
                    bResult = Boolean.Parse(szValue)
                Catch
                    bResult = False
                End Try

                Return bResult
            End If
        End Get
        Set(ByVal value As Boolean)
            SetSettingsValue(SettingsColumns.RebootAll, value)
        End Set
    End Property

    Public Property FileVersion() As Integer
        Get
            Dim szValue As String = GetSettingsValue(SettingsColumns.FileVersion)
            Dim nValue As Double = 0

            ' TryParse returns False for Nothing, so a missing setting also reaches the 0 branch;
            ' "3" returns 3.
            If Double.TryParse(szValue, Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.CurrentCulture, nValue) Then
                Return Convert.ToInt32(nValue)
            Else
                Return 0 ' Assuming first file version is 0
            End If
        End Get
        Set(ByVal value As Integer)
            SetSettingsValue(SettingsColumns.FileVersion, value)
        End Set
    End Property

    ''' <summary>
    ''' How long the messagebox containing status updates from the Start application will remain shown before automatically updating to the next application
    ''' </summary>
    Public Property MsgboxTimeout() As Integer
        Get
            Dim szValue As String = GetSettingsValue(SettingsColumns.MsgBoxTimeout)
            Dim nValue As Double = 0

            ' Missing, empty or non-integer text gives 20.
            If Double.TryParse(szValue, Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.CurrentCulture, nValue) Then
                Return Convert.ToInt32(nValue)
            Else
                Return 20
            End If
        End Get
        Set(ByVal value As Integer)
            SetSettingsValue(SettingsColumns.MsgBoxTimeout, value)
        End Set

    End Property
    Public Property AppRegistryHive() As RegistryHive
        Get
            ' The stored text is matched by enum name; see GetHiveFromString for the fallback.
            Dim szValue As String = GetSettingsValue(SettingsColumns.UpdatesHive)

            Return GetHiveFromString(szValue)
        End Get
        Set(ByVal value As RegistryHive)
            SetSettingsValue(SettingsColumns.UpdatesHive, value)
        End Set
    End Property

    Public Property AppRegistryValue() As String
        Get
            Return GetSettingsValue(SettingsColumns.UpdatesValue)
        End Get
        Set(ByVal value As String)
            SetSettingsValue(SettingsColumns.UpdatesValue, value)
        End Set
    End Property

    Public Property AppRegistryKey() As String
        Get
            Return GetSettingsValue(SettingsColumns.UpdatesKey)
        End Get
        Set(ByVal value As String)
            SetSettingsValue(SettingsColumns.UpdatesKey, value)
        End Set
    End Property

    Public Property AppCommandLine() As String
        Get
            Return GetSettingsValue(SettingsColumns.CommandLine)
        End Get
        Set(ByVal value As String)
            SetSettingsValue(SettingsColumns.CommandLine, value)
        End Set
    End Property

    Public Property AppEXEName() As String
        Get
            Return GetSettingsValue(SettingsColumns.EXEName)
        End Get
        Set(ByVal value As String)
            SetSettingsValue(SettingsColumns.EXEName, value)
        End Set
    End Property

    Public Property AppLastVersion() As String
        Get
            Return GetSettingsValue(SettingsColumns.LastVersion)
        End Get
        Set(ByVal value As String)
            SetSettingsValue(SettingsColumns.LastVersion, value)
        End Set
    End Property

    Public Property AppLaunchMode() As LaunchModes
        Get
            Dim szLaunchMode As String = GetSettingsValue(SettingsColumns.LaunchMode)
            ' Kept when the stored text matches no member name.
            Dim nLaunchMode As LaunchModes = LaunchModes.Process

            For Each lm As LaunchModes In [Enum].GetValues(GetType(LaunchModes))
                ' Case-insensitive name match, so "appdomain" selects AppDomain, while a numeric
                ' string such as "0" matches nothing and leaves Process.
                If [String].Compare(lm.ToString, szLaunchMode, True) = 0 Then
                    nLaunchMode = lm
                    Exit For
                End If
            Next
            Return nLaunchMode
        End Get
        Set(ByVal value As LaunchModes)
            SetSettingsValue(SettingsColumns.LaunchMode, value)
        End Set
    End Property

    ''' <summary>
    ''' Clearing first keeps tables and columns from the previous load from lingering; unlike the
    ''' constructor, this reads without checking that the file exists.
    ''' </summary>
    Public Sub Refresh()
        If Not m_dsParameters Is Nothing Then
            m_dsParameters.Tables.Clear()
            m_dsParameters.ReadXml(m_szConfigPath)
        End If
    End Sub

    Public Overloads Function AppEXEPath() As String
        ' Requires AppEXEName to be set, since Path.Combine rejects Nothing.
        Return Path.Combine(Me.AppPath, Me.AppEXEName)
    End Function

    Public Function AppPath() As String
        ' For a bare file name with no folder this is an empty string.
        Return Path.GetDirectoryName(m_szConfigPath)
    End Function

    Private Function GetHiveFromString(ByVal szValue As String) As RegistryHive
        ' Used when the text is Nothing, empty or not an enum name; for example "HKLM" also yields
        ' LocalMachine, because only names such as "CurrentUser" match.
        Dim nHive As RegistryHive = RegistryHive.LocalMachine

        For Each rh As RegistryHive In [Enum].GetValues(GetType(RegistryHive))
            If [String].Compare(rh.ToString, szValue, True) = 0 Then
                nHive = rh
                Exit For
            End If
        Next

        Return nHive
    End Function

    Private Function GetRegistryHive(ByVal nHive As RegistryHive) As RegistryKey
        ' Maps the enum to the predefined base key; any other value gives Nothing.
        Select Case nHive
            Case RegistryHive.ClassesRoot : Return Registry.ClassesRoot
            Case RegistryHive.CurrentConfig : Return Registry.CurrentConfig
            Case RegistryHive.CurrentUser : Return Registry.CurrentUser
            Case RegistryHive.DynData : Return Registry.DynData
            Case RegistryHive.LocalMachine : Return Registry.LocalMachine
            Case RegistryHive.PerformanceData : Return Registry.PerformanceData
            Case RegistryHive.Users : Return Registry.Users
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Precedence: a non-empty UpdatesPath setting is used as is. Next comes the registry value
    ''' with "Updates" appended, and last the config folder.
    ''' </summary>
    Public Function AppUpdatePath() As String
        Dim szPath As String = Me.AppPath
        Dim szRegKey As String = Me.AppRegistryKey
        Dim szRegValue As String = Me.AppRegistryValue
        Dim szOldPath As String = GetSettingsValue(SettingsColumns.UpdatesPath)
        Dim rkSettings As RegistryKey

        ' An explicit UpdatesPath wins, even when registry settings are present.
        If Not szOldPath Is Nothing AndAlso szOldPath.Length > 0 Then
            szPath = szOldPath
        ElseIf Not szRegKey Is Nothing AndAlso Not szRegValue Is Nothing Then
            rkSettings = GetRegistryHive(Me.AppRegistryHive)

            If Not rkSettings Is Nothing Then
                ' Opened read-only; a missing key leaves szPath as AppPath.
                Dim rkValue As RegistryKey = rkSettings.OpenSubKey(szRegKey, False)

                If Not rkValue Is Nothing Then
                    Try
                        Dim objRegPath As Object = rkValue.GetValue(szRegValue)
                        If Not objRegPath Is Nothing Then
                            ' A registry value of "D:\Prog" gives "D:\Prog\Updates"; a missing
                            ' value leaves AppPath.
                            szPath = Path.Combine(Convert.ToString(objRegPath), mc_szUpdatesFolder)
                        End If
                    Finally
                        ' Closed in Finally, so the handle is released even if GetValue throws.
                        rkValue.Close()
                    End Try
                End If
            End If
        End If
        Return szPath
    End Function

    Private Function GetVariableColumnValue(ByVal dr As DataRow, ByVal nColumn As VariablesColumns) As String
        ' Returns Nothing for a missing column; a DBNull cell becomes "" through ToString.
        If dr.Table.Columns.Contains(nColumn.ToString) Then
            Return dr.Item(nColumn.ToString).ToString
        End If
        Return Nothing
    End Function

    Public Function GetVariableValue(ByVal szVariable As String) As String
        Dim szDefaultPath As String = Me.AppPath
        Dim szVariablePath As String = Nothing

        With m_dsParameters
            If .Tables.Contains(DatasetTables.Variables.ToString) Then
                Dim dtVariables As DataTable = .Tables(DatasetTables.Variables.ToString)
                ' Single quotes are doubled so a name containing ' stays a valid filter literal;
                ' only the first matching row is used.
                Dim adrSelected() As DataRow = dtVariables.Select(String.Format("{0} = '{1}'", VariablesColumns.Variable.ToString, Replace(szVariable, "'", "''")))

                If Not adrSelected Is Nothing AndAlso adrSelected.Length > 0 Then
                    With adrSelected(0)
                        Dim szVariableRegKey As String = Me.GetVariableColumnValue(adrSelected(0), VariablesColumns.Key)
                        Dim szVariableRegValue As String = Me.GetVariableColumnValue(adrSelected(0), VariablesColumns.Value)
                        Dim szHive As String = Me.GetVariableColumnValue(adrSelected(0), VariablesColumns.Hive)
                        Dim szPath As String = Me.GetVariableColumnValue(adrSelected(0), VariablesColumns.Path)
                        Dim szAppend As String = Me.GetVariableColumnValue(adrSelected(0), VariablesColumns.ValueAppend)

                        ' Same precedence as AppUpdatePath: a fixed Path first, then the registry.
                        If Not szPath Is Nothing AndAlso szPath.Length > 0 Then
                            szVariablePath = szPath
                        ElseIf Not szVariableRegKey Is Nothing AndAlso Not szVariableRegValue Is Nothing Then
                            Dim rkHive As RegistryKey
                            Dim rkVariables As RegistryKey

                            ' Hive text uses the same LocalMachine fallback as AppRegistryHive.
                            rkHive = GetRegistryHive(Me.GetHiveFromString(szHive))
                            rkVariables = rkHive.OpenSubKey(szVariableRegKey, False)

                            If Not rkVariables Is Nothing Then
                                Try
                                    ' A missing registry value yields the default path, and
                                    ' ValueAppend is still added to it.
                                    szVariablePath = Convert.ToString(rkVariables.GetValue(szVariableRegValue, szDefaultPath))

                                    ' A registry value "D:\Data" with ValueAppend "Logs" gives
                                    ' "D:\Data\Logs"; an empty append leaves the path unchanged.
                                    If Not szVariablePath Is Nothing AndAlso szVariablePath.Length > 0 AndAlso Not szAppend Is Nothing AndAlso szAppend.Length > 0 Then
                                        szVariablePath = Path.Combine(szVariablePath, szAppend)
                                    End If
                                Finally
                                    rkVariables.Close()
                                End Try
                            End If
                        End If
                    End With
                End If
            End If
        End With

        ' Reached when there is no Variables table, no matching row, no usable path data, or no
        ' registry key.
        If szVariablePath Is Nothing Then
            szVariablePath = szDefaultPath
        End If
        Return szVariablePath
    End Function


    Public Sub New(ByVal FilePath As String)
        m_szConfigPath = FilePath
        ' A missing file leaves the DataSet empty, so getters return their defaults until setters
        ' fill it and Update writes it.
        If File.Exists(FilePath) Then
            m_dsParameters.ReadXml(FilePath)
        End If

    End Sub

    Public Sub Update()
        Dim bPreserveDate As Boolean
        Dim dtWriteTime As Date

        ' Only an existing file has a timestamp to keep; a newly created file gets the current
        ' time.
        If File.Exists(m_szConfigPath) Then
            bPreserveDate = True
            dtWriteTime = System.IO.File.GetLastWriteTime(m_szConfigPath)
        End If

        ' Replaces the file contents with the whole DataSet, including the Variables table.
        m_dsParameters.WriteXml(m_szConfigPath)

        If bPreserveDate Then
            ' Restores the old last-write time, so saving settings does not change the file's
            ' timestamp.
            File.SetLastWriteTime(m_szConfigPath, dtWriteTime)
        End If
    End Sub

End Class
