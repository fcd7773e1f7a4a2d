Imports System.Text
Imports System.Data.Common
Imports System.Reflection
Imports System.ComponentModel
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces
Imports Torvovia.Core

''' <summary>
''' Represents the GrowerPayment table.
''' </summary>
''' 
<Runtime.Serialization.DataContract()>
Public Class GrowerPayment
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Identifies the display field name.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "InvoiceNumber"

    Public Const ClassNameToText As String = "Grower Payment"
    ''' <summary>
    ''' Identifies the table name.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[GrowerPayment]"

    ''' <summary>
    ''' Represents a child PaymentRun record.
    ''' </summary>
    Private _paymentRun As PaymentRun

    ''' <summary>
    ''' Represents a child Packrun record.
    ''' </summary>
    Private _packrun As Packrun

    ''' <summary>
    ''' Set to True prior to the Save Record method to Skip uniqueness checking within the Db for multiple records that 
    ''' are not NEW.
    ''' </summary>
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Reported when IsTimeStampCurrent finds that the stored stamp no longer matches the one
    ''' held in memory.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' The [Invoice Number] alias becomes the column heading in the returned table.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT GrowerPaymentID, InvoiceNumber As [Invoice Number] FROM [dbo].[GrowerPayment]"

    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY InvoiceNumber"

    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property name used in a filter expression to its column name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim Name As String

        Select Case m.Name
            Case "ID"
                Name = FieldNames.GrowerPaymentId
            ' DISPLAY_FIELDNAME equals the InvoiceNumber property name, so this case handles
            ' that property.
            Case DISPLAY_FIELDNAME
                Name = FieldNames.InvoiceNumber
            Case "InvoiceDate"
                Name = FieldNames.InvoiceDate
            Case "PaymentRunId"
                Name = FieldNames.PaymentRunId
            Case "DeletedDate"
                Name = FieldNames.DeletedDate
            Case "CreatedDateTime"
                Name = FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Name = FieldNames.ConcurTimeStamp
            Case "PackrunId"
                Name = FieldNames.PackrunId
            Case "Exported"
                Name = FieldNames.Exported
            ' Any other member, including the PaymentRun and Packrun objects and the line
            ' lists, throws NotSupportedException.
            Case Else
                ' Note, child properties cannot be used here.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return Name
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overloads Overrides Function ToString() As String
        ' Returns UniqueDescription, so list and combo displays show the invoice number.
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Get the description that represents a unique record.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim Builder As New StringBuilder

            If Builder.Length > 0 Then
                Builder.Append(", ")
            End If
            Builder.Append(InvoiceNumber)
            Return Builder.ToString
        End Get
    End Property

    ''' <summary>
    ''' Identifies the column name to use with a Find action.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' The primary key field name within the database table.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            ' The same column as ValueMember and FieldNames.Id; keep all three in step.
            Return "GrowerPaymentID"
        End Get
    End Property

    ''' <summary>
    ''' Identifies the custom data field which is the Id for this table.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "GrowerPaymentID"
        End Get
    End Property

    ''' <summary>
    ''' Test key field value.
    ''' </summary>
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Access the table name.
    ''' </summary>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Set to True when record has been changed.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Identifies the grower payment id.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            ' A DBNull id reads as 0, the same value that marks a new record elsewhere in this
            ' class.
            If IsDBNull(mDataRow("GrowerPaymentID")) Then
                ID = 0
            Else
                ID = mDataRow("GrowerPaymentID")
            End If
        End Get
        Set(value As Object)
            ' Nothing and DBNull are both stored as DBNull.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("GrowerPaymentID") = DBNull.Value
            Else
                mDataRow("GrowerPaymentID") = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' The invoice number.
    ''' </summary>
    <DisplayName("Invoice Number")>
    <RadPropertyKey("[dbo].[GrowerPayment]",
    "InvoiceNumber")>
    <System.ComponentModel.DataAnnotations.StringLength(50)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Invoice Number is required")>
    Public Property InvoiceNumber() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            ' Trimmed on the way in, so the required check, the uniqueness check and the
            ' stored value all use the trimmed text.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' The invoice date.
    ''' </summary>
    <DisplayName("Invoice Date")>
    <RadPropertyKey("[dbo].[GrowerPayment]",
    "InvoiceDate")>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Invoice Date is required")>
    Public Property InvoiceDate() As DateTime
        Get
            ' New rows hold EmptyDateValue from the column default, and ValidateRecord treats
            ' that value as missing.
            Return mDataRow("InvoiceDate")
        End Get
        Set(ByVal Value As DateTime)
            mDataRow("InvoiceDate") = Value
        End Set
    End Property


    ''' <summary>
    ''' Identifies the payment run id.
    ''' </summary>
    <DisplayName("Payment Run")>
    <RadPropertyKey("[dbo].[GrowerPayment]",
    "PaymentRunID")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Payment Run is required")>
    <System.ComponentModel.DataAnnotations.UIHint("DDLPaymentRuns")>
    <RadListFilter(True, 0)>
    Public Property PaymentRunId() As Integer
        Get
            Return mDataRow("PaymentRunID")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PaymentRunID") = Value
        End Set
    End Property

    ''' <summary>
    ''' Access the current related PaymentRun record.
    ''' </summary>
    Public ReadOnly Property PaymentRun As PaymentRun
        Get
            ' The related record is created lazily and cached. It is reopened only when
            ' PaymentRunId no longer matches its ID, so repeated reads do not query again.
            If _paymentRun Is Nothing Then
                ' Created with this object's transaction, so its reads share that transaction.
                _paymentRun = New PaymentRun(mSysArgs, mDbTransaction)
                _paymentRun.AddNew()
            End If
            With _paymentRun
                If CInt(.ID) <> PaymentRunId Then
                    ' -1 means there is no related record yet, so a blank new PaymentRun is
                    ' returned instead of opening one.
                    If PaymentRunId = -1 Then
                        .AddNew()
                    Else
                        Dim Result As IMethodResult = .OpenRecord(PaymentRunId)
                        If Result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The cache is cleared before throwing, so the next read tries
                            ' again instead of returning a record that failed to load.
                            _paymentRun = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & Result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _paymentRun
        End Get
    End Property

    ''' <summary>
    ''' The deleted Date.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[GrowerPayment]",
    "DeletedDate")>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As DateTime)
            ' DateTime.MinValue is treated as not deleted and stored as EmptyDateValue, so
            ' callers can clear the date with either value.
            If Value = DateTime.MinValue Then
                Value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            ' RecordIsDeleted is kept in step with the stored date on every assignment.
            RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' The created date time.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[GrowerPayment]",
    "CreatedDateTime")>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            Dim ReturnDateTime As DateTime

            ' CreatedDateTime has no column default in mDataTableInit. A row not created by
            ' AddNew or loaded from the database can hold DBNull, which reads as
            ' DateTime.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                ReturnDateTime = DateTime.MinValue
            Else
                ReturnDateTime = mDataRow("CreatedDateTime")
            End If

            Return ReturnDateTime
        End Get
    End Property

    ''' <summary>
    ''' The SQL Server maintained column that holds the concur time stamp value which 
    ''' is used when doing updates to keep track of concurrent access.  
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[GrowerPayment]",
    "ConcurTimeStamp")>
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            Dim ReturnByteArray As Byte()

            ' DBNull reads as Nothing. A new record holds this until its first insert returns
            ' a stamp.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                ReturnByteArray = Nothing
            Else
                ReturnByteArray = mDataRow("ConcurTimeStamp")
            End If

            Return ReturnByteArray
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set

    End Property

    ''' <summary>
    ''' Identifies the packrun id.
    ''' </summary>
    <DisplayName("Packrun")>
    <RadPropertyKey("[dbo].[GrowerPayment]",
    "PackrunID")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Packrun is required")>
    <System.ComponentModel.DataAnnotations.UIHint("DDLPackruns")>
    <RadListFilter(True, 0)>
    Public Property PackrunId() As Integer
        Get
            Return mDataRow("PackrunID")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PackrunID") = Value
        End Set
    End Property

    ''' <summary>
    ''' Access the current related Packrun record.
    ''' </summary>
    Public ReadOnly Property Packrun As Packrun
        Get
            ' Cached and reopened the same way as PaymentRun. PackrunID defaults to -1 in
            ' mDataTableInit, so a new payment's Packrun is a blank new Packrun rather than an
            ' open attempt.
            If _packrun Is Nothing Then
                _packrun = New Packrun(mSysArgs, mDbTransaction)
                _packrun.AddNew()
            End If
            With _packrun
                If CInt(.ID) <> PackrunId Then
                    If PackrunId = -1 Then
                        .AddNew()
                    Else
                        Dim Result As IMethodResult = .OpenRecord(PackrunId)
                        If Result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The cache is cleared before throwing, so the next read tries
                            ' again.
                            _packrun = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & Result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrun
        End Get
    End Property

    ''' <summary>
    ''' The exported flag.
    ''' </summary>
    <DisplayName("Exported")>
    <RadPropertyKey("[dbo].[GrowerPayment]",
    "Exported")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property Exported() As Boolean
        Get
            Return mDataRow("Exported")
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("Exported") = Value
        End Set
    End Property


    ''' <summary>
    ''' Access child records as GrowerPaymentDeductionLine objects in a List.
    ''' </summary>
    Public ReadOnly Property GrowerPaymentDeductionLines() As List(Of GrowerPaymentDeductionLine)
        Get
            Dim ChildObj As New GrowerPaymentDeductionLine(mSysArgs, mDbTransaction)
            ' Each access runs a new query with no caching, passing this record's
            ' CreatedDateTime as the deleted-date bound. Keep the returned list when iterating
            ' it more than once.
            GrowerPaymentDeductionLines = ChildObj.ListAsGrowerPaymentDeductionLinesByGrowerPaymentId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Access child records as GrowerPaymentIncomeLine objects in a List.
    ''' </summary>
    Public ReadOnly Property GrowerPaymentIncomeLines() As List(Of GrowerPaymentIncomeLine)
        Get
            Dim ChildObj As New GrowerPaymentIncomeLine(mSysArgs, mDbTransaction)
            ' Each access runs a new query with no caching, passing this record's
            ' CreatedDateTime as the deleted-date bound.
            GrowerPaymentIncomeLines = ChildObj.ListAsGrowerPaymentIncomeLinesByGrowerPaymentId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property


    ''' <summary>
    ''' Create a new in-memory data record.
    ''' </summary>
    Public Overrides Sub AddNew()
        ' mbIsNew True with OldId 0 makes the next save an insert.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        ' CreateDataRow supplies the column defaults from mDataTableInit. CreatedDateTime has
        ' none, so it is set on the next line.
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Create a new in-memory data record from existing data.  After Clone use SaveRecord to save the in-memory data 
    ''' held by this object as a new database record.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        ' Only the id is reset. Every other field, including DeletedDate, is copied into the
        ' new record, so cloning a deleted record inserts it as deleted. The insert reads its
        ' own stamp back, so the copied ConcurTimeStamp is not used.
        mDataRow("GrowerPaymentID") = 0
    End Sub

    ''' <summary>
    ''' Test for the existence of a record where the value parameter matches the Id.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Test for the existence of a record.
    ''' </summary>
    ''' <param name="value">The Id to test.</param>
    ''' <returns>True if the record exists.</returns>
    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
        Dim FilterArgs As FilterArguments

        ' DBNull is answered without a query.
        If IsDBNull(value) Then
            Return False
        End If
        FilterArgs = New FilterArguments
        With FilterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return RecordExists(FilterArgs)
    End Function

    ''' <summary>
    ''' Initialise the DataRow.
    ''' </summary>
    ''' <param name="dataRow">The data row object to be updated.</param>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A fresh instance's row carries the defaults from mDataTableInit, which fill the
        ' listed fields.
        Dim InitialisedDataRow As DataRow = New GrowerPayment(mSysArgs, mDbTransaction).mDataTable.NewRow()

        InitDataRow(dataRow, InitialisedDataRow, FieldNames.ToArray())
    End Sub

    ''' <summary>
    ''' Return the record Id for the associated value.
    ''' </summary>
    ''' <param name="value">The code text.</param>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' Selects and loads a record based on the value passed.
    ''' </summary>
    ''' <param name="value">The Id to find.</param>
    ''' <returns>An MethodReturnResult object containing the result of the method.</returns>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        Dim FilterArgs As FilterArguments

        ' CInt turns Nothing into 0, so a missing id fails here without a query. DBNull or
        ' non-numeric text throws InvalidCastException instead.
        If CInt(value) = 0 Then
            OpenRecord = New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Else
            FilterArgs = New FilterArguments
            With FilterArgs
                .ClearFilterParameters()
                .Id("=") = value
            End With
            OpenRecord = OpenRecordByFilterArguments(FilterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Selects and loads a record based on the invoice number passed.
    ''' </summary>
    ''' <param name="invoiceNumber">The InvoiceNumber to find.</param>
    ''' <returns>An MethodReturnResult object containing the result of the method.</returns>
    Public Function OpenRecordByInvoiceNumber(invoiceNumber As String) As IMethodResult
        Dim FilterArgs As FilterArguments

        FilterArgs = New FilterArguments()
        With FilterArgs
            .ClearFilterParameters()
            .InvoiceNumber("=") = invoiceNumber
        End With

        OpenRecordByInvoiceNumber = OpenRecordByFilterArguments(FilterArgs)
    End Function

    ''' <summary>
    ''' Test for the existence of a record based on the invoice number passed.
    ''' </summary>
    ''' <param name="invoiceNumber">The InvoiceNumber to find.</param>
    ''' <returns>True if a record was found.</returns>
    Public Function RecordExistsForInvoiceNumber(invoiceNumber As String) As Boolean
        Dim FilterArgs As FilterArguments

        FilterArgs = New FilterArguments()
        With FilterArgs
            .ClearFilterParameters()
            .InvoiceNumber("=") = invoiceNumber
        End With

        RecordExistsForInvoiceNumber = RecordExists(FilterArgs)
    End Function

    ''' <summary>
    ''' Save the record currently held in the data row.  This method opens and closes the database 
    ''' connection and creates and closes the transaction.
    ''' Updates all events to client list management subscribers.
    ''' Does not update supply chain events to suppliers/customers.
    ''' </summary>
    ''' <returns>An MethodReturnResult object containing the result of the method.</returns>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function


    ''' <summary>
    ''' Save the record currently held in the data row.  This method opens and closes the database 
    ''' connection and creates and closes the transaction.
    ''' </summary>
    ''' <param name="broadCastEvents">Indicates if events will be send to subscriber server(s).</param>
    ''' <returns>An MethodReturnResult object containing the result of the method.</returns>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim MethodResult As IMethodResult
        Dim Action As IObjectEvents.zalbeRexAction

        MethodResult = New MethodResult()
        If mbIsNew Then
            Action = IObjectEvents.zalbeRexAction.Created
        Else
            Action = IObjectEvents.zalbeRexAction.Modified
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FreshConnect, ISystemArguments.ClientTypeIndex.WebApi
                Dim tempMethodResult As New MethodResult()
                ' Remote clients save through DalvaVanProvider. ErrorMessage is passed ByRef,
                ' so Visual Basic copies the provider's message back into the property after
                ' the call. A failure is reported as FailedOnServer.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, tempMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(Action, Me.ID)
                    End If
                    tempMethodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    tempMethodResult.Result = IMethodResult.MethodResultStatus.FailedOnServer
                End If

                Return tempMethodResult

            Case Else

                Dim errors As List(Of IValidateRecordResult)
                Dim dbCommand As DbCommand

                ' Cleared on every local save, so only a concurrency failure from this call
                ' leaves it set.
                ReOpenRequired = False
                ' Local saves validate here. The remote branch above leaves validation to the
                ' provider.
                errors = ValidateRecord()
                Call ValidateRecordUsingDatabase(errors)

                ' All validation errors are returned together. An unchanged record returns
                ' success without touching the database, so no audit or broadcast happens.
                If errors.Count > 0 Then
                    Return New MethodResult(errors)    ' Can't save due to errors.
                ElseIf Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                Try
                    ' Save the record.
                    dbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)     ' mDb is set with connection object.
                    ' ExecuteNonQuery counts only rows changed by the INSERT or UPDATE. The
                    ' trailing SELECT that fills the output parameters adds nothing to that
                    ' count. A zero count means the WHERE on GrowerPaymentID and
                    ' ConcurTimeStamp matched no row, because the row was changed or removed
                    ' since it was read. ReOpenRequired tells the caller to reload before
                    ' trying again.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.FailedDueToConcurrencyConflict)
                    End If

                    ' On insert, the id allocated by the database replaces the 0 that marked
                    ' the row as new.
                    If mbIsNew Then
                        ' Fetch the ID that was automatically allocated by the database and set into the DataRow.
                        mDataRow("GrowerPaymentID") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
                    End If
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
                    End If

                    '  Record audit.		
                    SaveRecordAudit(Action)
                    ' Runs only after the write and the audit succeed. A failure above leaves
                    ' the row's pending changes and mbIsNew as they were, so the same save can
                    ' be retried.
                    mDataRow.AcceptChanges()    ' Reset any edit flags.
                    If broadCastEvents Then
                        Broadcast(Action, Me.ID)
                    End If

                    ' CreateUpdateDbCommand and IsTimeStampCurrent both use OldId. Setting it
                    ' here makes the next save after an insert update the new row instead of
                    ' id 0.
                    OldId = Me.ID
                    mbIsNew = False

                    MethodResult.Result = IMethodResult.MethodResultStatus.Successful
                Catch ex As Exception
                    ' The row keeps its pending state and mbIsNew is unchanged, so the save
                    ' can be retried after the cause is dealt with.
                    MethodResult = New MethodResult("Error Saving Grower Payment", ex)
                End Try
                SaveRecord = MethodResult

        End Select
    End Function

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Dim Index As Integer
        Dim FilterArgs As FilterArguments

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.FreshConnect, ISystemArguments.ClientTypeIndex.WebApi
                Dim tempMethodResult As New MethodResult()

                ' Remote clients save the checked list through DalvaVanProvider. Its message is
                ' copied back into ErrorMessage after the call.
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, tempMethodResult.ErrorMessage) Then
                    tempMethodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    tempMethodResult.Result = IMethodResult.MethodResultStatus.FailedOnServer
                End If

                Return tempMethodResult

            Case Else

                Dim parentIdInt As Integer = CInt(parentId)

                ' Process those we have checked
                FilterArgs = New FilterArguments
                With FilterArgs
                    For Index = 0 To checkedValues.Length - 1
                        Dim selectedId As Integer = CInt(checkedValues(Index))
                        .ClearFilterParameters()

                        If Not Me.RecordExists(FilterArgs) Then
                            ' Do Add
                            Me.AddNew()
                            Dim updatedRecord As IMethodResult = Me.SaveRecord(False)
                            ' Stops at the first failed add and returns that result. Records
                            ' saved in earlier iterations stay saved.
                            If updatedRecord.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return updatedRecord
                            End If
                        End If
                    Next

                    ' Process those we haven't checked
                    For Index = 0 To unCheckedValues.Length - 1
                        Dim selectedId As Integer = CInt(unCheckedValues(Index))
                        .ClearFilterParameters()
                        .Id("=") = selectedId

                        If Me.RecordExists(FilterArgs) Then
                            ' Do Remove

                            EnforceDelete = True
                            Dim deletedRecord As IMethodResult = Me.DeleteRecordsByFilterArguments(FilterArgs, False, True)
                            ' Stops at the first failed removal and returns that result.
                            ' Records removed in earlier iterations stay removed.
                            If deletedRecord.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return deletedRecord
                            End If
                        End If
                    Next
                End With
        End Select

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Create the DbCommand object.  The DbCommand object including the SQL is 
    ''' used to update or insert records.
    ''' For insert operations, the ID must be set to 
    ''' NewRecord value. Default parameter values should be like '@Param, @Param2'
    ''' </summary>
    ''' <param name="myDb">The Database object.</param>
    ''' <param name="bIsInsert">If the associated SQL is for an Insert, set to True; False for Update.</param>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim dbCommand As DbCommand

        If mbIsNew Then
            dbCommand = CreateInsertDbCommand(myDb)
        Else
            dbCommand = CreateUpdateDbCommand(myDb)
        End If

        ' bIsInsert picks the timestamp parameter direction, while mbIsNew picks the
        ' statement. SaveRecord passes mbIsNew for both. Any other caller must keep them
        ' equal, or the parameter direction will not match the SQL.
        SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)

        Return dbCommand
    End Function

    ''' <summary>
    ''' Create the insert command object.
    ''' </summary>
    ''' <param name="myDb">The database object to which the command will be created.</param>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim SBSql As StringBuilder


        SBSql = New StringBuilder
        With SBSql
            ' GrowerPaymentID and CreatedDateTime are not in the column list. The id is
            ' allocated by the database, and the CreatedDateTime set by AddNew is not written
            ' by this statement.
            .Append("INSERT INTO [dbo].[GrowerPayment](")
            .Append(DISPLAY_FIELDNAME)
            .Append(", InvoiceDate")
            .Append(", PaymentRunID")
            .Append(", DeletedDate")
            .Append(", PackrunID")
            .Append(", Exported")
            .Append(") VALUES(")
            ' Parameter names in VALUES must match those added in
            ' SaveRecordDbCommandCreateAddParameters. @InvoiceNumber here pairs with the
            ' parameter named by DISPLAY_FIELDNAME, so renaming that constant breaks the
            ' insert.
            .Append(" @InvoiceNumber")
            .Append(", @InvoiceDate")
            .Append(", @PaymentRunID")
            .Append(", @DeletedDate")
            .Append(", @PackrunID")
            .Append(", @Exported")

            ' SCOPE_IDENTITY returns the identity created by this INSERT in this scope, so
            ' identities created by triggers are not picked up. The same statement reads the
            ' database-assigned ConcurTimeStamp into its output parameter.
            .Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[GrowerPayment] WHERE GrowerPaymentID= SCOPE_IDENTITY()")
        End With
        CreateInsertDbCommand = myDb.GetSqlStringCommand(SBSql.ToString)
    End Function

    ''' <summary>
    ''' Create the Update DbCommand object.
    ''' </summary>
    ''' <param name="myDb">The database object to which the command will be created.</param>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim updateDbCommand As DbCommand
        Dim Builder As StringBuilder

        Builder = New StringBuilder
        With Builder
            .Append("UPDATE [dbo].[GrowerPayment] SET ")
            .Append(SaveRecordUpdateSQLGet())
            ' OldId, not the current ID, identifies the row to update. It must therefore hold
            ' the id the row was read or last saved under. The timestamp test turns the update
            ' into a no-op when another save has changed the row since it was read.
            .Append(" WHERE GrowerPaymentID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
            ' Reads back the new ConcurTimeStamp, so the next save from this object compares
            ' against the value this update just produced.
            .Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[GrowerPayment] WHERE GrowerPaymentID=@WhereId")

        End With
        updateDbCommand = myDb.GetSqlStringCommand(Builder.ToString)
        myDb.AddInParameter(updateDbCommand, "WhereId", DbType.Int32, OldId)
        CreateUpdateDbCommand = updateDbCommand
    End Function

    ''' <summary>
    ''' Add parameters to be used with either the insert or update database commands.
    ''' </summary>
    ''' <param name="myDb">The database object to which the parameters will be created.</param>
    ''' <param name="myDbCommand">The database command to which the parameters will be added.</param>
    ''' <param name="bIsInsert">if set to <c>true</c> [b is insert].</param>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        Dim ConcurParameter As Common.DbParameter

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.InvoiceNumber)
        myDb.AddInParameter(myDbCommand, "InvoiceDate", DbType.DateTime, Me.InvoiceDate)
        myDb.AddInParameter(myDbCommand, "PaymentRunID", DbType.Int32, Me.PaymentRunId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "PackrunID", DbType.Int32, Me.PackrunId)
        myDb.AddInParameter(myDbCommand, "Exported", DbType.Boolean, Me.Exported)
        ' The cast to SqlCommand means this only works with a SQL Server Database object; any
        ' other provider throws InvalidCastException. On insert the stamp is only read back.
        ' On update it carries the value last read, so the WHERE in the update can compare it.
        ConcurParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ConcurParameter.Direction = ParameterDirection.Output
        Else
            ConcurParameter.Direction = ParameterDirection.InputOutput
            ConcurParameter.Value = Me.ConcurTimeStamp
        End If
        ' ReturnId is always added. On insert it receives SCOPE_IDENTITY, and on update it
        ' echoes @WhereId, so reading it back is valid after either statement.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Call method to test if the DataRow in memory can be inserted or updated.
    ''' </summary>
    ''' <returns>True if DataRow can be inserted or updated.</returns>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Checks only what can be decided in memory. A zero payment run id, or a zero or -1
        ' packrun id, counts as not specified.
        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Me.InvoiceNumber) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Invoice Number must be specified."))
        End If

        If Me.InvoiceDate = Torvovia.Interfaces.Constants.EmptyDateValue Then
            errors.Add(New ValidateRecordResult("InvoiceDate", "Invoice Date must be specified."))
        End If

        If Me.PaymentRunId = 0 Then
            errors.Add(New ValidateRecordResult("PaymentRunID", "Payment Run must be specified."))
        End If

        If Me.PackrunId = 0 OrElse Me.PackrunId = -1 Then
            errors.Add(New ValidateRecordResult("PackrunID", "Packrun must be specified."))
        End If

        ValidateRecord = errors
    End Function

    ''' <summary>
    ''' Validate the record using the database and add errors to the errors list.
    ''' </summary>
    ''' <param name="errors">Populated by type IRecordValidationResult objects</param>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        Dim FilterArgs As New FilterArguments
        With FilterArgs
            .ClearFilterParameters()
            .InvoiceNumber = Me.InvoiceNumber
            ' Excludes this record's own row, so re-saving an unchanged invoice number is not
            ' reported. A new record has ID 0 and is compared with every row.
            .Id("<>") = Me.ID
        End With
        ' The count also applies the FilterArguments default DeletedDate parameter, so what
        ' counts as a duplicate depends on that default.
        If Me.RecordCount(FilterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Invoice Number already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' A stale ConcurTimeStamp is reported as a validation error before any write, in
        ' addition to the update's own timestamp test.
        If Not Me.IsTimeStampCurrent Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Caters for situation where the current ConcurTimeStamp is not passed from page held as hidden field.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        Else
            Dim FilterArgs As New FilterArguments()

            With FilterArgs
                .ClearFilterParameters()
                ' Compares against OldId, the id the row was read under, so an id changed in
                ' memory does not affect the check.
                .Id("=") = OldId
                .ConcurTimeStamp = Me.ConcurTimeStamp
            End With

            Return IsTimeStampCurrent(FilterArgs)
        End If
    End Function

    ''' <summary>
    ''' Delete the database record or actually mark record as deleted 
    ''' which is the same outcome as far as the user is concerned.
    ''' </summary>
    ''' <param name="value">The record identifier.</param>
    ''' <param name="broadCastEvents">Indicates if broadcasting of events to subscribers via the Radnet server.</param>
    ''' <param name="ignoreWarnings">Set to True to ignore any warnings.</param>
    ''' <returns>An MethodReturnResult object containing the result of the method.</returns>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Dim MethodResult As IMethodResult

        ' Equals on a boxed value also compares type, so only an Integer 0 is rejected here. A
        ' zero of another numeric type passes this check.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where GrowerPaymentID has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FreshConnect, ISystemArguments.ClientTypeIndex.WebApi
                Dim tempMethodResult As New MethodResult()

                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, tempMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If
                    tempMethodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    tempMethodResult.Result = IMethodResult.MethodResultStatus.FailedOnServer
                End If

                Return tempMethodResult

            Case Else
                Try
                    MethodResult = OpenRecord(value)
                    ' An active record carries EmptyDateValue, and this test relies on that
                    ' value being later than the server date. A DeletedDate already in the
                    ' past means the record is soft-deleted. Unless EnforceDelete is set, the
                    ' call then succeeds without doing anything more.
                    If MethodResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then   ' Data record already marked as deleted.
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If
                    If MethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return MethodResult
                    End If

                    ' Passes True for ignoreWarnings, so only blocking errors, such as active
                    ' income or deduction lines, stop the delete.
                    MethodResult = DeleteRecordOK(value, True)
                    If MethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return MethodResult
                    End If

                    ' Also delete dependents	
                    MethodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If MethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return MethodResult
                    End If

                    ' Delete the record itself.
                    Dim FilterArgs As New FilterArguments
                    With FilterArgs
                        .ClearFilterParameters()
                        .Id("=") = value
                        Using tempDbCommand As DbCommand = CreateDeleteDbCommand(FilterArgs)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, tempDbCommand)
                        End Using
                    End With

                    Me.RecordIsDeleted = True
                    Me.DeleteRecordAudit()

                    If broadCastEvents Then
                        ' Broadcasts the id passed in, which is the id that was deleted.
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Catch ex As Exception
                    ' A SqlException with this error code is reported using the message built
                    ' by CreateForeignKeyConstraintErrorMessage. Any other exception returns
                    ' its raw message.
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Grower Payment' Record: " & ex.Message, ex)
                    End If
                End Try

        End Select
    End Function

    ''' <summary>
    ''' Checked for actual usage of record and returns Method Result object which contains information
    ''' about usage.
    ''' </summary>
    ''' <param name="value">The table primary identifier.</param>
    ''' <param name="ignoreWarnings">Set to True to ignore any warnings.</param>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim MethodResult As MethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FreshConnect, ISystemArguments.ClientTypeIndex.WebApi
                MethodResult = New MethodResult(IMethodResult.MethodResultStatus.Failed)
                ' The provider fills ErrorMessage and WarningMessage through ByRef arguments.
                ' The result starts as Failed and becomes Successful only when the provider
                ' returns True.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, MethodResult.ErrorMessage, MethodResult.WarningMessage, ignoreWarnings) Then
                    MethodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    MethodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If

            Case Else
                MethodResult = New MethodResult(IMethodResult.MethodResultStatus.Failed)

                Dim myClassNameAsWords As String = Me.ClassNameAsWords

                ' Is this record associated with one or more GrowerPaymentDeductionLine table?
                Dim GrowerPaymentDeductionLineInstance As New GrowerPaymentDeductionLine(mSysArgs, mDbTransaction)
                ' Date.Now is passed as the deleted-date bound when counting child lines.
                Dim GrowerPaymentDeductionLineCount As Integer = GrowerPaymentDeductionLineInstance.RecordCountByGrowerPaymentId(value, Date.Now)

                If GrowerPaymentDeductionLineCount > 0 Then
                    MethodResult.ErrorMessage = MethodResult.ErrorMessage & myClassNameAsWords & " is currently assigned to " & GrowerPaymentDeductionLineCount & " " & GrowerPaymentDeductionLineInstance.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                ' Is this record associated with one or more GrowerPaymentIncomeLine table?
                Dim GrowerPaymentIncomeLineInstance As New GrowerPaymentIncomeLine(mSysArgs, mDbTransaction)
                Dim GrowerPaymentIncomeLineCount As Integer = GrowerPaymentIncomeLineInstance.RecordCountByGrowerPaymentId(value, Date.Now)

                If GrowerPaymentIncomeLineCount > 0 Then
                    MethodResult.ErrorMessage = MethodResult.ErrorMessage & myClassNameAsWords & " is currently assigned to " & GrowerPaymentIncomeLineCount & " " & GrowerPaymentIncomeLineInstance.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If


                ' All blocking reasons are collected first, one line per child type, so the
                ' caller sees every reason at once.
                If Len(MethodResult.ErrorMessage) > 0 Then
                    Return MethodResult
                End If

                ' With ignoreWarnings set, the record is allowed as soon as no errors were
                ' found, whatever WarningMessage holds.
                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                If Len(MethodResult.WarningMessage) > 0 Then
                    Return MethodResult
                End If

                MethodResult.Result = IMethodResult.MethodResultStatus.Successful
        End Select

        Return MethodResult
    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return MyBase.DeleteRecordsByIds(New GrowerPayment(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' Delete all records.
    ''' </summary>
    ''' <returns>An MethodReturnResult object containing the result of the method.</returns>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A new FilterArguments already carries the default DeletedDate parameter. This
        ' deletes what that default filter selects, not an unfiltered table.
        Dim FilterArgs As New FilterArguments()
        Return DeleteRecordsByFilterArguments(FilterArgs, False, False)
    End Function

    ''' <summary>
    ''' Make sure to delete any dependents associated with this record to prevent orphaned records 
    ''' incorrectly sitting in the database.
    ''' </summary>
    ''' <param name="value">The record identifier.</param>
    ''' <param name="broadCastEvents">Indicates if broadcasting of events to subscribers via the Radnet server.</param>
    ''' <param name="ignoreWarnings">Set to True to ignore any warnings.</param>
    ''' <returns>An MethodReturnResult object containing the result of the method.</returns>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            ' Child lines are not removed here. DeleteRecordOK already blocks the delete while
            ' active income or deduction lines exist.
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Grower Payment", ex)
        End Try
    End Function

    ''' <summary>
    ''' Return default filter argument flags of are Enforce Delete is off
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim FilterArgs As FilterArguments

        FilterArgs = New FilterArguments
        ' ClearFilterParameters removes the default DeletedDate parameter added by the
        ' FilterArguments constructor. With EnforceDelete set, the filter therefore also
        ' matches soft-deleted rows.
        If EnforceDelete Then
            FilterArgs.ClearFilterParameters()    ' Ignore DeletedDate field in delete query.
        End If

        Return FilterArgs
    End Function

    ''' <summary>
    ''' Delete records by PaymentRunId.
    ''' </summary>
    ''' <param name="value">The record identifier.</param>
    ''' <param name="bBroadCastEvents">Indicates if broadcasting of events to subscribers via the Radnet server.</param>
    ''' <param name="bIgnoreWarnings">Set to True to ignore any warnings.</param>
    ''' <returns>An MethodReturnResult object containing the result of the method.</returns>
    Public Function DeleteRecordsByPaymentRunId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim FilterArgs As FilterArguments

        FilterArgs = GetDeleteFilterArguments()
        With FilterArgs
            ' Set after GetDeleteFilterArguments, so the EnforceDelete clear cannot remove
            ' this filter.
            .PaymentRunId("=") = value
            DeleteRecordsByPaymentRunId = DeleteRecordsByFilterArguments(FilterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function

    ''' <summary>
    ''' Delete records by PackrunId.
    ''' </summary>
    ''' <param name="value">The record identifier.</param>
    ''' <param name="bBroadCastEvents">Indicates if broadcasting of events to subscribers via the Radnet server.</param>
    ''' <param name="bIgnoreWarnings">Set to True to ignore any warnings.</param>
    ''' <returns>An MethodReturnResult object containing the result of the method.</returns>
    Public Function DeleteRecordsByPackrunId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim FilterArgs As FilterArguments

        FilterArgs = GetDeleteFilterArguments()
        With FilterArgs
            ' Set after GetDeleteFilterArguments, so the EnforceDelete clear cannot remove
            ' this filter.
            .PackrunId("=") = value
            DeleteRecordsByPackrunId = DeleteRecordsByFilterArguments(FilterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function

    ''' <summary>
    ''' Re-Activate previously deleted record.
    ''' </summary>
    ''' <param name="value">The record identifier.</param>
    Public Overrides Sub ReActivateRecord(value As Object)
        Dim MyInstance As GrowerPayment
        Dim ChildRecordDeletedDate As DateTime
        Dim Result As IMethodResult

        If "DeletedDate".Length = 0 Then
            ' Record is not set up as a soft deleted record.
            Exit Sub
        End If

        ' Format a new instance of this class to mark the record as not deleted.
        MyInstance = New GrowerPayment(mSysArgs, mDbTransaction)
        ' A separate instance is used, so the fields held by this object are not overwritten.
        ' Failure throws rather than returning a result.
        Result = MyInstance.OpenRecord(value)
        If Result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(Result.ErrorMessage)
        End If

        ' Children deleted together with the parent can carry a stamp slightly earlier than
        ' the parent's. The bound handed to ReActivateChildRecords is therefore one minute
        ' before the parent's DeletedDate. For a parent deleted at 10:30:00, the bound is
        ' 10:29:00.
        ChildRecordDeletedDate = MyInstance.DeletedDate.AddMinutes(-1)
        ' Assigning EmptyDateValue through the property also clears RecordIsDeleted on that
        ' instance.
        MyInstance.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        Result = MyInstance.SaveRecord()
        If Result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(Result.ErrorMessage)
        End If

        ' Runs only after the parent save succeeded, so children are never reactivated under a
        ' parent that is still deleted.
        ReActivateChildRecords(value, ChildRecordDeletedDate) ' Child records that also need to be re-activated.
    End Sub

    ''' <summary>
    ''' When a parent is re-activated, its children may also need to be re-activated.  This is a two stage
    ''' procedure where the child record is opened, marked as not deleted and then passed to the children.
    ''' </summary>
    ''' <param name="value">The record identifier for the parent record.</param>
    ''' <param name="originalDeletedDate">The original deleted date is compared to the actual child record deleted
    ''' date to test if the child record has been previously deleted.  If so the ReActivateRecord procedure will then
    ''' be called for that previously deleted child record.
    ''' </param>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)

        ' Child classes should follow the same pattern used for this code.
        ' Child records that are affected by the original delete.  
        Dim ChildClassGrowerPaymentDeductionLineInstance As New GrowerPaymentDeductionLine(mSysArgs, mDbTransaction)
        Dim ChildClassGrowerPaymentDeductionLines As List(Of GrowerPaymentDeductionLine)
        ' Only lines selected by originalDeletedDate are reactivated. Each child reactivates
        ' its own children the same way through ReActivateRecord.
        ChildClassGrowerPaymentDeductionLines = ChildClassGrowerPaymentDeductionLineInstance.ListAsGrowerPaymentDeductionLinesByGrowerPaymentId(value, originalDeletedDate)

        For Each ChildClassGrowerPaymentDeductionLine As GrowerPaymentDeductionLine In ChildClassGrowerPaymentDeductionLines
            With ChildClassGrowerPaymentDeductionLine
                .ReActivateRecord(.ID)
            End With
        Next

        ' Child records that are affected by the original delete.  
        Dim ChildClassGrowerPaymentIncomeLineInstance As New GrowerPaymentIncomeLine(mSysArgs, mDbTransaction)
        Dim ChildClassGrowerPaymentIncomeLines As List(Of GrowerPaymentIncomeLine)
        ChildClassGrowerPaymentIncomeLines = ChildClassGrowerPaymentIncomeLineInstance.ListAsGrowerPaymentIncomeLinesByGrowerPaymentId(value, originalDeletedDate)

        For Each ChildClassGrowerPaymentIncomeLine As GrowerPaymentIncomeLine In ChildClassGrowerPaymentIncomeLines
            With ChildClassGrowerPaymentIncomeLine
                .ReActivateRecord(.ID)
            End With
        Next

    End Sub


    ''' <summary>
    ''' Returns a list of IQueryable type GrowerPayment.  
    ''' Include filter arguments set to IncludeDeletedRecordsCriteria or ExcludeDeletedRecordsCriteria.
    ''' </summary>
    ''' <returns>A List of type IQueryable of GrowerPayment</returns>
    Public Function GrowerPayments() As IQueryable(Of GrowerPayment)
        Return GrowerPayments(New FilterArguments())
    End Function

    ''' <summary>
    ''' Returns a list of IQueryable type GrowerPayment.  
    ''' Include filter arguments set to IncludeDeletedRecordsCriteria or ExcludeDeletedRecordsCriteria.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>A List of type IQueryable of GrowerPayment</returns>
    Private Function GrowerPayments(filterArgs As IFilterArguments) As IQueryable(Of GrowerPayment)
        Dim List As New List(Of GrowerPayment)

        Dim SelectSql As String = FieldNames.OpenRecordSelect
        Dim OrderBySql As String = String.Empty

        Dim DataTable As DataTable
        Using DbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SelectSql, OrderBySql)
            DataTable = ExecuteDataTable(mSysArgs, mDbTransaction, DbCommand)
        End Using

        Dim Instance As GrowerPayment

        For Each row As DataRow In DataTable.Rows
            Instance = New GrowerPayment(mSysArgs, mDbTransaction)
            ' Each row gets its own instance, sharing this object's system arguments and
            ' transaction.
            Instance.OpenRecordByDataRow(row)

            List.Add(Instance)
        Next

        ' All matching rows are loaded into objects before returning. AsQueryable over the
        ' array means later LINQ operators run in memory, not in SQL.
        GrowerPayments = List.ToArray().AsQueryable()
    End Function

    ''' <summary>
    ''' Return collection of all GrowerPayment records.  
    ''' Include filter arguments set to IncludeDeletedRecordsCriteria or ExcludeDeletedRecordsCriteria.
    ''' </summary>
    ''' <returns>Data Table object containing the list results.</returns>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Return collection of GrowerPayment records.  
    ''' Include filter arguments set to IncludeDeletedRecordsCriteria or ExcludeDeletedRecordsCriteria.
    ''' </summary>
    ''' <param name="filterArgs">Filter arguments object.</param>
    ''' <returns>Data Table object containing the list results.</returns>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FreshConnect, ISystemArguments.ClientTypeIndex.WebApi
                ' Remote clients get the list from DalvaVanProvider. The OptionalStringArgument
                ' check below applies only locally.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim SelectClause As String
                Dim OrderByClause As String
                Dim GroupByClause As String
                ' Only an empty OptionalStringArgument is supported; any other value throws
                ' SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        SelectClause = LIST_SQL
                        OrderByClause = LIST_SQL_ORDER_BY
                        GroupByClause = ""

                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' Create where clause based upon the supplied filter arguments.
                Dim WhereClause As String = CreateWhereFromArrayList(filterArgs)

                Using DbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SelectClause, WhereClause, OrderByClause, GroupByClause)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, DbCommand)
                End Using
        End Select
    End Function

    ''' <summary>
    ''' Fetches the list for the combo control display.
    ''' </summary>
    ''' <returns>A data table.</returns>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Fetches the list for the combo control display.
    ''' </summary>
    ''' <param name="filterArgs">The filter arguments to use.</param>
    ''' <returns>A data table.</returns>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim SelectClause As String
        Dim GroupByClause As String
        Dim OrderByClause As String
        ' Only an empty OptionalStringArgument is supported; any other value throws
        ' SystemException.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                OrderByClause = ""
                GroupByClause = ""
                SelectClause = "SELECT  [dbo].[GrowerPayment].GrowerPaymentID As [ID], " &
                                "[dbo].[GrowerPayment].InvoiceNumber AS [Invoice Number] " &
                                "FROM [dbo].[GrowerPayment]"

                GroupByClause = " ORDER BY ." & TABLE_NAME & "." & DISPLAY_FIELDNAME & " ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' Create where clause based upon the supplied filter arguments.
        Dim WhereClause As String = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, SelectClause, WhereClause, GroupByClause, OrderByClause)
    End Function

    Public Overridable Function FetchListTestUnique(datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim fields As String() = {DISPLAY_FIELDNAME}
        ' The field names go through GetMappedFieldNames, so the test uses the column names
        ' present in datTable.
        fields = GetMappedFieldNames(fields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fields)
    End Function

    ''' <summary>
    ''' Returns a list of records
    ''' </summary>
    ''' <param name="filterArgs">The filter parameters.</param>
    ''' <returns>A list.</returns>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim OrderBySql As String = String.Empty

        Return FetchList(filterArgs, OrderBySql)
    End Function

    ''' <summary>
    ''' Returns a list of records
    ''' </summary>
    ''' <param name="filterArgs">The filter parameters.</param>
    ''' <param name="orderBySql">The sort order..</param>
    ''' <returns>A list.</returns>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        ' A missing filter becomes a new FilterArguments, which carries the default
        ' DeletedDate parameter.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments()
        End If

        Dim SelectSql As String
        Dim GroupBySql As String
        ' Only an empty OptionalStringArgument is supported; any other value throws
        ' SystemException.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                SelectSql = "SELECT " &
                "[dbo].[GrowerPayment].GrowerPaymentID AS [ID], " &
                "[dbo].[GrowerPayment].InvoiceNumber AS [Invoice Number], " &
                "[dbo].[GrowerPayment].InvoiceDate AS [Invoice Date], " &
                "[dbo].[GrowerPayment].PaymentRunID AS [Payment Run], " &
                "[dbo].[GrowerPayment].DeletedDate AS [Deleted Date], " &
                "[dbo].[GrowerPayment].ConcurTimeStamp AS [Concur Time Stamp], " &
                "[dbo].[Packrun].PackrunId, " &
                "[dbo].[Packrun].GraderCode AS [Packrun], " &
                "[dbo].[GrowerPayment].Exported AS [Exported] " &
                "FROM [dbo].[GrowerPayment]  " &
                "INNER JOIN dbo.[Packrun] " &
                    "ON [dbo].[GrowerPayment].[PackrunID] = dbo.[Packrun].[PackrunId]"
                GroupBySql = ""
                ' Total is the sum of income lines minus the sum of deduction lines, rounded
                ' to two places. GST is that rounded total times the rate percentage, rounded
                ' again. For example, income of 1250.40 and deductions of 200.15 give a Total
                ' of 1050.25. With Rate 15 the GST is 1050.25 × 0.15 = 157.5375, shown as
                ' 157.54. ISNULL makes a payment with no matching lines count as 0 rather than
                ' NULL. Only lines whose DeletedDate equals the fixed value in the subqueries
                ' count toward either sum. The Planting, Packrun, SupplierModule and Supplier
                ' joins are left-joined as one group, so a payment whose packrun lacks any of
                ' them still appears, with nulls in those columns. The GSTRate join is inner,
                ' so a payment appears only when its payment run period overlaps at least one
                ' GST rate period.
                SelectSql = "SELECT dbo.GrowerPayment.GrowerPaymentID AS ID, dbo.GrowerPayment.InvoiceNumber AS [Invoice Number], dbo.GrowerPayment.InvoiceDate AS [Invoice Date], " &
                    "dbo.GrowerPayment.PaymentRunID, dbo.PaymentRun.PaymentRunNumber AS [Payment Run], dbo.GrowerPayment.DeletedDate AS [Deleted Date], dbo.GrowerPayment.PackrunID, " &
                    "dbo.Supplier.SupplierDescription AS Supplier, dbo.SupplierModule.SupplierModuleCode AS Module, dbo.Packrun.PackrunCode AS Packrun, dbo.SupplierModule.SupplierModuleId, " &
                    "dbo.Supplier.SupplierId, dbo.GrowerPayment.ConcurTimeStamp AS [Concur Time Stamp], dbo.GrowerPayment.Exported, ROUND(ISNULL " &
                    "((SELECT SUM(Total) AS Expr1 " &
                    "FROM dbo.GrowerPaymentIncomeLine " &
                    "WHERE (GrowerPaymentID = dbo.GrowerPayment.GrowerPaymentID) AND (DeletedDate = CONVERT(DATETIME, '2099-12-31 00:00:00', 102))), 0) - ISNULL " &
                    "((SELECT SUM(Total) AS Expr1 " &
                    "FROM dbo.GrowerPaymentDeductionLine " &
                    "WHERE (GrowerPaymentID = dbo.GrowerPayment.GrowerPaymentID) AND (DeletedDate = CONVERT(DATETIME, '2099-12-31 00:00:00', 102))), 0), 2) AS Total, " &
                    "ROUND(ROUND(ISNULL ((SELECT SUM(Total) AS Expr1 " &
                    "FROM dbo.GrowerPaymentIncomeLine " &
                    "WHERE (GrowerPaymentID = dbo.GrowerPayment.GrowerPaymentID) AND (DeletedDate = CONVERT(DATETIME, '2099-12-31 00:00:00', 102))), 0) - ISNULL " &
                    "((SELECT SUM(Total) AS Expr1 " &
                    "FROM dbo.GrowerPaymentDeductionLine " &
                    "WHERE (GrowerPaymentID = dbo.GrowerPayment.GrowerPaymentID) AND (DeletedDate = CONVERT(DATETIME, '2099-12-31 00:00:00', 102))), 0), 2) " &
                    "* (dbo.GSTRate.Rate / 100), 2) AS GST, dbo.Supplier.ManualGrowerPayment " &
                    "FROM dbo.GrowerPayment LEFT OUTER JOIN " &
                    "dbo.PaymentRun ON dbo.GrowerPayment.PaymentRunID = dbo.PaymentRun.PaymentRunID LEFT OUTER JOIN " &
                    "dbo.Planting INNER JOIN " &
                    "dbo.Packrun ON dbo.Planting.PlantingId = dbo.Packrun.PlantingId INNER JOIN " &
                    "dbo.SupplierModule ON dbo.Planting.SupplierModuleId = dbo.SupplierModule.SupplierModuleId INNER JOIN " &
                    "dbo.Supplier ON dbo.SupplierModule.SupplierId = dbo.Supplier.SupplierId ON dbo.GrowerPayment.PackrunID = dbo.Packrun.PackrunId INNER JOIN " &
                    "dbo.GSTRate ON dbo.PaymentRun.EndDate >= dbo.GSTRate.StartDate AND dbo.PaymentRun.StartDate <= dbo.GSTRate.EndDate"
                ' Every non-aggregated column selected above must be listed here. GSTRate.Rate
                ' is included, so a payment run whose period overlaps two GST rate periods
                ' yields one row per overlapping rate.
                GroupBySql = "GROUP BY dbo.GrowerPayment.GrowerPaymentID, dbo.GrowerPayment.InvoiceNumber, dbo.GrowerPayment.InvoiceDate, " &
                    "dbo.GrowerPayment.PaymentRunID, dbo.PaymentRun.PaymentRunNumber, dbo.GrowerPayment.DeletedDate,  dbo.GrowerPayment.PackrunID, dbo.Packrun.PackrunCode, " &
                    "dbo.SupplierModule.SupplierModuleCode, dbo.Supplier.SupplierDescription, dbo.SupplierModule.SupplierModuleId, dbo.Supplier.SupplierId " &
                    ", [GrowerPayment].ConcurTimeStamp, [GrowerPayment].Exported, dbo.GSTRate.Rate, dbo.Supplier.ManualGrowerPayment "

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        ' Create where clause based upon the supplied filter arguments.
        Dim WhereClause As String = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, SelectSql, WhereClause, orderBySql, GroupBySql)
    End Function

    ''' <summary>
    ''' Returns a dataset.
    ''' </summary>
    ''' <param name="fetchName">The fetch name.</param>
    ''' <param name="filterArgs">The filter parameters.</param>
    ''' <returns>A Dataset.</returns>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FreshConnect, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else

                Select Case fetchName

                    ' No fetch names are defined locally, so every name throws
                    ' SystemException.
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select

        End Select
    End Function

    ''' <summary>
    ''' Performs a method.
    ''' </summary>
    ''' <param name="methodName">The method name.</param>
    ''' <param name="szData">Data.</param>
    ''' <param name="errmsg">The returned error message.</param>
    ''' <returns>True if successful otherwise false.</returns>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FreshConnect, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' No method names are defined locally, so the call always returns False with a
                ' message in errmsg.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Performs a method.
    ''' </summary>
    ''' <param name="fetchName">The fetch name.</param>
    ''' <param name="dsData">Data.</param>
    ''' <param name="errMsg">The returned error message.</param>
    ''' <returns>True if successful otherwise false.</returns>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FreshConnect, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else

                ' No fetch names are defined locally, so the call always returns False with a
                ' message in errMsg.
                Select Case fetchName

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False

                End Select

        End Select
    End Function




    ''' <summary>
    ''' Returns a list of GrowerPayment.  
    ''' Include filter arguments set to IncludeDeletedRecordsCriteria or ExcludeDeletedRecordsCriteria.
    ''' </summary>
    ''' <returns>An list of GrowerPayment</returns>
    Public Function ListAsGrowerPayments() As List(Of GrowerPayment)
        Return ListAsGrowerPayments(Nothing)
    End Function

    ''' <summary>
    ''' Returns a list of GrowerPayment.  
    ''' Include filter arguments set to IncludeDeletedRecordsCriteria or ExcludeDeletedRecordsCriteria.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>An list of GrowerPayment</returns>
    Private Function ListAsGrowerPayments(filterArgs As IFilterArguments) As List(Of GrowerPayment)
        ListAsGrowerPayments = New List(Of GrowerPayment)

        Dim SelectSql As String = FieldNames.OpenRecordSelect
        Dim OrderBySql As String = String.Empty

        Dim DataTable As DataTable
        Using DbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SelectSql, OrderBySql)
            DataTable = ExecuteDataTable(mSysArgs, mDbTransaction, DbCommand)
        End Using

        Dim Instance As GrowerPayment

        For Each row As DataRow In DataTable.Rows
            Instance = New GrowerPayment(mSysArgs, mDbTransaction)
            Instance.OpenRecordByDataRow(row)

            ListAsGrowerPayments.Add(Instance)
        Next
    End Function

    ''' <summary>
    ''' List all records associated with Payment Run Id
    ''' </summary>
    Public Function GrowerPaymentsByPaymentRunId(value As Integer, deletedDate As DateTime) As IQueryable(Of GrowerPayment)
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            ' The DeletedDate bound keeps records deleted at or after it. Active records carry
            ' EmptyDateValue and pass whenever the bound is not later than that value.
            .DeletedDate(">=") = deletedDate
            .PaymentRunId("=") = value
        End With
        Return GrowerPayments(FilterArgs)
    End Function

    ''' <summary>
    ''' List all records associated with PaymentRunId
    ''' </summary>
    Public Function ListAsDataTableByPaymentRunId(value As Integer, deletedDate As DateTime) As DataTable
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            .DeletedDate(">=") = deletedDate
            .PaymentRunId("=") = value
        End With
        Return ListAsDataTable(FilterArgs)
    End Function

    ''' <summary>
    ''' List all records associated with Payment Run Id
    ''' </summary>
    Public Function ListAsGrowerPaymentsByPaymentRunId(value As Integer, deletedDate As DateTime) As List(Of GrowerPayment)
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            .DeletedDate(">=") = deletedDate
            .PaymentRunId("=") = value
        End With
        Return ListAsGrowerPayments(FilterArgs)
    End Function

    ''' <summary>
    ''' Fetches the list.
    ''' Filters by DeletedDate and PaymentRunId.
    ''' </summary>
    Public Function FetchListForComboControlByPaymentRunId(value As Integer, deletedDate As DateTime) As DataTable
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            .DeletedDate(">=") = deletedDate
            .PaymentRunId("=") = value
            Return FetchListForComboControl(FilterArgs)
        End With
    End Function

    ''' <summary>
    ''' List all records associated with DeletedDate
    ''' </summary>
    Public Function GrowerPaymentsByDeletedDate(value As DateTime) As IQueryable(Of GrowerPayment)
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            .DeletedDate(">=") = value
        End With
        Return GrowerPayments(FilterArgs)
    End Function

    ''' <summary>
    ''' List all records associated with DeletedDate
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(FilterArgs)
    End Function

    ''' <summary>
    ''' List all records associated with DeletedDate
    ''' </summary>
    Public Function ListAsGrowerPaymentsByDeletedDate(value As DateTime) As List(Of GrowerPayment)
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsGrowerPayments(FilterArgs)
    End Function

    ''' <summary>
    ''' Fetches the list.
    ''' Filters by DeletedDate.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(value As DateTime) As DataTable
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(FilterArgs)
    End Function

    ''' <summary>
    ''' List all records associated with Packrun Id
    ''' </summary>
    Public Function GrowerPaymentsByPackrunId(value As Integer, deletedDate As DateTime) As IQueryable(Of GrowerPayment)
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            .DeletedDate(">=") = deletedDate
            .PackrunId("=") = value
        End With
        Return GrowerPayments(FilterArgs)
    End Function

    ''' <summary>
    ''' List all records associated with PackrunId
    ''' </summary>
    Public Function ListAsDataTableByPackrunId(value As Integer, deletedDate As DateTime) As DataTable
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            .DeletedDate(">=") = deletedDate
            .PackrunId("=") = value
        End With
        Return ListAsDataTable(FilterArgs)
    End Function

    ''' <summary>
    ''' List all records associated with Packrun Id
    ''' </summary>
    Public Function ListAsGrowerPaymentsByPackrunId(value As Integer, deletedDate As DateTime) As List(Of GrowerPayment)
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            .DeletedDate(">=") = deletedDate
            .PackrunId("=") = value
        End With
        Return ListAsGrowerPayments(FilterArgs)
    End Function

    ''' <summary>
    ''' Fetches the list.
    ''' Filters by DeletedDate and PackrunId.
    ''' </summary>
    Public Function FetchListForComboControlByPackrunId(value As Integer, deletedDate As DateTime) As DataTable
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            .DeletedDate(">=") = deletedDate
            .PackrunId("=") = value
        End With
        Return FetchListForComboControl(FilterArgs)
    End Function

    ''' <summary>
    ''' Return record count where PaymentRunId matches specified value.
    ''' Filters by DeletedDate and PaymentRunId.
    ''' </summary>
    Public Function RecordCountByPaymentRunId(value As Integer, deletedDate As DateTime) As Integer
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            .DeletedDate(">=") = deletedDate
            .PaymentRunId("=") = value
            Return RecordCount(FilterArgs)
        End With
    End Function

    ''' <summary>
    ''' Return record count where DeletedDate matches specified value.
    ''' Filters by DeletedDate.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As DateTime) As Integer
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            .DeletedDate(">=") = value
            Return RecordCount(FilterArgs)
        End With
    End Function

    ''' <summary>
    ''' Return record count where PackrunId matches specified value.
    ''' Filters by DeletedDate and PackrunId.
    ''' </summary>
    Public Function RecordCountByPackrunId(value As Integer, deletedDate As DateTime) As Integer
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            .DeletedDate(">=") = deletedDate
            .PackrunId("=") = value
            Return RecordCount(FilterArgs)
        End With
    End Function

    ''' <summary>
    ''' Default constructor for the class.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Initialise the class with the SysArgs object and a transaction
    ''' to associate with the current object.
    ''' </summary>
    ''' <param name="sysArgs">The system arguments.</param>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>
    ''' Initialise the class with the specified DbTransaction object.
    ''' </summary>
    ''' <param name="transaction">The DbTransaction object to associate with the current object.</param>
    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Initialise the class with the specified ISysArgs and DbTransaction object.
    ''' </summary>
    ''' <param name="sysArgs">The system args.</param>
    ''' <param name="transaction">The DbTransaction object to associate with the current object.</param>
    Public Sub New(ByVal sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Common "new" initialisation logic runs here.
    ''' </summary>
    ''' <param name="sysArgs">The system arguments.</param>
    ''' <param name="transaction">The DbTransaction object to associate with the current object.</param>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ' ClassNameAsWords supplies the class name used in error messages.
        ClassNameAsWords = ClassNameToText

        ' Marks this table as soft-deleted through its DeletedDate column.
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Retrieve the SQL.
    ''' </summary>
    ''' <returns>String containing the select statement.</returns>
    Public Overrides Function GetOpenRecordSelect() As String
        ' Lists the same columns in the same order as FieldNames.OpenRecordSelect; keep the
        ' two in step.
        Return "SELECT  GrowerPaymentID, InvoiceNumber, InvoiceDate, PaymentRunID, DeletedDate, CreatedDateTime, ConcurTimeStamp, PackrunID, Exported FROM [dbo].[GrowerPayment]"
    End Function

    ''' <summary>
    ''' DataRow converter from BO object to pure Object Dictionary.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                ' A row is created first when none exists, so the dictionary always has a row
                ' to load into.
                NewData()
            End If
            Data.RecordDataToDataRow(Value, mDataRow)
            ' OldId takes the loaded id, so a later save updates that row.
            OldId = Me.ID
            ' An id of 0 marks the loaded data as new, so the next save inserts it.
            mbIsNew = (CInt(mDataRow(FieldNames.Id)) = 0)
            RecordIsDeleted = Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
        End Set
    End Property

    ''' <summary>
    ''' Create the DataTable.
    ''' </summary>
    ''' <remarks>Columns and datatypes should match database table datatypes.</remarks>
    Protected Overrides Sub mDataTableInit()
        Dim NewColumn As DataColumn

        ' Column names and types must match GetOpenRecordSelect and FieldNames.ToArray, so
        ' that loaded rows fit this table.
        mDataTable = New DataTable()
        With mDataTable
            NewColumn = New DataColumn("GrowerPaymentID", GetType(System.Int32))
            ' 0 is the id that marks a record as new.
            NewColumn.DefaultValue = 0
            .Columns.Add(NewColumn)

            NewColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
            NewColumn.DefaultValue = ""
            .Columns.Add(NewColumn)

            NewColumn = New DataColumn("InvoiceDate", GetType(System.DateTime))
            NewColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(NewColumn)

            NewColumn = New DataColumn("PaymentRunID", GetType(System.Int32))
            NewColumn.DefaultValue = 0
            .Columns.Add(NewColumn)

            NewColumn = New DataColumn("DeletedDate", GetType(System.DateTime))
            NewColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(NewColumn)

            NewColumn = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(NewColumn)

            NewColumn = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            NewColumn.DefaultValue = Nothing
            .Columns.Add(NewColumn)

            NewColumn = New DataColumn("PackrunID", GetType(System.Int32))
            ' -1 makes the Packrun property return a blank Packrun until a real packrun is
            ' chosen.
            NewColumn.DefaultValue = -1
            .Columns.Add(NewColumn)

            NewColumn = New DataColumn("Exported", GetType(System.Boolean))
            NewColumn.DefaultValue = False
            .Columns.Add(NewColumn)

        End With
    End Sub

    ''' <summary>
    ''' Finds and loads a record based on the PackrunID and PaymentRunID passed.
    ''' </summary>
    ''' <param name="nPackrunID">The PackrunID to find.</param>
    ''' <param name="nPaymentRunId">The PaymentRunId to find.</param>
    ''' <returns>An MethodReturnResult object containing the result of the method.</returns>
    Public Function OpenRecordByPackrunIdPaymentRunId(ByVal nPackrunID As Integer, nPaymentRunId As Integer) As IMethodResult
        Dim dbArguments As New List(Of IFilterParameter)

        ' First, set up the filter arguments
        With dbArguments
            ' Only these two parameters are passed. No DeletedDate parameter is added here,
            ' unlike a new FilterArguments.
            .Add(New FilterParameter(TableName, "PackrunID", DbType.Int32, nPackrunID))
            .Add(New FilterParameter(TableName, "PaymentRunID", DbType.Int32, nPaymentRunId))
        End With

        ' just need a dummy command to carry the parameters from Filter Arguments to the temporary DbCommand
        Dim dbCommand As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, dbArguments, FieldNames.OpenRecordSelect)

        ' finally, call the overload that will load the record
        Return OpenRecordByCommand(dbCommand)
    End Function

    ''' <summary>
    ''' Encapsulates a standard set of filter arguments for the table
    ''' </summary>
    <DefaultMember("Id")>
    Public Class FilterArguments

        Inherits BaseFilterArguments

        ''' <summary>
        ''' Test for specified varible value.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns the fallback value given here when no filter has been set for the
                ' column.
                Return MyBase.GetFilterValue(Of Integer)(GrowerPayment.TABLE_NAME, "GrowerPaymentID", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(GrowerPayment.TABLE_NAME, "GrowerPaymentID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Test for specified varible value.
        ''' </summary>
        Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(GrowerPayment.TABLE_NAME, GrowerPayment.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(GrowerPayment.TABLE_NAME, GrowerPayment.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Test for specified varible value.
        ''' </summary>
        Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(GrowerPayment.TABLE_NAME, "InvoiceDate", Date.MinValue)
            End Get
            Set(ByVal value As DateTime)
                MyBase.SetFilter(GrowerPayment.TABLE_NAME, "InvoiceDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Test for specified varible value range.
        ''' </summary>
        Public Sub InvoiceDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            MyBase.SetDateRange(GrowerPayment.TABLE_NAME, "InvoiceDate", fromDate, toDate)
        End Sub


        ''' <summary>
        ''' Test for specified varible value.
        ''' </summary>
        Public Property PaymentRunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(GrowerPayment.TABLE_NAME, "PaymentRunID", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(GrowerPayment.TABLE_NAME, "PaymentRunID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Test for specified varible value.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(GrowerPayment.TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As DateTime)
                MyBase.SetFilter(GrowerPayment.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Test for specified varible value range.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            MyBase.SetDateRange(GrowerPayment.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub


        ''' <summary>
        ''' Test for specified varible value.
        ''' </summary>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(GrowerPayment.TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As DateTime)
                MyBase.SetFilter(GrowerPayment.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Test for specified varible value range.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            MyBase.SetDateRange(GrowerPayment.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub


        ''' <summary>
        ''' Test for specified varible value.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(GrowerPayment.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                MyBase.SetFilter(GrowerPayment.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Test for specified varible value.
        ''' </summary>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(GrowerPayment.TABLE_NAME, "PackrunID", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(GrowerPayment.TABLE_NAME, "PackrunID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Test for specified varible value.
        ''' </summary>
        Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(Of Boolean)(GrowerPayment.TABLE_NAME, "Exported", False)
            End Get
            Set(ByVal value As Boolean)
                MyBase.SetFilter(GrowerPayment.TABLE_NAME, "Exported", DbType.Boolean, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Add extra default filters.
        ''' </summary>
        Public Sub New()
            ' Every new instance starts with the default DeletedDate parameter, and
            ' ClearFilterParameters removes it.
            MyBase.AddDefaultDeletedDateParameter(GrowerPayment.TABLE_NAME, "DeletedDate")
        End Sub

    End Class


    ''' <summary>
    ''' Represents the field names inside a database table.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        '''  Represents the Id field name.
        ''' </summary>

        Public Const Id As String = "GrowerPaymentID"

        ''' <summary>
        '''  Represents the GrowerPaymentId field name.
        ''' </summary>

        Public Const GrowerPaymentId As String = "GrowerPaymentID"

        ''' <summary>
        '''  Represents the InvoiceNumber field name.
        ''' </summary>

        Public Const InvoiceNumber As String = "InvoiceNumber"

        ''' <summary>
        '''  Represents the InvoiceDate field name.
        ''' </summary>

        Public Const InvoiceDate As String = "InvoiceDate"

        ''' <summary>
        '''  Represents the PaymentRunId field name.
        ''' </summary>

        Public Const PaymentRunId As String = "PaymentRunID"

        ''' <summary>
        '''  Represents the DeletedDate field name.
        ''' </summary>

        Public Const DeletedDate As String = "DeletedDate"

        ''' <summary>
        '''  Represents the CreatedDateTime field name.
        ''' </summary>

        Public Const CreatedDateTime As String = "CreatedDateTime"

        ''' <summary>
        '''  Represents the ConcurTimeStamp field name.
        ''' </summary>

        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        '''  Represents the PackrunId field name.
        ''' </summary>

        Public Const PackrunId As String = "PackrunID"

        ''' <summary>
        '''  Represents the Exported field name.
        ''' </summary>

        Public Const Exported As String = "Exported"

        ''' <summary>
        ''' Represents the Open record SELECT statement.
        ''' </summary>
        Public Const OpenRecordSelect As String =
                                            "SELECT  GrowerPaymentID, InvoiceNumber, InvoiceDate, PaymentRunID, DeletedDate, CreatedDateTime, " &
                                            "ConcurTimeStamp, PackrunID, Exported FROM [dbo].[GrowerPayment]"

        ''' <summary>
        ''' Return array of all field names.  
        ''' </summary>
        ''' <returns>An array of string.</returns>
        Public Shared Function ToArray() As String()
            ' The order matches OpenRecordSelect. InitDataRow and GetFieldNames both use this
            ' list.
            Return New String() _
       {"GrowerPaymentID", "InvoiceNumber", InvoiceDate, PaymentRunId, DeletedDate, CreatedDateTime, ConcurTimeStamp, PackrunId, Exported}
        End Function
    End Class

End Class
