' Maps one table row that links a connection record to a characteristic type and a comma-separated
' list of value ids, and carries that row through open, validate, save, delete, reactivate and
' list operations. One DataRow, shaped by mDataTableInit, holds every persisted field: the
' properties read and write it, the parameter builder copies it into INSERT or UPDATE commands,
' and SaveRecord writes the generated key and timestamp back into it. SaveRecord,
' SaveCheckedListData, DeleteRecord, DeleteRecordOK, ListAsDataTable, FetchDataSet and both
' PerformGenericOperation overloads branch on the client type before doing any work. The combo,
' FetchList and object-list methods build their SQL here whatever the client type. The nested
' FilterArguments class supplies the WHERE filters for lookups, existence checks, deletes and
' lists, and FieldNames holds the column names those filters and queries share.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus

''' <summary>
''' One row per pair of sales platform connection and characteristic type, with CharacteristicValues
''' holding a comma-separated list of characteristic value ids. Rows are soft-deleted through
''' DeletedDate, and ConcurTimeStamp guards updates. Web-hosted and desktop clients route every
''' operation through DalvaVanProvider; other client types run the SQL in this class directly.
''' </summary>
<DataContract()> _
Public Class GardeLinApiConnectionSohCharacteristic
    Inherits BaseBusinessClass
    Implements ICharacteristicValue

    ''' <summary>
    ''' Turns a member name from a filter expression into its column name. "ID" maps to the primary
    ''' key column, and the other accepted names map to a column of the same spelling. Any other
    ''' member, including UniqueParentId and CharacteristicValue, reaches Case Else and raises
    ''' NotSupportedException instead of producing a column name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "GardeLinApiConnectionSohCharacteristicId"
            ' DISPLAY_FIELDNAME is the connection id column, so a member named that way maps
            ' straight to it.
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "CharacteristicTypeId"
                Return "CharacteristicTypeId"

            Case "CharacteristicValues"
                Return "CharacteristicValues"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#Region " Events "

#End Region


    ''' <summary>
    ''' Creates a strongly typed instance of IFilterArguments
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' Returns the nested FilterArguments type so that base-class code building filters gets
        ' this table's column setters and the default deleted-date parameter added by its
        ' constructor.
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' returns ISystemArguments
    ''' </summary>
    ''' <remarks>created because mSysArgs is protected and cannot be accessed from another Class</remarks>
    Public Shadows ReadOnly Property SysArgs() As ISystemArguments Implements ICharacteristicValue.SysArgs
        Get
            Return MyBase.SysArgs
        End Get
    End Property

    ''' <summary>
    ''' returns IsNew
    ''' </summary>
    ''' <remarks>created because IsNew is protected and cannot be accessed from another Class</remarks>
    Public Shadows ReadOnly Property IsNew() As Boolean
        Get
            Return MyBase.IsNew
        End Get
    End Property

    ''' <summary>
    ''' Exposes CharacteristicValues as a list of integer ids for ICharacteristicValue callers. It
    ''' reads and writes the raw column directly, not through the trimming CharacteristicValue
    ''' property.
    ''' </summary>
    Public Property CharacteristicValueIds() As List(Of Object) Implements ICharacteristicValue.CharacteristicValueIds
        Get
            Try
                ' Example: "3,7" splits into "3" and "7", which become the boxed integers 3 and 7.
                ' An empty string splits into a single "", which cannot convert to Integer.
                Dim IdStrings() As String = CStr(mDataRow("CharacteristicValues")).Split(CChar(","))
                Return (From charValue As String In IdStrings Select CType(charValue, Integer)).Cast(Of Object).ToList()
            Catch ex As Exception
                ' Any failure, such as the empty-string case, a DBNull column or a non-numeric
                ' part like "3,x", returns an empty list rather than raising, so callers cannot
                ' tell a bad value from no values.
                Return New List(Of Object)
            End Try
        End Get
        Set(value As List(Of Object))
            Try
                ' Joins the list back with commas, so the ids 3 and 7 store as "3,7" with no
                ' spaces. The order of the list is kept as given.
                mDataRow("CharacteristicValues") = String.Join(",", value)
            Catch ex As Exception
                ' If the join throws, for example when value is Nothing, the column is blanked,
                ' which ValidateRecord will later reject as missing Characteristic Values.
                mDataRow("CharacteristicValues") = ""
            End Try
        End Set
    End Property


    ''' <summary>
    ''' Fixed caption that ICharacteristicValue consumers can show as the edit form title for this
    ''' record type.
    ''' </summary>
    Public ReadOnly Property FormDescription() As String Implements ICharacteristicValue.FormDescription
        Get
            Return "GardeLin API Connection SOH Characteristic Edit"
        End Get
    End Property

    ''' <summary>
    ''' Fixed short label for the parent side of the link, returned to ICharacteristicValue
    ''' consumers.
    ''' </summary>
    Public ReadOnly Property LabelDescription() As String Implements ICharacteristicValue.LabelDescription
        Get
            Return "GardeLin Api Connection"
        End Get
    End Property

    ''' <summary>
    ''' Tells ICharacteristicValue consumers which column holds the characteristic type id of this
    ''' row.
    ''' </summary>
    Public ReadOnly Property SohCharacteristicFieldName() As String Implements ICharacteristicValue.SohCharacteristicFieldName
        Get
            Return FieldNames.CharacteristicTypeId
        End Get

    End Property

    ''' <summary>
    ''' Tells ICharacteristicValue consumers which column holds the comma-separated value ids that
    ''' CharacteristicValueIds parses.
    ''' </summary>
    Public ReadOnly Property CharacteristicValueFieldName() As String Implements ICharacteristicValue.CharacteristicValueFieldName
        Get
            Return FieldNames.CharacteristicValues
        End Get

    End Property

    ''' <summary>
    ''' The parent of a characteristic row is its connection, so the connection id column is
    ''' reported as the parent field.
    ''' </summary>
    Public ReadOnly Property ParentFieldName() As String Implements ICharacteristicValue.ParentFieldName
        Get
            Return DISPLAY_FIELDNAME

        End Get

    End Property

    ''' <summary>
    ''' Returns False so the base class does not treat this type as editable through its generic UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get

    End Property

    ''' <summary>
    ''' The text form is the same combined connection and type description built by
    ''' UniqueDescription.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Builds "connection description, type description" from the two related records. Reading it
    ''' goes through the GardeLinApiConnection and CharacteristicType properties, so it can open
    ''' both records from the database and can throw if either cannot be opened.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New Text.StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.GardeLinApiConnection.UniqueDescription)
            ' This separator is what places ", " between the connection part and the type part
            ' once the first part has been appended.
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.CharacteristicType.UniqueDescription)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Searches and display lists key on the connection id column rather than on this row's own id.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Names the identity column that the INSERT fills through SCOPE_IDENTITY and that UPDATE and
    ''' DELETE filter on.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "GardeLinApiConnectionSohCharacteristicId"
        End Get
    End Property

    ''' <summary>
    ''' Bound lists use the row's own id as the selected value while DisplayMember shows the
    ''' connection column.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "GardeLinApiConnectionSohCharacteristicId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Passes straight through to the base class' change tracking.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Lazily loads the connection record matching UniqueParentId and keeps it in
    ''' _gardeLinApiConnection. The cache is reused while its ID still matches, and reloaded
    ''' whenever UniqueParentId has changed since the last read.
    ''' </summary>
    Public ReadOnly Property GardeLinApiConnection As GardeLinApiConnection
        Get
            ' First access creates the related object on this record's own system arguments and
            ' transaction, so its reads take part in the same transaction.
            If _gardeLinApiConnection Is Nothing Then
                _gardeLinApiConnection = New GardeLinApiConnection(mSysArgs, mDbTransaction)
                _gardeLinApiConnection.AddNew()
            End If
            With _gardeLinApiConnection
                ' Example: a cached connection with ID 5 while UniqueParentId is now 8 is reopened
                ' with id 8; if UniqueParentId is still 5 nothing is read.
                If CInt(.ID) <> UniqueParentId Then
                    ' -1 is the column default for a row whose connection has not been chosen, so
                    ' a blank record is returned instead of a database lookup.
                    If UniqueParentId = -1 Then
                        .AddNew()
                    Else
                        Dim res As IMethodResult = .OpenRecord(UniqueParentId)
                        If res.Result <> MethodResultStatus.Ok Then
                            ' The cache is cleared before throwing, so the next read starts again
                            ' with a fresh object rather than reusing one whose open failed.
                            _gardeLinApiConnection = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _gardeLinApiConnection
        End Get
    End Property

    ''' <summary>
    ''' Follows the same caching and reopen rules as GardeLinApiConnection, keyed on
    ''' CharacteristicTypeId.
    ''' </summary>
    Public ReadOnly Property CharacteristicType As CharacteristicType
        Get
            If _characteristicType Is Nothing Then
                _characteristicType = New CharacteristicType(mSysArgs, mDbTransaction)
                _characteristicType.AddNew()
            End If
            With _characteristicType
                If CInt(.ID) <> CharacteristicTypeId Then
                    If CharacteristicTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim res As IMethodResult = .OpenRecord(CharacteristicTypeId)
                        If res.Result <> MethodResultStatus.Ok Then
                            _characteristicType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _characteristicType
        End Get
    End Property

    ''' <summary>
    ''' Reads the priority from the related characteristic type, so it can load that record from the
    ''' database and throws if CharacteristicType cannot open it.
    ''' </summary>
    Public ReadOnly Property CharacteristicPriorityValue As Integer Implements ICharacteristicValue.CharacteristicPriorityValue
        Get
            Return CharacteristicType.PriorityValue
        End Get
    End Property

#Region " Class Constants "

    ''' <summary>
    ''' This class' display field name.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "GardeLinApiConnectionId"

    ''' <summary>
    ''' This class' name when used on screen. eg. Class Coolstore would display: 'Coolstore'
    ''' </summary>
    Public Const ClassNameToText As String = "GardeLin Api Connection Soh Characteristic"

    ''' <summary>
    ''' This constant contains the name of the database table linked to this class.
    ''' </summary>
    ''' <remarks>It is suggested to use the same name as the class. However, this is not required (it is possible to have/use a class linked to a non-existent table.</remarks>
    Public Const TABLE_NAME As String = "[dbo].[GardeLinApiConnectionSohCharacteristic]"

#End Region

    ''' <summary>
    ''' If set to true the database DataRow Before Commit event won't check for the record existence, i.e. it will assume it does not exist.
    ''' It is assumed the record is checked for existence before SaveRecord is fired.
    ''' </summary>
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Error message if concurrency error
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#Region "fields"
    ''' <summary>
    ''' Cache for the GardeLinApiConnection property; replaced or reopened whenever UniqueParentId
    ''' differs from its ID.
    ''' </summary>
    Private _gardeLinApiConnection As GardeLinApiConnection
    ''' <summary>
    ''' Cache for the CharacteristicType property, handled the same way and keyed on
    ''' CharacteristicTypeId.
    ''' </summary>
    Private _characteristicType As CharacteristicType
#End Region

#Region " List SQL "

    ''' <summary>
    ''' Used by ListAsDataTable for non-provider clients: the row id plus the connection id shown
    ''' under the [GardeLin Api Connection] heading.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT GardeLinApiConnectionSohCharacteristicId, GardeLinApiConnectionId As [GardeLin Api Connection] FROM [dbo].[GardeLinApiConnectionSohCharacteristic]"
    ''' <summary>
    ''' Kept apart from LIST_SQL so the WHERE text from the filter arguments can be placed between
    ''' the select and the ordering.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY GardeLinApiConnectionId"

#End Region

#Region "Is Unique"

    ''' <summary>
    ''' If dbUniquesness =false property is used to check is record is unique. Assumes they are new
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        ' Passes straight through to the base class' filter-based existence check.
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Looks a record up by its own id; DBNull returns False without touching the database.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As FilterArguments : filterArgs = New FilterArguments()
        With filterArgs
            ' The parameters are cleared before the Id is set, so only the Id filter is sent to
            ' the existence check.
            .ClearFilterParameters()
            ' CInt raises on a value that does not convert to an integer, so such a value fails
            ' here rather than returning False.
            .Id = CInt(value)
            Return RecordExists(filterArgs)
        End With
    End Function

#End Region

#Region " Methods "

#Region " Public Methods "

#Region " Access Control "

#End Region ' Access Control

#Region " Init & new "

    ''' <summary>
    ''' Starts a blank unsaved record: a fresh row carrying the mDataTableInit defaults, no old id
    ''' for the UPDATE's WhereId, and the not-deleted state.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' Gives the row a local creation time so it is not DBNull before the first save; the
        ' INSERT does not send this column.
        mDataRow("CreatedDateTime") = Date.Now
        ' The empty date is the marker that RecordData and the DeletedDate setter read as not
        ' deleted.
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy: the field values stay, but the key is zeroed
    ''' and the record marked new, so the next save runs an INSERT and the database issues a new id.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("GardeLinApiConnectionSohCharacteristicId") = 0
    End Sub

    ''' <summary>
    ''' Both INIT and ADDNEW are being called. The reasons for this are historical:
    ''' init was used in a situation where data wasn't being saved at the interface level. It was enhanced to call ADDNEW
    ''' to get around a bug where an new record was being created on retreival from the database.
    ''' </summary>
    ''' <param name="dataRow">DataRow is passed in empty</param>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        ' New record doesn't yet have an id, so pass value to create new blank row
        Dim newDataRow As DataRow
        ' A throwaway instance supplies a row whose columns and defaults come from mDataTableInit,
        ' such as -1 for the connection and 0 for the type.
        newDataRow = (New GardeLinApiConnectionSohCharacteristic(mSysArgs, mDbTransaction)).mDataTable.NewRow
        ' The caller's row, the template row and this table's column list go to the base overload,
        ' which fills the caller's row.
        InitDataRow(dataRow, newDataRow, FieldNames.ToArray)

    End Sub

    ''' <summary>
    ''' Passes straight through to the base class' generic code lookup, typed to return an Integer
    ''' id.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Get the fieldnames of the underlying database vew or table.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetFieldNames() As String()
        ' The same seven columns, in the same order, as mDataTableInit and GetOpenRecordSelect.
        Return FieldNames.ToArray
    End Function

#End Region ' Init & New

#Region " Open & Close Record "

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens the single link row for one connection and one characteristic type, the same pair that
    ''' ValidateRecordUsingDatabase treats as unique.
    ''' </summary>
    Public Function OpenRecordByGardeLinApiConnectionIdCharacteristicTypeId(gardeLinApiConnectionId As Integer, characteristicTypeId As Integer) As IMethodResult
        With New FilterArguments
            ' Clearing first leaves only the two pair filters in the query.
            .ClearFilterParameters()
            .GardeLinApiConnectionId() = gardeLinApiConnectionId
            .CharacteristicTypeId() = characteristicTypeId
            Return OpenRecordByFilterArguments(filterArgs:=.ToIFilterArguments)
        End With
    End Function


    ''' <summary>
    ''' Existence check on the same connection and type pair, for callers that want to avoid a
    ''' duplicate before saving.
    ''' </summary>
    Public Function RecordExistsForGardeLinApiConnectionIdCharacteristicTypeId(gardeLinApiConnectionId As Integer, characteristicTypeId As Integer) As Boolean
        With New FilterArguments
            .ClearFilterParameters()
            .GardeLinApiConnectionId() = gardeLinApiConnectionId
            .CharacteristicTypeId() = characteristicTypeId
            Return RecordExists(filterArgs:=.ToIFilterArguments)
        End With
    End Function

#End Region ' Open & Close Record

#Region "Save"

    ''' <summary>
    ''' Passes straight through to the base class' parameterless save.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Ticks in a checked list become rows, and unticks remove them. parentObjectTypeName decides
    ''' which side parentId fills. The other side comes from each checked or unchecked value. For
    ''' example, with parent "GardeLinApiConnection", parentId 5 and checked value 9, the pair is
    ''' connection 5 with type 9.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        ' The parent id as an integer; filled only in the direct SQL path.
        Dim parentValueId As Integer
        Dim checkedId As Integer
        Dim res As IMethodResult


        ' Web-hosted and desktop clients hand the whole tick list to the provider in one call;
        ' other clients walk the two lists here, one row at a time.
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WebHostedApp, ISystemArguments.ClientTypeIndex.DesktopApp
                Dim providerResult As New MethodResult
                ' The provider writes any failure text into providerResult.ErrorMessage through
                ' the argument, and its Boolean result becomes Ok or ProviderError.
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, providerResult.ErrorMessage) Then
                    providerResult.Result = MethodResultStatus.Ok
                Else
                    providerResult.Result = MethodResultStatus.ProviderError
                End If
                Return providerResult

            Case Else
                ' CInt raises if parentId is Nothing-like or non-numeric in a way that cannot
                ' convert, before any row is touched.
                parentValueId = CInt(parentId)

                Dim filterArgs As FilterArguments = New FilterArguments()
                Dim bAdd As Boolean
                ' One FilterArguments object is reused for every checked and unchecked value; each
                ' pass clears it and sets both sides of the pair again.
                With filterArgs

                    'Save any checked values that don't exist
                    For i As Integer = 0 To checkedValues.Length - 1

                        checkedId = CInt(checkedValues(i))

                        .ClearFilterParameters()

                        ' Example: parent "CharacteristicType", parentId 9 and checked value 5
                        ' sets type 9 and connection 5. A parentObjectTypeName matching neither
                        ' case leaves both pair filters unset for that pass.
                        Select Case parentObjectTypeName
                            Case "GardeLinApiConnection"
                                .GardeLinApiConnectionId() = parentValueId
                                .CharacteristicTypeId() = checkedId

                            Case "CharacteristicType"
                                .CharacteristicTypeId() = parentValueId
                                .GardeLinApiConnectionId() = checkedId

                        End Select

                        'Does the parent/child record exist
                        bAdd = RecordExists(filterArgs:=.ToIFilterArguments)

                        If Not bAdd Then

                            'Record does not exist but is checked so add and save it. It will have been deleted at least once if it exists
                            AddNew()
                            ' The new row's fields are copied back from the filter object, so both
                            ' sides of the pair are set no matter which case filled them.
                            UniqueParentId = .GardeLinApiConnectionId()
                            CharacteristicTypeId = .CharacteristicTypeId()
                            ' Saves without broadcasting; SaveRecord(False) runs validation and
                            ' the uniqueness check before writing.
                            res = SaveRecord(False)

                            ' Returns at the first failing save. Rows already saved by earlier
                            ' passes of this call are not undone here.
                            If res.Result <> MethodResultStatus.Ok Then Return res

                        End If
                    Next

                    'Delete any unchecked values that exist
                    For i As Integer = 0 To unCheckedValues.Length - 1

                        checkedId = CInt(unCheckedValues(i))

                        .ClearFilterParameters()

                        Select Case parentObjectTypeName
                            Case "GardeLinApiConnection"
                                .GardeLinApiConnectionId() = parentValueId
                                .CharacteristicTypeId() = checkedId

                            Case "CharacteristicType"
                                .CharacteristicTypeId() = parentValueId
                                .GardeLinApiConnectionId() = checkedId
                        End Select

                        'Does the parent/child record exist
                        bAdd = RecordExists(filterArgs:=.ToIFilterArguments)

                        If bAdd Then

                            'Record exist but is unchecked so delete it. Ok if it's already deleted
                            EnforceDelete = True
                            ' The delete uses the same pair filter, with warnings ignored and no
                            ' events broadcast.
                            res = DeleteRecordsByFilterArguments(filterArgs:=filterArgs, broadCastEvents:=False, ignoreWarnings:=True)
                            If res.Result <> MethodResultStatus.Ok Then Return res

                        End If
                    Next

                End With
                ' Reached only when every add and delete has returned Ok; empty lists reach it
                ' straight away.
                Return New MethodResult(MethodResultStatus.Ok)

        End Select
    End Function

#Region " Save Record DbCommandCreate "

    ''' <summary>
    '''     Create an INSERT or UPDATE command as appropriate. 
    '''     Populate both the command and the data object's fields.
    ''' </summary>
    ''' <param name="myDb"> The database onject  </param>
    ''' <param name="bIsInsert"> Are we creating am INSERT or an UPDATE command?  </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

        ' Dim values
        Dim cmd As DbCommand

        ' The command type follows mbIsNew while the parameter builder follows bIsInsert;
        ' SaveRecord passes mbIsNew for both, so the command text and the timestamp parameter's
        ' direction agree.
        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If

        ' Add parameters 
        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)

        Return cmd

    End Function

    ''' <summary>
    '''     Create an INSERT command. 
    '''     Populate both the command and the data object's fields.
    ''' </summary>
    ''' <param name="myDb"> The database onject  </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand

        ' Builds the INSERT plus a follow-up SELECT in one batch, so the new id and its
        ' database-set timestamp come back as output parameters without a second round trip.
        Dim sb As New Text.StringBuilder()

        sb.Append("INSERT INTO " & TABLE_NAME & "(")
        sb.Append(GardeLinApiConnectionSohCharacteristic.DISPLAY_FIELDNAME)
        sb.Append(", CharacteristicTypeId")
        sb.Append(", CharacteristicValues")
        ' CreatedDateTime and ConcurTimeStamp are left out of the insert so the database supplies
        ' them.
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        sb.Append(" @GardeLinApiConnectionId")
        sb.Append(", @CharacteristicTypeId")
        sb.Append(", @CharacteristicValues")
        sb.Append(", @DeletedDate")
        ' SCOPE_IDENTITY reads the identity made by this batch's own INSERT, and the same row's
        ' ConcurTimeStamp is read back into @ConcurTimeStamp.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE GardeLinApiConnectionSohCharacteristicId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sb.ToString)

    End Function

    ''' <summary>
    '''     Create an an UPDATE command. 
    '''     Populate both the command and the data object's fields.
    ''' </summary>
    ''' <param name="myDb"> The database onject  </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand

        ' Builds an UPDATE guarded by both the id and the timestamp the record was loaded with,
        ' then reads the new timestamp back.
        Dim sb As New Text.StringBuilder()

        sb.Append("UPDATE " & TABLE_NAME & " SET ")
        sb.Append(SaveRecordUpdateSQLGet())
        ' If another save changed the row since it was loaded, the timestamps differ, no row is
        ' updated, and SaveRecord turns the zero row count into TimeStampError.
        sb.Append(" WHERE GardeLinApiConnectionSohCharacteristicId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' @ReturnId echoes @WhereId, so the output parameter is filled for updates too.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE GardeLinApiConnectionSohCharacteristicId=@WhereId")

        Dim cmd As DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' The row is addressed by OldId, the id it was opened or last saved with, not by the
        ' current ID value.
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)

        Return cmd

    End Function

    ''' <summary>
    '''     Creates all INSERT/UPDATE parameters and adds them to the command.
    '''     NOTE: THIS CONTAINS THE IMPLICT SPECIFICATION OF THE CLASS FIELDS
    '''     TO DB COLUMN MAPPING.
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <param name="myDbCommand"> The command object  </param>
    ''' <param name="bIsInsert"> Are we creating am INSERT or an UPDATE command?  </param>
    ''' <remarks></remarks>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        ' Parameter names must match the @ names in both the INSERT and UPDATE text.
        ' DISPLAY_FIELDNAME supplies @GardeLinApiConnectionId.
        myDb.AddInParameter(myDbCommand, GardeLinApiConnectionSohCharacteristic.DISPLAY_FIELDNAME, DbType.Int32, UniqueParentId)
        ' Every mapped column is sent on both insert and update, taken from the row through the
        ' typed properties.
        myDb.AddInParameter(myDbCommand, "CharacteristicTypeId", DbType.Int32, CharacteristicTypeId)
        ' The value comes from CharacteristicValue, which trims on set, and is sent under the
        ' CharacteristicValues column name.
        myDb.AddInParameter(myDbCommand, "CharacteristicValues", DbType.String, CharacteristicValue)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        'Note: CreatedDateTime is set by DB with a DF of GETUTCDATE()
        'Note: the concur timestamp is a special case in terms of retreival. See also: protected overrides sub SaveRecord
        Dim tsParam As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' On insert the timestamp is only read back; nothing is sent in.
            tsParam.Direction = ParameterDirection.Output
        Else
            ' On update it carries the loaded timestamp into the WHERE clause and brings the new
            ' one back in the same parameter.
            tsParam.Direction = ParameterDirection.InputOutput
            tsParam.Value = ConcurTimeStamp
        End If

        ' Receives SCOPE_IDENTITY on insert or the WhereId echo on update; SaveRecord reads it
        ' only for inserts.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region ' Save Record DbCommandCreate

    ''' <summary>
    ''' Checks that record values entered satify the requirements of this table's logic
    ''' This check includes checks against the database
    ''' </summary>
    ''' <param name="errors"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        ' Adds the database-backed checks to the errors already collected by ValidateRecord: a
        ' duplicate connection and type pair, then a stale timestamp.
        Dim filterArgs As FilterArguments

        ' Skipping applies only to a new record with SkipDbUniquesness set; an existing record is
        ' always checked. The timestamp check below runs in either case.
        If SkipDbUniquesness And IsNew Then 'IsNew is only equal to currrent record state.

            'Don't check. Assume the record does not exists.

        Else
            'Yet to check for existence
            filterArgs = New FilterArguments()
            With filterArgs
                .GardeLinApiConnectionId() = UniqueParentId
                .CharacteristicTypeId() = CharacteristicTypeId
                ' Excluding the record's own id keeps it from counting as its own duplicate.
                ' Example: saving id 12 for connection 5 and type 9 counts rows with connection 5,
                ' type 9 and an id other than 12; a new record excludes id 0.
                .Id("<>") = CInt(ID)
                Dim sql As String = "SELECT COUNT(GardeLinApiConnectionSohCharacteristicId) AS Tally FROM " & TABLE_NAME & " "
                Dim cnt As Integer
                ' The count runs on this object's database and transaction, so uncommitted rows
                ' written earlier in the same transaction are counted.
                Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql)
                    cnt = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0)
                End Using

                ' Any match counts as a duplicate; the error goes on the key field name.
                If cnt > 0 Then
                    errors.Add(New ValidateRecordResult("GardeLinApiConnectionSohCharacteristicId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
                End If
            End With
        End If

        'check timestamp is current
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Checks that the row with OldId still has the timestamp held in the record, using the base
    ''' class' filter-based check.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        ' check the time stamp hasn't changed
        If "ConcurTimeStamp".Length = 0 Then
            ' No Timestamp so must be ok
            Return True
        End If

        With New FilterArguments()
            .ClearFilterParameters()

            ' OldId rather than ID is used, matching the WhereId of the UPDATE this check
            ' protects.
            .Id() = CInt(OldId)
            .ConcurTimeStamp() = ConcurTimeStamp

            Return IsTimeStampCurrent(filterArgs:=.ToIFilterArguments)

        End With

    End Function

#End Region '#End Region 'Save

#Region "Delete"

    ''' <summary>
    ''' Deletes one record by its id, either through the provider or, for other clients, by opening,
    ''' checking and running the delete command here.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Dim res As IMethodResult

        ' Equals on the boxed argument matches only an Integer zero, so a zero of another numeric
        ' type or a string "0" passes this check.
        If value.Equals(0) Then
            res = New MethodResult(MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.GardeLinApiConnectionSohCharacteristicId & " has not been specified.")
            Return res

        End If

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WebHostedApp, ISystemArguments.ClientTypeIndex.DesktopApp
                Dim providerResult As New MethodResult
                ' The provider is given EnforceDelete and ignoreWarnings and fills the error
                ' message through the argument; events are broadcast here only after it succeeds.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, providerResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    providerResult.Result = MethodResultStatus.Ok
                Else
                    providerResult.Result = MethodResultStatus.ProviderError
                End If
                Return providerResult

            Case Else
                Try
                    ' Opening first loads DeletedDate for the already-deleted check and fails
                    ' early if the id does not exist.
                    res = OpenRecord(value)

                    ' the record may have already been deleted which is fine (message only to debug log) exit function
                    If res.Result = MethodResultStatus.Ok AndAlso DeletedDate.CompareTo(mSysArgs.GetServerDate(mDbTransaction)) < 0 And EnforceDelete = False Then
                        res = New MethodResult(MethodResultStatus.Ok)
                        Return res
                    End If

                    'Can we delete record?
                    If res.Result <> MethodResultStatus.Ok Then Return res

                    ' Does table logic allow us to delete this record?
                    res = DeleteRecordOK(value, True)
                    If res.Result <> MethodResultStatus.Ok Then Return res

                    ' delete all child records
                    res = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If res.Result <> MethodResultStatus.Ok Then Return res

                    'In the future SoftDelete will enable us to undo this delete
                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        ' The delete command is built from a filter holding only this id.
                        .Id() = CInt(value)
                        Using cmd As DbCommand = CreateDeleteDbCommand(filterArgs.ToIfilterArguments)
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                        End Using
                    End With

                    ' Marked deleted and audited only after the command ran without raising.
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)

                    res = New MethodResult(MethodResultStatus.Ok)

                Catch ex As Exception
                    'We should be issuing an error message here          
                    'SQL2005 error code to display is "The DELETE statement conflicted with the SAME TABLE REFERENCE constraint 'constraintname'"
                    If TypeOf ex Is SqlClient.SqlException Then
                        Dim sqlEx As SqlClient.SqlException = CType(ex, SqlClient.SqlException)
                        ' SQL Server error 547 is a constraint conflict, so it gets the friendlier
                        ' foreign-key message built by CoreApplication; any other error keeps its
                        ' raw text.
                        If sqlEx.Number = 547 Then
                            res = New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        Else
                            res = New MethodResult("Error Deleting 'GardeLin Api Connection Soh Characteristic' Record: " & ex.Message, ex)
                        End If

                    Else
                        res = New MethodResult("Error Deleting 'GardeLin Api Connection Soh Characteristic' Record: " & ex.Message, ex)
                    End If
                End Try
                ' Exceptions are turned into a failed MethodResult rather than raised to the
                ' caller.
                Return res

        End Select


    End Function

    ''' <summary>
    ''' Called by Delete Record and Delete Records By Filter
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="ignoreWarnings" >Enables deletion to enforced</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        'All constraints will be handled by the database so always return ok
        Dim res As New MethodResult(MethodResultStatus.Failed)
        ' Web-hosted and desktop clients let the provider decide and fill both message fields
        ' through arguments; other clients check the messages held in res.
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WebHostedApp, ISystemArguments.ClientTypeIndex.DesktopApp
                res.Result = If(mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, res.ErrorMessage, res.WarningMessage, ignoreWarnings), MethodResultStatus.Ok, MethodResultStatus.Failed)
                Return res

            Case Else
                ' Order matters here: an error message fails the delete even when warnings are
                ' ignored, while warnings fail it only when ignoreWarnings is False.
                If Len(res.ErrorMessage) > 0 Then
                    Debug.WriteLine(ClassNameAsWords & " Contraint error message: " & res.ErrorMessage)
                    Return res
                End If

                ' Return ok if ignoreWarnings is true
                If ignoreWarnings Then Return New MethodResult(MethodResultStatus.Ok)

                ' Return warnings if any
                If Len(res.WarningMessage) > 0 Then
                    Debug.WriteLine(ClassNameAsWords & " Contraint warning message: " & res.WarningMessage)
                    Return res
                End If

                ' no constraint messages so return ok
                res.Result = MethodResultStatus.Ok
                Return res

        End Select


    End Function

    ''' <summary>
    ''' Any logical deletes will need to remove a reference from the objects dictionary
    ''' </summary>
    ''' <param name="ids"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The helper is given a fresh instance built from mSysArgs alone, so that instance is not
        ' created on this object's mDbTransaction.
        Return DeleteRecordsByIds(New GardeLinApiConnectionSohCharacteristic(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function


    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments()
        ' A default filter with no extra columns is used, events are not broadcast, and warnings
        ' are not ignored, so any warning stops the delete.
        Return DeleteRecordsByFilterArguments(filterArgs:=filterArgs, broadCastEvents:=False, ignoreWarnings:=False)
    End Function

    ''' <summary>
    ''' Made overridable so desendant class can add specific logic.
    ''' Note: This can be called directly - make sure method is capable of this!
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="broadCastEvents"></param>
    ''' <param name="ignoreWarnings"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' No child tables are deleted for this type, so the result is Ok.
        Try
            Return New MethodResult(MethodResultStatus.Ok)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for " & ClassNameToText, ex)
        End Try

    End Function

    ''' <summary>
    ''' Supplies the starting filter for the delete-by-column methods below.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim filterArgs As New FilterArguments

        ' The constructor adds a default deleted-date parameter; ClearFilterParameters is called
        ' on it only when EnforceDelete is set, before the caller adds its own column filter.
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs

    End Function


    ''' <summary>
    ''' Deletes every row for one connection, using the filter rules of GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByGardeLinApiConnectionId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments
        filterArgs = GetDeleteFilterArguments()
        filterArgs.GardeLinApiConnectionId = value
        Return DeleteRecordsByFilterArguments(filterArgs:=filterArgs, broadCastEvents:=bBroadCastEvents, ignoreWarnings:=bIgnoreWarnings)

    End Function


    ''' <summary>
    ''' Deletes every row for one characteristic type, using the filter rules of
    ''' GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByCharacteristicTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments
        filterArgs = GetDeleteFilterArguments()
        filterArgs.CharacteristicTypeId = value
        Return DeleteRecordsByFilterArguments(filterArgs:=filterArgs, broadCastEvents:=bBroadCastEvents, ignoreWarnings:=bIgnoreWarnings)

    End Function


    ''' <summary>
    ''' Undeletes a record by clearing its DeletedDate on a separate instance that shares this
    ''' object's transaction, then passes a cutoff date on to the child reactivation step.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)

        ' Re Activate Record
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        Dim record As GardeLinApiConnectionSohCharacteristic : record = New GardeLinApiConnectionSohCharacteristic(mSysArgs, mDbTransaction)

        Dim res As IMethodResult
        ' Failure to open or save raises InvalidOperationException with the result's message
        ' rather than returning a result.
        res = record.OpenRecord(value)
        If (res.Result <> MethodResultStatus.Ok) Then Throw New InvalidOperationException(res.ErrorMessage)

        ' Important: To ensure all children are deleted, at the same time, set child records DeletedDate to equal this
        Dim dtDeletedDate As Date

        'Protect against a child even though edit is set to Protect
        dtDeletedDate = record.DeletedDate.AddMinutes(-1)

        ' Setting the empty date through the DeletedDate property also clears RecordIsDeleted on
        ' that instance before the save.
        record.DeletedDate = Constants.EmptyDateValue

        res = record.SaveRecord()
        If (res.Result <> MethodResultStatus.Ok) Then Throw New InvalidOperationException(res.ErrorMessage)

        ReActivateChildRecords(value, dtDeletedDate)

    End Sub

    ''' <summary>
    ''' No child tables exist for this type, so there is nothing to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub


#End Region ' Delete

#Region "List Methods "

    ''' <summary>
    ''' Returns every record allowed by a default filter as full objects.
    ''' </summary>
    Public Function GardeLinApiConnectionSohCharacteristics() As IQueryable(Of GardeLinApiConnectionSohCharacteristic)
        Return GardeLinApiConnectionSohCharacteristics(New FilterArguments)
    End Function

    ''' <summary>
    ''' Loads matching rows into one object each and hands them back as an IQueryable.
    ''' </summary>
    Private Function GardeLinApiConnectionSohCharacteristics(filterArgs As IFilterArguments) As IQueryable(Of GardeLinApiConnectionSohCharacteristic)

        Dim objList As New List(Of GardeLinApiConnectionSohCharacteristic)
        Dim datTable As DataTable

        Dim objGardeLinApiConnectionSohCharacteristic As GardeLinApiConnectionSohCharacteristic
        Dim row As DataRow

        ' Selects the same columns as GetOpenRecordSelect, so each row can fill an object through
        ' OpenRecordByDataRow.
        Dim subSQL As String = "SELECT " &
                                   " GardeLinApiConnectionSohCharacteristicId, " &
                                   FieldNames.GardeLinApiConnectionId & ", " &
                                   FieldNames.CharacteristicTypeId & ", " &
                                   FieldNames.CharacteristicValues & ", " &
                                   FieldNames.DeletedDate & ", " &
                                   FieldNames.CreatedDateTime & ", " &
                                   FieldNames.ConcurTimeStamp &
                               " FROM " & TABLE_NAME

        Dim subTotalSQL As String = String.Empty
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, subSQL, subTotalSQL)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row In datTable.Rows

            ' Each object is created on this instance's system arguments and transaction, so lazy
            ' reads of related records from it join the same transaction.
            objGardeLinApiConnectionSohCharacteristic = New GardeLinApiConnectionSohCharacteristic(mSysArgs, mDbTransaction)
            objGardeLinApiConnectionSohCharacteristic.OpenRecordByDataRow(row)
            objList.Add(objGardeLinApiConnectionSohCharacteristic)

        Next

        ' AsQueryable wraps an array already in memory, so later LINQ operators run over loaded
        ' objects and send no further SQL.
        Return objList.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns the short list table for the given filter. Web-hosted and desktop clients get the
    ''' provider's table; other clients get LIST_SQL with the filter's WHERE clause.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        Dim sql As String
        Dim orderBySql As String
        Dim groupBy As String
        Dim whereSql As String

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WebHostedApp, ISystemArguments.ClientTypeIndex.DesktopApp
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                ' Only the default list is defined. In Visual Basic a Nothing string compares
                ' equal to "", so an unset OptionalStringArgument also takes the first case.
                Select Case filterArgs.OptionalStringArgument

                    Case ""
                        sql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        groupBy = ""

                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

                End Select

                ' The WHERE text built from the filters is kept separate from the ORDER BY so
                ' CreateCommand can place each part in the statement.
                whereSql = Data.CreateWhereFromArrayList(filterArgs)

                Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql, orderBySql, groupBy)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using

        End Select


    End Function


    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Builds the id and URL list for combo controls from the joined connection table.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

        Dim sql As String
        Dim orderBySql, groupBy, whereSql As String

        Select Case filterArgs.OptionalStringArgument

            Case ""
                ' InActive Filter
                groupBy = ""
                orderBySql = ""

                ' The LEFT OUTER JOIN keeps link rows whose connection row is missing; they appear
                ' with a null URL.
                sql = "SELECT  " & TABLE_NAME & ".GardeLinApiConnectionSohCharacteristicId As [ID], [dbo].[GardeLinApiConnection].GardeLinApiUrl AS [GardeLin Api Connection]" &
                           " FROM " & TABLE_NAME & " " &
                           " LEFT OUTER JOIN [dbo].[GardeLinApiConnection] ON " & TABLE_NAME & ".GardeLinApiConnectionId = [dbo].[GardeLinApiConnection].GardeLinApiConnectionId"
                ' Sorting by URL replaces the empty ordering set above, so combos list entries by
                ' connection URL.
                orderBySql = " ORDER BY dbo.GardeLinApiConnection.GardeLinApiUrl ASC"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select

        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        ' The base overload runs the assembled parts and returns the table.
        Return FetchListForComboControl(filterArgs, sql, whereSql, orderBySql, groupBy)

    End Function

    ''' <summary>
    ''' Compares the unique index filed(s) to determine if row is unique in an enumerable object.
    ''' </summary>
    ''' <param name="datTable">Datatable containing the candidate row.</param>
    ''' <param name="row">DataRow to be testeed</param>
    ''' <returns>Boolean - Returns true if no rows match on the given unique index fields</returns>
    ''' <remarks></remarks>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

        'All fields which which contain a unique constraint which are included in SELECT list
        'NOTE: do not test identitys
        Dim fields As String() = {FieldNames.GardeLinApiConnectionId, FieldNames.CharacteristicTypeId}
        ' The pair columns are translated through GetMappedFieldNames, so the uniqueness test uses
        ' the column names as the list table names them.
        fields = GetMappedFieldNames(fields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fields)

    End Function

    ''' <summary>
    ''' Return List as Datatable or strongly typed List including all displayed columns.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>Returns list as Datatable</returns>
    ''' <remarks>These lists are linked to ListForm in the BaseBusinessClass. </remarks>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object

        ' An empty ordering is passed on, so the base FetchList decides the order.
        Dim orderbySQL As String = String.Empty
        Return FetchList(filterArgs, orderbySQL)

    End Function

    ''' <summary>
    ''' Return List as Datatable or strongly typed List including all displayed columns.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <param name="orderBySql"></param>
    ''' <returns>Returns list as Datatable</returns>
    ''' <remarks>These lists are linked to ListForm in the BaseBusinessClass. </remarks>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        ' A Nothing filter is replaced by a default one, so the deleted-date default still applies
        ' and the OptionalStringArgument check below has an object to read.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim sql As String
        Dim subTotalSql As String
        Dim whereSql As String

        Select Case filterArgs.OptionalStringArgument

            Case ""

                sql = "SELECT " &
                      TABLE_NAME & "." & FieldNames.GardeLinApiConnectionSohCharacteristicId & " AS [ID], " &
                          "dbo.GardeLinApiConnection.GardeLinApiConnectionId, dbo.GardeLinApiConnection.GardeLinApiUrl AS [GardeLin Api Connection], " &
                        "dbo.CharacteristicType.CharacteristicTypeId, dbo.CharacteristicType.CharacteristicTypeDescription AS [Characteristic Type], " &
                      TABLE_NAME & "." & FieldNames.CharacteristicValues & " AS [Characteristic Values], " &
                      TABLE_NAME & "." & FieldNames.DeletedDate & " AS [Deleted Date], " &
                      TABLE_NAME & "." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp]" &
                      " FROM " & TABLE_NAME & " " &
                          " INNER JOIN dbo.GardeLinApiConnection ON " & TABLE_NAME & "." & "[GardeLinApiConnectionId]" & " = dbo.GardeLinApiConnection." & "[GardeLinApiConnectionId]" &
                          " INNER JOIN dbo.CharacteristicType ON " & TABLE_NAME & "." & "[CharacteristicTypeId]" & " = dbo.CharacteristicType." & "[CharacteristicTypeId]" &
                      ""

                subTotalSql = ""

                ' This query is the one sent. Its inner joins leave out rows whose connection or
                ' characteristic type is missing, and the stored value ids are turned into
                ' descriptions by fnGetCharacteristicValueDescription under the [Characteristic
                ' Code(s)] heading.
                sql = "SELECT " &
                      "[dbo].[GardeLinApiConnectionSohCharacteristic]" & "." & FieldNames.GardeLinApiConnectionSohCharacteristicId & " AS [ID], " &
                          "[dbo].[GardeLinApiConnection]" & "." & "GardeLinApiConnectionId" & ", [dbo].[GardeLinApiConnection].GardeLinApiUrl AS [GardeLin Api Connection], " &
                        "[dbo].[CharacteristicType]" & "." & "CharacteristicTypeId" & ", [dbo].[CharacteristicType].CharacteristicTypeDescription AS [Characteristic Type], " &
                        "[dbo].fnGetCharacteristicValueDescription([CharacteristicType].CharacteristicTypeId, CharacteristicValues) AS [Characteristic Code(s)], " &
                      "[dbo].[GardeLinApiConnectionSohCharacteristic]" & "." & FieldNames.DeletedDate & " AS [Deleted Date], " &
                      "[dbo].[GardeLinApiConnectionSohCharacteristic]" & "." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp]" &
                      " FROM " & "[dbo].[GardeLinApiConnectionSohCharacteristic]" & " " &
                          " INNER JOIN dbo.[GardeLinApiConnection]" & " ON " & "[dbo].[GardeLinApiConnectionSohCharacteristic]" & "." & "[GardeLinApiConnectionId]" & " = dbo." & "[GardeLinApiConnection]" & "." & "[GardeLinApiConnectionId]" &
                          " INNER JOIN dbo.[CharacteristicType]" & " ON " & "[dbo].[GardeLinApiConnectionSohCharacteristic]" & "." & "[CharacteristicTypeId]" & " = dbo." & "[CharacteristicType]" & "." & "[CharacteristicTypeId]" &
                      ""

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select

        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        ' The base overload joins the select, WHERE text and ordering, with no subtotal query.
        Return FetchList(filterArgs, sql, whereSql, orderBySql, subTotalSql)

    End Function

    ''' <summary>
    ''' Non-provider clients have no named datasets, so every fetchName raises
    ''' NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WebHostedApp, ISystemArguments.ClientTypeIndex.DesktopApp
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyClass.GetType.Name)
                End Select

        End Select

    End Function

    ''' <summary>
    ''' Non-provider clients have no named operations, so every methodName returns False with the
    ''' reason written to errmsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WebHostedApp, ISystemArguments.ClientTypeIndex.DesktopApp
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyClass.GetType.Name
                        Return False
                End Select

        End Select

    End Function

    ''' <summary>
    ''' Same as the string overload but with a DataSet payload; non-provider clients always return
    ''' False with the reason in errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WebHostedApp, ISystemArguments.ClientTypeIndex.DesktopApp
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyClass.GetType.Name
                        Return False
                End Select

        End Select

    End Function

    Public Function ListAsGardeLinApiConnectionSohCharacteristics() As List(Of GardeLinApiConnectionSohCharacteristic)
        ' Passes Nothing as the filter, which is forwarded to CreateCommand unchanged rather than
        ' replaced with a default FilterArguments.
        Return ListAsGardeLinApiConnectionSohCharacteristics(Nothing)
    End Function

    ''' <summary>
    ''' Same query and per-row loading as the IQueryable list, returned as a List.
    ''' </summary>
    Private Function ListAsGardeLinApiConnectionSohCharacteristics(filterArgs As IFilterArguments) As List(Of GardeLinApiConnectionSohCharacteristic)

        Dim objList As New List(Of GardeLinApiConnectionSohCharacteristic)
        Dim datTable As DataTable
        Dim objGardeLinApiConnectionSohCharacteristic As GardeLinApiConnectionSohCharacteristic
        Dim row As DataRow

        Dim subSQL As String = "SELECT " &
                                   " GardeLinApiConnectionSohCharacteristicId, " &
                                   FieldNames.GardeLinApiConnectionId & ", " &
                                   FieldNames.CharacteristicTypeId & ", " &
                                   FieldNames.CharacteristicValues & ", " &
                                   FieldNames.DeletedDate & ", " &
                                   FieldNames.CreatedDateTime & ", " &
                                   FieldNames.ConcurTimeStamp &
                               " FROM " & TABLE_NAME

        Dim subTotalSQL As String = String.Empty
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, subSQL, subTotalSQL)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row In datTable.Rows

            objGardeLinApiConnectionSohCharacteristic = New GardeLinApiConnectionSohCharacteristic(mSysArgs, mDbTransaction)
            objGardeLinApiConnectionSohCharacteristic.OpenRecordByDataRow(row)
            objList.Add(objGardeLinApiConnectionSohCharacteristic)

        Next row

        Return objList

    End Function

    Public Function ListAsGardeLinApiConnectionSohCharacteristicsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of GardeLinApiConnectionSohCharacteristic)

        Dim objList As New List(Of GardeLinApiConnectionSohCharacteristic)
        ' The base result is cast to DataTable; CType raises InvalidCastException if it returns
        ' any other type.
        Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim objGardeLinApiConnectionSohCharacteristic As GardeLinApiConnectionSohCharacteristic

        ' Each returned row becomes a separate object on this transaction, filled from whatever
        ' columns that row carries.
        For Each row As DataRow In datTable.Rows
            objGardeLinApiConnectionSohCharacteristic = New GardeLinApiConnectionSohCharacteristic(mSysArgs, mDbTransaction)
            objGardeLinApiConnectionSohCharacteristic.OpenRecordByDataRow(row)
            objList.Add(objGardeLinApiConnectionSohCharacteristic)

        Next
        Return objList

    End Function

#Region " List By Top Parent Id"

    ''' <summary>
    ''' Lists one connection's rows whose DeletedDate is on or after the given date, as in-memory
    ''' queryable objects.
    ''' </summary>
    Public Function GardeLinApiConnectionSohCharacteristicsByGardeLinApiConnectionId(value As Integer, deletedDate As Date) As IQueryable(Of GardeLinApiConnectionSohCharacteristic)
        With New FilterArguments
            ' The DeletedDate filter uses the ">=" operator on the column, so the date passed
            ' decides which soft-deleted rows are kept.
            .DeletedDate(">=") = deletedDate
            .GardeLinApiConnectionId() = value
            Return GardeLinApiConnectionSohCharacteristics(filterArgs:=.ToIFilterArguments)
        End With
    End Function

    ''' <summary>
    ''' As above, but returned as the short list table through ListAsDataTable, which for provider
    ''' clients comes from the provider.
    ''' </summary>
    Public Function ListAsDataTableByGardeLinApiConnectionId(value As Integer, deletedDate As Date) As DataTable
        With New FilterArguments
            .DeletedDate(">=") = deletedDate
            .GardeLinApiConnectionId() = value
            Return ListAsDataTable(filterArgs:=.ToIFilterArguments)
        End With
    End Function

    ''' <summary>
    ''' As above, but returned as a List of loaded objects.
    ''' </summary>
    Public Function ListAsGardeLinApiConnectionSohCharacteristicsByGardeLinApiConnectionId(value As Integer, deletedDate As Date) As List(Of GardeLinApiConnectionSohCharacteristic)
        With New FilterArguments
            .DeletedDate(">=") = deletedDate
            .GardeLinApiConnectionId() = value
            Return ListAsGardeLinApiConnectionSohCharacteristics(filterArgs:=.ToIFilterArguments)
        End With
    End Function

    ''' <summary>
    ''' As above, but returned as the combo table of ids and connection URLs.
    ''' </summary>
    Public Function FetchListForComboControlByGardeLinApiConnectionId(value As Integer, deletedDate As Date) As DataTable
        With New FilterArguments
            .DeletedDate(">=") = deletedDate
            .GardeLinApiConnectionId() = value
            Return FetchListForComboControl(filterArgs:=.ToIFilterArguments)
        End With
    End Function

#End Region ' List By Top Parent Id

#Region " List By Parent Id"

    ''' <summary>
    ''' Lists one characteristic type's rows whose DeletedDate is on or after the given date, as
    ''' in-memory queryable objects.
    ''' </summary>
    Public Function GardeLinApiConnectionSohCharacteristicsByCharacteristicTypeId(value As Integer, deletedDate As Date) As IQueryable(Of GardeLinApiConnectionSohCharacteristic)
        With New FilterArguments
            .DeletedDate(">=") = deletedDate
            .CharacteristicTypeId() = value
            Return GardeLinApiConnectionSohCharacteristics(filterArgs:=.ToIFilterArguments)
        End With
    End Function

    ''' <summary>
    ''' As above, but returned as the short list table through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByCharacteristicTypeId(value As Integer, deletedDate As Date) As DataTable
        With New FilterArguments
            .DeletedDate(">=") = deletedDate
            .CharacteristicTypeId() = value
            Return ListAsDataTable(filterArgs:=.ToIFilterArguments)
        End With
    End Function

    ''' <summary>
    ''' As above, but returned as a List of loaded objects.
    ''' </summary>
    Public Function ListAsGardeLinApiConnectionSohCharacteristicsByCharacteristicTypeId(value As Integer, deletedDate As Date) As List(Of GardeLinApiConnectionSohCharacteristic)
        With New FilterArguments
            .DeletedDate(">=") = deletedDate
            .CharacteristicTypeId() = value
            Return ListAsGardeLinApiConnectionSohCharacteristics(filterArgs:=.ToIFilterArguments)
        End With
    End Function

    ''' <summary>
    ''' As above, but returned as the combo table of ids and connection URLs.
    ''' </summary>
    Public Function FetchListForComboControlByCharacteristicTypeId(value As Integer, deletedDate As Date) As DataTable
        With New FilterArguments
            .DeletedDate(">=") = deletedDate
            .CharacteristicTypeId() = value
            Return FetchListForComboControl(filterArgs:=.ToIFilterArguments)
        End With
    End Function

#End Region ' List By Parent Id

#Region " List by Filter Value "

    ''' <summary>
    ''' Lists all rows whose DeletedDate is on or after the given date, without a connection or type
    ''' filter.
    ''' </summary>
    Public Function GardeLinApiConnectionSohCharacteristicsByDeletedDate(value As Date) As IQueryable(Of GardeLinApiConnectionSohCharacteristic)
        With New FilterArguments
            .DeletedDate(">=") = value
            Return GardeLinApiConnectionSohCharacteristics(filterArgs:=.ToIFilterArguments)
        End With
    End Function

    ''' <summary>
    ''' As above, returned as the short list table.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        With New FilterArguments
            .DeletedDate(">=") = value
            Return ListAsDataTable(filterArgs:=.ToIFilterArguments)
        End With
    End Function

    ''' <summary>
    ''' As above, returned as a List of loaded objects.
    ''' </summary>
    Public Function ListAsGardeLinApiConnectionSohCharacteristicsByDeletedDate(value As Date) As List(Of GardeLinApiConnectionSohCharacteristic)
        With New FilterArguments
            .DeletedDate(">=") = value
            Return ListAsGardeLinApiConnectionSohCharacteristics(filterArgs:=.ToIFilterArguments)
        End With
    End Function

    ''' <summary>
    ''' As above, returned as the combo table.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        With New FilterArguments
            .DeletedDate(">=") = value
            Return FetchListForComboControl(filterArgs:=.ToIFilterArguments)
        End With
    End Function

#End Region ' List by Filter Value

#Region " Record Count "


    ''' <summary>
    ''' Counts one connection's rows whose DeletedDate is on or after the given date, using the base
    ''' class' filter-based count.
    ''' </summary>
    Public Function RecordCountByGardeLinApiConnectionId(value As Integer, deletedDate As Date) As Integer
        With New FilterArguments
            .DeletedDate(">=") = deletedDate
            .GardeLinApiConnectionId() = value
            Return RecordCount(filterArgs:=.ToIFilterArguments)
        End With
    End Function


    ''' <summary>
    ''' Counts one characteristic type's rows whose DeletedDate is on or after the given date.
    ''' </summary>
    Public Function RecordCountByCharacteristicTypeId(value As Integer, deletedDate As Date) As Integer
        With New FilterArguments
            .DeletedDate(">=") = deletedDate
            .CharacteristicTypeId() = value
            Return RecordCount(filterArgs:=.ToIFilterArguments)
        End With
    End Function


    ''' <summary>
    ''' Counts all rows whose DeletedDate is on or after the given date.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        With New FilterArguments
            .DeletedDate(">=") = value
            Return RecordCount(filterArgs:=.ToIFilterArguments)
        End With
    End Function



#End Region ' Record Count

#End Region

#End Region

#End Region

#Region "Constructors"

    ''' <summary>
    ''' All four constructors hand their arguments to the base class; this class adds only the
    ''' settings made in NewCommon.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' The constructor used by the related-record, list and reactivate code above, so new objects
    ''' share the caller's transaction.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Common intitialisation for all constructor overrides
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        ' The base setup runs first, then the on-screen name used in messages is set and
        ' deleted-date handling is turned on for this type.
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

#Region " Data Row Real "

    ''' <summary>
    ''' The column list must match mDataTableInit and FieldNames.OpenRecordSelect, because rows read
    ''' with it are copied into the same DataRow shape.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT " &
                 " GardeLinApiConnectionSohCharacteristicId, " &
                 FieldNames.GardeLinApiConnectionId & ", " &
                 FieldNames.CharacteristicTypeId & ", " &
                 FieldNames.CharacteristicValues & ", " &
                 FieldNames.DeletedDate & ", " &
                 FieldNames.CreatedDateTime & ", " &
                 FieldNames.ConcurTimeStamp &
            " FROM " & TABLE_NAME

    End Function

    ''' <summary>
    ''' Corresponds to the fields/columns returned by GetOpenRecordSelect
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' Note: the concurrncy time stamp will be converted to a string
            Return Data.DataRowToRecordData(mDataRow)

        End Get
        Set(value As Dictionary(Of Object, Object))

            ' A record without a row gets one first, so copying the dictionary always has a
            ' target.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)

            ' Update 'old' fields (assume as recordset is open)
            OldId = ID
            ' update IsNewBusinessClass (based on the EntityState being set to unchanged)
            mbIsNew = CInt(mDataRow.Item("GardeLinApiConnectionSohCharacteristicId")) = 0
            RecordIsDeleted = DeletedDate.CompareTo(Constants.EmptyDateValue) <> 0

        End Set
    End Property

#End Region

#Region " Tables "


    ''' <summary>
    '''     Columns inherited by entire hierachy of tables
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        ' Defines the one-row shape every record uses; the defaults become the values of a new
        ' record before any property is set.
        mDataTable = New DataTable

        With mDataTable

            .Columns.Add(New DataColumn("GardeLinApiConnectionSohCharacteristicId", GetType(Integer)) With {.DefaultValue = 0})
            ' -1 marks "no connection chosen." The GardeLinApiConnection property turns it into
            ' a blank record instead of a lookup.
            .Columns.Add(New DataColumn(GardeLinApiConnectionSohCharacteristic.DISPLAY_FIELDNAME, GetType(Integer)) With {.DefaultValue = -1})
            ' 0 for the type and "" for the values are the unset states that ValidateRecord
            ' rejects.
            .Columns.Add(New DataColumn("CharacteristicTypeId", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("CharacteristicValues", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("DeletedDate", GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
            ' No default, so CreatedDateTime is DBNull until AddNew or a load fills it, and the
            ' property then returns Nothing.
            .Columns.Add(New DataColumn("CreatedDateTime", GetType(Date)))
            ' An empty timestamp until the first save or load fills it from the database.
            .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())) With {.DefaultValue = Nothing})

        End With

    End Sub

#End Region

    ''' <summary>
    ''' Get record primary key value
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, the same value that marks an unsaved record in RecordData.
            If IsDBNull(mDataRow("GardeLinApiConnectionSohCharacteristicId")) Then Return 0
            Return mDataRow("GardeLinApiConnectionSohCharacteristicId")
        End Get
        Set(value As Object)
            ' Nothing and DBNull are both stored as DBNull; the colon joins the assignment and the
            ' Return into the single If statement.
            If value Is Nothing OrElse IsDBNull(value) Then mDataRow("GardeLinApiConnectionSohCharacteristicId") = DBNull.Value : Return
            mDataRow("GardeLinApiConnectionSohCharacteristicId") = value
        End Set
    End Property


#Region " Field Definitions "

    ''' <summary>
    ''' UniqueParentId is the GardeLinApiConnectionId column, named through DISPLAY_FIELDNAME.
    ''' </summary>
    <DisplayName("GardeLin Api Connection"), RadPropertyKey("[dbo].[GardeLinApiConnectionSohCharacteristic]", "GardeLinApiConnectionId")>
    <DataAnnotations.Required(ErrorMessage:="GardeLin Api Connection is required")>
    <DataAnnotations.UIHint("DDLGardeLinApiConnections")>
    <RadListFilter(True, 0)> Public Property UniqueParentId As Integer
        Get
            ' Reads the connection id column; after AddNew it is -1 until a connection is chosen.
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' The characteristic type id, used with UniqueParentId as the pair that must be unique and as
    ''' the key the CharacteristicType property opens by.
    ''' </summary>
    Public Property CharacteristicTypeId As Integer Implements ICharacteristicValue.CharacteristicTypeId
        Get
            Return CInt(mDataRow("CharacteristicTypeId"))
        End Get
        Set(value As Integer)
            mDataRow("CharacteristicTypeId") = value
        End Set
    End Property

    <DisplayName("Characteristic Values"), RadPropertyKey("[dbo].[GardeLinApiConnectionSohCharacteristic]", "CharacteristicValues")>
    <DataAnnotations.Required(ErrorMessage:="Characteristic Values is required")>
    <DataType(DataType.MultilineText)>
    Public Property CharacteristicValue As String
        Get
            Return CStr(mDataRow("CharacteristicValues"))
        End Get
        Set(value As String)
            ' Trimmed on set, so a value of spaces only becomes "" and then fails the
            ' ValidateRecord check.
            mDataRow("CharacteristicValues") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Logical Delete (DeletedDate) default = Constants.EmptyDateValue
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DeletedDate As Date
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(value As Date)
            ' Date.MinValue, which is also what Nothing becomes for a Date, is stored as the empty
            ' date so both read as not deleted.
            If value.CompareTo(Date.MinValue) = 0 Then
                value = Constants.EmptyDateValue
            End If
            ' RecordIsDeleted follows every assignment, so setting the empty date undeletes the
            ' record in memory at once.
            RecordIsDeleted = value.CompareTo(Constants.EmptyDateValue) <> 0
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Created date time (CreatedDateTime) populated by the database on record creation
    ''' </summary>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' Nothing here is Date.MinValue, since Date is a value type.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return CDate(mDataRow("CreatedDateTime"))
        End Get
    End Property

    ''' <summary>
    ''' A record timestamp populated and maintiained by the database and used to prevent multiple updates
    ''' </summary>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' DBNull reads as Nothing, which is the value a new record sends as the timestamp
            ' output parameter on insert.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return CType(mDataRow("ConcurTimeStamp"), Byte())
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property


#End Region

#Region " Open & Close Record "

    ''' <summary>
    ''' Opens by the record's own id through a filter holding only that id.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult

        ' CInt of Nothing is also 0, so a Nothing id fails here with the same message.
        If CInt(value) = 0 Then Return New MethodResult(MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")

        With New FilterArguments
            .ClearFilterParameters()
            .Id = CInt(value)
            Return OpenRecordByFilterArguments(.ToIFilterArguments)
        End With


    End Function

#End Region ' Open & Close Record

#Region "Save"

    ''' <summary>
    ''' Saves the record either through the provider or by validating and running the INSERT or
    ''' UPDATE here, then refreshes the key, timestamp and state from the database's reply.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim result As IMethodResult = New MethodResult

        Dim action As IObjectEvents.zalbeRexAction
        ' The event type is fixed before saving, because mbIsNew is cleared once the INSERT
        ' succeeds.
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Created
        Else
            action = IObjectEvents.zalbeRexAction.Updated
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebHostedApp, ISystemArguments.ClientTypeIndex.DesktopApp
                Dim saveRecordMethodResult As New MethodResult
                ' The provider receives the whole object and reports failure text through the
                ' argument; the event is broadcast only after it succeeds.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveRecordMethodResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(action, ID)
                    saveRecordMethodResult.Result = MethodResultStatus.Ok
                Else
                    saveRecordMethodResult.Result = MethodResultStatus.ProviderError
                End If
                Return saveRecordMethodResult

            Case Else
                ' Cleared each time so that only a timestamp conflict in this save leaves it True.
                ReOpenRequired = False

                ' Field checks run first, then the database checks add their errors to the same
                ' list, so the caller receives every problem at once.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord() : ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then Return New MethodResult(errors)
                ' An unchanged record returns Ok without running any SQL.
                If HasChanges = False Then Return New MethodResult(MethodResultStatus.Ok)

                Try
                    Using cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Execute command and if command failed then must ignore time stamp 
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(MethodResultStatus.TimeStampError)
                    End If

                    ' Retrieve ID value if insert function
                    If mbIsNew Then
                        ' Only an INSERT takes the new identity from ReturnId; an update keeps its
                        ' id.
                        mDataRow("GardeLinApiConnectionSohCharacteristicId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                    End If

                    ' Update time stamp field (if any)
                    If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")

                    ' Audit Save Record
                    SaveRecordAudit(action)

                    ' Accept Changes
                    mDataRow.AcceptChanges()

                    ' Broadcast runs after the new id is stored, so Created events carry the
                    ' database id rather than 0.
                    If broadCastEvents Then Broadcast(action, ID)

                    ' Update 'old' fields (assume as recordset is open)
                    OldId = ID
                    ' update IsNewBusinessClass (based on the EntityState being set to unchanged)
                    mbIsNew = False
                    result.Result = MethodResultStatus.Ok
                    End Using
                Catch ex As Exception
                    ' Any exception, including one from AcceptChanges or auditing after the write,
                    ' becomes an error result rather than being raised.
                    result = New MethodResult("Error Saving GardeLin Api Connection Soh Characteristic", ex)
                End Try
                Return result
        End Select


    End Function

    ''' <summary>
    ''' Passes straight through to the base class' change tracking, which gates writes in
    ''' SaveRecord.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#End Region '#End Region 'Save

#Region "Properties"

    ''' <summary>
    ''' FromDate, ToDate and CharacteristicParentId are plain auto-properties kept outside mDataRow,
    ''' so they are never loaded, saved or listed for this table.
    ''' </summary>
    Public Property FromDate As Date Implements ICharacteristicValue.FromDate

    Public Property ToDate As Date Implements ICharacteristicValue.ToDate


    Public Property CharacteristicParentId As Integer Implements ICharacteristicValue.CharacteristicParentId


    ''' <summary>
    ''' Returns the property name "FromDate"; no column of that name is among this table's
    ''' FieldNames.
    ''' </summary>
    Public ReadOnly Property FromDateFieldName As String Implements ICharacteristicValue.FromDateFieldName
        Get
            Return "FromDate"
        End Get
    End Property

    Public ReadOnly Property ToDateFieldName As String Implements ICharacteristicValue.ToDateFieldName
        Get
            Return "ToDate"
        End Get
    End Property

#End Region ' Properties

#Region " Record Validation "

    ''' <summary>
    ''' Field-only checks with no database call; SaveRecord adds the database checks to this list.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim errors As New List(Of IValidateRecordResult)

        ' 0 counts as unspecified for both ids, and -1 is the unset connection default.
        If UniqueParentId <= 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "GardeLin Api Connection must be specified."))
        End If
        ' Only 0 is rejected for the type, so a negative id passes this check.
        If CharacteristicTypeId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.CharacteristicTypeId, "Characteristic Type must be specified."))
        End If
        ' The check reads the trimmed property value, so it rejects both "" and any value that was
        ' spaces only when set.
        If String.IsNullOrEmpty(CharacteristicValue) Then
            errors.Add(New ValidateRecordResult(FieldNames.CharacteristicValues, "Characteristic Values must be specified."))
        End If

        Return errors
    End Function

#End Region ' Record Validation

#Region " FilterArguments "
    ''' <summary>
    ''' Filter builder for this table. Each property writes one column condition through SetFilter,
    ''' and the optional operator argument lets callers ask for other comparisons, as
    ''' ValidateRecordUsingDatabase does with Id("&lt;&gt;").
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' These arguments as IFilterArguments, for a With block that passes its own object on.
        ''' </summary>
        Public Function ToIFilterArguments() As IFilterArguments
            ' Returning Me lets a With New FilterArguments block pass its own unnamed object to
            ' methods that take IFilterArguments.
            Return Me
        End Function
        Public Sub New()
            MyBase.New()
            ' Every new filter carries a deleted-date parameter on this table's DeletedDate column
            ' before any caller adds its own conditions.
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
#Region " Filter Parameters - Define one for every column in field lists "


        ''' <summary>
        ''' [Id] filter
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <Browsable(False)> Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter ignores arithOperator and returns the stored Id filter value, or 0
                ' when none is set.
                Return GetFilterValue(Of Integer)(GardeLinApiConnectionSohCharacteristic.TABLE_NAME, FieldNames.GardeLinApiConnectionSohCharacteristicId, 0)
            End Get
            Set(value As Integer)
                ' Example: Id("<>") = 12 adds a condition that the key is not 12, while plain Id =
                ' 12 uses the default "=".
                SetFilter(GardeLinApiConnectionSohCharacteristic.TABLE_NAME, FieldNames.GardeLinApiConnectionSohCharacteristicId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' [GardeLinApiConnectionId] filter
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property GardeLinApiConnectionId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(GardeLinApiConnectionSohCharacteristic.TABLE_NAME, GardeLinApiConnectionSohCharacteristic.DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                ' Filters the connection column through DISPLAY_FIELDNAME, the same name the
                ' INSERT and the parameter builder use.
                SetFilter(GardeLinApiConnectionSohCharacteristic.TABLE_NAME, GardeLinApiConnectionSohCharacteristic.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' [CharacteristicTypeId] filter
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CharacteristicTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(GardeLinApiConnectionSohCharacteristic.TABLE_NAME, FieldNames.CharacteristicTypeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(GardeLinApiConnectionSohCharacteristic.TABLE_NAME, FieldNames.CharacteristicTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property CharacteristicValues(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(GardeLinApiConnectionSohCharacteristic.TABLE_NAME, FieldNames.CharacteristicValues, "")
            End Get
            Set(value As String)
                ' The value-list column is filtered as one whole string with the given operator,
                ' not parsed into ids.
                SetFilter(GardeLinApiConnectionSohCharacteristic.TABLE_NAME, FieldNames.CharacteristicValues, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' [DeletedDate] filter
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(GardeLinApiConnectionSohCharacteristic.TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(value As Date)
                ' The list-by-date methods set this with ">=" to keep rows deleted on or after a
                ' given date.
                SetFilter(GardeLinApiConnectionSohCharacteristic.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Deleted Date sets two filter parameters - To and From filters.
        ''' </summary>
        ''' <param name="fromDate"></param>
        ''' <param name="toDate"></param>
        ''' <remarks></remarks>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            ' Sets a from and to pair on DeletedDate in one call, through the base class'
            ' SetDateRange.
            SetDateRange(GardeLinApiConnectionSohCharacteristic.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' [CreatedDateTime] filter
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(GardeLinApiConnectionSohCharacteristic.TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(GardeLinApiConnectionSohCharacteristic.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Created Date Time sets two filter parameters - To and From filters.
        ''' </summary>
        ''' <param name="fromDate"></param>
        ''' <param name="toDate"></param>
        ''' <remarks></remarks>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            ' Same two-sided range as DeletedDateRangeSet, on CreatedDateTime.
            SetDateRange(GardeLinApiConnectionSohCharacteristic.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' [ConcurTimeStamp] filter
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(GardeLinApiConnectionSohCharacteristic.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                ' Binary comparison on the timestamp; IsTimeStampCurrent pairs it with the Id
                ' filter.
                SetFilter(GardeLinApiConnectionSohCharacteristic.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property


#End Region ' Filter Parameters - Define one for every column in field lists

    End Class
#End Region

#Region " Field Collection Object "
    ''' <summary>
    ''' Column-name constants shared by the queries, filters, validation messages and field lists
    ''' above.
    ''' </summary>
    Public Class FieldNames

        'Note Used to make migration easier
        Public Const Id As String = "GardeLinApiConnectionSohCharacteristicId"

        Public Const GardeLinApiConnectionSohCharacteristicId As String = "GardeLinApiConnectionSohCharacteristicId"
        Public Const GardeLinApiConnectionId As String = "GardeLinApiConnectionId"
        Public Const CharacteristicTypeId As String = "CharacteristicTypeId"
        Public Const CharacteristicValues As String = "CharacteristicValues"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Holds the same SELECT text that GetOpenRecordSelect builds.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " &
                                                  " GardeLinApiConnectionSohCharacteristicId, " &
                                                  FieldNames.GardeLinApiConnectionId & ", " &
                                                  FieldNames.CharacteristicTypeId & ", " &
                                                  FieldNames.CharacteristicValues & ", " &
                                                  FieldNames.DeletedDate & ", " &
                                                  FieldNames.CreatedDateTime & ", " &
                                                  FieldNames.ConcurTimeStamp &
                                              " FROM " & TABLE_NAME

        ''' <summary>
        ''' A new array is built on each call, in the column order of mDataTableInit, so callers may
        ''' change it without affecting later calls.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim ary() As String = {FieldNames.GardeLinApiConnectionSohCharacteristicId,
                   FieldNames.GardeLinApiConnectionId,
                   FieldNames.CharacteristicTypeId,
                   FieldNames.CharacteristicValues,
                   FieldNames.DeletedDate,
                   FieldNames.CreatedDateTime,
                   FieldNames.ConcurTimeStamp}
            Return ary
        End Function

    End Class
#End Region

End Class
