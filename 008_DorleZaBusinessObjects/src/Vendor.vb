' Maps one row of the Vendor table onto a business object whose data lives in a single in-memory
' DataRow, with a schema built by mDataTableInit and column names taken from FieldNames. Property
' setters write straight into that row. SaveRecord validates it, checks code uniqueness and the
' concurrency timestamp against the database, then runs an INSERT, or an UPDATE guarded by the
' timestamp, and reads the key and new timestamp back. OldId holds the key the row was loaded or
' last saved under, so updates, timestamp checks and repeated saves all target that key. The
' nested FilterArguments class builds the conditions that the open, exists, count, list and delete
' methods pass to the base class and the Torvovia.Core.Data helpers.
Option Strict On
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Text
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization

''' <summary>
''' Each instance wraps one DataRow (mDataRow). In Client and ClientHttpRemoting modes, saving,
''' deleting, listing and generic operations go to DalvaVanProvider. In other modes they run SQL
''' directly.
''' </summary>
<DataContract()>
Public Class Vendor
    Inherits BaseBusinessClass
    ''' <summary>
    ''' Column shown to users. It holds the same string as FieldNames.VendorDescription, and the
    ''' schema, DisplayMember, the member-name mapping and the description filter all use this
    ''' constant for that column.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "VendorDescription"
    ''' <summary>
    ''' Assigned to ClassNameAsWords in NewCommon, so it appears in messages such as the delete
    ''' errors built from ClassNameAsWords.
    ''' </summary>
    Public Const ClassNameToText As String = "Vendor"
    ''' <summary>
    ''' Bracketed, schema-qualified table name. The filter properties and the RadPropertyKey
    ''' attributes key their entries by this exact string.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[Vendor]"
    ''' <summary>
    ''' Cache for the Entity property. It is created on first read and reused; it is reopened only
    ''' when its ID no longer matches EntityId.
    ''' </summary>
    Private _entity As Entity
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Reported against the ConcurTimeStamp field when IsTimeStampCurrent finds that the stored row
    ''' version no longer matches the one held in memory.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Default query for ListAsDataTable. The aliases that contain spaces become the column names
    ''' of the returned table, and the WHERE text built from the filter is combined with it.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT VendorId, VendorCode As [Vendor Code], VendorDescription As [Vendor Description] FROM [dbo].[Vendor]"
    ''' <summary>
    ''' Appended after the WHERE part, so the default list is sorted by description.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY VendorDescription"

    ''' <summary>
    ''' Lets shared base-class code create the filter type that knows this table's columns.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New Vendor.FilterArguments()
    End Function

    ''' <summary>
    ''' Translates a reflected member name into the column to filter on, so a condition written
    ''' against a property becomes a condition on the right column. For example, a member named ID
    ''' yields VendorId, and EntityId yields EntityId. Any other member name, such as Entity or
    ''' UniqueDescription, throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim FieldName As String
        Select Case m.Name
            Case "ID"
                FieldName = Vendor.FieldNames.Id
            Case "VendorCode"
                FieldName = Vendor.FieldNames.VendorCode
            ' Matches on the constant rather than a literal, so VendorDescription maps to itself.
            Case Vendor.DISPLAY_FIELDNAME
                FieldName = Vendor.DISPLAY_FIELDNAME
            Case "DeletedDate"
                FieldName = Vendor.FieldNames.DeletedDate
            Case "CreatedDateTime"
                FieldName = Vendor.FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                FieldName = Vendor.FieldNames.ConcurTimeStamp
            Case "EntityId"
                FieldName = Vendor.FieldNames.EntityId
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return FieldName
    End Function


#Region "Properties.Base class overloads."
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Data-bound lists and combo boxes show an object's ToString by default, so they show the
    ''' vendor code.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Gets the and sets a description guaranteed to be unique for this class.
    ''' Example: Value's for the same Person but different Company's could have the same Value
    ''' so the description would include Value and Company information.
    ''' </summary>
    ''' <value>The unique description.</value>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sDescription As New StringBuilder
            If sDescription.Length > 0 Then sDescription.Append(", ")
            ' The result is the VendorCode exactly as stored, which its setter has already
            ' trimmed. For a row made by AddNew, it is the schema default, an empty string.
            sDescription.Append(Me.VendorCode)
            Return sDescription.ToString
        End Get
    End Property

    ''' <summary>
    ''' The code column is used as the find member. The same column is the one that
    ''' ValidateRecordUsingDatabase keeps unique.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return Vendor.FieldNames.VendorCode
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return Vendor.FieldNames.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            ' ValueMember and PrimaryKeyFieldName both resolve to VendorId, because FieldNames.Id
            ' and FieldNames.VendorId hold the same string.
            Return Vendor.FieldNames.VendorId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return Vendor.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return Vendor.TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region
#Region "Properties.Primary Keys"
    ''' <summary>
    ''' Key of the wrapped row. A DBNull key reads as 0, which the rest of the class treats as not
    ''' yet saved. Nothing or DBNull written here is stored as DBNull, so reading it straight back
    ''' gives 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(Vendor.FieldNames.VendorId)) Then
                Return 0
            Else
                Return mDataRow(Vendor.FieldNames.VendorId)
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(Vendor.FieldNames.VendorId) = DBNull.Value
            Else
                mDataRow(Vendor.FieldNames.VendorId) = Value
            End If
        End Set
    End Property
#End Region
#Region "Properties.Public"
    ''' <summary>
    ''' StringLength and Required serve annotation-based validation. ValidateRecord itself only
    ''' checks that the code is not empty, and the database check adds the uniqueness rule.
    ''' </summary>
    <DisplayName("Code"),
    RadPropertyKey(TABLE_NAME, Vendor.FieldNames.VendorCode),
    StringLength(10),
    Required(ErrorMessage:="Code is required")>
    Public Property VendorCode() As String
        Get
            ' CStr throws if the column holds DBNull. Rows made by AddNew or InitDataRow start
            ' with the schema default, an empty string.
            Return CStr(mDataRow(Vendor.FieldNames.VendorCode))
        End Get
        Set(ByVal Value As String)
            ' VB Trim also turns Nothing into an empty string. So "  AB1 " is stored as "AB1" and
            ' Nothing as "", and the uniqueness check and UniqueDescription both see the trimmed
            ' value.
            mDataRow(Vendor.FieldNames.VendorCode) = Trim(Value)
        End Set
    End Property

    <DisplayName("Description"),
    RadPropertyKey(TABLE_NAME, Vendor.FieldNames.VendorDescription),
    StringLength(50),
    Required(ErrorMessage:="Description is required")>
    Public Property VendorDescription() As String
        Get
            Return CStr(mDataRow(Vendor.FieldNames.VendorDescription))
        End Get
        Set(ByVal Value As String)
            ' Trimmed like VendorCode, so an all-space description becomes "" and fails
            ' ValidateRecord.
            mDataRow(Vendor.FieldNames.VendorDescription) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Holds the empty-date marker while the record is active and the deletion date otherwise.
    ''' RecordIsDeleted is derived from it.
    ''' </summary>
    <DisplayName("Deleted Date"),
    RadPropertyKey(TABLE_NAME, Vendor.FieldNames.DeletedDate),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return CDate(mDataRow(Vendor.FieldNames.DeletedDate))
        End Get
        Set(ByVal Value As DateTime)
            ' Nothing for a DateTime is its default value. Passing that default therefore also
            ' means "not deleted" and is stored as the empty-date marker.
            If Value = Nothing Then
                Value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            ' Keeps RecordIsDeleted in step with the column on every assignment. The RecordData
            ' setter does the same when a whole row is loaded, because that path bypasses this
            ' setter.
            Me.RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow(Vendor.FieldNames.DeletedDate) = Value
        End Set
    End Property

    <DisplayName("Created Date Time"),
    RadPropertyKey(TABLE_NAME, Vendor.FieldNames.CreatedDateTime),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' CreatedDateTime has no schema default. A row that never received a value therefore
            ' reads back as the DateTime default instead of throwing.
            If IsDBNull(mDataRow(Vendor.FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CDate(mDataRow(Vendor.FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Row version used for optimistic concurrency. It is sent with every UPDATE and refreshed from
    ''' the database after each successful save.
    ''' </summary>
    <DisplayName("Concur Time Stamp"),
    RadPropertyKey(TABLE_NAME, Vendor.FieldNames.ConcurTimeStamp),
    UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' The schema default leaves the column DBNull, which reads as Nothing until a load or
            ' a save fills it.
            If IsDBNull(mDataRow(Vendor.FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(Vendor.FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow(Vendor.FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

    ''' <summary>
    ''' The DDLEntitys UI hint and RadListFilter tie this field to an entity selection. Its value
    ''' also drives the Entity property below.
    ''' </summary>
    <DisplayName("Entity"),
    RadPropertyKey(TABLE_NAME, Vendor.FieldNames.EntityId),
    Required(ErrorMessage:="Entity is required"),
    UIHint("DDLEntitys"), RadListFilter(True, 0)>
    Public Property EntityId() As Integer
        Get
            ' The schema default is -1, so a new row reads -1 until an entity is chosen. CInt
            ' throws if the column was set to DBNull.
            Return CInt(mDataRow(Vendor.FieldNames.EntityId))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(Vendor.FieldNames.EntityId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Keeps a related Entity in step with EntityId, sharing this object's system arguments and
    ''' transaction. If EntityId is -1, the cached instance is reset to a blank record. Otherwise it
    ''' is reopened whenever its ID differs. Example: the cache holds entity 3 and EntityId becomes
    ''' 5, so OpenRecord(5) runs. A second read with EntityId still 5 reuses the cache without a
    ''' query.
    ''' </summary>
    Public ReadOnly Property Entity() As Entity
        Get
            If _entity Is Nothing Then
                ' A first read starts from a blank record, so the ID comparison below always has
                ' an instance to compare against.
                _entity = New Entity(Me.mSysArgs, Me.mDbTransaction)
                _entity.AddNew()
            End If
            With _entity
                If CInt(.ID) <> Me.EntityId Then
                    If Me.EntityId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult = .OpenRecord(Me.EntityId)
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The With block keeps its own reference, so clearing the field still
                            ' lets ClassNameAsWords be read for the message. The next read then
                            ' starts over with a new instance.
                            _entity = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _entity
        End Get
    End Property

#End Region
#Region "Create."
    ''' <summary>
    ''' Starts a new unsaved record. OldId 0 and mbIsNew make SaveRecord insert. The fresh row takes
    ''' the schema defaults (VendorId 0, empty code and description, EntityId -1) and is stamped
    ''' with the local creation time and the empty-date marker for active.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(Vendor.FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow(Vendor.FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. Only the key is reset; code, description,
    ''' entity, dates and timestamp keep their values, so the next SaveRecord inserts a new row
    ''' carrying them.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow(Vendor.FieldNames.Id) = 0
    End Sub

    Public Overloads Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' Check if a Vendor instance exists in the database using the primary key
    ''' </summary>
    ''' <param name="value">The ID.  Must be an int.</param>
    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull means there is no key, so no query runs. Nothing passes this test, and CInt turns
        ' it into 0, so the lookup is then for VendorId 0.
        If IsDBNull(value) Then
            Return False
        End If
        Dim args As New Vendor.FilterArguments
        With args
            ' Clears the parameters set so far, including the one the constructor adds, before the
            ' key condition goes in.
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return RecordExists(args)
    End Function

    ''' <summary>
    ''' Creates a new DataRow based on the schema of the table this object represents.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway Vendor supplies a new row with this class's schema and column defaults. The
        ' base overload then prepares the caller's ByRef row from it, using the full field list.
        Dim datRow As DataRow
        datRow = (New Vendor(mSysArgs, Me.mDbTransaction)).mDataTable.NewRow
        InitDataRow(dataRow, datRow, Vendor.FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Looks up the key for a code through the generic base helper, typed as Integer.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#End Region
#Region "Read functions.Filtered methods."
    Public Overrides Function GetFieldNames() As String()
        Return Vendor.FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt turns Nothing into 0, so both a zero key and a missing key return NoData without
        ' touching the database. A value CInt cannot convert throws instead.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.NoData, "Unable to open record where Id has not been specified.")

        Dim args As New Vendor.FilterArguments
        With args
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return Me.OpenRecordByFilterArguments(args)
    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Function OpenRecordByVendorCode(ByVal vendorCode As String) As IMethodResult
        Dim args As New Vendor.FilterArguments
        With args
            .ClearFilterParameters()
            ' The code is compared exactly as passed, without the trimming that the VendorCode
            ' property setter applies.
            .VendorCode = vendorCode
        End With
        Return Me.OpenRecordByFilterArguments(args)
    End Function
    Public Function RecordExistsForVendorCode(ByVal vendorCode As String) As Boolean
        Dim args As New Vendor.FilterArguments
        With args
            .ClearFilterParameters()
            .VendorCode = vendorCode
        End With
        ' True when any row matches the code under the filter built here, which keeps the
        ' constructor's default condition.
        Return RecordExists(args)
    End Function


#End Region
#Region "Save"
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Save record to database
    ''' </summary>
    ''' <returns>A MethodResult object.  If the ResultStatus = Success then the MethodResult.ReturnValue
    ''' will contain the ID of the record after committal to the database.</returns>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' Starts unset; only the success path and the exception handler below replace it.
        Dim methodResult As IMethodResult = New MethodResult
        'Work out if record is being updated or inserted
        Dim auditAction As IObjectEvents.zalbeRexAction
        ' Decided before saving, because mbIsNew is cleared at the end. The audit entry and the
        ' broadcast must still say Add for a first save.
        If mbIsNew Then
            auditAction = IObjectEvents.zalbeRexAction.Add
        Else
            auditAction = IObjectEvents.zalbeRexAction.Edit
        End If

        ' Client modes hand the whole object to the provider and return here. The validation, SQL,
        ' audit and OldId steps below run only in the other modes.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.ClientHttpRemoting
                'Save a REST entity to webapi
                Dim statusMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, statusMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(auditAction, ID)
                    End If
                    statusMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    statusMethodResult.Result = IMethodResult.MethodResultStatus.UndefinedServerError
                End If
                Return statusMethodResult
        End Select

        ' Reset on every attempt; only a zero-row write below sets it again.
        Me.ReOpenRequired = False

        ' In-memory checks come first and the database checks add to the same list. The caller
        ' therefore gets every problem at once rather than only the first.
        Dim vrr As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(vrr)

        ' Any validation problem returns before anything is written, with the list carried inside
        ' the MethodResult.
        If vrr.Count > 0 Then Return New MethodResult(vrr)

        ' With nothing to write, Success is returned without touching the database, the audit or
        ' the broadcast.
        If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Try
            ' Builds the INSERT or UPDATE batch together with its parameters, chosen by mbIsNew.
            Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, Me.mbIsNew)

            'Save record to database
            If Torvovia.Core.Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, myDbCommand) = 0 Then
                ' Zero affected rows means the INSERT or UPDATE changed nothing. For an update,
                ' this happens when no row has both OldId and the timestamp that was sent.
                ' ReOpenRequired tells the caller to reload before trying again.
                Me.ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.Inactive)
            End If
            ' Only inserts read the identity from the ReturnId output parameter; updates keep the
            ' key already in the row.
            If mbIsNew Then mDataRow(Vendor.FieldNames.Id) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            ' The refreshed timestamp replaces the one in the row, so the next update's WHERE
            ' clause matches the version just written.
            Const TimeStampColumn As String = "ConcurTimeStamp"
            If TimeStampColumn.Length > 0 Then
                'Get TimeStamp from database after commit.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            End If
            ' Auditing runs after the key is known, so an added record is audited under its new
            ' VendorId.
            SaveRecordAudit(auditAction)

            ' AcceptChanges makes the row's current values its original values and sets its state
            ' to Unchanged.
            mDataRow.AcceptChanges()

            If broadCastEvents Then
                Me.Broadcast(auditAction, Me.ID)
            End If
            'Mark old pk as this one just saved in case record is saved more than once.
            Me.OldId = Me.ID
            ' From here on the object counts as an existing record, so the next save builds an
            ' UPDATE against OldId.
            mbIsNew = False
            methodResult.Result = IMethodResult.MethodResultStatus.Success

        Catch ex As Exception
            ' Any exception, including a SQL error raised by the batch, becomes a failed result
            ' instead of propagating to the caller.
            methodResult = New MethodResult("Error Saving Vendor", ex)
        End Try
        Return methodResult
    End Function

    ''' <summary>
    ''' Save check list data for this entity. Also broadcasts class events for each record saved/Deleted.
    ''' </summary>
    ''' <param name="parentObjectTypeName">The Classname to the parent.</param>
    ''' <param name="parentId">The parent Id value linking the records.</param>
    ''' <param name="checkedValues">An array of checked value id's</param><param name="unCheckedValues">An array of un-checked value id's</param><returns>IMethodResult</returns>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.ClientHttpRemoting
                Dim statusMethodResult = New MethodResult
                ' Client modes pass every argument to the provider and report only success or an
                ' undefined server error.
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, statusMethodResult.ErrorMessage) Then
                    statusMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    statusMethodResult.Result = IMethodResult.MethodResultStatus.UndefinedServerError
                End If
                Return statusMethodResult
        End Select
        Dim val As Integer
        val = CInt(parentId)
        Dim args As New Vendor.FilterArguments
        With args
            ' When a checked value finds no matching record, AddNew runs and the record is saved
            ' without broadcasting. The first failed save is returned at once, and the saves
            ' before it stay in place.
            For Each val In checkedValues
                'val=Is the user defined id for this object.
                .ClearFilterParameters()
                If (Not Me.RecordExists(args)) Then
                    Me.AddNew()
                    Dim mr As IMethodResult = Me.SaveRecord(False)
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr
                End If
            Next
            For Each val In unCheckedValues
                .ClearFilterParameters()
                ' The explicit "=" operator targets the unchecked key.
                .Id("=") = val
                If Me.RecordExists(args) Then
                    'Must enforce delete to actually remove the record.
                    Me.EnforceDelete = True
                    ' EnforceDelete stays True on this instance after the loop, so later deletes
                    ' through the same object are enforced as well.
                    Dim mr As IMethodResult = Me.DeleteRecordsByFilterArguments(args, False, True)
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
    ''' <summary>
    ''' Setup a DbCommand object for saving this Vendor data
    ''' </summary>
    ''' <param name="myDb">Database object to help with database operations.</param>
    ''' <param name="bIsInsert">Flag determining if record for insert or update</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim dbCommand As DbCommand
        ' The command type follows mbIsNew, while bIsInsert only sets the direction of the
        ' timestamp parameter. SaveRecord passes mbIsNew for both, so the two agree.
        If mbIsNew Then
            dbCommand = CreateInsertDbCommand(myDb)
        Else
            dbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)
        Return dbCommand
    End Function

    Protected Overloads Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        ' Only code, description, deleted date and entity are written. VendorId, CreatedDateTime
        ' and ConcurTimeStamp are left for the database to fill, so the creation time set by
        ' AddNew is not sent.
        Dim sSql As New StringBuilder
        'Enter Table Validation information
        sSql.Append("INSERT INTO [dbo].[Vendor](")
        sSql.Append(Vendor.FieldNames.VendorCode)
        sSql.Append(", " & Vendor.FieldNames.VendorDescription)
        sSql.Append(", " & Vendor.FieldNames.DeletedDate)
        sSql.Append(", " & Vendor.FieldNames.EntityId)
        sSql.Append(") VALUES(")
        sSql.Append(" @" & Vendor.FieldNames.VendorCode)
        sSql.Append(", @" & Vendor.FieldNames.VendorDescription)
        sSql.Append(", @" & Vendor.FieldNames.DeletedDate)
        sSql.Append(", @" & Vendor.FieldNames.EntityId)
        ' SCOPE_IDENTITY returns the identity created by this INSERT in the current scope. The
        ' trailing SELECT therefore reads back exactly the new row's key and timestamp into the
        ' two output parameters.
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Vendor] WHERE VendorId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sSql.ToString)
    End Function

    Protected Overloads Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim sSql As New StringBuilder
        sSql.Append("UPDATE [dbo].[Vendor] SET ")
        ' The SET list comes from the base class. The WHERE clause uses OldId, the key the row was
        ' loaded under, rather than the current ID.
        sSql.Append(SaveRecordUpdateSQLGet)
        ' Optimistic concurrency check. Example: the record is loaded with OldId 12 and timestamp
        ' A, then another user's save stores B. This UPDATE then affects 0 rows, and SaveRecord
        ' returns Inactive.
        sSql.Append(" WHERE " & Vendor.FieldNames.Id & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Reads the key and the current timestamp back through the same output parameters the
        ' insert uses, so SaveRecord handles both cases alike.
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Vendor] WHERE VendorId=@WhereId")
        Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(sSql.ToString)
        myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return dbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' Parameter names equal the column names, matching the @ placeholders in the INSERT and in
        ' the SET list.
        myDb.AddInParameter(myDbCommand, Vendor.FieldNames.VendorCode, DbType.String, VendorCode)
        myDb.AddInParameter(myDbCommand, Vendor.FieldNames.VendorDescription, DbType.String, VendorDescription)
        myDb.AddInParameter(myDbCommand, Vendor.FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, Vendor.FieldNames.EntityId, DbType.Int32, EntityId)

        ' The timestamp parameter is added through SqlCommand directly. The command must therefore
        ' be a SQL Server command, or CType throws InvalidCastException.
        Dim parTimeStamp As System.Data.SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand). _
            Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' An insert has no timestamp yet, so the parameter only receives the new one.
            parTimeStamp.Direction = ParameterDirection.Output
        Else
            ' An update sends the loaded timestamp for the WHERE comparison and receives the new
            ' one back in the same parameter.
            parTimeStamp.Direction = ParameterDirection.InputOutput
            parTimeStamp.Value = ConcurTimeStamp
        End If

        'Add the standard identity return parameter.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Validate the property values for this record.
    ''' </summary>
    ''' <returns>IMEthodResult. ResultStatus = Success if record is valid for saving or ResultStatus = WarningsExist
    ''' if record is not valid.  If there are properties not meeting saving criteria then MethodResult.ErrorList() list will 
    ''' contain 0 or more IValidateRecordResult objects containing field name and error information.
    ''' </returns>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Checks only what is in memory: an empty code, an empty description and EntityId 0. The
        ' schema default EntityId of -1 does not trip the entity check.
        Dim items As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(Me.VendorCode) Then
            items.Add(New ValidateRecordResult(Vendor.FieldNames.VendorCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(Me.VendorDescription) Then
            items.Add(New ValidateRecordResult(Vendor.FieldNames.VendorDescription, "Description must be specified."))
        End If
        If Me.EntityId = 0 Then
            items.Add(New ValidateRecordResult(Vendor.FieldNames.EntityId, "Entity must be specified."))
        End If
        Return items
    End Function

    ''' <summary>
    ''' Adds the database-backed errors to the list that ValidateRecord produced: a duplicate code
    ''' and a stale timestamp.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of IValidateRecordResult))
        Dim args As New Vendor.FilterArguments
        With args
            .ClearFilterParameters()
            .VendorCode = Me.VendorCode
            'Treat new records being saved as records being updated as this is a more complete test and follows the same code path.
            .Id("<>") = CInt(Me.ID)
        End With
        ' Example: saving a new vendor with code AB1 counts rows with code AB1 and VendorId <> 0,
        ' so any saved AB1 counts. Editing vendor 12 excludes its own row, so keeping its code is
        ' allowed.
        If RecordCount(args) > 0 Then
            errors.Add(New ValidateRecordResult(Vendor.FieldNames.VendorCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        ' Runs for inserts too; IsTimeStampCurrent filters on OldId, which is 0 for a new record.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(Vendor.FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Compares the stored row for OldId with the timestamp held in memory, and the base overload
    ''' runs the query. OldId is used because the current ID can be changed through its setter
    ''' before a save.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If Vendor.FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim args As New Vendor.FilterArguments
        With args
            .ClearFilterParameters()
            .Id = CInt(Me.OldId)
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(args)
    End Function

#End Region
#Region "Delete"
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals compares both type and value, so only a boxed Integer 0 stops here. A zero of
        ' another type, such as Long, goes on to OpenRecord, where CInt makes it 0 and NoData
        ' comes back. Nothing raises NullReferenceException before the Try block.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.NoData, "Unable to delete " & Me.ClassNameAsWords & " & record where " & Vendor.FieldNames.Id & " has not been specified.")
        End If

        'Perform the actual deletion of the record within an error handling structure.
        Select Case mSysArgs.ClientType
            ' Client modes delegate the delete and pass the current EnforceDelete flag along.
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.ClientHttpRemoting
                Dim statusMethodResult As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, statusMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    statusMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    statusMethodResult.Result = IMethodResult.MethodResultStatus.UndefinedServerError
                End If
                Return statusMethodResult
        End Select

        Try
            Dim methodResult As IMethodResult
            ' Loads the record into this instance, replacing the row it held. After a delete, the
            ' object therefore describes the deleted vendor.
            methodResult = Me.OpenRecord(value)
            ' AndAlso binds more loosely than And, so the server date is fetched only when the
            ' open succeeded. Unless EnforceDelete is set, a record whose DeletedDate is before
            ' the server's current date counts as already deleted, and Success returns without
            ' running the delete.
            If methodResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < Me.mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If
            If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return methodResult
            End If

            ' Warnings are always ignored at this step, whatever ignoreWarnings the caller passed.
            methodResult = DeleteRecordOK(value, True)
            If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return methodResult
            End If

            ' Children are handled before the row itself, so a failure there leaves this record
            ' untouched.
            methodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return methodResult
            End If

            Dim filterArgs As New Vendor.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            ' The delete command comes from the base class, and the filter holds only the key. The
            ' affected-row count is not checked.
            Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                Torvovia.Core.Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, myDbCommand)
            End Using

            ' Set only after the command has run, followed by the audit and then the broadcast.
            Me.RecordIsDeleted = True

            DeleteRecordAudit()

            If broadCastEvents Then
                Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            ' SQL Server reports a constraint conflict as error number 547. That case gets a
            ' message from CoreApplication, while other errors keep their raw message.
            If (TypeOf (ex) Is SqlClient.SqlException) Then
                'Check if exception is caused by a forign key constraint violation
                If CType(ex, SqlClient.SqlException).Number = 547 Then
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            Return New MethodResult("Error Deleting 'Vendor' Record: " & ex.Message, ex)
        End Try
    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Starts as NoData. Only the provider branch fills the error and warning messages read
        ' below.
        Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.NoData)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.ClientHttpRemoting
                ' The provider fills the error and warning messages, and a False reply reports
                ' NoData with those messages attached.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.NoData
                End If
                Return methodResult
        End Select

        Dim entityName As String = Me.ClassNameAsWords
        ' Errors block the delete even when warnings are ignored. Warnings block it only when
        ' ignoreWarnings is False.
        If Len(methodResult.ErrorMessage) > 0 Then
            Return methodResult
        End If
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        If Len(methodResult.WarningMessage) > 0 Then
            Return methodResult
        End If
        methodResult.Result = IMethodResult.MethodResultStatus.Success
        Return methodResult
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The base overload works with a fresh Vendor built from the system arguments alone,
        ' without this object's transaction.
        Return DeleteRecordsByIds(New Vendor(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The filter carries only what the FilterArguments constructor adds. No events are
        ' broadcast, and warnings are not ignored.
        Dim args As New Vendor.FilterArguments
        Return DeleteRecordsByFilterArguments(args, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            ' No child records are deleted here; the method returns Success so that DeleteRecord
            ' continues.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Vendor", ex)
        End Try
    End Function
    Private Function GetDeleteFilterArguments() As Vendor.FilterArguments
        Dim args As New Vendor.FilterArguments
        ' With EnforceDelete set, the default condition from the constructor is cleared before any
        ' others are added. Otherwise it stays.
        If EnforceDelete Then
            args.ClearFilterParameters()
        End If
        Return args
    End Function

    Public Function DeleteRecordsByEntityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' Deletes the vendors of one entity through the base filtered delete, using the filter
        ' from GetDeleteFilterArguments plus an EntityId equality.
        Dim args As Vendor.FilterArguments = GetDeleteFilterArguments()
        args.EntityId = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function


#End Region
#Region "ReActivateRecord"
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If Vendor.FieldNames.DeletedDate.Length = 0 Then Return
        ' A separate instance does the reopen and the save, so this object's own row and state
        ' stay as they were.
        Dim datInst As New Vendor(mSysArgs, Me.mDbTransaction)
        Dim methodResult As IMethodResult
        methodResult = datInst.OpenRecord(value)
        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(methodResult.ErrorMessage)
        End If
        ' The recorded deletion time minus one minute goes to ReActivateChildRecords; for example,
        ' a DeletedDate of 10:30 gives 10:29.
        Dim originalDeletedDate = datInst.DeletedDate.AddMinutes(-1)
        ' Writing the empty-date marker also clears RecordIsDeleted through the DeletedDate
        ' setter.
        datInst.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        ' The save runs the full validation, so a duplicate code or a stale timestamp makes it
        ' fail and throw.
        methodResult = datInst.SaveRecord()
        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(methodResult.ErrorMessage)
        End If
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
    End Sub


#End Region
#Region "Reports"
    ''' <summary>
    ''' Runs SQL directly in every client mode and returns the vendors matched by a new default
    ''' filter.
    ''' </summary>
    Public Function Vendors() As IQueryable(Of Vendor)
        Return Me.Vendors(New Vendor.FilterArguments)
    End Function

    Private Function Vendors(ByVal filterArgs As IFilterArguments) As IQueryable(Of Vendor)
        Dim colDatItems As New List(Of Vendor)
        Dim datTable As DataTable
        Dim datItem As Vendor
        Dim sOrderBy As String = String.Empty

        ' Same column list as GetOpenRecordSelect, so OpenRecordByDataRow finds every column it
        ' expects.
        Dim sSql = "SELECT  VendorId, VendorCode, VendorDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, EntityId" & _
                   " FROM [dbo].[Vendor]"
        ' sOrderBy is empty, so no ORDER BY is added.
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sSql, sOrderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, myDbCommand)
        End Using
        For Each datRow As DataRow In datTable.Rows
            ' Each row becomes its own Vendor that shares this object's system arguments and
            ' transaction.
            datItem = New Vendor(Me.mSysArgs, Me.mDbTransaction)
            datItem.OpenRecordByDataRow(datRow)
            colDatItems.Add(datItem)
        Next
        ' AsQueryable over an array means any later LINQ runs in memory over the loaded objects,
        ' not as SQL.
        Return colDatItems.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New Vendor.FilterArguments())
    End Function

    ''' <summary>
    ''' Return a datatable containing requested Vendors set
    ''' </summary>
    ''' <param name="filterArgs">Filter arguments multiple Vendors set.</param>
    ''' <returns>Datatable.</returns>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim datTable As DataTable
        Const OPTIONAL_ARG_VALUE_DEFAULT As String = ""
        ' Outside client modes, only the default OptionalStringArgument, the empty string, is
        ' supported; any other value throws SystemException.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.ClientHttpRemoting
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim datSql, datOrderBySql, datGroupByWhereSql As String

                Select Case filterArgs.OptionalStringArgument
                    Case OPTIONAL_ARG_VALUE_DEFAULT
                        datSql = LIST_SQL
                        datOrderBySql = LIST_SQL_ORDER_BY
                        datGroupByWhereSql = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim whereSql As String
                ' The WHERE text comes from the filter's parameters. CreateCommand combines it
                ' with the select, order and group parts.
                whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, datSql, whereSql, datOrderBySql, datGroupByWhereSql)
                    datTable = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, myDbCommand)
                End Using
                Return datTable

        End Select
    End Function


    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New Vendor.FilterArguments())
    End Function


    ''' <summary>
    ''' Builds ID, Code and Description columns for a combo control, and the base overload runs the
    ''' query.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Const OPTIONAL_ARG_VALUE_DEFAULT As String = ""
        Dim whereSql, datOuterWhereSql, datOrderBySql As String
        Dim datSql As String
        Select Case filterArgs.OptionalStringArgument
            Case OPTIONAL_ARG_VALUE_DEFAULT
                datOuterWhereSql = ""
                datOrderBySql = ""
                datSql = "SELECT  [dbo].[Vendor].VendorId As [ID], [dbo].[Vendor].VendorCode AS [Code], [dbo].[Vendor].VendorDescription AS [Description]" & _
                         " FROM [dbo].[Vendor]"
                ' This replaces the empty order set just above, so the combo list is always sorted
                ' by code and then by description.
                datOrderBySql = " ORDER BY [dbo].[Vendor].VendorCode ASC, [dbo].[Vendor].VendorDescription ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, datSql, whereSql, datOrderBySql, datOuterWhereSql)

    End Function

    ''' <summary>
    ''' A row counts as unique when the check finds no other row with the same VendorCode. The
    ''' column name goes through GetMappedFieldNames first.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFieldNames = New String() {Vendor.FieldNames.VendorCode}
        uniqueFieldNames = Me.GetMappedFieldNames(uniqueFieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
    End Function
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Return FetchList(filterArgs, String.Empty)
    End Function

    ''' <summary>
    ''' A filtered Vendor list
    ''' </summary>
    ''' <param name="filterArgs">An object that implements the IFilterArguments interface specifying the filter values.</param>
    ''' <param name="orderBySql">Optional sort order to override the default.</param>
    ''' <returns>A list information.</returns>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        Const OPTIONAL_ARG_VALUE_DEFAULT As String = ""
        ' A missing filter is replaced by a default one, so the OptionalStringArgument check below
        ' never sees Nothing.
        If filterArgs Is Nothing Then filterArgs = New Vendor.FilterArguments()

        Dim datSql, sWhereSql, sOuterWhereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case OPTIONAL_ARG_VALUE_DEFAULT
                ' The INNER JOIN drops any vendor whose EntityId has no Entity row. FetchList can
                ' therefore return fewer rows than ListAsDataTable for the same filter.
                datSql = "SELECT [dbo].[Vendor].VendorId AS [ID], [dbo].[Vendor].VendorCode AS [Code], [dbo].[Vendor].VendorDescription AS [Description], [dbo].[Vendor].DeletedDate AS [Deleted Date], [dbo].[Vendor].ConcurTimeStamp AS [Concur Time Stamp]" & _
                         ", [dbo].[Entity].EntityId, [dbo].[Entity].EntityName AS [Entity]" & _
                         " FROM [dbo].[Vendor] " & _
                         " INNER JOIN dbo.[Entity] ON [dbo].[Vendor].[EntityId] = dbo.[Entity].[EntityId]"
                sOuterWhereSql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' orderBySql is passed on as given; the one-argument overload passes String.Empty.
        Return Me.FetchList(filterArgs, datSql, sWhereSql, orderBySql, sOuterWhereSql)
    End Function

    ''' <summary>
    ''' Retrieve data to populate DataSet.
    ''' </summary>
    ''' <param name="fetchName">RetrieveType to operate with.</param>
    ''' <param name="filterArgs">An object that implements the IFilterArguments interface specifying the filter values.</param>
    ''' <returns>DataSet.</returns>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.ClientHttpRemoting
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select
        ' No fetch names are handled locally, so outside client modes every call throws
        ' SystemException naming the fetch and the type.
        Select Case fetchName

            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    ''' <summary>
    ''' Perform a generic operation.
    ''' </summary>
    ''' <param name="methodName">Generic methodName to perform.</param>
    ''' <param name="szData">Serialized data object.</param>
    ''' <param name="errmsg">error message if unsucessful.</param>
    ''' <returns>Boolean.</returns>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.ClientHttpRemoting
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select
        ' No method names are handled locally. The failure is reported through errmsg and the
        ' False return rather than by throwing.
        Select Case methodName

            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Perform a generic operation.
    ''' </summary>
    ''' <param name="fetchName">Generic fetchName to perform.</param>
    ''' <param name="dsData">DataSet containing data to operate with.</param>
    ''' <param name="errMsg">Returned error message if unsucessful.</param>
    ''' <returns>Boolean.</returns>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.ClientHttpRemoting
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select
        ' Same as the string overload: outside client modes every fetchName is reported as
        ' unsupported through errMsg.
        Select Case fetchName

            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    Public Function ListAsVendors() As List(Of Vendor)
        ' Nothing is passed as the filter, so no FilterArguments, not even the default one, is
        ' built here. The SQL runs directly in every client mode.
        Return ListAsVendors(Nothing)
    End Function

    Private Function ListAsVendors(ByVal filterArgs As IFilterArguments) As List(Of Vendor)
        Dim colDatItems As New List(Of Vendor)
        Dim datTable As DataTable
        Dim datItem As Vendor
        Dim sOrderBy As String = String.Empty

        Dim sSql = "SELECT  VendorId, VendorCode, VendorDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, EntityId" & _
                   " FROM [dbo].[Vendor]"
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sSql, sOrderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, myDbCommand)
        End Using
        For Each datRow As DataRow In datTable.Rows
            datItem = New Vendor(Me.mSysArgs, Me.mDbTransaction)
            datItem.OpenRecordByDataRow(datRow)
            colDatItems.Add(datItem)
        Next
        ' Unlike Vendors, this returns the List itself, so callers can add items to it or remove
        ' items from it.
        Return colDatItems
    End Function

    Public Function VendorsByDeletedDate(ByVal value As DateTime) As IQueryable(Of Vendor)
        Dim args As New Vendor.FilterArguments
        ' The operator argument turns the condition into DeletedDate >= value instead of an
        ' equality.
        args.DeletedDate(">=") = value
        Return Me.Vendors(args)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim args As New Vendor.FilterArguments
        args.DeletedDate(">=") = value
        Return Me.ListAsDataTable(args)
    End Function

    Public Function ListAsVendorsByDeletedDate(ByVal value As DateTime) As List(Of Vendor)
        Dim args As New Vendor.FilterArguments
        args.DeletedDate(">=") = value
        Return Me.ListAsVendors(args)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim args As New Vendor.FilterArguments
        args.DeletedDate(">=") = value
        Return FetchListForComboControl(args)
    End Function

    Public Function VendorsByEntityId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of Vendor)
        Dim args As New Vendor.FilterArguments
        ' Combines a lower bound on DeletedDate with an EntityId equality; a row must meet both.
        args.DeletedDate(">=") = deletedDate
        args.EntityId = value
        Return Me.Vendors(args)
    End Function

    Public Function ListAsDataTableByEntityId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args As New Vendor.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.EntityId = value
        Return Me.ListAsDataTable(args)
    End Function

    Public Function ListAsVendorsByEntityId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of Vendor)
        Dim args As New Vendor.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.EntityId = value
        Return Me.ListAsVendors(args)
    End Function

    Public Function FetchListForComboControlByEntityId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args As New Vendor.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.EntityId = value
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' Counts with the same &gt;= condition that the list methods above use.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim args As New Vendor.FilterArguments
        args.DeletedDate(">=") = value
        Return Me.RecordCount(args)
    End Function

    Public Function RecordCountByEntityId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim args As New Vendor.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.EntityId = value
        Return Me.RecordCount(args)
    End Function

#End Region
#Region "Continuable month reports"
#End Region
#Region "Custom Methods"

    Public Sub New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs after the base setup. UsesDeletedDate tells the base class that this table carries a
    ''' DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = Vendor.ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Must list the same columns as the schema in mDataTableInit and FieldNames.OpenRecordSelect,
    ''' because a loaded row is read through those column names.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  VendorId, VendorCode, VendorDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, EntityId" & _
               " FROM [dbo].[Vendor]"
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' Exposes the row as a dictionary through the Torvovia.Core.Data helper; the setter
            ' reverses it.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' A row is created first when none exists, so the copy has a target.
            If mDataRow Is Nothing Then
                Me.NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' OldId follows the loaded key, so the next save updates that row. Example: VendorId 7
            ' gives OldId 7 and an update, while VendorId 0 marks the object as new, so the save
            ' inserts. A DBNull VendorId makes the CInt below throw.
            Me.OldId = Me.ID
            mbIsNew = CInt(mDataRow(Vendor.FieldNames.Id)) = 0
            ' Recomputed because the dictionary wrote DeletedDate without going through its
            ' property setter.
            Me.RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

#End Region
#Region "Filter Arguments"
    ''' <summary>
    ''' Each property's optional argument is the comparison operator, "=" by default. For example,
    ''' Id("&lt;&gt;") = 12 adds the condition VendorId &lt;&gt; 12, as ValidateRecordUsingDatabase
    ''' does.
    ''' </summary>
    <System.Reflection.DefaultMember("Id")>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Every new filter starts with the base default deleted-date condition for this table.
        ''' Methods that want a different set of conditions call ClearFilterParameters first.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(Vendor.TABLE_NAME, Vendor.FieldNames.DeletedDate)
        End Sub
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads back a key condition set earlier, or 0 when none is set.
                Return Me.GetFilterValue(Of Integer)(Vendor.TABLE_NAME, Vendor.FieldNames.VendorId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(Vendor.TABLE_NAME, Vendor.FieldNames.VendorId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property VendorCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vendor.TABLE_NAME, Vendor.FieldNames.VendorCode, "")
            End Get
            Set(ByVal value As String)
                ' Codes are sent as AnsiString in filters, while SaveRecord sends them as String.
                SetFilter(Vendor.TABLE_NAME, Vendor.FieldNames.VendorCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VendorDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vendor.TABLE_NAME, Vendor.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(Vendor.TABLE_NAME, Vendor.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(Vendor.TABLE_NAME, Vendor.FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(Vendor.TABLE_NAME, Vendor.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to range on DeletedDate through the base helper instead of a single
        ''' comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            Me.SetDateRange(Vendor.TABLE_NAME, Vendor.FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(Vendor.TABLE_NAME, Vendor.FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(Vendor.TABLE_NAME, Vendor.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            Me.SetDateRange(Vendor.TABLE_NAME, Vendor.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(Vendor.TABLE_NAME, Vendor.FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                ' IsTimeStampCurrent uses this to match the stored row version exactly.
                SetFilter(Vendor.TABLE_NAME, Vendor.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property EntityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Vendor.TABLE_NAME, Vendor.FieldNames.EntityId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(Vendor.TABLE_NAME, Vendor.FieldNames.EntityId, DbType.Int32, value, arithOperator)
            End Set
        End Property
    End Class
#End Region
#Region "Data Table Schema"
    Protected Overrides Sub mDataTableInit()
        ' Schema of the in-memory row. Its column names and types must match the SELECT lists used
        ' to load rows.
        mDataTable = New DataTable
        With mDataTable
            Dim datColumn As DataColumn
            datColumn = New DataColumn(Vendor.FieldNames.VendorId, GetType(Integer))
            ' The default of 0 means a new row has no key yet, which ID and RecordData read as
            ' unsaved.
            datColumn.DefaultValue = 0
            .Columns.Add(datColumn)


            datColumn = New DataColumn(Vendor.FieldNames.VendorCode, GetType(String))
            datColumn.DefaultValue = ""
            .Columns.Add(datColumn)

            datColumn = New DataColumn(Vendor.DISPLAY_FIELDNAME, GetType(String))
            datColumn.DefaultValue = ""
            .Columns.Add(datColumn)

            datColumn = New DataColumn(Vendor.FieldNames.DeletedDate, GetType(DateTime))
            ' New rows start as active, because this column defaults to the empty-date marker.
            datColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(datColumn)

            datColumn = New DataColumn(Vendor.FieldNames.CreatedDateTime, GetType(DateTime))
            ' There is no default, so the value stays DBNull until set; AddNew fills it with the
            ' local time.
            .Columns.Add(datColumn)

            datColumn = New DataColumn(Vendor.FieldNames.ConcurTimeStamp, GetType(Byte()))
            ' A Nothing default leaves the column DBNull, which the ConcurTimeStamp property reads
            ' as Nothing.
            datColumn.DefaultValue = Nothing
            .Columns.Add(datColumn)

            datColumn = New DataColumn(Vendor.FieldNames.EntityId, GetType(Integer))
            ' -1 means no entity has been chosen. The Entity property then yields a blank new
            ' Entity instead of opening one.
            datColumn.DefaultValue = -1
            .Columns.Add(datColumn)
        End With
    End Sub
#End Region
#Region "Field Names"
    Public Class FieldNames
        Public Const VendorId As String = "VendorId"
        ''' <summary>
        ''' Primary-key alias holding the same string as VendorId, so either name can be used in
        ''' filters and SQL.
        ''' </summary>
        Public Const Id As String = "VendorId" 'PrimaryKeyField 
        Public Const VendorCode As String = "VendorCode"
        Public Const VendorDescription As String = "VendorDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const EntityId As String = "EntityId"
        Public Const OpenRecordSelect As String = "SELECT  VendorId, VendorCode, VendorDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, EntityId" & _
                   " FROM [dbo].[Vendor]"

        ''' <summary>
        ''' All seven columns in schema order, used by GetFieldNames and InitDataRow. A new column
        ''' must go here as well as into the schema, the SELECT lists and the save SQL.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {Vendor.FieldNames.VendorId, Vendor.FieldNames.VendorCode, Vendor.FieldNames.VendorDescription, Vendor.FieldNames.DeletedDate, Vendor.FieldNames.CreatedDateTime, Vendor.FieldNames.ConcurTimeStamp, Vendor.FieldNames.EntityId}
        End Function
    End Class
#End Region
End Class
