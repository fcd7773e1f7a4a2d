' Maps one row of the [dbo].[CharacteristicType] table onto a business object whose state lives in
' a single DataRow, mDataRow, with typed properties that read and write that row's columns. Saves,
' deletes, lists and generic operations first check mSysArgs.ClientType: for WCF and
' PortalClientFacing clients they hand the whole job to mSysArgs.DalvaVanProvider, and for any
' other client they build SQL locally and run it through the base class helpers inside
' mDbTransaction. A local save validates the row, checks that the description is unique and that
' the concurrency timestamp is still current, then inserts or updates and reads back the identity
' and the new timestamp. The nested FieldNames class supplies the column names used throughout,
' and the nested FilterArguments class builds the filters behind most lookups; its constructor
' always adds a default deleted-date parameter.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Reflection
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization

<DataContract>
Public Class CharacteristicType
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Turns a property name, such as one used in a filter expression, into its database column
    ''' name. For example, a member named "ID" gives "CharacteristicTypeId" and one named
    ''' "PriorityValue" gives "PriorityValue".
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return FieldNames.Id
            ' DISPLAY_FIELDNAME holds "CharacteristicTypeDescription", so this case matches the
            ' description property by name.
            Case CharacteristicType.DISPLAY_FIELDNAME : Return FieldNames.CharacteristicTypeDescription
            Case "PriorityValue" : Return FieldNames.PriorityValue
            Case "IsDateFilter" : Return FieldNames.IsDateFilter
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "IsInwardsReceiptCharacteristic" : Return FieldNames.IsInwardsReceiptCharacteristic
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case "IsSohCharacteristic" : Return FieldNames.IsSohCharacteristic
        End Select
        ' Reached only when no case above has returned, so any property left out of the list
        ' cannot be used in a filter and throws here.
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Function

#Region "Formatting"
    ''' <summary>
    ''' Serves as the description column key in several places: the row indexer, FindMember,
    ''' DisplayMember, validation error keys, the description filter and FetchListTestUnique.
    ''' Changing it changes all of them together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME = "CharacteristicTypeDescription"
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Const ClassNameToText As String = "Characteristic Type"

    ''' <summary>
    ''' Returns the same text as UniqueDescription, so list boxes and debug output show the
    ''' description.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder starts empty, so the result is just the description text; for a
            ' description of "Grade" the result is "Grade".
            Dim sb As New Text.StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(CharacteristicTypeDescription)
            Return sb.ToString()
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' The primary key and the ValueMember below are the same column, so a bound control's selected
    ''' value is the record's identity.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.CharacteristicTypeId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.CharacteristicTypeId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Gives the base class a filter of this type, which therefore already carries the default
    ''' deleted-date parameter from its constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' The bracketed, schema-qualified name is also the table key passed to every RadPropertyKey
    ''' attribute and to every SetFilter call in FilterArguments.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[CharacteristicType]"
    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region

#Region "Custom Code CharacteristicType"
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            ' Adds nothing to the base value; it exists only as a place to override it.
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region "Fields"
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Aka identity field
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            ' A null key reads as 0, the same value a new row gets from its column default.
            ' OpenRecord and DeleteRecord reject 0 as "not specified".
            If IsDBNull(mDataRow(FieldNames.CharacteristicTypeId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.CharacteristicTypeId)
            End If
        End Get
        Set(ByVal Value As Object)
            ' Both Nothing and DBNull are stored as DBNull, so the getter above will then report
            ' 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.CharacteristicTypeId) = DBNull.Value
            Else
                mDataRow(FieldNames.CharacteristicTypeId) = Value
            End If
        End Set
    End Property

    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    <RadPropertyKey(CharacteristicType.TABLE_NAME, FieldNames.CharacteristicTypeDescription)>
    <DisplayName("Description")>
    Public Property CharacteristicTypeDescription() As String
        Get
            ' Reads the column through DISPLAY_FIELDNAME, which has the same text as
            ' FieldNames.CharacteristicTypeDescription.
            Return CStr(mDataRow(CharacteristicType.DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As String)
            ' The value is trimmed before it is stored, so "  Grade " is saved and checked for
            ' uniqueness as "Grade". VB's Trim turns Nothing into an empty string, which
            ' ValidateRecord then reports as missing.
            mDataRow(CharacteristicType.DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Field
    ''' </summary>
    <Required(ErrorMessage:="Priority Value is required")>
    <RadPropertyKey(CharacteristicType.TABLE_NAME, FieldNames.PriorityValue)>
    <DisplayName("Priority Value")>
    Public Property PriorityValue() As Int32
        Get
            ' Relies on the implicit conversion from the Int32 column. A new row reads 0 here
            ' because of the column default set in mDataTableInit.
            Return mDataRow(FieldNames.PriorityValue)
        End Get
        Set(ByVal Value As Int32)
            mDataRow(FieldNames.PriorityValue) = Value
        End Set
    End Property

    ''' <summary>
    ''' Field
    ''' </summary>
    <UIHint("CheckBox")>
    <RadPropertyKey(CharacteristicType.TABLE_NAME, FieldNames.IsDateFilter)>
    <DisplayName("Is Date Filter")>
    Public Property IsDateFilter() As Boolean
        Get
            ' Reads False on a new row, from the column default set in mDataTableInit.
            Return mDataRow(FieldNames.IsDateFilter)
        End Get
        Set(ByVal Value As Boolean)
            mDataRow(FieldNames.IsDateFilter) = Value
        End Set
    End Property

    ''' <summary>
    ''' Field
    ''' </summary>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <RadPropertyKey(CharacteristicType.TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayName("Deleted Date")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As Date)
            ' #12:00:00 AM# is the default Date value, so an unset or Nothing date is replaced
            ' with EmptyDateValue. An unset date is therefore stored the same way as "not
            ' deleted".
            If Value = #12:00:00 AM# Then
                Value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            ' RecordIsDeleted follows the value being stored. Setting EmptyDateValue clears the
            ' flag, and any other date sets it, which is how ReActivateRecord undeletes a record.
            RecordIsDeleted = Value <> Torvovia.Interfaces.Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    ''' <summary>
    ''' Field
    ''' </summary>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <RadPropertyKey(CharacteristicType.TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayName("Created Date Time")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' A DBNull creation time comes back as the default Date. The insert command leaves
            ' this column out, so the time AddNew puts in the row is never sent to the database.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Field
    ''' </summary>
    <UIHint("CheckBox")>
    <RadPropertyKey(CharacteristicType.TABLE_NAME, FieldNames.IsInwardsReceiptCharacteristic)>
    <DisplayName("Is Inwards Receipt Characteristic")>
    Public Property IsInwardsReceiptCharacteristic() As Boolean
        Get
            Return mDataRow(FieldNames.IsInwardsReceiptCharacteristic)
        End Get
        Set(ByVal Value As Boolean)
            mDataRow(FieldNames.IsInwardsReceiptCharacteristic) = Value
        End Set
    End Property

    ''' <summary>
    ''' Field
    ''' </summary>
    <UIHint("HiddenInput")>
    <RadPropertyKey(CharacteristicType.TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <DisplayName("Concur Time Stamp")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A row that has never been saved or loaded has no timestamp and returns Nothing.
            ' SaveRecord fills this in from the command's output parameter after each successful
            ' write.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), [Byte]())
            End If
        End Get
        Set(ByVal Value() As Byte)
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

    ''' <summary>
    ''' Field
    ''' </summary>
    <UIHint("CheckBox")>
    <RadPropertyKey(CharacteristicType.TABLE_NAME, FieldNames.IsSohCharacteristic)>
    <DisplayName("Is Soh Characteristic")>
    Public Property IsSohCharacteristic() As Boolean
        Get
            Return mDataRow(FieldNames.IsSohCharacteristic)
        End Get
        Set(ByVal Value As Boolean)
            mDataRow(FieldNames.IsSohCharacteristic) = Value
        End Set
    End Property
#End Region

#Region "Add, Clone, Delete, Open, Save"

    ''' <summary>
    ''' Each constructor passes its arguments to the base. The two that take a DbTransaction let
    ''' this object join a transaction that other objects are already using.
    ''' </summary>
    Public Sub New()
        MyBase.New()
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
    ''' The base setup runs first, and then this type sets its display caption and turns on
    ''' deleted-date handling.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        ' Marks this type as one that tracks deletion in the DeletedDate column, in line with the
        ' default deleted-date parameter that FilterArguments adds.
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Replaces the current row with a fresh one and resets the new and deleted flags, so the next
    ''' SaveRecord runs an insert.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0 ' ClearRecord
        RecordIsDeleted = False
        ' The new row takes the defaults from mDataTableInit: id 0, an empty description, priority
        ' 0 and False flags.
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        ' Setting DeletedDate to EmptyDateValue keeps the column in line with RecordIsDeleted =
        ' False above.
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps the loaded values but zeroes the id and OldId, so the next save inserts a copy. A
    ''' record must already be open. The old timestamp stays in the row, but the insert only reads
    ''' the timestamp back as output.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0   ' Clone and open but save now an insert
        mDataRow(FieldNames.CharacteristicTypeId) = 0
    End Sub

    Public Overloads Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull means "no record". Any other value goes through CInt, so Nothing becomes 0 and a
    ''' non-numeric value throws InvalidCastException.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If
        ' Test to see if the record exists
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Builds a blank row from the DataTable of a fresh instance that shares this object's
    ''' arguments and transaction, so the row has the column defaults from mDataTableInit. It then
    ''' hands both rows and the field list to the base overload.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim dr As DataRow
        dr = (New CharacteristicType(mSysArgs, mDbTransaction)).mDataTable.NewRow()
        InitDataRow(dataRow, dr, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Calls the base lookup with the key type fixed to Int32, to match the identity column.
    ''' </summary>
    Public Overloads Function GetIdByCode(ByVal value As String) As Int32
        Return MyBase.GetIdByCode(Of Int32)(value)
    End Function
    ''' <summary>
    ''' Returns the same nine-name list that InitDataRow uses.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Nothing and 0 both convert to 0 and fail here, before any query runs. Any other id is opened
    ''' through a filter on the key.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        End If
        ' Test to see if the record exists
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overloads Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#Region "----------  By Unique Key  ----------"

    ''' <summary>
    ''' Looks the record up by exact description through the same filter path as OpenRecord. The
    ''' argument is not trimmed here, unlike values stored through the property, so " Grade" does
    ''' not match a stored "Grade".
    ''' </summary>
    Public Overloads Function OpenRecordByCharacteristicTypeDescription(ByVal characteristicTypeDescription As String) As IMethodResult
        ' Test to see if the record exists
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .CharacteristicTypeDescription("=") = characteristicTypeDescription
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Answers the same question as the uniqueness check in ValidateRecordUsingDatabase, but
    ''' without excluding the current record's id.
    ''' </summary>
    Public Overloads Function RecordExistsForCharacteristicTypeDescription(ByVal characteristicTypeDescription As String) As Boolean
        ' Test to see if the record exists
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .CharacteristicTypeDescription("=") = characteristicTypeDescription
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region ' --------- By Unique Key --------- 

#End Region ' --------- Add, Clone, Delete, Open, Save -----

#Region "Save"

    Public Overrides Function SaveRecord() As IMethodResult
        ' Uses the base implementation; the overload below holds this type's save steps.
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves either through the provider (remote clients) or locally. The local path validates the
    ''' row, skips the write when nothing has changed, runs the insert or update, detects a
    ''' concurrency clash from the affected-row count, then records the audit, commits the row's
    ''' changes and broadcasts the event.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim [event] As IObjectEvents.zalbeRexAction
        Dim result As IMethodResult
        Dim newResult As New MethodResult
        ' The event is chosen before saving because mbIsNew is set to False at the end of a
        ' successful local save.
        If mbIsNew Then
            [event] = IObjectEvents.zalbeRexAction.Inserted
        Else
            [event] = IObjectEvents.zalbeRexAction.Updated
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.PortalClientFacing
                ' Let the provider do the work
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, newResult.ErrorMessage) Then
                    If broadCastEvents Then
                        ' Broadcast the Inserted / Updated event
                        Broadcast([event], ID)
                    End If
                    newResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    newResult.Result = IMethodResult.MethodResultStatus.Exception
                End If

                result = newResult

            Case Else
                ' Cleared first so that a concurrency failure from an earlier save does not carry
                ' over into this attempt.
                ReOpenRequired = False
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ' Runs even when ValidateRecord has already found errors, so the caller gets every
                ' message from one call.
                ValidateRecordUsingDatabase(errors) 'Populate the errors array if any fail validation
                If errors.Count > 0 Then
                    result = New MethodResult(errors)
                ElseIf HasChanges = False Then
                    result = New MethodResult(IMethodResult.MethodResultStatus.Success)
                Else
                    Try
                        ' The command builder picks insert or update from mbIsNew, and the same
                        ' flag sets the timestamp parameter's direction, so the two always agree.
                        Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                        Dim nRowsAffected As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

                        ' if no record has been affected then record an error - concur record locking and timestamp
                        If nRowsAffected = 0 Then
                            ' Zero rows means the update's WHERE clause, which matches the id and
                            ' the timestamp, found nothing: another save changed the timestamp, or
                            ' the row is gone. The early return skips the audit and AcceptChanges,
                            ' so the unsaved edits stay in the row for the caller to reload and
                            ' reapply.
                            ReOpenRequired = True
                            result = New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                            Return result
                        Else
                            If mbIsNew Then
                                ' For an insert, the new identity comes from the ReturnId output
                                ' parameter, which the batch fills with SCOPE_IDENTITY().
                                mDataRow(FieldNames.CharacteristicTypeId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                            End If
                            ' FieldNames.ConcurTimeStamp is a non-empty constant, so this always
                            ' runs. Storing the new timestamp lets the next update's WHERE clause
                            ' match this row.
                            If FieldNames.ConcurTimeStamp.Length > 0 Then
                                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, FieldNames.ConcurTimeStamp)
                            End If
                        End If
                        SaveRecordAudit([event])

                        ' Commits the row locally only after the database write, the identity and
                        ' the timestamp are all in place.
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then
                            ' Broadcast the Inserted / Updated event
                            Broadcast([event], ID)
                        End If
                        ' OldId becomes the saved id. The next update uses it as @WhereId, and
                        ' IsTimeStampCurrent filters on it.
                        OldId = ID
                        mbIsNew = False
                        newResult.Result = IMethodResult.MethodResultStatus.Success
                    Catch ex As Exception
                        ' Any exception from the steps above is wrapped with a fixed message. The
                        ' flags after the failing line are not changed, so a failed insert stays
                        ' new.
                        newResult = New MethodResult("Error Saving Characteristic Type", ex)
                    End Try
                    result = newResult
                End If
        End Select

        Return result

    End Function

    ''' <summary>
    ''' Remote clients pass the whole checked-list update to the provider. Locally, checked entries
    ''' are handled first, then unchecked ones, and the first failing save or delete is returned at
    ''' once.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.PortalClientFacing
                ' Let the provider do the work
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return result
            Case Else
                ' CInt throws InvalidCastException for a parentId that cannot convert, before any
                ' record is touched.
                Dim localParentId As Integer = CInt(parentId)
                Dim filterArgs As New FilterArguments
                With filterArgs
                    ' Insert the checked elements
                    For Each iId As Integer In checkedValues
                        ' With the filter cleared, the existence test below does not depend on
                        ' iId. When it finds nothing, a new record is added and saved without
                        ' broadcasting events.
                        .ClearFilterParameters()
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            Dim result As IMethodResult = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next

                    ' Delete the unchecked elements
                    For Each iId As Integer In unCheckedValues
                        .ClearFilterParameters()
                        ' Each unchecked id that still exists is deleted by an id filter.
                        .Id("=") = iId
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete stays True on this object after the loop, and
                            ' DeleteRecord reads it later when deciding whether an already-deleted
                            ' record is skipped.
                            EnforceDelete = True
                            ' The two flags ask for no event broadcast and for warnings to be
                            ' ignored.
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            ' Adds nothing to the base value; SaveRecord reads it to skip saves that have no
            ' changes.
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Builds the SQL text first and then adds the value parameters shared by insert and update,
    ''' with the timestamp direction set by bIsInsert.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' The insert lists only the six writable columns. The identity and timestamp are generated by
    ''' the server and come back through the trailing SELECT, and CreatedDateTime is left out.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim sSql As New Text.StringBuilder
        sSql.Append("INSERT INTO [dbo].[CharacteristicType](")
        sSql.Append(FieldNames.CharacteristicTypeDescription)
        sSql.Append(", " & FieldNames.PriorityValue)
        sSql.Append(", " & FieldNames.IsDateFilter)
        sSql.Append(", " & FieldNames.DeletedDate)
        sSql.Append(", " & FieldNames.IsInwardsReceiptCharacteristic)
        sSql.Append(", " & FieldNames.IsSohCharacteristic)
        sSql.Append(") VALUES(")
        sSql.Append(" @CharacteristicTypeDescription")
        sSql.Append(", @PriorityValue")
        sSql.Append(", @IsDateFilter")
        sSql.Append(", @DeletedDate")
        sSql.Append(", @IsInwardsReceiptCharacteristic")
        sSql.Append(", @IsSohCharacteristic")
        ' SCOPE_IDENTITY() returns the identity created in this scope. The same batch reads the
        ' new row's timestamp into @ConcurTimeStamp, so a single round trip returns both values.
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CharacteristicType] WHERE CharacteristicTypeId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sSql.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from the base's SaveRecordUpdateSQLGet. The WHERE clause requires both
    ''' the loaded id and the loaded timestamp, so an update made after another user's save affects
    ''' zero rows, and SaveRecord reports a concurrency error.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim sSql As New Text.StringBuilder
        sSql.Append("UPDATE [dbo].[CharacteristicType] SET ")
        sSql.Append(SaveRecordUpdateSQLGet())
        sSql.Append(" WHERE CharacteristicTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Echoes the id into @ReturnId and reads the timestamp that the update just produced into
        ' @ConcurTimeStamp.
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CharacteristicType] WHERE CharacteristicTypeId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sSql.ToString)
        ' The target is OldId, the id as loaded, not the current ID value.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' The parameter names are the FieldNames constants, which match the @ names in the insert
    ''' text.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.CharacteristicTypeDescription, DbType.String, CharacteristicTypeDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.PriorityValue, DbType.Int32, PriorityValue)
        myDb.AddInParameter(myDbCommand, FieldNames.IsDateFilter, DbType.Boolean, IsDateFilter)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.IsInwardsReceiptCharacteristic, DbType.Boolean, IsInwardsReceiptCharacteristic)
        myDb.AddInParameter(myDbCommand, FieldNames.IsSohCharacteristic, DbType.Boolean, IsSohCharacteristic)
        ' The command is cast to SqlCommand to add the binary timestamp parameter, so this code
        ' needs SQL Server commands; any other command type throws InvalidCastException here.
        Dim dbParameterConcur = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' On insert there is no timestamp to compare yet, so the parameter only receives the
            ' new value.
            dbParameterConcur.Direction = ParameterDirection.Output
        Else
            ' On update the parameter carries the loaded timestamp into the WHERE clause and then
            ' receives the new one from the trailing SELECT.
            dbParameterConcur.Direction = ParameterDirection.InputOutput
            dbParameterConcur.Value = ConcurTimeStamp
        End If
        ' Filled by both batches, but SaveRecord reads it back only for inserts.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
#End Region

#Region "Validation"

    ''' <summary>
    ''' Checks the row on its own, without a database call. Each error is keyed by the field it
    ''' concerns.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim validationResults As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(CharacteristicTypeDescription) Then
            validationResults.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        ' For an Int32, Nothing means 0, so a priority of 0 counts as missing and 1 passes.
        If PriorityValue = Nothing Then
            validationResults.Add(New ValidateRecordResult(FieldNames.PriorityValue, "Priority Value must be specified."))
        End If

        Return validationResults
    End Function

    ''' <summary>
    ''' Adds database-based errors to the list passed in: a duplicate description, and a stale
    ''' timestamp.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        ' Test that no other record exists with the same description
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            .ClearFilterParameters()
            .CharacteristicTypeDescription("=") = CharacteristicTypeDescription
            ' Excludes the record being saved. A new record has ID 0, so every other row with the
            ' same description counts, and saving an unchanged existing record does not conflict
            ' with itself.
            .Id("<>") = ID
        End With
        If RecordCount(FilterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' An attempt was made to save an existing record
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."


    ''' <summary>
    ''' Returns true if the time stamp stored in the database matches that for the current record
    ''' Returns false if they don't match indicating that someone else has changed the database
    ''' </summary>
    Public Overloads Overrides Function IsTimeStampCurrent() As Boolean
        ' FieldNames.ConcurTimeStamp is a non-empty constant, so this early return is never taken
        ' for this type.
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            ' If there is no concur timestamp field then just return true
            Return True
        End If
        ' Concurrency check - other user deletes record whilst another has it open
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Filters on OldId and the timestamp held in the row, so the check compares against
            ' the record as it was loaded.
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

#End Region

#Region "Delete"

    ''' <summary>
    ''' Checks the id, hands remote clients to the provider, and locally runs: open, skip if already
    ''' deleted, pre-delete checks, children, delete, then audit and event. A failure at any step
    ''' returns that step's result through Finish.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Only a boxed Integer 0 matches Equals(0). A Long 0 or the string "0" passes on, and
        ' OpenRecord then turns it into 0 and fails.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.CharacteristicTypeId & " has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.PortalClientFacing
                ' Let the provider do the work
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        ' Broadcast the Deleted event
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return result
        End Select

        Dim mResult As IMethodResult

        Try
            ' Loads the record into this object, replacing whatever row it held before.
            mResult = OpenRecord(value)

            ' Check that this object is not attempting to delete a previously deleted record when DeletedDate has been defined
            If mResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            If Not mResult.Result = IMethodResult.MethodResultStatus.Success Then
                GoTo Finish
            End If

            ' Create all error messages first for related object(s) that may restrict the deletion unless the 'IgnoreWarnings' flag is set to true
            mResult = DeleteRecordOK(value, True)
            If Not mResult.Result = IMethodResult.MethodResultStatus.Success Then
                GoTo Finish
            End If

            mResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If Not mResult.Result = IMethodResult.MethodResultStatus.Success Then
                GoTo Finish
            End If

            ' Delete the record
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            ' The delete command is built from the id filter, and the Using block disposes it
            ' after execution.
            Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using
            ' Set only after the delete command has run without throwing.
            RecordIsDeleted = True

            DeleteRecordAudit()

            If broadCastEvents Then
                ' Broadcast the Deleted event
                Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            ' A SqlException with this Number is reported with the foreign-key constraint
            ' message, keeping the exception attached. Any other failure gets the generic delete
            ' message.
            If (TypeOf (ex) Is SqlClient.SqlException) AndAlso (CType(ex, SqlClient.SqlException).Number = 547) Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            mResult = New MethodResult("Error Deleting 'Characteristic Type' Record: " & ex.Message, ex)
        End Try
Finish:
        Return mResult

    End Function

    ''' <summary>
    ''' Does the checks without throwing exceptions - business objects may overload this method and not throw exceptions 
    ''' but instead set a message in the object supplied.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>Blank string or on error an error message</returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        ' The result starts as Failure. Remote clients ask the provider, which fills in the error
        ' and warning text.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failure)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.PortalClientFacing
                ' Let the provider do the work
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return result

        End Select

        ' The local branch adds no checks of its own; the If chain below is where errors or
        ' warnings would decide the result.
        Dim errorMessage As String = ClassNameAsWords
        errorMessage = String.Empty

        ' Put any other pre delete logic in here using the local copy of DbTransaction to conform with transaction requirements
        If Len(result.ErrorMessage) > 0 Then
            Return result
        ElseIf ignoreWarnings Then
            ' With warnings ignored, success is returned even if warning text is present.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        ElseIf Len(result.WarningMessage) > 0 Then
            Return result
        Else
            ' When no error or warning text has been set, the local branch ends in Success.
            result.Result = IMethodResult.MethodResultStatus.Success
            Return result
        End If
    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' Passes a fresh helper instance built from mSysArgs only, without this object's
        ' transaction.
        Return MyBase.DeleteRecordsByIds(New CharacteristicType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        ' The new filter holds only its default deleted-date parameter. The delete runs without
        ' events and without ignoring warnings.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' This type has no child records, so success is returned; DeleteRecord still calls it as one
    ''' step of the delete.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            ' there are no child objects to delete
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Characteristic Type", ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns filter arguments for the delete command 
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Works on a separate instance sharing this object's arguments and transaction, so this
    ''' object's own row is left untouched. Any failure to open or save throws
    ''' InvalidOperationException with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        ' FieldNames.DeletedDate is never empty, so this branch always runs.
        If Not FieldNames.DeletedDate.Length = 0 Then
            ' To re-activate a record with an effective end date then the record has to be modified
            '   1. Note the original delete date (less 1 minute)
            '   2. Edit the record (remove the end date)
            Dim newCharacteristicType As New CharacteristicType(mSysArgs, mDbTransaction)
            Dim res As IMethodResult
            res = newCharacteristicType.OpenRecord(value)
            If res.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(res.ErrorMessage)
            End If
            ' One minute before the stored deletion time: a record deleted at 10:30 passes 10:29
            ' to ReActivateChildRecords.
            Dim originalDeletedDate As Date = newCharacteristicType.DeletedDate.AddMinutes(-1)

            ' Through the DeletedDate setter this also clears RecordIsDeleted on that instance
            ' before it is saved.
            newCharacteristicType.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            res = newCharacteristicType.SaveRecord()
            If res.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(res.ErrorMessage)
            End If
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    ''' <summary>
    ''' This type has no child records to reactivate, so the body is empty.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub

#End Region

#Region "Fetch Lists as Objects"

    ''' <summary>
    ''' Runs the full-column select with the given filter and wraps each returned row in its own new
    ''' instance through OpenRecordByDataRow. The result goes into the implicit function-name
    ''' variable.
    ''' </summary>
    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of CharacteristicType)
        ListByFilterArguments = New List(Of CharacteristicType)

        Dim dat As DataTable
        Dim characteristicTypeItem As CharacteristicType

        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, FieldNames.OpenRecordSelect, String.Empty)
            dat = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each rowData As DataRow In dat.Rows
            characteristicTypeItem = New CharacteristicType(mSysArgs, mDbTransaction)
            characteristicTypeItem.OpenRecordByDataRow(rowData)
            ListByFilterArguments.Add(characteristicTypeItem)
        Next
    End Function

    ''' <summary>
    ''' Loads every record matching a default filter and returns them as a queryable over an
    ''' in-memory array. Any further LINQ on it runs against objects, not SQL.
    ''' </summary>
    Public Function CharacteristicTypes() As IQueryable(Of CharacteristicType)
        Return CharacteristicTypes(New FilterArguments)
    End Function

    Private Function CharacteristicTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of CharacteristicType)
        Dim listByFilterAri = New List(Of CharacteristicType)

        Dim dat As DataTable
        Dim characteristicTypeItem As CharacteristicType

        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, FieldNames.OpenRecordSelect, String.Empty)
            dat = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each rowData As DataRow In dat.Rows
            characteristicTypeItem = New CharacteristicType(mSysArgs, mDbTransaction)
            characteristicTypeItem.OpenRecordByDataRow(rowData)
            listByFilterAri.Add(characteristicTypeItem)
        Next
        Return listByFilterAri.ToArray().AsQueryable()
    End Function

    ''' <summary>
    ''' Passes Nothing as the filter instead of a new FilterArguments, so no default deleted-date
    ''' parameter is supplied to CreateCommand.
    ''' </summary>
    Public Function ListAsCharacteristicTypes() As List(Of CharacteristicType)
        Return ListAsCharacteristicTypes(Nothing)
    End Function

    Private Function ListAsCharacteristicTypes(ByVal filterArgs As IFilterArguments) As List(Of CharacteristicType)
        Dim characteristicTypeList As New List(Of CharacteristicType)

        Dim dat As DataTable
        Dim characteristicTypeItem As CharacteristicType

        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, FieldNames.OpenRecordSelect, String.Empty)
            dat = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each rowData As DataRow In dat.Rows
            characteristicTypeItem = New CharacteristicType(mSysArgs, mDbTransaction)
            characteristicTypeItem.OpenRecordByDataRow(rowData)
            characteristicTypeList.Add(characteristicTypeItem)
        Next
        Return characteristicTypeList
    End Function

    ''' <summary>
    ''' The base fetch returns an Object, which is cast to a DataTable. Each row is then loaded into
    ''' its own instance, as in the other list methods.
    ''' </summary>
    Public Function ListAsCharacteristicTypesWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of CharacteristicType)
        Dim characteristicTypeList As New List(Of CharacteristicType)

        Dim dat As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim characteristicTypeItem As CharacteristicType

        For Each rowData As DataRow In dat.Rows
            characteristicTypeItem = New CharacteristicType(mSysArgs, mDbTransaction)
            characteristicTypeItem.OpenRecordByDataRow(rowData)
            characteristicTypeList.Add(characteristicTypeItem)
        Next
        Return characteristicTypeList
    End Function

#End Region

#Region "Fetch Lists as DataTable"
    ''' <summary>
    ''' Only the id and description are selected, and the description gets a spaced alias for
    ''' display.
    ''' </summary>
    Private Const LIST_SQL = "SELECT CharacteristicTypeId, CharacteristicTypeDescription As [Characteristic Type Description] FROM [dbo].[CharacteristicType]"
    Private Const LIST_SQL_ORDER_BY = " ORDER BY CharacteristicTypeDescription"

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Remote clients get the provider's table. Locally, only the default query is supported, with
    ''' a WHERE clause built from the filter and sorted by description.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.PortalClientFacing
                ' Let the provider do the work
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim strSQL As String
        Dim strOrderBySQL As String
        Dim strGroupBySQL As String

        ' In VB, Select Case compares strings with =, where Nothing equals "", so an unset
        ' OptionalStringArgument also takes the default branch. Any other value throws
        ' NotImplementedException.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSQL = LIST_SQL
                strOrderBySQL = LIST_SQL_ORDER_BY
                strGroupBySQL = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim strWhereSql As String = CreateWhereFromArrayList(filterArgs)
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strWhereSql, strOrderBySQL, strGroupBySQL)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

    End Function

#End Region

#Region "Fetch Lists for Combo Controls"

    Public Overloads Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns id and description with the aliases ID and Description, sorted by description in
    ''' ascending order, for combo controls. Only the default query is supported.
    ''' </summary>
    Public Overloads Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim strSQL As String
        Dim strOrderBySQL As String
        Dim strGroupBySQL As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strGroupBySQL = ""
                strOrderBySQL = ""
                strSQL = "SELECT  " &
                         "[dbo].[CharacteristicType].CharacteristicTypeId As [ID], " &
                         "[dbo].[CharacteristicType].CharacteristicTypeDescription AS [Description] " &
                         "FROM [dbo].[CharacteristicType]"

                strOrderBySQL = " ORDER BY [dbo].[CharacteristicType].CharacteristicTypeDescription ASC"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim strWhereSql As String = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, strSQL, strWhereSql, strOrderBySQL, strGroupBySQL)
    End Function
#End Region

#Region "Fetch Lists with Customised Fields"

    ''' <summary>
    ''' Checks that a row's description is unique within a DataTable that is already loaded, without
    ''' a database call.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim controlledUniqueFields() As String = {DISPLAY_FIELDNAME}

        ' The field names are translated by GetMappedFieldNames before the comparison, so it uses
        ' the names the table actually has.
        controlledUniqueFields = GetMappedFieldNames(controlledUniqueFields)

        Return IsRecordUniqueInDataTable(datTable, row, controlledUniqueFields)
    End Function

#End Region

#Region "Fetch Lists"

    ''' <summary>
    ''' Fetch List
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>Returns a datatable for the grid's datasource</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        ' An empty ORDER BY leaves the sorting to the overload below.
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <param name="filterArgs"></param>
    ''' <param name="orderBySql"></param>
    ''' <returns>Returns a datatable for the grid's datasource</returns>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        Dim strSQL As String
        Dim strGroupBySQL As String

        ' A Nothing filter is replaced so that OptionalStringArgument can be read below; the
        ' replacement carries the default deleted-date parameter.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Select Case filterArgs.OptionalStringArgument

            Case ""
                ' The grid query selects every column except CreatedDateTime, each aliased to its
                ' display name.
                strSQL = "SELECT " &
                         "[dbo].[CharacteristicType].CharacteristicTypeId AS [ID], " &
                         "[dbo].[CharacteristicType].CharacteristicTypeDescription AS [Description], " &
                         "[dbo].[CharacteristicType].PriorityValue AS [Priority Value], " &
                         "[dbo].[CharacteristicType].IsDateFilter AS [Is Date Filter], " &
                         "[dbo].[CharacteristicType].DeletedDate AS [Deleted Date], " &
                         "[dbo].[CharacteristicType].IsInwardsReceiptCharacteristic AS [Is Inwards Receipt Characteristic], " &
                         "[dbo].[CharacteristicType].ConcurTimeStamp AS [Concur Time Stamp], " &
                         "[dbo].[CharacteristicType].IsSohCharacteristic AS [Is Soh Characteristic] " &
                         "FROM [dbo].[CharacteristicType] "
                strGroupBySQL = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim strWhereSql As String = CreateWhereFromArrayList(filterArgs)

        ' With dynamic columns there is no need to specify grouping and ordering again here in Client facing - it's taken care of with the cached columns
        Return FetchList(filterArgs, strSQL, strWhereSql, orderBySql, strGroupBySQL)

    End Function

#End Region

    ''' <summary>
    ''' Remote clients pass to the provider. Locally there are no named fetches, so every fetchName
    ''' throws NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.PortalClientFacing
                ' Let the provider do the work
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName

                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

                End Select
        End Select
    End Function

    ''' <summary>
    ''' Remote clients pass to the provider. Locally every methodName fails, returning False with a
    ''' message in errmsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.PortalClientFacing
                ' Let the provider do the work
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Same pattern for the DataSet overload: locally every fetchName returns False and sets
    ''' errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.PortalClientFacing
                ' Let the provider do the work
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False

                End Select
        End Select
    End Function

#Region "Fetch by Deleted Date"

    ''' <summary>
    ''' Each of the five helpers in this region adds DeletedDate &gt;= value to a new filter, which
    ''' also holds the default deleted-date parameter, and then calls the matching general method.
    ''' </summary>
    Public Function CharacteristicTypesByDeletedDate(ByVal value As Date) As IQueryable(Of CharacteristicType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return CharacteristicTypes(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsCharacteristicTypesByDeletedDate(ByVal value As Date) As List(Of CharacteristicType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsCharacteristicTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region " Custom Methods "

    ''' <summary>
    ''' Returns a map from id to description for rows whose IsDateFilter is 0. The SQL has no
    ''' DeletedDate condition.
    ''' </summary>
    Public Shared Function GetDictionary(sysArgs As ISystemArguments) As Dictionary(Of Int32, String)
        Dim sSQL As String
        sSQL = "
SELECT
CharacteristicTypeId, CharacteristicTypeDescription
FROM
CharacteristicType
WHERE
IsDateFilter = 0"
        ' The cast sits outside the Try, so an ISystemArguments that is not a SystemArguments
        ' throws InvalidCastException to the caller.
        Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = CType(sysArgs, SystemArguments).Db
        Try
            Dim cmd As System.Data.Common.DbCommand = db.GetSqlStringCommand(sSQL)
            ' Runs without a transaction, whatever transaction the caller may hold.
            Dim dt As IEnumerable(Of DataRow) = ExecuteDataTable(sysArgs, Nothing, cmd).AsEnumerable()
            Return dt.ToDictionary(Of Int32, String)(Function(dr) CInt(dr(0)), Function(dr) CStr(dr(1)))
        Catch ex As Exception
            ' Any failure is swallowed, including a DBNull description that CStr cannot convert,
            ' so callers must check for Nothing instead of catching an exception.
            Return Nothing
        End Try
    End Function

#End Region

    ''' <summary>
    ''' The column list is the same as FieldNames.OpenRecordSelect and the mDataTableInit columns;
    ''' all three must change together.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  CharacteristicTypeId, CharacteristicTypeDescription, PriorityValue, IsDateFilter, DeletedDate, CreatedDateTime, IsInwardsReceiptCharacteristic, ConcurTimeStamp, IsSohCharacteristic FROM [dbo].[CharacteristicType]"
    End Function

    ''' <summary>
    ''' Gets the row as a dictionary. Setting it copies the dictionary into the row, creating the
    ''' row first if there is none, and then works out OldId, mbIsNew and RecordIsDeleted from the
    ''' copied values.
    ''' </summary>
    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' These lines run after the copy so that they read the incoming values. For example, a
            ' dictionary whose CharacteristicTypeId is 0 gives OldId 0 and mbIsNew True.
            OldId = ID
            ' CType to Integer throws if the incoming id is DBNull.
            mbIsNew = CType(mDataRow(FieldNames.CharacteristicTypeId), Integer) = 0
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Builds the table that holds mDataRow. Its column defaults are what AddNew and InitDataRow
    ''' produce for a new record.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim dataColumn As DataColumn
            ' Case must be matching here for live server (a query to Field names enforces case)

            dataColumn = New DataColumn(FieldNames.CharacteristicTypeId, GetType(Int32))
            dataColumn.DefaultValue = 0
            .Columns.Add(dataColumn)

            dataColumn = New DataColumn(FieldNames.CharacteristicTypeDescription, GetType(String))
            dataColumn.DefaultValue = ""
            .Columns.Add(dataColumn)

            dataColumn = New DataColumn(FieldNames.PriorityValue, GetType(Int32))
            dataColumn.DefaultValue = 0
            .Columns.Add(dataColumn)

            dataColumn = New DataColumn(FieldNames.IsDateFilter, GetType(Boolean))
            dataColumn.DefaultValue = False
            .Columns.Add(dataColumn)

            dataColumn = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            ' A new row starts as not deleted, in line with the DeletedDate setter and
            ' RecordIsDeleted.
            dataColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(dataColumn)

            ' No default is set, so the creation time stays empty until AddNew sets it or a loaded
            ' row provides it.
            dataColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(dataColumn)

            dataColumn = New DataColumn(FieldNames.IsInwardsReceiptCharacteristic, GetType(Boolean))
            dataColumn.DefaultValue = False
            .Columns.Add(dataColumn)

            dataColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            dataColumn.DefaultValue = Nothing
            .Columns.Add(dataColumn)

            dataColumn = New DataColumn(FieldNames.IsSohCharacteristic, GetType(Boolean))
            dataColumn.DefaultValue = False
            .Columns.Add(dataColumn)

        End With
    End Sub

    ''' <summary>
    ''' The members take consecutive values from 0: Undefined is 0, Grade 1, Brand 3 and
    ''' HandlingUnitType 23. Adding a member in the middle shifts every value after it.
    ''' </summary>
    Public Enum CharacteristicTypeIndex
        Undefined
        Grade
        GrowerMarketer
        Brand
        Supplier
        Variety
        GrowingMethod
        PackType
        HandlingUnit
        PackDate
        ProductSize
        FruitLabel
        ItemBrand
        Produce
        ProductGroup
        SubVariety
        Packrun
        HarvestDate
        Season
        Customer
        CustomerGroup
        OrderDate
        DespatchDate
        HandlingUnitType
    End Enum

#Region "Field name definitions"
    ''' <summary>
    ''' Id and CharacteristicTypeId hold the same column name, so either can be used as the key.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Field
        ''' </summary>
        Public Const Id As String = "CharacteristicTypeId"
        ''' <summary>
        ''' Field
        ''' </summary>
        Public Const CharacteristicTypeId As String = "CharacteristicTypeId"
        ''' <summary>
        ''' Field
        ''' </summary>
        Public Const CharacteristicTypeDescription As String = "CharacteristicTypeDescription"
        ''' <summary>
        ''' Field
        ''' </summary>
        Public Const PriorityValue As String = "PriorityValue"
        ''' <summary>
        ''' Field
        ''' </summary>
        Public Const IsDateFilter As String = "IsDateFilter"
        ''' <summary>
        ''' Field
        ''' </summary>
        Public Const DeletedDate As String = "DeletedDate"
        ''' <summary>
        ''' Field
        ''' </summary>
        Public Const CreatedDateTime As String = "CreatedDateTime"
        ''' <summary>
        ''' Field
        ''' </summary>
        Public Const IsInwardsReceiptCharacteristic As String = "IsInwardsReceiptCharacteristic"
        ''' <summary>
        ''' Field
        ''' </summary>
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Field
        ''' </summary>
        Public Const IsSohCharacteristic As String = "IsSohCharacteristic"

        ''' <summary>
        ''' Returns nine names in the order of mDataTableInit and OpenRecordSelect. Id is left out
        ''' because it repeats CharacteristicTypeId.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {CharacteristicTypeId, CharacteristicTypeDescription, PriorityValue, IsDateFilter, DeletedDate, CreatedDateTime, IsInwardsReceiptCharacteristic, ConcurTimeStamp, IsSohCharacteristic}
        End Function


        ''' <summary>
        ''' The select the list methods pass to CreateCommand, with the filter's WHERE clause added
        ''' to it.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  CharacteristicTypeId, CharacteristicTypeDescription, PriorityValue, IsDateFilter, DeletedDate, CreatedDateTime, IsInwardsReceiptCharacteristic, ConcurTimeStamp, IsSohCharacteristic FROM [dbo].[CharacteristicType]"

    End Class
#End Region

#Region "FilterArguments"
    ''' <summary>
    ''' Each property records a filter on one column, with the table name, DbType and comparison
    ''' operator. Its getter returns the stored value, or the given default when none has been set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            ' Every instance starts with the deleted-date parameter, including those that
            ' ClearFilterParameters is later called on.
            MyBase.AddDefaultDeletedDateParameter(CharacteristicType.TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        ''' <summary>
        ''' Filter
        ''' </summary>
        Default Public Property Id(ByVal arithOperator As String) As Int32
            Get
                Return GetFilterValue(Of Int32)(CharacteristicType.TABLE_NAME, FieldNames.CharacteristicTypeId, 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(CharacteristicType.TABLE_NAME, FieldNames.CharacteristicTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter
        ''' </summary>
        Public Property CharacteristicTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(CharacteristicType.TABLE_NAME, CharacteristicType.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                ' The description value is passed as DbType.AnsiString.
                SetFilter(CharacteristicType.TABLE_NAME, CharacteristicType.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter
        ''' </summary>
        Public Property PriorityValue(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(CharacteristicType.TABLE_NAME, FieldNames.PriorityValue, 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(CharacteristicType.TABLE_NAME, FieldNames.PriorityValue, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter
        ''' </summary>
        Public Property IsDateFilter(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(CharacteristicType.TABLE_NAME, FieldNames.IsDateFilter, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(CharacteristicType.TABLE_NAME, FieldNames.IsDateFilter, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Returns the default Date when no deleted-date filter value has been set.
                Return GetFilterValue(Of Date)(CharacteristicType.TABLE_NAME, FieldNames.DeletedDate, #12:00:00 AM#)
            End Get
            Set(ByVal value As Date)
                SetFilter(CharacteristicType.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(CharacteristicType.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter
        ''' </summary>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(CharacteristicType.TABLE_NAME, FieldNames.CreatedDateTime, #12:00:00 AM#)
            End Get
            Set(ByVal value As Date)
                SetFilter(CharacteristicType.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(CharacteristicType.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter
        ''' </summary>
        Public Property IsInwardsReceiptCharacteristic(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(CharacteristicType.TABLE_NAME, FieldNames.IsInwardsReceiptCharacteristic, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(CharacteristicType.TABLE_NAME, FieldNames.IsInwardsReceiptCharacteristic, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' Used by IsTimeStampCurrent to match the stored timestamp against the one held in
                ' the row.
                Return GetFilterValue(Of Byte())(CharacteristicType.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value() As Byte)
                SetFilter(CharacteristicType.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter
        ''' </summary>
        Public Property IsSohCharacteristic(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(CharacteristicType.TABLE_NAME, FieldNames.IsSohCharacteristic, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(CharacteristicType.TABLE_NAME, FieldNames.IsSohCharacteristic, DbType.Boolean, value, arithOperator)
            End Set
        End Property

    End Class
#End Region

End Class
