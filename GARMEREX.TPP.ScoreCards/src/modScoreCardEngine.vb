Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports System.Xml
Imports GARMEREX.Infrastructure.Internet
Imports C1.C1Zip
Imports GARMEREX.Infrastructure
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Utilities.General
Imports GARMEREX.Infrastructure.Messages
Imports TPPGenericFunctions
Imports GARMEREX.TPP.SharedConstants
Imports GARMEREX.TPP.Infrastructure
Imports System.ComponentModel
Imports System.Reflection


Module modScoreCardEngine


    ''' <summary>
    ''' Holds one table per object type name. GetDescriptionFromXML reads only the first row of a
    ''' table, with one column per property name. While this is Nothing, every description lookup
    ''' returns Nothing.
    ''' </summary>
    Public g_dsDescriptions As DataSet
    Private l_nWaitCursor As Integer    'Used to keep Track of Sets and Resets of global variable, in order to have more than one set to WaitCursor after next reset to Default.

#Region "Constants Used by Scorecard"

    Friend Const gc_szPrintNone As String = "<<None>>"
    Friend Const gc_szPrintFlightName As String = "<<Flight Name>>"
    Friend Const gc_szPrintClubName As String = "<<Club Name>>"
    Friend Const gc_szPrintClubShortName As String = "<<Club Short Name>>"
    Friend Const gc_szPrintCourseName As String = "<<Course Name>>"
    Friend Const gc_szPrintCourseShortName As String = "<<Course Short Name>>"
    Friend Const gc_szPrintClubCourseName As String = "<<Club-Course Name>>"
    Friend Const gc_szPrintClubCourseShortName As String = "<<Club-Course Short Name>>"
    Friend Const gc_szPrintClubAddress As String = "<<Club Address>>"
    Friend Const gc_szPrintClubCityState As String = "<<Club City, State>>"
    Friend Const gc_szPrintTournamentName As String = "<<Tournament Name>>"
    Friend Const gc_szPrintTournamentDates As String = "<<Tournament Dates>>"
    Friend Const gc_szPrintRoundDate As String = "<<Round Date>>"

    Friend Const gc_UnitConversion As Integer = 1


    Public Const gc_nPctPrintCards As Integer = 75
    Public Const gc_nPctBuildGroups As Integer = 25
    Public Const gc_nPctBuildCards As Integer = 50

    Public Const gc_nPixelsPerInch As Integer = 96
    Public Const gc_sColumnWidth As Single = 0.345
    Public Const gc_sColumnWidth9 As Single = 0.627
    Public Const gc_sColumnWidthName As Single = 1.375


    Public Const gc_szFontNameDefault As String = "Arial"
    Public Const gc_nFontSizeDefault As Integer = 9

    'Web Update Constants (Not Currently Used because they have replaced webupdate with simple ftp update, but this may be used in future, so kept in source code)
    Public Const gc_szUpdateURLDefault As String = "http://scorecards.example/TPP/Scorecards"
    Public Const gc_szAppConfig As String = "GARMEREX.TPP.ScoreCards.UpdatesURL"
    Public Const gc_szUpdatePage As String = "getfile.asp"
    Public Const gc_szUpdatePageList As String = "getlist.asp"
    Public Const gc_szUpdateFile As String = "File"
    Public Const gc_szUpdateAssociation As String = "Assoc"
    Public Const gc_szUpdateClub As String = "Club"
    Public Const gc_szUpdatePassword As String = "Password"


    'This has been added here in that this module forms a sort of library for the ScoreCard forms.
    Public Const gc_szTransparent As String = "Transparent"

#End Region


#Region "ScoreCardsEngine Public Declarations"


    ''' <summary>
    ''' Calls nest, so each True must be matched by a False. The cursor returns to Default only when
    ''' the last outstanding True is undone.
    ''' </summary>
    Public Sub SetWaitCursor(ByVal bOn As Boolean)
        'This suffers from synchronization problems, if done when in multi-threaded situation.  
        'If used with RunOnUIThread/RunOnBackground, the variable l_nWaitCursor should be put in a global object for all threads to access.  
        'In current pgm, this is not an issue
        'If bOn then set the cursor to a WaitCursor and increment counter to count number of sets
        'If bOff then decrement the counter and if it reaches 0, reset bOff to the Default cursor
        If bOn Then
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            l_nWaitCursor = l_nWaitCursor + 1
        Else
            l_nWaitCursor = l_nWaitCursor - 1
            ' Extra False calls are clamped at zero. Otherwise an unmatched reset would leave the
            ' count negative, and a later nested pair would restore the Default cursor too early.
            If l_nWaitCursor <= 0 Then
                l_nWaitCursor = 0
                System.Windows.Forms.Cursor.Current = Cursors.Default
            End If
        End If
    End Sub

#Region "Global Constants and Functions"
    Public Sub PopulateGARMEREXComboBoxFonts(ByVal cbo As GARMEREX.Infrastructure.Controls.GARMEREXComboBox)

        Dim szFont As String

        With cbo
            .BeginUpdate()
            ' Value is read before Items.Clear so the current font can be selected again once the
            ' list is rebuilt.
            szFont = .Value
            .Items.Clear()

            Dim fntCollection As New System.Drawing.Text.InstalledFontCollection
            Dim al As FontFamily = Nothing
            For Each al In fntCollection.Families
                cbo.AddItem(al.Name, al.Name)
            Next al

            ' Fallback order is the previous font, then Arial, then the first installed family. An
            ' empty list leaves nothing selected.
            If .FindItem(szFont) Is Nothing Then
                If .FindItem(gc_szFontNameDefault) Is Nothing Then
                    If .Items.Count > 0 Then
                        .SelectedIndex = 0
                    End If
                Else
                    .Value = gc_szFontNameDefault
                End If
            Else
                .Value = szFont
            End If
            .EndUpdate()
        End With

    End Sub

    Public Sub PopulateGARMEREXComboBoxFontSizes(ByVal cbo As GARMEREX.Infrastructure.Controls.GARMEREXComboBox)

        Dim intFontSizes() As Integer = {6, 7, 8, 9, 10, 12, 14, 16, 18, 20, 22, 24, 26, 28, 36, 48, 72}
        Dim szFontSize As String
        Dim nFontSize As Integer

        With cbo
            szFontSize = .Value
            .Items.Clear()
            .BeginUpdate()
            For Each nFontSize In intFontSizes
                .AddItem(nFontSize.ToString, nFontSize.ToString)
            Next
            ' A size not in the list falls back to 9, which is one of the listed sizes, so the
            ' default always matches an item.
            If .FindItem(szFontSize) Is Nothing Then
                .Value = gc_nFontSizeDefault.ToString
            Else
                .Value = szFontSize
            End If
            .EndUpdate()
        End With

    End Sub

    'This functions works with the PropertyDescription in ScorecardDescriptions.xml (V1 is in xml in resource).
    Public Function GetDescriptionFromXML(ByVal objDesc As Object, ByVal szPropertyName As String) As String
        ' Returns Nothing when the dataset is unset, when no table matches the type's short name,
        ' or when the table has no rows or lacks the column. Type.Name excludes the namespace, so
        ' two types with the same name share one table.
        Dim dt As DataTable
        Dim dr As DataRow
        Dim szDescription As String

        'Get the table that corresponds to the Type of the object.  The Type name is the name of the table in the Dataset.
        If Not g_dsDescriptions Is Nothing Then
            Dim szTableName As String

            szTableName = objDesc.GetType.Name
            If g_dsDescriptions.Tables.Contains(szTableName) Then
                dt = g_dsDescriptions.Tables(szTableName)
            End If
        End If

        'Now get the column in the data row that corresponds to the Property.  The column name is the Property Name
        If Not dt Is Nothing Then
            If dt.Rows.Count > 0 Then
                dr = dt.Rows(0)
                If dt.Columns.Contains(szPropertyName) Then
                    szDescription = dr(szPropertyName).ToString
                End If
            End If
        End If

        Return szDescription
    End Function

    'These functions work with the ScorecardSaveName Attribute, from which they get the SaveName (if it exists or is not Nothing), which is 
    'then returned as the Property Name to use in the xml,  Otherwise, the Property Name is just set to the Name of the Property to save it with the 
    'same name it has in the code
    Public Function SaveScorecardPropertyName(ByVal objProp As System.Reflection.PropertyInfo) As String
        ' Inherit is True, so a save name on a base-class property also applies to overrides. Only
        ' the first attribute found is used.
        Dim attribs As Object() = objProp.GetCustomAttributes(GetType(ScorecardSaveNameAttribute), True)
        Dim saveAttrib As ScorecardSaveNameAttribute

        If (Not (attribs Is Nothing)) AndAlso (Not (attribs.Length = 0)) Then
            saveAttrib = CType(attribs(0), ScorecardSaveNameAttribute)
            Return saveAttrib.SaveName
        Else
            Return objProp.Name
        End If
    End Function
    Public Function SaveScorecardPropertyName(ByVal objProp As PropertyDescriptor) As String
        ' Falls back to the property's own name when no save-name attribute is found, the same as
        ' the PropertyInfo overload.
        Dim saveAttrib As ScorecardSaveNameAttribute = DirectCast(objProp.Attributes(GetType(ScorecardSaveNameAttribute)), ScorecardSaveNameAttribute)

        If saveAttrib Is Nothing Then
            Return objProp.Name
        Else
            Return saveAttrib.SaveName
        End If
    End Function


    Public Property ConnectMethod() As GARMEREXConnectionMethod
        Get
            Dim conMethod As GARMEREXConnectionMethod
            ' The preference holds the enum member name written by the setter. A missing, empty or
            ' unrecognised value makes Enum.Parse throw, and the getter then answers LAN.
            Dim cm As String = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetConnectionMethod)

            Try
                conMethod = CType([Enum].Parse(GetType(GARMEREXConnectionMethod), cm), GARMEREXConnectionMethod)
            Catch ex As Exception
                conMethod = GARMEREXConnectionMethod.LAN
            End Try
            Return conMethod
        End Get
        Set(ByVal value As GARMEREXConnectionMethod)
            ' Stored as the member name rather than its number, so the getter's Enum.Parse reads
            ' it back.
            TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetConnectionMethod) = value.ToString
        End Set
    End Property


    'This formatting is done in ScoreCards to handle the decimal places in a non-int Course Handicap
    Public Function FormatCourseHandicap(ByVal decCH As Decimal) As String
        ' Whole values use the integer course-handicap format and fractional ones use the
        ' handicap-index format. For example, 14 becomes CourseHandicapFormat(14), while 14.6
        ' keeps its decimal. A negative fraction such as -3.5 floors to -4, so it is not treated
        ' as whole.
        Dim szCH As String

        'Handicap involves a relatively complicated set of equations that cannot be checked or validated without
        'a listing of all golfers within the organization.  Our purpose is to generate a program that will return
        'a value for handicap index and course handicap in a manner that meets the constraints of the equations
        'provided to us.
        If Convert.ToDouble(decCH) = Math.Floor(Convert.ToDouble(decCH)) Then
            ' Convert.ToInt32 cannot round here because the value has already been shown to be
            ' whole.
            szCH = CourseHandicapFormat(Convert.ToInt32(decCH))
        Else
            szCH = HandicapIndexFormat(decCH, Nothing)
        End If

        Return szCH
    End Function


#End Region

#End Region

End Module
