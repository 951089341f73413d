' Holds three business objects that mirror rows in the tournament database, read through
' TPPDatabase queries and written through stored procedures run by TPPDatabase.ExecuteStoredProc:
' a course with its owning club and child hole and tee collections, a set of association and club
' number pairs with a password, and an address. Each object keeps its values in private fields and
' fills them from a DataRow, a query or caller values. Its Update method copies values written
' back through output parameters, such as generated keys, into the fields. CCourse and CAddress
' rethrow database failures wrapped in TPPBusinessLayerException, while CClubNumber lets them
' reach the caller as raised. CCourse's uniqueness checks read the owning club object's ID, so a
' course needs its CCourseClub before it can be checked or saved.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.TPP.Infrastructure

''' <summary>
''' Course record tied to its owning CCourseClub. The club reference is set at construction or
''' through SetCourseClub and is read by FullName, FullShortName, IsUnique and SetUniqueName.
''' CourseClubID is a separate field, and it is the value Update sends. Child collections stay
''' Nothing until their accessor is first called.
''' </summary>
Public Class CCourse
   Private m_nID As Integer
   Private m_nCourseClubID As Integer
   Private m_nACRDBID As Integer
   Private m_szName As String
   Private m_szShortName As String
   ''' <summary>
   ''' Lazily created child collections, each constructed with this course as its owner.
   ''' </summary>
   Private m_objCCourseTeeMaps As CCourseTeeMaps
   Private m_objCCourseTees As CCourseTees
   Private m_objCourseClub As CCourseClub
   Private m_objShotgun As CCourseShotgunHoles
   Private m_objLocations As CCourseHoleLocations
   Private m_objNames As CCourseHoleNames

   ''' <summary>
   ''' Friend setter, so code outside the assembly can read CourseClub but cannot replace it.
   ''' </summary>
   Friend Sub SetCourseClub(ByVal Value As CCourseClub)

      m_objCourseClub = Value

   End Sub
   Public Function CourseClub() As CCourseClub

      Return m_objCourseClub

   End Function
   ''' <summary>
   ''' Friend read/write key; outside code sees the same value through the read-only CourseID.
   ''' </summary>
   Friend Property ID() As Integer
      Get
         Return m_nID
      End Get
      Set(ByVal Value As Integer)
         m_nID = Value
      End Set
   End Property
   Public Property ACRDBID() As Integer
      Get
         Return m_nACRDBID
      End Get
      Set(ByVal Value As Integer)
         m_nACRDBID = Value
      End Set
   End Property
   Public ReadOnly Property CourseID() As Integer
      Get
         Return m_nID
      End Get
   End Property
   Public Property Name() As String
      Get
         Return m_szName
      End Get
      Set(ByVal Value As String)
         m_szName = Value
      End Set
   End Property
   Public Property ShortName() As String
      Get
         Return m_szShortName
      End Get
      Set(ByVal Value As String)
         m_szShortName = Value
      End Set
   End Property
   Public Property CourseClubID() As Integer
      Get
         Return m_nCourseClubID
      End Get
      Set(ByVal Value As Integer)
         m_nCourseClubID = Value
      End Set
   End Property
   ''' <summary>
   ''' Joins the club's Name and this course's Name with " - ", dropping the separator when the
   ''' course name is empty. For example, club "Lakeside" and course "North" give "Lakeside -
   ''' North", while an empty course name gives just "Lakeside". Trim then removes any outer
   ''' whitespace left by either part.
   ''' </summary>
   Public Function FullName() As String

      Dim szName As String

      If Not m_objCourseClub Is Nothing Then
         szName = m_objCourseClub.Name
      End If

      If Len(m_szName) > 0 Then
         szName &= " - " & m_szName
      End If

      Return szName.Trim()

   End Function
   ''' <summary>
   ''' Same composition as FullName, but built from the ShortName values of the club and the course.
   ''' </summary>
   Public Function FullShortName() As String

      Dim Name As String

      If Not m_objCourseClub Is Nothing Then
         Name = m_objCourseClub.ShortName
      End If

      If Len(m_szShortName) > 0 Then
         Name &= " - " & m_szShortName
      End If

      Return Name.Trim()

   End Function
   ''' <summary>
   ''' Only the club reference is set here; the other fields keep their defaults until LoadValues or
   ''' the property setters fill them.
   ''' </summary>
   Friend Sub New(ByVal objCourseClub As CCourseClub)

      m_objCourseClub = objCourseClub

   End Sub
   ''' <summary>
   ''' Drops the club reference and disposes the tee, tee map, shotgun and location collections that
   ''' exist. Each field is then cleared, so a later accessor call builds a fresh instance instead
   ''' of reloading a disposed one.
   ''' </summary>
   Public Sub Dispose()

      m_objCourseClub = Nothing

      If Not m_objCCourseTees Is Nothing Then
         m_objCCourseTees.Dispose()
      End If
      m_objCCourseTees = Nothing
      If Not m_objCCourseTeeMaps Is Nothing Then
         m_objCCourseTeeMaps.Dispose()
      End If
      m_objCCourseTeeMaps = Nothing
      If Not m_objShotgun Is Nothing Then
         m_objShotgun.Dispose()
      End If
      m_objShotgun = Nothing
      If Not m_objLocations Is Nothing Then
         m_objLocations.Dispose()
      End If
      m_objLocations = Nothing

   End Sub
   ''' <summary>
   ''' With GetUniqueName True, SetUniqueName first rewrites m_szName and the save goes ahead.
   ''' Otherwise IsUnique must confirm the current name, or the save is refused. Both paths query
   ''' the database before saving, and both read the owning club's ID.
   ''' </summary>
   Public Sub Update(Optional ByVal GetUniqueName As Boolean = False)
      ' DESCRIPTION:   This routine will update a record in the EventCourseName
      '                table.
      ' PARAMETERS:     Information is passed via parameters
      ' RETURNS:        n/a
      ' MODIFICATIONS:
      '     04/24/02  Created
      ' NOTES:
      '     1. Any SQL error is handled by the exception

      Const SP_NAME As String = "CourseNameUpdate"

      Dim bUnique As Boolean
      Dim objCommand As SqlCommand
      Dim oError As Exception
      Dim oException As Exception

      Try

         If GetUniqueName Then
            SetUniqueName()
            bUnique = True
         Else
            bUnique = IsUnique()
         End If

         ' When the name is not unique, the UniqueIndexException thrown below lands in the outer
         ' Catch. Callers therefore receive it wrapped inside a TPPBusinessLayerException, not on
         ' its own.
         If bUnique Then

            objCommand = New SqlCommand()

            With objCommand
               .CommandText = SP_NAME
               .CommandType = CommandType.StoredProcedure

               With .Parameters
                  ' ********** F i l l   c o l l e c t i o n   f o r   u p d a t e ************
                  .Add("@nCourseID", m_nID)
                  ' Update sends the CourseClubID field, while the uniqueness checks send the club
                  ' object's ID.
                  .Add("@szName", m_szName)                  'INPUT only
                  .Add("@szShortName", m_szShortName)
                  .Add("@nCourseClubID", m_nCourseClubID)        'INPUT only
                  .Add("@nACRDBID", m_nACRDBID)
               End With

               '******* O U T P U T   p a r a m e t e r ******
               .Parameters("@nCourseID").Direction = ParameterDirection.InputOutput
               '****************************************************************************

               Try
                  TPPDatabase.ExecuteStoredProc(objCommand)
                  ' The procedure's value for the InputOutput @nCourseID replaces m_nID. After
                  ' saving, the object therefore carries whatever key the procedure returned.
                  m_nID = CInt(.Parameters("@nCourseID").Value)
               Catch oError
                  Throw
               End Try
               .Dispose()
            End With
            objCommand = Nothing
         Else
            Throw New UniqueIndexException("Course Name must be unique", "CourseName")
         End If

      Catch oException
         ' Every failure inside the block is rethrown with the original as its inner cause,
         ' including the uniqueness refusal and database errors.
         Throw New TPPBusinessLayerException(oException)
      End Try

   End Sub
   Public Function IsUnique() As Boolean
      ' DESCRIPTION: This function will test if the current Name is unique
      '              within the current tournament.
      ' PARAMTERS:   NONE
      ' RETURNS:     True if unique, False if not
      ' MODIFICATIONS:
      '     04/25/02  Created
      ' NOTES: 1. Any database errors are handled by the exception
      '        2. This function is used rather than creating and implementing
      '           a unique index that will force entry of the data. Once all
      '           of the teams are entered for a tournament and have been 
      '           assigned in a grouping, the possibility of a player withdrawing
      '           exists.

      Const SP_NAME As String = "CourseNameIsUnique"

      Dim objCommand As SqlCommand
      Dim bUnique As Boolean
      Dim oException As Exception

      Try
         ' Create the command object 
         objCommand = New SqlCommand(SP_NAME)

         With objCommand
            .CommandType = CommandType.StoredProcedure

            With .Parameters
               .Add("@szName", m_szName)
               ' Uses the club object's ID, not the CourseClubID field, so m_objCourseClub must be
               ' set before this runs. If it is Nothing, the resulting error comes back wrapped.
               .Add("@nCourseClubID", m_objCourseClub.ID)
               ' Created with an explicit Int type before the value is assigned, so the
               ' parameter's type does not depend on inference from the value.
               .Add("@nCourseID", SqlDbType.Int)
               .Item("@nCourseID").Value = m_nID
               .Add("@bUnique", False)
            End With
            ' The placeholder value False is only there to create the parameter. After execution,
            ' the procedure's output is what CBool converts.
            .Parameters("@bUnique").Direction = ParameterDirection.Output
            TPPDatabase.ExecuteStoredProc(objCommand)
            bUnique = CBool(.Parameters("@bUnique").Value)

            Return bUnique

         End With

      Catch oException
         Throw New TPPBusinessLayerException(oException)
      End Try

   End Function
   Public Sub SetUniqueName()
      ' DESCRIPTION: This routine will change the member name in the CourseName
      '              table to be unique
      ' PARAMTERS:   [in]  Course name
      ' RETURNS:     n/a, name is changed by reference
      ' MODIFICATIONS:
      '     04/10/02  Created
      ' NOTES: 1. Any database errors are handled by the exception

      Dim objCommand As SqlCommand
      Dim oException As Exception

      Try
         ' Create the command object 
         objCommand = New SqlCommand()

         With objCommand
            .CommandText = "CourseGetUniqueName"
            With .Parameters
               .Add("@szName", m_szName)
               .Add("@nCourseClubID", m_objCourseClub.ID)

               .Add("@nCourseID", SqlDbType.Int)
               .Item("@nCourseID").Value = m_nID
               ' The output buffer is limited to 100 characters.
               .Add("@szNewName", SqlDbType.VarChar, 100)
            End With
            .Parameters("@szNewName").Direction = ParameterDirection.Output
            TPPDatabase.ExecuteStoredProc(objCommand)
            m_szName = CStr(.Parameters("@szNewName").Value)
         End With

      Catch oException
         Throw New TPPBusinessLayerException(oException)
      End Try

   End Sub
   ''' <summary>
   ''' Fills the fields from values already read elsewhere, without any database call. When the
   ''' optional arguments are omitted, ShortName stays Nothing and ACRDBID stays 0.
   ''' </summary>
   Friend Sub LoadValues(ByVal nID As Integer, ByVal szName As String, ByVal nCourseClubID As Integer, _
      Optional ByVal szShortName As String = Nothing, Optional ByVal nACRDBID As Integer = 0)

      m_nID = nID
      m_szName = szName
      m_nCourseClubID = nCourseClubID
      m_szShortName = szShortName
      m_nACRDBID = nACRDBID

   End Sub
   ''' <summary>
   ''' Only the course ID is sent, so the answer depends on the stored record's key and not on any
   ''' unsaved edits to the name.
   ''' </summary>
   Public Function IsInTournament() As Boolean
      ' DESCRIPTION: This function will test if the current Name is used by
      '              any event (tournament)
      ' PARAMTERS:   NONE
      ' RETURNS:     True if Name is in use, False if not
      ' MODIFICATIONS:
      '     04/25/02  Created
      ' NOTES: 1. Any database errors are handled by the exception

      Const SP_NAME As String = "CourseNameIsInTournament"

      Dim objCommand As SqlCommand
      Dim bUsed As Boolean
      Dim oException As Exception

      Try
         ' Create the command object 
         objCommand = New SqlCommand(SP_NAME)

         With objCommand
            .CommandType = CommandType.StoredProcedure

            With .Parameters
               .Add("@nCourseID", SqlDbType.Int)
               .Item("@nCourseID").Value = m_nID
               .Add("@bUsed", False)
            End With
            .Parameters("@bUsed").Direction = ParameterDirection.Output
            TPPDatabase.ExecuteStoredProc(objCommand)
            bUsed = CBool(.Parameters("@bUsed").Value)

            Return bUsed

         End With
      Catch oException
         Throw New TPPBusinessLayerException(oException)
      End Try

   End Function
   ''' <summary>
   ''' The first call builds the collection with this course as owner. Later calls reuse the same
   ''' instance and call Load on it again, so earlier references see the reloaded contents too.
   ''' </summary>
   Public Function HoleNames() As CCourseHoleNames

      If m_objNames Is Nothing Then
         m_objNames = New CCourseHoleNames(Me)
      Else
         m_objNames.Load()
      End If

      Return m_objNames

   End Function
   ''' <summary>
   ''' Same lazy create-then-Load pattern as HoleNames, on the shotgun hole collection.
   ''' </summary>
   Public Function ShotgunHoles() As CCourseShotgunHoles

      If m_objShotgun Is Nothing Then
         m_objShotgun = New CCourseShotgunHoles(Me)
      Else
         m_objShotgun.Load()
      End If

      Return m_objShotgun

   End Function
   ''' <summary>
   ''' Same lazy create-then-Load pattern, on the tee map collection.
   ''' </summary>
   Public Function CourseTeeMaps() As CCourseTeeMaps

      If m_objCCourseTeeMaps Is Nothing Then
         m_objCCourseTeeMaps = New CCourseTeeMaps(Me)
      Else
         m_objCCourseTeeMaps.Load()
      End If

      Return m_objCCourseTeeMaps

   End Function
   ''' <summary>
   ''' Same lazy create-then-Load pattern, on the tee collection.
   ''' </summary>
   Public Function Tees() As CCourseTees

      If m_objCCourseTees Is Nothing Then
         m_objCCourseTees = New CCourseTees(Me)
      Else
         m_objCCourseTees.Load()
      End If

      Return m_objCCourseTees

   End Function
   ''' <summary>
   ''' Same lazy create-then-Load pattern, on the hole location collection.
   ''' </summary>
   Public Function Locations() As CCourseHoleLocations

      If m_objLocations Is Nothing Then
         m_objLocations = New CCourseHoleLocations(Me)
      Else
         m_objLocations.Load()
      End If

      Return m_objLocations

   End Function
End Class

''' <summary>
''' Up to four association and club number pairs plus an optional password. They are read from
''' dbo.AssociationClubList() and saved with AssociationClubUpdate. Both reading and writing still
''' work when the database knows only the first two pairs.
''' </summary>
Public Class CClubNumber

   Private m_nClub1 As Integer
   Private m_nClub2 As Integer
   Private m_nAssociation1 As Integer
   Private m_nAssociation2 As Integer
   Private m_nClub3 As Integer
   Private m_nClub4 As Integer
   Private m_nAssociation3 As Integer
   Private m_nAssociation4 As Integer
   Private m_szPassword As String
   ''' <summary>
   ''' Passed to IsUpdateRequired together with the "AssociationClub" key. Load reads nothing when
   ''' that check returns False.
   ''' </summary>
   Private m_dtLoad As DateTime

   Public Property Password() As String
      Get
         Return m_szPassword
      End Get
      Set(ByVal Value As String)
         m_szPassword = Value
      End Set
   End Property
   ''' <summary>
   ''' Negative values are ignored and the previous number is kept. For example, setting -3 after 12
   ''' leaves 12. All eight ClubNumber and AssociationNumber setters apply this same zero-or-above
   ''' rule.
   ''' </summary>
   Public Property [ClubNumber1]() As Integer
      Get
         Return m_nClub1
      End Get
      Set(ByVal Value As Integer)

         If Value >= 0 Then
            m_nClub1 = Value
         End If

      End Set
   End Property
   Public Property [ClubNumber2]() As Integer
      Get
         Return m_nClub2
      End Get
      Set(ByVal Value As Integer)

         If Value >= 0 Then
            m_nClub2 = Value
         End If

      End Set
   End Property
   Public Property [ClubNumber3]() As Integer
      Get
         Return m_nClub3
      End Get
      Set(ByVal Value As Integer)

         If Value >= 0 Then
            m_nClub3 = Value
         End If

      End Set
   End Property
   Public Property [ClubNumber4]() As Integer
      Get
         Return m_nClub4
      End Get
      Set(ByVal Value As Integer)

         If Value >= 0 Then
            m_nClub4 = Value
         End If

      End Set
   End Property
   Public Property [AssociationNumber1]() As Integer
      Get
         Return m_nAssociation1
      End Get
      Set(ByVal Value As Integer)

         If Value >= 0 Then
            m_nAssociation1 = Value
         End If

      End Set
   End Property
   Public Property [AssociationNumber2]() As Integer
      Get
         Return m_nAssociation2
      End Get
      Set(ByVal Value As Integer)

         If Value >= 0 Then
            m_nAssociation2 = Value
         End If

      End Set
   End Property
   Public Property [AssociationNumber3]() As Integer
      Get
         Return m_nAssociation3
      End Get
      Set(ByVal Value As Integer)

         If Value >= 0 Then
            m_nAssociation3 = Value
         End If

      End Set
   End Property
   Public Property [AssociationNumber4]() As Integer
      Get
         Return m_nAssociation4
      End Get
      Set(ByVal Value As Integer)

         If Value >= 0 Then
            m_nAssociation4 = Value
         End If

      End Set
   End Property
   ''' <summary>
   ''' Sends all four pairs and the password in one call, with no CommandType set on the command
   ''' here.
   ''' </summary>
   Public Sub Update()

      Dim objCommand As SqlCommand

      objCommand = New SqlCommand("AssociationClubUpdate")
      With objCommand
         With .Parameters
            .Add("@nAssociationNumber1", m_nAssociation1)
            .Add("@nClubNumber1", m_nClub1)
            .Add("@nAssociationNumber2", m_nAssociation2)
            .Add("@nClubNumber2", m_nClub2)
            ' Added by type and length only; its value is assigned below, after the empty check.
            .Add("@szPassword", SqlDbType.VarChar, 50)
            .Add("@nAssociationNumber3", m_nAssociation3)
            .Add("@nClubNumber3", m_nClub3)
            .Add("@nAssociationNumber4", m_nAssociation4)
            .Add("@nClubNumber4", m_nClub4)
         End With

         ' A Nothing or zero-length password is sent as DBNull, not as an empty string.
         If m_szPassword Is Nothing OrElse m_szPassword.Length = 0 Then
            .Parameters("@szPassword").Value = DBNull.Value
         Else
            .Parameters("@szPassword").Value = m_szPassword
         End If

      End With

      Try
         TPPDatabase.ExecuteStoredProc(objCommand)
      Catch
         ' For sites with no ClubNumber3 or ClubNumber4 then try again with out parameters 3 or 4
         objCommand.Parameters.RemoveAt("@nClubNumber4")
         objCommand.Parameters.RemoveAt("@nClubNumber3")
         objCommand.Parameters.RemoveAt("@nAssociationNumber4")
         objCommand.Parameters.RemoveAt("@nAssociationNumber3")
         ' The retry runs after any exception from the first call, not only a parameter mismatch.
         ' It sends only the first two pairs and the password. If the retry also fails, that
         ' exception reaches the caller unwrapped.
         TPPDatabase.ExecuteStoredProc(objCommand)
      End Try

      objCommand.Dispose()
      objCommand = Nothing

   End Sub
   ''' <summary>
   ''' Stores the values directly, without the zero-or-above check that the property setters apply.
   ''' </summary>
   Friend Sub New(ByVal AssociationNumber1 As Integer, ByVal ClubNumber1 As Integer, _
      ByVal AssociationNumber2 As Integer, ByVal ClubNumber2 As Integer, _
      ByVal AssociationNumber3 As Integer, ByVal ClubNumber3 As Integer, _
      ByVal AssociationNumber4 As Integer, ByVal ClubNumber4 As Integer, ByVal Password As String)

      m_nAssociation1 = AssociationNumber1
      m_nClub1 = ClubNumber1
      m_nAssociation2 = AssociationNumber2
      m_nClub2 = ClubNumber2
      m_nAssociation3 = AssociationNumber3
      m_nClub3 = ClubNumber3
      m_nAssociation4 = AssociationNumber4
      m_nClub4 = ClubNumber4
      m_szPassword = Password

   End Sub
   ''' <summary>
   ''' Loads at once. Fields stay 0 and Nothing when no row comes back or IsUpdateRequired returns
   ''' False.
   ''' </summary>
   Friend Sub New()

      Load()

   End Sub
   ''' <summary>
   ''' Only the first row is read, and NULL number columns become 0 through NullToValue.
   ''' </summary>
   Friend Sub Load()

      If IsUpdateRequired("AssociationClub", m_dtLoad) Then

         Dim tbl As DataTable = TPPDatabase.PopulateDataTable("SELECT * FROM dbo.AssociationClubList()")
         If Not tbl Is Nothing AndAlso tbl.Rows.Count > 0 Then
            Dim dr As DataRow = tbl.Rows(0)

            m_nClub1 = Convert.ToInt32(SQLServer.NullToValue(dr.Item("ClubNumber1"), 0))
            m_nAssociation1 = Convert.ToInt32(SQLServer.NullToValue(dr.Item("AssociationNumber1"), 0))
            m_nClub2 = Convert.ToInt32(SQLServer.NullToValue(dr.Item("ClubNumber2"), 0))
            m_nAssociation2 = Convert.ToInt32(SQLServer.NullToValue(dr.Item("AssociationNumber2"), 0))

            ' Added to support more than two clubs, see bug# 5955
            If tbl.Columns.Contains("ClubNumber3") Then
               m_nClub3 = Convert.ToInt32(SQLServer.NullToValue(dr.Item("ClubNumber3"), 0))
               m_nAssociation3 = Convert.ToInt32(SQLServer.NullToValue(dr.Item("AssociationNumber3"), 0))
               m_nClub4 = Convert.ToInt32(SQLServer.NullToValue(dr.Item("ClubNumber4"), 0))
               m_nAssociation4 = Convert.ToInt32(SQLServer.NullToValue(dr.Item("AssociationNumber4"), 0))
            End If

            ' A missing Password column resets the password to Nothing, which Update later sends
            ' as DBNull.
            If dr.Table.Columns.Contains("Password") Then
               m_szPassword = dr.Item("Password").ToString()
            Else
               m_szPassword = Nothing
            End If
         End If
      End If

   End Sub
End Class
''' <summary>
''' Address record that can be built from a DataRow, loaded by key, or created from values and saved
''' at once. Update, the StateAP computation and Remove go through stored procedures, and errors
''' come back wrapped in TPPBusinessLayerException.
''' </summary>
Public Class CAddress
   Private m_nID As Integer
   Private m_szAddress As String
   Private m_szCity As String
   Private m_szState As String
   Private m_szZip As String
   Private m_szEmail As String
   Private m_szPhone As String
   Private m_szFax As String
   Private m_szStateAP As String

   Public Property Address() As String
      Get
         Return m_szAddress
      End Get
      Set(ByVal Value As String)
         m_szAddress = Value
      End Set
   End Property
   Public Property City() As String
      Get
         Return m_szCity
      End Get
      Set(ByVal Value As String)
         m_szCity = Value
      End Set
   End Property
   Public Property State() As String
      Get
         Return m_szState
      End Get
      Set(ByVal Value As String)
         m_szState = Value
      End Set
   End Property
   Public Property Zip() As String
      Get
         Return m_szZip
      End Get
      Set(ByVal Value As String)
         m_szZip = Value
      End Set
   End Property
   Public Property Email() As String
      Get
         Return m_szEmail
      End Get
      Set(ByVal Value As String)
         m_szEmail = Value
      End Set
   End Property
   Public Property Phone() As String
      Get
         Return m_szPhone
      End Get
      Set(ByVal Value As String)
         m_szPhone = Value
      End Set
   End Property
   Public Property Fax() As String
      Get
         Return m_szFax
      End Get
      Set(ByVal Value As String)
         m_szFax = Value
      End Set
   End Property
   ''' <summary>
   ''' Writable only within the assembly or derived classes; everyone else reads the key through
   ''' AddressID.
   ''' </summary>
   Protected Friend Property ID() As Integer
      Get
         Return m_nID
      End Get
      Set(ByVal Value As Integer)
         m_nID = Value
      End Set
   End Property
   Public ReadOnly Property AddressID() As Integer
      Get
         Return m_nID
      End Get
   End Property
   Public ReadOnly Property StateAP() As String
      Get
         Return m_szStateAP
      End Get
   End Property
   ''' <summary>
   ''' Copies only the columns that the row's table contains, so a partial row leaves the other
   ''' fields Nothing or 0. A Nothing row gives an entirely empty address.
   ''' </summary>
   Friend Sub New(ByVal drInfo As DataRow)

      If Not drInfo Is Nothing Then
         With drInfo.Table.Columns
            If .Contains("Address") Then
               m_szAddress = drInfo.Item("Address").ToString()
            End If
            If .Contains("AddressID") Then
               ' Unlike the string fields, this conversion does not go through ToString.
               m_nID = Convert.ToInt32(drInfo.Item("AddressID"))
            End If
            If .Contains("City") Then
               m_szCity = drInfo.Item("City").ToString()
            End If
            If .Contains("State") Then
               m_szState = drInfo.Item("State").ToString()
            End If
            If .Contains("Zip") Then
               m_szZip = drInfo.Item("Zip").ToString()
            End If
            If .Contains("Email") Then
               m_szEmail = drInfo.Item("Email").ToString()
            End If
            If .Contains("Phone") Then
               m_szPhone = drInfo.Item("Phone").ToString()
            End If
            If .Contains("Fax") Then
               m_szFax = drInfo.Item("Fax").ToString()
            End If
            If .Contains("StateAP") Then
               m_szStateAP = drInfo.Item("StateAP").ToString()
            End If
         End With
      End If

   End Sub
   ''' <summary>
   ''' Loads one address by key from AddressStateAP(). The key is an Integer turned into text with
   ''' CStr, so that part of the query holds only digits and an optional sign.
   ''' </summary>
   Public Sub New(ByVal nAddressID As Integer)

      Try
         Dim tbl As DataTable
         Dim szSQL As String

         ' *****************************************************************
         ' ******  Query database for the address
         szSQL = "SELECT AddressID, Address, City, " & _
           "       State, Zip, Phone, Fax, Email, StateAP " & _
           " FROM AddressStateAP() WHERE AddressID = " & CStr(nAddressID)
         tbl = TPPDatabase.PopulateDataTable(szSQL)
         ' When no row matches, the fields are cleared and the ID is set to 0 instead of raising
         ' an error. StateAP is not reset here and stays at its default Nothing.
         If tbl.Rows.Count > 0 Then
            With tbl.Rows(0)
               m_szAddress = .Item("Address").ToString
               m_nID = nAddressID
               m_szCity = .Item("City").ToString
               m_szState = .Item("State").ToString
               m_szZip = .Item("Zip").ToString
               m_szEmail = .Item("Email").ToString
               m_szPhone = .Item("Phone").ToString
               m_szFax = .Item("Fax").ToString
               m_szStateAP = .Item("StateAP").ToString
            End With
         Else
            m_szAddress = Nothing
            m_nID = 0
            m_szCity = Nothing
            m_szState = Nothing
            m_szZip = Nothing
            m_szEmail = Nothing
            m_szPhone = Nothing
            m_szFax = Nothing
         End If

      Catch exErr As Exception
         Throw New TPPBusinessLayerException(exErr)
      End Try

   End Sub
   ''' <summary>
   ''' Building an address this way saves it immediately: the ID starts at 0, and Update then fills
   ''' ID and StateAP from the procedure's outputs.
   ''' </summary>
   Public Sub New(ByVal Address As String, _
         ByVal City As String, ByVal State As String, ByVal Zip As String, _
         ByVal Phone As String, ByVal Fax As String, ByVal Email As String)

      m_szAddress = Address
      m_szCity = City
      m_szState = State
      m_szZip = Zip
      m_szPhone = Phone
      m_szFax = Fax
      m_szEmail = Email
      m_nID = 0

      Update()

   End Sub
   ''' <summary>
   ''' Saves all fields through AddressUpdate. Afterwards both the key and StateAP are refreshed
   ''' from the procedure's output values.
   ''' </summary>
   Public Sub Update()

      Dim cmd As SqlCommand

      Try
         cmd = New SqlCommand()

         With cmd
            .CommandText = "AddressUpdate"
            .CommandType = CommandType.StoredProcedure

            .Parameters.Add("@nAddressID", m_nID)
            ' InputOutput, so the current ID goes in and whatever the procedure returns becomes
            ' m_nID.
            .Parameters.Item("@nAddressID").Direction = ParameterDirection.InputOutput
            .Parameters.Add("@szAddress", m_szAddress)
            .Parameters.Add("@szCity", m_szCity)
            .Parameters.Add("@szState", m_szState)
            .Parameters.Add("@szZip", m_szZip)
            .Parameters.Add("@szEmail", m_szEmail)
            .Parameters.Add("@szPhone", m_szPhone)
            .Parameters.Add("@szFax", m_szFax)
            ' Given only a type and a length of 10, with no value of its own. After the call it
            ' holds the procedure's result, which becomes StateAP.
            .Parameters.Add("@szStateAP", SqlDbType.VarChar, 10)
            .Parameters.Item("@szStateAP").Direction = ParameterDirection.InputOutput

            TPPDatabase.ExecuteStoredProc(cmd)
            m_nID = CInt(.Parameters.Item("@nAddressID").Value)
            m_szStateAP = .Parameters.Item("@szStateAP").Value.ToString()

            .Dispose()
         End With
         cmd = Nothing

      Catch oException As Exception

         Throw New TPPBusinessLayerException(oException)

      End Try

   End Sub
   ''' <summary>
   ''' Returns "City, StateAP" when both are non-empty. For example, "Springfield" and "IL" give
   ''' "Springfield, IL". With an empty city it returns StateAP alone, which may be Nothing or
   ''' empty.
   ''' </summary>
   Public Function CityStateAP() As String

      If Not m_szCity Is Nothing AndAlso m_szCity.Length > 0 AndAlso Not m_szStateAP Is Nothing AndAlso m_szStateAP.Length > 0 Then
         Return String.Format("{0}, {1}", m_szCity, m_szStateAP)
      ElseIf Not m_szCity Is Nothing AndAlso m_szCity.Length > 0 Then
         Return m_szCity
      Else
         Return m_szStateAP
      End If

   End Function
   ''' <summary>
   ''' Same rules as CityStateAP, but using State. For example, "Springfield" with an empty State
   ''' returns just "Springfield".
   ''' </summary>
   Public Function CityState() As String

      If Not m_szCity Is Nothing AndAlso m_szCity.Length > 0 AndAlso Not m_szState Is Nothing AndAlso m_szState.Length > 0 Then
         Return String.Format("{0}, {1}", m_szCity, m_szState)
      ElseIf Not m_szCity Is Nothing AndAlso m_szCity.Length > 0 Then
         Return m_szCity
      Else
         Return m_szState
      End If

   End Function
   ''' <summary>
   ''' Deletes the stored row for m_nID through AddressDelete. The object's fields, including ID,
   ''' are left as they were.
   ''' </summary>
   Public Sub Remove()

      Dim cmd As SqlCommand

      Try
         cmd = New SqlCommand()
         With cmd
            .CommandText = "AddressDelete"
            .CommandType = CommandType.StoredProcedure

            .Parameters.Add("@nAddressID", m_nID)

            TPPDatabase.ExecuteStoredProc(cmd)

            .Dispose()

         End With
         cmd = Nothing

      Catch oException As Exception
         Throw New TPPBusinessLayerException(oException)
      End Try

   End Sub
End Class
