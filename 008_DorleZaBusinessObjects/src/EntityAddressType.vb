' Loads, validates, saves, deletes, reactivates and lists rows of the EntityAddressType table,
' holding one record at a time in mDataRow. Most public operations first check
' mSysArgs.ClientType: ServerSide and SecureClient hand the whole call to
' mSysArgs.DalvaVanProvider, and every other client builds SQL here and runs it through
' Torvovia.Core.Data on mDb and mDbTransaction. Queries are described by the nested
' FilterArguments, whose column keys come from FieldNames. Saves rely on mbIsNew, OldId and
' ConcurTimeStamp staying in step: AddNew or Clone set mbIsNew, an update locates its row by OldId
' and the stored timestamp, and a successful save refreshes all three. Deleting removes
' EntityAddress children first, and reactivating restores them afterwards.
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus

''' <summary>
''' Business object holding one address type record in mDataRow. For ServerSide and SecureClient
''' clients most operations are handed to DalvaVanProvider; otherwise SQL runs directly against the
''' table, on mDbTransaction when one is set.
''' </summary>
<Runtime.Serialization.DataContract()>
Public Class EntityAddressType : Inherits BaseBusinessClass : Implements IFileImportObjectValidator

    ''' <summary>
    ''' Filter builder for this table. Each property reads or writes one condition keyed by
    ''' TABLE_NAME plus a column name, and the optional arithOperator argument picks the comparison
    ''' used when the condition is set.
    ''' </summary>
    Public Class FilterArguments : Inherits Torvovia.Core.BaseFilterArguments

        Public Sub New()
            ' Every new instance starts with the base class's default DeletedDate parameter.
            ' Callers that call ClearFilterParameters first remove it, while DeleteAllRecords and
            ' the ByDeletedDate helpers keep it.
            Me.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no id condition has been set, because 0 is passed as the fallback
                ' value.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "EntityAddressTypeId", 0)
            End Get
            Set(ByVal Value As Integer)
                Me.SetFilter(TABLE_NAME, "EntityAddressTypeId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property EntityAddressTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' The fallback is Nothing, which for a Date is its minimum value rather than
                ' Constants.EmptyDateValue.
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal Value As Date)
                Me.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets a from/to pair on DeletedDate so a caller can ask for records deleted within a
            ' window.
            Me.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub


        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal Value As Date)
                Me.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub


        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' Used by IsTimeStampCurrent to test whether the stored row still carries the
                ' timestamp this object was loaded with.
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                Me.SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column names shared by the filters, the data table layout, the parameter names and
    ''' GetFieldNames. Id and EntityAddressTypeId are the same column under two names.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "EntityAddressTypeId"
        Public Const EntityAddressTypeId As String = "EntityAddressTypeId"
        Public Const EntityAddressTypeDescription As String = "EntityAddressTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Same column list as GetOpenRecordSelect and the list queries, so a change to the table's
        ''' columns must be made in all of these places.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  EntityAddressTypeId, EntityAddressTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[EntityAddressType]"

        Public Shared Function ToArray() As String()
            ' Order matches the columns built in mDataTableInit and is what InitDataRow copies
            ' across.
            Return {EntityAddressTypeId, EntityAddressTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class


#Region "Constants"

    Public Const DISPLAY_FIELDNAME As String = "EntityAddressTypeDescription"
    Public Const ClassNameToText As String = "Entity Address Type"
    Public Const TABLE_NAME As String = "[dbo].[EntityAddressType]"
    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Gives the description a spaced alias for display. Only ListAsDataTable uses this SQL, and it
    ''' adds LIST_SQL_ORDER_BY after the WHERE clause.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT EntityAddressTypeId, EntityAddressTypeDescription As [Entity Address Type Description] FROM [dbo].[EntityAddressType]"

    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY EntityAddressTypeDescription"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function


    ''' <summary>
    ''' Maps a property name used in a filter expression to its column. Matching is by exact name:
    ''' "ConcurTimeStamp" gives "ConcurTimeStamp", while any other member, such as EntityAddresss,
    ''' throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim ret As String = ""
        Select Case m.Name
            Case "ID" : ret = FieldNames.Id
            ' DISPLAY_FIELDNAME equals the property name EntityAddressTypeDescription, so this
            ' case matches that property.
            Case DISPLAY_FIELDNAME : ret = FieldNames.EntityAddressTypeDescription
            Case "DeletedDate" : ret = FieldNames.DeletedDate
            Case "CreatedDateTime" : ret = FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : ret = FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return ret
    End Function


#End Region

#Region "Public Properties"

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Built from the description alone, so two records with the same description produce the same
    ''' text. ToString returns it as well.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(EntityAddressTypeDescription)
            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.EntityAddressTypeId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.EntityAddressTypeId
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Returns or sets Entity Address Type identifier.
    ''' </summary>
    Public Overrides Property [ID]() As Object
        Get
            ' An unsaved row whose id column holds DBNull reads as 0, which is the value that
            ' OpenRecord, RecordData and SaveRecordDbCommandCreate treat as "no id".
            If IsDBNull(mDataRow(FieldNames.EntityAddressTypeId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.EntityAddressTypeId)
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull. Any other value is written unconverted
            ' into the Integer column.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.EntityAddressTypeId) = DBNull.Value
            Else
                mDataRow(FieldNames.EntityAddressTypeId) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns or sets Entity Address Type Description.
    ''' </summary>
    <DisplayName("Description")>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[EntityAddressType]", FieldNames.EntityAddressTypeDescription)>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property EntityAddressTypeDescription() As String
        Get
            ' CStr would throw on DBNull. New rows avoid that because mDataTableInit gives this
            ' column a default of "".
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As String)
            ' VB's Trim turns Nothing into "". Leading and trailing spaces never reach the row, so
            ' the uniqueness check compares trimmed text.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns or sets Deleted Date.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[EntityAddressType]", FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' CDate throws on DBNull. AddNew and the column default both fill this column with
            ' Constants.EmptyDateValue, so loaded and new rows can be read.
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal Value As Date)
            ' An unset Date (Nothing) is normalised to Constants.EmptyDateValue. RecordIsDeleted
            ' then becomes True for any other date, so assigning a date marks the record deleted
            ' and assigning the empty value revives it.
            If Value = Nothing Then Value = Constants.EmptyDateValue
            Me.RecordIsDeleted = Value <> Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns or sets Created Date Time.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[EntityAddressType]", FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' A row that never went through AddNew has no CreatedDateTime default, so DBNull is
            ' reported as Nothing (the minimum Date) instead of throwing.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Nothing
            Return CDate(mDataRow(FieldNames.CreatedDateTime))
        End Get
    End Property

    ''' <summary>
    ''' Concur Time Stamp.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[EntityAddressType]", FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Reports a missing timestamp as Nothing. An insert sends the timestamp as output
            ' only, so a Nothing here does not matter for new records.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            End If
            Return DirectCast(mDataRow(FieldNames.ConcurTimeStamp), Byte())
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

    ''' <summary>
    ''' Each read queries the database again through a new EntityAddress sharing this object's
    ''' transaction. It passes the current id and CreatedDateTime as the lookup arguments.
    ''' </summary>
    Public ReadOnly Property EntityAddresss() As List(Of EntityAddress)
        Get
            Dim m As New EntityAddress(mSysArgs, mDbTransaction)
            Return m.ListAsEntityAddresssByEntityAddressTypeId(CInt(ID), CreatedDateTime)
        End Get
    End Property

#End Region

#Region "CRUD"

    ''' <summary>
    ''' Starts a blank record. mbIsNew makes the next SaveRecord insert, OldId 0 means no stored row
    ''' is referenced, and the fresh row gets its defaults from mDataTableInit.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' This client-side time stays in the row only, because CreateInsertDbCommand writes just
        ' the description and DeletedDate.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Turns the loaded record into a new one. All other values are kept, and the id is zeroed so
    ''' the next save inserts a copy instead of updating the original.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.EntityAddressTypeId) = 0
    End Sub

    ''' <summary>
    ''' Returns true if the Entity Address Type record exists in the system.
    ''' </summary>
    ''' <param name="filterArgs">optional filter arguments object</param>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Returns true if the Entity Address Type record exists in the system.
    ''' </summary>
    ''' <param name="value">record id</param>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull id returns Nothing, which converts to False for this Boolean result.
        If IsDBNull(value) Then Return Nothing
        Dim arguments As New FilterArguments
        With arguments
            ' Clearing first removes the constructor's default DeletedDate condition, so the
            ' lookup matches on the id alone.
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return RecordExists(arguments)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A fresh instance on the same arguments supplies a row carrying this table's column
        ' defaults, and the base overload uses it together with FieldNames.ToArray.
        Dim drSample As DataRow = New EntityAddressType(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, drSample, FieldNames.ToArray)
    End Sub


    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function


    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt of Nothing is 0, so a missing id also ends here with a Fail result and no query is
        ' run.
        If CInt(value) = 0 Then Return New MethodResult(MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
        Dim arguments As New FilterArguments
        With arguments
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return Me.OpenRecordByFilterArguments(arguments)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Finds a record by exact description. ValidateRecordForImport uses this to resolve import
    ''' codes.
    ''' </summary>
    Public Function OpenRecordByEntityAddressTypeDescription(ByVal entityAddressTypeDescription As String) As IMethodResult
        Dim arguments As New FilterArguments
        With arguments
            .ClearFilterParameters()
            .EntityAddressTypeDescription("=") = entityAddressTypeDescription
        End With
        Return Me.OpenRecordByFilterArguments(arguments)
    End Function

    Public Function RecordExistsForEntityAddressTypeDescription(ByVal entityAddressTypeDescription As String) As Boolean
        Dim arguments As New FilterArguments
        With arguments
            .ClearFilterParameters()
            .EntityAddressTypeDescription("=") = entityAddressTypeDescription
        End With
        Return RecordExists(arguments)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Inserts when mbIsNew is set and updates otherwise. The same choice decides whether listeners
    ''' receive an Insert or an Update broadcast.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim saveResult As IMethodResult = New MethodResult
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            zalbeRexAction = IObjectEvents.zalbeRexAction.Insert
        Else
            zalbeRexAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' For ServerSide and SecureClient clients the whole save goes to DalvaVanProvider. Local
        ' validation, ReOpenRequired and the audit below are not run on this path.
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ServerSide Or mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.SecureClient Then
            Dim MethodResult1 As MethodResult = New MethodResult
            ' The result's error message is handed to the provider. A False return is reported as
            ' ValidationError, whatever the cause.
            If mSysArgs.DalvaVanProvider.SaveRecordData(Me, MethodResult1.ErrorMessage) Then
                If broadCastEvents Then Broadcast(zalbeRexAction, ID)
                MethodResult1.Result = MethodResultStatus.Success
            Else
                MethodResult1.Result = MethodResultStatus.ValidationError
            End If
            Return MethodResult1
        End If


        ' Cleared on each local save attempt, and set again only when the update finds its row
        ' changed by someone else.
        ReOpenRequired = False

        ' Field checks come first, then the database checks for a duplicate description and a
        ' stale timestamp. Both run before the unchanged-record shortcut, so even an unmodified
        ' record can fail on a concurrency conflict.
        Dim validateErrorList As List(Of IValidateRecordResult) = ValidateRecord()
        Me.ValidateRecordUsingDatabase(validateErrorList)
        If validateErrorList.Count > 0 Then Return New MethodResult(validateErrorList)
        ' With nothing changed and no errors, no SQL is issued and the call still reports Success.
        If Me.HasChanges = False Then Return New MethodResult(MethodResultStatus.Success)

        Try
            ' mbIsNew is passed as bIsInsert, so the chosen SQL and the direction of the timestamp
            ' parameter always agree.
            Dim sqlCommand As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' A zero affected-row count means the UPDATE's WHERE on id and ConcurTimeStamp matched
            ' nothing. The caller gets ConcurrencyError and ReOpenRequired tells it to reload
            ' before retrying.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCommand) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(MethodResultStatus.ConcurrencyError)
            End If
            ' For an insert, the identity produced by the batch arrives through the ReturnId
            ' output parameter and becomes the record's id.
            If mbIsNew Then mDataRow(FieldNames.EntityAddressTypeId) = CInt(mDb.GetParameterValue(sqlCommand, "ReturnId"))
            ' The literal is never empty, so the new timestamp is always copied back. Without it
            ' the next update would send the old value and fail its concurrency match.
            If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(sqlCommand, "ConcurTimeStamp")
            ' The audit runs while the row still holds its pending changes. AcceptChanges
            ' afterwards makes the saved values the row's new originals, which HasChanges relies
            ' on.
            Me.SaveRecordAudit(zalbeRexAction)
            mDataRow.AcceptChanges()
            If broadCastEvents Then Broadcast(zalbeRexAction, ID)
            ' Later updates locate the row by OldId, so it has to follow the id just saved.
            OldId = ID
            mbIsNew = False
            saveResult.Result = MethodResultStatus.Success
        Catch ex As Exception
            ' On an exception mbIsNew and OldId are left as they were, so a retry repeats the same
            ' insert or update.
            saveResult = New MethodResult("Error Saving Entity Address Type", ex)
        End Try
        Return saveResult
    End Function

    ''' <summary>
    ''' Treats checkedValues and unCheckedValues as record ids. Checked ids with no matching row get
    ''' a record created, and unchecked ids with a matching row are deleted. parentId is only
    ''' converted, and its value is overwritten by the first loop.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Dim i, idvalue As Integer
        Dim arg As FilterArguments

        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ServerSide Or mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.SecureClient Then
            Dim MethodResult1 As MethodResult = New MethodResult
            If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, MethodResult1.ErrorMessage) Then
                MethodResult1.Result = MethodResultStatus.Success
            Else
                MethodResult1.Result = MethodResultStatus.ValidationError
            End If
            Return MethodResult1
        End If
        idvalue = CInt(parentId)
        arg = New FilterArguments()
        For i = 0 To checkedValues.Length - 1
            idvalue = CInt(checkedValues(i))
            With arg
                .ClearFilterParameters()
                .Id("=") = idvalue
            End With
            ' A new record is added and saved without broadcasting. The first failing save ends
            ' the method and returns its result, leaving the saves already done in place.
            If Not RecordExists(arg) Then
                Me.AddNew()
                Dim MethodResult1 As IMethodResult = Me.SaveRecord(False)
                If MethodResult1.Result <> MethodResultStatus.Success Then
                    Return MethodResult1
                End If
            End If
        Next
        For i = 0 To unCheckedValues.Length - 1
            idvalue = CInt(unCheckedValues(i))
            With arg
                .ClearFilterParameters()
                .Id("=") = idvalue
            End With
            If RecordExists(arg) Then
                ' EnforceDelete stays set on this instance after the method returns, so later
                ' DeleteRecord calls on the same object also proceed past its early-success check.
                Me.EnforceDelete = True
                Dim MethodResult1 As IMethodResult = DeleteRecordsByFilterArguments(arg, False, True)
                If MethodResult1.Result <> MethodResultStatus.Success Then
                    Return MethodResult1
                End If
            End If
        Next
        arg = Nothing
        Return New MethodResult(MethodResultStatus.Success)
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' The SQL is chosen by mbIsNew, while the parameters follow bIsInsert. SaveRecord passes
    ''' mbIsNew for both, so any other caller must keep the two values equal.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If
        Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sb As New System.Text.StringBuilder
        ' Only the description and DeletedDate are inserted, so the id and timestamp must come
        ' from the database.
        sb.Append("INSERT INTO [dbo].[EntityAddressType](")
        sb.Append(DISPLAY_FIELDNAME)
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        sb.Append(" @EntityAddressTypeDescription")
        sb.Append(", @DeletedDate")
        ' Runs as the same batch as the INSERT. SCOPE_IDENTITY returns the identity created in
        ' this scope, and the trailing SELECT reads it and the new row's timestamp into the
        ' ReturnId and ConcurTimeStamp output parameters.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[EntityAddressType] WHERE EntityAddressTypeId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sb As New System.Text.StringBuilder
        sb.Append("UPDATE [dbo].[EntityAddressType] SET ")
        ' The SET list comes from SaveRecordUpdateSQLGet. The WHERE clause requires both the
        ' original id and the timestamp read at load time to match.
        sb.Append(Me.SaveRecordUpdateSQLGet)
        sb.Append(" WHERE EntityAddressTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' After the update, this re-reads the row's timestamp and echoes the key into ReturnId, so
        ' an insert and an update hand back the same outputs.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[EntityAddressType] WHERE EntityAddressTypeId=@WhereId")
        Dim myCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' OldId is the id the record was loaded or last saved under, so the WHERE finds the stored
        ' row even if ID was changed in memory.
        myDb.AddInParameter(myCommand, "WhereId", DbType.Int32, OldId)
        Return myCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.EntityAddressTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        ' Added through the SqlCommand parameter collection, so the command from mDb must be a
        ' SqlCommand or the CType throws InvalidCastException.
        Dim p As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            p.Direction = ParameterDirection.Output
        Else
            ' On update the timestamp both feeds the WHERE match and receives the new value,
            ' whereas on insert it is output only.
            p.Direction = ParameterDirection.InputOutput
            p.Value = Me.ConcurTimeStamp()
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim validateErrorList As New List(Of IValidateRecordResult)
        ' Only the description is checked here. An empty or Nothing value produces one error keyed
        ' to DISPLAY_FIELDNAME.
        If String.IsNullOrEmpty(Me.EntityAddressTypeDescription) Then validateErrorList.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        Return validateErrorList
    End Function

    ''' <summary>
    ''' Adds database-backed errors to the caller's list. The duplicate test excludes this record's
    ''' own id, so re-saving an unchanged description does not conflict with itself, while a new
    ''' record (id 0) is compared with every row.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim arguments As New FilterArguments
        With arguments
            .ClearFilterParameters()
            .EntityAddressTypeDescription("=") = Me.EntityAddressTypeDescription
            .Id("<>") = CInt(Me.ID)
        End With
        ' Counts rows with the same description under these filters. The message points users at
        ' deleted rows because a deleted row with that description can still produce a match.
        If RecordCount(arguments) > 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        If IsTimeStampCurrent() = False Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim arguments As New FilterArguments
        With arguments
            .ClearFilterParameters()
            ' Uses OldId, not ID, so the stored row the record was loaded from is checked even if
            ' its id was changed in memory.
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(arguments)
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' value.Equals(0) is true only for a boxed Integer 0. A Long or String zero does not
        ' match, and a Nothing value throws here.
        If value.Equals(0) Then Return New MethodResult(MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " & record where EntityAddressTypeId has not been specified.")
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ServerSide Or mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.SecureClient Then
            Dim MethodResult1 As IMethodResult = New MethodResult
            If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, MethodResult1.ErrorMessage) Then
                If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                MethodResult1.Result = MethodResultStatus.Success
            Else
                MethodResult1.Result = MethodResultStatus.ValidationError
            End If
            Return MethodResult1
        End If

        Dim deleteResult As IMethodResult
        Try
            ' Loads the record so its DeletedDate can be examined, which also replaces whatever
            ' this object held before.
            deleteResult = OpenRecord(value)

            If deleteResult.Result <> MethodResultStatus.Success Then
                Return deleteResult
            ElseIf DeletedDate < Me.mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                Return New MethodResult(MethodResultStatus.Success)
            End If

            ' Passing True makes DeleteRecordOK ignore warnings here, whatever ignoreWarnings the
            ' caller supplied.
            deleteResult = DeleteRecordOK(value, True)
            If deleteResult.Result <> MethodResultStatus.Success Then
                Return deleteResult
            End If

            'delete the children first
            deleteResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If deleteResult.Result <> MethodResultStatus.Success Then
                Return deleteResult
            End If

            Dim arguments As New FilterArguments
            With arguments
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With

            ' The statement comes from CreateDeleteDbCommand with an id-only filter, and it runs
            ' on the current transaction when one is set.
            Using sqlCommand As DbCommand = CreateDeleteDbCommand(arguments)
                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCommand)
            End Using

            Me.RecordIsDeleted = True
            Me.DeleteRecordAudit()

            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            Return New MethodResult(MethodResultStatus.Success)
        Catch ex As Exception
            ' SQL Server error 547 is a constraint conflict, which is reported through the
            ' foreign-key message builder. Every other exception gets a generic message with the
            ' original text.
            If TypeOf (ex) Is System.Data.SqlClient.SqlException Then
                If CType(ex, SqlClient.SqlException).Number = 547 Then
                    Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            Return New MethodResult("Error Deleting 'Entity Address Type' Record: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' The remote path lets the provider fill the error and warning messages. The local path checks
    ''' no rules and reaches Success unless the fresh result already carries an error, or a warning
    ''' when warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim MethodResult1 As MethodResult = New MethodResult(MethodResultStatus.Fail)
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ServerSide Or mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.SecureClient Then
            If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, MethodResult1.ErrorMessage, MethodResult1.WarningMessage, ignoreWarnings) Then
                MethodResult1.Result = MethodResultStatus.Success
            Else
                MethodResult1.Result = MethodResultStatus.Fail
            End If
            Return MethodResult1
        End If
        Dim sName As String = Me.ClassNameAsWords
        If Len(MethodResult1.ErrorMessage) > 0 Then Return MethodResult1
        If ignoreWarnings = True Then
            Return New MethodResult(MethodResultStatus.Success)
        Else
            If Len(MethodResult1.WarningMessage) > 0 Then Return MethodResult1
        End If
        MethodResult1.Result = MethodResultStatus.Success
        Return MethodResult1
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The worker instance is built without mDbTransaction, so these deletes do not join a
        ' transaction held by this object.
        Return Me.DeleteRecordsByIds(New EntityAddressType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function


    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A new FilterArguments still carries the constructor's default DeletedDate condition, so
        ' the delete is limited by that condition and not by id.
        Dim fpArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(fpArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Dim m As New EntityAddress(mSysArgs, mDbTransaction)
            ' The child deletes copy the parent's EnforceDelete, so a forced parent delete also
            ' forces its children.
            m.EnforceDelete = EnforceDelete
            Dim returnCode As IMethodResult = m.DeleteRecordsByEntityAddressTypeId(CInt(value), broadCastEvents, ignoreWarnings)
            If returnCode.Result <> MethodResultStatus.Success Then Return returnCode
            Return New MethodResult(MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Entity Address Type", ex)
        End Try
    End Function

    ''' <summary>
    ''' When EnforceDelete is set, the default DeletedDate condition is cleared from the returned
    ''' arguments. Otherwise the default remains.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim arguments As New FilterArguments
        If EnforceDelete Then
            arguments.ClearFilterParameters()
        End If
        Return arguments
    End Function


    ''' <summary>
    ''' Opens the record on a separate instance, clears its DeletedDate and saves it through
    ''' SaveRecord. Any failure to open or save becomes an ApplicationException, and child records
    ''' are restored only after the parent save succeeds.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        Dim m As New EntityAddressType(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = m.OpenRecord(value)
        If result.Result <> MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)
        ' The stored deleted date is taken before it is cleared, moved back one minute, and handed
        ' to the child lookup that chooses which EntityAddress rows to reactivate.
        Dim originalDeletedDate As Date = m.DeletedDate.AddMinutes(-1)
        m.DeletedDate = Constants.EmptyDateValue
        result = m.SaveRecord()
        If result.Result <> MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)
        Me.ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        Dim m1 As New EntityAddress(mSysArgs, mDbTransaction)
        ' Each child returned by the lookup reactivates itself through its own ReActivateRecord.
        Dim lst As List(Of EntityAddress) = m1.ListAsEntityAddresssByEntityAddressTypeId(CInt(value), originalDeletedDate)
        For Each i As EntityAddress In lst
            i.ReActivateRecord(i.ID)
        Next
    End Sub

    ''' <summary>
    ''' Queries with a new FilterArguments, so only the constructor's default DeletedDate condition
    ''' applies.
    ''' </summary>
    Public Function EntityAddressTypes() As IQueryable(Of EntityAddressType)
        Return EntityAddressTypes(New FilterArguments)
    End Function

    Private Function EntityAddressTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of EntityAddressType)
        Dim m As EntityAddressType
        Dim lst As New List(Of EntityAddressType)
        Dim dr As DataTable
        Dim sSelect As String
        Dim sWhere As String

        ' Selects every column with no ORDER BY. Each row is loaded into its own instance that
        ' shares this object's arguments and transaction.
        sSelect = "SELECT  EntityAddressTypeId, EntityAddressTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[EntityAddressType]"
        sWhere = String.Empty
        Using sqlCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sWhere)
            dr = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
        End Using

        For Each drItem As DataRow In dr.Rows
            m = New EntityAddressType(mSysArgs, mDbTransaction)
            m.OpenRecordByDataRow(drItem)
            lst.Add(m)
        Next

        ' AsQueryable wraps the list already fetched, so further LINQ runs in memory and not as
        ' SQL.
        Return lst.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return Me.ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ServerSide OrElse
               mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.SecureClient Then
            ' The provider receives this object and the filter, and its table is returned
            ' unchanged.
            Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End If
        Dim sSelect, sOrderBy, sFrom, sWhere As String
        ' Only an empty or Nothing OptionalStringArgument is supported. Any other value throws
        ' SystemException before SQL is built.
        Select Case filterArgs.OptionalStringArgument
            Case "", Nothing
                sSelect = LIST_SQL
                sOrderBy = LIST_SQL_ORDER_BY
                sFrom = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Using sqlCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sWhere, sOrderBy, sFrom)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
        End Using
    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return Me.FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As System.Data.DataTable
        Dim sSelect, sGroupBy, sWhere As String
        Dim sOrderBy As String

        ' This reads filterArgs.OptionalStringArgument first, so the Nothing check inside the case
        ' only applies after that read has succeeded.
        Select Case filterArgs.OptionalStringArgument
            Case "", Nothing
                sGroupBy = ""
                sOrderBy = ""
                sSelect = "SELECT  [dbo].[EntityAddressType].EntityAddressTypeId As [ID], [dbo].[EntityAddressType].EntityAddressTypeDescription AS [Description] FROM [dbo].[EntityAddressType]"
                sOrderBy = " ORDER BY .[dbo].[EntityAddressType].EntityAddressTypeDescription ASC"
                If filterArgs Is Nothing Then
                    filterArgs = New EntityAddressType.FilterArguments
                End If
                ' Adds an id-greater-than -1 condition on top of the caller's filters.
                DirectCast(filterArgs, EntityAddressType.FilterArguments).Id(">") = -1
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchListForComboControl(filterArgs, sSelect, sWhere, sOrderBy, sGroupBy)
    End Function

    ''' <summary>
    ''' Checks in memory whether row's description is unique within datTable. GetMappedFieldNames
    ''' translates the column name first, so tables whose columns are named differently still match.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim colNames() As String = {DISPLAY_FIELDNAME}
        colNames = GetMappedFieldNames(colNames)
        Dim bIsUnique As Boolean = Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, colNames)
        Return bIsUnique
    End Function


    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim sOrderBySql As String = String.Empty
        ' Default order is description ascending. Callers of the two-argument overload supply
        ' their own.
        sOrderBySql = " ORDER BY " & " [dbo].[EntityAddressType].[EntityAddressTypeDescription] ASC"
        Return FetchList(filterArgs, sOrderBySql)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        ' Unlike FetchListForComboControl, this overload accepts Nothing and replaces it with new
        ' arguments, which include the default DeletedDate condition.
        If filterArgs Is Nothing = True Then filterArgs = New FilterArguments
        Dim sWhere, sOrderBySql, sSelect As String

        Select Case filterArgs.OptionalStringArgument
            Case "", Nothing
                sSelect = "SELECT [dbo].[EntityAddressType].EntityAddressTypeId AS [ID], " &
                           "[dbo].[EntityAddressType].EntityAddressTypeDescription AS [Description], " &
                           "[dbo].[EntityAddressType].DeletedDate AS [Deleted Date], " &
                           "[dbo].[EntityAddressType].ConcurTimeStamp AS [Concur Time Stamp] " &
                           "FROM [dbo].[EntityAddressType] "
                sOrderBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' The caller's orderBySql is passed together with an empty sOrderBySql, so the caller
        ' decides the ordering.
        Return Me.FetchList(filterArgs, sSelect, sWhere, orderBySql, sOrderBySql)
    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Dim dsData As DataSet
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ServerSide OrElse
            mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.SecureClient Then
            dsData = mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        Else
            ' On the local path every fetch name falls to Case Else and throws, so data sets are
            ' available only through the provider.
            Select Case fetchName
                Case Else
                    Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
            End Select
        End If
        Return dsData
    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Dim bOK As Boolean
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ServerSide OrElse
            mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.SecureClient Then
            bOK = mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        Else
            ' Locally no operation name is recognised: each call sets errmsg and returns False.
            Select Case methodName
                Case Else
                    errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                    bOK = False
            End Select
        End If
        Return bOK
    End Function


    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Dim bOK As Boolean
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ServerSide OrElse
            mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.SecureClient Then
            bOK = mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        Else
            Select Case fetchName
                Case Else
                    errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                    bOK = False
            End Select
        End If
        Return bOK
    End Function

    Public Function ListAsEntityAddressTypes() As List(Of EntityAddressType)
        ' Passes no filter object at all, whereas EntityAddressTypes() passes a new
        ' FilterArguments carrying the default DeletedDate condition.
        Return ListAsEntityAddressTypes(Nothing)
    End Function


    Private Function ListAsEntityAddressTypes(ByVal filterArgs As IFilterArguments) As List(Of EntityAddressType)
        Dim m As EntityAddressType
        Dim lst As New List(Of EntityAddressType)
        Dim dr As DataTable
        Dim sSelect As String
        Dim sWhere As String

        sSelect = "SELECT  EntityAddressTypeId, EntityAddressTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[EntityAddressType]"
        sWhere = String.Empty
        Using sqlCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sWhere)
            dr = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
        End Using

        For Each drItem As DataRow In dr.Rows
            m = New EntityAddressType(mSysArgs, mDbTransaction)
            m.OpenRecordByDataRow(drItem)
            lst.Add(m)
        Next

        Return lst

    End Function


    Public Function EntityAddressTypesByDeletedDate(ByVal value As Date) As IQueryable(Of EntityAddressType)
        Dim arguments As New FilterArguments
        ' Combines DeletedDate on or after the given value with the constructor's default
        ' DeletedDate condition. The four methods below build the same filter for their own result
        ' shapes.
        arguments.DeletedDate(">=") = value
        Return EntityAddressTypes(arguments)
    End Function


    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim arguments As New FilterArguments
        arguments.DeletedDate(">=") = value
        Return ListAsDataTable(arguments)
    End Function


    Public Function ListAsEntityAddressTypesByDeletedDate(ByVal value As Date) As List(Of EntityAddressType)
        Dim arguments As New FilterArguments
        arguments.DeletedDate(">=") = value
        Return ListAsEntityAddressTypes(arguments)
    End Function


    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim arguments As New FilterArguments
        arguments.DeletedDate(">=") = value
        Return FetchListForComboControl(arguments)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim arguments As New FilterArguments
        arguments.DeletedDate(">=") = value
        Return Me.RecordCount(arguments)
    End Function

#End Region

#Region "Constructors etc."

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
    ''' Runs for every constructor through the base class. It sets the readable name used in
    ''' messages and makes the base treat DeletedDate as the deleted marker.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  EntityAddressTypeId, EntityAddressTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[EntityAddressType]"
    End Function


    ''' <summary>
    ''' Gets the row as a dictionary. The setter creates a row if needed, copies the values in and
    ''' rebuilds OldId, mbIsNew and RecordIsDeleted from them, so a record received this way saves
    ''' as an insert only when its id is 0.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' CInt throws if the incoming data leaves the id column as DBNull, so callers must
            ' supply an id or 0.
            mbIsNew = CBool(CInt(mDataRow(EntityAddressType.FieldNames.EntityAddressTypeId)) = 0)
            Me.RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory row layout: id 0, empty description and Constants.EmptyDateValue as
    ''' the deleted date. CreatedDateTime has no default, which is why its getter tests for DBNull.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim col As DataColumn
            col = New DataColumn(FieldNames.EntityAddressTypeId, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FieldNames.EntityAddressTypeDescription, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(col)

            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
        End With
    End Sub

#End Region

#Region "Validations And Constraints"

    ''' <summary>
    ''' Explicit interface member that forwards to ID, so import code reads and writes the same id
    ''' column.
    ''' </summary>
    Private Property FileImportValidator_ID As Object Implements IFileImportObjectValidator.ID
        Get
            Return ID
        End Get
        Set(value As Object)
            ID = value
        End Set
    End Property

    ''' <summary>
    ''' Checks an import code with the generic validator, then resolves it by exact description. On
    ''' success this object holds the matching record, and a failed lookup becomes ValidationError,
    ''' e.g. a missing "Home" gives "Error opening Entity Address Type 'Home'." followed by the
    ''' lookup's message.
    ''' </summary>
    Function ValidateRecordForImport(ByRef code As String, parentCode As String, requiredField As Boolean) As IMethodResult Implements IFileImportObjectValidator.ValidateRecordForImport
        Try
            Dim FileImportResult As IMethodResult = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)
            If FileImportResult.Result = MethodResultStatus.Fail Then
                ' Only a Fail result is rewritten. Its message becomes "<ClassNameAsWords> is
                ' required", replacing the generic validator's text.
                FileImportResult.ErrorMessage = ClassNameAsWords & " is required"
                Return FileImportResult
            End If
            Dim m As IMethodResult
            m = OpenRecordByEntityAddressTypeDescription(code)
            If m.Result <> MethodResultStatus.Success Then
                ' Throwing sends the lookup's message to the catch block, which wraps it with the
                ' code and class name.
                Throw New Exception(m.ErrorMessage)
            End If
            m = Nothing
            Return FileImportResult
        Catch ex As Exception
            Return New MethodResult(MethodResultStatus.ValidationError, String.Format("Error opening {2} '{0}'. {1}", code, ex.Message, ClassNameAsWords))
        End Try
    End Function


#End Region

End Class
