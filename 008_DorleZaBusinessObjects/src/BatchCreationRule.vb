' Maps one row of the [dbo].[BatchCreationRule] table onto a business object: an identity key, a
' code, a soft-delete date, a creation time and a row timestamp. All of its field values live in a
' single DataRow, mDataRow, which every property shares. Reads build a FilterArguments instance
' and hand it to base-class helpers, while saves and deletes compose their own SQL text and
' parameters. Silverlite client types route saves, deletes, lists and generic operations through
' mSysArgs.DalvaVanProvider; other client types run the SQL locally inside mDbTransaction. Saves
' depend on OldId, mbIsNew and ConcurTimeStamp having been set by AddNew, RecordData or a previous
' successful save, because the update command locates and version-checks the row through them.
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Linq
Imports System.Data.Common
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Web.ApplicationServices
Imports System.Runtime.Serialization

''' <summary>
''' Each column property reads and writes the current mDataRow, so a row must exist (through AddNew,
''' an open call or RecordData) before any property is touched.
''' </summary>
<DataContract>
Public Class BatchCreationRule
    Inherits Torvovia.Core.BaseBusinessClass

    ''' <summary>
    ''' Undefined is 0, BatchPerHarvestDate is 1 and BatchPerPlanting is 2. The last two members are
    ''' aliases, so FarmBatchCreationRule equals 1 and DailyBatchCreationRule equals 2, and turning
    ''' either value back into a name may yield either alias.
    ''' </summary>
    Public Enum BatchCreationRuleIndex
        Undefined
        BatchPerHarvestDate
        BatchPerPlanting
        FarmBatchCreationRule = BatchPerHarvestDate
        DailyBatchCreationRule = BatchPerPlanting
    End Enum

    ''' <summary>
    ''' Serves as both the column name and the property name of the code, which lets
    ''' GetPropertysFieldName, FindMember and DisplayMember use it directly.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "BatchCreationRuleCode"
    Public Const ClassNameToText As String = "Batch Creation Rule"
    Public Const TABLE_NAME As String = "[dbo].[BatchCreationRule]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase when IsTimeStampCurrent
    ''' reports that the stored row has a different version.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Used only by ListAsDataTable for the empty OptionalStringArgument case; the code column is
    ''' renamed to a display caption, and the WHERE text is built separately from the filter and
    ''' passed to CreateCommand alongside it.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT BatchCreationRuleId, BatchCreationRuleCode As [Batch Creation Rule Code] " &
        "FROM [dbo].[BatchCreationRule]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY BatchCreationRuleCode"

    ''' <summary>
    ''' Typed filter builder: each property stores a condition on one column of TABLE_NAME, with the
    ''' optional index argument choosing the comparison, so filterArgs.Id("&lt;&gt;") = 5 adds a
    ''' condition comparing BatchCreationRuleId with 5 using &lt;&gt;.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' Every new instance starts with the base class's default DeletedDate parameter for this
        ''' table, so a filter used without ClearFilterParameters, such as the one in
        ''' DeleteAllRecords, carries it.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        ''' <summary>
        ''' Reading returns 0 when no Id condition has been set.
        ''' </summary>
        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.BatchCreationRuleId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.BatchCreationRuleId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The getter falls back to an empty string when no code condition is set; the setter
        ''' stores the value as given, without the trimming that the entity's BatchCreationRuleCode
        ''' setter applies.
        ''' </summary>
        Public Property BatchCreationRuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The getter yields Nothing (the minimum Date) when unset; the ByDeletedDate helpers near
        ''' the end of the class set this property with "&gt;=".
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from–to condition on DeletedDate through the base SetDateRange instead of a
        ''' single comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub


        ''' <summary>
        ''' Compared as DbType.Binary; IsTimeStampCurrent pairs it with an Id condition to test
        ''' whether the stored row still has the version this object loaded.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Id and BatchCreationRuleId hold the same string, so either constant can address the key
    ''' column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "BatchCreationRuleId"
        Public Const BatchCreationRuleId As String = "BatchCreationRuleId"
        Public Const BatchCreationRuleCode As String = "BatchCreationRuleCode"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' The column list here, ToArray and the columns built in mDataTableInit share one order,
        ''' so rows selected with this text line up with the object's DataTable.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " &
            "BatchCreationRuleId, " &
            "BatchCreationRuleCode, " &
            "DeletedDate, " &
            "CreatedDateTime, " &
            "ConcurTimeStamp " &
            "FROM [dbo].[BatchCreationRule]"

        ''' <summary>
        ''' Returns each column once, leaving out the Id alias; InitDataRow and GetFieldNames rely
        ''' on this list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {FieldNames.BatchCreationRuleId,
                FieldNames.BatchCreationRuleCode,
                FieldNames.DeletedDate,
                FieldNames.CreatedDateTime,
                FieldNames.ConcurTimeStamp
            }

        End Function
    End Class

    ''' <summary>
    ''' Lets base-class code create a filter of this entity's own type, complete with its default
    ''' DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return (New FilterArguments())

    End Function

    ''' <summary>
    ''' Translates a reflected property name into its column for filter expressions. The ID property
    ''' maps to the key column and the code property's name is already its column. Any other member,
    ''' for example UniqueDescription, throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.BatchCreationRuleId
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Shows the record's code, for example "A1", wherever the object is converted to text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription

    End Function

    ''' <summary>
    ''' Built from the code alone, so two records share a description only when they share a code,
    ''' which ValidateRecordUsingDatabase rejects at save time.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sbDescription As New StringBuilder()
            If sbDescription.Length > 0 Then
                sbDescription.Append(", ")
            End If
            sbDescription.Append(Me.BatchCreationRuleCode)

            Return sbDescription.ToString()

        End Get
    End Property


    ''' <summary>
    ''' Find and display members point at the code while the key and value members point at the
    ''' identity column, so list controls show codes and hand back Ids.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.BatchCreationRuleId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.BatchCreationRuleId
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
    ''' A DBNull key reads as 0. That is also the column default, and OpenRecord, DeleteRecord and
    ''' RecordData all treat 0 as no record.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow.Item(FieldNames.BatchCreationRuleId)) Then
                Return 0

            Else
                Return mDataRow.Item(FieldNames.BatchCreationRuleId)

            End If

        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull both clear the column to DBNull, which the getter then reports as
            ' 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow.Item(FieldNames.BatchCreationRuleId) = System.DBNull.Value

            Else
                mDataRow.Item(FieldNames.BatchCreationRuleId) = Value

            End If

        End Set
    End Property
    ''' <summary>
    ''' The setter trims, so "  A1 " is stored as "A1", and a blank "   " becomes an empty string
    ''' that ValidateRecord rejects. The getter casts directly, which works for new rows because the
    ''' column defaults to an empty string.
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, FieldNames.BatchCreationRuleCode), StringLength(50), Required(ErrorMessage:="Code is required")>
    Public Property BatchCreationRuleCode() As String
        Get
            Return CType(mDataRow.Item(DISPLAY_FIELDNAME), String)

        End Get
        Set(ByVal Value As String)
            mDataRow.Item(DISPLAY_FIELDNAME) = Trim(Value)

        End Set
    End Property

    ''' <summary>
    ''' Constants.EmptyDateValue marks a live record, and the setter turns Nothing into that marker.
    ''' The setter keeps RecordIsDeleted in step: assigning any other date marks the record deleted,
    ''' and assigning EmptyDateValue, as ReActivateRecord does, marks it live.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CType(mDataRow.Item(FieldNames.DeletedDate), Date)

        End Get
        Set(ByVal Value As Date)
            If Value = CDate(Nothing) Then
                Value = Constants.EmptyDateValue

            End If

            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow.Item(FieldNames.DeletedDate) = Value

        End Set
    End Property

    ''' <summary>
    ''' Read-only here: AddNew stamps it, opened rows carry the stored value, and a DBNull column
    ''' reads as Nothing. The insert command below doesn't write it.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then
                Return Nothing

            Else
                Return CDate(mDataRow.Item(FieldNames.CreatedDateTime))

            End If

        End Get
    End Property

    ''' <summary>
    ''' Holds the row version that the next update must match. SaveRecord replaces it with the value
    ''' read back after each successful insert or update, and a DBNull column reads as Nothing.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp), UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then
                Return Nothing

            Else
                Return CType(mDataRow.Item(FieldNames.ConcurTimeStamp), Byte())

            End If

        End Get
        Set(ByVal Value As Byte())
            mDataRow.Item(FieldNames.ConcurTimeStamp) = Value

        End Set
    End Property

    ''' <summary>
    ''' Resets the object for an insert: the flags first, then a fresh row from CreateDataRow
    ''' carrying the column defaults of mDataTableInit, then a local-clock creation time and the
    ''' live-record DeletedDate marker. The insert command sends only the code and DeletedDate, so
    ''' this CreatedDateTime stays in the row and is not written by CreateInsertDbCommand.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()

        mDataRow.Item(FieldNames.CreatedDateTime) = Date.Now
        mDataRow.Item(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub


    ''' <summary>
    ''' Keeps every field of the current row but zeroes the key and OldId, so the next SaveRecord
    ''' inserts a copy. ValidateRecordUsingDatabase looks for the same code under any other Id, so
    ''' cloning a record with code "A1" fails validation until the code is changed.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow.Item(FieldNames.BatchCreationRuleId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull key returns False without a query; any other value becomes an Id equality filter
    ''' for the base existence check.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False

        Else
            Dim filterArgs As New FilterArguments()

            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value

            End With

            Return RecordExists(filterArgs)

        End If

    End Function

    ''' <summary>
    ''' Builds a separate instance only to obtain an empty row from its DataTable, then lets the
    ''' base overload fill the given row for the columns of FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim dat As BatchCreationRule
        Dim datDataRow As System.Data.DataRow

        dat = New BatchCreationRule(mSysArgs, mDbTransaction)
        datDataRow = dat.mDataTable.NewRow()

        InitDataRow(dataRow, datDataRow, FieldNames.ToArray())

    End Sub

    ''' <summary>
    ''' Looks up the key by code through the base generic helper, typed to Integer to match the
    ''' Int32 key column.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' When CInt(value) is 0, an InternalError result comes back without a query, so Nothing and
    ''' "0" are both refused, and a value that can't convert to Integer throws. Otherwise the record
    ''' is opened through an Id equality filter.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments

        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InternalError, "Unable to open record where Id has not been specified.")
        Else
            filterArgs = New FilterArguments()

            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value

            End With

            Return OpenRecordByFilterArguments(filterArgs)

        End If

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Filters on the code exactly as passed in, without the trimming the property setter applies.
    ''' </summary>
    Public Function OpenRecordByBatchCreationRuleCode(ByVal batchCreationRuleCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments()

        With filterArgs
            .ClearFilterParameters()
            .BatchCreationRuleCode = batchCreationRuleCode

        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Function RecordExistsForBatchCreationRuleCode(ByVal batchCreationRuleCode As String) As Boolean
        Dim filterArgs As New FilterArguments()

        With filterArgs
            .ClearFilterParameters()
            .BatchCreationRuleCode = batchCreationRuleCode

        End With

        Return RecordExists(filterArgs)

    End Function


    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()

    End Function

    ''' <summary>
    ''' Local saves run in this order: validate the fields, check the database for a duplicate code
    ''' and a stale timestamp, skip the write when nothing changed, execute the insert or update,
    ''' read back the new key and timestamp, audit, accept changes, broadcast, and finally switch
    ''' OldId and mbIsNew to the saved state. Validation failures and the no-change case return
    ''' before any SQL runs.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim methodResult As IMethodResult = New MethodResult
        Dim rAction As IObjectEvents.zalbeRexAction


        ' The action is chosen before the save because mbIsNew is cleared after a successful
        ' insert, yet the audit and broadcast must still report Add.
        If mbIsNew Then
            rAction = IObjectEvents.zalbeRexAction.Add
        Else
            rAction = IObjectEvents.zalbeRexAction.Change
        End If

        Select Case mSysArgs.ClientType
            ' Silverlite clients hand the whole save to DalvaVanProvider. None of the local
            ' validation, timestamp, audit or OldId steps below run on this side.
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.SilverLiteApp, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.SilverLiteServer
                Dim datMethodResult As New MethodResult

                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, datMethodResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(rAction, ID)
                    datMethodResult.Result = IMethodResult.MethodResultStatus.Success

                Else
                    datMethodResult.Result = IMethodResult.MethodResultStatus.ServerError

                End If

                Return datMethodResult


            Case Else
                Dim validateErrors As List(Of IValidateRecordResult)

                ' Cleared at the start so that only a concurrency failure of this save leaves it
                ' set for the caller.
                ReOpenRequired = False

                ' ValidateRecord starts the list and ValidateRecordUsingDatabase appends to the
                ' same list, so field, duplicate and timestamp errors come back together.
                validateErrors = ValidateRecord()
                ValidateRecordUsingDatabase(validateErrors)

                If validateErrors.Count > 0 Then
                    Return New MethodResult(validateErrors)

                Else
                    If HasChanges = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                    Else
                        Dim myDbCommand As DbCommand

                        Try
                            myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                            ' The update's WHERE also matches ConcurTimeStamp, so zero affected
                            ' rows means another user changed or removed the row after it was
                            ' loaded, and the caller is told to reopen it.
                            If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                                ReOpenRequired = True
                                Return New MethodResult(IMethodResult.MethodResultStatus.RecordModifiedByAnotherUser)
                            End If

                            If mbIsNew Then
                                ' Only inserts read ReturnId, which the SCOPE_IDENTITY select in
                                ' the insert text fills; updates leave the key column as it is.
                                mDataRow.Item(FieldNames.BatchCreationRuleId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))

                            End If

                            If "ConcurTimeStamp".Length > 0 Then
                                ' Both commands select the row's new ConcurTimeStamp into the
                                ' output parameter, and storing it here lets the next update on
                                ' this object match the row again.
                                mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")

                            End If

                            ' The audit runs before AcceptChanges, so the row still carries its
                            ' pending changes when SaveRecordAudit is called.
                            Me.SaveRecordAudit(rAction)
                            mDataRow.AcceptChanges()

                            If broadCastEvents Then Broadcast(rAction, ID)
                            ' OldId moves to the saved key near the end, so a later update on this
                            ' object targets the row just written.
                            OldId = ID
                            mbIsNew = False

                            methodResult.Result = IMethodResult.MethodResultStatus.Success

                        Catch ex As Exception
                            ' Any exception from the command or the parameter reads becomes an
                            ' error result. mbIsNew and OldId keep their pre-save values, so the
                            ' save can be tried again.
                            methodResult = New MethodResult("Error Saving Batch Creation Rule", ex)

                        End Try

                        Return methodResult

                    End If

                End If
        End Select
    End Function

    ''' <summary>
    ''' Silverlite client types delegate the whole list update to DalvaVanProvider. Locally, checked
    ''' values can add and save new records and unchecked values delete existing ones. The first
    ''' failing save or delete is returned at once, and the changes made before it remain in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Dim intId As Integer

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.SilverLiteApp, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.SilverLiteServer
                Dim datMethodResult As New MethodResult

                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, datMethodResult.ErrorMessage) Then
                    datMethodResult.Result = IMethodResult.MethodResultStatus.Success

                Else
                    datMethodResult.Result = IMethodResult.MethodResultStatus.ServerError

                End If

                Return datMethodResult


            Case Else
                Dim datRecordFilterArgs As BatchCreationRule.FilterArguments
                Dim datMethodResult As IMethodResult

                intId = CInt(parentId)

                datRecordFilterArgs = New BatchCreationRule.FilterArguments()

                With datRecordFilterArgs
                    For index As Integer = 0 To checkedValues.Length - 1
                        intId = CInt(checkedValues(index))
                        .ClearFilterParameters()

                        If RecordExists(datRecordFilterArgs) = False Then
                            AddNew()
                            datMethodResult = SaveRecord(False)
                            If datMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return datMethodResult
                            End If
                        End If
                    Next

                    For index As Integer = 0 To unCheckedValues.Length - 1
                        intId = CInt(unCheckedValues(index))
                        .ClearFilterParameters()
                        ' Each unchecked value is turned into an Id equality filter, and only rows
                        ' that exist are deleted.
                        .Id("=") = intId
                        If RecordExists(datRecordFilterArgs) Then
                            ' EnforceDelete is set on this instance and not reset, so it stays
                            ' True for later DeleteRecord calls, which then no longer return early
                            ' for already-deleted rows.
                            EnforceDelete = True  'Cascade associated children
                            datMethodResult = DeleteRecordsByFilterArguments(datRecordFilterArgs, False, True)
                            If datMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return datMethodResult
                            End If
                        End If
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges()

        End Get
    End Property

    ''' <summary>
    ''' SaveRecord passes mbIsNew as bIsInsert, so on that path the SQL text and the timestamp
    ''' parameter directions come from the same flag.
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

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

        Dim mySqlBuilder As New StringBuilder()

        mySqlBuilder.Append("INSERT INTO [dbo].[BatchCreationRule](")
        mySqlBuilder.Append(DISPLAY_FIELDNAME)
        mySqlBuilder.Append(", DeletedDate")
        mySqlBuilder.Append(") VALUES(")
        mySqlBuilder.Append(" @BatchCreationRuleCode")
        mySqlBuilder.Append(", @DeletedDate")
        mySqlBuilder.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[BatchCreationRule] WHERE BatchCreationRuleId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(mySqlBuilder.ToString())

    End Function

    ''' <summary>
    ''' The WHERE uses OldId and the loaded ConcurTimeStamp, so the update touches the row this
    ''' object was opened from, even if ID has been changed, and only while that row's version is
    ''' unchanged. The trailing SELECT then reads the new version back through the same parameter.
    ''' The SET list comes from SaveRecordUpdateSQLGet.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim mySqlBuilder As New StringBuilder()
        Dim myDbCommand As DbCommand

        mySqlBuilder.Append("UPDATE [dbo].[BatchCreationRule] SET ")
        mySqlBuilder.Append(Me.SaveRecordUpdateSQLGet())
        mySqlBuilder.Append(" WHERE BatchCreationRuleId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        mySqlBuilder.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[BatchCreationRule] WHERE BatchCreationRuleId=@WhereId")

        myDbCommand = myDb.GetSqlStringCommand(mySqlBuilder.ToString())

        'Add parameters
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand

    End Function

    ''' <summary>
    ''' The cast to SqlCommand throws InvalidCastException for commands from other providers. For
    ''' inserts the timestamp is output only; for updates it is InputOutput, carrying the loaded
    ''' version into the WHERE and the new version back out. ReturnId is an output on both paths.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        'Add parameters
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, BatchCreationRuleCode)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        With CType(myDbCommand, System.Data.SqlClient.SqlCommand)
            With .Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
                If bIsInsert Then
                    .Direction = ParameterDirection.Output

                Else
                    .Direction = ParameterDirection.InputOutput
                    .Value = ConcurTimeStamp

                End If

            End With

            myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

        End With

    End Sub

    ''' <summary>
    ''' Only checks that the code isn't empty; because the setter trims, a code made of spaces alone
    ''' also fails here.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim validateErrors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(BatchCreationRuleCode) Then
            validateErrors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Code must be specified."))
        End If

        Return validateErrors

    End Function

    ''' <summary>
    ''' Counts other rows with the same code, excluding this one by Id, so a new record (Id 0)
    ''' conflicts with every stored row holding that code. For example, saving Id 5 with code "A1"
    ''' while Id 9 already has "A1" gives a count of 1 and the duplicate error.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments()

        With filterArgs
            .ClearFilterParameters()
            .BatchCreationRuleCode = BatchCreationRuleCode
            .Id("<>") = ID

        End With


        If (RecordCount(filterArgs) > 0) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

        End If


        ' The version check runs after the duplicate check and adds to the same list, so both
        ' errors can be reported together.
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))

        End If

    End Sub

    ''' <summary>
    ''' Looks for a row whose Id is OldId and whose timestamp equals the loaded ConcurTimeStamp, and
    ''' lets the base overload run the query.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If

        Dim filterArgs As New FilterArguments()

        With filterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp

        End With

        Return IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' Zero is refused first; value.Equals(0) matches only a boxed Integer 0, so a zero of another
    ''' numeric type goes on. Silverlite client types delegate with the current EnforceDelete. Other
    ''' clients open the record and return Success without changes when it was already deleted
    ''' before the server date, unless EnforceDelete is set. They then run DeleteRecordOK,
    ''' DeleteChildren and the delete command in that order, stopping at the first failed result.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim datMethodResult As IMethodResult

        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InternalError, "Unable to delete " & Me.ClassNameAsWords & " & record where BatchCreationRuleId has not been specified.")

        End If

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.SilverLiteApp, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.SilverLiteServer
                Dim datResult As New MethodResult

                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, datResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    datResult.Result = IMethodResult.MethodResultStatus.Success

                Else
                    datResult.Result = IMethodResult.MethodResultStatus.ServerError

                End If

                Return datResult


            Case Else
                Dim filterArgs As BatchCreationRule.FilterArguments

                Try
                    ' Opening loads DeletedDate into this object, and the already-deleted test
                    ' right after reads it.
                    datMethodResult = OpenRecord(value)

                    'Already Deleted?
                    If datMethodResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    If datMethodResult.Result = IMethodResult.MethodResultStatus.Success Then
                        ' Warnings are always ignored here: True is passed whatever ignoreWarnings
                        ' the caller gave.
                        datMethodResult = DeleteRecordOK(value, True)
                        If datMethodResult.Result = IMethodResult.MethodResultStatus.Success Then
                            datMethodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

                            If datMethodResult.Result = IMethodResult.MethodResultStatus.Success Then
                                filterArgs = New FilterArguments()

                                With filterArgs
                                    .ClearFilterParameters()
                                    .Id("=") = value

                                    ' The delete SQL itself comes from the base
                                    ' CreateDeleteDbCommand for an Id equality filter.
                                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                                        ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                                    End Using
                                End With

                                ' The state flag, audit and broadcast follow only after the
                                ' command ran without throwing; a failure jumps to the Catch
                                ' below.
                                RecordIsDeleted = True

                                DeleteRecordAudit()

                                If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                                datMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Success)

                            End If
                        End If
                    End If

                Catch ex As System.Exception
                    ' SqlExceptions with this Number get the foreign-key message built by
                    ' CoreApplication. Every other exception gets the generic text with its
                    ' own message.
                    If TypeOf (ex) Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        datMethodResult = New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)

                    Else
                        datMethodResult = New MethodResult("Error Deleting 'Batch Creation Rule' Record: " & ex.Message, ex)

                    End If
                End Try

                Return datMethodResult

        End Select
    End Function

    ''' <summary>
    ''' Silverlite client types ask DalvaVanProvider, which fills the error and warning messages of
    ''' the result. Locally, the result starts as InternalError and this method fills in no
    ''' messages. ignoreWarnings True returns a fresh Success; otherwise the result becomes Success
    ''' unless one of its messages is non-empty.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim methodResult As MethodResult

        methodResult = New MethodResult(IMethodResult.MethodResultStatus.InternalError)

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.SilverLiteApp, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.SilverLiteServer
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Success

                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.InternalError

                End If

                Return methodResult


            Case Else
                Dim classNameDisplay As String

                classNameDisplay = Me.ClassNameAsWords
                If Len(methodResult.ErrorMessage) > 0 Then
                    Return methodResult

                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                ElseIf Len(methodResult.WarningMessage) > 0 Then
                    Return methodResult

                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Success
                    Return methodResult

                End If

        End Select
    End Function

    ''' <summary>
    ''' Passes a new instance built from mSysArgs alone, without mDbTransaction, to the base
    ''' overload that deletes by Ids.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        Return DeleteRecordsByIds(New BatchCreationRule(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    ''' <summary>
    ''' Uses a new filter, so the base delete runs with the constructor's default DeletedDate
    ''' parameter as its only condition.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim fa As New FilterArguments()

        Return DeleteRecordsByFilterArguments(fa, False, False)

    End Function

    ''' <summary>
    ''' Removes nothing and returns Success, so DeleteRecord goes on to delete the row.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)


        Catch ex As System.Exception
            Return New MethodResult("Error deleting child records for Batch Creation Rule", ex)

        End Try

    End Function

    Private Function GetDeleteFilterArguments() As BatchCreationRule.FilterArguments
        Dim filterArgs As New BatchCreationRule.FilterArguments()

        If EnforceDelete Then
            filterArgs.ClearFilterParameters()

        End If

        Return filterArgs
    End Function

    ''' <summary>
    ''' Works on a separate instance in the same transaction: it opens the record, clears
    ''' DeletedDate to the live marker and saves. It throws ApplicationException with the error text
    ''' if the open or the save fails. The date passed on to ReActivateChildRecords is one minute
    ''' before the old deletion time, so a deletion at 10:30 gives 10:29.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        Dim datMethodResult As IMethodResult

        If FieldNames.DeletedDate.Length = 0 Then
            Exit Sub

        Else
            Dim defaultDatDateValue As Date
            Dim datBatchCreationRule As BatchCreationRule

            datBatchCreationRule = New BatchCreationRule(mSysArgs, mDbTransaction)
            datMethodResult = datBatchCreationRule.OpenRecord(value)
            If datMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New System.ApplicationException(datMethodResult.ErrorMessage)
            End If

            ' Captured before DeletedDate is cleared, because the assignment on the next line
            ' overwrites it.
            defaultDatDateValue = datBatchCreationRule.DeletedDate.AddMinutes(-1)
            datBatchCreationRule.DeletedDate = Constants.EmptyDateValue
            datMethodResult = datBatchCreationRule.SaveRecord()

            If datMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New System.ApplicationException(datMethodResult.ErrorMessage)
            End If

            ReActivateChildRecords(value, defaultDatDateValue)
        End If

    End Sub

    ''' <summary>
    ''' Empty, so reactivation stops at this record.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

    ''' <summary>
    ''' Uses a new filter that carries its default DeletedDate parameter and no other conditions.
    ''' </summary>
    Public Overloads Function BatchCreationRules() As IQueryable(Of BatchCreationRule)
        Return BatchCreationRules(New FilterArguments)

    End Function
    ''' <summary>
    ''' Runs OpenRecordSelect with the filter and wraps each returned row in its own instance
    ''' sharing mSysArgs and mDbTransaction. The list comes back as an in-memory IQueryable, so LINQ
    ''' operators on it run over the loaded objects rather than in SQL.
    ''' </summary>
    Private Overloads Function BatchCreationRules(ByVal filterArgs As IFilterArguments) As IQueryable(Of BatchCreationRule)
        Dim lstBatchCreationRule As New List(Of BatchCreationRule)

        Dim myDt As DataTable
        Dim myBatchCreationRule As BatchCreationRule
        Dim sbSQL As String
        Dim sbOrderBySql As String

        sbSQL = FieldNames.OpenRecordSelect
        sbOrderBySql = String.Empty

        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sbSQL, sbOrderBySql)
            myDt = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)

        End Using

        For Each myDataRow As DataRow In myDt.Rows
            myBatchCreationRule = New BatchCreationRule(mSysArgs, mDbTransaction)
            myBatchCreationRule.OpenRecordByDataRow(myDataRow)
            lstBatchCreationRule.Add(myBatchCreationRule)

        Next

        Return lstBatchCreationRule.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return Me.ListAsDataTable(New FilterArguments())

    End Function

    ''' <summary>
    ''' Silverlite client types get the table from DalvaVanProvider. Locally, only an empty
    ''' OptionalStringArgument is accepted, and any other value throws SystemException. The query is
    ''' LIST_SQL ordered by code, with WHERE text built from the filter.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim datSql As String
        Dim datOrderBySql As String
        Dim datGroupBySql As String
        Dim datWhereSql As String
        Dim datDataTable As System.Data.DataTable

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.SilverLiteApp, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.SilverLiteServer
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        datSql = LIST_SQL
                        datOrderBySql = LIST_SQL_ORDER_BY
                        datGroupBySql = ""

                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")

                End Select

                datWhereSql = CreateWhereFromArrayList(filterArgs)

                Using datDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, datSql, datWhereSql, datOrderBySql, datGroupBySql)
                    datDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, datDbCommand)
                End Using


                Return datDataTable

        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return Me.FetchListForComboControl(New FilterArguments())

    End Function

    ''' <summary>
    ''' Returns ID and Code columns ordered by code, and a non-empty OptionalStringArgument throws
    ''' SystemException. Unlike ListAsDataTable, it has no Silverlite branch.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim sbSQL As String
        Dim sbGroupBySql As String
        Dim sbOrderBySql As String
        Dim sbWhereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sbGroupBySql = ""
                sbOrderBySql = ""
                sbSQL = "SELECT " &
                    " [dbo].[BatchCreationRule].BatchCreationRuleId As [ID]" &
                    ", [dbo].[BatchCreationRule].BatchCreationRuleCode AS [Code]" &
                    " FROM [dbo].[BatchCreationRule]"
                sbOrderBySql = " ORDER BY [dbo].[BatchCreationRule].BatchCreationRuleCode ASC"

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        sbWhereSql = CreateWhereFromArrayList(filterArgs)

        Return Me.FetchListForComboControl(filterArgs, sbSQL, sbWhereSql, sbOrderBySql, sbGroupBySql)

    End Function

    ''' <summary>
    ''' Maps the code column through GetMappedFieldNames, then asks the core helper whether the
    ''' row's code is unique within datTable.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
        Dim uniqueFieldNames() As String = {DISPLAY_FIELDNAME}

        uniqueFieldNames = Me.GetMappedFieldNames(uniqueFieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty

        Return Me.FetchList(filterArgs, orderBySql)

    End Function

    ''' <summary>
    ''' A Nothing filter becomes a new FilterArguments. The caller's orderBySql is passed through
    ''' unchanged, and the overload without it sends an empty string. The selected columns carry
    ''' display captions such as [Deleted Date].
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        Dim sbSQL As String
        Dim sbGroupBySql As String
        Dim sbWhereSql As String

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments()
        End If

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sbSQL = "SELECT " &
                    "[dbo].[BatchCreationRule].BatchCreationRuleId AS [ID]" &
                    ", [dbo].[BatchCreationRule].BatchCreationRuleCode AS [Code]" &
                    ", [dbo].[BatchCreationRule].DeletedDate AS [Deleted Date]" &
                    ", [dbo].[BatchCreationRule].ConcurTimeStamp AS [Concur Time Stamp]" &
                    " FROM [dbo].[BatchCreationRule] "
                sbGroupBySql = ""

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        sbWhereSql = CreateWhereFromArrayList(filterArgs)

        Return Me.FetchList(filterArgs, sbSQL, sbWhereSql, orderBySql, sbGroupBySql)

    End Function

    ''' <summary>
    ''' Locally no fetch names exist, so every name throws SystemException naming the class; only
    ''' Silverlite client types can return a DataSet, through DalvaVanProvider.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.SilverLiteApp, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.SilverLiteServer
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)

                End Select

        End Select
    End Function

    ''' <summary>
    ''' Locally no method names are supported: errmsg receives the reason and the result is False,
    ''' without throwing.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.SilverLiteApp, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.SilverLiteServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False

                End Select

        End Select
    End Function

    ''' <summary>
    ''' DataSet variant that behaves the same way: Silverlite types delegate, and other clients set
    ''' errMsg and return False for any name.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.SilverLiteApp, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.SilverLiteServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False

                End Select

        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing rather than a new FilterArguments, so unlike BatchCreationRules no default
    ''' DeletedDate parameter is created here.
    ''' </summary>
    Public Overloads Function ListAsBatchCreationRules() As List(Of BatchCreationRule)
        Return ListAsBatchCreationRules(Nothing)

    End Function

    ''' <summary>
    ''' Same query and row-to-object steps as the private BatchCreationRules overload, returned as a
    ''' plain List.
    ''' </summary>
    Private Overloads Function ListAsBatchCreationRules(ByVal filterArgs As IFilterArguments) As List(Of BatchCreationRule)
        Dim lstBatchCreationRule As New List(Of BatchCreationRule)

        Dim myDt As DataTable
        Dim myBatchCreationRule As BatchCreationRule
        Dim sbSQL As String
        Dim sbOrderBySql As String

        sbSQL = FieldNames.OpenRecordSelect
        sbOrderBySql = String.Empty

        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sbSQL, sbOrderBySql)
            myDt = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)

        End Using

        For Each myDataRow As DataRow In myDt.Rows
            myBatchCreationRule = New BatchCreationRule(mSysArgs, mDbTransaction)
            myBatchCreationRule.OpenRecordByDataRow(myDataRow)
            lstBatchCreationRule.Add(myBatchCreationRule)

        Next

        Return lstBatchCreationRule

    End Function

    ''' <summary>
    ''' The "&gt;=" condition keeps rows whose DeletedDate is on or after value, including live rows
    ''' whenever Constants.EmptyDateValue is itself on or after it. The ByDeletedDate helpers below
    ''' apply the same condition to their own list forms.
    ''' </summary>
    Public Overloads Function BatchCreationRulesByDeletedDate(ByVal value As Date) As IQueryable(Of BatchCreationRule)
        Dim filterArgs As New FilterArguments()

        filterArgs.DeletedDate(">=") = value

        Return BatchCreationRules(filterArgs)

    End Function

    Public Overloads Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments()

        filterArgs.DeletedDate(">=") = value

        Return ListAsDataTable(filterArgs)

    End Function

    Public Overloads Function ListAsBatchCreationRulesByDeletedDate(ByVal value As Date) As List(Of BatchCreationRule)
        Dim filterArgs As New FilterArguments()

        filterArgs.DeletedDate(">=") = value

        Return ListAsBatchCreationRules(filterArgs)

    End Function

    Public Overloads Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments()

        filterArgs.DeletedDate(">=") = value

        Return FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' Counts through MyBase.RecordCount directly with the same "&gt;=" DeletedDate condition.
    ''' </summary>
    Public Overloads Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments()

        filterArgs.DeletedDate(">=") = value

        Return MyBase.RecordCount(filterArgs)

    End Function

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
    ''' Runs the base setup first, then sets the caption that DeleteRecord and DeleteRecordOK use in
    ''' their messages, and sets UsesDeletedDate to True.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        Me.ClassNameAsWords = ClassNameToText

        Me.UsesDeletedDate = True

    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' The getter converts the current row into a dictionary. The setter creates a row through
    ''' NewData when none exists and copies the values in. It then rebuilds the state a save depends
    ''' on: OldId from the key, mbIsNew when the key is 0, and RecordIsDeleted from DeletedDate.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)

        End Get
        Set(ByVal Value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()

            End If

            Torvovia.Core.Data.RecordDataToDataRow(Value, mDataRow)
            OldId = ID
            ' A key of 0 means the next save inserts, while a dictionary with key 12 makes the
            ' next save update row 12. The key must not be DBNull here, because CInt throws on it.
            mbIsNew = (CInt(mDataRow.Item(FieldNames.BatchCreationRuleId)) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)

        End Set
    End Property

    ''' <summary>
    ''' The column types and defaults here decide what AddNew's fresh row holds: key 0, an empty
    ''' code, DeletedDate as the live marker, no creation time and no timestamp. The column order
    ''' matches FieldNames.ToArray.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New System.Data.DataTable()

        With mDataTable
            .Columns.Add(New System.Data.DataColumn(FieldNames.BatchCreationRuleId, GetType(System.Int32)) With {.DefaultValue = 0})
            .Columns.Add(New System.Data.DataColumn(DISPLAY_FIELDNAME, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New System.Data.DataColumn(FieldNames.DeletedDate, GetType(System.DateTime)) With {.DefaultValue = Constants.EmptyDateValue})
            .Columns.Add(New System.Data.DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime)))
            .Columns.Add(New System.Data.DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte())) With {.DefaultValue = Nothing})

        End With

    End Sub


End Class
