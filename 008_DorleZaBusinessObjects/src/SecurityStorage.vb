' Maps one row of the [dbo].[SecurityStorage] table (an integer id, a code, a description, a
' soft-delete date, a creation time and a concurrency timestamp) onto a business object that keeps
' its values in a single DataRow owned by the base class. Local clients build parameterised SQL
' and run it through the shared Data helpers. Virtual and Remoteable clients hand the same save,
' delete and fetch requests to mSysArgs.DalvaVanProvider instead. The nested FilterArguments class
' carries the column filters that drive every open, exists, count, list and delete call.
' SaveRecord validates the row, writes it, then copies back the new id and timestamp and resets
' OldId, which later updates use to locate the row.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports System.Reflection
Imports DorleZa.Models

<Runtime.Serialization.DataContractAttribute()>
Partial Public Class SecurityStorage
    Inherits BaseBusinessClass
    ''' <summary>
    ''' Column name shared by the description property, its filter, the display member and the table
    ''' schema, so these four stay in step.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "SecurityStorageDescription"
    Public Const ClassNameToText As String = "Security Storage"
    Public Const TABLE_NAME As String = "[dbo].[SecurityStorage]"
    ''' <summary>
    ''' Public flag that callers can set on the instance.
    ''' </summary>
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Text reported by ValidateRecordUsingDatabase when IsTimeStampCurrent finds that the stored
    ''' row no longer carries this object's timestamp.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#Region "Fetch List"

    ''' <summary>
    ''' Grid listing used by ListAsDataTable: the id column keeps its raw name, while code and
    ''' description get spaced aliases for display. The WHERE text is built separately and the ORDER
    ''' BY text is supplied apart.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT SecurityStorageId, SecurityStorageCode As [Security Storage Code], SecurityStorageDescription As [Security Storage Description] FROM [dbo].[SecurityStorage]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SecurityStorageDescription"

#End Region

#Region "Filter Arguments"

    ''' <summary>
    ''' Filter set for this table. Each property stores or reads one column filter keyed by
    ''' TABLE_NAME and the column name, and the optional argument picks the comparison. For example,
    ''' .Id("&lt;&gt;") = 7 asks for rows whose SecurityStorageId is not 7. Getters return the given
    ''' default (0, "", Date.MinValue or Nothing) when no filter is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        'IMPORTANT__ Update ReportParameterControlManager.SetFilterArgumentByName with any additions or changes.

#Region "Filter Parameters"

        ''' <summary>
        ''' Filters on the primary key. Most lookups in this class clear the filters first and then
        ''' set only this one.
        ''' </summary>
        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SecurityStorageId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "SecurityStorageId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters on the code column; used by the code lookups and by the duplicate-code check
        ''' during save.
        ''' </summary>
        Public Property SecurityStorageCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SecurityStorageCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SecurityStorageCode", DbType.String, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Uses DISPLAY_FIELDNAME as the column name, so it matches the description column in the
        ''' schema.
        ''' </summary>
        Public Property SecurityStorageDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' A single comparison on DeletedDate; the ByDeletedDate helpers set it with "&gt;=".
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Restricts DeletedDate to the span between fromDate and toDate, using the base
        ''' SetDateRange helper.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub


        ''' <summary>
        ''' Creation-time filter; CreatedDateTime is written only by AddNew, so rows made elsewhere
        ''' may hold other values.
        ''' </summary>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub


        ''' <summary>
        ''' Binary filter that IsTimeStampCurrent sets together with Id to test whether the stored
        ''' row still carries the timestamp read earlier.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property


#End Region

        ''' <summary>
        ''' Every new filter set starts with the base class's default DeletedDate parameter. Callers
        ''' that call ClearFilterParameters before setting their own filters work from a cleared set
        ''' instead. Callers that use a fresh instance without clearing (DeleteAllRecords and the
        ''' ByDeletedDate helpers) keep this default.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class

#End Region

    ''' <summary>
    ''' Lets base-class code obtain a filter set that already knows this table's columns and
    ''' default.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function


#Region "Fields and Fields Names"

    ''' <summary>
    ''' Return the data table field name used by the property
    ''' </summary>
    ''' <param name="m">The getter/setter method of the property.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        ' Select Case compares the name exactly, so only "ID" in upper case maps to the key
        ' column; "Id" falls to the exception. Each other supported property shares its name with
        ' its column.
        Select Case m.Name
            Case "ID"
                Return "SecurityStorageId"
            Case "SecurityStorageCode"
                Return "SecurityStorageCode"
            Case "SecurityStorageDescription"
                Return "SecurityStorageDescription"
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

#End Region

    ''' <summary>
    ''' Returning False tells the base framework not to offer its generic editing UI for this type.
    ''' </summary>
    Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The builder is empty when its length is tested, so no separator is added and the result is
    ''' just the code, for example "VAULT1".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New Text.StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(SecurityStorageCode)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Column the base class uses for find/lookup by text, which here is the code rather than the
    ''' description.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "SecurityStorageCode"
        End Get
    End Property

    ''' <summary>
    ''' The same key column serves as the primary key for record operations and as the value member
    ''' for list controls.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "SecurityStorageId"
        End Get
    End Property

    Overrides ReadOnly Property ValueMember() As String
        Get
            Return "SecurityStorageId"
        End Get
    End Property

    Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ' Defines the database table name for this object.

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ' Used to indicate that data in the underlying field
    ' data table has changed.

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            ' Passes straight through to the base implementation.
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

    ' Defines the database primary key field for this object.

    Public Overrides Property [ID]() As Object
        Get
            ' A row whose key is still DBNull reports 0, which OpenRecord and RecordData treat as
            ' "no record".
            If IsDBNull(mDataRow.Item("SecurityStorageId")) Then
                Return 0
            Else
                Return mDataRow.Item("SecurityStorageId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Both Nothing and DBNull clear the key to DBNull; any other value is stored as given
            ' without conversion.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow.Item("SecurityStorageId") = DBNull.Value
            Else
                mDataRow.Item("SecurityStorageId") = Value
            End If
        End Set
    End Property

    <DisplayName("Code")>
    <RadPropertyKey("[dbo].[SecurityStorage]", "SecurityStorageCode")>
    <StringLength(50)>
    <Required(ErrorMessage:="Code is required")>
    Public Property SecurityStorageCode() As String
        Get
            ' Reads the column directly; a DBNull here would fail the conversion to String, so the
            ' column default of "" matters for fresh rows.
            Return mDataRow.Item("SecurityStorageCode")
        End Get
        Set(ByVal Value As String)
            ' Trims whitespace before storing, so "  A1 " is saved and checked for duplicates as
            ' "A1". VB's Trim turns Nothing into "", which ValidateRecord then reports as missing.
            mDataRow.Item("SecurityStorageCode") = Trim(Value)
        End Set
    End Property

    <DisplayName("Description")>
    <RadPropertyKey("[dbo].[SecurityStorage]", "SecurityStorageDescription")>
    <DataType(DataType.MultilineText)>
    <Required(ErrorMessage:="Description is required")>
    Public Property SecurityStorageDescription() As String
        Get
            Return mDataRow.Item(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            ' Trimmed the same way as the code, so a blank description is caught by
            ' ValidateRecord.
            mDataRow.Item(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[SecurityStorage]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow.Item("DeletedDate")
        End Get
        Set(ByVal Value As Date)
            ' Nothing for a Date is its default value, which is mapped to EmptyDateValue so "not
            ' deleted" has a single stored form. RecordIsDeleted is then True only for a real
            ' date. For example, assigning Nothing leaves the record active, while assigning a
            ' real date marks it deleted.
            If Value = Nothing Then Value = Constants.EmptyDateValue
            Me.RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow.Item("DeletedDate") = Value
        End Set
    End Property

    ' NOTES: The date and time this record was created.

    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[SecurityStorage]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default in mDataTableInit, so a row that did not come from AddNew
            ' or the database may be DBNull. The getter then returns Date's default value rather
            ' than failing.
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow.Item("CreatedDateTime")
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[SecurityStorage]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull maps to Nothing, which is what a new or cloned-then-cleared row holds before
            ' its first insert returns a timestamp.
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow.Item("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal Value As Byte())
            ' Set after every successful save from the command's output parameter, so the next
            ' update's WHERE clause matches the stored row.
            mDataRow.Item("ConcurTimeStamp") = Value
        End Set
    End Property


    ' Intializes a new business object.

    Public Overrides Sub AddNew()
        ' Flags insert mode and clears OldId before the row is replaced, so the next save issues
        ' an INSERT rather than an UPDATE.
        mbIsNew = True
        Me.OldId = 0

        Me.RecordIsDeleted = False

        ' A fresh row takes the column defaults from mDataTableInit: id 0, empty strings and
        ' EmptyDateValue. CreatedDateTime is then stamped locally; the INSERT text does not list
        ' that column.
        mDataRow = Me.CreateDataRow()
        mDataRow.Item("CreatedDateTime") = Date.Now
        mDataRow.Item("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ' Initializes a new object using the same values provided in
    ' the existing data row.  Cloning will result in a record set
    ' to be in Add New mode. The Id field will be set to zero/null and will
    ' not contain the Id value of the original record or data row.

    Public Overrides Sub Clone()
        ' Keeps every other column of the current row, including its ConcurTimeStamp, and only
        ' zeroes the key. The next save then inserts a copy, and the insert path treats the
        ' timestamp as output only.
        mbIsNew = True
        Me.OldId = 0

        mDataRow.Item("SecurityStorageId") = 0

    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ' Used to generate a data filter based on the ID column
    ' to test for the existance of a particular record.

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull id can never match, so the database query is skipped.
        If IsDBNull(value) Then
            Return False
        End If

        ' Clearing first discards the default DeletedDate parameter, so the id test also sees
        ' soft-deleted rows.
        Dim filterArgs As New FilterArguments


        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With

        Return RecordExists(filterArgs)
    End Function

    ' Intializes a data row using the column names and field
    ' data type information in the class' data table.

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        'Create a new data table template use column names and field data type from that template
        Dim oSecurityStorage As New SecurityStorage(mSysArgs, mDbTransaction)
        ' Creates a throwaway instance only to obtain a blank row with this class's column schema.
        Dim tempTable As DataTable = oSecurityStorage.mDataTable
        Dim newRow As DataRow = tempTable.NewRow

        'Use the template data table schema to init 
        'the target data table by adding the columns missing in the target data row only
        InitDataRow(dataRow, newRow, FieldNames.ToArray)

    End Sub


    ''' <summary>
    ''' Delegates to the base generic lookup with Integer as the id type.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        'IMPORTANT__Assumption: GenericSelectControl--available for inheritted classes only--generally expects the ValueMember and ID 
        '   to be type Integer. (GetIdByCode is available for inhinetted classes only).
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns the same column list that FieldNames.ToArray builds, in table order.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ' Loads the class' data row using the specified primary key
    ' field ID value.

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt turns Nothing into 0 as well, so a missing id and an explicit 0 both fail here
        ' before any query runs.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If

        ' Clearing first lets an open by id load a soft-deleted row too; DeleteRecord and
        ' ReActivateRecord rely on this.
        Dim filterArgs As New FilterArguments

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
    ''' Opens by exact code match with cleared filters. Uniqueness of the code is kept only by
    ''' ValidateRecordUsingDatabase, so the base open decides what happens if several rows match.
    ''' </summary>
    Public Function OpenRecordBySecurityStorageCode(ByVal securityStorageCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .SecurityStorageCode() = securityStorageCode
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Same cleared, code-only filter as OpenRecordBySecurityStorageCode, but only asks whether a
    ''' row exists.
    ''' </summary>
    Public Function RecordExistsForSecurityStorageCode(ByVal securityStorageCode As String) As Boolean
        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .SecurityStorageCode() = securityStorageCode
        End With

        Return RecordExists(filterArgs)

    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The action is fixed before any work, from whether the object is new. Both the broadcast and
    ''' the audit then describe the save as Add or Change even though mbIsNew is reset later.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult

        Dim softAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            softAction = IObjectEvents.zalbeRexAction.Add
        Else
            softAction = IObjectEvents.zalbeRexAction.Change
        End If

        Select Case mSysArgs.ClientType
            ' Remote clients skip local validation and SQL entirely; the provider fills
            ' ErrorMessage and decides success. Only a successful remote save broadcasts.
            Case ISystemArguments.ClientTypeIndex.Virtual, ISystemArguments.ClientTypeIndex.Remoteable
                Dim remoteResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, remoteResult.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(softAction, Me.ID)
                    remoteResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    remoteResult.Result = IMethodResult.MethodResultStatus.SaveFailed
                End If
                Return remoteResult

            Case Else

                ' Cleared up front so the flag reflects only the outcome of this save.
                Me.ReOpenRequired = False

                ' Field checks run first and database checks add to the same list. Any error
                ' returns all of them together without touching the database, while a valid but
                ' unchanged row returns Success and writes nothing.
                Dim records As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(records)

                If records.Count > 0 Then
                    Return New MethodResult(records)
                ElseIf Not Me.HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try

                    ' mbIsNew selects INSERT or UPDATE and also sets the timestamp parameter to
                    ' output-only or input-output.
                    Dim myDbCommand As Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' Zero affected rows means the WHERE clause found nothing to change. The
                    ' caller gets ReOpenFailed and ReOpenRequired tells it to reload the record
                    ' before retrying.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        Me.ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ReOpenFailed)
                    End If

                    ' The new identity comes back through the ReturnId output parameter and
                    ' becomes the key only for inserts; updates keep the key they had.
                    If mbIsNew Then mDataRow.Item("SecurityStorageId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    ' The literal is never empty, so the fresh timestamp from the server is always
                    ' copied back. Without this, the next update would send a stale value and
                    ' match no row.
                    If "ConcurTimeStamp".Length > 0 Then mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")

                    SaveRecordAudit(softAction)

                    ' Accepting changes after the audit write marks the row clean, so HasChanges
                    ' is False until the next edit.
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then Me.Broadcast(softAction, Me.ID)

                    ' OldId must hold the saved key because the next UPDATE uses it as @WhereId
                    ' and IsTimeStampCurrent filters on it.
                    Me.OldId = Me.ID

                    mbIsNew = False

                    result.Result = IMethodResult.MethodResultStatus.Success

                Catch ex As Exception
                    ' Any exception during the write, id copy, audit or broadcast replaces the
                    ' result with a failure that carries the exception. Values already copied into
                    ' the row stay there.
                    result = New MethodResult("Error Saving Security Storage", ex)
                End Try

                Return result
        End Select

    End Function

    ''' <summary>
    ''' Deletes and adds relationship records as necessary.  
    ''' </summary>
    ''' <param name="datObject">The respective object containing the check box list data</param>
    ''' <param name="parentObjectTypeName">The parent object type for the child records to be added or deleted.</param>
    ''' <param name="parentId">The ID of parent object.</param>
    ''' <param name="checkedValues">ID/Value array of checked objects.</param>
    ''' <param name="unCheckedValues">Unchecked list of id/values.</param>
    ''' <param name="optionalArgument">Used to determine generic action to take when saving the list data.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult


        ' Remote clients pass all arguments to the provider, which reports success or SaveFailed.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Virtual, ISystemArguments.ClientTypeIndex.Remoteable
                Dim remoteResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, remoteResult.ErrorMessage) Then
                    remoteResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    remoteResult.Result = IMethodResult.MethodResultStatus.SaveFailed
                End If
                Return remoteResult

            Case Else
                ' parentObjectTypeName, the parent id and optionalArgument are not used by the
                ' local path. Each id is handled by its own cleared, id-only filter.
                Dim intParentId As Integer = CInt(parentId)
                Dim filterArgs As New FilterArguments
                Dim i As Integer

                With filterArgs

                    ' Checked ids are processed first and the loop stops at the first failed save,
                    ' returning that result. Ids processed earlier stay saved, because nothing
                    ' here rolls them back.
                    For i = 0 To checkedValues.Length - 1
                        Dim t As Integer = CInt(checkedValues(i))

                        .ClearFilterParameters()
                        .Id = t

                        If RecordExists(filterArgs) = False Then
                            ' AddNew replaces this instance's row with a blank one whose id is 0,
                            ' so the checked id itself is not written into the new record; the
                            ' INSERT gets an identity from the database.
                            AddNew()
                            Dim saveRecordsResult As IMethodResult = SaveRecord(False)
                            If saveRecordsResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return saveRecordsResult
                            End If
                        End If
                    Next

                    For i = 0 To unCheckedValues.Length - 1
                        Dim t As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id = t

                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set on this instance and left set to True
                            ' afterward, which changes how later DeleteRecord calls on the same
                            ' object behave. Deletion then goes through the base filter-based
                            ' delete with events off and warnings ignored.
                            Me.EnforceDelete = True
                            Dim deleteRecordsResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If deleteRecordsResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return deleteRecordsResult
                            End If
                        End If
                    Next

                End With

                ' Reached only when every add and delete succeeded; empty arrays go straight here.
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Select

    End Function
    ' Called to determine whether or not data in the class' underlying
    ' field data table has changed.

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            ' Passes straight through to the base implementation.
            Return MyBase.HasChanges()
        End Get
    End Property

    ' Used to populate the class' data table with control values
    ' prior to calling the store procedure used to update the
    ' database.

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim myDbCommand As Common.DbCommand

        ' The branch follows mbIsNew while the parameter directions follow bIsInsert. SaveRecord
        ' passes mbIsNew for both, which keeps the SQL text and its parameters in agreement.
        If mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New StringBuilder

        sb.Append("INSERT INTO [dbo].[SecurityStorage](")
        sb.Append("SecurityStorageCode")
        sb.Append(", SecurityStorageDescription")
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        sb.Append(" @SecurityStorageCode")
        sb.Append(", @SecurityStorageDescription")
        sb.Append(", @DeletedDate")
        ' After inserting, the same batch reads SCOPE_IDENTITY() into @ReturnId and reads the
        ' server-generated timestamp of that new row into @ConcurTimeStamp.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SecurityStorage] WHERE SecurityStorageId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sb As New StringBuilder

        sb.Append("UPDATE [dbo].[SecurityStorage] SET ")
        sb.Append(SaveRecordUpdateSQLGet)
        ' Optimistic concurrency: the row is changed only if its key is OldId and its stored
        ' timestamp still equals the one this object read. A concurrent edit changes the stored
        ' timestamp, so this update then matches nothing.
        sb.Append(" WHERE SecurityStorageId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT returns the key and the new timestamp through the output parameters
        ' whether or not the update matched.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SecurityStorage] WHERE SecurityStorageId=@WhereId")


        Dim myDbCommand As Common.DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' Uses OldId rather than ID, so the row is located by the key it was loaded or last saved
        ' under.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)


        Return myDbCommand
    End Function

    Private Function SaveRecordUpdateSQLGet() As String
        Dim sb As New StringBuilder

        ' Same three writable columns as the INSERT. CreatedDateTime and the timestamp are never
        ' written here.
        sb.Append("SecurityStorageCode = @SecurityStorageCode")
        sb.Append(", SecurityStorageDescription = @SecurityStorageDescription")
        sb.Append(", DeletedDate = @DeletedDate")

        Return sb.ToString
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "SecurityStorageCode", DbType.String, SecurityStorageCode)
        myDb.AddInParameter(myDbCommand, "SecurityStorageDescription", DbType.String, SecurityStorageDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        Dim concurTimeStampParam As System.Data.SqlClient.SqlParameter
        ' Added directly on the SqlCommand as a 14-byte binary parameter, so this path requires a
        ' SQL Server command.
        concurTimeStampParam = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' On insert there is no prior timestamp to send, so the parameter only receives the
            ' new value.
            concurTimeStampParam.Direction = ParameterDirection.Output
        Else
            ' On update it carries the timestamp that the WHERE clause compares and then receives
            ' the new one from the trailing SELECT.
            concurTimeStampParam.Direction = ParameterDirection.InputOutput
            concurTimeStampParam.Value = Me.ConcurTimeStamp
        End If
        ' Output for both statements: the new identity on insert, or @WhereId echoed back on
        ' update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ' Ensures that required fields are entered by the user
    ' prior to saving any changes.

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim records As New List(Of IValidateRecordResult)

        ' Both checks run so the caller receives every missing field at once, each keyed by its
        ' column name.
        If String.IsNullOrEmpty(SecurityStorageCode) Then records.Add(New ValidateRecordResult("SecurityStorageCode", "Code must be specified."))
        If String.IsNullOrEmpty(SecurityStorageDescription) Then records.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))

        Return records
    End Function

    ''' <summary>
    ''' Adds database-level errors to the list that ValidateRecord already filled, without clearing
    ''' it.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments

        ' Cleared filters mean a soft-deleted row with the same code also counts as a duplicate,
        ' which is why the message points the user to reactivation. The "<>" id filter excludes
        ' this record itself, so re-saving an unchanged code passes.
        With filterArgs
            .ClearFilterParameters()
            .SecurityStorageCode() = SecurityStorageCode
            .Id("<>") = Me.ID

            If RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult("SecurityStorageCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

        End With

        ' Runs on every local save, including inserts.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub
    ''' <summary>
    ''' Check that the records's timestamp has not change since the copy was created.
    ''' </summary>
    ''' <returns>False if this record's time stamp is not the most current.</returns>
    ''' <remarks>Called by SaveRecord and validation code.</remarks>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The literal is never empty, so the database check always runs.
        If "ConcurTimeStamp".Length = 0 Then Return True '-- Table is does not have a Concur Time Stamp Field, nothing to check.

        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            ' Filters on OldId, the key as last loaded or saved, together with the timestamp held
            ' in the row. The base overload decides currency from this filter set.
            .Id = CInt(Me.OldId)
            .ConcurTimeStamp() = Me.ConcurTimeStamp

        End With

        Return IsTimeStampCurrent(filterArgs)

    End Function

#Region "Delete Record"

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Boxed Equals compares type as well as value, so this catches an Integer 0 passed as the
        ' id.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where SecurityStorageId has not been specified.")
        End If

        Dim result As IMethodResult

        Select Case mSysArgs.ClientType
            ' Remote clients pass the id, ignoreWarnings and the current EnforceDelete flag to the
            ' provider, which does the deletion.
            Case ISystemArguments.ClientTypeIndex.Virtual, ISystemArguments.ClientTypeIndex.Remoteable
                result = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.SaveFailed
                End If
                Return result

            Case Else

                Try

                    ' Loads the target into this instance first; this replaces whatever row the
                    ' object held, and a failed open is returned unchanged.
                    result = OpenRecord(value)

                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    ElseIf DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    ' True is passed as ignoreWarnings here, whatever the caller supplied, so only
                    ' errors can stop the delete at this step.
                    result = DeleteRecordOK(value, True)

                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                    ' Children are handled before the row's own delete command runs, so a child
                    ' failure leaves the parent untouched.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                    Dim filterArgs As New FilterArguments

                    With filterArgs
                        .ClearFilterParameters()
                        .Id = CInt(value)
                    End With

                    ' The delete command is built by the base class from a cleared, id-only
                    ' filter, and its affected-row count is not checked.
                    Using myDbCommand As Common.DbCommand = CreateDeleteDbCommand(filterArgs)

                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

                    End Using

                    ' The instance is flagged deleted before the audit entry and the broadcast.
                    Me.RecordIsDeleted = True

                    DeleteRecordAudit()

                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' SQL Server reports a constraint conflict as error 547; that case gets a
                    ' message built from the server text, while every other exception gets a
                    ' generic message.
                    If TypeOf (ex) Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        'This fk constraint error message currently supports SQL server only...
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Security Storage' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select

    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Starts as Failed and is switched to Success only on the paths below.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Virtual, ISystemArguments.ClientTypeIndex.Remoteable
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result

            Case Else

                Dim myClassNameAsWords As String = Me.ClassNameAsWords

                ' The local path makes no checks of its own: it only inspects the messages already
                ' on this result object. When ignoreWarnings is True, a warning alone cannot block
                ' the delete.
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                End If

                result.Result = IMethodResult.MethodResultStatus.Success

                Return result
        End Select

    End Function
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Passes a fresh instance with no transaction to the base helper, which performs the
        ' per-id deletes.
        Return DeleteRecordsByIds(New SecurityStorage(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function


    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The filter is not cleared, so the constructor's default DeletedDate parameter stays in
        ' force for this bulk delete.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Has no child tables to remove, so it reports Success; the catch only applies if the body
    ''' ever throws.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Security Storage", ex)
        End Try
    End Function


    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments

        If EnforceDelete = True Then filterArgs.ClearFilterParameters()

        Return filterArgs
    End Function

    ''' <summary>
    ''' The literal is never empty, so the guard never returns early.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Return
        ' Works on a separate instance so this object's own row and state are not replaced by the
        ' reopen.
        Dim oSecurityStorage As New SecurityStorage(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = oSecurityStorage.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        Else
            ' The cutoff handed to child reactivation is one minute before the recorded deletion
            ' time. For example, a deletion at 10:30 gives 10:29, so children deleted at the same
            ' moment as the parent fall after it.
            Dim originalDeletedDate As Date = oSecurityStorage.DeletedDate.AddMinutes(-1)
            ' Assigning EmptyDateValue also clears RecordIsDeleted through the property setter
            ' before the save.
            oSecurityStorage.DeletedDate = Constants.EmptyDateValue
            ' An open or save failure is raised as ApplicationException carrying the result's
            ' error message rather than returned.
            result = oSecurityStorage.SaveRecord
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(result.ErrorMessage)
            Else
                ReActivateChildRecords(value, originalDeletedDate)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Has no child records to restore; the hook is left empty.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As Date)

    End Sub
#End Region

#Region "Fetch Queryable List Of Objects"

    Public Function SecurityStorages() As IQueryable(Of SecurityStorage)
        ' A new filter set keeps the default DeletedDate parameter, unlike
        ' ListAsSecurityStorages(), which passes Nothing.
        Return SecurityStorages(New FilterArguments)
    End Function

    Private Function SecurityStorages(filterArgs As IFilterArguments) As IQueryable(Of SecurityStorage)

        Dim dat As DataTable
        Dim lstObjects As New List(Of SecurityStorage)
        Dim obj As SecurityStorage


        ' Reads every column so each row can fully populate an object through OpenRecordByDataRow.
        Dim sql As String = "SELECT  SecurityStorageId, SecurityStorageCode, SecurityStorageDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SecurityStorage]"
        Dim orderBySql As String = String.Empty

        Using myDbCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each dr As DataRow In dat.Rows
            ' Each row gets its own instance that shares this object's system arguments and
            ' transaction.
            obj = New SecurityStorage(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            lstObjects.Add(obj)
        Next

        ' The query has already run at this point. The IQueryable wraps an in-memory array, so
        ' further LINQ operators act on the loaded objects and not on the database.
        Return lstObjects.ToArray.AsQueryable
    End Function


#End Region

#Region "Fetch"

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Remote clients get the table straight from the provider with no local SQL.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Remoteable, ISystemArguments.ClientTypeIndex.Virtual
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Dim sql As String
                Dim orderBySql As String
                Dim groupBySql As String

                ' Only the empty optional argument is supported; any other value throws before a
                ' command is built.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        groupBySql = ""

                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text comes from the filter set and is combined with the fixed select,
                ' order and group parts.
                Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)

                Using myDbCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql, orderBySql, groupBySql)

                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)

                End Using
        End Select


    End Function


    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim selectSql As String
        Dim sql As String
        Dim orderSql As String
        Dim newOrderSql As String

        ' Only the empty optional argument is supported. The listing is sorted by code in
        ' ascending order, and the base overload receives the select, WHERE and order pieces.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                newOrderSql = ""
                orderSql = ""

                selectSql = "SELECT  [dbo].[SecurityStorage].SecurityStorageId As [ID], [dbo].[SecurityStorage].SecurityStorageCode AS [Code], [dbo].[SecurityStorage].SecurityStorageDescription AS [Description] FROM [dbo].[SecurityStorage]"
                orderSql = " ORDER BY [dbo].[SecurityStorage].SecurityStorageCode ASC"

                sql = "SELECT  [dbo].[SecurityStorage].SecurityStorageId As [ID], [dbo].[SecurityStorage].SecurityStorageCode AS [Code], [dbo].[SecurityStorage].SecurityStorageDescription AS [Description] FROM [dbo].[SecurityStorage]"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)


        Return Me.FetchListForComboControl(filterArgs, selectSql, whereSql, orderSql, newOrderSql)

    End Function

    ''' <summary>
    ''' A row counts as unique when no other row in the table has the same code. The column name
    ''' goes through GetMappedFieldNames first, so a table whose columns were renamed is still
    ''' compared correctly.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim cols() As String = {"SecurityStorageCode"}

        'IMPORTANT__ Call GetMappedFieldNames to change field names if necessary!
        cols = GetMappedFieldNames(cols)

        Return Data.IsRecordUniqueInDataTable(datTable, row, cols)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        Dim selectSql As String
        Dim joinSql As String

        ' A Nothing filter is replaced with a new one, which brings in the default DeletedDate
        ' parameter.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Detail listing with display aliases; CreatedDateTime is not included, and no
                ' join is needed.
                selectSql = "SELECT [dbo].[SecurityStorage].SecurityStorageId AS [ID], [dbo].[SecurityStorage].SecurityStorageCode AS [Code], [dbo].[SecurityStorage].SecurityStorageDescription AS [Description], [dbo].[SecurityStorage].DeletedDate AS [Deleted Date], [dbo].[SecurityStorage].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[SecurityStorage] "
                joinSql = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchList(filterArgs, selectSql, whereSql, orderBySql, joinSql)
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        ' Only remote clients can fetch a named data set; locally every name throws because no
        ' fetch names are defined.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Remoteable, ISystemArguments.ClientTypeIndex.Virtual
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else

                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)

                End Select
        End Select

    End Function


    ''' <summary>
    ''' Locally no generic operation is defined, so every method name fails with an explanatory
    ''' errmsg and False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Remoteable, ISystemArguments.ClientTypeIndex.Virtual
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
    ''' The DataSet overload behaves the same way: remote calls are delegated, and local calls
    ''' report the name as unsupported.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Remoteable, ISystemArguments.ClientTypeIndex.Virtual
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else

                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

#End Region

#Region "List As Objects"
    Public Function ListAsSecurityStorages() As List(Of SecurityStorage)
        ' Passing Nothing instead of a new filter set means no default DeletedDate parameter is
        ' added; Data.CreateCommand receives no filter object.
        Return ListAsSecurityStorages(Nothing)
    End Function

    Private Function ListAsSecurityStorages(ByVal filterArgs As IFilterArguments) As List(Of SecurityStorage)

        Dim dat As DataTable
        Dim lstObjects As New List(Of SecurityStorage)
        Dim obj As SecurityStorage


        ' The query and row-to-object loop match SecurityStorages, but the result is a List rather
        ' than a queryable array.
        Dim sql As String = "SELECT  SecurityStorageId, SecurityStorageCode, SecurityStorageDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SecurityStorage]"
        Dim orderBySql As String = String.Empty

        Using myDbCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each dr As DataRow In dat.Rows
            obj = New SecurityStorage(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            lstObjects.Add(obj)
        Next

        Return lstObjects
    End Function


#End Region


#Region "Shared Where Clause Methods"

#Region "DeletedDate"
    ''' <summary>
    ''' Matches rows whose DeletedDate is on or after value. The filter set is not cleared, so the
    ''' constructor's default DeletedDate parameter also applies.
    ''' </summary>
    Public Function SecurityStoragesByDeletedDate(value As Date) As IQueryable(Of SecurityStorage)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return SecurityStorages(filterArgs)
    End Function

    ''' <summary>
    ''' Same "&gt;=" DeletedDate filter, returned as the grid table.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Same "&gt;=" DeletedDate filter, returned as loaded objects.
    ''' </summary>
    Public Function ListAsSecurityStoragesByDeletedDate(value As Date) As List(Of SecurityStorage)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsSecurityStorages(filterArgs)
    End Function


    ''' <summary>
    ''' Same "&gt;=" DeletedDate filter, returned as the combo listing.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Same "&gt;=" DeletedDate filter, returned as a row count.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#End Region


#Region "New & Init"

    ''' <summary>
    ''' The four constructors differ only in which of system arguments and transaction they pass to
    ''' the base class.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' Runs the base setup first, then sets the display name used in messages and marks the
        ' class as using soft deletes through DeletedDate.
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region


    Public Overrides Function GetOpenRecordSelect() As String
        ' The select text for opening one record matches FieldNames.OpenRecordSelect and lists
        ' every column in schema order.
        Return "SELECT  SecurityStorageId, SecurityStorageCode, SecurityStorageDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SecurityStorage]"
    End Function

#Region "Dictionary Methods"

    ' Returns a dictionary object containing the data row
    ' column names and values.

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' Exposes the row as a column-to-value dictionary for transport, for example to a
            ' remote provider.
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As Dictionary(Of Object, Object))

            ' Creates a row first when none exists, so the dictionary always has a target.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(Value, mDataRow)

            ' After loading, the state is derived from the data: OldId takes the loaded key, and a
            ' key of 0 means the object is new. Any DeletedDate other than EmptyDateValue marks it
            ' deleted.
            OldId = ID
            mbIsNew = (CInt(mDataRow.Item("SecurityStorageId")) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

#End Region

    ' Defines the class data table structure with column
    ' names and a primary key used to manage the object 
    ' with values read from the database.

    Protected Overrides Sub mDataTableInit()
        ' The column order and defaults here fix what AddNew produces: id 0, empty code and
        ' description, and EmptyDateValue for DeletedDate. CreatedDateTime is added without a
        ' default, so it stays DBNull unless it is set.
        mDataTable = New DataTable

        With mDataTable

            Dim column As New DataColumn("SecurityStorageId", GetType(Integer))

            With column
                .DefaultValue = 0
            End With

            .Columns.Add(column)

            column = New DataColumn("SecurityStorageCode", GetType(String))

            With column
                .DefaultValue = ""
            End With

            .Columns.Add(column)

            column = New DataColumn(DISPLAY_FIELDNAME, GetType(String))

            With column
                .DefaultValue = ""
            End With

            .Columns.Add(column)

            column = New DataColumn("DeletedDate", GetType(DateTime))

            With column
                .DefaultValue = Constants.EmptyDateValue
            End With

            .Columns.Add(column)

            column = New DataColumn("CreatedDateTime", GetType(DateTime))

            .Columns.Add(column)

            column = New DataColumn("ConcurTimeStamp", GetType(Byte()))

            With column
                .DefaultValue = Nothing
            End With

            .Columns.Add(column)
        End With

    End Sub

    '-------------------------------------------------------------
    '   [dbo].[CreateFieldNames].[SP]
    '-------------------------------------------------------------
    ' Provides a collection of field name constants to hardcoding
    ' literals within the remainder of the class methods.  Used
    ' to resolve the field hardcoding problem for programming as
    ' well as allow for field name changes within the class only.

    Public Class FieldNames

        ''' <summary>
        ''' Id and SecurityStorageId hold the same column name, so either can be used for the key.
        ''' </summary>
        Public Const Id As String = "SecurityStorageId"
        Public Const SecurityStorageId As String = "SecurityStorageId"
        Public Const SecurityStorageCode As String = "SecurityStorageCode"
        Public Const SecurityStorageDescription As String = "SecurityStorageDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Lists each column once in table order, leaving out the Id alias; InitDataRow and
        ''' GetFieldNames use this list.
        ''' </summary>
        Public Shared Function ToArray() As String()

            Return New String() {SecurityStorageId _
                                , SecurityStorageCode _
                                , SecurityStorageDescription _
                                , DeletedDate _
                                , CreatedDateTime _
                                , ConcurTimeStamp}


        End Function

        ''' <summary>
        ''' Same select text as GetOpenRecordSelect, kept as a constant.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  SecurityStorageId, SecurityStorageCode, SecurityStorageDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SecurityStorage]"

    End Class

End Class
