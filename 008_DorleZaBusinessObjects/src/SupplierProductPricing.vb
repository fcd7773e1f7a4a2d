' Maps one row of [dbo].[SupplierProductPricing], which ties a supplier, a product and a pricing
' period to a price, onto a business object whose values all live in one DataRow, mDataRow, shaped
' by mDataTableInit. The nested FilterArguments class turns typed property assignments into
' table-qualified filter parameters. The open, exists, count, delete and list methods hand those
' parameters to base-class and Data helpers, which build the WHERE clauses. For Windows and web
' clients, saving, deleting, listing and generic operations are forwarded to
' mSysArgs.DalvaVanProvider; other client types validate and run SQL here, using ConcurTimeStamp
' for optimistic concurrency and DeletedDate to mark and reactivate deleted records. mbIsNew and
' OldId decide whether the next save inserts or updates, and which key an update targets.
Imports System.Text
Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Data.SqlClient

''' <summary>
''' Every column value is read and written through mDataRow. The lazily created Supplier, Product
''' and PricingPeriod objects share this instance's mSysArgs and mDbTransaction, so parent lookups
''' run inside the same transaction as the record's own work.
''' </summary>
<DataContract()>
Public Class SupplierProductPricing : Inherits BaseBusinessClass

    ''' <summary>
    ''' This is the SupplierId column name, and the code uses it interchangeably with
    ''' FieldNames.SupplierId in filters, SQL text, parameters and data columns. Changing it renames
    ''' the supplier column in all of those places at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "SupplierId"
    Public Const ClassNameToText As String = "Supplier Product Pricing"
    ''' <summary>
    ''' The bracketed, schema-qualified name is passed with every filter field, so each filter
    ''' parameter is tied to this table. FetchList and FetchListForComboControl join other tables
    ''' that also have a SupplierId column.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[SupplierProductPricing]"

    ''' <summary>
    ''' When this is True and the record is new, ValidateRecordUsingDatabase skips the duplicate
    ''' supplier/product/period count. Existing records are still checked, and the timestamp check
    ''' runs in every case.
    ''' </summary>
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Each property getter reads the filter value stored for its column, or returns the given
    ''' default (0, an empty list or Nothing) when none is set. Each setter registers a filter with
    ''' its DbType and an operator, which defaults to "=". Because the operator is an optional
    ''' property parameter, callers write forms such as .DeletedDate("&gt;=") = value or
    ''' .Id("&lt;&gt;") = ID.
    ''' </summary>
    Public Class FilterArguments : Inherits BaseFilterArguments

        Public Sub New()
            ' A new FilterArguments starts with a default DeletedDate parameter. Methods here that
            ' want only their own filters call ClearFilterParameters before setting them. The
            ' By…Id list and count helpers keep the default and add a DeletedDate(">=") filter on
            ' top of it.
            Call MyBase.AddDefaultDeletedDateParameter(SupplierProductPricing.TABLE_NAME, SupplierProductPricing.FieldNames.DeletedDate)
        End Sub

        ''' <summary>
        ''' Ids and Id both filter on the primary-key column. Ids takes a list, so one filter can
        ''' match several records, and it returns a new empty list when nothing is set.
        ''' </summary>
        Public Property [Ids](Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Get
                Return GetFilterValue(Of System.Collections.Generic.List(Of Integer))(SupplierProductPricing.TABLE_NAME, SupplierProductPricing.FieldNames.SupplierProductPricingId, New System.Collections.Generic.List(Of Integer))
            End Get
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(SupplierProductPricing.TABLE_NAME, SupplierProductPricing.FieldNames.SupplierProductPricingId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(SupplierProductPricing.TABLE_NAME, SupplierProductPricing.FieldNames.SupplierProductPricingId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(SupplierProductPricing.TABLE_NAME, SupplierProductPricing.FieldNames.SupplierProductPricingId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [SupplierId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Keyed by DISPLAY_FIELDNAME, which is the same column as FieldNames.SupplierId.
                ' The uniqueness check and the By-supplier helpers set the supplier filter through
                ' this property.
                Return GetFilterValue(Of Integer)(SupplierProductPricing.TABLE_NAME, SupplierProductPricing.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(SupplierProductPricing.TABLE_NAME, SupplierProductPricing.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [ProductId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(SupplierProductPricing.TABLE_NAME, SupplierProductPricing.FieldNames.ProductId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(SupplierProductPricing.TABLE_NAME, SupplierProductPricing.FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Price is filtered as DbType.Decimal. An unset filter reads back as 0, the same value
        ''' ValidateRecord treats as "not specified".
        ''' </summary>
        Public Property [Price](Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(SupplierProductPricing.TABLE_NAME, SupplierProductPricing.FieldNames.Price, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(SupplierProductPricing.TABLE_NAME, SupplierProductPricing.FieldNames.Price, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property [PricingPeriodId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(SupplierProductPricing.TABLE_NAME, SupplierProductPricing.FieldNames.PricingPeriodId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(SupplierProductPricing.TABLE_NAME, SupplierProductPricing.FieldNames.PricingPeriodId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [DeletedDate](Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' When no DeletedDate filter is set, the getter returns Nothing, which for a
                ' DateTime is its default value. Callers cannot tell "unset" from a filter on that
                ' date.
                Return GetFilterValue(Of DateTime)(SupplierProductPricing.TABLE_NAME, SupplierProductPricing.FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(SupplierProductPricing.TABLE_NAME, SupplierProductPricing.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Filters DeletedDate between two bounds through the base SetDateRange instead of a
            ' single operator comparison. How the bounds are treated is left to the base.
            SetDateRange(SupplierProductPricing.TABLE_NAME, SupplierProductPricing.FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(SupplierProductPricing.TABLE_NAME, SupplierProductPricing.FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(SupplierProductPricing.TABLE_NAME, SupplierProductPricing.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' This is the CreatedDateTime counterpart of DeletedDateRangeSet, using the same base
            ' SetDateRange call.
            SetDateRange(SupplierProductPricing.TABLE_NAME, SupplierProductPricing.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' IsTimeStampCurrent sets this filter together with Id. That asks whether the
                ' stored row still carries the timestamp this object holds. The value is sent as
                ' DbType.Binary.
                Return GetFilterValue(Of Byte())(SupplierProductPricing.TABLE_NAME, SupplierProductPricing.FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(SupplierProductPricing.TABLE_NAME, SupplierProductPricing.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Id and SupplierProductPricingId hold the same primary-key column name. The rest of the code
    ''' mixes the two: RecordData uses Id, and most other members use SupplierProductPricingId.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "SupplierProductPricingId"
        Public Const SupplierProductPricingId As String = "SupplierProductPricingId"
        Public Const SupplierId As String = "SupplierId"
        Public Const ProductId As String = "ProductId"
        Public Const Price As String = "Price"
        Public Const PricingPeriodId As String = "PricingPeriodId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Lists the same eight columns, in the same order, as ToArray, GetOpenRecordSelect and the
        ''' SELECTs built in the list methods. A new column has to be added to all of them.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  SupplierProductPricingId, SupplierId, ProductId, Price, PricingPeriodId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SupplierProductPricing]"

        Public Shared Function ToArray() As String()
            ' The order here is the column order used by InitDataRow and returned by
            ' GetFieldNames, with the primary key first.
            Return New String() {SupplierProductPricing.FieldNames.SupplierProductPricingId,
                                 SupplierProductPricing.FieldNames.SupplierId,
                                 SupplierProductPricing.FieldNames.ProductId,
                                 SupplierProductPricing.FieldNames.Price,
                                 SupplierProductPricing.FieldNames.PricingPeriodId,
                                 SupplierProductPricing.FieldNames.DeletedDate,
                                 SupplierProductPricing.FieldNames.CreatedDateTime,
                                 SupplierProductPricing.FieldNames.ConcurTimeStamp}
        End Function

    End Class

    ''' <summary>
    ''' Translates a property member, such as one taken from a filter expression, into its column
    ''' name. Cases compare against NameOf results, so renaming a property keeps the match. Only the
    ''' eight stored columns are mapped: a member named "PricingPeriodId" returns "PricingPeriodId",
    ''' while navigation properties such as "Supplier" or "PricingPeriod" reach Case Else and throw
    ''' NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String

        Select Case m.Name
            Case NameOf(ID)
                Return FieldNames.SupplierProductPricingId
            Case NameOf(SupplierProductPricing.SupplierId)
                Return FieldNames.SupplierId
            Case NameOf(ProductId)
                Return FieldNames.ProductId
            Case NameOf(Price)
                Return FieldNames.Price
            Case NameOf(PricingPeriodId)
                Return FieldNames.PricingPeriodId
            Case NameOf(DeletedDate)
                Return FieldNames.DeletedDate
            Case NameOf(CreatedDateTime)
                Return FieldNames.CreatedDateTime
            Case NameOf(ConcurTimeStamp)
                Return FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function


    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' Returns this class's own FilterArguments, so base code that asks for filter arguments
        ' gets one already carrying the default DeletedDate parameter.
        Return New SupplierProductPricing.FilterArguments
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' Returns UniqueDescription, so turning this object into a string reads all three parent
        ' properties. Each of those may open a record from the database or throw.
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Joins the descriptions of the supplier, product and pricing period with ", ". A separator is
    ''' added only when the builder already holds text. Descriptions "S1", "P9" and "Q1" give "S1,
    ''' P9, Q1". An empty supplier description gives "P9, Q1", with no leading comma.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get

            Dim sOut As New StringBuilder

            If sOut.Length > 0 Then
                sOut.Append(", ")
            End If
            sOut.Append(Supplier.UniqueDescription)
            If sOut.Length > 0 Then
                sOut.Append(", ")
            End If
            sOut.Append(Product.UniqueDescription)
            If sOut.Length > 0 Then
                sOut.Append(", ")
            End If
            sOut.Append(PricingPeriod.UniqueDescription)

            Return sOut.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            ' return the field name of the main field to display in a grid
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' The primary key and the value member are both the identity column. DisplayMember below
    ''' returns the supplier column, so a lookup list shows supplier ids and returns record ids.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return SupplierProductPricing.FieldNames.SupplierProductPricingId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return SupplierProductPricing.FieldNames.SupplierProductPricingId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            ' return the field name of the main display field, e.g. LookUp combo or list box
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return SupplierProductPricing.TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            ' Only delegates to the base. HasChanges below does the same.
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' The getter returns 0 rather than DBNull for a missing key. Callers such as the parent
    ''' properties' CInt(ID) comparisons and OpenRecord's zero check can then treat "no key" as 0.
    ''' The setter stores DBNull for both Nothing and DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            ' return the primary key field value

            If IsDBNull(mDataRow(FieldNames.SupplierProductPricingId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.SupplierProductPricingId)
            End If

        End Get
        Set(ByVal Value As Object)
            ' set the primary key field value

            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.SupplierProductPricingId) = System.DBNull.Value
            Else
                mDataRow(FieldNames.SupplierProductPricingId) = Value
            End If

        End Set
    End Property

    ''' <summary>
    ''' The attributes feed the UI and validation. DisplayName is the caption, Required supplies the
    ''' message when no value is given, and UIHint names the editor template. The value itself is
    ''' the raw column, which defaults to -1 on a new row.
    ''' </summary>
    <DisplayName("Supplier")>
    <RadPropertyKey(SupplierProductPricing.TABLE_NAME, SupplierProductPricing.DISPLAY_FIELDNAME)>
    <Required(ErrorMessage:="Supplier is required")>
    <UIHint("DDLSuppliers")>
    <RadListFilter(True, 0)>
    Public Property [SupplierId]() As Integer
        Get
            Return mDataRow(FieldNames.SupplierId)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.SupplierId) = value
        End Set
    End Property

    ''' <summary>
    ''' Holds one cached Supplier instance. The Supplier property reopens it whenever SupplierId
    ''' changes rather than creating a new object.
    ''' </summary>
    Private _supplier As Supplier = Nothing
    ''' <summary>
    ''' On first access a Supplier is created and AddNew is called, so its ID can be compared. If
    ''' that ID differs from SupplierId, a key of -1 (the new-row default) gives a blank supplier
    ''' through AddNew, and any other key calls OpenRecord. With SupplierId 7 and a cached supplier
    ''' whose ID is 7, no query runs. After SupplierId is set to 9, the next read calls
    ''' OpenRecord(9). If the open fails, the cache is cleared before the exception, so the next
    ''' access starts over.
    ''' </summary>
    Public ReadOnly Property [Supplier]() As Supplier
        Get
            If _supplier Is Nothing Then
                ' Not yet instanced class
                _supplier = New Supplier(mSysArgs, mDbTransaction)
                ' Create instance but don't return it
                _supplier.AddNew()
            End If
            Dim dat As Supplier = _supplier
            If CInt(dat.ID) <> SupplierId Then
                ' Not yet instanced this particular record or parent key changed since last accessed
                If SupplierId = -1 Then
                    dat.AddNew()
                Else
                    Dim result As IMethodResult = dat.OpenRecord(SupplierId)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        _supplier = Nothing
                        Throw New ApplicationException("Unable to open " & dat.ClassNameAsWords & " record. " & result.ErrorMessage)
                    End If
                End If
            End If
            ' Clearing dat drops only the local alias. _supplier keeps the instance for the next
            ' read.
            dat = Nothing
            Return _supplier
        End Get
    End Property


    <DisplayName("Product")>
    <RadPropertyKey(SupplierProductPricing.TABLE_NAME, FieldNames.ProductId)>
    <Required(ErrorMessage:="Product is required")>
    <UIHint("DDLProducts")>
    <RadListFilter(True, 0)>
    Public Property [ProductId]() As Integer
        Get
            ' The product key is stored directly in the row. A new row defaults to -1, which the
            ' Product property turns into a blank product instead of a lookup.
            Return mDataRow(FieldNames.ProductId)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.ProductId) = value
        End Set
    End Property

    Private _product As Product = Nothing
    ''' <summary>
    ''' Follows the same caching rules as Supplier. For example, with ProductId 5 and a cached
    ''' product whose ID is 5, nothing is queried. A failed OpenRecord clears _product and throws
    ''' ApplicationException, with the product's ClassNameAsWords and the error text in the message.
    ''' </summary>
    Public ReadOnly Property [Product]() As Product
        Get
            If _product Is Nothing Then
                ' Not yet instanced class
                _product = New Product(mSysArgs, mDbTransaction)
                ' Create instance but don't return it
                _product.AddNew()
            End If
            Dim dat As Product = _product
            If CInt(dat.ID) <> ProductId Then
                ' Not yet instanced this particular record or parent key changed since last accessed
                If ProductId = -1 Then
                    dat.AddNew()
                Else
                    Dim result As IMethodResult = dat.OpenRecord(ProductId)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        _product = Nothing
                        Throw New ApplicationException("Unable to open " & dat.ClassNameAsWords & " record. " & result.ErrorMessage)
                    End If
                End If
            End If
            dat = Nothing
            Return _product
        End Get
    End Property


    ''' <summary>
    ''' Price is stored as Decimal and sent as DbType.Decimal. ValidateRecord rejects exactly 0, so
    ''' a zero price cannot be saved through the direct SQL path, while a negative price passes that
    ''' check.
    ''' </summary>
    <DisplayName("Price")>
    <RadPropertyKey(SupplierProductPricing.TABLE_NAME, FieldNames.Price)>
    <StringLength(12)>
    <Required(ErrorMessage:="Price is required")>
    Public Property [Price]() As Decimal
        Get
            Return mDataRow(FieldNames.Price)
        End Get
        Set(ByVal value As Decimal)
            mDataRow(FieldNames.Price) = value
        End Set
    End Property


    <DisplayName("Pricing Period")>
    <RadPropertyKey(SupplierProductPricing.TABLE_NAME, FieldNames.PricingPeriodId)>
    <Required(ErrorMessage:="Pricing Period is required")>
    <UIHint("DDLCustomerPricingPeriods")>
    <RadListFilter(True, 0)>
    Public Property [PricingPeriodId]() As Integer
        Get
            ' The pricing-period key refers to a CustomerPricingPeriod record. FetchList joins it
            ' on CustomerPricingPeriodId.
            Return mDataRow(FieldNames.PricingPeriodId)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.PricingPeriodId) = value
        End Set
    End Property

    Private _pricingPeriod As CustomerPricingPeriod = Nothing
    ''' <summary>
    ''' Follows the same pattern as Supplier, but the parent type is CustomerPricingPeriod, opened
    ''' by PricingPeriodId. The key -1 gives a blank period through AddNew. On a failed open,
    ''' _pricingPeriod is cleared and ApplicationException is thrown.
    ''' </summary>
    Public ReadOnly Property [PricingPeriod]() As CustomerPricingPeriod
        Get
            If _pricingPeriod Is Nothing Then
                ' Not yet instanced class
                _pricingPeriod = New CustomerPricingPeriod(mSysArgs, mDbTransaction)
                ' Create instance but don't return it
                _pricingPeriod.AddNew()
            End If
            Dim dat As CustomerPricingPeriod = _pricingPeriod
            If CInt(dat.ID) <> PricingPeriodId Then
                ' Not yet instanced this particular record or parent key changed since last accessed
                If PricingPeriodId = -1 Then
                    dat.AddNew()
                Else
                    Dim result As IMethodResult = dat.OpenRecord(PricingPeriodId)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        _pricingPeriod = Nothing
                        Throw New ApplicationException("Unable to open " & dat.ClassNameAsWords & " record. " & result.ErrorMessage)
                    End If
                End If
            End If
            dat = Nothing
            Return _pricingPeriod
        End Get
    End Property


    ''' <summary>
    ''' DisplayFormat shows only day, month and two-digit year, so the time part is hidden even
    ''' though the column is a full date.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(SupplierProductPricing.TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property [DeletedDate]() As DateTime
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal value As DateTime)
            ' Nothing, DateTime's default, is normalised to Constants.EmptyDateValue, so "not
            ' deleted" is always stored as that one value. RecordIsDeleted is recomputed on every
            ' set: any date other than EmptyDateValue marks the record deleted, and assigning
            ' EmptyDateValue clears the mark.
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property


    <DisplayName("Created Date Time")>
    <RadPropertyKey(SupplierProductPricing.TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property [CreatedDateTime]() As DateTime
        Get
            ' A DBNull column is returned as Nothing. The INSERT column list leaves
            ' CreatedDateTime out, so the local time AddNew puts in the row is not written. A
            ' reopened record shows whatever the table holds.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property


    ''' <summary>
    ''' HiddenInput keeps the timestamp in forms without showing it, so it can come back with an
    ''' edited record. After each direct save, SaveRecord overwrites it with the value the database
    ''' returns, and the UPDATE compares it in its WHERE clause.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(SupplierProductPricing.TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property [ConcurTimeStamp]() As Byte()
        Get
            ' DBNull is returned as Nothing, which is the state of a new row before its first save
            ' reads a timestamp back.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property


    Public Overrides Sub AddNew()
        ' AddNew replaces mDataRow with a fresh row, so any unsaved values are discarded. The
        ' column defaults from mDataTableInit apply: Id 0, -1 for the three foreign keys and 0 for
        ' the price. Resetting OldId to 0 means no update can target the previous record.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' Initialise data row
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every current value but zeroes the key and marks the object new, so the next
    ''' SaveRecord inserts a copy. The copied timestamp is ignored on insert because that parameter
    ''' is output-only. Unless a key column or SkipDbUniquesness is changed first, the uniqueness
    ''' check finds the original row and reports "Record already exists".
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.SupplierProductPricingId) = 0
    End Sub

    ''' <summary>
    ''' Uses the base check as is. The overload below and the …ForSupplierIdProductIdPricingPeriodId
    ''' helper build the filter arguments they pass here.
    ''' </summary>
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Dim bRecordExists As Boolean

        bRecordExists = MyBase.RecordExists(filterArgs)

        Return bRecordExists
    End Function

    ''' <summary>
    ''' DBNull answers False without a query. Any other value is used as the primary key, after the
    ''' default filters are cleared, so the question is only "does a row with this key exist".
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' determine if record exists where primary key = passed value
        Dim bRecordExists As Boolean

        If IsDBNull(value) Then
            bRecordExists = False
        Else
            Dim fArgs As New FilterArguments()
            With fArgs
                .ClearFilterParameters()
                .Id = value
            End With
            bRecordExists = RecordExists(fArgs)
            fArgs = Nothing
        End If

        Return bRecordExists
    End Function

    ''' <summary>
    ''' A throwaway instance supplies a new row carrying this class's column defaults. The passed
    ''' row, the new row and the ToArray column list then go to the base overload. The throwaway
    ''' instance shares this object's mSysArgs and transaction.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' insert a new initialised record into the passed dataset (cater for multiple tables within dataset)

        Dim newdataRow As DataRow

        newdataRow = New SupplierProductPricing(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, newdataRow, SupplierProductPricing.FieldNames.ToArray())

    End Sub

    Public Function GetIdByCode(value As String) As Integer
        ' Fixes the base generic lookup to Integer keys, matching the identity column's type.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()

        ' Returns the same eight names, in the same order, as FieldNames.ToArray.
        Return FieldNames.ToArray()

    End Function

    ''' <summary>
    ''' A key that converts to 0, including Nothing, returns a SerializationError result without
    ''' touching the database. A value CInt cannot convert throws instead. Otherwise the default
    ''' filters are cleared and the lookup runs by key alone.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.SerializationError, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As FilterArguments = New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult

        ' Delegates to the base. The Id and triple-key lookups above and below build their filter
        ' arguments and end here.
        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Looks a record up by the same supplier/product/period triple that
    ''' ValidateRecordUsingDatabase and FetchListTestUnique treat as unique. The default filters are
    ''' cleared first.
    ''' </summary>
    Public Function OpenRecordBySupplierIdProductIdPricingPeriodId(supplierId As Integer, productId As Integer, pricingPeriodId As Integer) As IMethodResult
        Dim filterArgs As FilterArguments = New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .SupplierId = supplierId
            .ProductId = productId
            .PricingPeriodId = pricingPeriodId
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Runs the same triple lookup as the method above, but only reports whether a match exists.
    ''' </summary>
    Public Function RecordExistsForSupplierIdProductIdPricingPeriodId(supplierId As Integer, productId As Integer, pricingPeriodId As Integer) As Boolean
        Dim filterArgs As FilterArguments = New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .SupplierId = supplierId
            .ProductId = productId
            .PricingPeriodId = pricingPeriodId
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult

        ' Delegates to the base. The overload below, with an explicit broadcast flag, is the one
        ' that holds this class's save logic.
        Return MyBase.SaveRecord

    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

#Region " Local variables"

        Dim objResult As IMethodResult = New MethodResult()
        Dim eSoftEvent As IObjectEvents.zalbeRexAction
#End Region

        ' The event is chosen before saving because mbIsNew is cleared once a save succeeds. The
        ' same Create or Update value is then used for both the audit and the broadcast.
        eSoftEvent = If(mbIsNew, IObjectEvents.zalbeRexAction.Create, IObjectEvents.zalbeRexAction.Update)

        ' Desktop and web clients hand the whole save to DalvaVanProvider. The validation and SQL
        ' below run only for other client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
                Dim serviceResult As New MethodResult()
                ' On the provider path nothing here changes mbIsNew, OldId or the row state. The
                ' event is broadcast only when the provider reports success and the caller asked
                ' for it.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, serviceResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(eSoftEvent, ID)
                    End If
                    serviceResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    serviceResult.Result = IMethodResult.MethodResultStatus.SaveFailure
                End If
                Return serviceResult
            Case Else
                ' Reset first, so a concurrency failure from an earlier save does not stay flagged
                ' when this attempt fails for another reason.
                ReOpenRequired = False ' assume no re-open will be required

                ' Validation runs before the HasChanges test, so an unchanged record with a stale
                ' timestamp or a duplicate key still reports errors. Field rules and database
                ' checks go into one list. A new record with SupplierId 0 and Price 0 returns two
                ' errors, and no SQL is run.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' Nothing has changed, so the method returns Success without running SQL, auditing
                ' or broadcasting, and mbIsNew is left as it was.
                If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Try
                    Dim myDbCommand As DbCommand

                    ' mbIsNew is passed as bIsInsert. SaveRecordDbCommandCreate also tests mbIsNew
                    ' to pick INSERT or UPDATE, so from here the command text and the parameter
                    ' directions always agree.
                    myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ' could not update record, presume concurrency violation, signal to reopen record if re-saving
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If

                    If mbIsNew Then
                        ' ReturnId is filled by the insert batch from SCOPE_IDENTITY(). Storing it
                        ' makes ID and the later OldId point at the new row.
                        mDataRow(FieldNames.SupplierProductPricingId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If

                    ' FieldNames.ConcurTimeStamp is a non-empty constant, so this step always
                    ' runs. Without the fresh timestamp, the next update's WHERE would compare an
                    ' outdated value and match no row.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, FieldNames.ConcurTimeStamp)
                    End If

                    ' The audit runs while the row still holds its changes, before AcceptChanges
                    ' marks it unchanged.
                    Call Me.SaveRecordAudit(eSoftEvent)

                    ' reset the status to 'UNCHANGED' so we can test if the record has been modified
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Broadcast(eSoftEvent, ID)
                    End If
                    ' OldId becomes the saved key, so the next UPDATE binds it as @WhereId.
                    ' mbIsNew is cleared so that save updates instead of inserting again.
                    OldId = ID
                    mbIsNew = False
                    objResult.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Any exception becomes a failed result. mbIsNew, OldId and the row state are
                    ' left as they were, so a retry repeats the same insert or update.
                    objResult = New MethodResult("Error Saving Supplier Product Pricing", ex)
                End Try

                Return objResult
        End Select

    End Function

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Dim count As Integer
        Dim filterArgs As FilterArguments

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
                Dim serviceResult As New MethodResult()
                ' Windows and web clients hand the whole checked/unchecked update to the provider,
                ' passing parent type, parent id and both value arrays. Only Success or
                ' SaveFailure comes back.
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, serviceResult.ErrorMessage) Then
                    serviceResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    serviceResult.Result = IMethodResult.MethodResultStatus.SaveFailure
                End If
                Return serviceResult
            Case Else

                Dim iParentId As Integer = parentId

                ' Process each checked element
                filterArgs = New FilterArguments()
                With filterArgs
                    For count = 0 To checkedValues.Length - 1
                        Dim checkedValue As Integer = checkedValues(count)
                        .ClearFilterParameters()
                        If Not RecordExists(filterArgs) Then
                            AddNew()

                            ' save record and do not propagate events
                            Dim result = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next
                    ' Process each un-checked element
                    For count = 0 To unCheckedValues.Length - 1
                        Dim checkedValue As Integer = unCheckedValues(count)
                        .ClearFilterParameters()
                        .Id = checkedValue
                        If RecordExists(filterArgs) Then
                            EnforceDelete = True
                            Dim result = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next

                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            ' Only delegates to the base. The direct SaveRecord path uses it to skip saving when
            ' nothing changed.
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The command text is chosen by mbIsNew, and the parameter directions by bIsInsert. SaveRecord
    ''' passes mbIsNew for both, so they match. A caller passing a different flag would pair the
    ''' INSERT with update-style parameters or the other way round.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim myDbCommand As DbCommand

        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand

        Dim sSQL As StringBuilder
        Dim myDbCommand As DbCommand

        sSQL = New StringBuilder()
        sSQL.Append("INSERT INTO [dbo].[SupplierProductPricing](")
        sSQL.Append(SupplierProductPricing.DISPLAY_FIELDNAME)
        sSQL.Append(", " & FieldNames.ProductId)
        sSQL.Append(", " & FieldNames.Price)
        sSQL.Append(", " & FieldNames.PricingPeriodId)
        sSQL.Append(", " & FieldNames.DeletedDate)
        sSQL.Append(") VALUES(")
        sSQL.Append(" @" & SupplierProductPricing.DISPLAY_FIELDNAME)
        sSQL.Append(", @" & FieldNames.ProductId)
        sSQL.Append(", @" & FieldNames.Price)
        sSQL.Append(", @" & FieldNames.PricingPeriodId)
        sSQL.Append(", @" & FieldNames.DeletedDate)
        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SupplierProductPricing] WHERE SupplierProductPricingId= SCOPE_IDENTITY()")

        myDbCommand = myDb.GetSqlStringCommand(sSQL.ToString)


        Return myDbCommand

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand

        Dim sSQL As StringBuilder
        Dim myDbCommand As DbCommand

        sSQL = New StringBuilder()
        sSQL.Append("UPDATE [dbo].[SupplierProductPricing] SET ")
        sSQL.Append(SaveRecordUpdateSQLGet())
        sSQL.Append(" WHERE SupplierProductPricingId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SupplierProductPricing] WHERE SupplierProductPricingId=@WhereId")


        myDbCommand = myDb.GetSqlStringCommand(sSQL.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        ' The five value parameters are read through the properties, so an insert and an update
        ' send the same columns.
        myDb.AddInParameter(myDbCommand, SupplierProductPricing.DISPLAY_FIELDNAME, DbType.Int32, SupplierId)
        myDb.AddInParameter(myDbCommand, FieldNames.ProductId, DbType.Int32, ProductId)
        myDb.AddInParameter(myDbCommand, FieldNames.Price, DbType.Decimal, Price)
        myDb.AddInParameter(myDbCommand, FieldNames.PricingPeriodId, DbType.Int32, PricingPeriodId)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        ' The timestamp parameter is added on the SqlCommand itself so its direction can be set.
        ' The cast means this only works with a SQL Server command. A different provider's command
        ' throws InvalidCastException.
        Dim concurParameter As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
        ' On insert the parameter only carries the new timestamp out. On update it carries the
        ' current timestamp in for the WHERE comparison, and the refreshed value out.
        If bIsInsert Then
            concurParameter.Direction = ParameterDirection.Output
        Else
            concurParameter.Direction = ParameterDirection.InputOutput
            concurParameter.Value = Me.ConcurTimeStamp
        End If

        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Each rule fires only on exactly 0, keyed by the offending column. A record with all four
    ''' values at 0 returns four entries. The -1 defaults of a new row are not 0, so they pass these
    ''' checks.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim errors As New List(Of IValidateRecordResult)

        If SupplierId = 0 Then
            errors.Add(New ValidateRecordResult(SupplierProductPricing.DISPLAY_FIELDNAME, "Supplier must be specified."))
        End If

        If ProductId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.ProductId, "Product must be specified."))
        End If

        If Price = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.Price, "Price must be specified."))
        End If

        If PricingPeriodId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.PricingPeriodId, "Pricing Period must be specified."))
        End If

        Return errors
    End Function

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim tally As Integer

        ' SkipDbUniquesness And IsNew skips the duplicate check only for a new record with the
        ' flag set. Both operands are Boolean, so the non-short-circuit And changes nothing here.
        If Not (SkipDbUniquesness And IsNew) Then
            ' These filters are not cleared, so the constructor's default DeletedDate parameter is
            ' part of the count. Id("<>") leaves the record itself out. Editing record 12 with
            ' supplier 3, product 5 and period 2 while row 15 holds the same triple counts 1 and
            ' adds the error. A new record has ID 0, so every match counts.
            Dim filterArgs As FilterArguments = New FilterArguments()
            With filterArgs
                .SupplierId = SupplierId
                .ProductId = ProductId
                .PricingPeriodId = PricingPeriodId
                .Id("<>") = ID
                ' test for uniqueness

                Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(" & FieldNames.SupplierProductPricingId & ") AS " &
                                    "Tally" & " FROM [dbo].[SupplierProductPricing] ")
                    tally = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, myDbCommand, 0)
                End Using

            End With
            If tally > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.SupplierProductPricingId, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If


        ' The timestamp check runs even when the uniqueness check was skipped, and adds its own
        ' error. SaveRecord then returns before any SQL is executed.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean

        Dim fArgs As FilterArguments
        Dim bTimeStampIsCurrent As Boolean

        ' FieldNames.ConcurTimeStamp is a non-empty constant, so this early return never happens
        ' here.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        ' The filter pairs OldId with the timestamp this object holds. The base reports whether
        ' the stored record still matches, so an edit made elsewhere since loading makes this
        ' return False.
        fArgs = New FilterArguments()
        With fArgs
            .ClearFilterParameters()
            .Id = OldId
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With

        bTimeStampIsCurrent = MyBase.IsTimeStampCurrent(fArgs)

        fArgs = Nothing

        Return bTimeStampIsCurrent
    End Function

    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' value.Equals(0) matches only a boxed Integer 0. A Long 0 or the string "0" is not equal
        ' and goes on to OpenRecord, where CInt turns it into 0 and returns that method's own
        ' error. A value of Nothing throws NullReferenceException here.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.SerializationError, _
                                    "Unable to delete " & ClassNameAsWords & " & record where " & SupplierProductPricing.FieldNames.SupplierProductPricingId & " has not been specified.")
        End If

        Dim result As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
                result = New MethodResult
                ' The provider performs the delete and reads EnforceDelete from this object.
                ' ignoreWarnings goes to the provider, and the error text comes back into
                ' result.ErrorMessage.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.SaveFailure
                End If
                Return result
            Case Else
                Try
                    ' The record is opened into this same object, so the DeletedDate tested next
                    ' is the stored one.
                    result = OpenRecord(value)
                    ' A record whose DeletedDate is already before the server's current date is
                    ' treated as deleted and reported as Success, unless EnforceDelete is set. And
                    ' does not short-circuit, so the server date is fetched whenever the open succeeded.
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    ' ignoreWarnings is always passed to DeleteRecordOK as True, whatever the
                    ' caller gave. On the direct path that check returns Success.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    ' DeleteChildren has nothing to remove for this class and returns Success. It
                    ' stays in the sequence so children would be removed before the parent row.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = value
                    End With

                    ' The delete filter is cleared and keyed on Id alone. CreateDeleteDbCommand
                    ' builds the statement, and the number of affected rows is not checked.
                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Call Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using


                    RecordIsDeleted = True

                    ' RecordIsDeleted is set, the audit runs and the broadcast goes out only after
                    ' the command has executed without throwing.
                    Call DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' Only SqlExceptions with this Number get the message from
                    ' CreateForeignKeyConstraintErrorMessage. Every other exception gets the
                    ' generic text with the exception attached.
                    Dim sqlEx As SqlClient.SqlException = TryCast(ex, SqlException)
                    ' A SqlException with that number is turned into the message from
                    ' CoreApplication.CreateForeignKeyConstraintErrorMessage. Any other exception,
                    ' SQL or not, gets the generic text.
                    If sqlEx IsNot Nothing Then
                        If sqlEx.Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Supplier Product Pricing' Record: " & ex.Message, ex)
                End Try
        End Select

    End Function


    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        ' The result starts as SerializationError with empty messages. The provider fills those
        ' messages through the ErrorMessage and WarningMessage arguments.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.SerializationError)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.SerializationError
                End If
                Return result
            Case Else
                ' On the direct path nothing fills ErrorMessage or WarningMessage, so both length
                ' checks see empty text. The method returns Success whether ignoreWarnings is True
                ' (a new result) or False (the same result set to Success).
                Dim sClassName As String = ClassNameAsWords

                If Len(result.ErrorMessage) > 0 Then
                    Return result
                End If

                ' Is there code to over ride the delete?
                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                If Len(result.WarningMessage) > 0 Then
                    Return result
                End If

                result.Result = IMethodResult.MethodResultStatus.Success
                Return result
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The base overload gets a new instance built from mSysArgs only. That instance is not
        ' given mDbTransaction, unlike the parent objects and list items elsewhere in this class.
        Return DeleteRecordsByIds(New SupplierProductPricing(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult

        ' A new FilterArguments still carries the constructor's default DeletedDate parameter, so
        ' this delete is narrowed by it. Events are not broadcast, and warnings are not ignored.
        Dim filterArgs As New FilterArguments()
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    ''' <summary>
    ''' No child tables are handled here, so the method returns Success. The Try wraps any child
    ''' deletes added later so their failures come back as results.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Supplier Product Pricing", ex)
        End Try

    End Function


    ''' <summary>
    ''' When EnforceDelete is set, the constructor's default DeletedDate parameter is cleared before
    ''' the caller adds its key filter. Otherwise that default stays and narrows the delete.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments()
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes every record for one supplier through the shared delete-filter rules.
    ''' DeleteRecordsByProductId and DeleteRecordsByPricingPeriodId do the same for their own
    ''' column.
    ''' </summary>
    Public Function DeleteRecordsBySupplierId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.SupplierId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Function DeleteRecordsByProductId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ProductId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Function DeleteRecordsByPricingPeriodId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PricingPeriodId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Overrides Sub ReActivateRecord(value As Object)

        ' If the UsesDeletedDate is set for this business class, then reset the deleteddate,
        ' otherwise, override this member function and specify your own implementation.
        If FieldNames.DeletedDate.Length = 0 Then
            Exit Sub
        End If

        ' A separate instance does the reactivation, so this object's own row, state and flags are
        ' left untouched. Both opening and saving run in the current transaction.
        Dim clsData As New SupplierProductPricing(mSysArgs, mDbTransaction)

        Dim objResult As IMethodResult
        objResult = clsData.OpenRecord(value)
        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(objResult.ErrorMessage)
        End If

        ' The child-reactivation date is one minute before the stored DeletedDate. A record marked
        ' deleted at 10:30 passes 10:29 to ReActivateChildRecords.
        Dim previousDeletedDate As Date = clsData.DeletedDate.AddMinutes(-1)
        clsData.DeletedDate = Constants.EmptyDateValue
        ' Going through SaveRecord means full validation runs. If an active record already holds
        ' the same supplier/product/period, the uniqueness check fails and an
        ' InvalidOperationException is thrown.
        objResult = clsData.SaveRecord()
        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(objResult.ErrorMessage)
        End If

        ReActivateChildRecords(value, previousDeletedDate)

    End Sub

    ''' <summary>
    ''' This class has no child records to reactivate, so the body is empty.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub


    ''' <summary>
    ''' The SELECT names the same eight columns as FieldNames.ToArray. sFinalWhere is left empty, so
    ''' only filterArgs narrows the rows through Data.CreateCommand. Each row becomes a new instance
    ''' in the current transaction. There is no provider branch here, so Windows and web clients
    ''' also query directly.
    ''' </summary>
    Public Function ListByFilterArguments(filterArgs As IFilterArguments) As System.Collections.Generic.List(Of SupplierProductPricing)


        Dim dataList As New List(Of SupplierProductPricing)
        Dim dat As SupplierProductPricing
        Dim dTable As System.Data.DataTable
        Dim sSQL, sFinalWhere As String

        sSQL = "SELECT " & " " &
         SupplierProductPricing.FieldNames.SupplierProductPricingId & ", " &
         SupplierProductPricing.FieldNames.SupplierId & ", " &
         SupplierProductPricing.FieldNames.ProductId & ", " &
         SupplierProductPricing.FieldNames.Price & ", " &
         SupplierProductPricing.FieldNames.PricingPeriodId & ", " &
         SupplierProductPricing.FieldNames.DeletedDate & ", " &
         SupplierProductPricing.FieldNames.CreatedDateTime & ", " &
         SupplierProductPricing.FieldNames.ConcurTimeStamp & " " & "FROM " & SupplierProductPricing.TABLE_NAME

        sFinalWhere = String.Empty

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sFinalWhere)
            dTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each nextRow As DataRow In dTable.Rows
            dat = New SupplierProductPricing(mSysArgs, mDbTransaction)
            dat.OpenRecordByDataRow(nextRow)
            dataList.Add(dat)
        Next

        Return dataList
    End Function

    Public Function SupplierProductPricings() As IQueryable(Of SupplierProductPricing)
        ' The public overload passes a new FilterArguments, so its results are limited by the
        ' default DeletedDate parameter.
        Return SupplierProductPricings(New FilterArguments)
    End Function

    ''' <summary>
    ''' Every matching row is loaded and opened before returning. AsQueryable over the array means
    ''' any further LINQ operators run in memory, not as SQL.
    ''' </summary>
    Private Function SupplierProductPricings(filterArgs As IFilterArguments) As IQueryable(Of SupplierProductPricing)

        Dim dataList As New List(Of SupplierProductPricing)
        Dim dat As SupplierProductPricing
        Dim dTable As System.Data.DataTable
        Dim sSQL, sFinalWhere As String

        sSQL = "SELECT " & " " &
         SupplierProductPricing.FieldNames.SupplierProductPricingId & ", " &
         SupplierProductPricing.FieldNames.SupplierId & ", " &
         SupplierProductPricing.FieldNames.ProductId & ", " &
         SupplierProductPricing.FieldNames.Price & ", " &
         SupplierProductPricing.FieldNames.PricingPeriodId & ", " &
         SupplierProductPricing.FieldNames.DeletedDate & ", " &
         SupplierProductPricing.FieldNames.CreatedDateTime & ", " &
         SupplierProductPricing.FieldNames.ConcurTimeStamp & " " & "FROM " & SupplierProductPricing.TABLE_NAME

        sFinalWhere = String.Empty

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sFinalWhere)
            dTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each nextRow As DataRow In dTable.Rows
            dat = New SupplierProductPricing(mSysArgs, mDbTransaction)
            dat.OpenRecordByDataRow(nextRow)
            dataList.Add(dat)
        Next

        Return dataList.ToArray.AsQueryable
    End Function

    ''' <summary>
    ''' SupplierId is aliased as [Supplier], so this list shows the raw supplier key, not a supplier
    ''' code.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT SupplierProductPricingId, SupplierId As [Supplier] FROM [dbo].[SupplierProductPricing]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SupplierId"

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As System.Data.DataTable
        Dim dTable As DataTable
        Dim sSQL, sOrderBy, sAdditionalWhere, sFinalWhere As String

        ' Windows and web clients get the provider's table, and the SQL below is not used for
        ' them.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                'normal processing
        End Select

        ' Only an empty OptionalStringArgument is handled. VB string comparison treats Nothing as
        ' equal to "", so Nothing takes the same branch. Any other value throws
        ' NotImplementedException.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSQL = SupplierProductPricing.LIST_SQL
                sOrderBy = SupplierProductPricing.LIST_SQL_ORDER_BY
                sAdditionalWhere = ""
            Case Else
                ' not required in this instance as we do not filter
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' additional where filter argument
        sFinalWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sFinalWhere, sOrderBy, sAdditionalWhere)
            dTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Return dTable
    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function


    ''' <summary>
    ''' There is no provider branch here, so Windows and web clients also run this SQL. The LEFT
    ''' OUTER JOIN keeps pricing rows whose supplier row is missing, with a null [Supplier]. The
    ''' result is ordered by supplier code.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As System.Data.DataTable
        Dim sSQL, sOrderBy, sAdditionalWhere, sFinalWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sAdditionalWhere = ""
                sOrderBy = ""
                sSQL = "SELECT " &
                        " [dbo].[SupplierProductPricing].SupplierProductPricingId As [ID], " &
                        "[dbo].[Supplier].SupplierCode AS [Supplier]" &
                        " FROM [dbo].[SupplierProductPricing] " &
                        " LEFT OUTER JOIN [dbo].[Supplier] ON [dbo].[SupplierProductPricing].SupplierId = [dbo].[Supplier].SupplierId"
                sOrderBy = " ORDER BY dbo.Supplier.SupplierCode ASC"
            Case Else
                ' not required in this instance as we do not filter
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' additional where filter argument
        sFinalWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sSQL, sFinalWhere, sOrderBy, sAdditionalWhere)
    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        ' The three key columns are mapped through GetMappedFieldNames before the in-memory check.
        ' That lets a table whose columns are renamed, such as a FetchList result, be tested on
        ' the same supplier/product/period triple.
        Dim keyFields() As String = New String() {SupplierProductPricing.DISPLAY_FIELDNAME, FieldNames.ProductId, FieldNames.PricingPeriodId}
        keyFields = GetMappedFieldNames(keyFields)

        Return Data.IsRecordUniqueInDataTable(datTable, row, keyFields)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        ' An empty order string means the ordering comes only from whatever the base FetchList
        ' overload applies.
        Dim sOrderBy As String = String.Empty
        Return FetchList(filterArgs, sOrderBy)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        Dim sSQL, sOrderBy, sFinalWhere As String

        ' Nothing is replaced with a new FilterArguments, so an unfiltered call still carries the
        ' default DeletedDate parameter.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The INNER JOINs drop any pricing row whose supplier, product or pricing period
                ' row is missing. The aliases give the grid its captions. The parent id columns
                ' are returned alongside the codes, description and comment.
                sSQL = "SELECT " &
                       "[dbo].[SupplierProductPricing].SupplierProductPricingId AS [ID], " &
                       "dbo.Supplier.SupplierId, " &
                       "dbo.Supplier.SupplierCode AS [Supplier], " &
                       "dbo.Product.ProductId, " &
                       "dbo.Product.ProductDescription AS [Product], " &
                       "[dbo].[SupplierProductPricing].Price AS [Price], " &
                       "dbo.CustomerPricingPeriod.CustomerPricingPeriodId, " &
                       "dbo.CustomerPricingPeriod.Comment AS [Pricing Period], " &
                       "[dbo].[SupplierProductPricing].DeletedDate AS [Deleted Date], " &
                       "[dbo].[SupplierProductPricing].ConcurTimeStamp AS [Concur Time Stamp] " &
                        "FROM [dbo].[SupplierProductPricing] " &
                        " INNER JOIN dbo.Supplier ON [dbo].[SupplierProductPricing].[SupplierId] = dbo.Supplier.[SupplierId] INNER JOIN dbo.Product ON [dbo].[SupplierProductPricing].[ProductId] = dbo.Product.[ProductId] INNER JOIN dbo.CustomerPricingPeriod ON [dbo].[SupplierProductPricing].[PricingPeriodId] = dbo.CustomerPricingPeriod.[CustomerPricingPeriodId]"

                sOrderBy = ""
            Case Else
                ' not required in this instance as we do not filter
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' additional where filter argument
        sFinalWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' The caller's orderBySql and the empty local sOrderBy both go to the base overload, which
        ' decides how they combine.
        Return FetchList(filterArgs, sSQL, sFinalWhere, orderBySql, sOrderBy)
    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else

                ' No fetch names are defined for the direct path, so any fetchName throws
                ' NotImplementedException with the class name.
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select


    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' No methods are defined for the direct path, so the method reports False and
                ' returns the reason through errmsg instead of throwing.
                Select Case methodName
                    Case Else
                        'normal processing
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                ' No operations are defined for the direct path, so this DataSet overload also
                ' reports False with its reason in errMsg.
                Select Case fetchName
                    Case Else
                        'normal processing
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    ' Additional Methods for reading lists
#Region "Fetch Lists"

    Public Function ListAsSupplierProductPricings() As List(Of SupplierProductPricing)

        ' Passes Nothing as the filter arguments to Data.CreateCommand. SupplierProductPricings()
        ' passes a new FilterArguments instead.
        Return ListAsSupplierProductPricings(Nothing)

    End Function

    ' Convert member of list of this object into list from full file load
    Private Function ListAsSupplierProductPricings(filterArgs As IFilterArguments) As List(Of SupplierProductPricing)

        Dim dataList As New List(Of SupplierProductPricing)
        Dim dat As SupplierProductPricing
        Dim dTable As System.Data.DataTable
        Dim sSQL, sFinalWhere As String

        ' The same eight-column SELECT as ListByFilterArguments. The two differ only in being
        ' private and in how callers reach them.
        sSQL = "SELECT " & " " &
         SupplierProductPricing.FieldNames.SupplierProductPricingId & ", " &
         SupplierProductPricing.FieldNames.SupplierId & ", " &
         SupplierProductPricing.FieldNames.ProductId & ", " &
         SupplierProductPricing.FieldNames.Price & ", " &
         SupplierProductPricing.FieldNames.PricingPeriodId & ", " &
         SupplierProductPricing.FieldNames.DeletedDate & ", " &
         SupplierProductPricing.FieldNames.CreatedDateTime & ", " &
         SupplierProductPricing.FieldNames.ConcurTimeStamp & " " & "FROM " & SupplierProductPricing.TABLE_NAME

        sFinalWhere = String.Empty

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sFinalWhere)
            dTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each nextRow As DataRow In dTable.Rows
            dat = New SupplierProductPricing(mSysArgs, mDbTransaction)
            dat.OpenRecordByDataRow(nextRow)
            dataList.Add(dat)
        Next

        Return dataList

    End Function

    ''' <summary>
    ''' Only the named properties are requested from the base FetchListWithProperties. Each returned
    ''' row is opened into a new instance in the current transaction.
    ''' </summary>
    Public Function ListAsSupplierProductPricingsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of SupplierProductPricing)

        Dim dataList As New List(Of SupplierProductPricing)
        Dim dat As SupplierProductPricing

        Dim dTable As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)

        For Each nextRow As DataRow In dTable.Rows
            dat = New SupplierProductPricing(mSysArgs, mDbTransaction)
            dat.OpenRecordByDataRow(nextRow)
            dataList.Add(dat)
        Next

        Return dataList

    End Function


    ''' <summary>
    ''' Rows for one supplier whose DeletedDate is on or after the given date, on top of the
    ''' constructor's default DeletedDate parameter. Results come back as in-memory queryable
    ''' instances.
    ''' </summary>
    Public Function SupplierProductPricingsBySupplierId(value As Integer, deletedDate As Date) As IQueryable(Of SupplierProductPricing)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId = value
        Return SupplierProductPricings(filterArgs)
    End Function

    ''' <summary>
    ''' Uses the same two filters as the method above, but returns ListAsDataTable's supplier-id
    ''' list, which Windows and web clients receive from the provider.
    ''' </summary>
    Public Function ListAsDataTableBySupplierId(value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Uses the same supplier and DeletedDate filters, but returns a List of fully opened
    ''' instances.
    ''' </summary>
    Public Function ListAsSupplierProductPricingsBySupplierId(value As Integer, deletedDate As Date) As List(Of SupplierProductPricing)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId = value
        Return ListAsSupplierProductPricings(filterArgs)
    End Function

    ''' <summary>
    ''' Uses the same supplier and DeletedDate filters for the combo list, which joins Supplier to
    ''' show the code.
    ''' </summary>
    Public Function FetchListForComboControlBySupplierId(value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' This and the next three methods apply the ProductId and DeletedDate("&gt;=") filters to the
    ''' four list forms. The default constructor parameter stays in place.
    ''' </summary>
    Public Function SupplierProductPricingsByProductId(value As Integer, deletedDate As Date) As IQueryable(Of SupplierProductPricing)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return SupplierProductPricings(filterArgs)
    End Function

    Public Function ListAsDataTableByProductId(value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSupplierProductPricingsByProductId(value As Integer, deletedDate As Date) As List(Of SupplierProductPricing)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return ListAsSupplierProductPricings(filterArgs)
    End Function

    Public Function FetchListForComboControlByProductId(value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' This and the next three methods apply the PricingPeriodId and DeletedDate("&gt;=") filters
    ''' to the four list forms.
    ''' </summary>
    Public Function SupplierProductPricingsByPricingPeriodId(value As Integer, deletedDate As Date) As IQueryable(Of SupplierProductPricing)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PricingPeriodId = value
        Return SupplierProductPricings(filterArgs)
    End Function

    Public Function ListAsDataTableByPricingPeriodId(value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PricingPeriodId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSupplierProductPricingsByPricingPeriodId(value As Integer, deletedDate As Date) As List(Of SupplierProductPricing)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PricingPeriodId = value
        Return ListAsSupplierProductPricings(filterArgs)
    End Function

    Public Function FetchListForComboControlByPricingPeriodId(value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PricingPeriodId = value
        Return FetchListForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' This and the next three methods filter only on DeletedDate on or after the value, plus the
    ''' constructor's default parameter.
    ''' </summary>
    Public Function SupplierProductPricingsByDeletedDate(value As DateTime) As IQueryable(Of SupplierProductPricing)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return SupplierProductPricings(filterArgs)
    End Function


    Public Function ListAsDataTableByDeletedDate(value As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSupplierProductPricingsByDeletedDate(value As DateTime) As List(Of SupplierProductPricing)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsSupplierProductPricings(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' Counts through the base RecordCount with the supplier key and DeletedDate("&gt;=") filters.
    ''' The product, pricing-period and DeletedDate counters below follow the same pattern.
    ''' </summary>
    Public Function RecordCountBySupplierId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByProductId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPricingPeriodId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PricingPeriodId = value
        Return RecordCount(filterArgs)
    End Function


    Public Function RecordCountByDeletedDate(value As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function


#End Region

    ''' <summary>
    ''' Each constructor only forwards to the matching base constructor. The setup specific to this
    ''' class is in NewCommon.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' ClassNameAsWords appears in error messages, such as those built by the parent properties
        ' and DeleteRecord. UsesDeletedDate tells the base that this table keeps a DeletedDate
        ' column.
        Me.ClassNameAsWords = SupplierProductPricing.ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        ' The same text as FieldNames.OpenRecordSelect, repeated as a literal, so the two must be
        ' changed together.
        Return "SELECT  SupplierProductPricingId, SupplierId, ProductId, Price, PricingPeriodId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SupplierProductPricing]"
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' A row is created through NewData when none exists, so a dictionary can be loaded
            ' into an object that was never opened or initialised.
            If mDataRow Is Nothing Then
                Me.NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' OldId takes the loaded key, so a later UPDATE targets it. A dictionary with Id 42
            ' gives OldId 42 and mbIsNew False, while Id 0 marks the object new. CInt on the raw
            ' column expects the dictionary to supply a numeric Id. RecordIsDeleted follows the
            ' same EmptyDateValue rule as the DeletedDate setter.
            OldId = ID
            mbIsNew = (CInt(mDataRow(FieldNames.Id)) = 0)
            RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' The defaults set here are what AddNew's rows start with. Id is 0, which OpenRecord and ID
    ''' treat as "no key". The foreign keys are -1, which the parent properties answer with a blank
    ''' parent instead of a lookup. Price is 0, DeletedDate is EmptyDateValue, and CreatedDateTime
    ''' has no default until AddNew stamps it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        Dim col As System.Data.DataColumn

        mDataTable = New System.Data.DataTable()
        With mDataTable
            col = New System.Data.DataColumn(SupplierProductPricing.FieldNames.SupplierProductPricingId, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New System.Data.DataColumn(SupplierProductPricing.DISPLAY_FIELDNAME, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New System.Data.DataColumn(SupplierProductPricing.FieldNames.ProductId, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New System.Data.DataColumn(SupplierProductPricing.FieldNames.Price, GetType(Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New System.Data.DataColumn(SupplierProductPricing.FieldNames.PricingPeriodId, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New System.Data.DataColumn(SupplierProductPricing.FieldNames.DeletedDate, GetType(Date))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New System.Data.DataColumn(SupplierProductPricing.FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(col)

            ' The timestamp column has no stored value until a save reads one back from the
            ' database.
            col = New System.Data.DataColumn(SupplierProductPricing.FieldNames.ConcurTimeStamp, GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With
    End Sub

End Class
