' Maps one row of the [dbo].[ServiceInvoiceServiceTypePackrunType] link table, which pairs a
' PackrunTypeId with a ServiceInvoiceServiceTypeId, onto a single-row DataTable held by the base
' class, and opens, saves, deletes and lists those rows. Property getters and setters work
' directly on mDataRow. SaveRecord validates, checks the concurrency timestamp, runs the INSERT or
' UPDATE built here, and copies the returned key and timestamp back into the row. For UnitTest and
' App clients, saves, deletes, lists and generic operations go to mSysArgs.DalvaVanProvider
' instead. The nested FilterArguments class builds the filters every open, exists, delete and list
' method uses.
Option Explicit On

Imports System.Runtime.Serialization
Imports System.Text
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Z.BulkOperations
Imports System.Data.SqlClient
Imports DorleZa.BusinessObjects.RadQueryBuilder
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports System.Linq.Expressions
Imports System.Reflection

<DataContract()>
Public Class ServiceInvoiceServiceTypePackrunType
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Doubles as the PackrunTypeId column name. It is the DataRow key, the INSERT column, the
    ''' parameter name and the filter column, so changing its value changes all of these at once and
    ''' must still match the table.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PackrunTypeId"
    Public Const ClassNameToText As String = "Service Invoice Service Type Packrun Type"
    ''' <summary>
    ''' Schema-qualified, bracketed table name that FilterArguments passes as the table for every
    ''' filter condition and that TableName hands to the base class.
    ''' </summary>
    Public Const TABLE_NAME = "[dbo].[ServiceInvoiceServiceTypePackrunType]"

    ''' <summary>
    ''' Cached related records, built on first read by the PackrunType and ServiceInvoiceServiceType
    ''' properties; they share this object's system arguments and transaction.
    ''' </summary>
    Private _packrunType As PackrunType

    Private _serviceInvoiceServiceType As ServiceInvoiceServiceType

    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Used by ListAsDataTable when no optional argument is given. No join is made, so the [Packrun
    ''' Type] column holds the raw PackrunTypeId rather than a description.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ServiceInvoiceServiceTypePackrunTypeId, PackrunTypeId As [Packrun Type] FROM [dbo].[ServiceInvoiceServiceTypePackrunType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackrunTypeId"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New ServiceInvoiceServiceTypePackrunType.FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property named in a filter expression into its column name. For example, a
    ''' member named "ID" becomes ServiceInvoiceServiceTypePackrunTypeId, while the other five
    ''' listed names map to identically named columns. Any other member, including the PackrunType
    ''' and ServiceInvoiceServiceType navigation properties, ends in NotSupportedException rather
    ''' than producing a column that does not exist.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ID" : Return "ServiceInvoiceServiceTypePackrunTypeId"
            Case "PackrunTypeId" : Return "PackrunTypeId"
            Case "ServiceInvoiceServiceTypeId" : Return "ServiceInvoiceServiceTypeId"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
        End Select

        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")

    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' The description is only the PackrunTypeId as text, so a row with PackrunTypeId 4 shows as
    ''' "4"; ToString returns the same string.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(PackrunTypeId.ToString)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' PackrunTypeId serves as the find and display member, while ValueMember and
    ''' PrimaryKeyFieldName point at the link row's own key column.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "ServiceInvoiceServiceTypePackrunTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "ServiceInvoiceServiceTypePackrunTypeId"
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

    ''' <summary>Gets whether the object has been updated on the database.</summary>
    ''' <value>True if object has been updated on the database : otherwise false.</value>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' The key lives in the row. A DBNull key reads back as the Integer 0, the same value new rows
    ''' get from the column default. Assigning Nothing or DBNull stores DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("ServiceInvoiceServiceTypePackrunTypeId")) Then
                Return 0
            End If
            Return mDataRow("ServiceInvoiceServiceTypePackrunTypeId")
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("ServiceInvoiceServiceTypePackrunTypeId") = DBNull.Value
                Return
            End If
            mDataRow("ServiceInvoiceServiceTypePackrunTypeId") = value
        End Set
    End Property


    <DisplayName("Packrun Type")> _
    <RadPropertyKey("[dbo].[ServiceInvoiceServiceTypePackrunType]", "PackrunTypeId")> _
    <Required(ErrorMessage:="Packrun Type is required")> _
    <UIHint("DDLPackrunTypes")> _
    <RadListFilter(True, 0)> _
    Public Property PackrunTypeId As Integer
        Get
            ' CInt throws if the column holds DBNull. Rows built from mDataTableInit start with -1
            ' here, which the PackrunType property treats as no record to open.
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the PackrunType this row points to and keeps it in step with PackrunTypeId. On
    ''' each read the cached object's ID is compared with the current key, and only a mismatch
    ''' causes work. A key of -1, the column default, gives a blank new PackrunType; any other key
    ''' reopens that record, so changing PackrunTypeId from 5 to 7 makes the next read open record
    ''' 7. If opening fails, the cache is dropped so the next read starts over, and an
    ''' ApplicationException carrying the open error is thrown.
    ''' </summary>
    Public ReadOnly Property PackrunType() As PackrunType
        Get
            If _packrunType Is Nothing Then
                _packrunType = New PackrunType(mSysArgs, mDbTransaction)
                _packrunType.AddNew()
            End If
            With _packrunType
                If CInt(.ID) <> PackrunTypeId Then
                    If PackrunTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PackrunTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _packrunType = Nothing
                            Throw New ApplicationException($"Unable to open {.ClassNameAsWords} record. {result.ErrorMessage}")
                        End If
                    End If
                End If
            End With
            Return _packrunType
        End Get
    End Property

    <DisplayName("Service Invoice Service Type")> _
    <RadPropertyKey("[dbo].[ServiceInvoiceServiceTypePackrunType]", "ServiceInvoiceServiceTypeId")> _
    <Required(ErrorMessage:="Service Invoice Service Type is required")> _
    <UIHint("DDLServiceInvoiceServiceTypes")> _
    Public Property ServiceInvoiceServiceTypeId As Integer
        Get
            Return CInt(mDataRow("ServiceInvoiceServiceTypeId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("ServiceInvoiceServiceTypeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Works the same way as PackrunType, but for the ServiceInvoiceServiceType parent keyed by
    ''' ServiceInvoiceServiceTypeId. This includes the -1 blank case and the cache reset plus
    ''' ApplicationException on a failed open.
    ''' </summary>
    Public ReadOnly Property ServiceInvoiceServiceType() As ServiceInvoiceServiceType
        Get
            If _serviceInvoiceServiceType Is Nothing Then
                _serviceInvoiceServiceType = New ServiceInvoiceServiceType(mSysArgs, mDbTransaction)
                _serviceInvoiceServiceType.AddNew()
            End If
            With _serviceInvoiceServiceType
                If CInt(.ID) <> ServiceInvoiceServiceTypeId Then
                    If ServiceInvoiceServiceTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(ServiceInvoiceServiceTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _serviceInvoiceServiceType = Nothing
                            Throw New ApplicationException($"Unable to open {.ClassNameAsWords} record. {result.ErrorMessage}")
                        End If
                    End If
                End If
            End With
            Return _serviceInvoiceServiceType
        End Get
    End Property

    <DisplayName("Deleted Date")> _
    <RadPropertyKey("[dbo].[ServiceInvoiceServiceTypePackrunType]", "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            ' Returns the stored value without a DBNull check, so the column must always hold a
            ' date; AddNew and the column default both supply Constants.EmptyDateValue.
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            ' Date Nothing (Date.MinValue) is normalised to Constants.EmptyDateValue, and
            ' RecordIsDeleted is derived from the same comparison. Setting any other date
            ' therefore marks the record deleted, and setting Nothing or the empty value marks it
            ' live.
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time")> _
    <RadPropertyKey("[dbo].[ServiceInvoiceServiceTypePackrunType]", "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' CreatedDateTime is not among the columns the INSERT here writes, so a row read back
            ' may carry DBNull; that is returned as Date Nothing instead of failing the cast.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return mDataRow("CreatedDateTime")
        End Get
    End Property

    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey("[dbo].[ServiceInvoiceServiceTypePackrunType]", "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' DBNull becomes Nothing, so a record never saved has no timestamp. SaveRecord
            ' overwrites this value after every successful write.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return DirectCast(mDataRow("ConcurTimeStamp"), Byte())
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' Starts a new record. The object is flagged new so the next save inserts, OldId is reset so
    ''' no UPDATE can target an old key, and a fresh row replaces the current one. CreatedDateTime
    ''' is set locally and DeletedDate gets the empty sentinel so the record starts live. Cached
    ''' related records are not cleared here; the lazy properties reconcile them against the new
    ''' row's keys on their next read.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        Me.mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. Field values stay, but the key becomes 0 and
    ''' the object is flagged new, so the next SaveRecord inserts a second row with the same two
    ''' foreign keys and a new identity. On insert the timestamp parameter is output-only, so the
    ''' copied timestamp is not sent.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow("ServiceInvoiceServiceTypePackrunTypeId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull means no record. Any other value goes through CInt, so a non-numeric value throws
    ''' InvalidCastException instead of returning False.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            ' Parameters are cleared before the Id condition is set so the clear cannot wipe that
            ' condition; OpenRecord and SaveCheckedListData use the same clear-then-set order.
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A throwaway instance supplies an empty row with this table's schema and column defaults. The
    ''' base overload uses that row, with the FieldNames column list, to initialise the caller's
    ''' row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim row As DataRow = New ServiceInvoiceServiceTypePackrunType(mSysArgs, mDbTransaction).mDataTable.NewRow
        Me.InitDataRow(dataRow, row, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' An Id of 0, or Nothing (which CInt also turns into 0), returns a validation error
        ' without touching the database. A non-numeric value throws from CInt.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord
    End Function

    ''' <summary>
    ''' Saves the current row. For UnitTest and App clients the provider does the whole save; this
    ''' method only maps its Boolean to Success or UnknownError and broadcasts, skipping the
    ''' validation below. Otherwise the order is: field validation, the timestamp check, a no-change
    ''' shortcut, the INSERT or UPDATE, copying back the key and timestamp, the audit,
    ''' AcceptChanges, the broadcast, and finally moving OldId to the saved key. Exceptions from the
    ''' database steps are caught and returned as a failed MethodResult rather than thrown.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim result As IMethodResult

        Dim runMethod As IObjectEvents.zalbeRexAction
        ' The action is fixed here, before saving, and the same value drives both the audit and
        ' the broadcast. An insert is therefore reported as Add even though mbIsNew is cleared
        ' later.
        If mbIsNew Then runMethod = IObjectEvents.zalbeRexAction.Add Else runMethod = IObjectEvents.zalbeRexAction.Update

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UnitTest, ISystemArguments.ClientTypeIndex.App
                Dim providerResult As New MethodResult
                If mSysargs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(runMethod, Me.ID)
                    End If
                    providerResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.UnknownError
                End If
                result = providerResult
                Return result
        End Select

        ' Cleared first so a flag left by an earlier call does not linger; only a zero-row write
        ' below sets it again.
        Me.ReOpenRequired = False

        Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord()
        ' Both checks run before any return, so the caller gets field errors and a stale-timestamp
        ' error together in one result.
        Me.ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' With no pending changes, Success is returned without running SQL, auditing or
        ' broadcasting, and the key and timestamp stay as they were.
        If Me.HasChanges = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Dim methodresult2 As New MethodResult

        Try
            Dim dbParams As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' The affected-row count covers only the INSERT or UPDATE, not the SELECT that follows
            ' it. An UPDATE whose WHERE no longer matches, because another user has changed
            ' ConcurTimeStamp, affects 0 rows. The save is then reported as a concurrency error,
            ' and ReOpenRequired tells the caller to reload before retrying.
            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbParams) = 0 Then
                Me.ReOpenRequired = True
                result = New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                Return result
            End If

            ' Only an insert reads ReturnId, which CreateInsertDbCommand fills from
            ' SCOPE_IDENTITY; an update keeps the key it already has.
            If mbIsNew Then
                mDataRow("ServiceInvoiceServiceTypePackrunTypeId") = CInt(mDb.GetParameterValue(dbParams, "ReturnId"))
            End If

            If "ConcurTimeStamp".Length > 0 Then
                ' The server's new timestamp is copied into the row after every write so that the
                ' next UPDATE's WHERE ConcurTimeStamp = @ConcurTimeStamp matches. Without this,
                ' the next save of the same object would come back as a concurrency error.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbParams, "ConcurTimeStamp")
            End If

            ' The audit is written before AcceptChanges clears the row's pending-change state.
            SaveRecordAudit(runMethod)

            mDataRow.AcceptChanges()

            If broadCastEvents Then Broadcast(runMethod, ID)

            ' OldId becomes the saved key because CreateUpdateDbCommand and IsTimeStampCurrent
            ' both target OldId, not ID. After an insert that got identity 42, the next save
            ' updates WHERE ServiceInvoiceServiceTypePackrunTypeId = 42.
            Me.OldId = Me.ID
            mbIsNew = False

            methodresult2.Result = IMethodResult.MethodResultStatus.Success

        Catch ex As Exception
            methodresult2 = New MethodResult("Error Saving Service Invoice Service Type Packrun Type", ex)
        End Try

        result = methodresult2
        Return result
    End Function

    ''' <summary>
    ''' Brings one parent ServiceInvoiceServiceType's links in line with a checked list. Each
    ''' checked PackrunTypeId gets a link row if it has none, and each unchecked one has its link
    ''' rows deleted. For example, with parent 12, checked {3, 5} and unchecked {7}: an existing
    ''' (12, 3) is skipped, (12, 5) is inserted, and (12, 7) is deleted only if present. Processing
    ''' stops at the first failed save or delete and returns that result; changes already made are
    ''' not undone here. UnitTest and App clients hand the whole job to the provider.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Dim result As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UnitTest, ISystemArguments.ClientTypeIndex.App
                Dim providerResult As New MethodResult
                If mSysargs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, providerResult.ErrorMessage) Then
                    providerResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.UnknownError
                End If
                result = providerResult
                Return result
        End Select

        ' parentId and each list value are converted to Integer implicitly, so they must be
        ' numeric.
        Dim iParentID As Integer = parentId

        Dim value As Integer

        Dim args As New ServiceInvoiceServiceTypePackrunType.FilterArguments
        With args
            For n As Integer = 0 To checkedValues.Length - 1
                value = checkedValues(n)
                .ClearFilterParameters()
                .ServiceInvoiceServiceTypeId("=") = iParentID
                .PackrunTypeId("=") = value

                If Me.RecordExists(args) Then
                    Continue For
                End If

                ' This object is reused as the working record, so after the loop its row holds the
                ' last inserted link rather than what it held before the call. Saves pass False,
                ' so no per-row events are broadcast.
                Me.AddNew()
                Me.ServiceInvoiceServiceTypeId = iParentID
                Me.PackrunTypeId = value
                Dim resultResultSaveRecord As IMethodResult = Me.SaveRecord(False)

                If resultResultSaveRecord.Result <> IMethodResult.MethodResultStatus.Success Then
                    result = resultResultSaveRecord
                    Return result
                End If
            Next

            For n As Integer = 0 To unCheckedValues.Length - 1
                value = unCheckedValues(n)
                .ClearFilterParameters()
                .ServiceInvoiceServiceTypeId("=") = iParentID
                .PackrunTypeId("=") = value

                If Me.RecordExists(args) = False Then
                    Continue For
                End If

                ' EnforceDelete is set on this object and stays set after the call, so it also
                ' affects later DeleteRecord and GetDeleteFilterArguments calls on the same
                ' instance. The same filter used for the existence check selects the rows to
                ' delete.
                Me.EnforceDelete = True
                Dim resultResultDeleteRecc As IMethodResult = Me.DeleteRecordsByFilterArguments(args, False, True)
                If resultResultDeleteRecc.Result <> IMethodResult.MethodResultStatus.Success Then
                    result = resultResultDeleteRecc
                    Return result
                End If
            Next
        End With

        result = New MethodResult(IMethodResult.MethodResultStatus.Success)
        Return result
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The INSERT or UPDATE text is chosen from mbIsNew, while bIsInsert only decides whether the
    ''' timestamp parameter is output-only or input-output. SaveRecord passes mbIsNew for both; any
    ''' other caller must keep them equal or the statement and its parameters will not fit together.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim TsqlCommand As New StringBuilder()
        TsqlCommand.Append("INSERT INTO [dbo].[ServiceInvoiceServiceTypePackrunType](")
        TsqlCommand.Append(DISPLAY_FIELDNAME)
        TsqlCommand.Append(", ServiceInvoiceServiceTypeId")
        TsqlCommand.Append(", DeletedDate")
        TsqlCommand.Append(") VALUES(")
        TsqlCommand.Append(" @PackrunTypeId")
        TsqlCommand.Append(", @ServiceInvoiceServiceTypeId")
        TsqlCommand.Append(", @DeletedDate")

        TsqlCommand.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ServiceInvoiceServiceTypePackrunType] WHERE ServiceInvoiceServiceTypePackrunTypeId= SCOPE_IDENTITY()")
        Dim cmd As DbCommand = myDb.GetSqlStringCommand(TsqlCommand.ToString())
        Return cmd
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim TsqlCommand As New StringBuilder()
        TsqlCommand.Append("UPDATE [dbo].[ServiceInvoiceServiceTypePackrunType] SET ")
        TsqlCommand.Append(SaveRecordUpdateSQLGet())
        TsqlCommand.Append(" WHERE ServiceInvoiceServiceTypePackrunTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        TsqlCommand.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ServiceInvoiceServiceTypePackrunType] WHERE ServiceInvoiceServiceTypePackrunTypeId=@WhereId")

        Dim cmd As DbCommand = myDb.GetSqlStringCommand(TsqlCommand.ToString())
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, Me.OldId)
        Return cmd

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, PackrunTypeId)
        myDb.AddInParameter(myDbCommand, "ServiceInvoiceServiceTypeId", DbType.Int32, ServiceInvoiceServiceTypeId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' The command is cast to SqlCommand so SqlDbType.Binary can be set directly. This only
        ' works when the Enterprise Library database produces SQL Server commands; any other
        ' command type makes CType throw InvalidCastException.
        Dim parameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        ' On insert there is no timestamp to send, so the parameter only receives the new value.
        ' On update it carries the timestamp the WHERE compares against and then receives the new
        ' one.
        If bIsInsert Then
            parameter.Direction = ParameterDirection.Output
        Else
            parameter.Direction = ParameterDirection.InputOutput
            parameter.Value = ConcurTimeStamp
        End If

        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks only that neither key is 0, adding one error per missing key. For example,
    ''' PackrunTypeId 0 with ServiceInvoiceServiceTypeId 8 yields a single error under
    ''' PackrunTypeId.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim result As New List(Of IValidateRecordResult)

        'Packrun Type must be specified
        If PackrunTypeId = 0 Then
            result.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Packrun Type must be specified."))
        End If

        'Service Invoice Service Type must be specified
        If ServiceInvoiceServiceTypeId = 0 Then
            result.Add(New ValidateRecordResult("ServiceInvoiceServiceTypeId", "Service Invoice Service Type must be specified."))
        End If

        Return result
    End Function

    ''' <summary>
    ''' Adds the shared concurrency message under ConcurTimeStamp when the stored timestamp no
    ''' longer matches, so SaveRecord stops before running the UPDATE. Because the method is
    ''' Overridable, a subclass can add further database checks to the same error list.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Asks the database whether the row with key OldId still carries this object's
    ''' ConcurTimeStamp, passing a filter on both values to the base overload. OldId is used for the
    ''' same reason CreateUpdateDbCommand uses it.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(Me.OldId)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return Me.IsTimeStampCurrent(filterArgs)

    End Function

    ''' <summary>
    ''' Deletes one record by key, and the order matters. The record is opened into this object. An
    ''' already-deleted record returns Success unless EnforceDelete is set. DeleteRecordOK and
    ''' DeleteChildren must both succeed before the delete command runs. Only then is the object
    ''' marked deleted, audited and broadcast. UnitTest and App clients pass the whole request,
    ''' including ignoreWarnings and EnforceDelete, to the provider. Exceptions from the database
    ''' steps come back as a failed MethodResult.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult
        ' Equals compares with a boxed Integer 0, so only an Integer zero is rejected here. A zero
        ' of another type, such as a Long or the String "0", goes on; on the database path
        ' OpenRecord turns it into 0 and returns its own validation error.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, "Unable to delete " & Me.ClassNameAsWords & " & record where ServiceInvoiceServiceTypePackrunTypeId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UnitTest, ISystemArguments.ClientTypeIndex.App
                Dim providerResult As New MethodResult
                If mSysargs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    providerResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.UnknownError
                End If
                result = providerResult
                Return result
        End Select

        Dim methodresult0 As MethodResult

        Try

            ' Opening the record replaces this object's current row with the one being deleted, so
            ' data the caller had loaded into this object is lost.
            result = Me.OpenRecord(value)

            ' When the stored DeletedDate is already earlier than the server's date and
            ' EnforceDelete is False, Success is returned without any delete command, audit or
            ' broadcast.
            If result.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

            ' Check if Child records will enable the record to be deleted using DeleteRecordOK (to determine messages for user before actually deleting child records)
            result = Me.DeleteRecordOK(value, True)
            ' The check above passes True for ignoreWarnings whatever the caller supplied, so at
            ' this point only an error, not a warning, can stop the delete.
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

            'create the DeleteDb Command Object
            Dim args As New FilterArguments
            With args
                .ClearFilterParameters()

                ' The delete command is built from a filter on this key alone; the base
                ' CreateDeleteDbCommand decides what statement that becomes.
                .Id("=") = value
                Using dbCmd As DbCommand = Me.CreateDeleteDbCommand(args)
                    Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
                End Using

            End With
            ' The object is marked deleted only after the command has run, so an exception from
            ' the command leaves RecordIsDeleted as it was.
            RecordIsDeleted = True

            DeleteRecordAudit()

            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception


            ' A SqlException with this Number is reported through
            ' CoreApplication.CreateForeignKeyConstraintErrorMessage; every other exception gets a
            ' generic message ending in ex.Message.
            If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then

                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)

            End If

            methodresult0 = New MethodResult("Error Deleting 'Service Invoice Service Type Packrun Type' Record: " & ex.Message, ex)


        End Try

        Return methodresult0

    End Function

    ''' <summary>
    ''' Decides whether a delete may go ahead, checking in this order: an error message blocks,
    ''' ignoreWarnings lets the delete through, and a warning message blocks so the caller can show
    ''' the warning. UnitTest and App clients get the provider's answer, with failure reported as
    ''' ValidationError. On the database path nothing in this method fills either message, so the
    ''' outcome depends on what the new MethodResult starts with.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim deleteOkResult As New MethodResult(IMethodResult.MethodResultStatus.ValidationError)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UnitTest, ISystemArguments.ClientTypeIndex.App
                If mSysargs.DalvaVanProvider.DeleteRecordOK(Me, value, deleteOkResult.ErrorMessage, deleteOkResult.WarningMessage, ignoreWarnings) Then
                    deleteOkResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    deleteOkResult.Result = IMethodResult.MethodResultStatus.ValidationError
                End If
                Return deleteOkResult
        End Select

        Dim strMethodBaseName As String = Me.ClassNameAsWords

        If Len(deleteOkResult.ErrorMessage) > 0 Then
            Return deleteOkResult
        End If
        If ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        If Len(deleteOkResult.WarningMessage) > 0 Then
            Return deleteOkResult
        End If

        deleteOkResult.Result = IMethodResult.MethodResultStatus.Success
        Return deleteOkResult
    End Function

    ''' <summary>
    ''' The per-id deletes run through a fresh instance built from the system arguments only,
    ''' without this object's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New ServiceInvoiceServiceTypePackrunType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The only condition is the default DeletedDate parameter that the FilterArguments constructor
    ''' adds. Events are not broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim args As New FilterArguments()
        Return DeleteRecordsByFilterArguments(args, False, False)
    End Function

    ''' <summary>
    ''' No child tables exist, so this reports Success. DeleteRecord calls it between DeleteRecordOK
    ''' and the delete command.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Service Invoice Service Type Packrun Type", ex)
        End Try

    End Function

    ''' <summary>
    ''' Supplies the starting filter for the two DeleteRecordsBy methods. With EnforceDelete set,
    ''' the parameters added by the FilterArguments constructor are cleared, so the caller's single
    ''' condition stands alone; otherwise they stay and combine with it.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterargs As New FilterArguments
        If Me.EnforceDelete = True Then
            filterargs.ClearFilterParameters()
        End If
        Return filterargs
    End Function

    ''' <summary>
    ''' Deletes every link row for one PackrunTypeId across all ServiceInvoiceServiceTypes; for
    ''' example, value 3 removes each pairing with packrun type 3.
    ''' </summary>
    Public Function DeleteRecordsByPackrunTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PackrunTypeId("=") = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Deletes every link row under one ServiceInvoiceServiceTypeId, the same way
    ''' DeleteRecordsByPackrunTypeId does for the other key.
    ''' </summary>
    Public Function DeleteRecordsByServiceInvoiceServiceTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ServiceInvoiceServiceTypeId("=") = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#Region " ReActivate code "

    ''' <summary>
    ''' Brings a soft-deleted record back. A separate instance opens the record, so this object's
    ''' own row is untouched. Its DeletedDate is reset to the empty sentinel, which also clears
    ''' RecordIsDeleted, and the record is saved. A failed open or save throws
    ''' InvalidOperationException with the result's message. Child reactivation runs only after the
    ''' parent save succeeds and receives the old deletion time moved back one minute.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)

        If "DeletedDate".Length = 0 Then Exit Sub

        Dim record As New ServiceInvoiceServiceTypePackrunType(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = record.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If
        Dim originalDeletedDate As Date = record.DeletedDate.AddMinutes(-1)
        record.DeletedDate = Constants.EmptyDateValue
        result = record.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        ' There are no child tables for ServiceInvoiceServiceTypePackrunType
    End Sub

#End Region

#Region " ServiceInvoiceServiceTypePackrunTypeS "

    ''' <summary>
    ''' Starts from a new FilterArguments, so the constructor's default DeletedDate parameter is the
    ''' only condition.
    ''' </summary>
    Public Function ServiceInvoiceServiceTypePackrunTypes() As IQueryable(Of ServiceInvoiceServiceTypePackrunType)
        Dim args As New FilterArguments
        Return ServiceInvoiceServiceTypePackrunTypes(args)
    End Function

    ''' <summary>
    ''' Runs the full-column select with the given filter and no ORDER BY, then builds one object
    ''' per row; each is its own instance sharing this object's system arguments and transaction.
    ''' AsQueryable wraps an in-memory array, so further LINQ operators run over the already-fetched
    ''' rows and do not change the SQL.
    ''' </summary>
    Private Function ServiceInvoiceServiceTypePackrunTypes(filterArgs As IFilterArguments) As IQueryable(Of ServiceInvoiceServiceTypePackrunType)

        Dim datTable As DataTable
        Dim returnValueList As New List(Of ServiceInvoiceServiceTypePackrunType)
        Dim ServiceInvoiceServiceTypePackrunTypeClass As ServiceInvoiceServiceTypePackrunType

        Dim sql As String = "SELECT  ServiceInvoiceServiceTypePackrunTypeId, PackrunTypeId, ServiceInvoiceServiceTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp" _
            & " FROM [dbo].[ServiceInvoiceServiceTypePackrunType]"
        Dim orderBy As String = String.Empty
        Using dbCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using

        For Each row As DataRow In datTable.Rows()
            ServiceInvoiceServiceTypePackrunTypeClass = New ServiceInvoiceServiceTypePackrunType(mSysArgs, mDbTransaction)
            ServiceInvoiceServiceTypePackrunTypeClass.OpenRecordByDataRow(row)
            returnValueList.Add(ServiceInvoiceServiceTypePackrunTypeClass)
        Next

        Return returnValueList.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns the plain list as a DataTable; UnitTest and App clients get the provider's table
    ''' instead. Only an empty OptionalStringArgument is supported. In VB a Nothing string also
    ''' matches the "" case, and any other value throws NotImplementedException. The WHERE clause
    ''' comes from the filter's conditions, and rows are ordered by PackrunTypeId.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        Dim selectSql, orderBySql, groupBySql As String
        Dim whereSql As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UnitTest, ISystemArguments.ClientTypeIndex.App
                Return mSysargs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = LIST_SQL
                orderBySql = LIST_SQL_ORDER_BY
                groupBySql = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Using dbCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, orderBySql, groupBySql)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using

    End Function


    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Builds the combo-box list of link keys with their packrun type descriptions, ordered by
    ''' description. The LEFT OUTER JOIN keeps link rows whose PackrunTypeId has no PackrunType row,
    ''' showing a null description for them. Unlike ListAsDataTable, there is no UnitTest or App
    ''' branch here. Any OptionalStringArgument other than empty or Nothing throws
    ''' NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

        Dim selectSql, selectSqlOrderBy, selectSqlGroupBy As String
        Dim whereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSqlGroupBy = ""
                selectSqlOrderBy = ""
                selectSql = "SELECT  [dbo].[ServiceInvoiceServiceTypePackrunType].ServiceInvoiceServiceTypePackrunTypeId As [ID], [dbo].[PackrunType].PackrunTypeDescription AS [Packrun Type]" _
                    & " FROM [dbo].[ServiceInvoiceServiceTypePackrunType] " _
                    & " LEFT OUTER JOIN [dbo].[PackrunType] ON [dbo].[ServiceInvoiceServiceTypePackrunType].PackrunTypeId = [dbo].[PackrunType].PackrunTypeID"

                selectSqlOrderBy = " ORDER BY dbo.PackrunType.PackrunTypeDescription ASC"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, selectSql, whereSql, selectSqlOrderBy, selectSqlGroupBy)

    End Function

    ''' <summary>
    ''' Starts from an empty array of unique field names and lets GetMappedFieldNames supply the
    ''' columns. It then asks whether the row's values in those columns are unique within the given
    ''' table.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFieldNames(-1) As String
        uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
    End Function

    ''' <summary>
    ''' Default ordering is by packrun type description; callers that need another order use the
    ''' two-argument overload.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim selectSqlOrderBy As String = String.Empty
        selectSqlOrderBy = " ORDER BY  PackrunType.[PackrunTypeDescription] ASC"
        Return FetchList(filterArgs, selectSqlOrderBy)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a new FilterArguments, which brings in the default
    ''' DeletedDate parameter. The INNER JOIN drops link rows with no matching PackrunType. The
    ''' first column is the PackrunType's own ID, not the link row's key, and the link's timestamp
    ''' comes back as [Concur Time Stamp].
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Dim selectSql, selectSqlGroupBy As String
        Dim whereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = "SELECT dbo.PackrunType.PackrunTypeID, dbo.PackrunType.PackrunTypeDescription AS [Packrun Type], [dbo].[ServiceInvoiceServiceTypePackrunType].ConcurTimeStamp AS [Concur Time Stamp]" _
                    & " FROM [dbo].[ServiceInvoiceServiceTypePackrunType] " _
                    & " INNER JOIN dbo.PackrunType ON [dbo].[ServiceInvoiceServiceTypePackrunType].[PackrunTypeId] = dbo.PackrunType.[PackrunTypeID]"
                selectSqlGroupBy = ""

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, selectSqlGroupBy)

    End Function


    ''' <summary>Fetches a DataSet for a specified 'Fetch' Name.</summary>
    ''' <param name="fetchName">A string containing the name of the fetch to run.</param>
    ''' <param name="filterArgs">IFilterArguments containing the filter arguments to run the fetch with.</param>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

        ' For UnitTest and App clients the provider serves the fetch. On the database path no
        ' fetch names exist for this type, so every name throws NotImplementedException.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UnitTest, ISystemArguments.ClientTypeIndex.App
                Return mSysargs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    ''' <summary>Using a string as a data parameter, performs a Generic Operation for given MethodName.</summary>
    ''' <param name="methodName">A string containing the name of the Method to run.</param>
    ''' <param name="szData">String containing the data to be processed.</param>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        ' Outside UnitTest and App clients no method name is supported: errmsg names the method
        ' and the type, and False is returned.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UnitTest, ISystemArguments.ClientTypeIndex.App
                Return mSysargs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        End Select

        Return False

    End Function

    ''' <summary>Using a DataSet as a data parameter, performs a Generic Operation for given FetchName.</summary>
    ''' <param name="fetchName">A string containing the name of the Fetch to run.</param>
    ''' <param name="dsData">A DataSet containing data to be processed.</param>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        ' Same as the string overload: only the provider path can succeed; otherwise errMsg is set
        ' and the result is False.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UnitTest, ISystemArguments.ClientTypeIndex.App
                Return mSysargs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
        End Select

        Return False

    End Function

    'Branched Lists
    Public Function ListAsServiceInvoiceServiceTypePackrunTypes() As List(Of ServiceInvoiceServiceTypePackrunType)
        ' Passes Nothing as the filter, whereas ServiceInvoiceServiceTypePackrunTypes() passes a
        ' new FilterArguments carrying the default DeletedDate parameter. The result is a List
        ' rather than a queryable.
        Return ListAsServiceInvoiceServiceTypePackrunTypes(Nothing)
    End Function

    ''' <summary>
    ''' Same unordered query and per-row object building as the private
    ''' ServiceInvoiceServiceTypePackrunTypes, returning the List directly.
    ''' </summary>
    Private Function ListAsServiceInvoiceServiceTypePackrunTypes(filterArgs As IFilterArguments) As List(Of ServiceInvoiceServiceTypePackrunType)
        Dim datTable As DataTable
        Dim returnValueList As New List(Of ServiceInvoiceServiceTypePackrunType)
        Dim ServiceInvoiceServiceTypePackrunTypeClass As ServiceInvoiceServiceTypePackrunType

        Dim sql As String = "SELECT  ServiceInvoiceServiceTypePackrunTypeId, PackrunTypeId, ServiceInvoiceServiceTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp" _
            & " FROM [dbo].[ServiceInvoiceServiceTypePackrunType]"
        Dim orderBy As String = String.Empty
        Using dbCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using

        For Each row As DataRow In datTable.Rows()
            ServiceInvoiceServiceTypePackrunTypeClass = New ServiceInvoiceServiceTypePackrunType(mSysArgs, mDbTransaction)
            ServiceInvoiceServiceTypePackrunTypeClass.OpenRecordByDataRow(row)
            returnValueList.Add(ServiceInvoiceServiceTypePackrunTypeClass)
        Next

        Return returnValueList
    End Function
    'Partial List With Properties
    Public Function ListAsServiceInvoiceServiceTypePackrunTypesWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of ServiceInvoiceServiceTypePackrunType)
        Dim returnValueList As New List(Of ServiceInvoiceServiceTypePackrunType)
        ' Rows come from the base FetchListWithProperties for the requested properties. Each row
        ' is opened into its own instance sharing this object's system arguments and transaction.
        Dim datTable As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)
        Dim ServiceInvoiceServiceTypePackrunTypeClass As ServiceInvoiceServiceTypePackrunType

        For Each row As DataRow In datTable.Rows()
            ServiceInvoiceServiceTypePackrunTypeClass = New ServiceInvoiceServiceTypePackrunType(mSysArgs, mDbTransaction)
            ServiceInvoiceServiceTypePackrunTypeClass.OpenRecordByDataRow(row)
            returnValueList.Add(ServiceInvoiceServiceTypePackrunTypeClass)
        Next

        Return returnValueList

    End Function

#End Region

#Region " ServiceInvoiceServiceTypePackrunTypeS BY PackrunTypeId "

    ''' <summary>
    ''' Combines PackrunTypeId = value with DeletedDate &gt;= deletedDate; value 3 and a date D keep
    ''' rows for packrun type 3 whose DeletedDate is D or later. The other methods in this region
    ''' apply the same two conditions and differ only in returning objects, a DataTable or a combo
    ''' list.
    ''' </summary>
    Public Function ServiceInvoiceServiceTypePackrunTypesByPackrunTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ServiceInvoiceServiceTypePackrunType)

        Dim args As New ServiceInvoiceServiceTypePackrunType.FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .PackrunTypeId("=") = value
        End With
        Return ServiceInvoiceServiceTypePackrunTypes(args)

    End Function

    Public Function ListAsDataTableByPackrunTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        Dim args As New ServiceInvoiceServiceTypePackrunType.FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .PackrunTypeId("=") = value
        End With

        Return Me.ListAsDataTable(args)

    End Function

    Public Function ListAsServiceInvoiceServiceTypePackrunTypesByPackrunTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ServiceInvoiceServiceTypePackrunType)

        Dim args As New ServiceInvoiceServiceTypePackrunType.FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .PackrunTypeId("=") = value
        End With

        Return ListAsServiceInvoiceServiceTypePackrunTypes(args)

    End Function


    Public Function FetchListForComboControlByPackrunTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        Dim args As New ServiceInvoiceServiceTypePackrunType.FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .PackrunTypeId("=") = value
        End With

        Return FetchListForComboControl(args)


    End Function

#End Region

#Region " ServiceInvoiceServiceTypePackrunTypeS BY ServiceInvoiceServiceTypeId "

    ''' <summary>
    ''' Applies the same pair of conditions keyed on ServiceInvoiceServiceTypeId; the four methods
    ''' of this region differ only in the form of the result.
    ''' </summary>
    Public Function ServiceInvoiceServiceTypePackrunTypesByServiceInvoiceServiceTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ServiceInvoiceServiceTypePackrunType)

        Dim args As New ServiceInvoiceServiceTypePackrunType.FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .ServiceInvoiceServiceTypeId("=") = value
        End With
        Return ServiceInvoiceServiceTypePackrunTypes(args)

    End Function

    Public Function ListAsDataTableByServiceInvoiceServiceTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        Dim args As New ServiceInvoiceServiceTypePackrunType.FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .ServiceInvoiceServiceTypeId("=") = value
        End With

        Return Me.ListAsDataTable(args)

    End Function

    Public Function ListAsServiceInvoiceServiceTypePackrunTypesByServiceInvoiceServiceTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ServiceInvoiceServiceTypePackrunType)

        Dim args As New ServiceInvoiceServiceTypePackrunType.FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .ServiceInvoiceServiceTypeId("=") = value
        End With

        Return ListAsServiceInvoiceServiceTypePackrunTypes(args)

    End Function


    Public Function FetchListForComboControlByServiceInvoiceServiceTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        Dim args As New ServiceInvoiceServiceTypePackrunType.FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .ServiceInvoiceServiceTypeId("=") = value
        End With

        Return FetchListForComboControl(args)


    End Function

#End Region

#Region " ServiceInvoiceServiceTypePackrunTypeS BY DeletedDate "

    ''' <summary>
    ''' Filters on DeletedDate &gt;= value alone, so with a date D every link whose DeletedDate is D
    ''' or later is returned, whatever its keys.
    ''' </summary>
    Public Function ServiceInvoiceServiceTypePackrunTypesByDeletedDate(ByVal value As Date) As IQueryable(Of ServiceInvoiceServiceTypePackrunType)

        Dim args As New ServiceInvoiceServiceTypePackrunType.FilterArguments
        With args
            .DeletedDate(">=") = value
        End With
        Return ServiceInvoiceServiceTypePackrunTypes(args)

    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

        Dim args As New ServiceInvoiceServiceTypePackrunType.FilterArguments
        With args
            .DeletedDate(">=") = value
        End With

        Return Me.ListAsDataTable(args)

    End Function

    Public Function ListAsServiceInvoiceServiceTypePackrunTypesByDeletedDate(ByVal value As Date) As List(Of ServiceInvoiceServiceTypePackrunType)

        Dim args As New ServiceInvoiceServiceTypePackrunType.FilterArguments
        With args
            .DeletedDate(">=") = value
        End With

        Return ListAsServiceInvoiceServiceTypePackrunTypes(args)

    End Function


    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

        Dim args As New ServiceInvoiceServiceTypePackrunType.FilterArguments
        With args
            .DeletedDate(">=") = value
        End With

        Return FetchListForComboControl(args)


    End Function

#End Region

#Region " ServiceInvoiceServiceTypePackrunTypeS BY PackrunTypeId "

    ''' <summary>
    ''' Counts, rather than loads, the rows matching PackrunTypeId = value and DeletedDate &gt;=
    ''' deletedDate, through the base RecordCount.
    ''' </summary>
    Public Function RecordCountByPackrunTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer

        Dim args As New ServiceInvoiceServiceTypePackrunType.FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .PackrunTypeId("=") = value
        End With

        Return RecordCount(args)
    End Function

#End Region

#Region " ServiceInvoiceServiceTypePackrunTypeS BY ServiceInvoiceServiceTypeId "

    ''' <summary>
    ''' Counts rows for one ServiceInvoiceServiceTypeId whose DeletedDate is on or after the given
    ''' date.
    ''' </summary>
    Public Function RecordCountByServiceInvoiceServiceTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer

        Dim args As New ServiceInvoiceServiceTypePackrunType.FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .ServiceInvoiceServiceTypeId("=") = value
        End With

        Return RecordCount(args)
    End Function

#End Region

#Region " ServiceInvoiceServiceTypePackrunTypeS BY DeletedDate "

    ''' <summary>
    ''' Counts every row whose DeletedDate is on or after value.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim args As New ServiceInvoiceServiceTypePackrunType.FilterArguments
        With args
            .DeletedDate(">=") = value
        End With

        Return RecordCount(args)
    End Function

#End Region

#Region " NEW "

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
    ''' Runs the base setup first. It then sets the display name that appears in DeleteRecord's and
    ''' the lazy properties' error messages, and flags the table as using DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Same column list and order as FieldNames.OpenRecordSelect and the private list queries; a
    ''' new column has to be added to all of them together.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  ServiceInvoiceServiceTypePackrunTypeId, PackrunTypeId, ServiceInvoiceServiceTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp" _
            & " FROM [dbo].[ServiceInvoiceServiceTypePackrunType]"
    End Function

    ''' <summary>
    ''' Exposes the row as a dictionary and rebuilds state from one. Setting it creates a row first
    ''' if none exists, copies the values in, then derives OldId, the new flag and the deleted flag
    ''' from the copied data. For example, a dictionary with key 15 gives OldId 15 and mbIsNew
    ''' False, so the next SaveRecord issues an UPDATE WHERE key = 15. A key of 0 makes the next
    ''' save an INSERT.
    ''' </summary>
    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                Me.NewData()
            End If
            Data.RecordDataToDataRow(value, Me.mDataRow)
            Me.OldId = Me.ID
            ' The key must be numeric after the copy, because CInt is applied to the raw column
            ' here without the DBNull mapping the ID getter does.
            Me.mbIsNew = CInt(Me.mDataRow("ServiceInvoiceServiceTypePackrunTypeId")) = 0
            Me.RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

    ''' <summary>
    ''' Defines the single-row schema. Key 0 marks a new record for RecordData. Both foreign keys
    ''' start at -1, which the lazy PackrunType and ServiceInvoiceServiceType properties treat as no
    ''' parent to open. DeletedDate starts at the empty sentinel, so a new row is live.
    ''' CreatedDateTime has no default and may be DBNull, and ConcurTimeStamp holds a byte array.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        With mDataTable

            Dim column As DataColumn

            column = New DataColumn("ServiceInvoiceServiceTypePackrunTypeId", GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)

            column = New DataColumn("ServiceInvoiceServiceTypeId", GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)

            column = New DataColumn("DeletedDate", GetType(Date))
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)

            column = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(column)

            column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)

        End With
    End Sub

#End Region

#Region " GET Selected Packrun Type Ids "

    ''' <summary>
    ''' Returns the PackrunTypeIds linked to one ServiceInvoiceServiceTypeId, selecting only that
    ''' column through RadQueryBuilderUtils; parent 12 with links to packrun types 3 and 5 gives {3,
    ''' 5}. The filter is a new FilterArguments, so the constructor's default DeletedDate parameter
    ''' applies as well.
    ''' </summary>
    Public Shared Function GetSelectedPackrunTypeIds(sysArgs As ISystemArguments, ByVal serviceInvoiceServiceTypeId As Integer) As List(Of Integer)
        Dim query = RadQueryBuilderUtils.BuildQuery(New ServiceInvoiceServiceTypePackrunType(sysArgs)) _
            .Select(Of ServiceInvoiceServiceTypePackrunType)({DISPLAY_FIELDNAME})
        Dim filterArgs As New ServiceInvoiceServiceTypePackrunType.FilterArguments()
        filterArgs.ServiceInvoiceServiceTypeId("=") = serviceInvoiceServiceTypeId
        Return query.ExecuteToList(Of Integer)(0, filterArgs, False)
    End Function

#End Region

    ''' <summary>
    ''' Filter builder for this table. Each property setter records table, column, DbType, value and
    ''' comparison operator through SetFilter, so .PackrunTypeId("&gt;") = 3 adds a PackrunTypeId
    ''' &gt; 3 condition. Getters ignore the operator argument and return the value stored for the
    ''' column.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ServiceInvoiceServiceTypePackrunTypeId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ServiceInvoiceServiceTypePackrunTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Gets or sets the field value used for filtering 'PackrunTypeId'</summary>
        <UIHint("DDLPackrunTypes")>
        Public Property PackrunTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>Gets or sets the field value used for filtering 'ServiceInvoiceServiceTypeId'</summary>
        <UIHint("DDLServiceInvoiceServiceTypes")>
        Public Property ServiceInvoiceServiceTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ServiceInvoiceServiceTypeId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ServiceInvoiceServiceTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>Gets or sets the field value used for filtering 'DeletedDate'</summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters DeletedDate to the span from fromDate to toDate through the base SetDateRange in
        ''' a single call.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        ''' <summary>Gets or sets the field value used for filtering 'CreatedDateTime'</summary>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>Gets or sets the field value used for filtering 'ConcurTimeStamp'</summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            MyBase.New()

            ' Every new FilterArguments starts with a default DeletedDate parameter from the base
            ' class. RecordExists, OpenRecord and SaveCheckedListData call ClearFilterParameters
            ' before adding their own conditions.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class

    ''' <summary>
    ''' Column-name constants; Id and ServiceInvoiceServiceTypePackrunTypeId name the same key
    ''' column.
    ''' </summary>
    Public Class FieldNames


        Public Const Id As String = "ServiceInvoiceServiceTypePackrunTypeId"
        Public Const ServiceInvoiceServiceTypePackrunTypeId As String = "ServiceInvoiceServiceTypePackrunTypeId"
        Public Const PackrunTypeId As String = "PackrunTypeId"
        Public Const ServiceInvoiceServiceTypeId As String = "ServiceInvoiceServiceTypeId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = "SELECT  ServiceInvoiceServiceTypePackrunTypeId, PackrunTypeId, ServiceInvoiceServiceTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp" _
            & " FROM [dbo].[ServiceInvoiceServiceTypePackrunType]"

        ''' <summary>Returns an array of all database field names</summary>
        Public Shared Function ToArray() As String()
            ' Column names in the same order as OpenRecordSelect. GetFieldNames returns this
            ' array, and InitDataRow uses it to choose the columns it fills. The literals and the
            ' constants here hold the same strings.
            Return New String() {"ServiceInvoiceServiceTypePackrunTypeId", "PackrunTypeId", ServiceInvoiceServiceTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class

End Class
