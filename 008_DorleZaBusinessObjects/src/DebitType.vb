' Maps one row of the [dbo].[DebitType] table onto a business object whose state lives in the
' inherited mDataRow, with mbIsNew, OldId, RecordIsDeleted and EnforceDelete steering how saves
' and deletes behave. For WinForm and WebForm client types, saving, deleting, listing and the
' generic operations are handed to mSysArgs.DalvaVanProvider. For every other client type the
' class builds its own SQL. A save runs ValidateRecord, then ValidateRecordUsingDatabase, then
' SaveRecordDbCommandCreate, and writes the returned identity and timestamp back into the row. A
' delete first checks for referencing debit notes in DeleteRecordOK, while ReActivateRecord clears
' DeletedDate and then reactivates the matching debit notes. The nested FilterArguments class is
' the query builder that the open, exists, count, list and delete methods share.
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.BusinessObjects.DebitNote
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports System.Data
Imports System.Data.Common
Imports System.ComponentModel

''' <summary>
''' The property getters and setters read and write mDataRow by column name. mbIsNew picks between
''' the INSERT and UPDATE commands, and OldId is the key that UPDATE and the timestamp check compare
''' against.
''' </summary>
<DataContract>
Public Class DebitType
    Inherits Torvovia.Core.BaseBusinessClass

#Region " My Business Rules "

    Public SkipDbUniquesness As Boolean

    Public Const DISPLAY_FIELDNAME As String = "Description"
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, which appears in the delete error messages, for
    ''' example "Debit Type is currently assigned to …".
    ''' </summary>
    Public Const ClassNameToText As String = "Debit Type"

#End Region

#Region " Constants "

    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this under the "ConcurTimeStamp" key whenever
    ''' IsTimeStampCurrent returns False, so the save stops before any SQL is run.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Filter properties pass this bracketed, schema-qualified name so their columns are bound to
    ''' this table. TableName returns it as well.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[DebitType]"

    ''' <summary>
    ''' ListAsDataTable passes this SELECT to Data.CreateCommand together with the generated WHERE
    ''' text and LIST_SQL_ORDER_BY. The order clause starts with a space because it is appended
    ''' after the other parts.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT DebitTypeId, Description As [Description] FROM [dbo].[DebitType]"

    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY Description"

#End Region

#Region " Filter Args Class "

    ''' <summary>
    ''' The base class calls this factory when it needs a filter. It gets the nested
    ''' FilterArguments, which knows this table's columns and adds the default DeletedDate
    ''' parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Each property maps one column to a filter entry. The optional operator is used only by the
    ''' setter, so .Id("&lt;&gt;") = 5 records "DebitTypeId &lt;&gt; 5". The getters ignore the
    ''' operator and return the stored filter value, or the supplied default (0, "", Nothing) when
    ''' no filter is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

#Region "Field Search Properties"

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DebitTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.DebitTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Description(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Description, "")
            End Get
            Set(ByVal value As String)
                ' Description filters are typed as AnsiString. The save parameter for the same
                ' column is added as DbType.String in SaveRecordDbCommandCreateAddParameters.
                SetFilter(TABLE_NAME, FieldNames.Description, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Records a from–to range on DeletedDate through the base SetDateRange instead of a
        ''' single-operator comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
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
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Some filters are used without calling ClearFilterParameters: the one from DebitTypes(),
        ''' from ListAsDataTable(), from FetchListForComboControl() and from DeleteAllRecords. Those
        ''' filters carry the default DeletedDate parameter registered here into their queries.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

#End Region

#Region " Reflect on Fieldname "

    ''' <summary>
    ''' Turns a member used in a filter expression into its column name. For example, "ID" becomes
    ''' "DebitTypeId" and "Description" stays "Description". Any other member, such as "DebitNotes",
    ''' throws NotSupportedException instead of producing SQL for a column that does not exist.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(pInfo As MemberInfo) As String
        Select Case pInfo.Name
            Case "ID" : Return FieldNames.DebitTypeId
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case Else : Throw New NotSupportedException("Using the property '" & pInfo.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

#Region " Base Class Overrides "

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The string builder in UniqueDescription is empty when its length is tested, so ToString
    ''' yields exactly the Description text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Description)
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
            Return FieldNames.DebitTypeId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.DebitTypeId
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

#End Region

#Region " Properties "

    ''' <summary>
    ''' A DBNull key reads as 0, and a new row also holds 0 from the column default. OpenRecord and
    ''' DeleteRecord treat 0 as "no id specified". Setting Nothing or DBNull writes DBNull back into
    ''' the column.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.DebitTypeId)) Then Return 0 Else Return mDataRow(FieldNames.DebitTypeId)
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.DebitTypeId) = DBNull.Value
            Else
                mDataRow(FieldNames.DebitTypeId) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The StringLength and Required attributes only take effect where something reads the
    ''' attributes. ValidateRecord itself only rejects an empty value.
    ''' </summary>
    <DisplayName("Description"),
     RadPropertyKey(TABLE_NAME, FieldNames.Description),
     StringLength(50), Required(ErrorMessage:="Description is required")>
    Public Property Description() As String
        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As String)
            ' The setter trims the value, so "  Freight  " is stored as "Freight". Whitespace-only
            ' input becomes "" and then fails ValidateRecord. Strings.Trim returns "" for Nothing.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <DisplayName("Deleted Date"),
     RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' The getter casts with CDate directly; the column default and AddNew keep a value in
            ' place. The setter turns the Date default (Nothing) into Constants.EmptyDateValue. It
            ' then sets RecordIsDeleted to True only when the stored date differs from that empty
            ' marker, so clearing the date also revives the record's flag.
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal value As Date)
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    <DisplayName("Created Date Time"),
     RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' New rows have no default for this column, so the getter maps DBNull to Nothing
            ' (Date.MinValue) until AddNew or a loaded row fills it. CreateInsertDbCommand does
            ' not list this column.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Nothing Else Return CDate(mDataRow(FieldNames.CreatedDateTime))
        End Get
    End Property

    <DisplayName("Concur Time Stamp"),
     RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp),
     UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' An unsaved row or a DBNull value reads as Nothing. The value is sent as the
            ' InputOutput @ConcurTimeStamp on update and refreshed from the output value after
            ' each successful save.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing Else Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property
    ''' <summary>
    ''' Each read queries again through a new DebitNote built on the same system arguments and
    ''' transaction. It filters by this record's ID and CreatedDateTime, so repeated reads cost one
    ''' query each.
    ''' </summary>
    Public ReadOnly Property DebitNotes() As List(Of DebitNote)
        Get
            Dim oDebitNote As New DebitNote(mSysArgs, mDbTransaction)
            Return oDebitNote.ListAsDebitNotesByDebitTypeId(CInt(ID), CreatedDateTime)
        End Get
    End Property

#End Region

#Region " Overrides Functions "

    ''' <summary>
    ''' Resets the state flags before the row is replaced so that the next SaveRecord takes the
    ''' INSERT path. It stamps CreatedDateTime with the local clock and marks DeletedDate with the
    ''' empty value so the record starts active.
    ''' </summary>
    Public Overrides Sub AddNew()
        'set record factory defaults
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every copied column value but zeroes the key and OldId so that the next save inserts a
    ''' new row. The copied ConcurTimeStamp is not sent, because the insert registers that parameter
    ''' as output only.
    ''' </summary>
    Public Overrides Sub Clone()
        'set primary key to 0
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.DebitTypeId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value returns False without querying. Any other value is converted with CInt and
    ''' used as the only filter, so "7" and 7 both test DebitTypeId = 7.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim myFilterArgs As FilterArguments = New FilterArguments
        With myFilterArgs
            .ClearFilterParameters()
            .Id() = CInt(value)
        End With
        Return RecordExists(myFilterArgs)
    End Function

    ''' <summary>
    ''' A throwaway DebitType on the same transaction supplies a row whose columns carry the
    ''' defaults from mDataTableInit. The base overload fills the target row from it, using the five
    ''' names in FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim newRow As DataRow = New DebitType(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, newRow, FieldNames.ToArray())
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function


    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' A value that converts to 0 is rejected before any query. Anything else becomes an Id
        ' filter for OpenRecordByFilterArguments, and a value CInt cannot convert throws.
        If CInt(value) = 0 Then Return New MethodResult(MethodResultStatus.ParameterViolation, "Unable to open record where Id has not been specified.")

        Dim myFilterArgs As FilterArguments = New FilterArguments
        With myFilterArgs
            .ClearFilterParameters()
            .Id() = CInt(value)
        End With
        Return OpenRecordByFilterArguments(myFilterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Uses an exact "=" match on the argument as given. Only the stored values were trimmed by the
    ''' Description setter, so a padded argument may find nothing.
    ''' </summary>
    Public Function OpenRecordByDescription(ByVal description As String) As IMethodResult

        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .ClearFilterParameters()
            .Description() = description
        End With
        Return OpenRecordByFilterArguments(myFilterArgs)

    End Function

    Public Function RecordExistsForDescription(ByVal description As String) As Boolean
        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .ClearFilterParameters()
            .Description() = description
        End With
        Return RecordExists(myFilterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' recordAction becomes Insert for new rows and Update otherwise. It is passed both to
    ''' Broadcast and to SaveRecordAudit.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        'default position
        Dim result As IMethodResult = New MethodResult

        'determine save action type
        Dim recordAction As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.Save
        If mbIsNew Then recordAction = IObjectEvents.zalbeRexAction.Insert Else recordAction = IObjectEvents.zalbeRexAction.Update

        ' WinForm and WebForm clients hand the whole save to DalvaVanProvider. None of the
        ' validation, concurrency or audit steps below run in this call for them, and the event is
        ' broadcast only when the provider reports success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebForm
                Dim myResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, myResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(recordAction, ID) 'Broadcast Event
                    myResult.Result = MethodResultStatus.Successful
                Else
                    myResult.Result = MethodResultStatus.Fail
                End If
                Return myResult
            ' Validation runs before the HasChanges test. An unchanged record therefore still
            ' costs the duplicate and timestamp queries and can still be rejected by them. All
            ' model and database errors are collected into one list and returned together.
            Case Else       ' ISystemArguments.ClientTypeIndex.Database

                'set RO Trigger flag(defaults to checked)
                ReOpenRequired = False

                'get validation errors (model errors)
                Dim validateErrors As List(Of IValidateRecordResult) = ValidateRecord()

                'get validation errors (database errors)
                ValidateRecordUsingDatabase(validateErrors)

                'user interface validation errors
                If validateErrors.Count > 0 Then Return New MethodResult(validateErrors)

                'Check that is a change
                If Me.HasChanges = False Then Return New MethodResult(MethodResultStatus.Successful)


                ' The command is built and run inside this Try. A database or conversion failure
                ' at any step up to setting mbIsNew ends in the catch, which replaces the default
                ' result with one that carries the exception.
                Try
                    'Check if we are updating a record that has been updated by another user since opening it.
                    Dim myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    'check update was successful
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        'Display reopen message before saving so that user aknowledges it before making further changes
                        ReOpenRequired = True
                        ' On update, zero affected rows means no row still matched both @WhereId
                        ' and @ConcurTimeStamp. That happens, for example, when another session
                        ' saved record 7 after it was opened, which changed its stamp.
                        Return New MethodResult(MethodResultStatus.ReOpenRequired)
                    End If

                    'If we are inserting an item, then get the identity value from database
                    If mbIsNew Then mDataRow(FieldNames.DebitTypeId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))

                    'update concur time stamp
                    If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")

                    ' save audit events
                    SaveRecordAudit(recordAction)

                    ' accept changes
                    mDataRow.AcceptChanges()

                    ' broadcast event
                    If broadCastEvents Then Broadcast(recordAction, ID)

                    ' update for concurrency checking
                    OldId = ID

                    'this is no longer a new record
                    mbIsNew = False
                    ' The result becomes Successful only after the identity, timestamp, audit,
                    ' AcceptChanges, broadcast and OldId steps have all completed.
                    result.Result = MethodResultStatus.Successful


                Catch ex As Exception
                    result = New MethodResult("Error Saving Debit Type", ex)

                End Try

                'return result
                Return result

        End Select
    End Function


    ''' <summary>
    ''' For the Database client type, each checked id that has no row leads to AddNew and a
    ''' non-broadcasting save. Each unchecked id that has a row is deleted with ignoreWarnings set
    ''' to True. The first failing item returns its result at once, and items already processed are
    ''' not undone by this method.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebForm
                Dim myResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, myResult.ErrorMessage) Then
                    myResult.Result = MethodResultStatus.Successful
                Else
                    myResult.Result = MethodResultStatus.Fail
                End If
                Return myResult
            Case Else       ' ISystemArguments.ClientTypeIndex.Database

                Dim myParentId As Integer = CInt(parentId)
                Dim myFilterArgs As IFilterArguments
                myFilterArgs = New FilterArguments
                ' One filter object is reused for every id. ClearFilterParameters runs before each
                ' Id assignment so that only that single id is tested.
                With CType(myFilterArgs, FilterArguments)

                    'Add new records
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim myItemId As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        .Id() = myItemId
                        If Not RecordExists(myFilterArgs) Then
                            AddNew()
                            Dim myResult As IMethodResult = SaveRecord(False)
                            If myResult.Result <> MethodResultStatus.Successful Then Return myResult
                        End If
                    Next

                    'Delete records
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim myItemId As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id() = myItemId
                        If RecordExists(myFilterArgs) Then
                            ' EnforceDelete is an instance flag, and nothing here resets it after
                            ' the loop. Later DeleteRecord calls on this object therefore skip the
                            ' "already deleted" shortcut.
                            EnforceDelete = True 'we are saving a checklist and hence need to Enforce Delete
                            Dim myResult As IMethodResult = DeleteRecordsByFilterArguments(myFilterArgs, False, True)
                            If myResult.Result <> MethodResultStatus.Successful Then Return myResult
                        End If
                    Next

                End With
                Return New MethodResult(MethodResultStatus.Successful)
        End Select

    End Function


#End Region

#Region " Save Record "

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The INSERT or UPDATE text is chosen from mbIsNew, while the parameter directions follow
    ''' bIsInsert. SaveRecord passes mbIsNew for both, so the two stay in step.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand = Nothing

        'set sql operation by type
        If mbIsNew Then
            'Inserting record
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            'existing record, perform update
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        'Create save record parameters
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim mySqlStringCommand As New StringBuilder

        ' The column list and the VALUES list must stay in the same order. A column added here
        ' also needs a matching parameter in SaveRecordDbCommandCreateAddParameters.
        mySqlStringCommand.Append("INSERT INTO [dbo].[DebitType](")
        mySqlStringCommand.Append(DISPLAY_FIELDNAME)
        mySqlStringCommand.Append(", DeletedDate")
        mySqlStringCommand.Append(") VALUES(")

        mySqlStringCommand.Append(" @Description")
        mySqlStringCommand.Append(", @DeletedDate")

        mySqlStringCommand.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DebitType] WHERE DebitTypeId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(mySqlStringCommand.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim mySqlStringCommand As New StringBuilder

        mySqlStringCommand.Append("UPDATE [dbo].[DebitType] SET ")
        'Create cols = values part of SQL statement
        mySqlStringCommand.Append(SaveRecordUpdateSQLGet())

        'Add where conditions (primary key and concurrency)
        mySqlStringCommand.Append(" WHERE DebitTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

        'Add statements to populate output parameter values back into object
        mySqlStringCommand.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DebitType] WHERE DebitTypeId=@WhereId")

        'Create Command
        Dim myDbCommand = myDb.GetSqlStringCommand(mySqlStringCommand.ToString)

        'Add where parameters 
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Description)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        ' This parameter is added through SqlClient types rather than the Enterprise Library
        ' helpers, so the command must really be a SqlCommand; any other provider fails the cast.
        ' On update, the current stamp is both the value compared in WHERE and the slot that
        ' receives the new one.
        Dim param As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = ConcurTimeStamp
        End If

        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#Region " Validation "

    ''' <summary>
    ''' This is the model-level check only. An empty or trimmed-to-empty Description gives one error
    ''' under the Description key, and every other value passes here.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)

        Dim errors As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Description) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))

        Return errors


    End Function

    ''' <summary>
    ''' The query counts rows whose Description equals this one and whose key differs from the
    ''' current ID. For record 7 named "Freight", a count of 1 means another row already uses
    ''' "Freight". A new record has ID 0, so every matching row counts. The duplicate error and the
    ''' concurrency error can both be added in the same pass.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        Dim oFilterArgs As New FilterArguments
        With oFilterArgs
            .ClearFilterParameters()
            .Description() = Description
            .Id("<>") = CInt(ID)
        End With
        If Me.RecordCount(oFilterArgs) > 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

        If Not Me.IsTimeStampCurrent Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))

    End Sub

    ''' <summary>
    ''' The filter pairs OldId with the in-memory stamp, and the base overload decides from that
    ''' whether the stored row still carries it.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As FilterArguments = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(OldId)
            .ConcurTimeStamp() = ConcurTimeStamp
        End With
        Return Me.IsTimeStampCurrent(filterArgs)
    End Function

#End Region

#Region " Delete Record(s) "

    Public Overrides Function DeleteRecord(ByVal value As Object,
                                           ByVal broadCastEvents As Boolean,
                                           ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Equals compares the boxed type as well as the value. Integer 0 is rejected here, but 0L
        ' or "0" passes this test and then reaches OpenRecord, which rejects anything that
        ' converts to 0.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.ParameterViolation, "Unable to delete " & ClassNameAsWords & " record where DebitTypeId has not been specified.")

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebForm
                Dim myResult As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, myResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value) 'Broadcast Event
                    myResult.Result = MethodResultStatus.Successful
                Else
                    myResult.Result = MethodResultStatus.Fail
                End If
                Return myResult

            Case Else       ' ISystemArguments.ClientTypeIndex.Database

                Try
                    'Open the record that we are deleting
                    Dim myResult As IMethodResult = OpenRecord(value)
                    ' If the record opened and its DeletedDate is earlier than the server's
                    ' current date, it counts as already deleted. Success is returned without
                    ' running the delete again, unless EnforceDelete is set.
                    If myResult.Result = MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(MethodResultStatus.Successful)
                    If myResult.Result <> MethodResultStatus.Successful Then Return myResult

                    'Check if delete is OK
                    myResult = DeleteRecordOK(value, True)
                    ' DeleteRecordOK is always called with ignoreWarnings True here, so only hard
                    ' errors, such as referencing debit notes, stop the delete. The caller's
                    ' ignoreWarnings is passed only to DeleteChildren.
                    If myResult.Result <> MethodResultStatus.Successful Then Return myResult

                    'Delete children
                    myResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If myResult.Result <> MethodResultStatus.Successful Then Return myResult

                    'Build filter arguments to delete the debit type id
                    Dim myFilterArgs = New FilterArguments
                    ' The delete command is built from an Id-only filter, so exactly the record
                    ' opened above is targeted.
                    With myFilterArgs
                        .ClearFilterParameters()
                        .Id() = CInt(value)
                    End With

                    'Delete the record
                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(myFilterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using

                    'Record uses DeletedDate, update record
                    RecordIsDeleted = True

                    'Save audit action
                    DeleteRecordAudit()

                    'Broadcast Event
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value) 'Broadcast Event

                    Return New MethodResult(MethodResultStatus.Successful)

                Catch ex As Exception
                    ' Only a SqlException with this error number goes through the foreign-key
                    ' constraint message. Every other failure, including other SQL errors, gets
                    ' the generic message with the exception text.
                    If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Debit Type' Record: " & ex.Message, ex)
                    End If
                End Try

        End Select

    End Function

    ''' <summary>
    ''' The result starts as ParameterViolation, so an error-bearing result is returned with that
    ''' status. For the Database client type it counts debit notes that reference this id as of the
    ''' local Date.Now. With 3 such notes the message reads "Debit Type is currently assigned to 3
    ''' …", followed by the debit note's ClassNameAsWords and "record(s), cannot delete".
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object,
                                             ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim result As New MethodResult(MethodResultStatus.ParameterViolation)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebForm
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = MethodResultStatus.Successful
                Else
                    result.Result = MethodResultStatus.ParameterViolation
                End If
                Return result

            Case Else       ' ISystemArguments.ClientTypeIndex.Database

                'Check if any records exist that reference this DebitType, can not delete if any exist
                Dim myCaption = Me.ClassNameAsWords
                Dim myDebitNote As New DebitNote(mSysArgs, mDbTransaction)
                Dim x As Integer = myDebitNote.RecordCountByDebitTypeId(CInt(value), Date.Now)
                If x > 0 Then
                    result.ErrorMessage &= myCaption & " is currently assigned to " & x & " " & myDebitNote.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                End If

                If Len(result.ErrorMessage) > 0 Then
                    Return result

                ElseIf ignoreWarnings Then
                    'delete accepted regardless of any warnings
                    Return New MethodResult(MethodResultStatus.Successful)

                ElseIf Len(result.WarningMessage) > 0 Then
                    'warning about to cause a record to be orphaned with no parent, ask user if ok to delete

                    Return result

                Else
                    'ok to delete
                    result.Result = MethodResultStatus.Successful
                    Return result

                End If

        End Select
    End Function

    ''' <summary>
    ''' The helper DebitType passed to the base overload gets mSysArgs only, not mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object,
                                                 ByVal broadCastEvents As Boolean,
                                                 ByVal ignoreWarnings As Boolean,
                                                 ByVal allowEnforcedDelete As Boolean) As IMethodResult

        Return DeleteRecordsByIds(New DebitType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    ''' <summary>
    ''' The filter gets no explicit conditions and is not cleared, so only the default DeletedDate
    ''' parameter from the FilterArguments constructor limits which rows are deleted. Broadcasting
    ''' and ignoring warnings are both off.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim myFilterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(myFilterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child rows are removed here. Debit notes that reference the type are handled earlier, by
    ''' DeleteRecordOK refusing the delete.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object,
                                                ByVal broadCastEvents As Boolean,
                                                ByVal ignoreWarnings As Boolean) As IMethodResult

        Try
            ' no child records, return successful
            Return New MethodResult(MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Debit Type", ex)

        End Try
    End Function

    ''' <summary>
    ''' Returns a new filter that keeps its default DeletedDate parameter, unless EnforceDelete is
    ''' True, in which case ClearFilterParameters runs on it first.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim result As New FilterArguments
        If EnforceDelete = True Then result.ClearFilterParameters()
        Return result
    End Function

#End Region

#Region " ReActivateRecord Record "

    ''' <summary>
    ''' A separate DebitType on the same transaction does the work, so this instance's row is left
    ''' as it was. The stored DeletedDate minus one minute is kept for the children; a record
    ''' deleted at 10:30 passes 10:29. Clearing the date also resets RecordIsDeleted, and SaveRecord
    ''' then revalidates, so a duplicate active Description makes this throw
    ''' InvalidOperationException.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If "DeletedDate".Length = 0 Then Exit Sub

        Dim oDebitType As New DebitType(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = oDebitType.OpenRecord(value)
        If result.Result <> MethodResultStatus.Successful Then Throw New InvalidOperationException(result.ErrorMessage)

        Dim deletedDate As Date = oDebitType.DeletedDate.AddMinutes(-1)

        oDebitType.DeletedDate = Constants.EmptyDateValue
        result = oDebitType.SaveRecord()
        If result.Result <> MethodResultStatus.Successful Then Throw New InvalidOperationException(result.ErrorMessage)

        'reactivate child records
        ReActivateChildRecords(value, deletedDate)
    End Sub

    ''' <summary>
    ''' Debit notes are listed by type id and the supplied date, and each one reactivates itself by
    ''' its own ID. An exception from any child propagates and leaves the remaining children
    ''' untouched.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

        'Reactivate child records
        Dim oDebitNotes As List(Of DebitNote)
        Dim oDebitNote As New DebitNote(mSysArgs, mDbTransaction)
        oDebitNotes = oDebitNote.ListAsDebitNotesByDebitTypeId(CInt(value), originalDeletedDate)
        For Each child As DebitNote In oDebitNotes : child.ReActivateRecord(child.ID) : Next

    End Sub

#End Region

#Region " Fetching "
    ''' <summary>
    ''' Every row is loaded into memory first, and AsQueryable then wraps the array. Any LINQ
    ''' applied to the result runs in memory rather than as SQL.
    ''' </summary>
    Public Function DebitTypes() As IQueryable(Of DebitType)
        Return DebitTypes(New FilterArguments)
    End Function
    Private Function DebitTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of DebitType)
        Dim result As New List(Of DebitType)
        Dim myDatTable As DataTable
        Dim myDebitType As DebitType
        Dim myFields As String = "SELECT  DebitTypeId, Description, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DebitType]"
        Dim myOrderBy As String = String.Empty
        ' An empty order string means the rows come back in no guaranteed order.
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, myFields, myOrderBy)
            myDatTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        ' Each row becomes its own DebitType on the shared transaction, loaded through
        ' OpenRecordByDataRow rather than by a separate query.
        For Each dataRow As DataRow In myDatTable.Rows
            myDebitType = New DebitType(mSysArgs, mDbTransaction)
            myDebitType.OpenRecordByDataRow(dataRow)
            result.Add(myDebitType)
        Next
        Return result.ToArray.AsQueryable
    End Function


    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function


    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim result As DataTable
        Dim mySql As String
        Dim myOrderBy As String
        Dim myGroupBy As String
        Dim myWhere As String


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebForm
                result = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else       ' ISystemArguments.ClientTypeIndex.Database

                ' VB string comparison treats Nothing and "" as equal, so both select the standard
                ' list. Any other value throws NotImplementedException.
                Select Case filterArgs.OptionalStringArgument
                    Case vbNullString
                        mySql = LIST_SQL
                        myOrderBy = LIST_SQL_ORDER_BY
                        myGroupBy = String.Empty

                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

                End Select

                myWhere = Data.CreateWhereFromArrayList(filterArgs)

                Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySql, myWhere, myOrderBy, myGroupBy)
                    result = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using

        End Select

        'return result
        Return result

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' The key is aliased as [ID] and results are sorted by Description ascending. The first empty
    ''' assignment to myOrderBy is overwritten straight away.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim sql As String
        Dim myOrderBy As String
        Dim myGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case vbNullString
                myGroupBy = ""
                myOrderBy = ""
                sql = "SELECT  [dbo].[DebitType].DebitTypeId As [ID], [dbo].[DebitType].Description AS [Description] FROM [dbo].[DebitType]"
                myOrderBy = " ORDER BY [dbo].[DebitType].Description ASC"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select

        Dim myWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sql, myWhere, myOrderBy, myGroupBy)

    End Function

    ''' <summary>
    ''' No database query is made here. The Description column, renamed through GetMappedFieldNames,
    ''' is compared against the other rows already in the supplied table.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        'determine if value in this row already exists for another row in the combo table.

        Dim uniqueFieldNames() As String = {FieldNames.Description}

        uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)

        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Return FetchList(filterArgs, String.Empty)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced with a new one, which carries the default DeletedDate
    ''' parameter. Column aliases contain spaces, such as [Deleted Date], and ordering comes only
    ''' from orderBySql, which is empty through the one-argument overload.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments


        Dim sql As String
        Dim myGroupBy As String
        Dim myWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case vbNullString
                sql = "SELECT [dbo].[DebitType].DebitTypeId AS [ID], [dbo].[DebitType].Description AS [Description], [dbo].[DebitType].DeletedDate AS [Deleted Date], [dbo].[DebitType].ConcurTimeStamp AS [Concur Time Stamp] FROM " & _
                      "[dbo].[DebitType] "
                myGroupBy = ""

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select

        myWhere = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sql, myWhere, orderBySql, myGroupBy)

    End Function

    ''' <summary>
    ''' For the Database client type no fetch name is recognised, so every call throws
    ''' NotImplementedException naming the fetch and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebForm
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else       ' ISystemArguments.ClientTypeIndex.Database
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function
    ''' <summary>
    ''' For the Database client type no method name is recognised. Every call returns False and
    ''' explains why in errmsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebForm
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else       ' ISystemArguments.ClientTypeIndex.Database
                Select Case methodName

                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Follows the same pattern as the string overload but passes a DataSet through. The Database
    ''' client type always returns False with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebForm
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else       ' ISystemArguments.ClientTypeIndex.Database
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing as the filter to Data.CreateCommand, whereas DebitTypes() passes a new
    ''' FilterArguments with its default parameter.
    ''' </summary>
    Public Function ListAsDebitTypes() As List(Of DebitType)
        Return ListAsDebitTypes(Nothing)
    End Function
    Private Function ListAsDebitTypes(ByVal filterArgs As IFilterArguments) As List(Of DebitType)
        Dim result As New List(Of DebitType)
        Dim myDatTable As DataTable
        Dim myDebitType As DebitType
        Dim myFields As String = "SELECT  DebitTypeId, Description, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DebitType]"
        Dim myOrderBy As String = String.Empty
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, myFields, myOrderBy)
            myDatTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each dataRow As DataRow In myDatTable.Rows
            myDebitType = New DebitType(mSysArgs, mDbTransaction)
            myDebitType.OpenRecordByDataRow(dataRow)
            result.Add(myDebitType)
        Next
        Return result
    End Function
    ''' <summary>
    ''' The base result is cast directly to DataTable, so any other return type throws
    ''' InvalidCastException. Each row is loaded with only the columns that the requested properties
    ''' produced.
    ''' </summary>
    Public Function ListAsDebitTypesWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of DebitType)
        Dim result As New List(Of DebitType)
        Dim myDatTable As DataTable = DirectCast(FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim myDebitType As DebitType
        For Each dataRow As DataRow In myDatTable.Rows
            myDebitType = New DebitType(mSysArgs, mDbTransaction)
            myDebitType.OpenRecordByDataRow(dataRow)
            result.Add(myDebitType)
        Next
        Return result
    End Function

    ''' <summary>
    ''' This and the next four methods build the same single filter, DeletedDate &gt;= value, and
    ''' differ only in what they return: a queryable, a DataTable, a list, combo data or a count.
    ''' </summary>
    Public Function DebitTypesByDeletedDate(ByVal value As Date) As IQueryable(Of DebitType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return DebitTypes(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsDebitTypesByDeletedDate(ByVal value As Date) As List(Of DebitType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDebitTypes(filterArgs)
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

#Region " New Methods "

    ''' <summary>
    ''' The overloads differ only in whether system arguments and a transaction are passed to the
    ''' base. Instances created inside this class always pass mSysArgs, and most also pass
    ''' mDbTransaction.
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

#End Region

#Region " Private & Protected Methods "

    ''' <summary>
    ''' Setting UsesDeletedDate to True tells the base class that this table soft-deletes through
    ''' its DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True 'Set true or false depending on whether this table uses a deleted date to soft delete, set to false is record hard deleted.
        Exit Sub
    End Sub

    ''' <summary>
    ''' This column list matches FieldNames.OpenRecordSelect and the lists in DebitTypes and
    ''' ListAsDebitTypes. All of them must stay aligned with the columns created in mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  DebitTypeId, Description, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DebitType]"
    End Function
#End Region

#Region " BusinessObject Iterface "

    ''' <summary>
    ''' The setter creates the row first if needed, then copies the values, and only then derives
    ''' state from them. A dictionary with DebitTypeId 12 gives OldId 12 and mbIsNew False, so the
    ''' next save updates WHERE DebitTypeId = 12, while a key of 0 makes it an insert.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            'check datarow's been created
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)

            OldId = ID  'this is now an existing record
            mbIsNew = CInt(mDataRow(FieldNames.DebitTypeId)) = 0
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region " DataTable Iterface "

    ''' <summary>
    ''' The defaults here are what AddNew and InitDataRow rows start with: id 0, an empty
    ''' Description and the empty deleted-date marker. CreatedDateTime has no default, which is why
    ''' its getter checks for DBNull.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim fldCol As DataColumn

            fldCol = New DataColumn(FieldNames.DebitTypeId, GetType(Integer))
            fldCol.DefaultValue = 0
            .Columns.Add(fldCol)

            fldCol = New DataColumn(FieldNames.Description, GetType(String))
            fldCol.DefaultValue = ""
            .Columns.Add(fldCol)

            fldCol = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            fldCol.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(fldCol)

            fldCol = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(fldCol)

            fldCol = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            fldCol.DefaultValue = Nothing
            .Columns.Add(fldCol)

        End With

    End Sub
#End Region

#Region " Field Names "
    ''' <summary>
    ''' Id and DebitTypeId name the same column. ToArray lists the five columns in table order for
    ''' InitDataRow and GetFieldNames, so a new column must be added there, in mDataTableInit and in
    ''' every SELECT string.
    ''' </summary>
    Public Class FieldNames


        Public Const Id As String = "DebitTypeId"
        Public Const DebitTypeId As String = "DebitTypeId"
        Public Const Description As String = "Description"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = "SELECT  DebitTypeId, Description, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DebitType]"


        Public Shared Function ToArray() As String()
            Return New String() {DebitTypeId, Description, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class

#End Region

#Region " Indexes "
    ''' <summary>
    ''' Undefined shares the value 0 with the ID that an unsaved row reports.
    ''' </summary>
    Public Enum DebitTypeIndex
        Undefined = 0
        NA = -1
        PriceIncrease = 1
    End Enum
#End Region

End Class
