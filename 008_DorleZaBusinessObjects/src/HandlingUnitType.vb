' Maps one row of the HandlingUnitType table onto a business object whose fields all live in a
' single DataRow, mDataRow, with the columns built in mDataTableInit. Call AddNew, OpenRecord or
' the RecordData setter before reading properties, because each property reads and writes that row
' directly. SaveRecord validates the row, then runs an INSERT or an UPDATE guarded by the row's
' concurrency timestamp, and reads the new id and timestamp back into the row. DeleteRecord
' reopens the record, checks it, deletes HandlingUnit children and only then deletes the row
' itself. For the Mobility and Rich client types, most operations skip this SQL and hand the
' object to mSysArgs.DalvaVanProvider. The nested FilterArguments class builds the column filters
' used by every query, and FieldNames holds the column names.
Imports System.Text
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces


''' -----------------------------------------------------------------------------
''' Project	 : DorleZa.BusinessObjects
''' Class	 : HandlingUnitType
''' -----------------------------------------------------------------------------
''' <summary>
''' Business object for a handling unit type
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
<DataContract()> _
Public Class HandlingUnitType : Inherits BaseBusinessClass : Implements ICharacteristicType

    ''' <summary>
    ''' The same text is both the Description property name and its column name, which is why
    ''' GetPropertysFieldName can match it as a property name and the DataRow can index by it as a
    ''' column name.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "HandlingUnitTypeDescription"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon and returned by DisplayClassName, so it supplies
    ''' the class name shown in delete messages.
    ''' </summary>
    Public Const ClassNameToText As String = "Handling Unit Type"
    ''' <summary>
    ''' Used as the table key for every filter, for the RadPropertyKey attributes and as the column
    ''' prefix in the combo and FetchList SQL, so all of them must agree on this exact bracketed
    ''' text.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[HandlingUnitType]"

    ' An override option, set to True, to skip any checks to database uniqueness constraints, if they exist.
    '  This might be set to True in a routine which is performing a controlled update of existing field values
    '  where the unique constraint may not be properly adhered to during the process, although the existing
    '  data does adhere.
    Public SkipDbUniquesness As Boolean

    ' Used when Concur Timestamps are enabled
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Columns are aliased to user-facing headings, except the Id column, which keeps its name so a
    ''' list can bind it through ValueMember.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT HandlingUnitTypeId, HandlingUnitTypeCode As [Handling Unit Type Code], HandlingUnitTypeDescription As [Handling Unit Type Description] FROM [dbo].[HandlingUnitType]"
    ''' <summary>
    ''' Added after the WHERE clause that Data.CreateCommand builds in ListAsDataTable, so list rows
    ''' come back sorted by description.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY HandlingUnitTypeDescription"

    ''' <summary>
    ''' Returns the nested type, so base-class code that builds filters on this object gets this
    ''' table's column mapping and the default DeletedDate parameter added in its constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New HandlingUnitType.FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property name from a filter expression into its column name, for example ID
    ''' becomes HandlingUnitTypeId. Only the seven names listed are accepted. Any other member,
    ''' including HandlingUnits, throws NotSupportedException instead of producing SQL with an
    ''' unknown column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Dim fieldName As String
        Select Case m.Name
            Case "ID" : fieldName = "HandlingUnitTypeId"
            Case "HandlingUnitTypeCode" : fieldName = "HandlingUnitTypeCode"
            Case DISPLAY_FIELDNAME : fieldName = "HandlingUnitTypeDescription"
            Case "DeletedDate" : fieldName = "DeletedDate"
            Case "CreatedDateTime" : fieldName = "CreatedDateTime"
            Case "ConcurTimeStamp" : fieldName = "ConcurTimeStamp"
            Case "ProductionModifier" : fieldName = "ProductionModifier"
            Case Else
                Throw New NotSupportedException("Using the property '" & _
                    m.Name & "' in filter expressions is not supported.")
        End Select
        Return fieldName

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Determines whether the current object has generic UI implemented
    ''' </summary>
    ''' <value></value>
    ''' <remarks>
    ''' This generally should be set to True in most cases if not implemented since
    ''' this object will be constructed by other classes that have generic UI implemented
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            ' If you set this True you must implement the RecordData property below.
            ' Also, the class must have been generated with DeletedDate implemented if you will use
            ' integrated soft-delete functionality.
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns UniqueDescription, so any list or combo that displays the object through ToString
    ''' shows the code.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' Must be a unique display representation of the object
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The builder is still empty when the separator check runs, so the result is exactly
    ''' HandlingUnitTypeCode. For example, code "PAL" gives "PAL".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim stb As New System.Text.StringBuilder

            If stb.Length > 0 Then stb.Append(", ")
            stb.Append(HandlingUnitTypeCode)

            Return stb.ToString

        End Get
    End Property

    ' Used when seeking the current instance of this object
    Public Overrides ReadOnly Property FindMember() As String
        Get
            ' Default Unique Identifier for FindMember is "Code". Some objects have other identifiers
            Return "HandlingUnitTypeCode"
        End Get
    End Property

    ' Used when ValueMember display and working with a list of this object, should reference it's primary key if is possible. (may be overridden)
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            ' Same column as ValueMember, so the key used for binding and the key used for saving
            ' never differ.
            Return "HandlingUnitTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "HandlingUnitTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 rather than DBNull, so callers that apply CInt(ID), such as HandlingUnits,
    ''' DeleteChildren and ValidateRecordUsingDatabase, get 0 for a record that has not been saved.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("HandlingUnitTypeId")) Then Return 0
            Return mDataRow("HandlingUnitTypeId")
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, and the getter above turns either back
            ' into 0.
            If Value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("HandlingUnitTypeId") = System.DBNull.Value
            Else
                mDataRow("HandlingUnitTypeId") = Value
            End If
        End Set
    End Property

    ' Test for other possible lookup fields
    <DisplayName("Code")> _
    <RadPropertyKey(TABLE_NAME, "HandlingUnitTypeCode")> _
    <StringLength(10)> _
    <Required(ErrorMessage:="Code is required")> _
    Public Property HandlingUnitTypeCode() As String
        Get
            ' Returns the raw column value. The column defaults to an empty string, so a fresh row
            ' gives "" and not Nothing.
            Return mDataRow("HandlingUnitTypeCode")
        End Get
        Set(ByVal Value As String)
            ' Null becomes an empty string and anything else is trimmed, so "  PAL " is stored as
            ' "PAL". A code of only spaces therefore becomes "" and fails ValidateRecord. Input to
            ' OpenRecordByHandlingUnitTypeCode is not trimmed, so " PAL" there will not match this
            ' stored value.
            If String.IsNullOrEmpty(value) Then
                mDataRow("HandlingUnitTypeCode") = String.Empty
            Else
                mDataRow("HandlingUnitTypeCode") = Trim(value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored exactly like the code, null becoming empty and other values trimmed, with a
    ''' 50-character limit declared through the StringLength attribute.
    ''' </summary>
    <DisplayName("Description")> _
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)> _
    <StringLength(50)> _
    <Required(ErrorMessage:="Description is required")> _
    Public Property HandlingUnitTypeDescription() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            If String.IsNullOrEmpty(value) Then
                mDataRow(DISPLAY_FIELDNAME) = String.Empty
            Else
                mDataRow(DISPLAY_FIELDNAME) = Trim(value)
            End If
        End Set
    End Property

    ' Soft Deleted Date Property - used for most classes
    '  Assumes that DeletedDate is ALWAYS returned from the database otherwise UNDELETE code must 
    '  be modified as appropriate.
    <DisplayName("Deleted Date")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
    Public Property DeletedDate() As DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As DateTime)
            ' DateTime.MinValue, the default for an unset Date, is turned into
            ' Constants.EmptyDateValue, so "not deleted" has one stored form. RecordIsDeleted
            ' follows from the final value: EmptyDateValue means not deleted, and any other date
            ' means deleted.
            If Value = DateTime.MinValue Then Value = Constants.EmptyDateValue
            RecordIsDeleted = IIf(Value = Constants.EmptyDateValue, False, True)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    <DisplayName("Created Date Time")> _
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' A row created without AddNew leaves this column as DBNull, because the column has no
            ' default. That case returns Nothing, which for a Date is its zero value. The INSERT
            ' column list leaves this column out, so the time AddNew sets is never written by this
            ' class's insert.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return mDataRow("CreatedDateTime")
        End Get
    End Property

    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' The value loaded with the record travels as the UPDATE's timestamp parameter, and
            ' SaveRecord overwrites it with the value the database returns.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    ''' <summary>
    ''' The column defaults to 0 and ValidateRecord rejects 0, so a new record cannot be saved until
    ''' this is set to a nonzero amount, for example 1.25.
    ''' </summary>
    <DisplayName("Production Modifier")> _
    <RadPropertyKey(TABLE_NAME, "ProductionModifier")> _
    <Required(ErrorMessage:="Production Modifier is required")> _
    <StringLength(12)> _
    Public Property ProductionModifier() As Decimal
        Get
            Return mDataRow("ProductionModifier")
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("ProductionModifier") = Value
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Child Objects - generate property below for each child list
    ''' </summary>
    ''' <remarks>
    ''' Exclude this section if there are no related child object types
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property HandlingUnits() As List(Of HandlingUnit)
        Get
            ' Builds a new HandlingUnit object and runs its query on every read, sharing this
            ' object's transaction, so repeated reads each hit the database and return separate
            ' lists.
            Dim chd As New HandlingUnit(mSysArgs, mDbTransaction)
            Return chd.ListAsHandlingUnitsByHandlingUnitTypeId(CInt(ID), CreatedDateTime)

        End Get
    End Property
    ''' <summary>
    ''' Resets the object for an insert. CreateDataRow supplies the column defaults (Id 0, empty
    ''' strings, ProductionModifier 0), and DeletedDate is set to EmptyDateValue to match
    ''' RecordIsDeleted = False. mbIsNew makes the next SaveRecord choose the INSERT command, and
    ''' OldId 0 keeps any UPDATE path from targeting the old row.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        ' Set Default DeletedDate
        mDataRow("DeletedDate") = Constants.EmptyDateValue

        ' Note: Parent Ids are NOT initialised here and should be set separately
    End Sub

    ''' <summary>
    ''' Keeps every field value but makes the next SaveRecord insert a copy. The copy keeps the
    ''' source's code, and the uniqueness check excludes only Id 0, so copying record 7 with code
    ''' "PAL" is rejected until the code is changed.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("HandlingUnitTypeId") = 0
    End Sub


    Public Overloads Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull returns False without a query. Any other value goes through CInt, so "12" is
        ' accepted and non-numeric text throws.
        If IsDBNull(value) Then Return False

        Dim filterArgs As New HandlingUnitType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Takes a blank row from a fresh instance's table, so the template has every column and
    ''' default, and passes it with all seven field names to the base overload.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim newRow As DataRow = New HandlingUnitType(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, newRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Fixes the base generic lookup to Integer, the type of the Int32 key column.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' An id of 0 returns a Warning without querying. CInt means a non-numeric value throws instead
    ''' of returning a result.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New HandlingUnitType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)

        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Looks the record up by code, the key that ValidateRecordUsingDatabase keeps unique, using
    ''' the default "=" operator.
    ''' </summary>
    Public Function OpenRecordByHandlingUnitTypeCode(ByVal handlingUnitTypeCode As String) As IMethodResult
        ' Opens Handling Unit Type by Unique Key
        Dim filterArgs As New HandlingUnitType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .HandlingUnitTypeCode = handlingUnitTypeCode
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Checks whether a record exists based on the unique  key
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Function RecordExistsForHandlingUnitTypeCode(ByVal handlingUnitTypeCode As String) As Boolean
        ' Check for existence in database
        Dim filterArgs As New HandlingUnitType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .HandlingUnitTypeCode = handlingUnitTypeCode
        End With

        ' Goes through the public RecordExists overload, so the base class decides what counts as
        ' existing for this code filter.
        Return RecordExists(filterArgs)

    End Function


    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Runs in this order: delegate for Mobility and Rich clients; validate; skip when unchanged;
    ''' execute the command; store the new id and timestamp; audit; accept changes; broadcast; mark
    ''' the record saved. Success, validation errors, no rows affected and exceptions all come back
    ''' as a MethodResult rather than as thrown errors.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim rslt As New MethodResult

        Dim action As IObjectEvents.zalbeRexAction
        ' The Add or Modify action is fixed before saving, because mbIsNew is cleared at the end
        ' and both the audit and the broadcast need the action from before the save.
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Add
        Else
            action = IObjectEvents.zalbeRexAction.Modify
        End If

        ' Mobility and Rich clients hand the whole object to the provider and return at once. No
        ' local validation, audit or AcceptChanges runs on that path, and mbIsNew is not cleared
        ' there. Every other client type falls through to the SQL path below.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobility, ISystemArguments.ClientTypeIndex.Rich
                Dim result As New MethodResult

                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.FatalError
                End If

                Return result

        End Select

        ' Cleared first so that it is True afterwards only when the statement affected no rows.
        ReOpenRequired = False

        ' Field checks and database checks fill the same list, so the caller sees every problem at
        ' once. The database queries run even when a field check has already failed.
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errors)

        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' The check comes after validation, so an invalid record with no changes still reports its
        ' errors instead of succeeding.
        If Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        ' Attempt processing of data
        Try
            ' mbIsNew chooses INSERT or UPDATE and also decides whether the timestamp parameter is
            ' output-only or input-output.
            Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            Dim numRows As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
            ' An UPDATE matches only when both the id and the loaded timestamp still match. A row
            ' that another user changed or deleted therefore gives 0 rows, and ReOpenRequired
            ' tells the caller to reload before retrying.
            If numRows = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.NoRowsAffected)
            End If

            ' ReturnId is filled by the SCOPE_IDENTITY assignment in the INSERT batch, and writing
            ' it back lets the following OldId = ID turn later saves into updates.
            If mbIsNew Then
                ' Set the primary key of the newly saved record
                mDataRow("HandlingUnitTypeId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
            End If

            If Not "ConcurTimeStamp".Length = 0 Then
                ' Saves the new row version, so a second save from this same object passes the
                ' timestamp check and the WHERE clause instead of reporting a concurrency
                ' conflict.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
            End If

            ' Runs before AcceptChanges, while the DataRow still holds both its original and
            ' current values. AcceptChanges then discards the original version.
            SaveRecordAudit(action)

            mDataRow.AcceptChanges()

            If broadCastEvents Then Broadcast(action, ID)

            'Space for processing in derived classes
            OldId = ID
            ' From here OldId holds the saved id, so the next SaveRecord builds an UPDATE whose
            ' WHERE uses this id.
            mbIsNew = False

            rslt.Result = IMethodResult.MethodResultStatus.Success

        Catch ex As Exception
            ' An exception skips the state updates above, so mbIsNew and OldId keep their earlier
            ' values and a retry runs the same kind of statement again.
            rslt = New MethodResult("Error Saving Handling Unit Type", ex)
        End Try

        Return rslt

    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        ' ie   DO NOT MODIFY THIS ROUTINE for cascade objects

        Dim cId As Integer = CInt(parentId)

        ' Mobility and Rich clients pass every argument to the provider, and its return value
        ' alone decides Success or FatalError.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobility, ISystemArguments.ClientTypeIndex.Rich
                Dim result As New MethodResult

                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.FatalError
                End If

                Return result

        End Select

        Dim value As Integer
        Dim filterArgs As New HandlingUnitType.FilterArguments

        ' Check for new values
        For i As Integer = 0 To checkedValues.Length - 1
            value = checkedValues(i)
            With filterArgs
                .ClearFilterParameters()
            End With

            If Not RecordExists(filterArgs) Then
                ' Create new record with these values

                AddNew()
                Dim result As IMethodResult = SaveRecord(False)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
            End If
        Next

        ' Check for records to be removed
        For i As Integer = 0 To unCheckedValues.Length - 1
            ' Each unchecked id that still exists is deleted with EnforceDelete forced on. The
            ' first failure returns at once, leaving earlier deletions done.
            value = unCheckedValues(i)
            With filterArgs
                .ClearFilterParameters()
                .Id = value
            End With

            If RecordExists(filterArgs) Then
                ' Delete this record
                EnforceDelete = True ' force a delete, irrespective of deleted date
                ' EnforceDelete is not reset after this loop, so it stays True on this instance
                ' for any later DeleteRecord call.
                Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
            End If
        Next

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return Mybase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Command creation and parameter binding are split. The statement follows mbIsNew while the
    ''' parameters follow bIsInsert; SaveRecord passes mbIsNew for both, so the two agree. The
    ''' result is returned through the function name.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        'Created here so that child classes can modify the saved fields or stored procedure
        If mbIsNew Then

            ' Create the command object for an INSERT operation.
            SaveRecordDbCommandCreate = CreateInsertDbCommand(myDb)
        Else
            ' Create the command object for an UPDATE operation. 
            SaveRecordDbCommandCreate = CreateUpdateDbCommand(myDb)
        End If

        ' Creates the parameters for the command object and 
        ' initializes the appropriate values for each insert/update
        SaveRecordDbCommandCreateAddParameters(myDb, SaveRecordDbCommandCreate, bIsInsert)

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

        Dim sSQL As New StringBuilder
        ' The Id, CreatedDateTime and ConcurTimeStamp columns are left out, so the database
        ' supplies their values on insert.
        sSQL.Append("INSERT INTO [dbo].[HandlingUnitType](")

        sSQL.Append("HandlingUnitTypeCode")

        sSQL.Append(", HandlingUnitTypeDescription")

        sSQL.Append(", DeletedDate")

        sSQL.Append(", ProductionModifier")
        sSQL.Append(") VALUES(")

        sSQL.Append(" @HandlingUnitTypeCode")
        sSQL.Append(", @HandlingUnitTypeDescription")
        sSQL.Append(", @DeletedDate")
        sSQL.Append(", @ProductionModifier")

        ' SCOPE_IDENTITY gives the identity created in this batch's scope. It is used both as the
        ' new id and to find the row whose new timestamp is read into the output parameter.
        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[HandlingUnitType] WHERE HandlingUnitTypeId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sSQL.ToString)

    End Function

    ''' <summary>
    ''' The SET list comes from the base class's SaveRecordUpdateSQLGet. The WHERE clause requires
    ''' the loaded timestamp, and the trailing SELECT reads the row's new timestamp back through the
    ''' same parameter.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        Dim sSQL As New StringBuilder
        sSQL.Append("UPDATE [dbo].[HandlingUnitType] SET ")
        sSQL.Append(SaveRecordUpdateSQLGet)
        sSQL.Append(" WHERE HandlingUnitTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[HandlingUnitType] WHERE HandlingUnitTypeId=@WhereId")

        Dim cmd As DbCommand = myDb.GetSqlStringCommand(sSQL.ToString)

        ' OldId, not the current ID, finds the row. A record loaded as id 7 is updated as id 7
        ' even if its ID property was changed afterwards.
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)

        Return cmd

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' Parameter names match the column names, so the same names serve the INSERT placeholders
        ' written in CreateInsertDbCommand.
        myDb.AddInParameter(myDbCommand, "HandlingUnitTypeCode", DbType.String, HandlingUnitTypeCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, HandlingUnitTypeDescription)

        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        myDb.AddInParameter(myDbCommand, "ProductionModifier", DbType.Decimal, ProductionModifier)

        ' Added directly on SqlCommand, so this command must come from the SQL Server client. For
        ' an insert the parameter only returns the new timestamp. For an update it also carries
        ' the loaded timestamp into the WHERE clause.
        Dim p As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        If bIsInsert Then
            p.Direction = ParameterDirection.Output
        Else
            p.Direction = ParameterDirection.InputOutput
            p.Value = ConcurTimeStamp
        End If

        ' Read by SaveRecord only after an insert. On update the batch sets it to @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Validate the current property values
    ''' </summary>
    ''' <remarks>
    ''' Returns a list of fieldnames and validation errors
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Checks fields only, with no database access. A whitespace-only code has already been
        ' trimmed to "" by its setter and fails here. ProductionModifier counts as missing only
        ' when it is exactly 0, so 0.01 or -1 pass.
        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(HandlingUnitTypeCode) Then errors.Add(New ValidateRecordResult("HandlingUnitTypeCode", "Code must be specified."))
        If String.IsNullOrEmpty(HandlingUnitTypeDescription) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        If ProductionModifier = 0 Then errors.Add(New ValidateRecordResult("ProductionModifier", "Production Modifier must be specified."))
        ' CreatedDateTime is handled by the Property CreatedDateTime

        Return errors
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Validate any fields specified by unique indexes
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        ' Counts other rows with the same code. For a new record the id is 0, so "<> 0" compares
        ' against every row. For record 7 the check excludes record 7 itself.
        Dim filterArgs As New HandlingUnitType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .HandlingUnitTypeCode = HandlingUnitTypeCode
            .Id("<>") = CInt(ID)
        End With
        If RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult("HandlingUnitTypeCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

        ' Adds a concurrency error before any SQL runs. The UPDATE's WHERE clause repeats the same
        ' check when the statement executes.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Builds a filter on OldId and the timestamp currently held in the row, and the base overload
    ''' decides from it whether the stored row still has that timestamp.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim filterArgs As New HandlingUnitType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterArgs)

    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Object.Equals on the boxed value matches only an Integer 0, so a Long 0 or the string
        ' "0" does not stop the delete here.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to delete " & ClassNameAsWords & " & record where HandlingUnitTypeId has not been specified.")

        ' Mobility and Rich clients delegate the whole delete, passing EnforceDelete. None of the
        ' local steps below, such as reopening, child deletion or auditing, run on that path.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobility, ISystemArguments.ClientTypeIndex.Rich
                Dim result As New MethodResult

                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Remove, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.FatalError
                End If

                Return result

        End Select

        Dim rslt As IMethodResult
        Try
            ' Before deleting, open the record to be deleted in order to 
            '  get the value of the timestamp for concurrency control in the delete
            rslt = OpenRecord(value)
            If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
                Return rslt
            End If
            ' SoftDelete: The following line should be used where the
            '  Record Deleted Date is a required field (ie in most circumstances)
            If DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                ' When the loaded DeletedDate is earlier than the server date and no enforced
                ' delete was requested, the method returns Success without touching the row or its
                ' children.
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            ' check if delete allowed
            rslt = DeleteRecordOK(value, True)
            ' DeleteRecordOK is called with ignoreWarnings True, so only errors can stop the
            ' delete at this step.
            If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
                Return rslt
            End If

            ' Children are removed before the parent. If that fails, the parent row is left
            ' untouched.
            rslt = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
                Return rslt
            End If

            Dim filterArgs As New HandlingUnitType.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)

            End With

            ' CreateDeleteDbCommand, from the base class, decides the SQL that runs. Its
            ' affected-row count is not checked, so RecordIsDeleted is set below even if no row
            ' matched.
            Using cmd As DbCommand = CreateDeleteDbCommand(filterArgs)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
            End Using

            RecordIsDeleted = True ' Used when Soft Delete utilised. If DeletedDate is NOT Nullable

            DeleteRecordAudit()

            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.Remove, value)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            If TypeOf ex Is SqlClient.SqlException Then
                ' Only SqlExceptions with this exact Number are reported as foreign-key
                ' conflicts. Every other exception falls through to the generic message below.
                If CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                    ' SQL Server reports constraint conflicts as error 547, and this case gets a
                    ' tailored constraint message in place of the generic one.
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If

            Return New MethodResult("Error Deleting 'Handling Unit Type' Record: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Outside the Mobility and Rich path, the result starts as a Warning with no messages. So
    ''' ignoreWarnings True returns Success at once, and ignoreWarnings False also reaches Success
    ''' because there is no warning text.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim rslt As New MethodResult(IMethodResult.MethodResultStatus.Warning)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobility, ISystemArguments.ClientTypeIndex.Rich
                ' The provider fills the error and warning messages through the result object, and
                ' its return value alone decides Success or Warning.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, rslt.ErrorMessage, rslt.WarningMessage, ignoreWarnings) Then
                    rslt.Result = IMethodResult.MethodResultStatus.Success
                Else
                    rslt.Result = IMethodResult.MethodResultStatus.Warning
                End If

                Return rslt

        End Select

        Dim sClassName As String = ClassNameAsWords

        ' Confirm No errors reported
        If Len(rslt.ErrorMessage) > 0 Then
            Return rslt
        End If

        ' Treat Warning messages as errors and do not proceed with delete, unless ignoring warnings.
        If ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        If Len(rslt.WarningMessage) > 0 Then

            Return rslt

        End If

        ' No Warnings, process delete
        rslt.Result = IMethodResult.MethodResultStatus.Success
        Return rslt

    End Function


    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

        ' Passes a new instance built from mSysArgs alone as the object the base routine works
        ' with, for the given ids.
        Return DeleteRecordsByIds(New HandlingUnitType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function


    ''' <summary>
    ''' The FilterArguments is not cleared, so the default DeletedDate parameter added by its
    ''' constructor stays in force. Events are not broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New HandlingUnitType.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Delete all child objects associated with this record
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' The child object copies this instance's EnforceDelete, so an enforced parent delete is
        ' also enforced on its HandlingUnit rows.
        Try
            ' Remove Child entries for deleted record
            Dim result As IMethodResult = New HandlingUnit(mSysArgs, mDbTransaction) With {.EnforceDelete = EnforceDelete
                }.DeleteRecordsByHandlingUnitTypeId(CInt(value), broadCastEvents, ignoreWarnings)

            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            ' Exceptions come back as an error result, so DeleteRecord sees a failure and stops
            ' before deleting the parent.
            Return New MethodResult("Error deleting child records for Handling Unit Type", ex)
        End Try

    End Function

    Private Function GetDeleteFilterArguments() As HandlingUnitType.FilterArguments
        Dim filterArgs As New HandlingUnitType.FilterArguments
        ' override any parent defaults
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Works on a separate instance, so this object's own DataRow is not changed. If saving the
    ''' parent fails, an ApplicationException stops the method before any child is touched.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Return

        ' Reactivate the record identified by the specified filterArgs
        ' This routine should only be called if the record was created through a Soft Delete
        ' process and ReActivate is called to re-instate the originally deleted object
        Dim unitType As New HandlingUnitType(mSysArgs, mDbTransaction)
        Dim rslt As IMethodResult = unitType.OpenRecord(value)
        If rslt.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(rslt.ErrorMessage)
        ' Moves the cutoff one minute earlier, so a parent deleted at 10:00 passes 09:59 to the
        ' child query. Child rows stamped during the same delete then fall inside the range.
        Dim originalDeletedDate As Date = unitType.DeletedDate.AddMinutes(-1) ' allow a small window to select our records
        unitType.DeletedDate = Constants.EmptyDateValue
        rslt = unitType.SaveRecord()  ' Save the updated record
        If rslt.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(rslt.ErrorMessage)

        ' Now ReActivate any relevant child entities
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        Dim child As New HandlingUnit(mSysArgs, mDbTransaction)
        ' Lists children of this type by id and the adjusted cutoff, then reactivates each child
        ' through its own ReActivateRecord, so each child's reactivation is handled by the
        ' HandlingUnit class.
        Dim children As List(Of HandlingUnit) = child.ListAsHandlingUnitsByHandlingUnitTypeId(CInt(value), originalDeletedDate)
        For Each c As HandlingUnit In children
            c.ReActivateRecord(c.ID)
        Next
        ' Do for each relevant child object (if at ALL necessary)
        ' ie Typically this would ONLY return the child record deleted on the basis of the parent ID
        '    being deleted
        ' If the child object can also be deleted independently, then it should NOT be undeleted here since
        '  this will create an inconsistency as it assumes the child object should be reinstated
        ' A child object should only be undeleted here if it is not likely to be deleted in its own right
        ' and only where the child object has no other children other than its own NON-undeletable children

    End Sub

    ''' <summary>
    ''' A new FilterArguments brings its constructor's default DeletedDate parameter. The rows are
    ''' loaded into a list first, so LINQ applied to the result filters in memory, not in SQL.
    ''' </summary>
    Public Function HandlingUnitTypes() As IQueryable(Of HandlingUnitType)
        Return HandlingUnitTypes(New HandlingUnitType.FilterArguments)
    End Function

    Private Function HandlingUnitTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of HandlingUnitType)
        Dim lst As New List(Of HandlingUnitType)
        Dim sSQL, sWhere As String
        ' The same seven columns as GetOpenRecordSelect, so OpenRecordByDataRow can fill every
        ' field of each new object.
        sSQL = "SELECT  HandlingUnitTypeId, HandlingUnitTypeCode, HandlingUnitTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProductionModifier FROM " & TABLE_NAME
        sWhere = String.Empty

        Dim dat As DataTable
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row As DataRow In dat.Rows
            ' Each row becomes its own object sharing this transaction, so the objects can be
            ' saved independently.
            Dim obj As New HandlingUnitType(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            lst.Add(obj)
        Next

        Return lst.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        ' Return a datatable representation of this object
        Return ListAsDataTable(New FilterArguments)
    End Function


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Will simply execute and return the resultset from the sql statements which can
    ''' optionally be specified in the FilterArguments
    ''' </summary>
    ''' <remarks>
    ''' Developer is responsible for ensuring the any SQL passed in relates to this
    ''' instance and has special characters replaced with the appropriate data type safe
    ''' parameters (eg single quotes replaced with the text string ''' ''')
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim SELECT_SQL As String
        Dim ORDER_BY_SQL As String
        Dim FROM_SQL As String

        ' Mobility and Rich clients get the provider's table. The SQL below is used only for other
        ' client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobility, ISystemArguments.ClientTypeIndex.Rich
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Select Case filterArgs.OptionalStringArgument
            Case Else
                ' Only an empty OptionalStringArgument is accepted. Any other value throws instead
                ' of silently using the default list.
                If filterArgs.OptionalStringArgument <> "" Then Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                SELECT_SQL = LIST_SQL
                ORDER_BY_SQL = LIST_SQL_ORDER_BY
                FROM_SQL = ""
        End Select

        ' The WHERE text comes from the filter's parameter list and is merged with the SELECT,
        ' ORDER BY and FROM parts by Data.CreateCommand.
        Dim WHERE_SQL As String = Data.CreateWhereFromArrayList(filterArgs)
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SELECT_SQL, WHERE_SQL, ORDER_BY_SQL, FROM_SQL)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        'Return a datatable representation of this object. Return selected display fields
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' The DisplayMember column joins code and description, so code "PAL" and description "Pallet"
    ''' display as "PAL - Pallet".
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim SELECT_SQL As String
        Dim ORDER_BY_SQL As String
        Dim FROM_SQL As String

        Select Case filterArgs.OptionalStringArgument
            Case Else
                If filterArgs.OptionalStringArgument <> "" Then Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                FROM_SQL = ""
                ORDER_BY_SQL = ""
                ORDER_BY_SQL = " ORDER BY ." & TABLE_NAME & ".HandlingUnitTypeCode ASC, ." & TABLE_NAME & ".HandlingUnitTypeDescription ASC"
                SELECT_SQL = "SELECT  " & TABLE_NAME & ".HandlingUnitTypeId As [ID], " & TABLE_NAME & ".HandlingUnitTypeCode AS [Code], " & TABLE_NAME & ".HandlingUnitTypeDescription AS [Description], " & TABLE_NAME & ".HandlingUnitTypeCode + ' - ' + " & TABLE_NAME & ".HandlingUnitTypeDescription AS [DisplayMember] FROM [dbo].[HandlingUnitType]"

                ' dummy filter to ensure WHERE_SQL is appended and not empty
                If filterArgs Is Nothing Then filterArgs = New HandlingUnitType.FilterArguments
                ' The cast throws for any filter type other than this class's nested
                ' FilterArguments. The extra Id condition is added to the caller's own filter
                ' object and stays on it after the call.
                CType(filterArgs, HandlingUnitType.FilterArguments).Id(">") = -1
        End Select

        Dim WHERE_SQL As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, SELECT_SQL, WHERE_SQL, ORDER_BY_SQL, FROM_SQL)
    End Function

    ''' <summary>
    ''' Treats two combo rows as duplicates when they have the same code. GetMappedFieldNames first
    ''' translates the field name into the name used in the table.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim fields() As String = New String() {"HandlingUnitTypeCode"}
        ' Standard test for unique value(s) in the combobox
        fields = GetMappedFieldNames(fields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' The FetchList allows for a generic way to define a list using a set
    ''' of specific fields. It avoids creating the full business object and therefore
    ''' can be used more efficiently.
    '''<example>
    ''' <code>
    ''' Returns the label and value of fields DescShort and DescLong from the Description table
    ''' where the IDKey of the field is equal to 1 or 2.
    ''' Dim filter as New Torvovia.FilterArguments
    ''' filter.IDKey = 1,2 
    ''' Dim comboTable as New DataTable
    ''' comboTable = FetchList(filter, "DescShort, DescLong", "DescShort", "IDKey")
    ''' </code>
    ''' </example>
    ''' <param name="filterArgs">FilterArguments with the fields 
    ''' and corresponding values of this business object which are to be included in
    ''' the filter/where statement.</param>
    ''' <param name="orderBySql">The fields on which to sort the returned list</param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        Dim SELECT_SQL As String
        Dim WHERE_SQL As String
        Dim ORDER_BY_SQL As String

        ' A missing filter is replaced by a fresh one that carries the default DeletedDate
        ' parameter.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Select Case filterArgs.OptionalStringArgument
            Case ""
                SELECT_SQL = "SELECT " & TABLE_NAME & "." & FieldNames.HandlingUnitTypeId & " AS [ID], " & TABLE_NAME & "." & FieldNames.HandlingUnitTypeCode & " AS [Code], " & TABLE_NAME & "." & FieldNames.HandlingUnitTypeDescription & " AS [Description], " & TABLE_NAME & "." & FieldNames.DeletedDate & " AS [Deleted Date], " & TABLE_NAME & "." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp], " & TABLE_NAME & "." & FieldNames.ProductionModifier & " AS [Production Modifier] FROM " & TABLE_NAME & " "
                ORDER_BY_SQL = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        WHERE_SQL = Data.CreateWhereFromArrayList(filterArgs)

        ' Both the caller's order and the built-in order, which is empty here, go to the base
        ' overload.
        Return FetchList(filterArgs, SELECT_SQL, WHERE_SQL, orderBySql, ORDER_BY_SQL)
    End Function


    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobility, ISystemArguments.ClientTypeIndex.Rich
                ' Mobility and Rich clients delegate. Every other client type throws for any
                ' fetchName, because no named fetches are defined locally.
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function


    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobility, ISystemArguments.ClientTypeIndex.Rich
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        ' Never raises an error: unsupported operations report through errmsg and
                        ' return False.
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function


    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobility, ISystemArguments.ClientTypeIndex.Rich
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        ' Same pattern as the string overload: provider for Mobility and Rich,
                        ' otherwise False with a message naming the operation.
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function


    ' Object Specific Code

    Public Function ListAsHandlingUnitTypes() As List(Of HandlingUnitType)
        ' Passes Nothing and creates no FilterArguments, so unlike HandlingUnitTypes() the
        ' constructor's default DeletedDate parameter is not supplied.
        Return ListAsHandlingUnitTypes(Nothing)
    End Function

    ''' <summary>
    ''' Same query and row loading as HandlingUnitTypes(filterArgs), but it returns the List itself.
    ''' </summary>
    Private Function ListAsHandlingUnitTypes(ByVal filterArgs As IFilterArguments) As List(Of HandlingUnitType)
        Dim lst As New List(Of HandlingUnitType)
        Dim sSQL, sWhere As String
        sSQL = "SELECT  HandlingUnitTypeId, HandlingUnitTypeCode, HandlingUnitTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProductionModifier FROM " & TABLE_NAME
        sWhere = String.Empty

        Dim dat As DataTable
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row As DataRow In dat.Rows
            Dim obj As New HandlingUnitType(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            lst.Add(obj)
        Next

        Return lst

    End Function

    Public Function HandlingUnitTypesByDeletedDate(ByVal value As DateTime) As IQueryable(Of HandlingUnitType)
        Dim filterArgs As New HandlingUnitType.FilterArguments
        ' Adds a ">=" condition on DeletedDate to a fresh filter that already holds the
        ' constructor's default DeletedDate parameter. The base class decides how the two combine.
        filterArgs.DeletedDate(">=") = value
        Return HandlingUnitTypes(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New HandlingUnitType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsHandlingUnitTypesByDeletedDate(ByVal value As DateTime) As List(Of HandlingUnitType)
        Dim filterArgs As New HandlingUnitType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsHandlingUnitTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New HandlingUnitType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New HandlingUnitType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Each property stores one condition keyed by table and column, with a DbType and an operator.
    ''' For example, .Id("&lt;&gt;") = 5 records HandlingUnitTypeId &lt;&gt; 5. The getters read the
    ''' stored value back, or a default when it is unset.
    ''' </summary>
    Public Class FilterArguments : Inherits BaseFilterArguments

        Public Shadows Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Gives 0 when no Id condition has been set.
                Return GetFilterValue(Of Integer)(HandlingUnitType.TABLE_NAME, "HandlingUnitTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(HandlingUnitType.TABLE_NAME, "HandlingUnitTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Shadows Property HandlingUnitTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(HandlingUnitType.TABLE_NAME, "HandlingUnitTypeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(HandlingUnitType.TABLE_NAME, "HandlingUnitTypeCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Shadows Property HandlingUnitTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(HandlingUnitType.TABLE_NAME, HandlingUnitType.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(HandlingUnitType.TABLE_NAME, HandlingUnitType.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property


        Public Shadows Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of DateTime)(HandlingUnitType.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(HandlingUnitType.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Overloads Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Hands both bounds to the base SetDateRange, so one call sets the lower and upper
            ' DeletedDate limits.
            SetDateRange(HandlingUnitType.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Shadows Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of DateTime)(HandlingUnitType.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(HandlingUnitType.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Overloads Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(HandlingUnitType.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Shadows Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(HandlingUnitType.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                ' Uses DbType.Binary, so timestamp comparisons, as in IsTimeStampCurrent, are sent
                ' as byte parameters.
                SetFilter(HandlingUnitType.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Shadows Property ProductionModifier(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(HandlingUnitType.TABLE_NAME, "ProductionModifier", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(HandlingUnitType.TABLE_NAME, "ProductionModifier", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ' Set Deleted Date Default
        Public Sub New()

            ' Every new filter starts with a default DeletedDate parameter. Most callers here call
            ' ClearFilterParameters before adding their own criteria.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")

        End Sub

    End Class

    ''' <summary>
    ''' Column-name constants. Id and HandlingUnitTypeId name the same column, so ToArray lists
    ''' seven names, not eight.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "HandlingUnitTypeId"
        Public Const HandlingUnitTypeId As String = "HandlingUnitTypeId"
        Public Const HandlingUnitTypeCode As String = "HandlingUnitTypeCode"
        Public Const HandlingUnitTypeDescription As String = "HandlingUnitTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const ProductionModifier As String = "ProductionModifier"

        ''' <summary>
        ''' Must stay identical to GetOpenRecordSelect and the list queries, which repeat the same
        ''' column list as literal text.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  HandlingUnitTypeId, HandlingUnitTypeCode, HandlingUnitTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProductionModifier FROM [dbo].[HandlingUnitType]"

        Public Shared Function ToArray() As String()

            ' Same order as the columns added in mDataTableInit. GetFieldNames and InitDataRow
            ' both use this array.
            Return New String() {HandlingUnitTypeId, _
                                HandlingUnitTypeCode, _
                                HandlingUnitTypeDescription, _
                                DeletedDate, _
                                CreatedDateTime, _
                                ConcurTimeStamp, _
                                ProductionModifier}
        End Function

    End Class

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
    ''' Runs the base setup first, then sets the delete-message name and turns on deleted-date
    ''' handling for this class.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True

    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        ' Selects all seven columns, so an opened record fills every field the properties read.
        Return "SELECT  HandlingUnitTypeId, HandlingUnitTypeCode, HandlingUnitTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProductionModifier FROM [dbo].[HandlingUnitType]"
    End Function


    ''' <summary>
    ''' The setter creates a row if none exists, copies the dictionary in, then derives state from
    ''' it. A dictionary with id 12 gives OldId 12 and mbIsNew False, so SaveRecord updates. Id 0
    ''' gives an insert. Any DeletedDate other than EmptyDateValue marks the record deleted.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow("HandlingUnitTypeId")) = 0
            RecordIsDeleted = IIf(DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue, False, True)
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Initialises the DataTable column definitions used by the DataRow
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Protected Overrides Sub mDataTableInit()
        ' Rebuilds the table that every DataRow of this object comes from. These defaults are what
        ' AddNew's new row starts with.
        mDataTable = New DataTable
        With mDataTable
            With .Columns
                Dim col As DataColumn

                col = New DataColumn("HandlingUnitTypeId", Type.GetType("System.Int32"))
                ' A default of 0 makes new rows look unsaved to ID, OpenRecord and RecordData.
                col.DefaultValue = 0
                .Add(col)
                col = New DataColumn("HandlingUnitTypeCode", Type.GetType("System.String"))
                col.DefaultValue = ""
                .Add(col)
                col = New DataColumn(DISPLAY_FIELDNAME, Type.GetType("System.String"))
                col.DefaultValue = ""
                .Add(col)
                col = New DataColumn("DeletedDate", Type.GetType("System.DateTime"))
                col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
                .Add(col)
                ' No default is set, so the value stays DBNull until AddNew or a load fills it,
                ' which is why the CreatedDateTime getter checks for DBNull.
                col = New DataColumn("CreatedDateTime", Type.GetType("System.DateTime"))
                .Add(col)
                col = New DataColumn("ConcurTimeStamp", Type.GetType("System.Byte[]"))
                col.DefaultValue = Nothing
                .Add(col)
                col = New DataColumn("ProductionModifier", Type.GetType("System.Decimal"))
                ' A default of 0 fails ValidateRecord, so a new record must have
                ' ProductionModifier set before it is saved.
                col.DefaultValue = 0
                .Add(col)


            End With  'mDataTable.Columns

        End With  '  mDataTable

    End Sub
    ' added for ICharacteristicType
    Private ReadOnly Property TableName1() As String Implements ICharacteristicType.TableName
        Get
            ' Explicit interface members forward to the class's overridable members, so subclass
            ' overrides also apply through ICharacteristicType.
            Return TableName
        End Get
    End Property

    Public ReadOnly Property PrimaryKeyId() As String Implements ICharacteristicType.PrimaryKeyId
        Get
            Return PrimaryKeyFieldName
        End Get
    End Property

    Private ReadOnly Property FindMember1() As String Implements ICharacteristicType.FindMember
        Get
            Return FindMember
        End Get
    End Property

    Public ReadOnly Property DisplayClassName() As String Implements ICharacteristicType.DisplayClassName
        Get
            Return ClassNameToText
        End Get
    End Property

    Public ReadOnly Property DescriptionField() As String Implements ICharacteristicType.DescriptionField
        Get
            ' Returns the current code value, not a column name.
            Return HandlingUnitTypeCode
        End Get
    End Property


    Private Function FetchListForComboControl1() As DataTable Implements ICharacteristicType.FetchListForComboControl
        ' Forwards to the no-argument overload, so interface callers get the default filter with
        ' its Id > -1 condition.
        Return FetchListForComboControl()
    End Function

    Private Function OpenRecord1(ByVal value As Object) As IMethodResult Implements ICharacteristicType.OpenRecord
        Return OpenRecord(value)
    End Function


End Class
