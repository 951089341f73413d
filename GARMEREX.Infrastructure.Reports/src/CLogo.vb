#Region " Imports "

Imports System.Drawing
Imports System.IO
Imports GARMEREX.Infrastructure
#End Region ' Imports

''' -----------------------------------------------------------------------------
''' Class	  : CLogo
''' -----------------------------------------------------------------------------
Public Class CLogo : Implements IDisposable

#Region " X Methods "

    ''' -----------------------------------------------------------------------------
    ''' Sub    : SetParent
    ''' -----------------------------------------------------------------------------
    Friend Sub SetParent(ByVal obj As CReportEngine)

        ' LogoDirectory, Update and Edit all go through this engine. Dispose sets it to
        ' Nothing.
        m_objEngine = obj

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' Function : Parent
    ''' -----------------------------------------------------------------------------
    Public Function Parent() As CReportEngine

        Return m_objEngine

    End Function

#End Region ' X Methods

#Region " Constructors "

    Friend Sub New(ByVal obj As CReportEngine)

        ' m_objEngine must be set before LoadLogos, which reads the connection string and
        ' LogoDirectory through it. A load failure leaves New with a ReportEngineException.
        MyBase.New()

        ' Store the parent object
        m_objEngine = obj

        ' Load the logos from the report database
        LoadLogos()

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' Sub    : Dispose
    ''' -----------------------------------------------------------------------------
    Friend Sub Dispose() Implements IDisposable.Dispose

        ' Set the engine object to null
        m_objEngine = Nothing

        ' Dispose of each of the logos
        For n As ReportLogoPosition = ReportLogoPosition.Logo1 To ReportLogoPosition.Logo4

            ' Dispose of the object (if it exists)
            If m_objLogo(n) IsNot Nothing Then m_objLogo(n).Dispose()

            ' Dim the pointer
            m_objLogo(n) = Nothing

        Next

    End Sub


#End Region ' Constructors

#Region " Properties "

    ''' -----------------------------------------------------------------------------
    ''' Property: Logo
    ''' 
    ''' Get (Position) as Image
    ''' -----------------------------------------------------------------------------
    Default Public ReadOnly Property Logo(ByVal LogoPosition As ReportLogoPosition) As Drawing.Image
        Get

            ' Make sure we were passed a valid position
            If LogoPosition >= ReportLogoPosition.Logo1 And LogoPosition <= ReportLogoPosition.Logo4 Then

                ' Clone the logo
                Dim objLogo As Drawing.Image = Nothing
                ' A clone is returned, so the caller owns it and the cached image is never
                ' altered. Transparency is applied on every read and never stored. Both an
                ' empty slot and an out-of-range position yield Nothing.
                If m_objLogo(LogoPosition) IsNot Nothing Then objLogo = CType(m_objLogo(LogoPosition).Clone(), Drawing.Image)

                ' Check if we should make it transparent
                If Me.MakeTransparent(LogoPosition) Then Return Utilities.Drawing.TransparentImage(objLogo)

                ' Return the non-transparent image
                Return objLogo

            End If

        End Get

    End Property

    ''' -----------------------------------------------------------------------------
    ''' Property: RawLogo
    ''' 
    ''' Get (Position) as Image
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property RawLogo(ByVal LogoPosition As ReportLogoPosition) As Drawing.Image
        Get

            ' Make sure we were passed a valid position
            If LogoPosition >= ReportLogoPosition.Logo1 And LogoPosition <= ReportLogoPosition.Logo4 Then

                ' Clone the logo
                Dim objLogo As Drawing.Image = Nothing
                If m_objLogo(LogoPosition) IsNot Nothing Then objLogo = CType(m_objLogo(LogoPosition).Clone(), Drawing.Image)

                ' Return the logo
                Return objLogo

            End If

        End Get

    End Property

    ''' -----------------------------------------------------------------------------
    ''' Property: MakeTransparent
    ''' 
    ''' Get (Position) as boolean
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property MakeTransparent(ByVal LogoPosition As ReportLogoPosition) As Boolean
        Get

            ' There is no range check here, so a position outside the array raises
            ' IndexOutOfRangeException instead of returning a default.
            Return m_bMakeTransparent(LogoPosition)

        End Get

    End Property

    ''' -----------------------------------------------------------------------------
    ''' Property: LogoFileName
    ''' 
    ''' Get (Position) as System.String
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property LogoFileName(ByVal LogoPosition As ReportLogoPosition) As System.String
        Get

            ' Make sure we were passed a valid position
            If LogoPosition >= ReportLogoPosition.Logo1 And LogoPosition <= ReportLogoPosition.Logo4 Then
                ' This name is relative to LogoDirectory, not a full path.
                Return m_szLogo(LogoPosition)
            End If

        End Get

    End Property

    ''' -----------------------------------------------------------------------------
    ''' Property: LogoDirectory
    ''' 
    ''' Get as System.String
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property LogoDirectory() As System.String
        Get

            ' Get the path of the report database
            Return Path.GetFullPath(Path.GetDirectoryName(m_objEngine.ReportDatabase))

        End Get

    End Property

    ''' -----------------------------------------------------------------------------
    ''' Property: Count
    ''' 
    ''' Get as Integer
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property Count() As Integer
        Get

            ' Initialize the counter variable
            Dim n As Integer = 0

            ' Process each logo
            For nLogo As System.Int32 = System.Convert.ToInt32(ReportLogoPosition.Logo1) To System.Convert.ToInt32(ReportLogoPosition.Logo4)

                ' Is there something in the collection for the item?
                If m_szLogo(nLogo) IsNot Nothing AndAlso m_szLogo(nLogo).Length > 0 Then

                    ' Increment the counter
                    n += 1

                End If

            Next

            ' Return the number of logos
            Return n

        End Get

    End Property

#End Region ' Properties 

#Region " Methods "

    ''' -----------------------------------------------------------------------------
    ''' Sub    : SetLogoUpgrade
    ''' -----------------------------------------------------------------------------
    Friend Sub SetLogoUpgrade(ByVal nLogo As ReportLogoPosition, ByVal szFile As String, ByVal bMakeTransparent As Boolean)

        ' Store the new logo 
        m_szLogo(nLogo) = szFile

        ' Now set the transparent flag
        m_bMakeTransparent(nLogo) = bMakeTransparent

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' Sub    : SetLogo
    ''' -----------------------------------------------------------------------------
    Public Sub SetLogo(ByVal nLogo As ReportLogoPosition, ByVal szSourceFilePath As String, ByVal bMakeTransparent As Boolean, Optional ByVal szFileName As String = Nothing, Optional ByVal bCheckFile As Boolean = True)

        ' Copies the source file into LogoDirectory as szFileName, or under the source's own
        ' name when none is given, then loads the image from that copy. If the source already
        ' is the destination (compared case-insensitively), nothing is copied and the image is
        ' reloaded in place. An out-of-range position, or a missing source while bCheckFile is
        ' True, changes nothing and raises no error. The database keeps the old assignment
        ' until Update runs.
        Try

            ' Is this a valid position type?
            If nLogo >= ReportLogoPosition.Logo1 And nLogo <= ReportLogoPosition.Logo4 Then

                ' Is there a logo to load? 
                If Not bCheckFile OrElse File.Exists(szSourceFilePath) Then

                    ' Get the file name of the logo
                    If szFileName Is Nothing OrElse szFileName.Length = 0 Then szFileName = Path.GetFileName(szSourceFilePath)

                    ' Get the fully qualified path of the logo
                    Dim szDestinationFilePath As String = Path.Combine(LogoDirectory, szFileName)

                    ' Get the source and destination files (in the report database)
                    If String.Compare(szSourceFilePath, szDestinationFilePath, True) <> 0 Then

                        ' See if the file already exists and delete it if so
                        Try
                            ' A failed delete is ignored. The file then still exists, and
                            ' File.Copy below, which does not overwrite, throws.
                            If File.Exists(szDestinationFilePath) Then File.Delete(szDestinationFilePath)
                        Catch
                        End Try

                        ' Close and deallocate the object for the logo
                        If m_objLogo(nLogo) IsNot Nothing Then m_objLogo(nLogo).Dispose()
                        ' The slot is emptied before the copy, so a failed copy leaves no
                        ' image while m_szLogo still names the old file. The old file is
                        ' removed only after a successful copy and only when its name differs,
                        ' which keeps the new copy from being deleted.
                        m_objLogo(nLogo) = Nothing

                        ' Copy the logo to the report database directory
                        File.Copy(szSourceFilePath, szDestinationFilePath)

                        ' Clear any other existing logos
                        If String.Compare(m_szLogo(nLogo), szFileName, True) <> 0 Then ClearOldLogo(nLogo)

                    End If

                    ' Store the name of the logo file
                    m_szLogo(nLogo) = szFileName

                    ' Allocate a image object for the logo
                    If m_objLogo(nLogo) IsNot Nothing Then m_objLogo(nLogo).Dispose()
                    m_objLogo(nLogo) = Nothing
                    m_objLogo(nLogo) = Utilities.Drawing.ImageFromFile(szDestinationFilePath)

                    ' Likewise, pass the transparency property
                    m_bMakeTransparent(nLogo) = bMakeTransparent

                End If

            End If

        Catch Ex As Exception

            Throw New ReportEngineException(Ex)

        End Try

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' Sub    : ClearLogo
    ''' -----------------------------------------------------------------------------
    Public Sub ClearLogo(ByVal nLogo As ReportLogoPosition)

        ' Is this a valid position type?
        If nLogo >= ReportLogoPosition.Logo1 And nLogo <= ReportLogoPosition.Logo4 Then

            ' Do we currently have a logo on this position?
            If m_objLogo(nLogo) IsNot Nothing Then m_objLogo(nLogo).Dispose()

            ' Dim the array
            m_objLogo(nLogo) = Nothing

            ' Clear any other existing logos
            ClearOldLogo(nLogo)

            ' Store the name of the logo file
            m_szLogo(nLogo) = Nothing

        End If

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' Sub    : Update
    ''' -----------------------------------------------------------------------------
    Public Sub Update()

        ' Every LogoList row is deleted first, then one row is inserted per position that has
        ' a file name. Empty positions get no row, which LoadLogos reads back as empty.
        Dim objCommand As OleDb.OleDbCommand = Nothing
        Dim objLogo As OleDb.OleDbCommand = Nothing
        Try

            ' Remove any existing logo assignments, first
            objCommand = New OleDb.OleDbCommand("LogoDelete")
            ADO.OLEDB.ExecuteStoredProc(objCommand, Me.Parent.ReportDatabaseConnectionString)
            objCommand.Dispose()
            objCommand = Nothing

            ' Create the command object to insert the record
            objLogo = New OleDb.OleDbCommand("LogoInsert")
            ' One command serves all four inserts, and only the values change. OLE DB passes
            ' parameters by position, so the order of these Add calls must match LogoInsert.
            With objLogo.Parameters
                .Add("nPosition", OleDb.OleDbType.Integer)
                .Add("szFilename", OleDb.OleDbType.VarChar, 255)
                .Add("bMakeTransparent", OleDb.OleDbType.Boolean)
            End With

            ' Process each logo
            For nLogo As ReportLogoPosition = ReportLogoPosition.Logo1 To ReportLogoPosition.Logo4

                ' Does the array contain a valid logo?
                If m_szLogo(nLogo) IsNot Nothing AndAlso m_szLogo(nLogo).Length > 0 Then

                    ' Set the parameters
                    objLogo.Parameters("nPosition").Value = System.Convert.ToInt32(nLogo)
                    ' Only the bare file name is stored. LoadLogos joins it with
                    ' LogoDirectory, so the files must stay beside the report database.
                    objLogo.Parameters("szFilename").Value = m_szLogo(nLogo)
                    objLogo.Parameters("bMakeTransparent").Value = m_bMakeTransparent(nLogo)

                    ' Execute the command 
                    ADO.OLEDB.ExecuteStoredProc(objLogo, Me.Parent.ReportDatabaseConnectionString)

                End If

            Next

        Catch exError As Exception

            Throw New ReportEngineException(exError)

        Finally

            If objCommand IsNot Nothing Then objCommand.Dispose()
            If objLogo IsNot Nothing Then objLogo.Dispose()

        End Try

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' Sub    : LoadLogos
    ''' -----------------------------------------------------------------------------
    Friend Sub LoadLogos()

        ' A row is skipped when Position is null (read as -1) or out of range, when Filename
        ' is null or empty (ToString turns a null into an empty string), or when the file is
        ' missing from LogoDirectory. When two rows share a position, the later row wins.
        ' Slots that no row fills keep what they held before.
        Try

            ' Build the SQL for the datatable 
            Dim szSQL As String = "SELECT * FROM LogoList"

            ' Create the datatable 
            Dim objData As DataTable = ADO.OLEDB.PopulateDataTable(szSQL, m_objEngine.ReportDatabaseConnectionString)

            ' Get the current report database path
            Dim szReportDatabasePath As String = Me.LogoDirectory()

            ' Now process each of the records in the datatable
            For Each objRow As DataRow In objData.Rows

                ' Get the logo position
                Dim nLogo As Integer = System.Convert.ToInt32(ADO.OLEDB.NullToValue(objRow("Position"), -1))

                ' Make sure we got back a valid logo 
                If nLogo >= System.Convert.ToInt32(ReportLogoPosition.Logo1) And nLogo <= System.Convert.ToInt32(ReportLogoPosition.Logo4) Then

                    ' Get the filename
                    Dim szFilename As String = objRow("Filename").ToString()

                    ' Is this a valid filename?
                    If szFilename IsNot Nothing AndAlso szFilename.Length > 0 Then

                        ' Create the path of the logo file
                        Dim szLogoFile As String = Path.Combine(szReportDatabasePath, szFilename)

                        ' Make sure the file exists
                        If File.Exists(szLogoFile) Then

                            ' Store the logo
                            m_szLogo(nLogo) = szFilename
                            m_objLogo(nLogo) = Utilities.Drawing.ImageFromFile(szLogoFile)
                            ' Convert.ToBoolean throws on a null MakeTransparent, which aborts
                            ' the whole load. This slot's name and image are already set by
                            ' then.
                            m_bMakeTransparent(nLogo) = System.Convert.ToBoolean(objRow("MakeTransparent"))

                        End If

                    End If

                End If

            Next

        Catch exError As Exception

            Throw New ReportEngineException(exError)

        End Try

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' Sub    : ClearOldLogo
    ''' -----------------------------------------------------------------------------
    Private Sub ClearOldLogo(ByVal nLogo As ReportLogoPosition)

        ' Do we have a logo file?
        If m_szLogo(nLogo) IsNot Nothing AndAlso m_szLogo(nLogo).Length > 0 Then

            ' Get the name of the original logo file being replaced (now in the report database folder)
            Dim szOriginalFile As String = Path.Combine(LogoDirectory, m_szLogo(nLogo))

            ' Delete the file 
            Try
                ' Delete failures are ignored, and m_szLogo is left unchanged. Callers must
                ' run this before overwriting the name, since the name is the only record of
                ' the old file.
                If File.Exists(szOriginalFile) Then File.Delete(szOriginalFile)
            Catch
            End Try

        End If

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' Function : Edit
    ''' -----------------------------------------------------------------------------
    Public Function Edit() As Boolean

        ' Set the wait cursor
        SetWaitCursor(True)

        ' Create the edit form
        Dim frmEdit As frmLogo = New frmLogo(m_objEngine.Logos)

        ' Reset the wait cursor
        SetWaitCursor(False)

        ' Show the edit form
        Edit = (Utilities.Forms.SetupModalDialog(frmEdit, True, Nothing) = DialogResult.OK)

    End Function

#End Region ' Methods

#Region " Declarations "

    ' Objects
    Dim m_objEngine As CReportEngine

    ' Logo Variables
    Dim m_objLogo(3) As System.Drawing.Image
    ''' <summary>
    ''' The three arrays are parallel, one slot per logo position, indexed directly by
    ''' ReportLogoPosition values, so Logo1 through Logo4 must map onto indices 0 to 3. A slot counts
    ''' as empty when its file name is Nothing or empty. Count, Update and ClearOldLogo test the
    ''' name, not the image.
    ''' </summary>
    Dim m_szLogo(3) As String
    Dim m_bMakeTransparent(3) As Boolean

#End Region ' Declarations

End Class
