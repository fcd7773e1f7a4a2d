' Represents one row of the PaymentRunInternalSales table, which pairs a payment run with a
' product and holds an integer internal sales balance and a decimal value per pack. All state
' lives in the inherited mDataRow, which is built from the schema in mDataTableInit; property
' getters and setters read and write that row directly. Reads build a FilterArguments, whose
' constructor adds a default DeletedDate parameter, and hand it to the base class or Data helpers
' that assemble the SQL. Local saves validate the data, check the concurrency timestamp, then run
' an INSERT or UPDATE batch that reads back the identity and the new timestamp. For Web and
' WinCommFoundationClient client types, the save, delete, list and generic operations go to
' mSysArgs.DalvaVanProvider instead.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Imports Torvovia.Core
Imports Torvovia.Interfaces

Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Text
Imports System.Data.SqlClient

''' <summary>
''' Unsaved edits exist only in mDataRow until SaveRecord runs. OldId keeps the key as it was last
''' loaded or saved, and mbIsNew decides between INSERT and UPDATE. The related PaymentRun and
''' Product objects are loaded lazily and opened again whenever their foreign key no longer matches.
''' </summary>
<DataContract()>
Public Class PaymentRunInternalSales
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Empty, and returned by both FindMember and DisplayMember, so neither names a display column.
    ''' The combo and list queries supply their own aliased columns instead.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = ""
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords. That property then appears in the NotPermitted
    ''' message from DeleteRecord.
    ''' </summary>
    Public Const ClassNameToText As String = "Payment Run Internal Sales"
    ''' <summary>
    ''' Bracketed and schema-qualified. Every filter property registers its parameter against this
    ''' table key, and the uniqueness COUNT query selects from it.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PaymentRunInternalSales]"

    ''' <summary>
    ''' Read only by ValidateRecordUsingDatabase. The duplicate-pair query is skipped only when this
    ''' is True and the record is new. For a record that is already saved, the query runs whatever
    ''' this holds.
    ''' </summary>
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added to the error list under the ConcurTimeStamp field whenever IsTimeStampCurrent returns
    ''' False during ValidateRecordUsingDatabase.
    ''' </summary>
    Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#Region "Filter Arguments Class"
    ''' <summary>
    ''' Each property setter registers one filter on TABLE_NAME with its column, its DbType and a
    ''' comparison operator. Each getter reads the stored value back, with a fallback when none is
    ''' set. Because the constructor already adds a DeletedDate parameter, callers that want only
    ''' their own criteria call ClearFilterParameters first.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Fields"
        ''' <summary>
        ''' arithOperator is a property index, so code such as Id("&lt;&gt;") = 5 sets a not-equal
        ''' filter; ValidateRecordUsingDatabase uses this to exclude the record being edited. The
        ''' getter passes 0 as its fallback.
        ''' </summary>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Id, System.Data.DbType.Int32, CObj(value), arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Integer equality filter on the payment run foreign key. SaveCheckedListData and the
        ''' ByPaymentRunId helpers set it, and ValidateRecordUsingDatabase uses it in the
        ''' duplicate-pair check.
        ''' </summary>
        Public Property PaymentRunId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PaymentRunId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PaymentRunId, System.Data.DbType.Int32, CObj(value), arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Integer filter on the product foreign key. The ByProductId helpers set it, and it forms
        ''' the other half of the PaymentRunId and ProductId pair.
        ''' </summary>
        Public Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductId, System.Data.DbType.Int32, CObj(value), arithOperator)
            End Set
        End Property
        Public Property InternalSalesBalance(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.InternalSalesBalance, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.InternalSalesBalance, System.Data.DbType.Int32, CObj(value), arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Registered as DbType.Decimal, unlike the integer filters above. It falls back to 0 when
        ''' no filter is set.
        ''' </summary>
        Public Property ValuePerPack(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.ValuePerPack, 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.ValuePerPack, System.Data.DbType.Decimal, CObj(value), arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The By... helpers set this with "&gt;=". For example, passing today's date keeps only
        ''' rows whose DeletedDate falls on or after today. The getter falls back to Date.MinValue.
        ''' </summary>
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, System.Data.DbType.DateTime, CObj(value), arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters DeletedDate between two dates through the base SetDateRange, instead of using
        ''' one operator comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, System.Data.DbType.DateTime, CObj(value), arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The same range helper, applied to CreatedDateTime.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' A binary filter. IsTimeStampCurrent sets it with the in-memory timestamp so that a row
        ''' only matches when both its key and its rowversion are unchanged. The getter falls back
        ''' to Nothing.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, CObj(value), arithOperator)
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Every new instance starts with a DeletedDate parameter already present, so a filter
        ''' built here without ClearFilterParameters carries that parameter along with any criteria
        ''' added afterwards.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class
#End Region

#Region "Field Names Class"
    ''' <summary>
    ''' Database column names. These are used as DataRow column keys, SQL column names and parameter
    ''' names, so renaming one changes all three at once.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PaymentRunInternalSalesID"
        ''' <summary>
        ''' Holds the same string as Id. Either constant therefore addresses the primary key column
        ''' of mDataRow.
        ''' </summary>
        Public Const PaymentRunInternalSalesId As String = "PaymentRunInternalSalesID"
        Public Const PaymentRunId As String = "PaymentRunID"
        Public Const ProductId As String = "ProductID"
        Public Const InternalSalesBalance As String = "InternalSalesBalance"
        Public Const ValuePerPack As String = "ValuePerPack"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Lists each column once, in the same order as OpenRecordSelect. InitDataRow and
        ''' GetFieldNames consume this list, so a new column must be added here as well as in
        ''' mDataTableInit.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.Id _
                           , FieldNames.PaymentRunId _
                           , FieldNames.ProductId _
                           , FieldNames.InternalSalesBalance _
                           , FieldNames.ValuePerPack _
                           , FieldNames.DeletedDate _
                           , FieldNames.CreatedDateTime _
                           , FieldNames.ConcurTimeStamp _
                           }
        End Function
        ''' <summary>
        ''' Returned by GetOpenRecordSelect. The same column list is repeated literally in
        ''' PaymentRunInternalSaless and ListAsPaymentRunInternalSaless, so a schema change must be
        ''' made in all three strings.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PaymentRunInternalSalesID, PaymentRunID, ProductID, InternalSalesBalance, ValuePerPack, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentRunInternalSales]"
    End Class
#End Region

    ''' <summary>
    ''' Returns the typed FilterArguments, so base-class code that asks for a filter receives this
    ''' table's default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Maps a reflected member name to its column for use in filter expressions. "ID" resolves to
    ''' FieldNames.Id because VB identifiers ignore case. Any member not listed raises
    ''' NotSupportedException, and the message names that member.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return FieldNames.ID
            Case "PaymentRunId" : Return FieldNames.PaymentRunId
            Case "ProductId" : Return FieldNames.ProductId
            Case "InternalSalesBalance" : Return FieldNames.InternalSalesBalance
            Case "ValuePerPack" : Return FieldNames.ValuePerPack
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' LEFT OUTER JOINs keep link rows whose PaymentRun or Product row is missing; their number or
    ''' description then comes back NULL. ListAsDataTable adds the WHERE clause built from the
    ''' filter arguments.
    ''' </summary>
    Private Const LIST_SQL As String =
    "SELECT PaymentRunInternalSalesID, " & _
    " PaymentRun.PaymentRunNumber, " & _
    " Product.ProductDescription As [Product Product Description] " & _
    "FROM [dbo].[PaymentRunInternalSales] " & _
    "LEFT OUTER JOIN PaymentRun ON [dbo].[PaymentRunInternalSales].PaymentRunID = PaymentRun.PaymentRunID " & _
    "LEFT OUTER JOIN Product ON [dbo].[PaymentRunInternalSales].ProductID = Product.ProductId"

    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY Product.ProductDescription"

#Region "Properties"

    ''' <summary>
    ''' Returns False, so this object reports that the generic UI is not enabled for it.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Delegates to UniqueDescription. That property opens the related records, so ToString can
    ''' query the database and can throw ApplicationException.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Joins the payment run and product descriptions with ", ". For example, "PR12" and "Widget"
    ''' give "PR12, Widget". If the payment run part is empty, the builder is still empty, so no
    ''' separator comes before the product text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(PaymentRun.UniqueDescription)
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Product.UniqueDescription)
            Return sb.ToString
        End Get
    End Property

#Region "Constants"
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return PaymentRunInternalSales.DISPLAY_FIELDNAME
        End Get
    End Property
    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both return the ID column name. A bound list therefore
    ''' uses the key as its value.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.PaymentRunInternalSalesId
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.PaymentRunInternalSalesId
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return PaymentRunInternalSales.DISPLAY_FIELDNAME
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

    ''' <summary>
    ''' The getter returns a boxed Integer 0 when the column is DBNull, so OpenRecord and
    ''' DeleteRecord see an unset key as 0. The setter stores DBNull for both Nothing and DBNull.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow(FieldNames.PaymentRunInternalSalesId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.PaymentRunInternalSalesId)
            End If
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.PaymentRunInternalSalesId) = DBNull.Value
            Else
                mDataRow(FieldNames.PaymentRunInternalSalesId) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter relies on implicit conversion from the row value. The column defaults to 0 in
    ''' mDataTableInit, so a row from AddNew starts at 0, which ValidateRecord rejects.
    ''' </summary>
    <DisplayName("Payment Run")>
    <RadPropertyKey(PaymentRunInternalSales.TABLE_NAME, PaymentRunInternalSales.FieldNames.PaymentRunId)>
    <Required(ErrorMessage:="Payment Run is required")>
    <UIHint("DDLPaymentRuns")>
    <RadListFilterAttribute(True, 0)>
    Public Property PaymentRunId() As Integer
        Get
            Return mDataRow(FieldNames.PaymentRunId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.PaymentRunId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Cache for the PaymentRun property. It holds the last opened payment run between calls.
    ''' </summary>
    Private _paymentRun As PaymentRun 'This variable must be left in to discourage inappropriate use of it
    ''' <summary>
    ''' On first use this builds a PaymentRun on the same mSysArgs and transaction and calls AddNew
    ''' on it. On each access it compares the cached ID with PaymentRunId and opens the record only
    ''' when they differ. For example, after PaymentRunId changes from 5 to 7, the next read calls
    ''' OpenRecord(7). A value of -1 resets the cache to a new blank record instead of querying.
    ''' </summary>
    Public ReadOnly Property PaymentRun() As PaymentRun
        Get
            If _paymentRun Is Nothing Then
                _paymentRun = New PaymentRun(mSysArgs, mDbTransaction)
                _paymentRun.AddNew()
            End If
            With _paymentRun
                If CInt(.ID) <> PaymentRunId Then 'Only open if it is different to the opened one.
                    If PaymentRunId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult
                        result = .OpenRecord(PaymentRunId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' Clearing the cache before throwing means the next access starts
                            ' again from a fresh object. The With block still holds its reference,
                            ' so ClassNameAsWords in the message is read from the object that
                            ' failed.
                            _paymentRun = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _paymentRun
        End Get
    End Property

    <DisplayName("Product")>
    <RadPropertyKey(PaymentRunInternalSales.TABLE_NAME, PaymentRunInternalSales.FieldNames.ProductId)>
    <Required(ErrorMessage:="Product is required")>
    <UIHint("DDLProducts")>
    <RadListFilterAttribute(True, 0)>
    Public Property ProductId() As Integer
        Get
            Return mDataRow(FieldNames.ProductId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.ProductId) = Value
        End Set
    End Property

    Private _product As Product 'This variable must be left in to discourage inappropriate use of it
    ''' <summary>
    ''' Follows the same lazy open-on-change logic as PaymentRun. ProductId defaults to -1 in
    ''' mDataTableInit, so on a freshly added row this property takes the AddNew branch and does not
    ''' look anything up.
    ''' </summary>
    Public ReadOnly Property Product() As Product
        Get
            If _product Is Nothing Then
                _product = New Product(mSysArgs, mDbTransaction)
                _product.AddNew()
            End If
            With _product
                If CInt(.ID) <> ProductId Then 'Only open if it is different to the opened one.
                    If ProductId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult
                        result = .OpenRecord(ProductId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _product = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _product
        End Get
    End Property

    ''' <summary>
    ''' Stored as an Integer column that defaults to 0, and written as a DbType.Int32 parameter on
    ''' both insert and update.
    ''' </summary>
    <DisplayName("Internal Sales Balance")>
    <RadPropertyKey(PaymentRunInternalSales.TABLE_NAME, PaymentRunInternalSales.FieldNames.InternalSalesBalance)>
    Public Property InternalSalesBalance() As Integer
        Get
            Return mDataRow(FieldNames.InternalSalesBalance)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.InternalSalesBalance) = Value
        End Set
    End Property

    <DisplayName("Value Per Pack")>
    <RadPropertyKey(PaymentRunInternalSales.TABLE_NAME, PaymentRunInternalSales.FieldNames.ValuePerPack)>
    <StringLength(12)>
    Public Property ValuePerPack() As Decimal
        Get
            Return mDataRow(FieldNames.ValuePerPack)
        End Get
        Set(ByVal Value As Decimal)
            mDataRow(FieldNames.ValuePerPack) = Value
        End Set
    End Property

    ''' <summary>
    ''' This column marks soft deletion. Setting any value other than Constants.EmptyDateValue flags
    ''' the record as deleted.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(PaymentRunInternalSales.TABLE_NAME, PaymentRunInternalSales.FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As DateTime)
            ' For a Date, comparing with Nothing tests for Date.MinValue. An unset date is
            ' therefore stored as EmptyDateValue rather than MinValue, which keeps RecordIsDeleted
            ' False for it.
            If Value = Nothing Then Value = Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    ''' <summary>
    ''' AddNew sets this in memory to Date.Now, but the INSERT does not write it. The stored value
    ''' therefore comes from the database side. A DBNull column reads as Date.MinValue.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(PaymentRunInternalSales.TABLE_NAME, PaymentRunInternalSales.FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Date.MinValue
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Marked as a hidden input, so the rowversion travels with web forms and comes back to drive
    ''' the concurrency check. A DBNull column reads as Nothing.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(PaymentRunInternalSales.TABLE_NAME, PaymentRunInternalSales.FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

#End Region

#Region "AddNew/Clone"

    ''' <summary>
    ''' Replaces mDataRow with a new row that carries the column defaults: key 0, PaymentRunId 0 and
    ''' ProductId -1. OldId 0 means no earlier row is targeted, and mbIsNew makes the next save an
    ''' INSERT.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every column value of the current row except the key, which it zeroes, and marks the
    ''' row new so the next SaveRecord inserts a copy. PaymentRunId and ProductId are kept, so the
    ''' duplicate-pair check applies to the copy.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.PaymentRunInternalSalesId) = 0
    End Sub

#End Region

#Region "RecordExists"
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Returns False for DBNull without querying. Otherwise it clears the parameters before setting
    ''' Id, as OpenRecord does, so the lookup is built from the key alone.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With
        Return RecordExists(filterArgs)
    End Function
#End Region

    ''' <summary>
    ''' Builds a throwaway instance only to get a row with this class's schema and column defaults.
    ''' The base overload uses that row as the model for the listed fields.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim modelSample As DataRow = (New PaymentRunInternalSales(mSysArgs, mDbTransaction)).mDataTable.NewRow()
        MyBase.InitDataRow(dataRow, modelSample, FieldNames.ToArray)
    End Sub

    ' ******************************
    ' *** Methods of General Nature
    ' ******************************

    Overloads Function GetIdByCode(ByVal value As String) As Integer
        ' Forwards to the generic base lookup with Integer as the key type.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

#Region "Open Record"

    ''' <summary>
    ''' CInt(Nothing) is 0, so both Nothing and 0 return NotPermitted without querying. A value that
    ''' cannot convert to Integer throws before any filter is built.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.NotPermitted, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens the record by the same PaymentRunId and ProductId pair that
    ''' ValidateRecordUsingDatabase guards.
    ''' </summary>
    Public Function OpenRecordByPaymentRunIdProductId(ByVal paymentRunId As Integer, ByVal productId As Integer) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PaymentRunId = paymentRunId
            .ProductId = productId
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function


#End Region

#Region "RecordExists"

    ''' <summary>
    ''' Tests for the pair after clearing the filter parameters, by calling the base RecordExists
    ''' directly.
    ''' </summary>
    Public Function RecordExistsForPaymentRunIdProductId(ByVal paymentRunId As Integer, ByVal productId As Integer) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PaymentRunId = paymentRunId
            .ProductId = productId
        End With
        Return MyBase.RecordExists(filterArgs)
    End Function

#End Region

#Region "SaveRecord"
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The commit action is chosen before saving because mbIsNew is cleared once an insert
    ''' succeeds. The remote path does not refresh mDataRow, OldId or mbIsNew here. The local path
    ''' validates the record, skips SQL when nothing changed, runs the batch, and then records the
    ''' new key, the new timestamp and the audit.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult
        Dim SoftAction As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            SoftAction = IObjectEvents.zalbeRexAction.AddCommitted
        Else
            SoftAction = IObjectEvents.zalbeRexAction.EditCommitted
        End If
        ' Web and WCF clients hand the save to DalvaVanProvider. Every other client type
        ' validates and writes to SQL Server here.
        Select Case mSysArgs.ClientType
            'Passing the save through to the windows server
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Dim saveResult As New MethodResult
                ' A False return gives DatabaseError. Events are broadcast only on success, and
                ' only when the caller requested them.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(SoftAction, ID)
                    saveResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    saveResult.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return saveResult
                'Saving data directly to mssql from the current client
            Case Else

                ' Reset at the start of each local save, so only this attempt can set it. It
                ' becomes True only when the command affects no rows.
                ReOpenRequired = False

                ' ***************************
                ' Validate The Data
                ' ***************************
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ' Appends the duplicate-pair and timestamp errors to the list from ValidateRecord.
                ' Any error in either step stops the save before the HasChanges test.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then Return New MethodResult(errors)
                ' Validation runs before this test, so an unchanged but invalid record still
                ' returns its errors. An unchanged valid record returns Successful with no SQL, no
                ' audit and no broadcast.
                If HasChanges = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                ' ***************************

                Try
                    Dim cmd As DbCommand

                    'Check for the data being saved to the database
                    cmd = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' The UPDATE matches on both the key and the timestamp. If no row is affected,
                    ' NotFound is returned and ReOpenRequired tells the caller to reload the
                    ' record.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.NotFound)
                    End If

                    If mbIsNew Then
                        ' ReturnId is filled by the SCOPE_IDENTITY() read at the end of the insert
                        ' batch.
                        mDataRow(FieldNames.PaymentRunInternalSalesId) = CType(mDb.GetParameterValue(cmd, "ReturnId"), Integer)
                    End If
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        ' Stores the rowversion returned by the batch, so the next UPDATE and
                        ' IsTimeStampCurrent compare against the value now in the database.
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                    End If

                    ' Saving has succeeded....
                    SaveRecordAudit(SoftAction)
                    ' The audit runs before AcceptChanges, while the row still holds both its
                    ' original and its current versions.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(SoftAction, ID)
                    End If
                    ' OldId becomes the WhereId for the next UPDATE and the key used by
                    ' IsTimeStampCurrent.
                    OldId = ID
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Catch ex As Exception
                    ' Any exception becomes an error MethodResult. mbIsNew and OldId are left as
                    ' they were, so a retry issues the same kind of statement again.
                    result = New MethodResult("Error Saving Payment Run Internal Sales", ex)
                End Try

                Return result

        End Select
    End Function
#End Region

#Region "Save ListMember"
    ''' <summary>
    ''' Keeps the link rows for one parent in step with a checkbox list. parentObjectTypeName
    ''' "PaymentRun" or "Product" decides which key the parent fills; any other name sets neither.
    ''' For example, with parent "PaymentRun" 12, checked values {3, 5} and unchecked {7}, the
    ''' method creates (12,3) and (12,5) if they are absent and deletes (12,7) if it exists. The
    ''' first failure returns at once, and rows already saved stay saved.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject _
                                                , ByVal parentObjectTypeName As String _
                                                , ByVal parentId As Object _
                                                , ByVal checkedValues() As Object _
                                                , ByVal unCheckedValues() As Object _
                                                , ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            'Passing the save through to the windows server
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return result
                'Saving data directly to mssql from the current client
            Case Else
                Dim parentKey As Integer
                Dim listId As Integer

                ' CType throws for a parentId that cannot convert to Integer, before any row is
                ' touched.
                parentKey = CType(parentId, Integer)
                Dim filterArgs As New FilterArguments
                With filterArgs
                    ' ********************************
                    ' *** Create new Records
                    ' ********************************
                    For Each listId In checkedValues
                        ' Cleared on each pass, so no criteria from the previous item carry over.
                        .ClearFilterParameters()
                        Select Case parentObjectTypeName
                            Case "PaymentRun" : .PaymentRunId = parentKey : .ProductId = listId
                            Case "Product" : .ProductId = parentKey : .PaymentRunId = listId
                        End Select
                        If RecordExists(filterArgs) = False Then         ' Only create a new one if it does not already exists
                            ' AddNew replaces this instance's own row. After the loop the object
                            ' holds the last row it created, not the record it held before.
                            AddNew()
                            PaymentRunId = .PaymentRunId()
                            ProductId = .ProductId()
                            Dim result As IMethodResult
                            ' Events are not broadcast for each row.
                            result = SaveRecord(False) ' To prevent Message Recieve loops, the broadcast events will NOT be sent out
                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
                        End If
                    Next
                    ' ********************************
                    ' *** Delete Un Checked Records
                    ' ********************************
                    For Each listId In unCheckedValues
                        .ClearFilterParameters()
                        Select Case parentObjectTypeName
                            Case "PaymentRun" : .PaymentRunId = parentKey : .ProductId = listId
                            Case "Product" : .ProductId = parentKey : .PaymentRunId = listId
                        End Select
                        If RecordExists(filterArgs) Then         ' Only Delete if it exists
                            ' Set on this instance and not reset afterwards. Later DeleteRecord
                            ' and GetDeleteFilterArguments calls on the same object see it as
                            ' True.
                            EnforceDelete = True
                            Dim result As IMethodResult
                            ' Deletes every row matching the pair filter, with broadcasting off
                            ' and warnings ignored.
                            result = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select
    End Function
#End Region

#Region "SaveRecordDbCommand..."

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' The SQL is chosen from mbIsNew, but the timestamp parameter direction is chosen from
    ''' bIsInsert. SaveRecord passes mbIsNew for both, and any other caller must keep them equal.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database _
                                                         , ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As DbCommand

        ' ************************************************************************
        ' *** Create the DbCommand as an insert or update as required.
        ' ************************************************************************
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        ' ************************************************************************

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    ''' <summary>
    ''' The INSERT writes five columns and leaves the key, CreatedDateTime and ConcurTimeStamp to
    ''' the database. The parameter names match the FieldNames constants that
    ''' SaveRecordDbCommandCreateAddParameters binds.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim insSQL As New StringBuilder

        ' *** Output Sql
        insSQL.Append("INSERT INTO [dbo].[PaymentRunInternalSales](")
        insSQL.Append(FieldNames.PaymentRunId)
        insSQL.Append(", " & FieldNames.ProductId)
        insSQL.Append(", " & FieldNames.InternalSalesBalance)
        insSQL.Append(", " & FieldNames.ValuePerPack)
        insSQL.Append(", " & FieldNames.DeletedDate)
        insSQL.Append(") VALUES(")

        insSQL.Append(" @PaymentRunID")
        insSQL.Append(", @ProductID")
        insSQL.Append(", @InternalSalesBalance")
        insSQL.Append(", @ValuePerPack")
        insSQL.Append(", @DeletedDate")
        ' SCOPE_IDENTITY() is limited to the current scope, so identities produced by triggers do
        ' not leak into ReturnId. The same batch reads back the new row's rowversion.
        insSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp " &
                      "FROM [dbo].[PaymentRunInternalSales] WHERE " & FieldNames.PaymentRunInternalSalesId & "= SCOPE_IDENTITY()")

        ' Set up the insert query command and parameters.
        Return myDb.GetSqlStringCommand(insSQL.ToString())

    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE clause adds the timestamp
    ''' to the key, so a row that another session has changed since it was loaded is not matched.
    ''' The trailing SELECT returns the key and the fresh rowversion.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim updSQL As New StringBuilder

        updSQL.Append("UPDATE [dbo].[PaymentRunInternalSales] SET ")
        updSQL.Append(SaveRecordUpdateSQLGet())
        updSQL.Append(" WHERE " & FieldNames.PaymentRunInternalSalesId & " = @WhereId AND " &
                      FieldNames.ConcurTimeStamp & " = @ConcurTimeStamp")
        updSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp " &
                      "FROM [dbo].[PaymentRunInternalSales] WHERE " & FieldNames.PaymentRunInternalSalesId & "=@WhereId")

        ' Set up the update command and parameters.
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(updSQL.ToString())
        ' Binds OldId, the key as last loaded or saved, rather than the current ID value.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Binds one parameter per written column, named after FieldNames, plus the timestamp and the
    ''' ReturnId output. The same set is used for both the insert and the update SQL.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database _
                                                                 , ByVal myDbCommand As System.Data.Common.DbCommand _
                                                                 , ByVal bIsInsert As Boolean)
        ' *** Parameters
        myDb.AddInParameter(myDbCommand, FieldNames.PaymentRunId, DbType.Int32, PaymentRunId)
        myDb.AddInParameter(myDbCommand, FieldNames.ProductId, DbType.Int32, ProductId)
        myDb.AddInParameter(myDbCommand, FieldNames.InternalSalesBalance, DbType.Int32, InternalSalesBalance)
        myDb.AddInParameter(myDbCommand, FieldNames.ValuePerPack, DbType.Decimal, ValuePerPack)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        ' The cast requires a SqlClient command. Under any other provider it throws
        ' InvalidCastException.
        Dim SqlCommand As System.Data.SqlClient.SqlCommand = CType(myDbCommand, System.Data.SqlClient.SqlCommand)
        Dim ConcurTimeStampParameter As System.Data.SqlClient.SqlParameter = SqlCommand.Parameters.Add("@" & FieldNames.ConcurTimeStamp, System.Data.SqlDbType.Binary, 14)
        If bIsInsert Then
            ' On insert the timestamp parameter only receives the new rowversion from the trailing
            ' SELECT.
            ConcurTimeStampParameter.Direction = System.Data.ParameterDirection.Output
        Else
            ' On update the parameter carries the loaded rowversion into the WHERE clause and
            ' receives the new one back.
            ConcurTimeStampParameter.Direction = System.Data.ParameterDirection.InputOutput
            ConcurTimeStampParameter.Value = ConcurTimeStamp
        End If

        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#Region "Validation"

    ''' <summary>
    ''' Checks required fields without touching the database. Only 0 is rejected for PaymentRunId,
    ''' while ProductId is rejected at 0 and at -1, its AddNew default.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        If PaymentRunId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.PaymentRunId, "Payment Run must be specified."))
        If ProductId = 0 OrElse ProductId = -1 Then errors.Add(New ValidateRecordResult(FieldNames.ProductId, "Product must be specified."))

        Return errors

    End Function

#Region "DB Uniqueness"

    ''' <summary>
    ''' Counts other rows with the same pair. The Id "&lt;&gt;" filter excludes the record itself: a
    ''' new row with key 0 matches any existing (12,3), and row 40 skips itself. The filter is not
    ''' cleared, so the constructor's DeletedDate parameter stays in the query.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim TestValue As Integer
        If SkipDbUniquesness = False Or IsNew = False Then
            Dim filterArgs = New FilterArguments
            filterArgs.PaymentRunId() = PaymentRunId
            filterArgs.ProductId() = ProductId

            filterArgs.Id(arithOperator:="<>") = ID
            Using ValidateRecordQuery As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(" & FieldNames.PaymentRunInternalSalesId & ") AS Tally FROM " & PaymentRunInternalSales.TABLE_NAME & " ")
                ' Returns 0 when the scalar yields no value, so a failed count never adds a
                ' duplicate error.
                TestValue = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, ValidateRecordQuery, 0)
            End Using
            If TestValue > 0 Then errors.Add(New ValidateRecordResult(FieldNames.PaymentRunInternalSalesId, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        ' Runs whatever SkipDbUniquesness and IsNew hold, so a stale timestamp is reported even
        ' when the duplicate query is skipped.
        If IsTimeStampCurrent() = False Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End Sub

    ''' <summary>
    ''' Matches the stored row by OldId and by the in-memory timestamp, and lets the base overload
    ''' decide from that filter. The length test only bypasses the check for a table without a
    ''' timestamp column.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = OldId
            .ConcurTimeStamp() = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

#End Region

#End Region

#Region "DeleteRecord"

    ''' <summary>
    ''' value.Equals(0) compares with a boxed Integer, so only an Integer 0 is refused here; a Long
    ''' 0 or the string "0" passes on. Locally, the method opens the record into this instance,
    ''' checks that deletion is allowed, deletes the children and then the row itself, audits, and
    ''' broadcasts if asked.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.NotPermitted, "Unable to delete " & ClassNameAsWords & " & record where PaymentRunInternalSalesID has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            'Passing the save through to the windows server
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DeleteCommitted, value)
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return result
                'Saving data directly to mssql from the current client
            Case Else
                Try
                    Dim Result As IMethodResult = OpenRecord(value)
                    ' When the stored DeletedDate is earlier than the server date and
                    ' EnforceDelete is off, the method returns Successful without deleting.
                    ' Because And does not short-circuit, the server date is fetched even when the
                    ' open failed.
                    If Result.Result = IMethodResult.MethodResultStatus.Successful AndAlso (DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And (EnforceDelete = False) Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If

                    If Result.Result <> IMethodResult.MethodResultStatus.Successful Then Return Result
                    ' Passes True for ignoreWarnings whatever the caller supplied, so only errors
                    ' can stop the delete here.
                    Result = DeleteRecordOK(value, True) ' Check that no other objects are using this record (specifically for History Based Objects).
                    If Result.Result <> IMethodResult.MethodResultStatus.Successful Then Return Result
                    ' A no-op for this class, but it is kept in sequence so that dependent rows
                    ' would be removed before the row itself.
                    Result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings) ' Call the Child Delete Sub to delete any dependent records....
                    If Result.Result <> IMethodResult.MethodResultStatus.Successful Then Return Result

                    'Creating the Filterarguiments that will remove the deleted record
                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = value
                    End With

                    Using deleteCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        'Executing the delete command.
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, deleteCommand)
                    End Using

                    ' Marked after the command runs, whatever the affected-row count was.
                    RecordIsDeleted = True
                    DeleteRecordAudit() ' Log the event for this table (along with all of its children)
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DeleteCommitted, value)

                    Return (New MethodResult(IMethodResult.MethodResultStatus.Successful))
                Catch ex As Exception
                    'If it is of type Sqlexception - that will cause the delete to fail to this records being deleted. 
                    If (TypeOf ex Is SqlException) AndAlso (DirectCast(ex, SqlException).Number = 547) Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        'If an exception type other than an sqlexception then alerting the user of the failure to delete this record
                    Else
                        Return New MethodResult("Error Deleting 'Payment Run Internal Sales' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
    End Function

    ''' <summary>
    ''' The remote path asks the provider and fills the error and warning text. The local path runs
    ''' no checks of its own: it starts from a fresh NotPermitted result, returns Successful at once
    ''' when ignoreWarnings is True, and otherwise returns Successful unless that fresh result
    ''' already carries a message.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim Result As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.NotPermitted)
        Select Case mSysArgs.ClientType
            'Passing the save through to the windows server
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, Result.ErrorMessage, Result.WarningMessage, ignoreWarnings) Then
                    Result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    Result.Result = IMethodResult.MethodResultStatus.NotPermitted
                End If
                Return Result
                'Saving data directly to mssql from the current client
            Case Else
                Dim objectId As String = ClassNameAsWords
                If Len(Result.ErrorMessage) > 0 Then Return Result ' i.e. no permitted
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)  ' i.e. ok can delete
                'Given that there could be more than one warning, could consider displaying all in the Message !
                If Len(Result.WarningMessage) > 0 Then Return Result ' i.e. Can have a delete but get a warning
                Result.Result = IMethodResult.MethodResultStatus.Successful
                Return Result
        End Select
    End Function

    ''' <summary>
    ''' Forwards to the base overload with a new instance built from mSysArgs only, so that instance
    ''' is not given this object's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object _
                                               , ByVal broadCastEvents As Boolean _
                                               , ByVal ignoreWarnings As Boolean _
                                               , ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New PaymentRunInternalSales(mSysArgs), ids _
                   , broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a filter that holds only the constructor's default DeletedDate parameter. It passes
    ''' False for broadcasting and False for ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New PaymentRunInternalSales.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

#Region "DeleteChildren..."

    ''' <summary>
    ''' No dependent tables are handled, so the result is Successful and nothing is deleted.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object _
                                              , ByVal broadCastEvents As Boolean _
                                              , ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Payment Run Internal Sales", ex)
        End Try
    End Function

#End Region

#End Region

#Region "DeleteRecordsBy..."

    ''' <summary>
    ''' Keeps the default DeletedDate parameter unless EnforceDelete is set. In that case the
    ''' parameters are cleared, so matching depends only on the field the caller adds.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

#Region "DeleteByPaymentRunId"

    ''' <summary>
    ''' Deletes every row for one payment run, honouring EnforceDelete through
    ''' GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByPaymentRunId(ByVal value As Integer _
                                                , ByVal bBroadCastEvents As Boolean _
                                                , ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PaymentRunId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region "DeleteByProductId"

    Public Function DeleteRecordsByProductId(ByVal value As Integer _
                                             , ByVal bBroadCastEvents As Boolean _
                                             , ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ProductId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#End Region

#Region "ReActivate Record"
    ''' <summary>
    ''' Works on a separate instance, so this object's own row is left untouched. The save goes
    ''' through full validation, so a duplicate-pair or concurrency error raises
    ''' ApplicationException. For example, a row deleted at 10:15 passes 10:14 to
    ''' ReActivateChildRecords.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        ' This method restores the record by setting the DeletedDate back to EmptyDateValue
        ' However, in order to avoid breaking unique indexes, the original value will be deducted by a minute.

        If FieldNames.DeletedDate.Length = 0 Then Exit Sub
        Dim record As New PaymentRunInternalSales(mSysArgs, mDbTransaction)
        Dim Result As IMethodResult
        Dim originalDeletedDate As Date
        Result = record.OpenRecord(value)
        If Result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(Result.ErrorMessage)
        originalDeletedDate = record.DeletedDate.AddMinutes(-1)
        record.DeletedDate = Constants.EmptyDateValue
        Result = record.SaveRecord()
        If Result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(Result.ErrorMessage)

        ' Re-Activate Child Records
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub
    ''' <summary>
    ''' No child tables, so the reactivation date goes unused.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        ' Do Nothing
    End Sub

#End Region

#Region "PaymentRunInternalSaless..."

    ''' <summary>
    ''' The new FilterArguments keeps its default DeletedDate parameter. The result is an array
    ''' wrapped with AsQueryable, so any LINQ applied to it runs in memory over objects that are
    ''' already loaded.
    ''' </summary>
    Public Function PaymentRunInternalSaless() As IQueryable(Of PaymentRunInternalSales)
        Return PaymentRunInternalSaless(New FilterArguments)
    End Function
    Private Function PaymentRunInternalSaless(ByVal filterArgs As IFilterArguments) As IQueryable(Of PaymentRunInternalSales)
        Dim list As New List(Of PaymentRunInternalSales)
        Dim dat As DataTable
        Dim data1 As PaymentRunInternalSales

        ' The same column list as FieldNames.OpenRecordSelect, so OpenRecordByDataRow finds every
        ' column it expects.
        Dim sql As String = "SELECT  PaymentRunInternalSalesID, PaymentRunID, ProductID, InternalSalesBalance, ValuePerPack, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentRunInternalSales]"
        Dim orderBySql As String = String.Empty

        Using SQLCmd = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, SQLCmd)
        End Using


        For Each rowNo As DataRow In dat.Rows
            ' Each row becomes its own object on the shared transaction, so one query yields N
            ' fully populated records.
            data1 = New PaymentRunInternalSales(mSysArgs, mDbTransaction)
            data1.OpenRecordByDataRow(rowNo)
            list.Add(data1)
        Next rowNo
        Return list.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New PaymentRunInternalSales.FilterArguments)
    End Function

    ''' <summary>
    ''' Remote clients get the provider's table. Locally, a Nothing OptionalStringArgument also
    ''' matches the "" case, because VB string comparison treats Nothing as equal to the empty
    ''' string. Any other value throws SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Select Case mSysArgs.ClientType
            'Passing the save through to the windows server
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
                'Saving data directly to mssql from the current client
            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case "" : 'Do nothing extra
                        Dim SQL As String = LIST_SQL
                        Dim SQL_OrderBy As String = LIST_SQL_ORDER_BY
                        Dim SQL_GroupBy As String = ""

                        Dim SQLWhere As String
                        SQLWhere = Data.CreateWhereFromArrayList(filterArgs)
                        ' The Return inside Using disposes the command after the table has been
                        ' filled.
                        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL, SQLWhere, SQL_OrderBy, SQL_GroupBy)
                            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                        End Using
                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
        End Select
    End Function
#End Region

#Region "FetchListForComboControl"
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New PaymentRunInternalSales.FilterArguments)
    End Function

    ''' <summary>
    ''' Returns two columns, ID and [Payment Run], ordered by payment run number. The WHERE clause
    ''' is built from the filter and passed to the base method together with the SQL parts.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sql_Select As String
        Dim sql_OrderBy As String
        Dim sql_GroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case "" : 'Do nothing extra
                sql_GroupBy = ""
                sql_OrderBy = ""
                sql_Select = "SELECT  [dbo].[PaymentRunInternalSales].PaymentRunInternalSalesID As [ID], [dbo].[PaymentRun].PaymentRunNumber AS [Payment Run] FROM [dbo].[PaymentRunInternalSales]" &
                             "  LEFT OUTER JOIN [dbo].[PaymentRun] ON [dbo].[PaymentRunInternalSales].PaymentRunID = [dbo].[PaymentRun].PaymentRunID"
                sql_OrderBy = " ORDER BY dbo.PaymentRun.PaymentRunNumber ASC"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sql_Where As String = Data.CreateWhereFromArrayList(filterArgs)
        ' ****************************************************************
        Return MyBase.FetchListForComboControl(filterArgs, sql_Select, sql_Where, sql_OrderBy, sql_GroupBy)
    End Function

    ''' <summary>
    ''' Tests whether the PaymentRunId and ProductId pair of row is unique within datTable. The
    ''' names pass through GetMappedFieldNames first, so the comparison uses the table's mapped
    ''' column names.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As DataRow) As Boolean
        Dim fields() = New String() {FieldNames.PaymentRunId _
                                    , FieldNames.ProductId}
        fields = GetMappedFieldNames(fields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fields)
    End Function
#End Region

#Region "FetchList"
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a new one that carries the default DeletedDate parameter.
    ''' Any OptionalStringArgument other than "" throws SystemException.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()

        Dim sql_Select As String
        Dim sql_GroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case "" : 'Do nothing extra
                ' *** SortBy
                sql_GroupBy = ""
                ' Product group, handling unit and payment method are reached through Product. The
                ' Units column is the payment method description. [Value] is a constant 0.00 and
                ' is not computed by this query.
                sql_Select = "SELECT [PaymentRunInternalSales].PaymentRunInternalSalesID AS [ID], [PaymentRunInternalSales].PaymentRunID, [PaymentRun].PaymentRunNumber AS [Payment Run], [PaymentRunInternalSales].ProductID, [Product].ProductDescription AS [Product], [ProductGroup].ProductGroupCode AS [ProductGroupCode], [ProductGroup].ProductGroupDescription AS [ProductGroupDescription], [HandlingUnit].HandlingUnitCode AS [Handling Unit], [PaymentMethod].[PaymentMethodDescription] AS [Units], [PaymentRunInternalSales].InternalSalesBalance AS [Internal Sales Balance], [PaymentRunInternalSales].ValuePerPack AS [Value Per Pack], [PaymentRunInternalSales].DeletedDate AS [Deleted Date], [PaymentRunInternalSales].ConcurTimeStamp AS [Concur Time Stamp], 0.00 AS [Value] " &
    "FROM [PaymentRunInternalSales] " &
    "LEFT OUTER JOIN [PaymentRun] ON [PaymentRunInternalSales].[PaymentRunID] = [PaymentRun].[PaymentRunID] " &
    "LEFT OUTER JOIN [Product] ON [PaymentRunInternalSales].[ProductID] = [Product].[ProductId] " &
    "LEFT OUTER JOIN [ProductGroup] ON [ProductGroup].[ProductGroupID] = [Product].[ProductGroupID] " &
    "LEFT OUTER JOIN [HandlingUnit] ON [HandlingUnit].[HandlingUnitId] = [Product].[HandlingUnitId] " &
    "LEFT OUTER JOIN [PaymentMethod] ON [PaymentMethod].[PaymentMethodID] = [ProductGroup].[PaymentMethodID]"

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sql_Where As String = Data.CreateWhereFromArrayList(filterArgs)
        ' ****************************************************************
        Return MyBase.FetchList(filterArgs, sql_Select, sql_Where, orderBySql, sql_GroupBy)
    End Function
#End Region

#Region "FetchDataSet"
    ''' <summary>
    ''' Locally no fetch names are handled, so every call throws SystemException naming the fetch
    ''' name and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            'Passing the save through to the windows server
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
                'Saving data directly to mssql from the current client
            Case Else
                Select Case fetchName
                    Case Else : Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & [GetType]().Name)
                End Select
        End Select
    End Function
#End Region

#Region "PerformGenericOperation..."
    ''' <summary>
    ''' Locally no method names are handled. The method returns False and puts the unsupported name
    ''' in errmsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            'Passing the save through to the windows server
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
                'Saving data directly to mssql from the current client
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function
    ''' <summary>
    ''' The DataSet overload behaves the same way: locally it returns False with a message naming
    ''' fetchName.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            'Passing the save through to the windows server
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
                'Saving data directly to mssql from the current client
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function
#End Region

#Region "ListAsPaymentRunInternalSaless..."

    ''' <summary>
    ''' Passes Nothing as the filter, so, unlike PaymentRunInternalSaless(), no default DeletedDate
    ''' parameter is supplied to Data.CreateCommand.
    ''' </summary>
    Public Function ListAsPaymentRunInternalSaless() As System.Collections.Generic.List(Of PaymentRunInternalSales)
        Return ListAsPaymentRunInternalSaless(Nothing)
    End Function

    ''' <summary>
    ''' Builds the same per-row objects as PaymentRunInternalSaless, but returns a mutable List
    ''' rather than a queryable array.
    ''' </summary>
    Private Function ListAsPaymentRunInternalSaless(ByVal filterArgs As IFilterArguments) As System.Collections.Generic.List(Of PaymentRunInternalSales)
        Dim list As New List(Of PaymentRunInternalSales)
        Dim dat As DataTable
        Dim data1 As PaymentRunInternalSales

        Dim sql As String = "SELECT  PaymentRunInternalSalesID, PaymentRunID, ProductID, InternalSalesBalance, ValuePerPack, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentRunInternalSales]"
        Dim orderBySql As String = String.Empty


        Using SQLCmd = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, SQLCmd)
        End Using

        For Each rowNo As DataRow In dat.Rows
            data1 = New PaymentRunInternalSales(mSysArgs, mDbTransaction)
            data1.OpenRecordByDataRow(rowNo)
            list.Add(data1)
        Next rowNo
        Return list
    End Function
#End Region

#Region "PaymentRunInternalSalessBy..."

#Region "By PaymentRunId"
    ''' <summary>
    ''' The parameters are not cleared, so the default DeletedDate parameter stays alongside
    ''' DeletedDate "&gt;=" and the PaymentRunId equality. The other ByPaymentRunId, ByProductId and
    ''' ByDeletedDate helpers below build their filters the same way and differ only in what they
    ''' return.
    ''' </summary>
    Public Function PaymentRunInternalSalessByPaymentRunId(ByVal value As Integer _
                                 , ByVal deletedDate As Date) As IQueryable(Of PaymentRunInternalSales)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentRunId() = value
        Return PaymentRunInternalSaless(filterArgs)
    End Function
    ''' <summary>
    ''' Returns the joined LIST_SQL table through ListAsDataTable, so a remote client is served by
    ''' DalvaVanProvider.
    ''' </summary>
    Public Function ListAsDataTableByPaymentRunId(ByVal value As Integer _
                                                 , ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentRunId() = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPaymentRunInternalSalessByPaymentRunId(ByVal value As Integer _
                                 , ByVal deletedDate As Date) As System.Collections.Generic.List(Of PaymentRunInternalSales)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentRunId() = value
        Return ListAsPaymentRunInternalSaless(filterArgs)
    End Function

    ''' <summary>
    ''' Returns the two-column combo list for one payment run.
    ''' </summary>
    Public Function FetchListForComboControlByPaymentRunId(ByVal value As Integer _
                          , ByVal deletedDate As Date) As System.Data.DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentRunId() = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region "By ProductId"
    Public Function PaymentRunInternalSalessByProductId(ByVal value As Integer _
                                 , ByVal deletedDate As Date) As IQueryable(Of PaymentRunInternalSales)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId() = value
        Return PaymentRunInternalSaless(filterArgs)
    End Function
    Public Function ListAsDataTableByProductId(ByVal value As Integer _
                                                 , ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId() = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPaymentRunInternalSalessByProductId(ByVal value As Integer _
                                 , ByVal deletedDate As Date) As System.Collections.Generic.List(Of PaymentRunInternalSales)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId() = value
        Return ListAsPaymentRunInternalSaless(filterArgs)
    End Function

    Public Function FetchListForComboControlByProductId(ByVal value As Integer _
                          , ByVal deletedDate As Date) As System.Data.DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId() = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region "By DeletedDate"
    ''' <summary>
    ''' Filters only on DeletedDate "&gt;=" value.
    ''' </summary>
    Public Function PaymentRunInternalSalessByDeletedDate(ByVal value As DateTime) As IQueryable(Of PaymentRunInternalSales)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return PaymentRunInternalSaless(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPaymentRunInternalSalessByDeletedDate(ByVal value As DateTime) As System.Collections.Generic.List(Of PaymentRunInternalSales)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsPaymentRunInternalSaless(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As System.Data.DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#End Region

#Region "RecordCountBy..."

#Region "By PaymentRunId"
    ''' <summary>
    ''' Counts through the base RecordCount using the same filter as the ByPaymentRunId list
    ''' helpers.
    ''' </summary>
    Public Function RecordCountByPaymentRunId(ByVal value As Integer _
                             , ByVal deletedDate As Date) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentRunId() = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region "By ProductId"
    Public Function RecordCountByProductId(ByVal value As Integer _
                             , ByVal deletedDate As Date) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId() = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region "By DeletedDate"
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#End Region

#Region "New Objects..."
    Public Sub New()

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
    ''' Runs for the parameterised constructors through the base. It sets the readable class name
    ''' and UsesDeletedDate, which tells the base class that this table has a DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
#End Region

#Region "Get Open Record Select statement"
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function
#End Region

#Region "Record Data"
    ''' <summary>
    ''' The getter turns the row into a dictionary. The setter creates a row if none exists, copies
    ''' the values in, and then derives the state: a dictionary with key 40 gives OldId 40 and
    ''' mbIsNew False, so the next save UPDATEs row 40. A DBNull key makes CInt throw.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow(FieldNames.PaymentRunInternalSalesId)) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property
#End Region

#Region "Initialisation"
    ''' <summary>
    ''' Column defaults decide what AddNew produces. A ProductId of -1 fails ValidateRecord and
    ''' sends the Product property to AddNew. CreatedDateTime has no default, so it stays DBNull
    ''' until it is set.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        With mDataTable

            ' *** Primary Key
            Dim column As New DataColumn(FieldNames.PaymentRunInternalSalesId, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            ' *** Other fields
            column = New DataColumn(FieldNames.PaymentRunId, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn(FieldNames.ProductId, GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New DataColumn(FieldNames.InternalSalesBalance, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn(FieldNames.ValuePerPack, GetType(Decimal))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)
            column = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(column)
            column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            ' A DataColumn stores a Nothing default as DBNull. A new row's ConcurTimeStamp
            ' therefore reads as Nothing, and an insert leaves the timestamp parameter as output
            ' only.
            column.DefaultValue = Nothing
            .Columns.Add(column)
        End With
    End Sub
#End Region

End Class
