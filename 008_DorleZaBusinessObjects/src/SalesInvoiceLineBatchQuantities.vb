' Stores one row of the [dbo].[SalesInvoiceLineBatchQuantities] table, which links a batch id and
' a sales invoice line id with a decimal quantity. The row lives in a DataRow and is exposed
' through typed properties; the related Batch and SalesInvoiceLine objects load lazily, deletion
' is soft through DeletedDate, and ConcurTimeStamp gives optimistic concurrency. Most operations
' branch on mSysArgs.ClientType: Winforms and WPF clients hand the work to
' mSysArgs.DalvaVanProvider, while other clients build SQL here and run it through base-class
' helpers. A save runs ValidateRecord, then the timestamp check, then an INSERT or UPDATE whose
' output parameters write the new identity and timestamp back into mDataRow. The nested
' FilterArguments class supplies WHERE conditions for reads, counts and deletes, and FieldNames
' lists the columns in the same order that mDataTableInit builds them.
Imports DorleZa.Interfaces
Imports System.Linq.Expressions
Imports System.Reflection
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.Common
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

''' <summary>
''' Each instance holds one record at a time in the inherited mDataRow. AddNew, OpenRecord and the
''' RecordData setter replace that record, so one instance can be reused for several rows in turn,
''' as SaveCheckedListData does.
''' </summary>
<DataContract>
Public Class SalesInvoiceLineBatchQuantities
    Inherits Torvovia.Core.BaseBusinessClass

#Region " Constants "

    ''' <summary>
    ''' This constant is both the display field and the physical column name for BatchId. It is used
    ''' for the DataRow column, the INSERT column list, the command parameter name and the
    ''' FilterArguments key, so changing its value renames all of them at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "BatchId"
    Public Const ClassNameToText As String = "Sales Invoice Line Batch Quantities"
    ''' <summary>
    ''' The bracketed, schema-qualified name is the table key for every FilterArguments condition
    ''' and RadPropertyKey attribute, so filters and attributes must use this exact string to refer
    ''' to the same table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[SalesInvoiceLineBatchQuantities]"

#End Region

#Region "Class Variables"

    ''' <summary>
    ''' These caches back the lazy Batch and SalesInvoiceLine properties. Each cached object is
    ''' built with this object's mSysArgs and mDbTransaction, so it reads inside the same
    ''' transaction, and it is reloaded whenever its ID no longer matches the foreign key stored in
    ''' mDataRow.
    ''' </summary>
    Private _batch As Batch
    Private _salesInvoiceLine As SalesInvoiceLine

    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this message under the ConcurTimeStamp field when the
    ''' stored timestamp no longer matches the one this object loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
#End Region 'Class Variables

#Region " SELECT Statement "
    ' The following SELECT statement is used to generate pick-list data by a View such as a dropdown or a list.
    Private Const LIST_SQL As String = "SELECT SalesInvoiceLineBatchQuantitiesId, BatchId As [Batch] FROM [dbo].[SalesInvoiceLineBatchQuantities]"
    ''' <summary>
    ''' The pick-list used by ListAsDataTable is sorted by the numeric BatchId.
    ''' FetchListForComboControl instead joins Batch and sorts by BatchCode, so the two lists can
    ''' appear in different orders.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY BatchId"
#End Region

    ''' <summary>
    ''' function that will create a new filter and returns as IFilterArguments
    ''' </summary>
    ''' <returns>instance of filter argument strongly type to the object</returns>
    ''' <remarks></remarks>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' The base class gets back the nested FilterArguments type. Its constructor already adds
        ' the default DeletedDate parameter, so a generic caller receives the same starting
        ' conditions as the methods in this class.
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Translates a property name, taken from a member in a filter expression, into the column it
    ''' maps to. For example, a member named ID becomes SalesInvoiceLineBatchQuantitiesId, and
    ''' BatchId matches through DISPLAY_FIELDNAME. Any other name, including the navigation
    ''' properties Batch and SalesInvoiceLine, throws NotSupportedException rather than producing a
    ''' column the table does not have.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case ("ID")
                Return "SalesInvoiceLineBatchQuantitiesId"
            Case (DISPLAY_FIELDNAME)
                Return DISPLAY_FIELDNAME
            Case ("Quantity")
                Return "Quantity"
            Case ("DeletedDate")
                Return "DeletedDate"
            Case ("CreatedDateTime")
                Return "CreatedDateTime"
            Case ("ConcurTimeStamp")
                Return "ConcurTimeStamp"
            Case ("SalesInvoiceLineId")
                Return "SalesInvoiceLineId"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#Region "Properties"

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' The text form of a record is its numeric BatchId, not the batch code. For example,
        ' BatchId 42 gives "42", because UniqueDescription appends only BatchId.ToString to an
        ' empty builder.
        Return UniqueDescription
    End Function

    Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim S As New System.Text.StringBuilder
            If S.Length > 0 Then S.Append(", ")
            S.Append(Me.BatchId.ToString)
            Return S.ToString
        End Get
    End Property

    ''' <summary>
    ''' Finding and displaying use the BatchId column, while ValueMember and PrimaryKeyFieldName use
    ''' the identity column. A bound list therefore shows batch ids and returns
    ''' SalesInvoiceLineBatchQuantitiesId values.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "SalesInvoiceLineBatchQuantitiesId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "SalesInvoiceLineBatchQuantitiesId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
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
    ''' Identifier
    ''' </summary>
    ''' <value>Record Identifier. Integer type</value>
    ''' <returns>Returns integer</returns>
    ''' <remarks>Override the ID for this business object.</remarks>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull identity is reported as 0, the same value that OpenRecord rejects and that
            ' the RecordData setter treats as "new". Callers can test for 0 and never see DBNull.
            If IsDBNull(mDataRow("SalesInvoiceLineBatchQuantitiesId")) Then
                Return 0
            Else
                Return mDataRow("SalesInvoiceLineBatchQuantitiesId")
            End If
        End Get
        Set(ByVal Value As Object)

            ' Both Nothing and DBNull are stored as DBNull. The getter then reports 0 again, so
            ' assigning Nothing to ID reads back as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("SalesInvoiceLineBatchQuantitiesId") = DBNull.Value
            Else
                mDataRow("SalesInvoiceLineBatchQuantitiesId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets Batch.
    ''' The BatchId is a Integer.  Batch is a strongly typed Batch object.
    ''' Batch must be specified.
    ''' </summary>
    ''' <value>Batch</value>
    ''' <returns>Batch</returns>
    ''' <remarks></remarks>
    <DisplayName("Batch")>
    <RadPropertyKey(TABLE_NAME, "BatchId"), [Required](ErrorMessage:="Batch is required"), UIHint("DDLBatchs"), RadListFilter(True, 0)>
    Public Property BatchId As Integer
        Get
            ' CType on a DBNull column value throws InvalidCastException. A new row avoids this
            ' because mDataTableInit gives the column a default of -1, but a row filled from data
            ' holding NULL in BatchId would throw here.
            Return CType(mDataRow(DISPLAY_FIELDNAME), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property


    ''' <summary>
    ''' Gets Batch.
    ''' Underlying integer property is BatchId.
    ''' Batch must be specified.
    ''' </summary>
    ''' <value>Batch</value>
    ''' <returns>Batch</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Batch As Batch
        Get
            ' The Batch object is created and loaded only on first access, and it starts blank
            ' through AddNew. The ID comparison below then decides whether it has to load a
            ' record.
            If Nothing Is _batch Then
                _batch = New Batch(mSysArgs, mDbTransaction)
                _batch.AddNew()
            End If
            With _batch
                ' Reloading happens only when BatchId has changed since the last access. With
                ' BatchId 5 and a cached Batch whose ID is 5, the cached object is returned
                ' without a query.
                If CType(.ID, Integer) <> Me.BatchId Then
                    ' -1 is the column default from mDataTableInit and means no batch has been
                    ' chosen yet, so the cache is reset to a blank record instead of being opened.
                    If Me.BatchId = -1 Then
                        .AddNew()
                    Else
                        Dim mResult As IMethodResult = .OpenRecord(Me.BatchId)
                        If mResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The field is cleared so that the next access retries from scratch.
                            ' The With block still holds the old instance, so .ClassNameAsWords in
                            ' the message reads from that instance even though _batch is already
                            ' Nothing.
                            _batch = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _batch
        End Get
    End Property


    ''' <summary>
    ''' Gets or Sets Quantity.
    ''' The Quantity is a Decimal.
    ''' 
    ''' Quantity must be specified.
    ''' </summary>
    ''' <value>Decimal</value>
    ''' <returns>Decimal</returns>
    ''' <remarks></remarks>
    <DisplayName("Quantity")>
    <RadPropertyKey(TABLE_NAME, "Quantity"), StringLength(12), [Required](ErrorMessage:="Quantity is required")>
    Public Property Quantity() As Decimal
        Get
            ' Quantity is stored as a Decimal column with default 0, and ValidateRecord rejects
            ' exactly 0. The StringLength attribute applies only to validators that honour it and
            ' does not change the stored type.
            Return CType(mDataRow("Quantity"), Decimal)
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("Quantity") = Value
        End Set
    End Property


    ''' <summary>
    ''' Gets or Sets DeletedDate.
    ''' The DeletedDate is a DateTime.
    ''' </summary>
    ''' <value>DateTime</value>
    ''' <returns>DateTime</returns>
    ''' <remarks></remarks>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return CType(mDataRow("DeletedDate"), DateTime)
        End Get
        Set(ByVal Value As DateTime)
            ' An unset DateTime, the value that Nothing gives, is normalised to
            ' Constants.EmptyDateValue, which is the marker for "not deleted". RecordIsDeleted is
            ' kept in step, so any other value both stores the date and flags the record as
            ' deleted.
            If Value = #12:00:00 AM# Then Value = Constants.EmptyDateValue
            Me.RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property


    ''' <summary>
    ''' Gets CreatedDateTime.
    ''' The CreatedDateTime is a DateTime.
    ''' </summary>
    ''' <value>DateTime</value>
    ''' <returns>DateTime</returns>
    ''' <remarks></remarks>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' When the column is DBNull, this returns Nothing, which for a DateTime is its default
            ' value rather than a null. Callers cannot tell a missing creation time from that
            ' default.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CType(mDataRow("CreatedDateTime"), DateTime)
            End If
        End Get
    End Property


    ''' <summary>
    ''' Gets or Sets ConcurTimeStamp.
    ''' The ConcurTimeStamp is a Byte Array.
    ''' </summary>
    ''' <value>Byte()</value>
    ''' <returns>Byte()</returns>
    ''' <remarks></remarks>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Nothing is returned when no timestamp is stored, for example on a record that has
            ' never been saved. The UPDATE command sends this value as its @ConcurTimeStamp input.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property


    ''' <summary>
    ''' Gets or Sets SalesInvoiceLine.
    ''' The SalesInvoiceLineId is a Integer.  SalesInvoiceLine is a strongly typed SalesInvoiceLine object.
    ''' Sales Invoice Line must be specified.
    ''' </summary>
    ''' <value>SalesInvoiceLine</value>
    ''' <returns>SalesInvoiceLine</returns>
    ''' <remarks></remarks>
    <DisplayName("Sales Invoice Line")>
    <RadPropertyKey(TABLE_NAME, "SalesInvoiceLineId"), [Required](ErrorMessage:="Sales Invoice Line is required"), UIHint("DDLSalesInvoiceLines"), RadListFilter(True, 0)>
    Public Property SalesInvoiceLineId As Integer
        Get
            ' As with BatchId, the column default of -1 keeps a new row non-null. The lazy
            ' SalesInvoiceLine property treats -1 as "no line chosen".
            Return CType(mDataRow("SalesInvoiceLineId"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("SalesInvoiceLineId") = Value
        End Set
    End Property


    ''' <summary>
    ''' Gets SalesInvoiceLine.
    ''' Underlying integer property is SalesInvoiceLineId.
    ''' Sales Invoice Line must be specified.
    ''' </summary>
    ''' <value>SalesInvoiceLine</value>
    ''' <returns>SalesInvoiceLine</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SalesInvoiceLine As SalesInvoiceLine
        Get
            ' This follows the same lazy-load rules as the Batch property: the object starts
            ' blank, is reloaded only when SalesInvoiceLineId changes, is reset to blank for -1,
            ' and on a failed open the cache is cleared and ApplicationException is thrown.
            If Nothing Is _salesInvoiceLine Then
                _salesInvoiceLine = New SalesInvoiceLine(mSysArgs, mDbTransaction)
                _salesInvoiceLine.AddNew()
            End If
            With _salesInvoiceLine
                If CType(.ID, Integer) <> Me.SalesInvoiceLineId Then
                    If Me.SalesInvoiceLineId = -1 Then
                        .AddNew()
                    Else
                        Dim mResult As IMethodResult = .OpenRecord(Me.SalesInvoiceLineId)
                        If mResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _salesInvoiceLine = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _salesInvoiceLine
        End Get
    End Property

#End Region

#Region "Methods"

    Public Overrides Sub AddNew()
        ' Resets this instance to an unsaved record. OldId 0 and mbIsNew True make the next
        ' SaveRecord build an INSERT, and RecordIsDeleted False matches the empty DeletedDate set
        ' just below.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' The creation time comes from the local clock and is kept only in memory.
        ' CreateInsertDbCommand does not list CreatedDateTime, so this value is never written by
        ' the INSERT.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        ' Turns the loaded record into an unsaved copy: the field values stay, but the identity
        ' and OldId are zeroed, so the next save inserts a new row. The old ConcurTimeStamp is
        ' ignored because the INSERT declares @ConcurTimeStamp as output only.
        mbIsNew = True
        OldId = 0
        mDataRow("SalesInvoiceLineBatchQuantitiesId") = 0
    End Sub

    ''' <summary>
    ''' Does Records Exist That Match the Filter Criteria
    ''' </summary>
    ''' <param name="filterArgs">FilterArguments</param>
    ''' <returns>Boolean result indicating if records exist</returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Does Records Exist That Match the Filter Criteria
    ''' </summary>
    ''' <param name="value">Integer value that holds the Id filter</param>
    ''' <returns>Boolean result indicating if records exist</returns>
    ''' <remarks></remarks>
    Overrides Function RecordExists(ByVal value As Object) As Boolean
        Dim oFilter As FilterArguments
        ' A DBNull id means no record, so this answers False without querying. Any other value is
        ' converted with CType to Integer, which throws if the value cannot be converted.
        If IsDBNull(value) Then
            Return False
        Else
            oFilter = New FilterArguments()
            With oFilter
                .ClearFilterParameters()
                .Id = CType(value, Integer)
            End With
            Return RecordExists(oFilter)
        End If

    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance supplies a blank row from its own DataTable, so the defaults from
        ' mDataTableInit apply. The base overload then fills the caller's row using the column
        ' list from FieldNames.ToArray.
        Dim O As New SalesInvoiceLineBatchQuantities(mSysArgs, mDbTransaction)
        InitDataRow(dataRow, O.mDataTable.NewRow, SalesInvoiceLineBatchQuantities.FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Given a unique Code (string) return the Id
    ''' </summary>
    ''' <param name="value">String value - Code - that holds the unique code value</param>
    ''' <returns>Integer value that holds the Id</returns>
    ''' <remarks></remarks>
    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Delegates to the base lookup with Integer as the id type, so the returned id matches the
        ' Int32 identity column.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' Open Record for editing.
    ''' </summary>
    ''' <param name="value">Integer value that holds the Id</param>
    ''' <returns>MethodResult indicating the success / failure of the record open.</returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        Dim mFilterArgs As FilterArguments
        ' An id of 0 is rejected with an Invalid result and no query, because 0 is what ID reports
        ' for an unsaved record. Any other value becomes an Id filter, set after
        ' ClearFilterParameters, and is passed to OpenRecordByFilterArguments.
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Unable to open record where Id has not been specified.")
        Else
            mFilterArgs = New FilterArguments()
            With mFilterArgs
                .ClearFilterParameters()
                .Id = CType(value, Integer)
            End With
            Return OpenRecordByFilterArguments(mFilterArgs)
        End If
    End Function

    ''' <summary>
    ''' Open Record for editing using an IFilterArguments filter.
    ''' </summary>
    ''' <param name="filterArgs">IFilterArguments filter</param>
    ''' <returns>MethodResult indicating the success / failure of the record open.</returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


    ''' <summary>
    ''' Save the Current Record
    ''' </summary>
    ''' <returns>Methodresult indicating success / failure of the save operation.  On success, new Id set.</returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        SaveRecord = New MethodResult
        ' The audit and broadcast action is fixed before the save, while mbIsNew still says
        ' whether this is an insert. The flag is cleared after a successful save, so deciding the
        ' action later would always give Update.
        Dim rAction As IObjectEvents.zalbeRexAction = If(mbIsNew, IObjectEvents.zalbeRexAction.Add, IObjectEvents.zalbeRexAction.Update)
        Select Case mSysArgs.ClientType
            ' Desktop clients hand the whole save to DalvaVanProvider. The validation, concurrency
            ' check, audit and AcceptChanges below run only for other client types.
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.WPF
                Dim mResult As New MethodResult
                ' On desktop clients the provider does the whole save and fills
                ' mResult.ErrorMessage on failure. The broadcast uses Me.ID read after the
                ' provider returns.
                If mSysArgs.DalvaVanProvider.SaveRecordData(CType(Me, IDataObject), mResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(rAction, Me.ID)
                    End If
                    mResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mResult.Result = IMethodResult.MethodResultStatus.GeneralError
                End If
                Return mResult
            Case Else
                Dim mErrors As List(Of IValidateRecordResult)

                ' The flag is reset on every attempt. It is set to True only when the UPDATE
                ' matches no row, which tells the caller to reload the record before trying again.
                ReOpenRequired = False
                'Validate the Record
                'This is done within the Business Object so that it is performed
                'on the server-side and also on the client-side.
                mErrors = ValidateRecord()

                'Validate the Record using the Database
                ValidateRecordUsingDatabase(mErrors)

                ' Validation errors, and a stale timestamp, stop the save before any command is
                ' built, and the errors are returned inside the MethodResult.
                If mErrors.Count > 0 Then
                    Return New MethodResult(mErrors)
                Else
                    ' A record with no pending changes counts as saved, and nothing is sent to the
                    ' database.
                    If Not Me.HasChanges Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Else
                        Try
                            Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                            ' The UPDATE's WHERE clause also matches ConcurTimeStamp. If another
                            ' writer has changed the row since it was loaded, no row is affected
                            ' and the result is RecordChangedWhileEditing instead of an overwrite.
                            If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                                ReOpenRequired = True
                                Return New MethodResult(IMethodResult.MethodResultStatus.RecordChangedWhileEditing)
                            End If

                            ' Only an insert takes its identity from @ReturnId. For an update,
                            ' @ReturnId just echoes @WhereId, so the existing ID is kept.
                            If mbIsNew Then
                                'Get the new number
                                mDataRow("SalesInvoiceLineBatchQuantitiesId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                            End If

                            'Concurrency Id
                            If FieldNames.ConcurTimeStamp.Length > 0 Then
                                ' The new timestamp written by the database is copied back into
                                ' the row, so that the next UPDATE from this instance matches the
                                ' row it just wrote.
                                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, FieldNames.ConcurTimeStamp)
                            End If

                            'Lastly - log the audit
                            SaveRecordAudit(rAction)

                            ' AcceptChanges marks the DataRow as unchanged. It runs after the
                            ' audit call, so the audit still sees the pending changes.
                            mDataRow.AcceptChanges()
                            'broadcast the change
                            If broadCastEvents Then
                                Broadcast(rAction, ID)
                            End If
                            ' OldId now holds the saved identity, so the next update's @WhereId
                            ' points to this row, and clearing mbIsNew switches the next save to
                            ' UPDATE.
                            OldId = ID
                            mbIsNew = False
                            SaveRecord.Result = IMethodResult.MethodResultStatus.Success
                        Catch ex As Exception
                            ' On an exception, mbIsNew and OldId are not updated. Saving this
                            ' instance again therefore repeats the same kind of command, INSERT or
                            ' UPDATE.
                            SaveRecord = New MethodResult("Error Saving Sales Invoice Line Batch Quantities", ex)
                        End Try
                        Return SaveRecord
                    End If
                End If
        End Select
    End Function

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Dim parentIdValue As Integer
        Dim iFilterArgs As FilterArguments
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.WPF
                Dim mResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(CType(Me, IDataObject), parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mResult.ErrorMessage) Then
                    mResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mResult.Result = IMethodResult.MethodResultStatus.GeneralError
                End If
                Return mResult
            Case Else
                ' parentId must convert to Integer; on non-desktop clients every checked and
                ' unchecked value is converted with CInt too, so any value that does not convert
                ' throws instead of returning a MethodResult.
                parentIdValue = CInt(parentId)
                iFilterArgs = New FilterArguments
                With iFilterArgs
                    ' Each checked batch id gets a row for the parent line unless one already
                    ' exists. For example, with parentId 7 and checked values {3, 5}, where a row
                    ' for (3, 7) already exists, only a row for (5, 7) is inserted.
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim iValue As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        .BatchId = iValue
                        .SalesInvoiceLineId = parentIdValue

                        If Not Me.RecordExists(iFilterArgs) Then
                            ' This instance is reused as the row being inserted, so AddNew
                            ' discards whatever record it held before. The save passes False, so
                            ' no per-row event is broadcast.
                            Me.AddNew()
                            Me.BatchId = iValue
                            Me.SalesInvoiceLineId = parentIdValue
                            Dim iSaveResult As IMethodResult = Me.SaveRecord(False)
                            If iSaveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return iSaveResult
                            End If
                        End If
                    Next
                    ' Each unchecked batch id that still has a row for the parent line is deleted.
                    ' The method stops at the first failure, and the inserts and deletes already
                    ' made before it are not undone here.
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim iValue As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .BatchId = iValue
                        .SalesInvoiceLineId = parentIdValue

                        If Me.RecordExists(iFilterArgs) Then
                            ' Setting EnforceDelete before the delete call lets the delete go
                            ' ahead for rows that were already soft-deleted. The flag is not reset
                            ' afterwards, so it stays True on this instance for later calls.
                            Me.EnforceDelete = True
                            Dim iDelResult As IMethodResult = Me.DeleteRecordsByFilterArguments(iFilterArgs, False, True)
                            If iDelResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return iDelResult
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' Create the appropriate database update / create command.  Overridden in child class to add child class parameters.
    ''' </summary>
    ''' <param name="myDb">database class</param>
    ''' <param name="bIsInsert">Identifies if the record is an insert or update</param>
    ''' <returns>DBCommand used for the Save Record operation</returns>
    ''' <remarks></remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand
        ' The statement type follows mbIsNew, while bIsInsert only sets the direction of the
        ' timestamp parameter. SaveRecord passes mbIsNew for both, which keeps the two consistent.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sInsertSQL As New System.Text.StringBuilder
        ' The identity, CreatedDateTime and ConcurTimeStamp columns are left out of the list, so
        ' the database supplies them. The parameter names must match those added in
        ' SaveRecordDbCommandCreateAddParameters.
        sInsertSQL.Append("INSERT INTO [dbo].[SalesInvoiceLineBatchQuantities](")

        sInsertSQL.Append(SalesInvoiceLineBatchQuantities.DISPLAY_FIELDNAME)
        sInsertSQL.Append(", Quantity")
        sInsertSQL.Append(", DeletedDate")
        sInsertSQL.Append(", SalesInvoiceLineId")
        sInsertSQL.Append(") VALUES(")

        sInsertSQL.Append(" @BatchId")
        sInsertSQL.Append(", @Quantity")
        sInsertSQL.Append(", @DeletedDate")
        sInsertSQL.Append(", @SalesInvoiceLineId")

        ' The trailing SELECT copies the new identity into @ReturnId and the new row's
        ' ConcurTimeStamp into @ConcurTimeStamp. SaveRecord reads both output parameters after the
        ' batch runs.
        sInsertSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SalesInvoiceLineBatchQuantities] WHERE SalesInvoiceLineBatchQuantitiesId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sInsertSQL.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sUpdateSQL As New System.Text.StringBuilder
        sUpdateSQL.Append("UPDATE [dbo].[SalesInvoiceLineBatchQuantities] SET ")
        sUpdateSQL.Append(Me.SaveRecordUpdateSQLGet)

        ' Adding ConcurTimeStamp to the WHERE clause is what gives optimistic concurrency: a stale
        ' timestamp matches no row. The trailing SELECT then returns the fresh timestamp of the
        ' row that was written.
        sUpdateSQL.Append(" WHERE SalesInvoiceLineBatchQuantitiesId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sUpdateSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SalesInvoiceLineBatchQuantities] WHERE SalesInvoiceLineBatchQuantitiesId=@WhereId")

        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sUpdateSQL.ToString)
        ' The target row is chosen by OldId, the identity the object was last loaded or saved
        ' under, not by the current ID value. Changing ID alone does not change which row is
        ' updated.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' The parameters are the same for insert and update. SaveRecordUpdateSQLGet, which is not
        ' in this class, must refer to these same parameter names for the UPDATE to bind.
        myDb.AddInParameter(myDbCommand, SalesInvoiceLineBatchQuantities.DISPLAY_FIELDNAME, DbType.Int32, Me.BatchId)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Decimal, Me.Quantity)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "SalesInvoiceLineId", DbType.Int32, Me.SalesInvoiceLineId)


        Dim xPrm As System.Data.SqlClient.SqlParameter
        ' The cast to SqlCommand means the Database object has to produce SqlClient commands; with
        ' any other provider the cast throws InvalidCastException before the save runs.
        xPrm = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert, the timestamp is only read back. On update, the loaded value is sent for the
        ' WHERE match and then overwritten with the new value by the trailing SELECT.
        If bIsInsert Then
            xPrm.Direction = ParameterDirection.Output
        Else
            xPrm.Direction = ParameterDirection.InputOutput
            xPrm.Value = Me.ConcurTimeStamp
        End If
        ' @ReturnId is declared as an output for both statement types: the INSERT fills it from
        ' SCOPE_IDENTITY, the UPDATE from @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Validates the record.  Returns the Business Rule Validation errors
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
            ' The checks compare against 0 only. The -1 default that mDataTableInit gives BatchId
            ' and SalesInvoiceLineId is not 0, so these checks do not flag it.
            If Me.BatchId = 0 Then
                errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Batch must be specified."))
            End If

            ' Only a quantity of exactly 0 is rejected, so negative quantities pass this check.
            If Me.Quantity = 0 Then
                errors.Add(New ValidateRecordResult("Quantity", "Quantity must be specified."))
            End If

            If Me.SalesInvoiceLineId = 0 Then
                errors.Add(New ValidateRecordResult("SalesInvoiceLineId", "Sales Invoice Line must be specified."))
            End If


        Return errors
    End Function

    ''' <summary>
    ''' Validate the Record Using the Database.  Check the TimeStamp
    ''' </summary>
    ''' <param name="errors"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        ' The database check runs after the business-rule checks and appends its error to the same
        ' list, so both kinds of error come back together in one MethodResult.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
            Return
        End If
    End Sub

    ''' <summary>
    ''' Has Concurrent TimeStamp Value Been Changed
    ''' </summary>
    ''' <returns>returns true if the update record version has not been modified</returns>
    ''' <remarks></remarks>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        Dim oFilter As FilterArguments

        ' FieldNames.ConcurTimeStamp is a non-empty constant, so this class always goes on to the
        ' query. The early return only matters if that constant is emptied.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        oFilter = New FilterArguments()
        With oFilter
            .ClearFilterParameters()
            ' The match uses OldId and the timestamp currently held in the row, so it asks whether
            ' the loaded version is still the stored one.
            .Id = CType(OldId, Integer)
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(oFilter)
    End Function

    ''' <summary> Delete Current Data Record </summary>
    ''' <param name="value">Integer value that holds the Id</param>
    ''' <returns>IMethodResult Interface</returns>
    ''' <remarks></remarks>
    Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' Equals(0) is true only for a value that is an Integer 0, so a zero of another numeric
        ' type is not caught by this guard.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Unable to delete " & Me.ClassNameAsWords & " & record where SalesInvoiceLineBatchQuantitiesId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.WPF
                Dim mResult As New MethodResult
                ' Desktop clients pass EnforceDelete and ignoreWarnings straight to the provider,
                ' which makes all the decisions; this method only broadcasts the delete when the
                ' provider succeeds.
                If mSysArgs.DalvaVanProvider.DeleteRecord(CType(Me, IDataObject), value, ignoreWarnings, EnforceDelete, mResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    mResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mResult.Result = IMethodResult.MethodResultStatus.GeneralError
                End If
                Return mResult
            Case Else
                Dim IDeleteStatus As IMethodResult
                Dim qryFilter As FilterArguments

                Try
                    'Retrieve the Object to be Deleted.  This allows business logic or child delete logic to be executed.
                    IDeleteStatus = Me.OpenRecord(value)
                    ' Opening the record first loads DeletedDate. If the open succeeded and that
                    ' date is earlier than the server's current date, the record is treated as
                    ' already deleted and Success is returned without another delete.
                    ' EnforceDelete skips this shortcut.
                    If IDeleteStatus.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If IDeleteStatus.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return IDeleteStatus
                    End If

                    'Check if it is OK to Delete
                    'Perform any business logic to identify if the record is allowed to be deleted.
                    'Any deletion that violates FK constraints will automatically be disallowed by the data layer.
                    IDeleteStatus = DeleteRecordOK(value, True)
                    ' The call passes True for ignoreWarnings whatever the caller's ignoreWarnings
                    ' value, so only errors from DeleteRecordOK can stop the delete here.
                    If IDeleteStatus.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return IDeleteStatus
                    End If

                    'Delete Children Records - if required.
                    IDeleteStatus = Me.DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    ' DeleteChildren in this class always reports Success, so this check only
                    ' stops the delete when an override fails.
                    If IDeleteStatus.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return IDeleteStatus
                    End If

                    'Delete the Record
                    qryFilter = New FilterArguments
                    With qryFilter
                        .ClearFilterParameters()
                        .Id = CType(value, Integer)
                    End With
                    ' The delete command is built from an Id filter set after
                    ' ClearFilterParameters. Its affected-row count is not checked, so a row that
                    ' is already gone still leads to the success path.
                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(qryFilter)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using

                    ' Setting RecordIsDeleted before the audit and broadcast lets them see the
                    ' instance as deleted.
                    RecordIsDeleted = True

                    'lastly - log the deletion event
                    DeleteRecordAudit()

                    'broadcast the change
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    'return successful result to calling routine
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch SqlEx As SqlClient.SqlException

                    ' SQL Server error 547 is raised on a constraint conflict, and here it is
                    ' turned into the foreign-key message from CoreApplication. Any other SQL
                    ' error reports its raw message.
                    If SqlEx.Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(SqlEx.Message), SqlEx)
                    Else
                        Return New MethodResult("Error Deleting 'Sales Invoice Line Batch Quantities' Record: " & SqlEx.Message, SqlEx)
                    End If

                Catch ex As Exception
                    Return New MethodResult("Error Deleting 'Sales Invoice Line Batch Quantities' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Test if the record can be deleted.  Returns a MethodResult containing errors if delete cannot take place
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as Invalid and is changed to Success on the paths below. Desktop
        ' clients let the provider fill the error and warning messages.
        Dim result As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.Invalid)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.WPF
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(CType(Me, IDataObject), value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Invalid
                End If
                Return result
            Case Else
                Dim s As String = Me.ClassNameAsWords

                If Len(result.ErrorMessage) > 0 Then
                    Return result
                End If

                ' With ignoreWarnings set, a new Success result is returned at once, so the
                ' warning check below never runs for that call.
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                If Len(result.WarningMessage) > 0 Then
                    Return result
                End If

                'delete - no issues
                result.Result = IMethodResult.MethodResultStatus.Success
                Return result
        End Select
    End Function

    ''' <summary> Delete Multiple Records</summary>
    ''' <param name="ids">Integer value that holds the Ids</param>
    ''' <param name="ignoreWarnings">if True then delete regardless of any warning conditions.</param>
    ''' <returns>IMethodResult Interface</returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' A fresh instance is handed to the base helper to work on record by record. It is built
        ' from mSysArgs alone, with no transaction argument.
        Return DeleteRecordsByIds(New SalesInvoiceLineBatchQuantities(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary> Delete All Records (Danger!)</summary>
    ''' <returns>IMethodResult Interface</returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim qryFilter As New FilterArguments
        ' A new FilterArguments carries only the default DeletedDate parameter from its
        ' constructor, so which rows this removes depends on that default and on the base delete
        ' helper.
        Return DeleteRecordsByFilterArguments(qryFilter, False, False)
    End Function

    ''' <summary>This should be overridden if child records that need to be deleted exist.</summary>
    ''' <param name="value">Integer value that holds the Id</param>
    ''' <returns>A IMethodResult object.  If success, the Result of the method should be MethodResultStatus.Sucesss.  Any other value will cause the main delete to be aborted.</returns>
    ''' <remarks></remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' This class defines no child records, so the body only reports Success. The try block
        ' gives overrides a place to return an error result instead of throwing.
        Try
            'The returned status object should be checked to verify success.
            'If successful, the main record delete may continue.
            'On Failure, the main record delete must be aborted and an error returned.

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Sales Invoice Line Batch Quantities", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim oFilter As New FilterArguments

        ' The FilterArguments constructor adds a default DeletedDate parameter. When EnforceDelete
        ' is set, ClearFilterParameters is called first, so the key filter set by the caller is
        ' the only condition that follows.
        If EnforceDelete Then
            oFilter.ClearFilterParameters()
        End If

        Return oFilter
    End Function

    Public Function DeleteRecordsByBatchId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim qryFilter As FilterArguments = GetDeleteFilterArguments()
        ' Deletes every row for one batch through the shared filter path. Whether rows that are
        ' already soft-deleted are included depends on EnforceDelete, as set up in
        ' GetDeleteFilterArguments.
        qryFilter.BatchId = value
        Return DeleteRecordsByFilterArguments(qryFilter, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsBySalesInvoiceLineId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim qryFilter As FilterArguments = GetDeleteFilterArguments()
        qryFilter.SalesInvoiceLineId = value
        Return DeleteRecordsByFilterArguments(qryFilter, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary> Reinstate a Record that has previously been marked as deleted. (Set the Deleted Date Value to Nulls</summary>
    ''' <param name="value">Integer value that holds the Id</param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        Dim mDeletedDate As DateTime
        Dim mResult As IMethodResult
        Dim oBusinessClass As SalesInvoiceLineBatchQuantities

        ' A separate instance does the reactivation, so the record held in this instance is not
        ' changed. The open and save failures are raised as ApplicationException rather than
        ' returned.
        If FieldNames.DeletedDate.Length = 0 Then Return
        oBusinessClass = New SalesInvoiceLineBatchQuantities(mSysArgs, mDbTransaction)
        mResult = oBusinessClass.OpenRecord(value)
        If mResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(mResult.ErrorMessage)
        End If
        ' The date passed on to the children is one minute before the stored DeletedDate. For
        ' example, a record deleted at 10:30 passes 10:29.
        mDeletedDate = oBusinessClass.DeletedDate.AddMinutes(-1)
        ' Assigning EmptyDateValue also clears RecordIsDeleted through the DeletedDate setter, and
        ' the save then writes the cleared date back to the row.
        oBusinessClass.DeletedDate = Constants.EmptyDateValue
        mResult = oBusinessClass.SaveRecord()
        If mResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(mResult.ErrorMessage)
        End If

        'reactive the children as well.
        ReActivateChildRecords(value, mDeletedDate)
    End Sub

    ''' <summary>
    ''' Nothing is reactivated here; the signature exists for classes that have children to restore
    ''' with the date passed from ReActivateRecord.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
        'This method is used to reactivate child records that have
        'not been reactivated by their containers.
    End Sub

#End Region 'Methods


#Region " Fetch Methods "

    Public Function SalesInvoiceLineBatchQuantitiess() As IQueryable(Of SalesInvoiceLineBatchQuantities)
        ' Starts from a new FilterArguments, so the default DeletedDate parameter from its
        ' constructor applies.
        Return SalesInvoiceLineBatchQuantitiess(New FilterArguments)
    End Function
    Private Function SalesInvoiceLineBatchQuantitiess(ByVal filterArgs As IFilterArguments) As IQueryable(Of SalesInvoiceLineBatchQuantities)
        Dim mDataTable As DataTable
        Dim mS As SalesInvoiceLineBatchQuantities
        Dim mArray As New List(Of SalesInvoiceLineBatchQuantities)
        ' The column order matches GetOpenRecordSelect and mDataTableInit, so OpenRecordByDataRow
        ' receives rows shaped like its own table.
        Dim sSQLSelect As String = "SELECT  SalesInvoiceLineBatchQuantitiesId, BatchId, Quantity, DeletedDate, CreatedDateTime, ConcurTimeStamp, SalesInvoiceLineId FROM [dbo].[SalesInvoiceLineBatchQuantities]"
        Dim sSQLFilter As String = String.Empty
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQLSelect, sSQLFilter)
            mDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        ' Each result row becomes its own instance sharing this object's system arguments and
        ' transaction. No lazy Batch or SalesInvoiceLine is loaded until a caller reads it.
        For Each mDataRow As DataRow In mDataTable.Rows
            mS = New SalesInvoiceLineBatchQuantities(mSysArgs, mDbTransaction)
            mS.OpenRecordByDataRow(mDataRow)
            mArray.Add(mS)
        Next
        ' The list is copied to an array and wrapped with AsQueryable. Later LINQ operators run in
        ' memory over the loaded instances and issue no new SQL.
        Return mArray.ToArray.AsQueryable
    End Function

#End Region ' Fetch Methods

#Region " List Methods "

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        ' Uses a new FilterArguments, so the default DeletedDate parameter applies.
        Return ListAsDataTable(New FilterArguments)
    End Function
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim mSQLSelect As String
        Dim mSQLSort As String
        Dim mSQLxFilter As String
        Dim mSQLFilter As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.WPF
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(CType(Me, IDataObject), filterArgs)
            Case Else

                ' Only an empty OptionalStringArgument is supported. Any other value throws
                ' SystemException before a query is built, which keeps every caller on the
                ' LIST_SQL shape.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        mSQLSelect = LIST_SQL
                        mSQLSort = LIST_SQL_ORDER_BY
                        mSQLxFilter = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE text comes from the filter's parameters and goes to CreateCommand
                ' together with the fixed SELECT and ORDER BY.
                mSQLFilter = CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, mSQLSelect, mSQLFilter, mSQLSort, mSQLxFilter)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim sSQLSelect As String
        Dim sSQLxOrderBy As String
        Dim sSQLxFilter As String
        Dim sSQLFilter As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSQLxFilter = ""
                sSQLxOrderBy = ""
                ' The LEFT OUTER JOIN keeps rows whose BatchId has no matching Batch row; for
                ' those rows the [Batch] column is NULL.
                sSQLSelect = "SELECT  [dbo].[SalesInvoiceLineBatchQuantities].SalesInvoiceLineBatchQuantitiesId As [ID], [dbo].[Batch].BatchCode AS [Batch] FROM [dbo].[SalesInvoiceLineBatchQuantities]  LEFT OUTER JOIN [dbo].[Batch] ON [dbo].[SalesInvoiceLineBatchQuantities].BatchId = [dbo].[Batch].BatchId"
                sSQLxOrderBy = " ORDER BY dbo.Batch.BatchCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sSQLFilter = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sSQLSelect, sSQLFilter, sSQLxOrderBy, sSQLxFilter)
    End Function

    '''<summary>Is Record Unique</summary>
    '''<param name="datTable">DataTable that will be tested.</param>
    '''<param name="row">DataRow to be tested.</param>
    '''<returns>Boolean result indicating uniqueness status of arguments tested</returns>
    '''<remarks></remarks>
    ''' <exception cref="ApplicationException">If supplied data row contains a primary key value then the routine throws an ApplicationException; use this routine to test for uniqueness test BEFORE record is saved</exception>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' An empty field array is passed to GetMappedFieldNames, and the fields it returns decide
        ' which columns IsRecordUniqueInDataTable compares.
        Dim mFields As String() = {}
        mFields = GetMappedFieldNames(mFields)
        Return IsRecordUniqueInDataTable(datTable, row, mFields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Return FetchList(filterArgs, String.Empty)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        Dim sSQLSelect As String
        Dim sSQLxOrderBy As String
        Dim sSQLxFilter As String
        Dim sSQLFilter As String
        ' A null filter is replaced by a new FilterArguments, so the default DeletedDate parameter
        ' applies and the OptionalStringArgument check below does not fail on null.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Both joins are INNER, so rows whose Batch or SalesInvoiceLine is missing are
                ' left out of this list, unlike the combo list. The [Sales Invoice Line] column
                ' holds the line's SalesInvoiceID.
                sSQLSelect = "SELECT [dbo].[SalesInvoiceLineBatchQuantities].SalesInvoiceLineBatchQuantitiesId AS [ID], [dbo].[Batch].BatchId, [dbo].[Batch].BatchCode AS [Batch], [dbo].[SalesInvoiceLineBatchQuantities].Quantity AS [Quantity], [dbo].[SalesInvoiceLineBatchQuantities].DeletedDate AS [Deleted Date], [dbo].[SalesInvoiceLineBatchQuantities].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[SalesInvoiceLine].SalesInvoiceLineID, [dbo].[SalesInvoiceLine].SalesInvoiceID AS [Sales Invoice Line] FROM [dbo].[SalesInvoiceLineBatchQuantities]  INNER JOIN dbo.[Batch] ON [dbo].[SalesInvoiceLineBatchQuantities].[BatchId] = dbo.[Batch].[BatchId] INNER JOIN dbo.[SalesInvoiceLine] ON [dbo].[SalesInvoiceLineBatchQuantities].[SalesInvoiceLineId] = dbo.[SalesInvoiceLine].[SalesInvoiceLineID]"
                sSQLxOrderBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sSQLFilter = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sSQLSelect, sSQLFilter, orderBySql, sSQLxOrderBy)
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.WPF
                Return mSysArgs.DalvaVanProvider.FetchDataSet(CType(Me, IDataObject), fetchName, filterArgs)
            Case Else
                ' No fetch names are defined for non-desktop clients, so every call on that path
                ' throws SystemException naming the requested fetch.
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.WPF
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        ' No method names are defined for non-desktop clients, so this path always
                        ' returns False with the name in errmsg.
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function


    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.WPF
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Function ListAsSalesInvoiceLineBatchQuantitiess() As List(Of SalesInvoiceLineBatchQuantities)
        ' Passes Nothing, not a new FilterArguments, so unlike the queryable overload this call
        ' does not get the default DeletedDate parameter from a FilterArguments constructor.
        Return ListAsSalesInvoiceLineBatchQuantitiess(Nothing)
    End Function
    Private Function ListAsSalesInvoiceLineBatchQuantitiess(ByVal filterArgs As IFilterArguments) As List(Of SalesInvoiceLineBatchQuantities)
        Dim mDataTable As DataTable
        Dim mS As SalesInvoiceLineBatchQuantities
        Dim mArray As New List(Of SalesInvoiceLineBatchQuantities)
        Dim sSQLSelect As String = "SELECT  SalesInvoiceLineBatchQuantitiesId, BatchId, Quantity, DeletedDate, CreatedDateTime, ConcurTimeStamp, SalesInvoiceLineId FROM [dbo].[SalesInvoiceLineBatchQuantities]"
        Dim sSQLFilter As String = String.Empty
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQLSelect, sSQLFilter)
            mDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each mDataRow As DataRow In mDataTable.Rows
            mS = New SalesInvoiceLineBatchQuantities(mSysArgs, mDbTransaction)
            mS.OpenRecordByDataRow(mDataRow)
            mArray.Add(mS)
        Next
        Return mArray
    End Function


    Public Function SalesInvoiceLineBatchQuantitiessByBatchId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of SalesInvoiceLineBatchQuantities)
        Dim oFilterArgs As New FilterArguments
        ' Each ...ByBatchId method pairs a DeletedDate >= condition with the batch key. Passing
        ' the value from ReActivateRecord, for example, limits the result to rows deleted at or
        ' after that time.
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.BatchId = value
        Return SalesInvoiceLineBatchQuantitiess(oFilterArgs)
    End Function
    Public Function ListAsDataTableByBatchId(ByVal value As Integer, deletedDate As DateTime) As System.Data.DataTable
        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.BatchId = value
        Return ListAsDataTable(oFilterArgs)
    End Function
    Public Function ListAsSalesInvoiceLineBatchQuantitiessByBatchId(ByVal value As Integer, deletedDate As DateTime) As List(Of SalesInvoiceLineBatchQuantities)
        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.BatchId = value
        Return ListAsSalesInvoiceLineBatchQuantitiess(oFilterArgs)
    End Function
    Public Function FetchListForComboControlByBatchId(ByVal value As Integer, deletedDate As DateTime) As System.Data.DataTable
        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.BatchId = value
        Return FetchListForComboControl(oFilterArgs)
    End Function
    Public Function SalesInvoiceLineBatchQuantitiessByDeletedDate(ByVal value As DateTime) As IQueryable(Of SalesInvoiceLineBatchQuantities)
        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = value
        Return SalesInvoiceLineBatchQuantitiess(oFilterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(oFilterArgs)
    End Function
    Public Function ListAsSalesInvoiceLineBatchQuantitiessByDeletedDate(ByVal value As DateTime) As List(Of SalesInvoiceLineBatchQuantities)
        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = value
        Return ListAsSalesInvoiceLineBatchQuantitiess(oFilterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(oFilterArgs)
    End Function
    Public Function SalesInvoiceLineBatchQuantitiessBySalesInvoiceLineId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of SalesInvoiceLineBatchQuantities)
        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.SalesInvoiceLineId = value
        Return SalesInvoiceLineBatchQuantitiess(oFilterArgs)
    End Function
    Public Function ListAsDataTableBySalesInvoiceLineId(ByVal value As Integer, deletedDate As DateTime) As System.Data.DataTable
        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.SalesInvoiceLineId = value
        Return ListAsDataTable(oFilterArgs)
    End Function
    Public Function ListAsSalesInvoiceLineBatchQuantitiessBySalesInvoiceLineId(ByVal value As Integer, deletedDate As DateTime) As List(Of SalesInvoiceLineBatchQuantities)
        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.SalesInvoiceLineId = value
        Return ListAsSalesInvoiceLineBatchQuantitiess(oFilterArgs)
    End Function
    Public Function FetchListForComboControlBySalesInvoiceLineId(ByVal value As Integer, deletedDate As DateTime) As System.Data.DataTable
        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.SalesInvoiceLineId = value
        Return FetchListForComboControl(oFilterArgs)
    End Function

#End Region 'List Methods

#Region "Helper Methods"

    ''' <summary>
    ''' The count uses the same DeletedDate &gt;= and BatchId conditions as the ByBatchId list
    ''' methods, so for the same arguments it agrees with their row counts.
    ''' </summary>
    Public Function RecordCountByBatchId(ByVal value As Integer, deletedDate As DateTime) As Integer
        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.BatchId = value
        Return RecordCount(oFilterArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = value
        Return RecordCount(oFilterArgs)
    End Function
    Public Function RecordCountBySalesInvoiceLineId(ByVal value As Integer, deletedDate As DateTime) As Integer
        Dim oFilterArgs As New FilterArguments
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.SalesInvoiceLineId = value
        Return RecordCount(oFilterArgs)
    End Function

#End Region 'Helper Methods

#Region "Constructors"

    ''' <summary> Constructor</summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary> Constructor</summary>
    ''' <param name="sysArgs">ISystemArguments interface.  See Interfaces.ISystemArguments</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary> Constructor</summary>
    ''' <param name="transaction">db transaction.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary> Constructor</summary>
    ''' <param name="sysArgs">ISystemArguments interface.  See Interfaces.ISystemArguments</param>
    ''' <param name="transaction">db transaction.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>This method is used to initialize new instances of class.  Do NOT create instance of systemArguments
    ''' or database class; PASS from New Instance to minimize database connections</summary>
    ''' <param name="sysArgs">ISystemArguments interface</param>
    ''' <param name="transaction">database transaction</param>
    ''' <remarks></remarks>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        ' ClassNameAsWords feeds the error texts built in this class, such as the failed-open and
        ' delete messages. UsesDeletedDate marks this class as keeping deleted rows through its
        ' DeletedDate column.
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = SalesInvoiceLineBatchQuantities.ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region 'Constructors

#Region "Overrides"
    ''' <summary>
    ''' This must list the same columns, in the same order, as FieldNames.OpenRecordSelect and the
    ''' fetch queries.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  SalesInvoiceLineBatchQuantitiesId, BatchId, Quantity, DeletedDate, CreatedDateTime, ConcurTimeStamp, SalesInvoiceLineId FROM [dbo].[SalesInvoiceLineBatchQuantities]"
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' A missing row is created first, then filled from the dictionary. Identity state is
            ' derived from what was just loaded, so the caller does not set it separately.
            If mDataRow Is Nothing Then Me.NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' An identity of 0 marks the loaded data as unsaved, so the next save inserts. Any
            ' other value makes it an update against OldId, which was just set to that same
            ' identity.
            mbIsNew = (CInt(mDataRow("SalesInvoiceLineBatchQuantitiesId")) = 0)
            ' RecordIsDeleted is recomputed from DeletedDate, using the same rule as the
            ' DeletedDate setter.
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        Dim myColumn As DataColumn
        ' Column names, types and defaults here are what AddNew rows start with. The -1 defaults
        ' for the two foreign keys are the "not chosen" marker read by the lazy Batch and
        ' SalesInvoiceLine properties.
        mDataTable = New DataTable

        With mDataTable
            myColumn = New DataColumn("SalesInvoiceLineBatchQuantitiesId", Type.GetType("System.Int32"))
            myColumn.DefaultValue = 0
            .Columns.Add(myColumn)

            myColumn = New DataColumn(DISPLAY_FIELDNAME, Type.GetType("System.Int32"))
            myColumn.DefaultValue = -1
            .Columns.Add(myColumn)

            myColumn = New DataColumn("Quantity", Type.GetType("System.Decimal"))
            myColumn.DefaultValue = 0
            .Columns.Add(myColumn)

            myColumn = New DataColumn("DeletedDate", Type.GetType("System.DateTime"))
            ' Defaulting to EmptyDateValue means a new row starts as not deleted, which matches
            ' the RecordIsDeleted rule used by the DeletedDate setter and the RecordData setter.
            myColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(myColumn)

            myColumn = New DataColumn("CreatedDateTime", Type.GetType("System.DateTime"))
            .Columns.Add(myColumn)

            myColumn = New DataColumn("ConcurTimeStamp", Type.GetType("System.Byte[]"))
            myColumn.DefaultValue = Nothing
            .Columns.Add(myColumn)

            myColumn = New DataColumn("SalesInvoiceLineId", Type.GetType("System.Int32"))
            myColumn.DefaultValue = -1
            .Columns.Add(myColumn)

        End With
    End Sub

#End Region

#Region "Filter Arguments"

    ''' <summary>
    ''' Each property writes one condition through SetFilter, keyed by TABLE_NAME and column, with
    ''' the optional arithOperator defaulting to "=". The ...RangeSet methods set a from/to range on
    ''' a date column.
    ''' </summary>
    Public Class FilterArguments : Inherits BaseFilterArguments
        ''' <summary>
        ''' Indexed by operator, so oFilter.Id("&gt;") = 10 sets a greater-than condition, while
        ''' plain .Id = 10 uses "=".
        ''' </summary>
        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(SalesInvoiceLineBatchQuantities.TABLE_NAME, "SalesInvoiceLineBatchQuantitiesId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(SalesInvoiceLineBatchQuantities.TABLE_NAME, "SalesInvoiceLineBatchQuantitiesId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property [BatchId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(SalesInvoiceLineBatchQuantities.TABLE_NAME, SalesInvoiceLineBatchQuantities.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(SalesInvoiceLineBatchQuantities.TABLE_NAME, SalesInvoiceLineBatchQuantities.DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property [Quantity](Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(SalesInvoiceLineBatchQuantities.TABLE_NAME, "Quantity", 0)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(SalesInvoiceLineBatchQuantities.TABLE_NAME, "Quantity", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        Public Property [DeletedDate](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(SalesInvoiceLineBatchQuantities.TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(SalesInvoiceLineBatchQuantities.TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets DeletedDate between fromDate and toDate through SetDateRange, for callers that need
        ''' a bounded period rather than the single "&gt;=" bound used by the ...ByDeletedDate
        ''' methods.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(SalesInvoiceLineBatchQuantities.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(SalesInvoiceLineBatchQuantities.TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(SalesInvoiceLineBatchQuantities.TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(SalesInvoiceLineBatchQuantities.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(SalesInvoiceLineBatchQuantities.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(SalesInvoiceLineBatchQuantities.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property

        Public Property [SalesInvoiceLineId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(SalesInvoiceLineBatchQuantities.TABLE_NAME, "SalesInvoiceLineId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(SalesInvoiceLineBatchQuantities.TABLE_NAME, "SalesInvoiceLineId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Sub New()
            MyBase.New()
            ' Every new filter starts with the default DeletedDate parameter. Methods here that
            ' need other behaviour either call ClearFilterParameters or add their own
            ' DeletedDate(">=") condition.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class

#End Region

#Region "Field Names"

    ''' <summary>Field Names As Shared String constants</summary>
    ''' <remarks></remarks>
    Public Class FieldNames
#Region "Constants"

        ''' <summary>
        ''' Id and SalesInvoiceLineBatchQuantitiesId name the same primary key column, so either
        ''' constant can be used.
        ''' </summary>
        Public Const [Id] As String = "SalesInvoiceLineBatchQuantitiesId"
        Public Const [SalesInvoiceLineBatchQuantitiesId] As String = "SalesInvoiceLineBatchQuantitiesId"
        Public Const [BatchId] As String = "BatchId"
        Public Const [Quantity] As String = "Quantity"
        Public Const [DeletedDate] As String = "DeletedDate"
        Public Const [CreatedDateTime] As String = "CreatedDateTime"
        Public Const [ConcurTimeStamp] As String = "ConcurTimeStamp"
        Public Const [SalesInvoiceLineId] As String = "SalesInvoiceLineId"
        Public Const OpenRecordSelect As String = "SELECT  SalesInvoiceLineBatchQuantitiesId, BatchId, Quantity, DeletedDate, CreatedDateTime, ConcurTimeStamp, SalesInvoiceLineId FROM [dbo].[SalesInvoiceLineBatchQuantities]"

#End Region

        Shared Function ToArray() As String()
            ' The array order matches the column order in mDataTableInit and the SELECT
            ' statements. InitDataRow and GetFieldNames rely on it, so a new column must be added
            ' in all of these places.
            Return New String() {"SalesInvoiceLineBatchQuantitiesId", SalesInvoiceLineBatchQuantities.FieldNames.BatchId, SalesInvoiceLineBatchQuantities.FieldNames.Quantity, SalesInvoiceLineBatchQuantities.FieldNames.DeletedDate, SalesInvoiceLineBatchQuantities.FieldNames.CreatedDateTime, SalesInvoiceLineBatchQuantities.FieldNames.ConcurTimeStamp, SalesInvoiceLineBatchQuantities.FieldNames.SalesInvoiceLineId}
        End Function


        Sub New()
        End Sub

    End Class


#End Region

End Class
