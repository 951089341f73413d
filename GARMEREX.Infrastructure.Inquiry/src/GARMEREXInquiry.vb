' Looks up golfers by number against a remote inquiry service in batches of 25, parses each XML
' reply into a DataSet and builds a CGHINInquiryResult. MultipleGolfers and
' MultipleGolfersWithScores both call InquiryGolfers, which checks the Login table first. It then
' groups consecutive Golfers rows that share a number and hands each group to ReconcileCache.
' ReconcileCache keeps one item per group, using GARMEREXInquiryListInternalSort or a selection
' dialog depending on InquiryMultipleSelector. Progress events are raised synchronously during the
' call, so handlers and the dialog run before the inquiry continues.
Imports GARMEREX.Infrastructure.Internet
Imports GARMEREX.Infrastructure.Utilities
Imports System.Configuration
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports System.Xml

Public Class CGHINInquiry
    ''' <summary>
    ''' Raised with a value from 0 to 100 after every parsed row and after every batch;
    ''' ProgressStarted comes before the first one, and ProgressEnded follows the final value of
    ''' 100.
    ''' </summary>
    Public Event Progress(sender As Object, e As InquiryProgress)
    Public Event ProgressEnded(sender As Object, e As EventArgs)
    Public Event ProgressStarted(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Must stay equal to the 25 slots of objGARMEREXNumbers and to the 0 To 24 loop that
    ''' formats them.
    ''' </summary>
    Private Const mc_nSize As Integer = 25
    Private Const mc_szURLInternal As String = "http://203.0.113.55:8081/inquiry/lookup.cgi"
    ''' <summary>
    ''' Fallback endpoint, used when the configuration setting read in the loop is missing or empty.
    ''' </summary>
    Private Const mc_szURL As String = "https://inquiry-service.example/inquiry/lookup.cgi"
    ''' <summary>
    ''' Table names expected in the reply DataSet; Golfers holds the golfer rows, and Login holds
    ''' the success flag and the message.
    ''' </summary>
    Private Const mc_szTable As String = "Golfers"
    Private Const mc_szTableScores As String = "Scores"
    Private Const mc_szTableLogin As String = "Login"
    Private Const mc_szColumnLoginSuccess As String = "Success"
    Private Const mc_szColumnLoginMessage As String = "Message"

    ''' <summary>
    ''' Query-string keys sent with every batch request; the Scores key is added only when scores
    ''' are requested.
    ''' </summary>
    Private Const mc_szPayloadGARMEREXNumber As String = "gm"
    Private Const mc_szPayloadRevDate As String = "revdate"
    Private Const mc_szPayloadAssociation As String = "Assoc"
    Private Const mc_szPayloadClub As String = "Club"
    Private Const mc_szPayloadPassword As String = "Password"
    Private Const mc_szPlayloadScores As String = "Scores" 'Values:  0 = Do not include, 1 = Include

    ''' <summary>
    ''' A value type, so each RaiseEvent hands handlers a copy and nothing they change feeds back
    ''' into the loop's progress value.
    ''' </summary>
    Public Structure InquiryProgress
        Public Text As String
        Public Value As Integer

        Friend Sub SetValue(Text As String, Value As Integer)
            Me.Text = Text
            Me.Value = Value
        End Sub
    End Structure

    Public Const IndexReduced As String = "R"
    Public Const IndexModified As String = "M"
    Public Const IndexLocal18 As String = "L"
    Public Const IndexLocal9 As String = "NL"
    Public Const Index9Hole As String = "N"
    Public Const IndexWithdrawn As String = "WD"
    Public Const IndexReduced9Hole As String = "NR"

    ''' <summary>
    ''' These values are read when each batch request is built, so a change takes effect from the
    ''' next batch.
    ''' </summary>
    Private m_nAssociation As Integer
    Private m_nClub As Integer
    Private m_szPassword As String

    Public Property Association() As Integer
        Get
            Return m_nAssociation
        End Get
        Set(ByVal value As Integer)
            m_nAssociation = value
        End Set
    End Property

    Public Property Club() As Integer
        Get
            Return m_nClub
        End Get
        Set(ByVal value As Integer)
            m_nClub = value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return m_szPassword
        End Get
        Set(ByVal value As String)
            m_szPassword = value
        End Set
    End Property

    Public Sub New(Association As Integer, Club As Integer, Password As String)
        m_nAssociation = Association
        m_nClub = Club
        m_szPassword = Password
    End Sub

    ''' <summary>
    ''' Same as MultipleGolfers, but asks the service to include score rows; the default
    ''' RevisionDate equals New Date(0), which sends eight zeros instead of a date.
    ''' </summary>
    Public Function MultipleGolfersWithScores(GARMEREXNumbers As Integer(), DuplicateMethod As InquiryMultipleSelector, Optional RevisionDate As Date = #12:00:00 AM#) As CGHINInquiryResult
        Return InquiryGolfers(GARMEREXNumbers, DuplicateMethod, True, RevisionDate)
    End Function

    ''' <summary>
    ''' Returns an empty result without raising any event when the number list is null or empty. On
    ''' a parse or login failure it stops requesting batches but keeps items already added, and
    ''' still raises the final 100 and ProgressEnded.
    ''' </summary>
    Private Function InquiryGolfers(nGARMEREXNumbers As Integer(), nDuplicateMethod As InquiryMultipleSelector, bScores As Boolean, dtRevisionDate As Date) As CGHINInquiryResult
        Dim objResult As New CGHINInquiryResult()

        If nGARMEREXNumbers Is Nothing OrElse nGARMEREXNumbers.Length = 0 Then
            Return objResult
        End If

        Dim nEnd, nIndex, nBegin, nFinish, nNum, nLastGARMEREX As Integer
        Dim szRevDate, szURL, szLoginError As String
        Dim objGARMEREX As CGHINWeb
        Dim objProgress As InquiryProgress
        ' Fixed 25-slot batch buffer; it is cleared before each batch, so a short final batch
        ' sends zeros in its unused slots.
        Dim objGARMEREXNumbers(24) As Integer
        Dim dsData As DataSet
        Dim tblData, tblScores, tblLogin As DataTable
        Dim objCache As ArrayList
        Dim objSort As GARMEREXInquiryListInternalSort
        Dim objList As CGHINInquiryList
        Dim objItem, objSelectedItem As CGHINInquiryItem
        Dim objScores As CGHINInquiryItemScores
        Dim objPayload As Specialized.NameValueCollection
        Dim sbGARMEREXNumbers As New StringBuilder()
        Dim dataResult As MemoryStream

        ' #12:00:00 AM# and New Date(0) are both the minimum date, so an omitted revision date
        ' sends 00000000; any other date is sent as yyyyMMdd.
        If dtRevisionDate = New Date(0) Then
            szRevDate = New String("0"c, 8)
        Else
            szRevDate = dtRevisionDate.ToString("yyyyMMdd")
        End If

        objGARMEREX = New CGHINWeb()
        objCache = New ArrayList()
        objSort = New GARMEREXInquiryListInternalSort(nDuplicateMethod)
        objProgress = New InquiryProgress()

        objProgress.SetValue("Running Inquiry...", 0)

        RaiseEvent ProgressStarted(Me, New EventArgs())
        RaiseEvent Progress(Me, objProgress)

        ' Each pass sends numbers nEnd to nFinish and moves the overall percentage from nBegin to
        ' nNum; for 60 numbers the batches are 0-24, 25-49 and 50-59, with nNum 41, 83 and 100.
        Do While nEnd < nGARMEREXNumbers.Length
            nFinish = nEnd + mc_nSize - 1

            If nFinish >= nGARMEREXNumbers.Length Then
                nFinish = nGARMEREXNumbers.Length - 1
            End If

            nBegin = nNum
            nNum = ((nFinish + 1) * 100) \ nGARMEREXNumbers.Length

            Array.Clear(objGARMEREXNumbers, 0, mc_nSize)

            For nIndex = nEnd To nFinish
                objGARMEREXNumbers(nIndex - nEnd) = nGARMEREXNumbers(nIndex)
            Next

            ' Grouping restarts for every batch; an nLastGARMEREX of 0 means no group is open yet.
            objCache.Clear()
            nLastGARMEREX = 0

            With sbGARMEREXNumbers
                .Length = 0

                ' Each number is zero-padded to at least seven digits, so a batch whose numbers
                ' all fit produces 175 characters.
                For nIndex = 0 To 24
                    .Append(objGARMEREXNumbers(nIndex).ToString("0000000"))
                Next
            End With

            With objGARMEREX
                ' The app setting overrides the built-in endpoint; when the setting is absent or
                ' General.StringEmpty reports it empty, the fallback constant is used.
                szURL = ConfigurationSettings.AppSettings.Get("GARMEREX.Infrastructure.Inquiry.URL") 'use internally: mc_szURLInternal
                If General.StringEmpty(szURL) = True Then
                    szURL = mc_szURL
                End If

                .URL = szURL

                objPayload = .QueryString
                objPayload.Add(mc_szPayloadGARMEREXNumber, sbGARMEREXNumbers.ToString())
                objPayload.Add(mc_szPayloadRevDate, szRevDate)
                objPayload.Add(mc_szPayloadAssociation, m_nAssociation.ToString())
                objPayload.Add(mc_szPayloadClub, m_nClub.ToString())
                objPayload.Add(mc_szPayloadPassword, m_szPassword)

                If bScores = True Then
                    objPayload.Add(mc_szPlayloadScores, "1")
                End If
            End With

            dataResult = objGARMEREX.GetPageAPIToStream(True, 60000)

            dsData = New DataSet()
            ' If parsing fails, the result reports the failure with its message and no
            ' further batch is requested, as after a failed login.
            Try
                Dim objSettings As New XmlReaderSettings()
                ' With DTDs prohibited and no resolver, a reply that carries a DTD raises an error
                ' and takes the Catch path.
                objSettings.DtdProcessing = DtdProcessing.Prohibit
                objSettings.XmlResolver = Nothing
                dsData.ReadXml(XmlReader.Create(dataResult, objSettings))
            Catch
                dsData = Nothing
                objResult.SetLogin(False, "The inquiry failed because the reply of the GARMEREX Enterprise Server could not be read.  Please try again later.")
                Exit Do
            End Try
            If Not dsData Is Nothing Then
                tblData = dsData.Tables(mc_szTable)
                ' The Scores table is optional, so its absence is not treated as an error.
                If dsData.Tables.Contains(mc_szTableScores) Then
                    tblScores = dsData.Tables(mc_szTableScores)
                End If

                tblLogin = dsData.Tables(mc_szTableLogin)

                ' A missing Login table, a table with no rows or a table without a Success column
                ' all count as a failed login with no message.
                If tblLogin Is Nothing OrElse tblLogin.Rows.Count = 0 OrElse tblLogin.Columns.Contains(mc_szColumnLoginSuccess) = False Then
                    objResult.SetLogin(False)
                Else
                    Dim objLogin As DataRow = tblLogin.Rows(0)
                    Dim szColumnLoginSuccess As String = objLogin(mc_szColumnLoginSuccess).ToString()

                    ' Only a Success value of "1" counts as success, and the comparison ignores
                    ' case; the Message column is read only on failure.
                    Dim bSuccess As Boolean = (String.Compare(szColumnLoginSuccess, "1", True) = 0)

                    If bSuccess = False AndAlso tblLogin.Columns.Contains(mc_szColumnLoginMessage) = True Then
                        szLoginError = objLogin(mc_szColumnLoginMessage).ToString()
                    End If

                    objResult.SetLogin(bSuccess, szLoginError)
                End If

                ' A successful login without a Golfers table is also treated as failure, so
                ' tblData is never null past the next check.
                If objResult.LoginOK = True AndAlso tblData Is Nothing Then 'Login message is invalid.
                    objResult.SetLogin(False)
                End If

                ' Exit Do skips the remaining batches but still reaches the final progress events,
                ' and the result keeps any items from earlier batches.
                If objResult.LoginOK = False Then
                    Exit Do
                End If

                Dim nRows As Integer = tblData.Rows.Count
                Dim nRow As Integer = 0

                objList = objResult.InquiryList

                ' Rows are grouped by runs of equal numbers, so duplicates must arrive next to
                ' each other. When a new number appears, the previous run is reconciled into the
                ' list, and if a Scores table exists, the chosen item gets that number's scores.
                For Each objRow As DataRow In tblData.Rows
                    objItem = New CGHINInquiryItem(objRow)

                    If nLastGARMEREX = objItem.GARMEREXNumber Then
                        objCache.Add(objItem)
                    Else
                        If nLastGARMEREX > 0 Then
                            objSelectedItem = ReconcileCache(objList, objCache, objSort)

                            If Not tblScores Is Nothing AndAlso Not objSelectedItem Is Nothing Then
                                objScores = New CGHINInquiryItemScores(tblScores, objSelectedItem.GARMEREXNumber)
                                objSelectedItem.SetScores(objScores)
                            End If

                            objCache.Clear()
                        End If

                        objCache.Add(objItem)
                    End If

                    nLastGARMEREX = objItem.GARMEREXNumber
                    nRow += 1
                    ' Row progress interpolates within the batch's share; with nBegin 41, nNum 83
                    ' and 10 rows, the fifth row reports 41 + 42 * 5 \ 10 = 62.
                    objProgress.Value = nBegin + ((nNum - nBegin) * nRow \ nRows)

                    RaiseEvent Progress(Me, objProgress)
                Next

                ' The last run has no following number to trigger it, so it is reconciled after
                ' the loop.
                If nLastGARMEREX > 0 Then
                    objSelectedItem = ReconcileCache(objList, objCache, objSort)

                    If Not tblScores Is Nothing AndAlso Not objSelectedItem Is Nothing Then
                        objScores = New CGHINInquiryItemScores(tblScores, objSelectedItem.GARMEREXNumber)
                        objSelectedItem.SetScores(objScores)
                    End If
                End If

            End If

            nEnd = nFinish + 1
            ' After each batch the value snaps to nNum, even if the reply had fewer rows than
            ' numbers sent.
            objProgress.Value = nNum

            RaiseEvent Progress(Me, objProgress)
        Loop

        objProgress.Value = 100

        RaiseEvent Progress(Me, objProgress)
        RaiseEvent ProgressEnded(Me, New EventArgs())

        Return objResult
    End Function

    ''' <summary>
    ''' Same inquiry without requesting score rows.
    ''' </summary>
    Public Function MultipleGolfers(GARMEREXNumbers As Integer(), DuplicateMethod As InquiryMultipleSelector, Optional RevisionDate As Date = #12:00:00 AM#) As CGHINInquiryResult
        Return InquiryGolfers(GARMEREXNumbers, DuplicateMethod, False, RevisionDate)
    End Function

    ''' <summary>
    ''' Picks one item from a run of rows sharing a number, adds it to objList and returns it. It
    ''' returns Nothing, and adds nothing, for an empty run or when the selection dialog is not
    ''' confirmed.
    ''' </summary>
    Private Function ReconcileCache(ByRef objList As CGHINInquiryList, objCache As ArrayList, objSort As GARMEREXInquiryListInternalSort) As CGHINInquiryItem
        Dim nCount As Integer = objCache.Count

        If nCount = 0 Then
            Return Nothing
        End If

        Dim objItem As CGHINInquiryItem

        ' A single row needs no choice.
        If nCount = 1 Then
            objItem = objCache(0)
            objList.Add(objItem)

            Return objItem
        End If

        If nCount > 1 Then
            Dim objCompareItem As CGHINInquiryItem
            Dim objFirstItem As CGHINInquiryItem
            Dim bPrompt As Boolean

            Select Case objSort.Method
                Case InquiryMultipleSelector.PromptDiff, InquiryMultipleSelector.Prompt
                    ' PromptDiff prompts only when some item's Differential differs from the first
                    ' item's; if all match, the first item is taken without a dialog. Prompt
                    ' always sets bPrompt.
                    If objSort.Method = InquiryMultipleSelector.PromptDiff Then
                        For Each objCompareItem In objCache
                            If objFirstItem Is Nothing Then
                                objFirstItem = objCompareItem
                            ElseIf objFirstItem.Differential <> objCompareItem.Differential Then
                                bPrompt = True

                                Exit For
                            End If
                        Next
                    Else
                        bPrompt = True
                    End If

                    ' objFirstItem Is Nothing only holds for Prompt, because PromptDiff with two
                    ' or more items always sets it.
                    If bPrompt = True OrElse objFirstItem Is Nothing Then
                        ' Shown modally, so the inquiry pauses until the user chooses or cancels;
                        ' only OK adds the selected item.
                        Dim objReconcile As frmInquiryReconcile = New frmInquiryReconcile(objCache)

                        If objReconcile.ShowDialog() = DialogResult.OK Then
                            objItem = objReconcile.Selected()
                            objList.Add(objItem)
                        End If

                        objReconcile.Close()
                        objReconcile.Dispose()
                        objReconcile = Nothing

                        ' Lets pending window messages, such as repainting after the dialog
                        ' closes, run before row processing continues.
                        Application.DoEvents()
                    Else
                        objItem = objFirstItem
                        objList.Add(objFirstItem)
                    End If

                Case Else
                    ' For LowestHI and RevisionDate the comparer puts the preferred item first,
                    ' and that item is taken; ties may come out in any order.
                    objCache.Sort(objSort)

                    objItem = objCache(0)
                    objList.Add(objItem)
            End Select
        End If
        Return objItem
    End Function

End Class

''' <summary>
''' Orders candidate items for ReconcileCache so that the one to keep sorts first.
''' </summary>
Friend Class GARMEREXInquiryListInternalSort
    Implements IComparer

    Private m_nMethod As InquiryMultipleSelector
    Public Sub New(nMethod As InquiryMultipleSelector)
        MyBase.New()

        m_nMethod = nMethod
    End Sub

    Public Property Method() As InquiryMultipleSelector
        Get
            Return m_nMethod
        End Get
        Set(ByVal value As InquiryMultipleSelector)
            m_nMethod = value
        End Set
    End Property

    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
        Dim xItem As CGHINInquiryItem = CType(x, CGHINInquiryItem)
        Dim yItem As CGHINInquiryItem = CType(y, CGHINInquiryItem)
        Dim nReturn As Integer

        Select Case m_nMethod
            Case InquiryMultipleSelector.LowestHI
                ' Ascending, so the lowest index comes first.
                nReturn = xItem.HandicapIndex.CompareTo(yItem.HandicapIndex)

            Case InquiryMultipleSelector.PromptDiff, InquiryMultipleSelector.Prompt
                ' The prompt methods never sort here; returning 0 treats all items as equal.
                nReturn = 0

            Case InquiryMultipleSelector.RevisionDate
                ' Negated so the newest revision date sorts first; equal dates fall back to the
                ' lower index.
                nReturn = -xItem.RevisionDate.CompareTo(yItem.RevisionDate)

                If nReturn = 0 Then
                    nReturn = xItem.HandicapIndex.CompareTo(yItem.HandicapIndex)
                End If
        End Select

        Return nReturn
    End Function
End Class
