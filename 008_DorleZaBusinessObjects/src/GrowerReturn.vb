' Maps one row of the [dbo].[GrowerReturn] table onto a business object derived from
' BaseBusinessClass. The row's values live in a single DataRow, mDataRow, and every typed property
' reads and writes it. For RadFoxDb and RadFoxOra clients, saving, deleting, listing and generic
' operations are handed to mSysArgs.DalvaVanProvider. For every other client the class builds its
' own parameterised SQL and runs it through Torvovia.Core.Data on mDb inside mDbTransaction. A
' direct-SQL save runs ValidateRecord and a timestamp check, then an INSERT, or an UPDATE guarded
' by ConcurTimeStamp, which returns the id and new timestamp through output parameters; audit,
' AcceptChanges and an optional broadcast follow. The nested FilterArguments type builds the
' conditions shared by the open, list, count and delete methods, and FieldNames keeps the column
' names in one order.
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.CompilerServices
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Runtime
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Collections.Generic
Imports Torvovia.Interfaces
Imports Torvovia.Core

''' <summary>
''' Persists grower returns. Every stored value sits in mDataRow, whose columns and defaults come
''' from mDataTableInit, and AddNew or RecordData replace that row as a whole.
''' </summary>
<DataContract()> Public Class GrowerReturn
    Inherits BaseBusinessClass
    Public Const DISPLAY_FIELDNAME As String = "OrderId"

    Public Const ClassNameToText As String = "Grower Return"

    Public Const TABLE_NAME As String = "[dbo].[GrowerReturn]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase when IsTimeStampCurrent
    ''' reports that the stored row version no longer matches the one this object holds.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Default query for ListAsDataTable when OptionalStringArgument is empty. OrderId is aliased
    ''' [Order] so a list shows it under that heading, and LIST_SQL_ORDER_BY sorts on the same
    ''' column.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT GrowerReturnId, OrderId As [Order] FROM [dbo].[GrowerReturn]"

    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY OrderId"

    ''' <summary>
    ''' Returns this class's nested FilterArguments, so callers of the base class get the typed
    ''' column properties and the default DeletedDate parameter that its constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property name used in a filter expression into its column name. ID maps to
    ''' GrowerReturnId and the other names map to columns of the same name. The navigation
    ''' properties Order, OrderLine and Supplier, and any unknown name, reach Case Else and raise
    ''' NotSupportedException, so a new persisted property needs its own case here before it can be
    ''' filtered on.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim fieldName As String
        Select Case m.Name
            Case "ID"
                fieldName = FieldNames.GrowerReturnId
            Case "OrderId"
                fieldName = FieldNames.OrderId
            Case "OrderLineId"
                fieldName = FieldNames.OrderLineId
            Case "Quantity"
                fieldName = FieldNames.Quantity
            Case "UnitPrice"
                fieldName = FieldNames.UnitPrice
            Case "PaymentDate"
                fieldName = FieldNames.PaymentDate
            Case "Exported"
                fieldName = FieldNames.Exported
            Case "DeletedDate"
                fieldName = FieldNames.DeletedDate
            Case "CreatedDateTime"
                fieldName = FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                fieldName = FieldNames.ConcurTimeStamp
            Case "SupplierId"
                fieldName = FieldNames.SupplierId
            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
        Return fieldName
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' ToString and UniqueDescription both come down to the OrderId as text, so two returns on
    ''' order 42 both print "42".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim s As New StringBuilder
            If s.Length > 0 Then
                s.Append(", ")
            End If
            ' An order that has not been set prints "-1", the column default that mDataTableInit
            ' gives OrderId.
            s.Append(OrderId.ToString)
            Return s.ToString
        End Get
    End Property

    ''' <summary>
    ''' Empty string: no column is named as the find member for this type.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember are both GrowerReturnId, while DisplayMember is OrderId,
    ''' so a bound list stores the return id and shows the order id.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.GrowerReturnId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.GrowerReturnId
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
    ''' Reads the id from the GrowerReturnId column. DBNull reads as 0, the value that OpenRecord
    ''' and DeleteRecord treat as "no id given". Setting Nothing or DBNull stores DBNull.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow(FieldNames.GrowerReturnId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.GrowerReturnId)
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.GrowerReturnId) = DBNull.Value
            Else
                mDataRow(FieldNames.GrowerReturnId) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The attributes supply the display name, a Required check, a list-filter flag and the
    ''' DDLOrders editor hint. The value is the OrderId column, which holds -1 until it is set.
    ''' </summary>
    <ComponentModel.DisplayName("Order"),
    RadPropertyKey(GrowerReturn.TABLE_NAME, "OrderId"),
    ComponentModel.DataAnnotations.Required(ErrorMessage:="Order is required"),
    Torvovia.Interfaces.RadListFilter(True, 0),
    ComponentModel.DataAnnotations.UIHint("DDLOrders")>
    Public Property OrderId As Integer
        Get
            ' CType to Integer throws InvalidCastException on DBNull. The -1 column default keeps
            ' a row made by AddNew readable before any order is assigned.
            Return CType(mDataRow(FieldNames.OrderId), Integer)
        End Get
        Set(value As Integer)
            mDataRow(FieldNames.OrderId) = value
        End Set
    End Property

    ''' <summary>
    ''' Cached related Order. It is built with this object's mSysArgs and mDbTransaction, so its
    ''' lookups run inside the same transaction as this record.
    ''' </summary>
    Dim _order As Order
    ''' <summary>
    ''' Loads the Order matching OrderId on first use and keeps it in step after that. Each read
    ''' compares the cached order's ID with OrderId. If they differ, the order is reopened, or
    ''' blanked with AddNew when OrderId is the unset value -1. For example, after OrderId changes
    ''' from 5 to 8, the next read calls OpenRecord(8).
    ''' </summary>
    Public ReadOnly Property Order As Order
        Get
            If _order Is Nothing Then
                _order = New Order(mSysArgs, mDbTransaction)
                _order.AddNew()
            End If
            With _order
                If CInt(.ID) <> Me.OrderId Then
                    If Me.OrderId = -1 Then
                        .AddNew()
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult
                        result = .OpenRecord(Me.OrderId)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                            ' The cache is cleared before throwing so the next read starts fresh.
                            ' The With block still holds the failed instance, so .ClassNameAsWords
                            ' in the message is read from that instance after the field is set to
                            ' Nothing.
                            _order = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _order
        End Get
    End Property

    <ComponentModel.DisplayName("Order Line"),
    RadPropertyKey(GrowerReturn.TABLE_NAME, "OrderLineId"),
    ComponentModel.DataAnnotations.Required(ErrorMessage:="Order Line is required"),
    Torvovia.Interfaces.RadListFilter(True, 0),
    ComponentModel.DataAnnotations.UIHint("DDLOrderLines")>
    Public Property OrderLineId As Integer
    Get
        Return CType(mDataRow(FieldNames.OrderLineId), Integer)
    End Get
    Set(value As Integer)
        mDataRow(FieldNames.OrderLineId) = value
    End Set
    End Property

    Dim _orderLine As OrderLine
    ''' <summary>
    ''' Same lazy, self-syncing pattern as Order, keyed on OrderLineId.
    ''' ValidateOrderLineGrowerQuantity reads DispatchedPacks through this property, so that check
    ''' opens the order line inside this object's transaction.
    ''' </summary>
    Public ReadOnly Property OrderLine As OrderLine
        Get
            If _orderLine Is Nothing Then
                _orderLine = New OrderLine(mSysArgs, mDbTransaction)
                _orderLine.AddNew()
            End If
            With _orderLine
                If CInt(.ID) <> Me.OrderLineId Then
                    If Me.OrderLineId = -1 Then
                        .AddNew()
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult
                        result = .OpenRecord(Me.OrderLineId)
                        ' A failed open discards the cached line and throws ApplicationException
                        ' carrying the OpenRecord error text. When this happens inside
                        ' ValidateOrderLineGrowerQuantity, the exception is caught there and
                        ' reported as a Quantity error.
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                            _orderLine = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _orderLine
        End Get
    End Property

    <ComponentModel.DisplayName("Quantity"),
    RadPropertyKey(GrowerReturn.TABLE_NAME, "Quantity"),
    ComponentModel.DataAnnotations.Required(ErrorMessage:="Quantity is required")>
    Public Property Quantity As Integer
    Get
        ' Int32 column, default 0. CreateOrderLineGrowerReturn adds to this value with +=, so a
        ' found return accumulates quantity and a new one starts from 0.
        Return CType(mDataRow(FieldNames.Quantity), Integer)
    End Get
    Set(value As Integer)
        mDataRow(FieldNames.Quantity) = value
    End Set
    End Property

    <ComponentModel.DisplayName("Unit Price"),
    RadPropertyKey(GrowerReturn.TABLE_NAME, "UnitPrice"),
    ComponentModel.DataAnnotations.Required(ErrorMessage:="Unit Price is required"),
    ComponentModel.DataAnnotations.StringLength(12)>
    Public Property UnitPrice As Decimal
    Get
        ' Decimal column, default 0. ValidateRecord rejects values of zero or below, so a new
        ' record cannot be saved until a price is set.
        Return CType(mDataRow(FieldNames.UnitPrice), Decimal)
    End Get
    Set(value As Decimal)
        mDataRow(FieldNames.UnitPrice) = value
    End Set
    End Property

    <ComponentModel.DisplayName("Payment Date"),
    RadPropertyKey(GrowerReturn.TABLE_NAME, "PaymentDate"),
    ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
    ComponentModel.DataAnnotations.Required(ErrorMessage:="Payment Date is required")>
    Public Property PaymentDate As DateTime
    Get
        ' The column defaults to EmptyDateValue, which ValidateRecord treats as "Payment Date must
        ' be specified". CreateOrderLineGrowerReturn matches on this date over a whole day, not on
        ' its exact time.
        Return CType(mDataRow(FieldNames.PaymentDate), DateTime)
    End Get
    Set(value As DateTime)
        mDataRow(FieldNames.PaymentDate) = value
    End Set
    End Property

    <ComponentModel.DisplayName("Exported"),
    RadPropertyKey(GrowerReturn.TABLE_NAME, "Exported"),
    ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property Exported As Boolean
    Get
        ' Once True, DeleteRecord refuses to delete the return, and CreateOrderLineGrowerReturn no
        ' longer merges new quantities into it because its filter requires Exported = False.
        Return CType(mDataRow(FieldNames.Exported), Boolean)
    End Get
    Set(value As Boolean)
        mDataRow(FieldNames.Exported) = value
    End Set
    End Property

    <ComponentModel.DisplayName("Deleted Date"),
    RadPropertyKey(GrowerReturn.TABLE_NAME, "DeletedDate"),
    ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As DateTime
    Get
        Return CType(mDataRow(FieldNames.DeletedDate), DateTime)
    End Get
    Set(value As DateTime)
        ' Nothing for a DateTime is DateTime.MinValue, so clearing the date stores EmptyDateValue
        ' instead. RecordIsDeleted then follows the stored value: any other date marks the record
        ' deleted, and clearing it marks the record live again.
        If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue
        RecordIsDeleted = (Not value = Torvovia.Interfaces.Constants.EmptyDateValue)
        mDataRow(FieldNames.DeletedDate) = value
    End Set
    End Property

    <ComponentModel.DisplayName("Created Date Time"),
    RadPropertyKey(GrowerReturn.TABLE_NAME, "CreatedDateTime"),
    ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As DateTime
    Get
        ' AddNew stamps this column with Date.Now. The column is not in the INSERT column list, so
        ' this class never writes it. A DBNull value reads as CDate(Nothing), which is
        ' DateTime.MinValue.
        If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
            Return CDate(Nothing)
        Else
            Return CDate(mDataRow(FieldNames.CreatedDateTime))
        End If
    End Get
    End Property

    <ComponentModel.DisplayName("Concur Time Stamp"),
    RadPropertyKey(GrowerReturn.TABLE_NAME, "ConcurTimeStamp"),
    ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' Row-version bytes. Each direct-SQL save refreshes them from the @ConcurTimeStamp
            ' output parameter, and an update sends them back so its WHERE clause matches only the
            ' version this object last read. DBNull reads as Nothing.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    <ComponentModel.DisplayName("Supplier"),
    RadPropertyKey(GrowerReturn.TABLE_NAME, "SupplierId"),
    ComponentModel.DataAnnotations.Required(ErrorMessage:="Supplier is required"),
    Torvovia.Interfaces.RadListFilter(True, 0),
    ComponentModel.DataAnnotations.UIHint("DDLSuppliers")>
    Public Property SupplierId As Integer
    Get
        ' Same -1 "unset" default as OrderId. ValidateRecord and ValidateOrderLineGrowerQuantity
        ' both use this value, the latter to pick the dispatched packs and other returns of this
        ' supplier.
        Return CType(mDataRow(FieldNames.SupplierId), Integer)
    End Get
    Set(value As Integer)
        mDataRow(FieldNames.SupplierId) = value
    End Set
    End Property

    Dim _supplier As Supplier
    ''' <summary>
    ''' Same lazy, self-syncing pattern as Order, keyed on SupplierId. On failure the cache is
    ''' cleared and an ApplicationException is thrown.
    ''' </summary>
    Public ReadOnly Property Supplier As Supplier
        Get
            If _supplier Is Nothing Then
                _supplier = New Supplier(mSysArgs, mDbTransaction)
                _supplier.AddNew()
            End If
            With _supplier
                If CInt(.ID) <> Me.SupplierId Then
                    If Me.SupplierId = -1 Then
                        .AddNew()
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult
                        result = .OpenRecord(Me.SupplierId)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                            _supplier = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _supplier
        End Get
    End Property


    ''' <summary>
    ''' Resets the object for an insert: mbIsNew is True, OldId is 0 and RecordIsDeleted is False.
    ''' The new row carries the mDataTableInit defaults: id 0, foreign keys -1, quantity and price
    ''' 0, Exported False and PaymentDate EmptyDateValue. The cached Order, OrderLine and Supplier
    ''' are not cleared, but they resync on their next read because their IDs no longer match.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()

        ' CreatedDateTime has no column default, so it is set here. DeletedDate is written again
        ' as EmptyDateValue so a new record always starts live.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. All other values stay in mDataRow, the id
    ''' becomes 0, and mbIsNew makes the next SaveRecord run the INSERT, which receives a new id
    ''' from SCOPE_IDENTITY.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.GrowerReturnId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Checks by id through the filter overload. A DBNull value answers False without a query. Any
    ''' other value goes through CInt, so non-numeric input throws.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A throwaway GrowerReturn supplies a blank row from its own mDataTable, so the row carries
    ''' the mDataTableInit defaults. The base overload then works across FieldNames.ToArray with the
    ''' caller's row and this blank one.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim newDataTable As DataTable = New GrowerReturn(mSysArgs, mDbTransaction).mDataTable
        Dim newDataRow As DataRow
        newDataRow = newDataTable.NewRow
        InitDataRow(dataRow, newDataRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' An id of 0 returns Invalid without touching the database. Nothing also counts, because
    ''' CInt(Nothing) is 0. Any other id becomes an Id filter that the base method opens.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overloads Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' rAction is fixed from mbIsNew before anything runs, so the audit entry and the broadcast
    ''' report Add for the first save and Update afterwards.
    ''' </summary>
    Public Overloads Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim mr As New Torvovia.Core.MethodResult
        Dim rAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            rAction = IObjectEvents.zalbeRexAction.Add
        Else
            rAction = IObjectEvents.zalbeRexAction.Update
        End If
        Select Case mSysArgs.ClientType
            ' RadFox clients: the provider writes the record and fills the error text. This branch
            ' runs none of the validation or timestamp checks used below.
            Case ISystemArguments.ClientTypeIndex.RadFoxDb, ISystemArguments.ClientTypeIndex.RadFoxOra
                Dim errMsg As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, errMsg.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(rAction, Me.ID)
                    End If
                    errMsg.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Else
                    errMsg.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return errMsg
            Case Else
                ' Cleared first so that only a zero-row write in this call sets ReOpenRequired.
                ReOpenRequired = False
                ' Field rules and the database timestamp check collect into one list, and any
                ' entry returns all of them together without writing. They run before the
                ' HasChanges test, so even an unchanged record runs the quantity queries in
                ' ValidateOrderLineGrowerQuantity.
                Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If
                ' Nothing pending in the row: the result is OK with no command, audit or
                ' broadcast.
                If HasChanges = False Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
                End If
                Try
                    ' Passing mbIsNew as bIsInsert keeps the choice of command and the timestamp
                    ' parameter's direction in agreement.
                    Dim myCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' No rows affected. For an update, this means the WHERE clause on id and
                    ' ConcurTimeStamp matched nothing, for example because another user saved in
                    ' between and changed the timestamp. The caller gets NoAction, and
                    ' ReOpenRequired tells it to reload.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand) = 0 Then
                        ReOpenRequired = True
                        Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.NoAction)
                    End If
                    ' The new id comes back in @ReturnId from SCOPE_IDENTITY. It is written before
                    ' AcceptChanges so it is accepted together with the rest of the row.
                    If mbIsNew Then mDataRow(FieldNames.GrowerReturnId) = CInt(mDb.GetParameterValue(myCommand, "ReturnId"))
                    ' The constant is non-empty, so this branch always runs. It stores the row
                    ' version the database now holds, which the next update's WHERE clause must
                    ' match.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myCommand, "ConcurTimeStamp")
                    End If
                    SaveRecordAudit(rAction)
                    ' AcceptChanges comes after the id and timestamp are copied in, so HasChanges
                    ' is False afterwards and an immediate second save returns early.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Me.Broadcast(rAction, Me.ID)
                    End If
                    ' OldId now points at the saved row. The next CreateUpdateDbCommand targets it
                    ' through @WhereId, and IsTimeStampCurrent checks it.
                    OldId = ID
                    mbIsNew = False
                    mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Catch ex As Exception
                    ' Any exception becomes a failed result titled "Error Saving Grower Return".
                    ' This includes SQL errors and cast errors while parameters are built. If the
                    ' exception occurs before the final assignments, mbIsNew and OldId keep their
                    ' old values, so a retry repeats the same insert or update.
                    mr = New MethodResult("Error Saving Grower Return", ex)
                End Try
                Return mr
        End Select
    End Function

    ''' <summary>
    ''' checkedValues are ids that should exist and unCheckedValues are ids that should be removed.
    ''' RadFox clients hand the whole job to the provider. Otherwise each id is checked one at a
    ''' time, and the first failure is returned at once; work already done on earlier ids is not
    ''' undone here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadFoxDb, ISystemArguments.ClientTypeIndex.RadFoxOra
                Dim errMsg As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, errMsg.ErrorMessage) Then
                    errMsg.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Else
                    errMsg.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return errMsg
            Case Else
                Dim iParentId As Integer = CInt(parentId)
                Dim filterArgs As New FilterArguments
                With filterArgs
                    Dim myValue As Integer
                    For i As Integer = 0 To checkedValues.Length - 1
                        myValue = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        .Id = myValue
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            ' Saved without broadcasting events, so a batch of checked items
                            ' raises no per-record notifications.
                            Dim result As Torvovia.Interfaces.IMethodResult = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result
                        End If
                    Next
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        myValue = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id = myValue
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set before the delete and is not reset here. It
                            ' therefore stays on for later calls on this instance, including
                            ' GetDeleteFilterArguments and DeleteRecord.
                            EnforceDelete = True
                            ' No broadcast, and warnings are ignored for this delete.
                            Dim result As Torvovia.Interfaces.IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result
                        End If
                    Next
                End With
                Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The command type follows mbIsNew, while bIsInsert only sets the timestamp parameter's
    ''' direction. SaveRecord passes mbIsNew for both, so they agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As DbCommand
        Dim myCommand As DbCommand
        If mbIsNew Then
            myCommand = CreateInsertDbCommand(myDb)
        Else
            myCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myCommand, bIsInsert)
        Return myCommand
    End Function

    ''' <summary>
    ''' The column list and the VALUES placeholders follow the same order. ConcurTimeStamp and
    ''' CreatedDateTime are left out; the trailing SELECT reads ConcurTimeStamp back together with
    ''' the new identity.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim bldSQL As New StringBuilder
        bldSQL.Append("INSERT INTO " & TABLE_NAME & "(")
        bldSQL.Append(DISPLAY_FIELDNAME)
        bldSQL.Append(", OrderLineId")
        bldSQL.Append(", Quantity")
        bldSQL.Append(", UnitPrice")
        bldSQL.Append(", PaymentDate")
        bldSQL.Append(", Exported")
        bldSQL.Append(", DeletedDate")
        bldSQL.Append(", SupplierId")
        bldSQL.Append(") VALUES(")
        bldSQL.Append(" @OrderId")
        bldSQL.Append(", @OrderLineId")
        bldSQL.Append(", @Quantity")
        bldSQL.Append(", @UnitPrice")
        bldSQL.Append(", @PaymentDate")
        bldSQL.Append(", @Exported")
        bldSQL.Append(", @DeletedDate")
        bldSQL.Append(", @SupplierId")
        ' In SQL Server, SCOPE_IDENTITY returns the identity created in the current scope, so
        ' inserts made elsewhere, such as by triggers, do not change it. The same value then finds
        ' the new row to read its timestamp.
        bldSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.GrowerReturnId & "= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(bldSQL.ToString)
    End Function

    ''' <summary>
    ''' The WHERE clause needs both the loaded id and the unchanged timestamp. The trailing SELECT
    ''' runs even when no row was updated, but SaveRecord returns NoAction before it copies the
    ''' timestamp in that case.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim bldSQL As New StringBuilder
        bldSQL.Append("UPDATE " & TABLE_NAME & " SET ")
        bldSQL.Append(SaveRecordUpdateSQLGet())
        bldSQL.Append(" WHERE " & FieldNames.GrowerReturnId & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        bldSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.GrowerReturnId & "=@WhereId")
        Dim myCommand As DbCommand = myDb.GetSqlStringCommand(bldSQL.ToString)
        ' @WhereId is OldId, the id the record was loaded or last saved with, not necessarily the
        ' current ID.
        myDb.AddInParameter(myCommand, "WhereId", DbType.Int32, OldId)
        Return myCommand
    End Function

    ''' <summary>
    ''' Parameter names must match the SQL placeholders; DISPLAY_FIELDNAME provides the OrderId
    ''' name. Values are read through the typed properties, so a DBNull in any of these columns
    ''' throws InvalidCastException here.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, OrderId)
        myDb.AddInParameter(myDbCommand, FieldNames.OrderLineId, DbType.Int32, OrderLineId)
        myDb.AddInParameter(myDbCommand, FieldNames.Quantity, DbType.Int32, Quantity)
        myDb.AddInParameter(myDbCommand, FieldNames.UnitPrice, DbType.Decimal, UnitPrice)
        myDb.AddInParameter(myDbCommand, FieldNames.PaymentDate, DbType.DateTime, PaymentDate)
        myDb.AddInParameter(myDbCommand, FieldNames.Exported, DbType.Boolean, Exported)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.SupplierId, DbType.Int32, SupplierId)
        ' This parameter is added on the SqlCommand directly to give it the Binary type and a
        ' size. The DirectCast throws InvalidCastException unless mDb produced a SqlCommand. An
        ' insert only receives the new bytes. An update sends the current bytes for the WHERE
        ' check and receives the new ones through the same parameter.
        Dim timeStampParam As SqlClient.SqlParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            timeStampParam.Direction = ParameterDirection.Output
        Else
            timeStampParam.Direction = ParameterDirection.InputOutput
            timeStampParam.Value = ConcurTimeStamp
        End If
        ' Filled by both commands: SCOPE_IDENTITY on an insert, and @WhereId echoed back on an
        ' update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Adds at most one entry: the concurrency message against ConcurTimeStamp. SaveRecord checks
    ''' it together with the ValidateRecord errors.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' The early True depends on an empty column name, and the constant is never empty. The real
    ''' check filters on OldId plus the bytes held now, and the base overload decides.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(OldId)
            .ConcurTimeStamp() = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' Id 0 is refused before anything else. RadFox clients delete through the provider, which
    ''' receives EnforceDelete and ignoreWarnings. Other clients open the record first, so the
    ''' checks below see its stored values.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Invalid, "Unable to delete " & ClassNameAsWords & " & record where GrowerReturnId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadFoxDb, ISystemArguments.ClientTypeIndex.RadFoxOra
                Dim errMsg As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, errMsg.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    errMsg.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Else
                    errMsg.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return errMsg
            Case Else
                Try
                    Dim myResult As IMethodResult = OpenRecord(value)
                    ' When the record opens, has a DeletedDate earlier than the server date, and
                    ' EnforceDelete is False, the result is OK and nothing is deleted again. For
                    ' example, a return deleted yesterday reports OK today without running the
                    ' delete command.
                    If myResult.Result = IMethodResult.MethodResultStatus.OK AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.OK)
                    If myResult.Result = IMethodResult.MethodResultStatus.OK Then
                        ' This exception is caught below and returned as "Error Deleting 'Grower
                        ' Return' Record: the selected return has already been exported."
                        If Me.Exported Then Throw New Exception("the selected return has already been exported.")
                    Else
                        ' A failed open is returned unchanged, before any delete work.
                        Return myResult
                    End If
                    ' DeleteRecordOK always gets True for ignoreWarnings here, whatever the caller
                    ' passed, so only its errors stop the delete. Children are deleted before the
                    ' row itself.
                    myResult = DeleteRecordOK(value, True)
                    If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Return myResult
                    myResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If myResult.Result <> IMethodResult.MethodResultStatus.OK Then Return myResult 'Don't bother going any further until children are all deleted OK
                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id() = CInt(value)
                        ' The delete command is built from a filter on this id and runs in
                        ' mDbTransaction. RecordIsDeleted, the audit entry and the broadcast
                        ' follow only if the command does not throw.
                        Using myCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand)
                        End Using
                    End With
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                Catch ex As Exception
                    ' A SqlException with this Number is turned into the framework's
                    ' foreign-key message. Every other error gets the generic delete message.
                    If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                        Return New Torvovia.Core.MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New Torvovia.Core.MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
        ' Reached after a direct-SQL delete that completes without error; the RadFox branch has
        ' already returned.
        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
    End Function

    ''' <summary>
    ''' RadFox clients get the provider's verdict and messages. In the direct-SQL branch no rule
    ''' runs here: the result is OK when ignoreWarnings is set, and otherwise OK unless the new
    ''' MethodResult already carries error or warning text.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim mr As New MethodResult(IMethodResult.MethodResultStatus.Invalid)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadFoxOra, ISystemArguments.ClientTypeIndex.RadFoxDb
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
                    mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Else
                    mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Invalid
                End If
                Return mr
            Case Else
                Dim recordName As String = ClassNameAsWords
                If Len(mr.ErrorMessage) > 0 Then Return mr
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                If Len(mr.WarningMessage) > 0 Then Return mr
                mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Return mr
        End Select
    End Function

    ''' <summary>
    ''' The base overload receives a fresh instance built from mSysArgs only. No transaction is
    ''' passed, so this object's mDbTransaction does not reach it.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Dim deleteObject = New GrowerReturn(mSysArgs)
        Return Me.DeleteRecordsByIds(deleteObject, ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a new FilterArguments holding only the default DeletedDate parameter from its
    ''' constructor. Events are not broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Grower Return", ex)
        End Try
    End Function

    ''' <summary>
    ''' Starts from a new FilterArguments, whose constructor registers the default DeletedDate
    ''' parameter. When EnforceDelete is set, ClearFilterParameters is called on it before the
    ''' caller adds its key condition.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes every return whose OrderId equals value, starting from GetDeleteFilterArguments.
    ''' OrderLineId and SupplierId have matching methods below.
    ''' </summary>
    Public Function DeleteRecordsByOrderId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .OrderId() = value
            Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function

    Public Function DeleteRecordsByOrderLineId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .OrderLineId() = value
            Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function

    Public Function DeleteRecordsBySupplierId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .SupplierId() = value
            Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function


    ''' <summary>
    ''' Works on a separate instance so this object's row is left alone. The early exit needs an
    ''' empty DeletedDate column name, which the constant never is. A failed open or save throws
    ''' ApplicationException carrying the result's error text.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub
        Dim reActivateObject As New GrowerReturn(mSysArgs, mDbTransaction)
        Dim result As Torvovia.Interfaces.IMethodResult = reActivateObject.OpenRecord(value)
        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Throw New System.ApplicationException(result.ErrorMessage)
        ' Captured before DeletedDate is cleared, because afterwards the property reads
        ' EmptyDateValue. One minute is subtracted, so a record deleted at 14:30 passes 14:29 to
        ' the child pass.
        Dim originalDeletedDate As DateTime = reActivateObject.DeletedDate.AddMinutes(-1)
        reActivateObject.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        result = reActivateObject.SaveRecord()
        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Throw New System.ApplicationException(result.ErrorMessage)
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        System.Diagnostics.Debug.Assert(False) 'Not Implemented
    End Sub

    ''' <summary>
    ''' Returns an IQueryable over an in-memory array. Every matching row is loaded first, and LINQ
    ''' on the result runs in memory, not in SQL.
    ''' </summary>
    Public Function GrowerReturns() As IQueryable(Of GrowerReturn)
        Return GrowerReturns(New FilterArguments)
    End Function

    ''' <summary>
    ''' Each result row becomes its own GrowerReturn through OpenRecordByDataRow. Every object
    ''' shares this object's mSysArgs and transaction, so their lazy Order, OrderLine and Supplier
    ''' reads use it too.
    ''' </summary>
    Private Function GrowerReturns(ByVal filterArgs As IFilterArguments) As IQueryable(Of GrowerReturn)
        Dim growerReturnList As List(Of GrowerReturn) = New List(Of GrowerReturn)
        Dim sqlString As String = "SELECT  GrowerReturnId, OrderId, OrderLineId, Quantity, UnitPrice, PaymentDate, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, SupplierId FROM " & TABLE_NAME
        Dim myDataTable As DataTable
        Dim whereClause As String = String.Empty
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlString, whereClause)
            myDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Dim myObject As GrowerReturn
        For Each myDataRow As DataRow In myDataTable.Rows
            myObject = New GrowerReturn(mSysArgs, mDbTransaction)
            myObject.OpenRecordByDataRow(myDataRow)
            growerReturnList.Add(myObject)
        Next

        Return growerReturnList.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' RadFox clients list through the provider. Other clients get the LIST_SQL shape with a WHERE
    ''' clause built from filterArgs.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadFoxDb, ISystemArguments.ClientTypeIndex.RadFoxOra
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim selectSql As String
                Dim orderBySql As String
                Dim groupBySql As String
                ' In Visual Basic a Nothing string equals "", so an unset OptionalStringArgument
                ' takes the default query. Any other text throws SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        groupBySql = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereClause, orderBySql, groupBySql)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' The LEFT OUTER JOIN keeps returns whose order is missing; their [Order] column shows NULL.
    ''' Rows sort by order number, and the id is aliased [ID] for the combo value.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sqlString As String
        Dim orderBySql As String
        Dim groupBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                orderBySql = ""
                sqlString = "SELECT  " & TABLE_NAME & ".GrowerReturnId As [ID], [dbo].[Order].OrderNumber AS [Order] FROM " & TABLE_NAME & " " & _
                " LEFT OUTER JOIN [dbo].[Order] ON " & TABLE_NAME & ".OrderId = [dbo].[Order].OrderID"
                orderBySql = " ORDER BY [dbo].[Order].OrderNumber ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE clause comes from filterArgs only. The base overload combines it with the
        ' query, ordering and grouping chosen above.
        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sqlString, whereClause, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' Passes the data table, the row and the mapped field names to IsRecordUniqueInDataTable. An
    ''' empty array is handed to GetMappedFieldNames to fill.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim mappedFieldNames(-1) As String
        mappedFieldNames = GetMappedFieldNames(mappedFieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, mappedFieldNames)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filterArgs is replaced with a new FilterArguments, so the default DeletedDate
    ''' parameter still applies. The INNER JOINs drop any return without a matching order, order
    ''' line and supplier. orderBySql comes from the caller and is empty from the one-argument
    ''' overload.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Dim sqlString As String
        Dim groupBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlString = "SELECT " & TABLE_NAME & ".GrowerReturnId AS [ID], " & _
                            "[dbo].[Order].OrderID, " & _
                            "[dbo].[Order].OrderNumber AS [Order], " & _
                            "[dbo].[OrderLine].OrderLineID, " & _
                            "[dbo].[OrderLine].LineNumber AS [Order Line], " & _
                            TABLE_NAME & ".Quantity AS [Quantity], " & _
                            TABLE_NAME & ".UnitPrice AS [Unit Price], " & _
                            TABLE_NAME & ".PaymentDate AS [Payment Date], " & _
                            TABLE_NAME & ".Exported AS [Exported], " & _
                            TABLE_NAME & ".DeletedDate AS [Deleted Date], " & _
                            TABLE_NAME & ".ConcurTimeStamp AS [Concur Time Stamp], " & _
                            "[dbo].[Supplier].SupplierId, " & _
                            "[dbo].[Supplier].ExportSiteName AS [Supplier] FROM " & TABLE_NAME & " " & _
                            " INNER JOIN dbo.[Order] ON " & TABLE_NAME & ".[OrderId] = dbo.[Order].[OrderID]" & _
                            " INNER JOIN dbo.[OrderLine] ON " & TABLE_NAME & ".[OrderLineId] = dbo.[OrderLine].[OrderLineID]" & _
                            " INNER JOIN dbo.[Supplier] ON " & TABLE_NAME & ".[SupplierId] = dbo.[Supplier].[SupplierId]"
                groupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sqlString, whereClause, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' RadFox clients fetch through the provider. For every other client type the method ends in a
    ''' SystemException naming fetchName and this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadFoxDb, ISystemArguments.ClientTypeIndex.RadFoxOra
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select
        Select Case fetchName
        End Select
        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
    End Function

    ''' <summary>
    ''' RadFox clients run the operation through the provider. For other clients the method returns
    ''' False and sets errmsg to a not-supported message naming methodName.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadFoxDb, ISystemArguments.ClientTypeIndex.RadFoxOra
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select
        Select Case methodName

        End Select
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        Return False
    End Function

    ''' <summary>
    ''' Same routing for a DataSet payload: the provider handles RadFox clients, and all others get
    ''' False with a not-supported message in errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadFoxDb, ISystemArguments.ClientTypeIndex.RadFoxOra
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select
        Select Case fetchName

        End Select
        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
        Return False
    End Function

    ''' <summary>
    ''' Passes Nothing as the filter to the private overload, which hands it straight to
    ''' CreateCommand.
    ''' </summary>
    Public Function ListAsGrowerReturns() As List(Of GrowerReturn)
        Return ListAsGrowerReturns(Nothing)
    End Function

    ''' <summary>
    ''' Same query and per-row loading as GrowerReturns, but returns the List itself instead of
    ''' wrapping it as IQueryable.
    ''' </summary>
    Private Function ListAsGrowerReturns(ByVal filterArgs As IFilterArguments) As List(Of GrowerReturn)
        Dim growerReturnList As List(Of GrowerReturn) = New List(Of GrowerReturn)
        Dim sqlString As String = "SELECT  GrowerReturnId, OrderId, OrderLineId, Quantity, UnitPrice, PaymentDate, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, SupplierId FROM " & TABLE_NAME
        Dim myDataTable As DataTable
        Dim whereClause As String = String.Empty
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlString, whereClause)
            myDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Dim myObject As GrowerReturn
        For Each myDataRow As DataRow In myDataTable.Rows
            myObject = New GrowerReturn(mSysArgs, mDbTransaction)
            myObject.OpenRecordByDataRow(myDataRow)
            growerReturnList.Add(myObject)
        Next

        Return growerReturnList
    End Function

    ''' <summary>
    ''' This group of methods each combine DeletedDate &gt;= deletedDate with equality on one key.
    ''' They return the result in four shapes: IQueryable, DataTable, List of objects and combo
    ''' table.
    ''' </summary>
    Public Function GrowerReturnsByOrderId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of GrowerReturn)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .OrderId() = value
        End With
        Return GrowerReturns(filterArgs)
    End Function

    Public Function ListAsDataTableByOrderId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .OrderId() = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsGrowerReturnsByOrderId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of GrowerReturn)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .OrderId() = value
        End With
        Return ListAsGrowerReturns(filterArgs)
    End Function

    Public Function FetchListForComboControlByOrderId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .OrderId() = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function



    ''' <summary>
    ''' Same four shapes keyed on OrderLineId, each also limited to DeletedDate on or after the
    ''' given date.
    ''' </summary>
    Public Function GrowerReturnsByOrderLineId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of GrowerReturn)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .OrderLineId() = value
        End With
        Return GrowerReturns(filterArgs)
    End Function

    Public Function ListAsDataTableByOrderLineId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .OrderLineId() = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsGrowerReturnsByOrderLineId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of GrowerReturn)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .OrderLineId() = value
        End With
        Return ListAsGrowerReturns(filterArgs)
    End Function

    Public Function FetchListForComboControlByOrderLineId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .OrderLineId() = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' Only the DeletedDate &gt;= value condition, with no key column, in the same four shapes.
    ''' </summary>
    Public Function GrowerReturnsByDeletedDate(ByVal value As Date) As IQueryable(Of GrowerReturn)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return GrowerReturns(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsGrowerReturnsByDeletedDate(ByVal value As Date) As List(Of GrowerReturn)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsGrowerReturns(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' Same four shapes keyed on SupplierId, each with the DeletedDate lower bound.
    ''' </summary>
    Public Function GrowerReturnsBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of GrowerReturn)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SupplierId() = value
        End With
        Return GrowerReturns(filterArgs)
    End Function

    Public Function ListAsDataTableBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SupplierId() = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsGrowerReturnsBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of GrowerReturn)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SupplierId() = value
        End With
        Return ListAsGrowerReturns(filterArgs)
    End Function

    Public Function FetchListForComboControlBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SupplierId() = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' The count helpers use the same key and DeletedDate &gt;= conditions as the list helpers
    ''' above and return RecordCount over that filter.
    ''' </summary>
    Public Function RecordCountByOrderId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .OrderId() = value
        End With
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByOrderLineId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .OrderLineId() = value
        End With
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SupplierId() = value
        End With
        Return RecordCount(filterArgs)
    End Function


    ''' <summary>
    ''' Each constructor forwards its arguments to the matching base constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New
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
    ''' Sets ClassNameAsWords, which appears in this class's error texts such as the one from
    ''' DeleteRecord, and marks the type as using a DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' OpenRecordSelect lists its columns in the same order as FieldNames.ToArray and
    ''' mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData() As Collections.Generic.Dictionary(Of Object, Object)
        Get
            ' Returns the current row as a dictionary built by DataRowToRecordData.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Collections.Generic.Dictionary(Of Object, Object))
            ' Creates the row first if none exists, then copies the dictionary into it, then
            ' derives the object state from the copied id and deleted date.
            If mDataRow Is Nothing Then Me.NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' An id of 0 means the next save inserts. For example, a dictionary with
            ' GrowerReturnId 57 sets OldId to 57 and makes the next save update the row WHERE
            ' GrowerReturnId = 57.
            mbIsNew = CInt(mDataRow(FieldNames.GrowerReturnId)) = 0
            RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the column set for every row of this class. The columns follow the
    ''' FieldNames.ToArray order, and each default is what a new row holds until a property is set.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable.Columns
            Dim myCol As DataColumn
            myCol = New DataColumn(FieldNames.GrowerReturnId, GetType(Int32))
            myCol.DefaultValue = 0
            .Add(myCol)
            myCol = New DataColumn(DISPLAY_FIELDNAME, GetType(Int32))
            ' -1 marks an unset OrderId, and OrderLineId and SupplierId below use it too. The lazy
            ' Order, OrderLine and Supplier properties turn -1 into a blank AddNew, and
            ' ValidateRecord rejects any value of zero or below.
            myCol.DefaultValue = -1
            .Add(myCol)
            myCol = New DataColumn(FieldNames.OrderLineId, GetType(Int32))
            myCol.DefaultValue = -1
            .Add(myCol)
            myCol = New DataColumn(FieldNames.Quantity, GetType(Int32))
            myCol.DefaultValue = 0
            .Add(myCol)
            myCol = New DataColumn(FieldNames.UnitPrice, GetType(Decimal))
            myCol.DefaultValue = 0
            .Add(myCol)
            myCol = New DataColumn(FieldNames.PaymentDate, GetType(DateTime))
            myCol.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Add(myCol)
            myCol = New DataColumn(FieldNames.Exported, GetType(Boolean))
            myCol.DefaultValue = False
            .Add(myCol)
            myCol = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            myCol.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Add(myCol)
            ' No default here: the value stays DBNull until AddNew stamps it, and the
            ' CreatedDateTime getter allows for DBNull.
            myCol = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Add(myCol)
            myCol = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            myCol.DefaultValue = Nothing
            .Add(myCol)
            myCol = New DataColumn(FieldNames.SupplierId, GetType(Int32))
            myCol.DefaultValue = -1
            .Add(myCol)
        End With
    End Sub

    ''' <summary>
    ''' Folds order-line rows into grower returns inside a transaction of its own. Each row either
    ''' adds its quantity to a matching unexported return or creates a new one under orderId. If any
    ''' row fails, nothing is committed and the caller gets DatabaseError with the message.
    ''' </summary>
    Public Function CreateOrderLineGrowerReturn(orderId As Integer, orderLines As EnumerableRowCollection(Of DataRow)) As Torvovia.Interfaces.IMethodResult
        Try
            Dim currentTransaction As Common.DbTransaction = Nothing
            ' Opens a separate connection from mSysArgs.Db, independent of mDbTransaction. The
            ' event cache starts before the transaction, is committed after it, and is dropped in
            ' the Catch.
            Using connection As Common.DbConnection = mSysArgs.Db.CreateConnection
                connection.Open()
                mSysArgs.ObjectEvents.CacheStart()
                currentTransaction = connection.BeginTransaction
                For Each row In orderLines
                    ' Each row gets a new GrowerReturn on currentTransaction, so its lookup also
                    ' sees returns saved earlier in this loop.
                    Dim grower As New GrowerReturn(mSysArgs, currentTransaction)

                    Dim filterArgs As New GrowerReturn.FilterArguments
                    With filterArgs
                        .OrderLineId = row.NzInt("OrderLineId")
                        .UnitPrice = row.NzDec("UnitPrice")
                        .SupplierId = row.NzInt("SupplierId")
                        .PaymentDateRangeSet(row.NzDate("PaymentDate").Value.StartOfDay, row.NzDate("PaymentDate").Value.EndOfDay)

                        .Exported = False
                    End With

                    With grower
                        ' No open match means a new return is built from the row. A match keeps
                        ' its stored values and only its quantity grows below.
                        If .OpenRecordByFilterArguments(filterArgs).Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                            .AddNew()
                            .OrderId = orderId
                            .OrderLineId = row.NzInt("OrderLineId")
                            .PaymentDate = row.NzDate("PaymentDate").Value
                            .Exported = False
                            .UnitPrice = row.NzDec("UnitPrice")
                            .SupplierId = row.NzInt("SupplierId")
                        End If
                        .Quantity += row.NzInt("Quantity")
                        ' SaveRecord runs ValidateRecord, so the merged quantity is checked
                        ' against the dispatched pack count. A failure throws with the row's line
                        ' number, which ends the loop.
                        Dim result = .SaveRecord
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                            Throw New Exception(String.Format("Error creating grower return, order line {0} - {1}", row.NzStr("LineNumber"), result.ErrorMessage))
                        End If
                    End With
                Next
                ' Commits only after every row has saved. An exception earlier skips the commit,
                ' and the Using block disposes the connection with the transaction still
                ' uncommitted.
                currentTransaction.Commit()
                mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            End Using

            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            ' Also catches failures from opening the connection or starting the transaction. The
            ' event cache is dropped so no cached notifications are sent.
            mSysArgs.ObjectEvents.CacheDrop()
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.DatabaseError, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Checks that this return plus the other returns for the same order line and supplier do not
    ''' exceed the packs dispatched to that line from this supplier.
    ''' </summary>
    Private Function ValidateOrderLineGrowerQuantity() As Torvovia.Interfaces.IMethodResult
        Try
            ' Counts dispatched packs whose planting's supplier module belongs to SupplierId.
            Dim dispatchedPacksFromSupplier = From dp In Me.OrderLine.DispatchedPacks() Where dp.Pack.Planting.SupplierModule.SupplierId = SupplierId

            Dim returnedPacks As Integer = 0

            Dim gFilter As New GrowerReturn.FilterArguments
            With gFilter
                .OrderLineId = OrderLineId
                .SupplierId = SupplierId
                ' Leaves this record out by id so its stored quantity is not counted twice; a new
                ' record has id 0.
                .Id("<>") = CInt(ID)
            End With
            Dim grower As New GrowerReturn(mSysArgs, mDbTransaction)
            Dim grList As List(Of GrowerReturn) = grower.ListAsGrowerReturns(gFilter)
            If grList.Count > 0 Then
                returnedPacks = (From gr In grList Select gr.Quantity).Sum
            End If

            ' For example, with 10 packs dispatched, other returns totalling 7 and this quantity
            ' 4, 4 + 7 = 11 > 10, so the check fails.
            If Quantity + returnedPacks > dispatchedPacksFromSupplier.Count Then
                Throw New Exception("Grower return quantity cannot be more than the grower order line quantity.")
            End If
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            ' Any exception becomes a DatabaseError result carrying its message, including the
            ' limit breach above or a failed OrderLine open. ValidateRecord files it under
            ' Quantity.
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.DatabaseError, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Runs every check and collects each failure instead of stopping at the first one, so one save
    ''' attempt reports all problems together.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errors As New List(Of Torvovia.Interfaces.IValidateRecordResult)

        If Me.OrderId <= 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(GrowerReturn.FieldNames.OrderId, "Order must be specified."))
        End If

        If Me.OrderLineId <= 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(GrowerReturn.FieldNames.OrderLineId, "Order Line must be specified."))
        End If

        If Me.Quantity <= 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(GrowerReturn.FieldNames.Quantity, "Quantity must be specified."))
        End If

        If Me.UnitPrice <= 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(GrowerReturn.FieldNames.UnitPrice, "Unit Price must be specified."))
        End If

        If Me.PaymentDate = Torvovia.Interfaces.Constants.EmptyDateValue Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(GrowerReturn.FieldNames.PaymentDate, "Payment Date must be specified."))
        End If

        If Me.SupplierId <= 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(GrowerReturn.FieldNames.SupplierId, "Supplier must be specified."))
        End If

        ' Runs even when the fields above have failed, so an unset order line still triggers the
        ' OrderLine lookup.
        Dim result = Me.ValidateOrderLineGrowerQuantity
        If result.Result <> IMethodResult.MethodResultStatus.OK Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(GrowerReturn.FieldNames.Quantity, result.ErrorMessage))
        End If

        Return errors
    End Function

    ''' <summary>
    ''' Each property adds or reads a condition on one column of TABLE_NAME. The operator defaults
    ''' to "=", so .Id("&lt;&gt;") = 7 gives GrowerReturnId &lt;&gt; 7. Getters read through
    ''' GetFilterValue with a typed fallback value.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' Write-only list condition on OrderLineId, passing "OrderLineIds" as the two extra names
        ''' SetFilter takes.
        ''' </summary>
        Public WriteOnly Property OrderLineIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.OrderLineId, DbType.Int32, value, arithOperator, "OrderLineIds", "OrderLineIds")
            End Set
        End Property

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GrowerReturnId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.GrowerReturnId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property OrderLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OrderLineId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OrderLineId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Quantity, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property UnitPrice(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.UnitPrice, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.UnitPrice, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property PaymentDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.PaymentDate, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.PaymentDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on PaymentDate; CreateOrderLineGrowerReturn passes the start and
        ''' end of one day.
        ''' </summary>
        Public Sub PaymentDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.PaymentDate, fromDate, toDate)
        End Sub

        Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Exported, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.Exported, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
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

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new FilterArguments starts with the default DeletedDate parameter, so each query,
        ''' count and delete built from one includes it unless ClearFilterParameters is called.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

    ''' <summary>
    ''' Column-name constants shared by the properties, SQL and filters. Id and GrowerReturnId hold
    ''' the same name, and OpenRecordSelect lists the columns in the ToArray order.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "GrowerReturnId"
        Public Const GrowerReturnId As String = "GrowerReturnId"
        Public Const OrderId As String = "OrderId"
        Public Const OrderLineId As String = "OrderLineId"
        Public Const Quantity As String = "Quantity"
        Public Const UnitPrice As String = "UnitPrice"
        Public Const PaymentDate As String = "PaymentDate"
        Public Const Exported As String = "Exported"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const SupplierId As String = "SupplierId"
        Public Const OpenRecordSelect As String = "SELECT  GrowerReturnId, OrderId, OrderLineId, Quantity, UnitPrice, PaymentDate, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, SupplierId FROM [dbo].[GrowerReturn]"

        ''' <summary>
        ''' The order here matches mDataTableInit and OpenRecordSelect. GetFieldNames and
        ''' InitDataRow use this list, so a new column must be added to all of them.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {GrowerReturnId, OrderId, OrderLineId, Quantity, UnitPrice, PaymentDate, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, SupplierId}
        End Function
    End Class
End Class
