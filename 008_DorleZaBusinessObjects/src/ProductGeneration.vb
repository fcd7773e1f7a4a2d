' Maps one row of the ProductGeneration table onto a business object whose whole state lives in a
' single DataRow built by mDataTableInit, and offers opening, listing, saving, deleting and
' reactivating of those rows. Most data operations first check the client type: ClientForm and
' LineApp hand the object to mSysArgs.DalvaVanProvider, while every other client type builds SQL
' here and runs it through the shared Data helpers with mDbTransaction. A save runs ValidateRecord
' and then ValidateRecordUsingDatabase, issues an INSERT or a timestamp-guarded UPDATE chosen by
' mbIsNew, and writes the returned id and ConcurTimeStamp back into the row. The nested
' FilterArguments class turns typed properties into table-qualified conditions, and FieldNames
' holds the column names that the SQL, the DataTable and the filters share. The flags mbIsNew,
' OldId and RecordIsDeleted are kept in step with the row by AddNew, Clone, RecordData and a
' successful save.
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces
Imports Torvovia.Core

''' <summary>
''' A product generation record held in a single DataRow. Remote client types work through
''' DalvaVanProvider, and all others work directly against SQL Server with timestamp concurrency and
''' soft deletes by DeletedDate.
''' </summary>
<DataContract()> _
Public Class ProductGeneration
    Inherits BaseBusinessClass

    ' Used when calling GetPropertysFieldName.
    Public Const DISPLAY_FIELDNAME As String = "ProductGenerationDescription"

    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, and from there it appears in the delete error
    ''' messages.
    ''' </summary>
    Public Const ClassNameToText As String = "Product Generation"
    ''' <summary>
    ''' Schema-qualified name used in every SQL statement here and as the table key in each
    ''' FilterArguments condition and RadPropertyKey attribute.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ProductGeneration]"

    ''' <summary>
    ''' Only consulted by ValidateRecordUsingDatabase, and only while the record is new; existing
    ''' records are always checked for duplicates.
    ''' </summary>
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added as a validation error by ValidateRecordUsingDatabase when IsTimeStampCurrent reports
    ''' that the stored timestamp no longer matches.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ' Common SELECT statements used by this class.
    Private Const LIST_SQL As String = "SELECT ProductGenerationId, ProductGenerationCode As [Product Generation Code], ProductGenerationDescription As [Product Generation Description] FROM [dbo].[ProductGeneration]"
    ''' <summary>
    ''' Appended after LIST_SQL by ListAsDataTable, so the plain list comes back ordered by
    ''' description.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductGenerationDescription"

    ''' <summary>
    ''' Lets base-class code obtain a filter object of this table's own FilterArguments type, which
    ''' carries this table's column names and default deleted-date parameter.
    ''' </summary>
    Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Translates a property name into its column name, e.g. member "ID" gives
    ''' "ProductGenerationId". Only the seven mapped properties are accepted; any other name raises
    ''' NotSupportedException, so a new filterable property needs its own Case here.
    ''' </summary>
    Public Shared Shadows Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Dim propField As String
        Select Case m.Name
            Case "ID"                            'As Integer
                propField = "ProductGenerationId"
            Case "ProductGenerationCode"         'As string 
                propField = "ProductGenerationCode"
            Case (DISPLAY_FIELDNAME)             'As string 
                propField = DISPLAY_FIELDNAME
            Case "SortOrder"                     'As Integer
                propField = "SortOrder"
            Case "DeletedDate"                   'As Date
                propField = "DeletedDate"
            Case "CreatedDateTime"               'As Date
                propField = "CreatedDateTime"
            Case "ConcurTimeStamp"               'As Byte()
                propField = "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return propField
    End Function

    ''' <summary>
    ''' Returning False keeps this object out of the generic UI path exposed through the base class.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Lists and debug views therefore show the code and sort order, not the description.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' The builder starts empty, so the first separator test adds nothing. With code "G1" and sort
    ''' order 3 the result is "G1, 3"; with an empty code the second test also fails and the result
    ''' is just "3".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(ProductGenerationCode)
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(SortOrder.ToString)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Column name the base class uses when searching by a user-entered value; here it is the code,
    ''' not the id.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "ProductGenerationCode"
        End Get
    End Property

    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both name the identity column, so bound lists return the
    ''' id as their selected value.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "ProductGenerationId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "ProductGenerationId"
        End Get
    End Property

    ''' <summary>
    ''' The display member is the description column, while FetchListForComboControl returns ID and
    ''' Code columns instead.
    ''' </summary>
    Public Overrides ReadOnly Property DisplayMember() As String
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
    ''' Simply exposes the base flag; nothing in this class sets or clears it.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A DBNull id reads as 0, which OpenRecord, DeleteRecord and the RecordData setter all treat
    ''' as "no record". Setting Nothing or DBNull stores DBNull rather than 0.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("ProductGenerationId")) Then
                Return 0
            Else
                Return mDataRow("ProductGenerationId")
            End If
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("ProductGenerationId") = DBNull.Value
            Else
                mDataRow("ProductGenerationId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Setting the code trims surrounding blanks first, so " G1 " is stored as "G1"; this matters
    ''' because the uniqueness check in ValidateRecordUsingDatabase compares the stored value with
    ''' "=".
    ''' </summary>
    <System.ComponentModel.DisplayName("Code"),
     RadPropertyKey(TABLE_NAME, "ProductGenerationCode"),
     System.ComponentModel.DataAnnotations.StringLength(50),
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Code is required")>
    Public Property ProductGenerationCode As String
        Get
            Return mDataRow("ProductGenerationCode")
        End Get
        Set(value As String)
            mDataRow("ProductGenerationCode") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Also trimmed on assignment; it is both the display member and a required field in
    ''' ValidateRecord.
    ''' </summary>
    <System.ComponentModel.DisplayName("Description"),
     RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME),
     System.ComponentModel.DataAnnotations.StringLength(50),
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")>
    Public Property ProductGenerationDescription As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Zero is the column default and ValidateRecord treats 0 as "not specified", so a new record
    ''' cannot be saved until a non-zero sort order is assigned.
    ''' </summary>
    <System.ComponentModel.DisplayName("Sort Order"),
     RadPropertyKey(TABLE_NAME, "SortOrder"),
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Sort Order is required")>
    Public Property SortOrder() As Integer
        Get
            Return mDataRow("SortOrder")
        End Get
        Set(value As Integer)
            mDataRow("SortOrder") = value
        End Set
    End Property

    ''' <summary>
    ''' Getter returns the raw column value, which the table initialises to Constants.EmptyDateValue
    ''' for records that are not deleted.
    ''' </summary>
    <System.ComponentModel.DisplayName("Deleted Date"),
     RadPropertyKey(TABLE_NAME, "DeletedDate"),
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(value As Date)
            ' A Date assigned Nothing equals Date.MinValue, so clearing the date stores
            ' EmptyDateValue rather than the minimum date.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            ' RecordIsDeleted follows the value: any date other than EmptyDateValue marks the
            ' record deleted, and assigning EmptyDateValue, as ReActivateRecord does, unmarks it.
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only because no INSERT or UPDATE built here writes this column; AddNew fills it only in
    ''' the in-memory row.
    ''' </summary>
    <System.ComponentModel.DisplayName("Created Date Time"),
     RadPropertyKey(TABLE_NAME, "CreatedDateTime"),
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' A DBNull value comes back as Nothing, which for Date is Date.MinValue rather than an
            ' exception.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    ''' <summary>
    ''' The timestamp read at open time is sent as the match value of the UPDATE and replaced with
    ''' the new one from the output parameter after each save.
    ''' </summary>
    <System.ComponentModel.DisplayName("Concur Time Stamp"),
     RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"),
     System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Returns Nothing for a row that has no timestamp yet, such as one created by AddNew.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    ' ************************************************************************************************
    '
    '   Methods/Functions 
    '
    ' ************************************************************************************************
    Overrides Sub AddNew()
        ' mbIsNew makes the next SaveRecord choose CreateInsertDbCommand and bind ConcurTimeStamp
        ' as output only.
        mbIsNew = True
        ' OldId 0 marks that no stored row exists yet; IsTimeStampCurrent and
        ' CreateUpdateDbCommand key on OldId rather than ID.
        OldId = 0
        RecordIsDeleted = False
        ' Replaces the current row outright, so any unsaved values held by this instance are
        ' dropped.
        mDataRow = CreateDataRow()
        ' Local machine time, not the server date that DeleteRecord compares against; the INSERT
        ' does not send this column.
        mDataRow("CreatedDateTime") = DateTime.Now()
        mDataRow("DeletedDate") = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps every field of the current row but makes the next save insert a copy. Unless the code
    ''' or sort order is changed first, ValidateRecordUsingDatabase will find the source row as a
    ''' duplicate, because its id differs from 0.
    ''' </summary>
    Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        ' Resetting the id to 0 is what lets the duplicate checks, which exclude rows with Id
        ' equal to ID, see the original row.
        mDataRow("ProductGenerationId") = 0
    End Sub

    Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Looks a record up by id through the filter overload, which defers to the base class.
    ''' </summary>
    Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull id is treated as absent without touching the database.
        If IsDBNull(value) Then
            Return False
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Builds a blank row from a separate instance's table so it can act as the default template
    ''' for the given row, leaving this object's own table untouched; NewRow does not add the row to
    ''' that table.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim throwAwayNewRow As System.Data.DataRow
        throwAwayNewRow = New BusinessObjects.ProductGeneration(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, throwAwayNewRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Looks up the id for a code through the generic base helper, typed to Integer for this table.
    ''' </summary>
    Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Field order follows FieldNames.ToArray, which matches the column order created in
    ''' mDataTableInit.
    ''' </summary>
    Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Opens a record by its id through the shared filter path.
    ''' </summary>
    Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt of Nothing is 0, so a missing id also lands on this Fail result; a non-numeric
        ' value raises a conversion exception instead.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by the code and sort order pair, the same two fields that ValidateRecordUsingDatabase
    ''' requires to be unique; both conditions are combined in one filter.
    ''' </summary>
    Function OpenRecordByProductGenerationCodeSortOrder(productGenerationCode As String, sortOrder As Integer) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProductGenerationCode("=") = productGenerationCode
            .SortOrder("=") = sortOrder
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Existence test on the same code and sort order pair, using the base RecordExists through the
    ''' filter overload.
    ''' </summary>
    Public Function RecordExistsForProductGenerationCodeSortOrder(productGenerationCode As String, sortOrder As Integer) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProductGenerationCode("=") = productGenerationCode
            .SortOrder("=") = sortOrder
        End With
        Return RecordExists(filterArgs)
    End Function

    ' Save the current record.
    Overrides Function SaveRecord() As IMethodResult
        ' Defers to the base implementation, which is not defined in this class.
        Return MyBase.SaveRecord
    End Function

    ' Save the current record.
    ' The broadCastEvents flag is used to control broadcasting of record updated events.
    ' It should be set true when saving directly from the business object i.e. not via a 
    ' business facade object, when actual broadcasting is expected.
    ' This prevents the events from being broadcast multiple times when the facade 
    ' object already broadcasts them.
    Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' Starts as Pass-able result holder for the direct database path; the catch replaces it
        ' with an error result.
        Dim methodResult As IMethodResult = New MethodResult
        ' The action is fixed before saving because mbIsNew is cleared after a successful insert,
        ' and both the audit entry and the broadcast need the original add-or-update distinction.
        Dim action As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.eventRecordAdded
        Else
            action = IObjectEvents.zalbeRexAction.eventRecordUpdated
        End If

        ' ClientForm and LineApp clients save through DalvaVanProvider, and no local validation
        ' runs on that path. Every other client type validates and writes straight to the
        ' database.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientForm,
                 ISystemArguments.ClientTypeIndex.LineApp

                ' The provider fills the error message; a False result becomes ProviderFail,
                ' separate from the validation and concurrency results of the direct path.
                Dim mRes As New MethodResult
                With mRes
                    Dim result As Boolean = mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage)
                    If result Then
                        ' Broadcasting after a provider save uses ID as it stands on this instance
                        ' after the provider call.
                        If broadCastEvents Then
                            Broadcast(action, ID)
                        End If
                        .Result = IMethodResult.MethodResultStatus.Pass
                    Else
                        .Result = IMethodResult.MethodResultStatus.ProviderFail
                    End If
                End With
                Return mRes

            Case Else
                ' Reset on every direct save so that only a concurrency failure in this attempt
                ' leaves it set.
                ReOpenRequired = False

                ' Field checks come first and the database checks append to the same list, so the
                ' caller receives all problems in one result.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ' Runs database queries even when nothing has changed, because validation precedes
                ' the HasChanges test.
                ValidateRecordUsingDatabase(errors)
                ' Any validation error stops the save before a command is built.
                If errors.Count > 0 Then Return New MethodResult(errors)

                ' An unchanged record returns Pass without executing SQL, auditing or
                ' broadcasting.
                If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

                Try
                    Dim dbCmd As System.Data.Common.DbCommand
                    ' mbIsNew is passed as bIsInsert, keeping the choice of statement and the
                    ' timestamp parameter direction in agreement.
                    dbCmd = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' For an update the WHERE clause requires both OldId and the timestamp read at
                    ' open time, so zero affected rows means the row was changed or removed by
                    ' someone else since it was read.
                    Dim rowCount As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
                    If rowCount = 0 Then
                        ' Signals the caller that the record must be reopened to pick up the
                        ' current timestamp before another save can succeed.
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConCur)
                    End If
                    If mbIsNew Then
                        ' The INSERT batch assigns SCOPE_IDENTITY() to the ReturnId output
                        ' parameter; copying it into the row gives the new record its id before
                        ' the audit and broadcast run.
                        mDataRow("ProductGenerationId") = CInt(mDb.GetParameterValue(dbCmd, "ReturnId"))
                    End If
                    ' FieldNames.ConcurTimeStamp is a non-empty constant, so the new timestamp is
                    ' always copied back; without it the next update would match on the old value
                    ' and report a concurrency failure.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCmd, "ConcurTimeStamp")
                    End If

                    ' Runs while the row still holds its pending changes and before AcceptChanges
                    ' marks them as original values.
                    SaveRecordAudit(action)

                    ' After this the row's current values count as its original values, which is
                    ' the state the next change tracking starts from.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    '- Clean-Up after a successful save by re-setting the instance variables (i.e. BackingFields) that control the behaviour of this Business Object.
                    OldId = ID
                    ' Together with OldId = ID above, a second save on the same instance becomes
                    ' an UPDATE keyed on the new id.
                    mbIsNew = False


                    methodResult.Result = IMethodResult.MethodResultStatus.Pass

                Catch ex As Exception
                    ' Any exception, including one from building the command or reading
                    ' parameters, is returned as an error result rather than thrown.
                    methodResult = New MethodResult("Error Saving Product Generation", ex)
                End Try

                Return methodResult
        End Select


    End Function

    ''' <summary>
    ''' Adds records for checked ids that do not yet exist and deletes existing records for
    ''' unchecked ids. ClientForm and LineApp delegate the whole operation to the provider; other
    ''' client types fall through to the loops below.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientForm,
                 ISystemArguments.ClientTypeIndex.LineApp

                Dim mRes As New MethodResult

                With mRes
                    If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, .ErrorMessage) Then
                        .Result = IMethodResult.MethodResultStatus.Pass
                    Else
                        .Result = IMethodResult.MethodResultStatus.ProviderFail
                    End If
                End With
                Return mRes
        End Select

        ' parentId is converted but the loops overwrite newId with each checked or unchecked
        ' value.
        Dim newId As Integer

        newId = CInt(parentId)
        Dim filterArgs As New FilterArguments
        With filterArgs
            ' Empty arrays skip their loop, so two empty arrays return Pass without any database
            ' work.
            For Indx As Integer = 0 To checkedValues.Length - 1
                newId = CInt(checkedValues(Indx))
                .ClearFilterParameters()
                .Id("=") = newId
                ' The filter is cleared and reset for each id, so one FilterArguments object
                ' serves every iteration.
                If Not RecordExists(filterArgs) Then
                    ' AddNew discards whatever record this instance held, and each new record is
                    ' saved without broadcasting.
                    AddNew()
                    Dim result = SaveRecord(False)
                    ' The first failure is returned at once; records added or deleted in earlier
                    ' iterations remain.
                    If result.Result <> IMethodResult.MethodResultStatus.Pass Then
                        Return result
                    End If
                End If
            Next
            For Indx As Integer = 0 To unCheckedValues.Length - 1
                newId = CInt(unCheckedValues(Indx))
                .ClearFilterParameters()
                .Id("=") = newId
                If RecordExists(filterArgs) Then
                    EnforceDelete = True ' This deletes immeadiately even if the delete date has not yet arrived.
                    ' EnforceDelete stays set on this instance after the loop ends.
                    Dim result = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Pass Then
                        Return result
                    End If
                End If
            Next
        End With
        ' Reached only when every add and delete passed.
        Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
    End Function

    ''' <summary>
    ''' Exposes the base change test that SaveRecord uses to skip unchanged records.
    ''' </summary>
    Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Chooses the statement from mbIsNew but the parameter direction from bIsInsert; SaveRecord
    ''' passes mbIsNew for both, so they agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        ' Parameters are added after the statement exists, and the update builder has already
        ' added WhereId.
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sb As New System.Text.StringBuilder
        ' Only code, description, sort order and deleted date are sent; the id, CreatedDateTime
        ' and ConcurTimeStamp are not supplied by this statement.
        sb.Append("INSERT INTO [dbo].[ProductGeneration](")
        sb.Append(FieldNames.ProductGenerationCode)
        sb.Append(", " & FieldNames.ProductGenerationDescription)
        sb.Append(", " & FieldNames.SortOrder)
        sb.Append(", " & FieldNames.DeletedDate)

        sb.Append(") VALUES(")
        sb.Append(" @" & FieldNames.ProductGenerationCode)
        sb.Append(", @" & FieldNames.ProductGenerationDescription)
        sb.Append(", @" & FieldNames.SortOrder)
        sb.Append(", @" & FieldNames.DeletedDate)

        ' The second statement of the batch reads back the identity created in this scope and that
        ' row's timestamp into output parameters, which SaveRecord then copies into the row.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductGeneration] WHERE " & FieldNames.ProductGenerationId & "= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function

    ''' <summary>
    ''' Builds a batched UPDATE that succeeds only when both the id and the timestamp still match,
    ''' followed by a SELECT that returns the row's new timestamp.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sb As New System.Text.StringBuilder
        sb.Append("UPDATE [dbo].[ProductGeneration] SET ")
        ' The SET list comes from a base helper and is not built here.
        sb.Append(SaveRecordUpdateSQLGet())
        ' The timestamp condition is the optimistic concurrency guard; a stale value makes this
        ' affect zero rows, which SaveRecord reports as ConCur.
        sb.Append(" WHERE " & FieldNames.ProductGenerationId & " = @WhereId AND " & FieldNames.ConcurTimeStamp & " = @ConcurTimeStamp")
        ' ReturnId simply echoes WhereId so both statement kinds fill the same output parameter.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductGeneration] WHERE " & FieldNames.ProductGenerationId & "=@WhereId")
        Dim myCmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' Keyed on OldId rather than ID, so the update targets the row as it was opened even if ID
        ' in the row has been changed since.
        myDb.AddInParameter(myCmd, "WhereId", System.Data.DbType.Int32, OldId)
        Return myCmd
    End Function

    ''' <summary>
    ''' Adds the column parameters shared by INSERT and UPDATE, plus the timestamp and ReturnId
    ''' parameters that carry values back.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' Values come from the properties, so the code and description are the trimmed values
        ' stored by their setters.
        myDb.AddInParameter(myDbCommand, FieldNames.ProductGenerationCode, System.Data.DbType.String, ProductGenerationCode)
        myDb.AddInParameter(myDbCommand, FieldNames.ProductGenerationDescription, System.Data.DbType.String, ProductGenerationDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.SortOrder, System.Data.DbType.Int32, SortOrder)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, System.Data.DbType.DateTime, DeletedDate)
        Dim tsParam As System.Data.SqlClient.SqlParameter
        ' Added through the SQL Server command type directly; a command of another provider type
        ' fails the DirectCast with an InvalidCastException.
        tsParam = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        ' On insert the timestamp only comes back; on update it goes in as the match value for the
        ' WHERE clause and comes back replaced.
        If bIsInsert Then
            tsParam.Direction = ParameterDirection.Output
        Else
            tsParam.Direction = ParameterDirection.InputOutput
            tsParam.Value = ConcurTimeStamp
        End If
        ' Filled by the SELECT that follows either statement and read by SaveRecord after an
        ' insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks required fields in memory only; the database checks live in
    ''' ValidateRecordUsingDatabase.
    ''' </summary>
    Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        ' IsNullOrEmpty does not reject blanks, but the setter's Trim already reduces an all-blank
        ' code to an empty string.
        If String.IsNullOrEmpty(ProductGenerationCode) Then
            errors.Add(New ValidateRecordResult(FieldNames.ProductGenerationCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(ProductGenerationDescription) Then
            errors.Add(New ValidateRecordResult(FieldNames.ProductGenerationDescription, "Description must be specified."))
        End If
        ' Zero is the column default and doubles as "not specified", so 0 is never a valid sort
        ' order.
        If SortOrder = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.SortOrder, "Sort Order must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Appends database-based errors to the list produced by ValidateRecord: duplicate code,
    ''' duplicate sort order, and a stale timestamp.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        ' The duplicate checks are skipped only when SkipDbUniquesness is set and the record is
        ' new; both conditions must hold.
        If Not (SkipDbUniquesness And IsNew) Then
            '- Validate against database: ProductGeneration must be unique
            Dim filterArgs As New FilterArguments
            With filterArgs
                ' Code and sort order are checked in two separate queries, so each must be unique
                ' on its own, not just as a pair.
                .ProductGenerationCode("=") = ProductGenerationCode
                ' Excluding the record's own id stops it matching itself. A new record has ID 0,
                ' so with an existing row id 5 and code "G1", saving a new "G1" counts row 5,
                ' gives a tally of 1 and adds the error.
                .Id("<>") = ID
                Dim tally As Integer = 0
                ' The FilterArguments conditions become the WHERE clause of this COUNT query, run
                ' inside the instance's transaction with 0 as the fallback result.
                Using cmd = CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(ProductGenerationId) AS Tally FROM [dbo].[ProductGeneration] ")
                    tally = ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0)
                End Using
                If tally > 0 Then
                    errors.Add(New ValidateRecordResult(FieldNames.ProductGenerationId, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
                End If
            End With

            ' A fresh filter object prevents the code condition from carrying into the sort order
            ' query.
            filterArgs = New FilterArguments
            With filterArgs
                .SortOrder("=") = SortOrder
                .Id("<>") = ID
                Dim tally As Integer = 0
                Using cmd = CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(ProductGenerationId) AS Tally FROM [dbo].[ProductGeneration] ")
                    tally = ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0)
                End Using
                If tally > 0 Then
                    errors.Add(New ValidateRecordResult(FieldNames.ProductGenerationId, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
                End If
            End With


        End If
        ' Check Concurrency
        If Not IsTimeStampCurrent() Then
            ' The concurrency check runs even when the uniqueness checks are skipped.
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Asks the database whether a row with OldId still carries the timestamp this object holds.
    ''' </summary>
    Overrides Function IsTimeStampCurrent() As Boolean
        ' FieldNames.ConcurTimeStamp is a non-empty constant, so this early return is never taken
        ' here.
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' OldId is used, matching the UPDATE's WHERE clause, so both checks test the same
            ' stored row.
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' Deletes one record by id: provider path for ClientForm and LineApp, otherwise open, check,
    ''' delete children, delete the row, audit and broadcast.
    ''' </summary>
    Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim methodResult As IMethodResult

        ' Equals(0) is true only for a boxed Integer 0, so a zero held as another numeric type is
        ' not caught by this test.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.ProductGenerationId & " has not been specified.")
        End If

        ' The provider receives EnforceDelete and ignoreWarnings itself, so none of the
        ' direct-path checks below run for these client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientForm,
                 ISystemArguments.ClientTypeIndex.LineApp
                Dim mRes As New MethodResult
                With mRes
                    Dim result As Boolean = mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, .ErrorMessage)
                    If result Then
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.eventRecordDeleted, value)
                        End If
                        .Result = IMethodResult.MethodResultStatus.Pass
                    Else
                        .Result = IMethodResult.MethodResultStatus.ProviderFail
                    End If
                End With
                Return mRes

            Case Else
                Try
                    ' Can we delete the record?
                    methodResult = OpenRecord(value)
                    ' A record whose DeletedDate already lies before the server date returns Pass
                    ' without executing the delete command, unless EnforceDelete is set.
                    If methodResult.Result = IMethodResult.MethodResultStatus.Pass AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Pass) ' Record already deleted.
                    End If

                    ' A failed open, such as an unknown id, is returned to the caller as is.
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Pass Then Return methodResult
                    ' Passes True for ignoreWarnings regardless of the caller's value, so only
                    ' errors can stop the delete here.
                    methodResult = DeleteRecordOK(value, True)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Pass Then Return methodResult

                    '- First delete all child records of this object (if applicable), then delete any child records recursively too.
                    methodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Pass Then Return methodResult

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                        ' Actual deleting of record.
                        Using dbCmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                            ' CreateDeleteDbCommand comes from the base class; the statement it
                            ' builds is not composed in this class.
                            ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
                        End Using
                    End With

                    ' Set only after the command has run, so a failure leaves the flag unchanged.
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    ' Broadcast to any registered event handlers that the record has been deleted - passing the object type and ID of the record deleted.
                    '- The record has been deleted, notify others so they can remove this item from lists etc.
                    If broadCastEvents Then
                        ' Broadcasts the id that was passed in, not this object's ID.
                        Broadcast(IObjectEvents.zalbeRexAction.eventRecordDeleted, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

                Catch ex As Exception
                    ' A SqlException carrying this Number gets the foreign-key wording from
                    ' CoreApplication. Any other failure gets the generic message.
                    If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    ' Any other failure, including a SqlException with a different Number, is
                    ' wrapped with the delete message.
                    Return New MethodResult("Error Deleting 'Product Generation' Record: " & ex.Message, ex)
                End Try
        End Select

    End Function

    ''' <summary>
    ''' Decides whether a delete may go ahead. The provider path fills the error and warning
    ''' messages from the server; the direct path has no checks of its own.
    ''' </summary>
    Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim mRes As New MethodResult(IMethodResult.MethodResultStatus.Fail)

        ' A fresh result starts as Fail, and only the branches below move it to Pass.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientForm,
                 ISystemArguments.ClientTypeIndex.LineApp

                With mRes
                    Dim result As Boolean = mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, .ErrorMessage, .WarningMessage, ignoreWarnings)
                    If result Then
                        .Result = IMethodResult.MethodResultStatus.Pass
                    Else
                        .Result = IMethodResult.MethodResultStatus.Fail
                    End If
                End With
                Return mRes

            Case Else
                ' The description is fetched but not used in any returned message.
                Dim thisRecordDesc As String = ClassNameAsWords
                ' Error messages take priority over ignoreWarnings, so an error is returned even
                ' when warnings are ignored.
                If Len(mRes.ErrorMessage) > 0 Then
                    Return mRes
                Else
                    ' Ignoring warnings ends the check with Pass before any warning message is
                    ' looked at.
                    If ignoreWarnings Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
                    End If
                    ' Returns the Fail result when a warning exists and the caller did not ask to
                    ' ignore warnings.
                    If Len(mRes.WarningMessage) > 0 Then
                        Return mRes
                    End If
                End If
                ' Reached when no error or warning is present.
                mRes.Result = IMethodResult.MethodResultStatus.Pass
                Return mRes
        End Select

    End Function

    ''' <summary>
    ''' Hands a fresh ProductGeneration built from mSysArgs alone, without this instance's
    ''' transaction, to the base overload that does the work.
    ''' </summary>
    Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New ProductGeneration(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a new FilterArguments whose only condition is the default deleted-date parameter its
    ''' constructor adds.
    ''' </summary>
    Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            ' No child tables are handled for this class, so this always returns Pass and
            ' DeleteRecord continues.
            Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Product Generation", ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a filter that either keeps the constructor's default deleted-date parameter or, when
    ''' EnforceDelete is set, has its parameters cleared.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments()
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Undeletes a record by id and then hands its former deleted date to ReActivateChildRecords.
    ''' </summary>
    Overrides Sub ReActivateRecord(value As Object)
        ' FieldNames.DeletedDate is a non-empty constant, so this exit is never taken here.
        If FieldNames.DeletedDate.Length = 0 Then
            Exit Sub
        End If

        ' A separate instance sharing this transaction does the work, so the record held by this
        ' object is not replaced.
        Dim prodGen As New ProductGeneration(mSysArgs, mDbTransaction)
        Dim methodResult As IMethodResult

        ' Any failure to open or save is raised as an ApplicationException rather than returned as
        ' a result.
        methodResult = prodGen.OpenRecord(value)

        If methodResult.Result <> IMethodResult.MethodResultStatus.Pass Then
            Throw New ApplicationException(methodResult.ErrorMessage)
        End If

        ' Captured before the date is cleared; one minute is subtracted, so a record deleted at
        ' 10:30 passes 10:29 to the children.
        Dim deleteDate As Date = prodGen.DeletedDate.AddMinutes(-1)
        ' Assigning EmptyDateValue through the property also clears RecordIsDeleted on that
        ' instance.
        prodGen.DeletedDate = Constants.EmptyDateValue
        ' Goes through the normal save, so validation and the timestamp guard apply to the
        ' reactivation.
        methodResult = prodGen.SaveRecord()

        If methodResult.Result <> IMethodResult.MethodResultStatus.Pass Then
            Throw New ApplicationException(methodResult.ErrorMessage)
        End If

        ' Called only after the parent's save passed.
        ReActivateChildRecords(value, deleteDate)
    End Sub

    ''' <summary>
    ''' No child records are reactivated for this class.
    ''' </summary>
    Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub

    ''' <summary>
    ''' Returns every row matching a default FilterArguments, wrapped as business objects.
    ''' </summary>
    Function ProductGenerations() As IQueryable(Of ProductGeneration)
        Return ProductGenerations(New FilterArguments)
    End Function

    ''' <summary>
    ''' Loads all matching rows into objects at once; the returned IQueryable runs later LINQ
    ''' operators over that in-memory array, not against the database.
    ''' </summary>
    Private Function ProductGenerations(ByVal filterArgs As IFilterArguments) As IQueryable(Of ProductGeneration)
        Dim oList As New List(Of ProductGeneration)
        Dim dt As DataTable
        Dim bo As ProductGeneration
        Dim sql As String : sql = "SELECT  " &
                                  FieldNames.ProductGenerationId & ", " &
                                  FieldNames.ProductGenerationCode & ", " &
                                  FieldNames.ProductGenerationDescription & ", " &
                                  FieldNames.SortOrder & ", " &
                                  FieldNames.DeletedDate & ", " &
                                  FieldNames.CreatedDateTime & ", " &
                                  FieldNames.ConcurTimeStamp &
                                  " FROM [dbo].[ProductGeneration]"
        ' Passed as an empty string, so the query carries no ORDER BY.
        Dim orderBy As String : orderBy = String.Empty

        Using cmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        ' Each object shares the transaction and is filled from its own row, so the objects are
        ' independent of one another.
        For Each dr As DataRow In dt.Rows
            bo = New ProductGeneration(mSysArgs, mDbTransaction)
            bo.OpenRecordByDataRow(dr)
            oList.Add(bo)
        Next
        ' The list is copied to an array before being exposed as a queryable.
        Return oList.ToArray.AsQueryable
    End Function

    ''' <summary>
    ''' Uses a default FilterArguments, which carries its constructor's deleted-date parameter.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns the display list with spaced column aliases, either from the provider or from
    ''' LIST_SQL run here.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As System.Data.DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientForm,
                 ISystemArguments.ClientTypeIndex.LineApp

                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Dim sql As String
                Dim where As String
                Dim orderBy As String
                Dim groupBy As String
                ' Only an empty argument is accepted; VB string comparison also treats Nothing as
                ' equal to "", so Nothing matches this case too. Any other value raises
                ' SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sql = LIST_SQL
                        orderBy = LIST_SQL_ORDER_BY
                        groupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE text is built from the filter conditions and passed together with the
                ' filter to CreateCommand.
                where = CreateWhereFromArrayList(filterArgs)
                Using cmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, where, orderBy, groupBy)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select

    End Function

    ''' <summary>
    ''' Uses a default FilterArguments, which carries its constructor's deleted-date parameter.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Produces the ID and Code columns used by combo controls; unlike ListAsDataTable it has no
    ''' provider branch, so it always queries SQL Server directly.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim where, orderBy, sql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                Dim groupBy As String
                groupBy = ""
                orderBy = ""
                ' Columns are qualified with TABLE_NAME so they match the table-qualified
                ' conditions that FilterArguments produces.
                sql = "SELECT  " & TABLE_NAME & "." & FieldNames.ProductGenerationId & " As [ID], " & TABLE_NAME & "." & FieldNames.ProductGenerationCode &
                                                                                                 " AS [Code] FROM [dbo].[ProductGeneration]"
                ' Overrides the empty orderBy assigned just above, so the list is always sorted by
                ' code ascending.
                orderBy = " ORDER BY " & TABLE_NAME & "." & FieldNames.ProductGenerationCode & " ASC"
                ' Adds an Id greater than 0 condition to the caller's own filter object, so that
                ' object keeps the condition after the call.
                DirectCast(filterArgs, FilterArguments).Id(">") = 0
                where = CreateWhereFromArrayList(filterArgs)
                Return FetchListForComboControl(filterArgs, sql, where, orderBy, groupBy)
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Tests a row for uniqueness within an in-memory table on the code and sort order pair, the
    ''' same pair OpenRecordByProductGenerationCodeSortOrder uses.
    ''' </summary>
    Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

        Dim uniqueFields() As String = {FieldNames.ProductGenerationCode, FieldNames.SortOrder}
        ' The names are passed through GetMappedFieldNames before the comparison, so the check
        ' uses the mapped form of both columns.
        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return IsRecordUniqueInDataTable(datTable, row, uniqueFields)

    End Function

    ''' <summary>
    ''' Forwards with an empty ORDER BY string, leaving ordering to the base FetchList.
    ''' </summary>
    Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim args As String = String.Empty
        Return FetchList(filterArgs, args)
    End Function

    ''' <summary>
    ''' Returns the grid list with spaced column aliases; like the combo list it always queries SQL
    ''' Server directly.
    ''' </summary>
    Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' Nothing is replaced by a default filter so the cast and condition below have an object
        ' to work on.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Dim sql, where, orderBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sql = "SELECT [dbo].[ProductGeneration].ProductGenerationId AS [ID], [dbo].[ProductGeneration].ProductGenerationCode AS [Code], [dbo].[ProductGeneration].ProductGenerationDescription AS [Description], [dbo].[ProductGeneration].SortOrder AS [Sort Order], [dbo].[ProductGeneration].DeletedDate AS [Deleted Date], [dbo].[ProductGeneration].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ProductGeneration] "
                orderBy = ""
                ' As in the combo list, this mutates the caller's filter with an Id greater than 0
                ' condition.
                DirectCast(filterArgs, FilterArguments).Id(">") = 0
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        where = CreateWhereFromArrayList(filterArgs)
        ' The caller's orderBySql and the local empty orderBy are both handed to the base
        ' FetchList.
        Return FetchList(filterArgs, sql, where, orderBySql, orderBy)
    End Function

    ''' <summary>
    ''' Only the provider path returns data; on the direct path no fetch name is supported.
    ''' </summary>
    Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientForm, ISystemArguments.ClientTypeIndex.LineApp
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' The only case is Case Else, so every fetchName raises SystemException on the
                ' direct path.
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' The direct path supports no operation names; it reports the name through errmsg and returns
    ''' False instead of throwing.
    ''' </summary>
    Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientForm, ISystemArguments.ClientTypeIndex.LineApp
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
    ''' Same pattern as the string overload, but the payload is a DataSet and the name is reported
    ''' through errMsg.
    ''' </summary>
    Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientForm, ISystemArguments.ClientTypeIndex.LineApp
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ' ************************************************************************************************
    '
    '   List of Objects.
    '       Add one of these methods (functions) for each Indexed field (Primary or Secondary keys) 
    '       OR 
    '       if the passed in field could return a collection of records. 
    '
    ' ************************************************************************************************
    Function ListAsProductGenerations() As List(Of ProductGeneration)
        ' Passes Nothing rather than a new FilterArguments, so no default deleted-date parameter
        ' is supplied by this class.
        Return ListAsProductGenerations(Nothing)
    End Function

    ''' <summary>
    ''' Same query and mapping as ProductGenerations, but returns the List itself instead of a
    ''' queryable copy.
    ''' </summary>
    Private Function ListAsProductGenerations(ByVal filterArgs As IFilterArguments) As List(Of ProductGeneration)
        Dim oList As New List(Of ProductGeneration)
        Dim dt As DataTable
        Dim bo As ProductGeneration
        Dim sql As String : sql = "SELECT  " &
                                  FieldNames.ProductGenerationId & ", " &
                                  FieldNames.ProductGenerationCode & ", " &
                                  FieldNames.ProductGenerationDescription & ", " &
                                  FieldNames.SortOrder & ", " &
                                  FieldNames.DeletedDate & ", " &
                                  FieldNames.CreatedDateTime & ", " &
                                  FieldNames.ConcurTimeStamp &
                                  " FROM [dbo].[ProductGeneration]"
        Dim orderBy As String : orderBy = String.Empty

        Using cmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each dr As DataRow In dt.Rows
            bo = New ProductGeneration(mSysArgs, mDbTransaction)
            bo.OpenRecordByDataRow(dr)
            oList.Add(bo)
        Next
        ' The caller receives the working list, so changes to it do not affect any other result.
        Return oList
    End Function

    ''' <summary>
    ''' Selects records whose DeletedDate is on or after the given date, through ProductGenerations.
    ''' </summary>
    Public Function ProductGenerationsByDeletedDate(ByVal value As Date) As IQueryable(Of ProductGeneration)
        Dim filterArgs As New FilterArguments
        With filterArgs : .DeletedDate(">=") = value : End With
        Return ProductGenerations(filterArgs)
    End Function

    ''' <summary>
    ''' Applies the same DeletedDate on-or-after condition to the display list, and so goes through
    ''' the provider for ClientForm and LineApp.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs : .DeletedDate(">=") = value : End With
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Same DeletedDate condition, returning a List of objects.
    ''' </summary>
    Public Function ListAsProductGenerationsByDeletedDate(ByVal value As Date) As List(Of ProductGeneration)
        Dim filterArgs As New FilterArguments
        With filterArgs : .DeletedDate(">=") = value : End With
        Return ListAsProductGenerations(filterArgs)
    End Function

    ''' <summary>
    ''' Same DeletedDate condition applied to the combo list, which also gains the Id greater than 0
    ''' condition there.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs : .DeletedDate(">=") = value : End With
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts records with DeletedDate on or after the given date through the base RecordCount.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs : .DeletedDate(">=") = value : End With
        Return RecordCount(filterArgs)
    End Function

    ' ************************************************************************************************
    '
    '   Constructors
    '
    ' ************************************************************************************************
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Passes the system arguments to the base constructor; the three-argument form also supplies
    ''' the transaction used by every query this instance runs.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base setup first, then sets the class wording used in messages and turns on
    ''' deleted-date handling for this table.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        ' Declares that this table marks records as deleted by DeletedDate.
        UsesDeletedDate = True
    End Sub

    ' ************************************************************************************************
    '
    '   Filter Class & Field Name Class 
    '
    ' ************************************************************************************************
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ' Primary Key
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns the stored filter value for the id column, or 0 when none is set; the
                ' operator argument is not used by the getter.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductGenerationId, 0)
            End Get
            Set(ByVal value As Integer)
                ' Stores a table-qualified condition; for example .Id("<>") = 5 asks for rows
                ' whose ProductGenerationId is not 5, as used by the duplicate checks.
                SetFilter(TABLE_NAME, FieldNames.ProductGenerationId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ' Business keys defined for this table.
        Public Property ProductGenerationCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductGenerationCode, "")
            End Get
            Set(ByVal value As String)
                ' Code and description conditions are typed as AnsiString, while the numeric and
                ' date columns use Int32 and DateTime.
                SetFilter(TABLE_NAME, FieldNames.ProductGenerationCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductGenerationDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductGenerationDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductGenerationDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SortOrder(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SortOrder, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SortOrder, DbType.Int32, value, arithOperator)
            End Set
        End Property

        'Special processing 
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is the value returned when no DeletedDate condition is stored.
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' The ByDeletedDate methods call this with ">=" to select records deleted on or
                ' after a given date.
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets a from/to range on DeletedDate through the base helper instead of a single
            ' operator.
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' Nothing is returned when no timestamp condition is stored.
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                ' IsTimeStampCurrent sets this with "=" alongside the id to test whether the
                ' stored timestamp still matches.
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new filter starts with the default deleted-date parameter, so callers that build a
        ''' FilterArguments inherit that condition unless its parameters are cleared.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)

        End Sub

    End Class

    ''' <summary>
    ''' Single source of column names shared by the SQL text, the DataTable columns, the filters and
    ''' validation error keys.
    ''' </summary>
    Public Class FieldNames
        ' Table: ProductGeneration: Fields
        Public Const Id As String = "ProductGenerationId"
        ''' <summary>
        ''' Id and ProductGenerationId hold the same column name.
        ''' </summary>
        Public Const ProductGenerationId As String = "ProductGenerationId"
        Public Const ProductGenerationCode As String = "ProductGenerationCode"
        Public Const ProductGenerationDescription As String = DISPLAY_FIELDNAME
        Public Const SortOrder As String = "SortOrder"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Produces the same text as GetOpenRecordSelect: all seven columns from TABLE_NAME.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " & ProductGenerationId & ", " & ProductGenerationCode & ", " & ProductGenerationDescription & ", " & SortOrder & ", " & DeletedDate & ", " & CreatedDateTime & ", " & ConcurTimeStamp & " FROM " & ProductGeneration.TABLE_NAME

        ''' <summary>
        ''' The order matches the column order in mDataTableInit and the SELECT lists; InitDataRow
        ''' and GetFieldNames both use this array.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {ProductGenerationId, ProductGenerationCode, ProductGenerationDescription, SortOrder, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

#Region "'   Maintanence of Business Object only - Not required in general use."


    ''' <summary>
    ''' Lists the seven columns in the same order as FieldNames.ToArray, so rows read with it fill
    ''' mDataRow column by column.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  " &
                FieldNames.ProductGenerationId & ", " &
                FieldNames.ProductGenerationCode & ", " &
                FieldNames.ProductGenerationDescription & ", " &
                FieldNames.SortOrder & ", " &
                FieldNames.DeletedDate & ", " &
                FieldNames.CreatedDateTime & ", " &
                FieldNames.ConcurTimeStamp &
                " FROM " & TABLE_NAME
    End Function

    ''' <summary>
    ''' Exposes the row as a dictionary and rebuilds the object's state from one, which is how whole
    ''' records are moved in and out of the object.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' Creates a row first so the dictionary has somewhere to be copied.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            ' Setting OldId from the incoming id means a later save updates that stored row; with
            ' id 12, the UPDATE is keyed on WhereId 12.
            OldId = ID
            ' An id of 0 marks the record as new, so the next save inserts it instead.
            mbIsNew = (CInt(mDataRow(FieldNames.ProductGenerationId)) = 0)
            ' Deletion state is derived from the copied DeletedDate in the same way as the
            ' property setter does.
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory columns and defaults that every row of this object starts from.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim dc As DataColumn
            dc = New DataColumn(FieldNames.ProductGenerationId, GetType(Integer))
            ' Id 0 is the "new record" value that SaveRecord, the RecordData setter and the
            ' duplicate checks rely on.
            dc.DefaultValue = 0
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.ProductGenerationCode, GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.ProductGenerationDescription, GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.SortOrder, GetType(Integer))
            dc.DefaultValue = 0
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            ' A fresh row therefore reads as not deleted until a different date is assigned.
            dc.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dc)

            ' No default is set, so a row not filled by AddNew or a load holds DBNull here, which
            ' the property returns as Nothing.
            dc = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            ' A new row has no timestamp, and the ConcurTimeStamp property returns Nothing for it.
            dc.DefaultValue = Nothing
            .Columns.Add(dc)


        End With
    End Sub

    'used for finding max timestamp
    Function GetMaxTimestamp() As Byte()
        ' Reads the highest timestamp across the whole table, deleted rows included, as no filter
        ' is applied.
        Dim sql As String = "SELECT MAX(ConcurTimeStamp) FROM " & TABLE_NAME
        ' Casts the system arguments to the concrete SystemArguments type to reach its Db; any
        ' other ISystemArguments implementation fails the cast.
        Dim myDb As Database = CType(mSysArgs, SystemArguments).Db
        Try
            Using cmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sql)
                ' Runs inside this instance's transaction, with Nothing passed as the fallback
                ' value to the scalar helper; exceptions are rethrown to the caller.
                Return ExecuteScalar(Of Byte())(mSysArgs, mDbTransaction, cmd, Nothing)
            End Using
        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

End Class
