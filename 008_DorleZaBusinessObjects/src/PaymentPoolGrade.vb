' Maps one row of the PaymentPoolGrade table, which links a payment pool to a grade, onto a
' business object that can load, validate, save, soft-delete, reactivate and list those links.
' Each instance holds its current record in the base class's mDataRow, and nearly every member
' reads or writes that row by column name. The nested FilterArguments type builds the criteria
' that the open, exists, delete, count and list methods hand to the Core.Data helpers. Any method
' that checks mSysArgs.ClientType hands its work to DalvaVanProvider when the client type is
' Application or Server, and only otherwise runs its own SQL. The IPaymentPoolAttribute members
' let callers treat this link as one kind of pool attribute, keyed by GradeId.
Imports System.Collections.Generic
Imports System.Reflection
Imports Torvovia
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports System.Text
Imports System.Data.Common
Imports DorleZa.Models
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' Summary of PaymentPoolGrade.
''' </summary>
<DataContract> _
Public Class PaymentPoolGrade
    Inherits BaseBusinessClass
    Implements IPaymentPoolAttribute
#Region "Constants"

    ''' <summary>
    ''' One name serves as the display and find member, the PaymentPoolId column in the data table
    ''' and SQL, and the name of the insert and update parameter, so renaming it changes all of
    ''' these together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PaymentPoolId"
    Public Const ClassNameToText = "Payment Pool Grade"
    Public Const TABLE_NAME As String = "[dbo].[PaymentPoolGrade]"

#End Region

#Region " Class Member Declarations "

    ''' <summary>
    ''' Cache for the PaymentPool property, created on first read and reloaded whenever
    ''' PaymentPoolId stops matching its ID.
    ''' </summary>
    Private _paymentPool As PaymentPool

    ''' <summary>
    ''' Cache for the Grade property, kept in step with GradeId in the same way that _paymentPool
    ''' follows PaymentPoolId.
    ''' </summary>
    Private _grade As Grade

#End Region

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase when the stored ConcurTimeStamp no longer matches the
    ''' one this instance loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Default list query used by ListAsDataTable; the Core.Data helpers combine it with a WHERE
    ''' clause built from the filter arguments and with LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PaymentPoolGradeId, PaymentPoolId As [Payment Pool] FROM [dbo].[PaymentPoolGrade]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentPoolId"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Translates a property name met in a filter expression into its column name; any name not
    ''' listed throws NotSupportedException, so adding a filterable property means adding a case
    ''' here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            ' The ID property is stored in the PaymentPoolGradeId column, so it is the only case
            ' whose returned name differs from the property name.
            Case "ID" : Return "PaymentPoolGradeId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "GradeId" : Return "GradeId"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
        End Select
        Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription As String

        Get
            ' The description is only the PaymentPoolId as text; for example, a link to pool 42 is
            ' described as "42", so ToString shows no grade.
            Dim sbReturn As New StringBuilder

            If sbReturn.Length > 0 Then
                sbReturn.Append(", ")
            End If
            sbReturn.Append(Me.PaymentPoolId.ToString)

            Return sbReturn.ToString

        End Get

    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "PaymentPoolGradeId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PaymentPoolGradeId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
        Get
            Return PaymentPoolGrade.TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Loads the parent pool on demand, reusing one instance and reopening it only when
    ''' PaymentPoolId changes, so repeated reads cost nothing while the id stays the same.
    ''' </summary>
    Public ReadOnly Property PaymentPool() As PaymentPool
        Get
            If _paymentPool Is Nothing Then
                ' The related object shares this record's system arguments and transaction, so its
                ' reads run inside any open transaction.
                _paymentPool = New PaymentPool(mSysArgs, mDbTransaction)
                _paymentPool.AddNew()
            End If
            With _paymentPool
                ' Example: if the cached pool has ID 5 and PaymentPoolId is now 7, the ids differ
                ' and the pool is reopened with id 7; if PaymentPoolId is still 5, the cached
                ' object is returned unchanged.
                If CInt(.ID) <> PaymentPoolId Then
                    ' -1 is the column default for an unset PaymentPoolId (see mDataTableInit), so
                    ' an unassigned link yields a blank new pool rather than a database lookup.
                    If PaymentPoolId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(PaymentPoolId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The cache is cleared before throwing, so the next read retries the
                            ' open instead of returning a stale or half-loaded pool.
                            _paymentPool = Nothing
                            Throw New ApplicationException("Unable to open " + .ClassNameAsWords + " record. " + mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _paymentPool
        End Get
    End Property

    <DisplayName("Grade")> _
    <RadPropertyKey(PaymentPoolGrade.TABLE_NAME, "GradeId")> _
    <Required(ErrorMessage:="Grade is required")> _
    <UIHint("DDLGrades")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property GradeId() As Integer
        Get
            ' Reads the row value straight through, so a new row reports the column default of -1
            ' until a grade is assigned.
            Return CType(mDataRow("GradeId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("GradeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Works like PaymentPool: one cached Grade, reopened only when GradeId changes, left blank
    ''' when GradeId is -1, and cleared before an ApplicationException when the open fails.
    ''' </summary>
    Public ReadOnly Property Grade() As Grade
        Get
            If _grade Is Nothing Then
                _grade = New Grade(mSysArgs, mDbTransaction)
                _grade.AddNew()
            End If
            With _grade
                If CInt(.ID) <> GradeId Then
                    If GradeId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(GradeId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _grade = Nothing
                            Throw New ApplicationException("Unable to open " + .ClassNameAsWords + " record. " + mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _grade
        End Get
    End Property

    <DisplayName("Deleted Date")> _
    <RadPropertyKey(PaymentPoolGrade.TABLE_NAME, "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As DateTime
        Get
            ' Returns the stored date with no DBNull check; AddNew, the column default and the
            ' setter each store EmptyDateValue rather than null.
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As DateTime)
            ' CDate(Nothing) is DateTime.MinValue, so an unset date passed in is stored as
            ' EmptyDateValue, the value this class uses for a record that is not deleted.
            If value = CDate(Nothing) Then value = Constants.EmptyDateValue
            ' RecordIsDeleted is derived from the date on every set, so the soft-delete flag
            ' cannot drift from the stored value.
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time")> _
    <RadPropertyKey(PaymentPoolGrade.TABLE_NAME, "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' A DBNull column gives back Nothing, which for a DateTime result is
            ' DateTime.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CType(mDataRow("CreatedDateTime"), DateTime)
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(PaymentPoolGrade.TABLE_NAME, "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A record that has never been saved has no timestamp and returns Nothing; SaveRecord
            ' fills it from the database after each insert or update.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' Replaces the current row with a fresh one, so any unsaved changes on this instance are
    ''' discarded.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        ' OldId 0 marks the record as having no stored copy; CreateUpdateDbCommand uses OldId as
        ' the id of the row to update.
        Me.OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' CreatedDateTime is set only on the in-memory row; CreateInsertDbCommand does not send
        ' this column.
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field value but clears the key and sets mbIsNew, so the next SaveRecord inserts
    ''' a copy instead of updating the source row.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow("PaymentPoolGradeId") = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(value As Object) As Boolean
        ' A DBNull id cannot match a row, so it returns False without a query.
        If IsDBNull(value) Then Return False
        Dim args As New PaymentPoolGrade.FilterArguments()
        With args
            .ClearFilterParameters()
            ' Matches on the primary key only, on top of the default DeletedDate parameter that
            ' the FilterArguments constructor registers.
            .Id("=") = value
        End With
        Return RecordExists(args)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' Uses a fresh instance's data table only as a template, so the new row gets this class's
        ' column set and defaults.
        InitDataRow(dataRow, New PaymentPoolGrade(mSysArgs, mDbTransaction).mDataTable.NewRow(), FieldNames.ToArray())
    End Sub

    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return PaymentPoolGrade.FieldNames.ToArray()
    End Function

    Public Overrides Function OpenRecord(value As Object) As Torvovia.Interfaces.IMethodResult
        ' Id 0 is the default key of an unsaved row, so it is rejected before any query is built.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Dim args As New PaymentPoolGrade.FilterArguments()
        With args
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return OpenRecordByFilterArguments(args)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves the current row, either by handing the whole object to the provider or by running its
    ''' own insert or update with validation, a concurrency check, audit and optional broadcast;
    ''' broadCastEvents False lets batch callers such as SaveCheckedListData skip notifications.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim bIsInsert As Boolean
        Dim mr As IMethodResult = New MethodResult()
        Dim iSaveAction As IObjectEvents.zalbeRexAction
        ' Chosen before saving, because mbIsNew is cleared after a successful insert and both the
        ' audit and the broadcast need the original action.
        If mbIsNew Then
            iSaveAction = IObjectEvents.zalbeRexAction.AddNew
        Else
            iSaveAction = IObjectEvents.zalbeRexAction.Change
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Application, _
                 ISystemArguments.ClientTypeIndex.Server
                Dim mrServer As New MethodResult
                ' On the provider path this method's own validation, concurrency check and audit
                ' are not run; the provider's result and error message are returned as they are.
                If Not mSysArgs.DalvaVanProvider.SaveRecordData(Me, mrServer.ErrorMessage) Then
                    mrServer.Result = IMethodResult.MethodResultStatus.ServerError
                    Return mrServer
                End If
                If broadCastEvents Then Broadcast(iSaveAction, ID)
                mrServer.Result = IMethodResult.MethodResultStatus.Successful
                Return mrServer
        End Select

        ' Reset first so a flag left by an earlier concurrency failure does not outlive this
        ' attempt.
        Me.ReOpenRequired = False
        Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord()
        'Now further validate using the database
        ValidateRecordUsingDatabase(errors)

        ' Any field or concurrency error stops the save before any SQL is built.
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' A row with no pending changes is reported as saved without touching the database.
        If Not Me.HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        Try
            Dim SaveRecordDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            Dim iResult As Integer = Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, SaveRecordDbCommand)
            ' The update's WHERE clause requires the loaded ConcurTimeStamp, so zero affected rows
            ' means someone else changed the row; ReOpenRequired tells the caller to reload before
            ' trying again.
            If iResult = 0 Then
                Me.ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.RecordChangedByOtherUser)
            End If

            If mbIsNew Then
                ' After an insert, the identity value read by SCOPE_IDENTITY in the insert batch
                ' becomes this record's key.
                mDataRow("PaymentPoolGradeId") = CInt(mDb.GetParameterValue(SaveRecordDbCommand, "ReturnId"))
            End If

            If "ConcurTimeStamp".Length > 0 Then
                ' Both the insert and update batches finish by selecting the row's current
                ' timestamp into this output parameter, so the next update is checked against the
                ' newest value.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(SaveRecordDbCommand, "ConcurTimeStamp")
            End If

            SaveRecordAudit(iSaveAction)
            ' Accepting changes after the audit clears the row's pending state, so HasChanges is
            ' False until the next edit.
            mDataRow.AcceptChanges()

            If broadCastEvents Then Broadcast(iSaveAction, ID)
            ' OldId now holds the saved key, which the next CreateUpdateDbCommand uses as
            ' @WhereId.
            Me.OldId = ID
            bIsInsert = mbIsNew
            mbIsNew = False
            mr.Result = IMethodResult.MethodResultStatus.Successful
        Catch ex As Exception
            ' Any exception from building or running the command, the audit or the broadcast
            ' becomes a failed result carrying the exception instead of being rethrown.
            mr = New MethodResult("Error Saving Payment Pool Grade", ex)
        End Try
        Return mr
    End Function

    ''' <summary>
    ''' Syncs the grade links of one parent pool with a checked list: checked grade ids that have no
    ''' row get one, and unchecked ids that have a row are deleted; the first failure returns at
    ''' once, leaving earlier changes in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Application, _
                 ISystemArguments.ClientTypeIndex.Server
                Dim mrServer As New MethodResult
                If Not mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mrServer.ErrorMessage) Then
                    mrServer.Result = IMethodResult.MethodResultStatus.ServerError
                    Return mrServer
                End If
                mrServer.Result = IMethodResult.MethodResultStatus.Successful
                Return mrServer
        End Select

        ' Although the local name says grade, it holds the parent pool id and is used only as the
        ' PaymentPoolId filter and value.
        Dim paymentPoolGradeId As Integer = CInt(parentId)
        Dim resultArgs As PaymentPoolGrade.FilterArguments = New FilterArguments

        With resultArgs
            'Add any new records...
            For Each otherId As Integer In checkedValues
                ' The same filter object is reused on each pass, so it is cleared before the pool
                ' and grade pair for this id is set.
                .ClearFilterParameters()
                .PaymentPoolId("=") = paymentPoolGradeId
                .GradeId("=") = otherId

                ' Example: checked {3, 5} where pool 9 already links grade 3 adds only the pool 9
                ' and grade 5 row.
                If Not RecordExists(resultArgs) Then
                    ' AddNew reuses this instance, so the current row is replaced by each new
                    ' link; callers should not expect their loaded record to survive this method.
                    AddNew()
                    PaymentPoolId = paymentPoolGradeId
                    GradeId = otherId
                    ' Saved without broadcasting so a large list does not raise one event per row.
                    Dim mr As IMethodResult = SaveRecord(False)
                    If mr.Result <> IMethodResult.MethodResultStatus.Successful Then Return mr
                End If
            Next

            'Remove any out of date records...
            For Each otherId As Integer In unCheckedValues
                .ClearFilterParameters()
                .PaymentPoolId("=") = paymentPoolGradeId
                .GradeId("=") = otherId

                If RecordExists(resultArgs) = True Then
                    ' Record exists then should be deleted
                    Me.EnforceDelete = True

                    Dim deleteResult As IMethodResult = Me.DeleteRecordsByFilterArguments(resultArgs, False, True)
                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return deleteResult
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        ' The choice follows mbIsNew, not bIsInsert; SaveRecord passes mbIsNew, so the two agree
        ' on that path.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sqlStatement As New StringBuilder
        sqlStatement.Append("INSERT INTO [dbo].[PaymentPoolGrade](")
        sqlStatement.Append(PaymentPoolGrade.DISPLAY_FIELDNAME)
        sqlStatement.Append(", GradeId")
        sqlStatement.Append(", DeletedDate")
        sqlStatement.Append(") VALUES(")
        sqlStatement.Append(" @PaymentPoolId")
        sqlStatement.Append(", @GradeId")
        sqlStatement.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity generated in this scope, so the follow-up select
        ' reads back the row just inserted.
        sqlStatement.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentPoolGrade] WHERE PaymentPoolGradeId= SCOPE_IDENTITY()")
        Dim d As DbCommand
        d = myDb.GetSqlStringCommand(sqlStatement.ToString)
        Return d
    End Function

    ''' <summary>
    ''' Updates the row only if both the key and the stored timestamp still match, then reads the
    ''' new timestamp back; SaveRecord treats zero affected rows as a conflict.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sqlStatement As New StringBuilder
        sqlStatement.Append("UPDATE [dbo].[PaymentPoolGrade] SET ")
        ' The SET list comes from the base class's SaveRecordUpdateSQLGet; the parameters it
        ' refers to are added by SaveRecordDbCommandCreateAddParameters.
        sqlStatement.Append(SaveRecordUpdateSQLGet())
        sqlStatement.Append(" WHERE PaymentPoolGradeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sqlStatement.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentPoolGrade] WHERE PaymentPoolGradeId=@WhereId")
        Dim d As DbCommand
        d = myDb.GetSqlStringCommand(sqlStatement.ToString())
        ' OldId, not the current ID, selects the row to update, so the key of the stored copy is
        ' used even if the in-memory ID was changed.
        myDb.AddInParameter(d, "WhereId", DbType.Int32, Me.OldId)
        Return d
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, PaymentPoolId)
        myDb.AddInParameter(myDbCommand, "GradeId", DbType.Int32, GradeId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' Created directly on the SqlCommand, so the command the Database object returns must be a
        ' SqlCommand or the DirectCast throws.
        Dim concurParam As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' An insert has no earlier timestamp to compare, so the parameter only receives the
            ' new value.
            concurParam.Direction = ParameterDirection.Output
        Else
            concurParam.Direction = ParameterDirection.InputOutput
            ' An update sends the loaded timestamp for the WHERE check and gets the new one back
            ' in the same parameter.
            concurParam.Value = Me.ConcurTimeStamp
        End If

        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub


    ''' <summary>
    ''' Checks only that both foreign keys are set; 0 and -1 both count as missing, -1 being the
    ''' column default of a new row, so a freshly added link fails on both fields until they are
    ''' assigned.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errors As New List(Of Torvovia.Interfaces.IValidateRecordResult)
        If PaymentPoolId = 0 OrElse PaymentPoolId = -1 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(PaymentPoolGrade.DISPLAY_FIELDNAME, "Payment Pool must be specified."))
        End If
        If GradeId = 0 OrElse GradeId = -1 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("GradeId", "Grade must be specified."))
        End If
        Return errors
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
        ' The database-side check adds to the same error list, so SaveRecord returns field errors
        ' and a concurrency error together.
        If Not Me.IsTimeStampCurrent Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
        Return
    End Sub

    ''' <summary>
    ''' Asks the base class whether a row exists with this record's stored key and the timestamp it
    ''' loaded, which is false once another save has changed that timestamp.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim paymentPoolGradeFilterArguments As New FilterArguments
        'Filter arguments are expecting ID 
        paymentPoolGradeFilterArguments.ClearFilterParameters()
        paymentPoolGradeFilterArguments.Id("=") = Me.OldId
        paymentPoolGradeFilterArguments.ConcurTimeStamp("=") = Me.ConcurTimeStamp
        Return Me.IsTimeStampCurrent(paymentPoolGradeFilterArguments)
    End Function

    ''' <summary>
    ''' Deletes one link by key, either through the provider or locally by opening it, checking it
    ''' may be deleted, deleting children, then running a delete command, audit and optional
    ''' broadcast.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " + Me.ClassNameAsWords + " &" + " record where PaymentPoolGradeId has not been specified.")

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Application, _
                 ISystemArguments.ClientTypeIndex.Server
                Dim mrServer As New MethodResult()
                If Not mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, mrServer.ErrorMessage) Then
                    mrServer.Result = IMethodResult.MethodResultStatus.ServerError
                    Return mrServer
                End If
                If broadCastEvents Then
                    Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                End If
                mrServer.Result = IMethodResult.MethodResultStatus.Successful
                Return mrServer
        End Select

        Try
            Dim mr As IMethodResult = OpenRecord(value)
            ' And binds tighter than AndAlso, so this reads as opened successfully and already
            ' deleted before the server date and not enforced; such a record is treated as done
            ' and reported as success without a second delete.
            If mr.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                'Record has already been deleted!...
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return mr
            End If

            ' True is passed as ignoreWarnings, so only errors, not warnings, from the delete
            ' check stop the delete here.
            mr = DeleteRecordOK(value, True)
            If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return mr
            End If

            'Must delete any children prior to deleting the parent record...
            mr = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If mr.Result <> IMethodResult.MethodResultStatus.Successful Then Return mr

            Dim deleteArgs As New PaymentPoolGrade.FilterArguments
            With deleteArgs
                .ClearFilterParameters()
                .Id("=") = value
            End With
            ' The delete is filtered by key alone; the command returned by CreateDeleteDbCommand
            ' is disposed once it has run.
            Using dbCommand As DbCommand = CreateDeleteDbCommand(deleteArgs)
                Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
            End Using

            RecordIsDeleted = True
            DeleteRecordAudit()

            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            ' SQL Server raises error 547 for constraint conflicts such as foreign keys, so that
            ' case gets a message built for a referenced record.
            If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New MethodResult("Error Deleting '" + "Payment Pool Grade" + "' Record: " + ex.Message, ex)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Decides whether a record may be deleted; on the provider path the provider fills the error
    ''' and warning messages, and the result is Successful only when it reports success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Application, _
                 ISystemArguments.ClientTypeIndex.Server
                Dim mrServer As New MethodResult(IMethodResult.MethodResultStatus.Failed)
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mrServer.ErrorMessage, mrServer.WarningMessage, ignoreWarnings) Then
                    mrServer.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mrServer.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return mrServer
        End Select

        Dim mr As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Dim PaymentPoolGradeDescription As String = ClassNameAsWords

        If Len(mr.ErrorMessage) > 0 Then
            Return mr
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf Len(mr.WarningMessage) > 0 Then
            Return mr
        End If

        mr.Result = IMethodResult.MethodResultStatus.Successful
        Return mr
    End Function

    ''' <summary>
    ''' Passes a new instance built from mSysArgs only, without this instance's transaction, to the
    ''' base helper that deletes by id.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New PaymentPoolGrade(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim resultArgs As New PaymentPoolGrade.FilterArguments
        ' A new filter carries only the constructor's default DeletedDate parameter, so what is
        ' deleted is whatever that default lets through.
        Return DeleteRecordsByFilterArguments(resultArgs, False, False)
    End Function

    ''' <summary>
    ''' No child tables are handled, so this always reports success; DeleteRecord still calls it
    ''' before deleting the row.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Payment Pool Grade", ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds the filter used by the DeleteRecordsBy methods; with EnforceDelete set it clears the
    ''' parameters the constructor added, so the default DeletedDate parameter no longer limits the
    ''' match.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As PaymentPoolGrade.FilterArguments
        Dim args As New PaymentPoolGrade.FilterArguments
        If Me.EnforceDelete Then
            ' Explicitly delete all by clearing any filter arguments.
            args.ClearFilterParameters()
        End If
        Return args
    End Function

    ''' <summary>
    ''' Now if we attempt to delete a record that has a parent which 
    ''' enforces child deletes, warnings for children will have been 
    ''' removed already
    ''' </summary>
    Public Function DeleteRecordsByPaymentPoolId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        ' The filter is built before the pool id is added, so the clearing in
        ' GetDeleteFilterArguments cannot remove this criterion.
        Dim filterArgs As PaymentPoolGrade.FilterArguments = Me.GetDeleteFilterArguments
        filterArgs.PaymentPoolId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Now if we attempt to delete a record that has a parent which 
    ''' enforces child deletes, warnings for children will have been 
    ''' removed already
    ''' </summary>
    Public Function DeleteRecordsByGradeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As PaymentPoolGrade.FilterArguments = Me.GetDeleteFilterArguments
        filterArgs.GradeId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Reactivates a soft-deleted link on a separate instance, so this object's current row is left
    ''' alone.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If ("DeletedDate").Length = 0 Then
            Return
        End If

        Dim poolGrade As New PaymentPoolGrade(mSysArgs, mDbTransaction)
        Dim mr As IMethodResult = poolGrade.OpenRecord(value)
        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(mr.ErrorMessage)
        End If

        Dim originalDeletedDate As DateTime = poolGrade.DeletedDate
        ' One minute is taken off the stored deletion time before it is passed on; for example, a
        ' link deleted at 10:30 hands 10:29 to ReActivateChildRecords.
        originalDeletedDate = originalDeletedDate.AddMinutes(-1)
        ' Setting the empty date also clears RecordIsDeleted through the DeletedDate setter.
        poolGrade.DeletedDate = Constants.EmptyDateValue
        mr = poolGrade.SaveRecord()
        ' A failed open or save throws ApplicationException, so callers must catch it rather than
        ' inspect a result.
        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(mr.ErrorMessage)
        End If
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)
        'any child objects that are to be re-activated should go here..
    End Sub

#Region " ListAs Methods "

    ''' <summary>
    ''' Returns every link the default filter lets through, as business objects.
    ''' </summary>
    Public Function PaymentPoolGrades() As IQueryable(Of PaymentPoolGrade)
        Return PaymentPoolGrades(New PaymentPoolGrade.FilterArguments)
    End Function

    Private Function PaymentPoolGrades(filterArgs As IFilterArguments) As IQueryable(Of PaymentPoolGrade)
        Dim datResultsList As New List(Of PaymentPoolGrade)
        Dim filteredDataTable As DataTable
        Dim filteredRecord As PaymentPoolGrade
        'Get the Sql to execute run the command...
        Dim sql As String = FieldNames.OpenRecordSelect
        Dim orderBy As String = String.Empty
        Using myDbCommand As DbCommand = Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            filteredDataTable = Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        'Run through all the records...
        For Each dataRow As DataRow In filteredDataTable.Rows
            ' Each row becomes its own instance sharing this object's system arguments and
            ' transaction.
            filteredRecord = New PaymentPoolGrade(mSysArgs, mDbTransaction)
            filteredRecord.OpenRecordByDataRow(dataRow)
            datResultsList.Add(filteredRecord)
        Next

        ' AsQueryable over an in-memory array means further LINQ operators run in memory, not in
        ' the database.
        Return datResultsList.ToArray().AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New PaymentPoolGrade.FilterArguments)
    End Function

    ''' <summary>
    ''' Returns the id and pool id columns for the filter; only an empty OptionalStringArgument is
    ''' supported locally, and any other value throws SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Application, _
                 ISystemArguments.ClientTypeIndex.Server
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim sql As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String
        Dim whereClause As String

        'See if we want a custom list...
        With filterArgs
            Select Case .OptionalStringArgument
                Case "" 'No iOptional Argument specified so create the default list...
                    sql = LIST_SQL
                    sqlOrderBy = LIST_SQL_ORDER_BY
                    sqlGroupBy = ""
                Case Else
                    Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
            End Select
        End With

        ' The WHERE clause is built from the filter's parameters, including the constructor's
        ' default DeletedDate parameter unless it was cleared.
        whereClause = Core.Data.CreateWhereFromArrayList(filterArgs)

        Using myDbCommand As DbCommand = Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereClause, sqlOrderBy, sqlGroupBy)
            Return Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New PaymentPoolGrade.FilterArguments)
    End Function

    ''' <summary>
    ''' Builds the id and pool description pair for a combo box, ordered by pool description; only
    ''' an empty OptionalStringArgument is supported locally.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim sql, orderby, sqlGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case "" 'No Optional Argument specified so create default list...
                sqlGroupBy = ""
                orderby = ""
                'Current Filter Arguments may contain references to multiple tables...
                'So we need to make sure references to fields from PaymentPoolGrade are using the table name...
                sql = "SELECT  [dbo].[PaymentPoolGrade].PaymentPoolGradeId As [ID], [dbo].[PaymentPool].PaymentPoolDescription AS [Payment Pool] FROM [dbo].[PaymentPoolGrade] " & _
                    " LEFT OUTER JOIN [dbo].[PaymentPool] ON [dbo].[PaymentPoolGrade].PaymentPoolId = [dbo].[PaymentPool].PaymentPoolId"
                ' Assigned after orderby was first set to empty, so this ORDER BY is the value
                ' passed on.
                orderby = " ORDER BY dbo.PaymentPool.PaymentPoolDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereClause As String = Core.Data.CreateWhereFromArrayList(filterArgs)

        ' A left outer join keeps links whose pool row is missing; their [Payment Pool] value
        ' comes back null.
        Return FetchListForComboControl(filterArgs, sql, whereClause, orderby, sqlGroupBy)
    End Function

    ''' <summary>
    ''' Checks whether the given row is unique within the table on the mapped field names.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        ' An upper bound of -1 declares an empty array, which GetMappedFieldNames then replaces
        ' with the field list.
        Dim Fields(-1) As String
        Fields = GetMappedFieldNames(Fields)
        Return Core.Data.IsRecordUniqueInDataTable(datTable, row, Fields)
    End Function

    ''' <summary>
    ''' Creates a Filtered List of all the PaymentPoolGrades which match the criteria
    ''' within the "FilterArguments" class.
    ''' </summary>
    ''' <param name="filterArgs">Class that specifies which parameters are included in the Where clause of this Select Statement</param>
    ''' <returns>DataTable</returns>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return Me.FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' Creates a Filtered List of all the PaymentPoolGrades which match the criteria
    ''' within the "FilterArguments" class.
    ''' </summary>
    ''' <param name="filterArgs">Class that specifies which parameters are included in the Where clause of this Select Statement</param>
    ''' <param name="orderBySql">string that specifies which field is used to Order by</param>
    ''' <returns>DataTable</returns>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        ' A null filter becomes a default one, so callers can pass Nothing.
        If filterArgs Is Nothing Then filterArgs = New PaymentPoolGrade.FilterArguments

        Dim sql, whereClause, groupBy As String
        Select Case filterArgs.OptionalStringArgument
            ' Inner joins drop any link whose pool or grade row is missing, unlike the left join
            ' in FetchListForComboControl.
            Case "" 'No Optional Argument specified so create default list...
                'Current Filter Arguments may contain references to multiple tables...
                'So we need to make sure references to fields from PaymentPoolGrade are using the table name...
                sql = "SELECT [dbo].[PaymentPoolGrade].PaymentPoolGradeId AS [ID], " & _
                      "[dbo].[PaymentPool].PaymentPoolId, " & _
                      "[dbo].[PaymentPool].PaymentPoolDescription AS [Payment Pool], " & _
                      "[dbo].[Grade].GradeId, " & _
                      "[dbo].[Grade].GradeDescription AS [Grade], " & _
                      "[dbo].[PaymentPoolGrade].DeletedDate AS [Deleted Date], " & _
                      "[dbo].[PaymentPoolGrade].ConcurTimeStamp AS [Concur Time Stamp]" & _
                    " FROM [dbo].[PaymentPoolGrade] " & _
                    " INNER JOIN dbo.[PaymentPool] ON [dbo].[PaymentPoolGrade].[PaymentPoolId] = dbo.[PaymentPool].[PaymentPoolId]" & _
                    " INNER JOIN dbo.[Grade] ON [dbo].[PaymentPoolGrade].[GradeId] = dbo.[Grade].[GradeId]"
                groupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereClause = Core.Data.CreateWhereFromArrayList(filterArgs)

        ' The caller's orderBySql is passed through unchanged; the single-argument overload sends
        ' an empty string, so no order is requested.
        Return Me.FetchList(filterArgs, sql, whereClause, orderBySql, groupBy)
    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Application, _
                 ISystemArguments.ClientTypeIndex.Server
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select
        ' No fetch names are handled locally, so outside the provider client types every call
        ' throws SystemException naming the fetch and this type.
        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " + fetchName + " is not supported for " + Me.GetType().Name)
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Application, ISystemArguments.ClientTypeIndex.Server
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        ' No methods are handled locally; outside the provider client types this always sets
        ' errmsg and returns False.
        Select Case methodName
            Case Else
                errmsg = "MethodName = " + methodName + " is not supported for " + Me.GetType().Name
                Return False
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Application, ISystemArguments.ClientTypeIndex.Server
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        ' As with the string overload, no fetch names are handled locally, so this returns False
        ' with an explanatory errMsg.
        Select Case fetchName
            Case Else
                errMsg = "FetchName = " + fetchName + " is not supported for " + Me.GetType().Name
                Return False
        End Select
    End Function

    Public Function ListAsPaymentPoolGrades() As List(Of PaymentPoolGrade)
        Return ListAsPaymentPoolGrades(Nothing)
    End Function

    ''' <summary>
    ''' Same loading steps as PaymentPoolGrades, but returns a List, so results can be changed and
    ''' are not wrapped as a query.
    ''' </summary>
    Private Function ListAsPaymentPoolGrades(filterArgs As IFilterArguments) As List(Of PaymentPoolGrade)
        Dim ListResults As New List(Of PaymentPoolGrade)
        Dim filteredDataTable As DataTable
        Dim filteredRecord As PaymentPoolGrade
        'Get the Sql to execute run the command...
        Dim sql As String = FieldNames.OpenRecordSelect
        Dim orderBy As String = String.Empty
        Using myDbCommand As DbCommand = Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            filteredDataTable = Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        'Run through all the records...
        For Each dataRow As DataRow In filteredDataTable.Rows
            filteredRecord = New PaymentPoolGrade(mSysArgs, mDbTransaction)
            filteredRecord.OpenRecordByDataRow(dataRow)
            ListResults.Add(filteredRecord)
        Next

        Return ListResults
    End Function

#End Region

#Region " Beginning of List Set Code for Fields that can have SetSingle in their FilterArguments "

    ''' <summary>
    ''' The DeletedDate filter uses &gt;=, so only links whose deleted date is at or after the given
    ''' date are returned; the date and the pool id filters are combined.
    ''' </summary>
    Public Function PaymentPoolGradesByPaymentPoolId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentPoolGrade)
        Dim filterArgs As New PaymentPoolGrade.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolId("=") = value
        Return PaymentPoolGrades(filterArgs)
    End Function

    Public Function ListAsDataTableByPaymentPoolId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New PaymentPoolGrade.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPaymentPoolGradesByPaymentPoolId(value As Integer, deletedDate As Date) As List(Of PaymentPoolGrade)
        Dim filterArgs As New PaymentPoolGrade.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolId("=") = value
        Return ListAsPaymentPoolGrades(filterArgs)
    End Function

    Public Function FetchListForComboControlByPaymentPoolId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New PaymentPoolGrade.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Same pattern as the pool id lookups, filtering on GradeId instead.
    ''' </summary>
    Public Function PaymentPoolGradesByGradeId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentPoolGrade)
        Dim filterArgs As New PaymentPoolGrade.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId("=") = value
        Return PaymentPoolGrades(filterArgs)
    End Function

    Public Function ListAsDataTableByGradeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New PaymentPoolGrade.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPaymentPoolGradesByGradeId(value As Integer, deletedDate As Date) As List(Of PaymentPoolGrade)
        Dim filterArgs As New PaymentPoolGrade.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId("=") = value
        Return ListAsPaymentPoolGrades(filterArgs)
    End Function

    Public Function FetchListForComboControlByGradeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New PaymentPoolGrade.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Filters only on DeletedDate at or after the given date, across all pools and grades.
    ''' </summary>
    Public Function PaymentPoolGradesByDeletedDate(value As Date) As IQueryable(Of PaymentPoolGrade)
        Dim filterArgs As New PaymentPoolGrade.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return PaymentPoolGrades(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New PaymentPoolGrade.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPaymentPoolGradesByDeletedDate(value As Date) As List(Of PaymentPoolGrade)
        Dim filterArgs As New PaymentPoolGrade.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsPaymentPoolGrades(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New PaymentPoolGrade.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " Beginning of Record Count Code for Fields that can have SetSingle in their FilterArguments "

    ''' <summary>
    ''' Counts links for one pool whose DeletedDate is at or after the given date, using the base
    ''' RecordCount.
    ''' </summary>
    Public Function RecordCountByPaymentPoolId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New PaymentPoolGrade.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByGradeId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New PaymentPoolGrade.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New PaymentPoolGrade.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "FilterArguments Class"

    ''' <summary>
    ''' Criteria builder for this table; each setter records a column, type, value and operator
    ''' through the base class, and each getter returns the stored value for its column whatever
    ''' operator argument is passed.
    ''' </summary>
    Public Class FilterArguments
        Inherits Core.BaseFilterArguments

        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                ' When no Id filter is set the getter returns 0.
                Return GetFilterValue(Of Integer)(PaymentPoolGrade.TABLE_NAME, "PaymentPoolGradeId", 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(PaymentPoolGrade.TABLE_NAME, "PaymentPoolGradeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PaymentPoolId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PaymentPoolGrade.TABLE_NAME, PaymentPoolGrade.DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(PaymentPoolGrade.TABLE_NAME, PaymentPoolGrade.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property GradeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PaymentPoolGrade.TABLE_NAME, "GradeId", 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(PaymentPoolGrade.TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(PaymentPoolGrade.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                MyBase.SetFilter(PaymentPoolGrade.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from and to range on DeletedDate through the base SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            MyBase.SetDateRange(PaymentPoolGrade.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(PaymentPoolGrade.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As Date)
                MyBase.SetFilter(PaymentPoolGrade.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            MyBase.SetDateRange(PaymentPoolGrade.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Used by IsTimeStampCurrent to match the stored timestamp byte for byte.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(PaymentPoolGrade.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(PaymentPoolGrade.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Each new instance registers the base class's default DeletedDate handling, so every
        ''' query built from a fresh filter starts with it; ClearFilterParameters removes it.
        ''' </summary>
        Public Sub New()
            'Start Default LogicalOperator implementation
            AddDefaultDeletedDateParameter(PaymentPoolGrade.TABLE_NAME, "DeletedDate")
            'End Default LogicalOperator implementation
        End Sub

    End Class   'End of FilterArguments Class

#End Region

#Region " Class FieldNames"

    ''' <summary>
    ''' Column-name constants for this table; OpenRecordSelect, ToArray and mDataTableInit list the
    ''' same six columns in the same order.
    ''' </summary>
    Public Class FieldNames

        Public Sub New()
        End Sub

        Public Const Id As String = "PaymentPoolGradeId"

        Public Const PaymentPoolGradeId As String = "PaymentPoolGradeId"

        Public Const PaymentPoolId As String = "PaymentPoolId"

        Public Const GradeId As String = "GradeId"

        Public Const DeletedDate As String = "DeletedDate"

        Public Const CreatedDateTime As String = "CreatedDateTime"

        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Full-column select used to open records and to load the lists of business objects; the
        ''' Core.Data helpers add any WHERE clause.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PaymentPoolGradeId, PaymentPoolId, GradeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolGrade]"

        ''' <summary>
        ''' GetFieldNames and InitDataRow use this array, so a new column must be added here as well
        ''' as to OpenRecordSelect and mDataTableInit.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {"PaymentPoolGradeId", _
                PaymentPoolId, _
                GradeId, _
                DeletedDate, _
                CreatedDateTime, _
                ConcurTimeStamp}
        End Function

    End Class   'End of FieldNames Class

#End Region

#Region " Constructors / Destructors "

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Shared setup run for each constructor overload: sets the readable class name used in error
    ''' messages and turns on deleted-date handling in the base class.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = PaymentPoolGrade.ClassNameToText

        Me.UsesDeletedDate = True
    End Sub


#End Region

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' Exchanges the row as a dictionary; setting it also restores OldId, the new-record flag and
    ''' the deleted flag from the incoming values.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' A blank row is created first when none exists, so the copy always has a target.
            If mDataRow Is Nothing Then NewData()
            Core.Data.RecordDataToDataRow(value, mDataRow)
            Me.OldId = Me.ID
            ' Example: incoming PaymentPoolGradeId 12 sets OldId to 12 and marks the record as
            ' existing; incoming 0 marks it new, so the next save inserts.
            mbIsNew = (CInt(mDataRow("PaymentPoolGradeId")) = 0)
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        'Create mDataTable and define the columns for it...
        Dim column As DataColumn

        ' Defines the in-memory shape of one record; its defaults decide what a fresh row holds
        ' before any value is set.
        mDataTable = New DataTable

        With mDataTable
            '------ [PaymentPoolGradeId] ------
            column = New DataColumn("PaymentPoolGradeId", GetType(System.Int32))
            ' 0 marks an unsaved key, which OpenRecord and DeleteRecord refuse and RecordData
            ' reads as a new record.
            column.DefaultValue = 0
            .Columns.Add(column)
            '------ [PaymentPoolId] ------
            column = New DataColumn(PaymentPoolGrade.DISPLAY_FIELDNAME, GetType(System.Int32))
            ' -1 means no pool chosen; ValidateRecord rejects it and the PaymentPool property
            ' returns a blank pool for it.
            column.DefaultValue = -1
            .Columns.Add(column)
            '------ [GradeId] ------
            column = New DataColumn("GradeId", GetType(System.Int32))
            ' -1 means no grade chosen, treated the same way by ValidateRecord and the Grade
            ' property.
            column.DefaultValue = -1
            .Columns.Add(column)
            '------ [DeletedDate] ------
            column = New DataColumn("DeletedDate", GetType(System.DateTime))
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)
            '------ [CreatedDateTime] ------
            column = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(column)
            '------ [ConcurTimeStamp] ------
            column = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)

        End With

    End Sub

    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, the same as an unsaved record.
            If IsDBNull(mDataRow("PaymentPoolGradeId")) Then Return 0
            Return mDataRow("PaymentPoolGradeId")
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PaymentPoolGradeId") = System.DBNull.Value
            Else
                mDataRow("PaymentPoolGradeId") = value
            End If
        End Set
    End Property

    Public Property PaymentPoolId() As Integer
        Get
            Return CType(mDataRow(PaymentPoolGrade.DISPLAY_FIELDNAME), System.Int32)
        End Get
        Set(value As Integer)
            mDataRow(PaymentPoolGrade.DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Tells IPaymentPoolAttribute callers which column of this table holds the attribute id.
    ''' </summary>
    Public ReadOnly Property AttributeIdFieldName As String Implements IPaymentPoolAttribute.AttributeIdFieldName
        Get
            Return PaymentPoolGrade.FieldNames.GradeId
        End Get
    End Property

    ''' <summary>
    ''' Replaces this instance's row with a new link for the pool and grade, then saves it;
    ''' validation rejects 0 or -1 for either id.
    ''' </summary>
    Public Function CreateNew(poolId As Integer, poolAttributeId As Integer) As IMethodResult Implements IPaymentPoolAttribute.CreateNew
        AddNew()
        PaymentPoolId = poolId
        GradeId = poolAttributeId
        Return SaveRecord()
    End Function

    Public Function EnforceDeleteRecordsByPaymentPoolId(poolId As Integer) As IMethodResult Implements IPaymentPoolAttribute.EnforceDeleteRecordsByPaymentPoolId
        ' EnforceDelete must be set before DeleteRecordsByPaymentPoolId builds its filter, so the
        ' default DeletedDate parameter is cleared and every link for the pool matches; the flag
        ' stays set afterwards.
        EnforceDelete = True
        Return DeleteRecordsByPaymentPoolId(poolId, False, False)
    End Function

    Public Function GetAttributeIds(poolId As Integer) As List(Of Object) Implements IPaymentPoolAttribute.GetAttributeIds
        ' Passing Now keeps only links whose DeletedDate is at or after the current time, and
        ' returns their grade ids boxed as objects.
        Return ListAsPaymentPoolGradesByPaymentPoolId(poolId, Now).Select(Function(x) CObj(x.GradeId)).ToList
    End Function

    Public Function GetAttributeCodes(poolId As Integer) As List(Of String) Implements IPaymentPoolAttribute.GetAttributeCodes
        ' Reading Grade on each item opens that grade record, so this runs one extra lookup per
        ' link and throws ApplicationException if any grade fails to open.
        Return ListAsPaymentPoolGradesByPaymentPoolId(poolId, Now).Select(Function(x) x.Grade.GradeCode).ToList
    End Function
End Class   'End of PaymentPoolGrade Class
