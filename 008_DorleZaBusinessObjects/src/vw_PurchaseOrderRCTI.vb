' Reads rows of the database view dbo.vw_PurchaseOrderRCTI into a DataTable, filtered by criteria
' collected in the nested FilterArguments class. A caller constructs the outer class with system
' arguments and a transaction, fills a FilterArguments instance through its typed properties and
' date-range setters, then passes it to ListAsDataTable. ListAsDataTable turns the filters into a
' WHERE clause, builds a command, executes it under the stored transaction and returns the table.
' FieldNames holds the actual column spellings used by the filters, OpenRecordSelect, ToArray and
' GetPropertysFieldName, while ListAsDataTableColumnIndex gives each column's position in the
' returned table. GetPropertysFieldName maps a property name to its column name for filter
' expressions and rejects any name it does not know.
Imports System.ComponentModel
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces

''' <summary>
''' No member carries DataMember, so DataContract serialization of this class writes none of its
''' fields, including the system arguments and transaction.
''' </summary>
<System.Runtime.Serialization.DataContract()> _
Public Class vw_PurchaseOrderRCTI

    ''' <summary>
    ''' System arguments handed to both CreateCommand and ExecuteDataTable on every query; set only
    ''' by the constructor and never replaced afterwards.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction passed with every command so queries take part in the caller's transaction;
    ''' nothing in this class commits, rolls back or disposes it, so the caller keeps ownership.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' View name used as the table key for every filter entry in FilterArguments and returned by
    ''' TableName.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PurchaseOrderRCTI"

    ''' <summary>
    ''' Translates a member's name into the view column it filters on, so FieldNames stays the one
    ''' place where column spellings live. Matching is on the name alone: "TotalPrice" returns
    ''' "Total Price" with a space, and "GstApplicable" returns "GSTApplicable". Any name not listed
    ''' throws NotSupportedException instead of returning Nothing, so a new column needs a new case
    ''' here as well as a new constant.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "PurchaseOrderId"
                Return FieldNames.PurchaseOrderId
            Case "PurchaseOrderNumber"
                Return FieldNames.PurchaseOrderNumber
            Case "InvoiceNumber"
                Return FieldNames.InvoiceNumber
            Case "InwardsReceiptNumber"
                Return FieldNames.InwardsReceiptNumber
            Case "ReceiptedDate"
                Return FieldNames.ReceiptedDate
            Case "SupplierDescription"
                Return FieldNames.SupplierDescription
            Case "DestinationFacility"
                Return FieldNames.DestinationFacility
            Case "SourceFacility"
                Return FieldNames.SourceFacility
            Case "Quantity"
                Return FieldNames.Quantity
            Case "TotalPrice"
                Return FieldNames.TotalPrice
            Case "GstApplicable"
                Return FieldNames.GstApplicable
            Case "CurrencyCode"
                Return FieldNames.CurrencyCode
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "Price"
                Return FieldNames.Price
            Case "ProductCode"
                Return FieldNames.ProductCode
            Case "ProductDescription"
                Return FieldNames.ProductDescription
            Case "PurchaseOrderLineId"
                Return FieldNames.PurchaseOrderLineId
            Case "Grade"
                Return FieldNames.Grade
            Case "InvoiceDate"
                Return FieldNames.InvoiceDate
            Case "VarietyCode"
                Return FieldNames.VarietyCode
            Case "VarietyDescription"
                Return FieldNames.VarietyDescription
            Case "GradeCode"
                Return FieldNames.GradeCode
            Case "GradeDescription"
                Return FieldNames.GradeDescription
            Case "ProductSizeCode"
                Return FieldNames.ProductSizeCode
            Case "ProductSizeDescription"
                Return FieldNames.ProductSizeDescription
            Case "HandlingUnitCode"
                Return FieldNames.HandlingUnitCode
            Case "HandlingUnitDescription"
                Return FieldNames.HandlingUnitDescription
            Case "ExternalLoadRef"
                Return FieldNames.ExternalLoadRef
            Case "SupplierCode"
                Return FieldNames.SupplierCode
            ' The exception message includes the unmatched member name, which identifies the
            ' property a filter expression tried to use.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the runtime type name, which for this class equals TABLE_NAME but would differ for a
    ''' subclass.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Instance access to TABLE_NAME for code that holds an object rather than the type.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Typed filter criteria for the view. Each property reads or writes a base-class entry keyed
    ''' by TABLE_NAME and a FieldNames column, and ListAsDataTable hands the whole set to
    ''' CreateWhereFromArrayList.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Only this property carries the RadPropertyKey and DisplayName attributes, tying it to
        ''' the view and the PurchaseOrderId column; the other filter properties have no attributes.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.PurchaseOrderId), DisplayName("False")> _
        Public Property PurchaseOrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Passes 0 as the default value to GetFilterValue, the same default used by every
                ' Integer filter in this class.
                Return GetFilterValue(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.PurchaseOrderId, 0)
            End Get
            Set(ByVal value As Integer)
                ' arithOperator defaults to "=", so PurchaseOrderId = 5 asks for equality;
                ' PurchaseOrderId(">") = 5 hands ">" to SetFilter unchanged along with
                ' DbType.Int32.
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.PurchaseOrderId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form targeting the same PurchaseOrderId column as the single-value
        ''' property; the two trailing strings are handed to SetFilter as given. With no getter, a
        ''' list filter cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property PurchaseOrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.PurchaseOrderId, System.Data.DbType.Int32, value, arithOperator, "PurchaseOrderIds", "PurchaseOrderIds")
            End Set
        End Property

        Public Property PurchaseOrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String filters pass "" as the default to GetFilterValue and DbType.String to
                ' SetFilter; every other string property below follows this pattern.
                Return GetFilterValue(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.PurchaseOrderNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.PurchaseOrderNumber, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.InvoiceNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.InvoiceNumber, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property InwardsReceiptNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.InwardsReceiptNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.InwardsReceiptNumber, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' Date filters pass DateTime.MinValue as the default value to GetFilterValue.
                Return GetFilterValue(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.ReceiptedDate, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.ReceiptedDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to pair on ReceiptedDate through SetDateRange rather than a single operator
        ''' comparison; only ReceiptedDate, DeletedDate and InvoiceDate have this range form.
        ''' </summary>
        Public Sub ReceiptedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.ReceiptedDate, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Supplier filters exist for both the description and, further down, SupplierCode as
        ''' separate columns.
        ''' </summary>
        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.SupplierDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.SupplierDescription, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DestinationFacility(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.DestinationFacility, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.DestinationFacility, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property SourceFacility(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.SourceFacility, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.SourceFacility, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Integer quantity filter sent as DbType.Int32 with 0 as the default.
        ''' </summary>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.Quantity, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.Quantity, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property TotalPrice(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Filters the column "Total Price", whose spelling differs from the property name;
                ' Decimal.Zero is the default value.
                Return GetFilterValue(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.TotalPrice, Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.TotalPrice, System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' Filters the column spelled "GSTApplicable", sent as DbType.Boolean with False as
                ' the default.
                Return GetFilterValue(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.GstApplicable, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.GstApplicable, System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property CurrencyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.CurrencyCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.CurrencyCode, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters on DeletedDate like any other date column; ListAsDataTable adds no deleted-row
        ''' condition of its own.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.DeletedDate, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.DeletedDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range form for DeletedDate, built by SetDateRange from the two dates as given.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property Price(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Unit price filter, separate from the TotalPrice column, with Decimal.Zero as the
                ' default.
                Return GetFilterValue(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.Price, Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.Price, System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.ProductCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.ProductCode, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.ProductDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.ProductDescription, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property PurchaseOrderLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Line-level id filter; unlike PurchaseOrderId it carries no attributes.
                Return GetFilterValue(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.PurchaseOrderLineId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.PurchaseOrderLineId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for PurchaseOrderLineId, writing to the same column as the single-value
        ''' property and passing its own name twice as the trailing SetFilter arguments, mirroring
        ''' PurchaseOrderIds.
        ''' </summary>
        Public WriteOnly Property PurchaseOrderLineIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.PurchaseOrderLineId, System.Data.DbType.Int32, value, arithOperator, "PurchaseOrderLineIds", "PurchaseOrderLineIds")
            End Set
        End Property

        ''' <summary>
        ''' Grade is a column of its own, distinct from GradeCode and GradeDescription below.
        ''' </summary>
        Public Property Grade(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.Grade, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.Grade, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.InvoiceDate, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.InvoiceDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range form for InvoiceDate, handed to SetDateRange with the from and to dates in that
        ''' order.
        ''' </summary>
        Public Sub InvoiceDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.InvoiceDate, fromDate, toDate)
        End Sub
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.VarietyCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.VarietyCode, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.VarietyDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.VarietyDescription, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.GradeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.GradeCode, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.GradeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.GradeDescription, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.ProductSizeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.ProductSizeCode, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.ProductSizeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.ProductSizeDescription, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.HandlingUnitCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.HandlingUnitCode, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.HandlingUnitDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.HandlingUnitDescription, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Free-text reference column, filtered as DbType.String like the other codes.
        ''' </summary>
        Public Property ExternalLoadRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.ExternalLoadRef, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.ExternalLoadRef, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Last filter property; its column is also the last in the select list and in
        ''' ListAsDataTableColumnIndex.
        ''' </summary>
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.SupplierCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_PurchaseOrderRCTI.FieldNames.SupplierCode, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column names of the view as the database spells them; filters, OpenRecordSelect, ToArray and
    ''' GetPropertysFieldName all use these constants. The select text in ListAsDataTable spells the
    ''' columns out separately, so a renamed column must be changed there too.
    ''' </summary>
    Public Class FieldNames
        Public Const PurchaseOrderId As String = "PurchaseOrderId"
        Public Const PurchaseOrderNumber As String = "PurchaseOrderNumber"
        Public Const InvoiceNumber As String = "InvoiceNumber"
        Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
        Public Const ReceiptedDate As String = "ReceiptedDate"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const DestinationFacility As String = "DestinationFacility"
        Public Const SourceFacility As String = "SourceFacility"
        Public Const Quantity As String = "Quantity"
        ''' <summary>
        ''' Contains a space, so SQL text must bracket it as [Total Price], as ListAsDataTable does.
        ''' </summary>
        Public Const TotalPrice As String = "Total Price"
        ''' <summary>
        ''' Column spelling is upper-case GST, unlike the property name GstApplicable.
        ''' </summary>
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const CurrencyCode As String = "CurrencyCode"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const Price As String = "Price"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const PurchaseOrderLineId As String = "PurchaseOrderLineId"
        Public Const Grade As String = "Grade"
        Public Const InvoiceDate As String = "InvoiceDate"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const ExternalLoadRef As String = "ExternalLoadRef"
        Public Const SupplierCode As String = "SupplierCode"


        ''' <summary>
        ''' Selects all 29 columns from dbo.vw_PurchaseOrderRCTI in the same order as ToArray and
        ''' ListAsDataTableColumnIndex.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PurchaseOrderId, PurchaseOrderNumber, InvoiceNumber, InwardsReceiptNumber, ReceiptedDate, SupplierDescription, DestinationFacility, SourceFacility, Quantity, Total Price, GSTApplicable, CurrencyCode, DeletedDate, Price, ProductCode, ProductDescription, PurchaseOrderLineId, Grade, InvoiceDate, VarietyCode, VarietyDescription, GradeCode, GradeDescription, ProductSizeCode, ProductSizeDescription, HandlingUnitCode, HandlingUnitDescription, ExternalLoadRef, SupplierCode" & _
 " FROM dbo.vw_PurchaseOrderRCTI"

        ''' <summary>
        ''' Builds a new array on each call, so callers may change it without affecting later calls.
        ''' Its order matches ListAsDataTableColumnIndex; for example
        ''' ToArray()(ListAsDataTableColumnIndex.TotalPrice) is element 9, "Total Price".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim strArray As String() = {PurchaseOrderId, PurchaseOrderNumber, InvoiceNumber, InwardsReceiptNumber, ReceiptedDate, SupplierDescription, DestinationFacility, SourceFacility, Quantity, TotalPrice, GstApplicable, CurrencyCode, DeletedDate, Price, ProductCode, ProductDescription, PurchaseOrderLineId, Grade, InvoiceDate, VarietyCode, VarietyDescription, GradeCode, GradeDescription, ProductSizeCode, ProductSizeDescription, HandlingUnitCode, HandlingUnitDescription, ExternalLoadRef, SupplierCode}
            Return strArray
        End Function
    End Class

    ''' <summary>
    ''' Zero-based position of each column in the table returned by ListAsDataTable, in select
    ''' order: PurchaseOrderId is 0, TotalPrice 9 and SupplierCode 28. Reordering either the select
    ''' list or these members makes callers that read columns by index pick the wrong column.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PurchaseOrderId
        PurchaseOrderNumber
        InvoiceNumber
        InwardsReceiptNumber
        ReceiptedDate
        SupplierDescription
        DestinationFacility
        SourceFacility
        Quantity
        ''' <summary>
        ''' Index 9 points at the column named "Total Price" in the returned table, not
        ''' "TotalPrice".
        ''' </summary>
        TotalPrice
        GstApplicable
        CurrencyCode
        DeletedDate
        Price
        ProductCode
        ProductDescription
        PurchaseOrderLineId
        Grade
        InvoiceDate
        VarietyCode
        VarietyDescription
        GradeCode
        GradeDescription
        ProductSizeCode
        ProductSizeDescription
        HandlingUnitCode
        HandlingUnitDescription
        ExternalLoadRef
        ''' <summary>
        ''' Last column, index 28; a column added to the select list must be appended here at the
        ''' matching position.
        ''' </summary>
        SupplierCode

    End Enum


    ''' <summary>
    ''' Returns every view row that matches filterArgs as a DataTable whose columns follow
    ''' ListAsDataTableColumnIndex. The WHERE text comes from CreateWhereFromArrayList, and
    ''' CreateCommand and ExecuteDataTable both receive the stored system arguments and transaction.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim whereStr As String
        ' No ordering or grouping is requested here; both strings stay empty when passed to
        ' CreateCommand.
        Dim orderBy As String = String.Empty
        Dim ans As System.Data.DataTable
        Dim groupBy As String = String.Empty
        Dim selectStr As String
        ' Every column is qualified with the view name and Total Price is bracketed because of its
        ' space; the order here defines ListAsDataTableColumnIndex.
        selectStr = "SELECT  dbo.vw_PurchaseOrderRCTI.PurchaseOrderId, dbo.vw_PurchaseOrderRCTI.PurchaseOrderNumber, dbo.vw_PurchaseOrderRCTI.InvoiceNumber, dbo.vw_PurchaseOrderRCTI.InwardsReceiptNumber, dbo.vw_PurchaseOrderRCTI.ReceiptedDate, dbo.vw_PurchaseOrderRCTI.SupplierDescription, dbo.vw_PurchaseOrderRCTI.DestinationFacility, dbo.vw_PurchaseOrderRCTI.SourceFacility, dbo.vw_PurchaseOrderRCTI.Quantity, dbo.vw_PurchaseOrderRCTI.[Total Price], dbo.vw_PurchaseOrderRCTI.GSTApplicable, dbo.vw_PurchaseOrderRCTI.CurrencyCode, dbo.vw_PurchaseOrderRCTI.DeletedDate, dbo.vw_PurchaseOrderRCTI.Price, dbo.vw_PurchaseOrderRCTI.ProductCode, dbo.vw_PurchaseOrderRCTI.ProductDescription, dbo.vw_PurchaseOrderRCTI.PurchaseOrderLineId, dbo.vw_PurchaseOrderRCTI.Grade, dbo.vw_PurchaseOrderRCTI.InvoiceDate, dbo.vw_PurchaseOrderRCTI.VarietyCode, dbo.vw_PurchaseOrderRCTI.VarietyDescription, dbo.vw_PurchaseOrderRCTI.GradeCode, dbo.vw_PurchaseOrderRCTI.GradeDescription, dbo.vw_PurchaseOrderRCTI.ProductSizeCode, dbo.vw_PurchaseOrderRCTI.ProductSizeDescription, dbo.vw_PurchaseOrderRCTI.HandlingUnitCode, dbo.vw_PurchaseOrderRCTI.HandlingUnitDescription, dbo.vw_PurchaseOrderRCTI.ExternalLoadRef, dbo.vw_PurchaseOrderRCTI.SupplierCode FROM dbo.vw_PurchaseOrderRCTI"
        ' Built outside the Try, so an exception while building the WHERE clause reaches the
        ' caller as thrown rather than through the Catch below.
        whereStr = CreateWhereFromArrayList(filterArgs)
        Try
            ' filterArgs goes to CreateCommand as well as to CreateWhereFromArrayList, alongside
            ' the select, WHERE, order and group strings.
            Using cmd1 = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStr, whereStr, orderBy, groupBy)
                ' The command is disposed when the Using block ends; the DataTable it filled stays
                ' in ans and remains usable after disposal.
                ans = ExecuteDataTable(mSysArgs, mdbTransaction, cmd1)
            End Using
            Return ans
        Catch ex As Exception
            ' Callers receive a plain Exception carrying only the original message; the original
            ' exception is not attached as InnerException and its type is not kept.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Stores the system arguments and transaction for every later ListAsDataTable call; neither is
    ''' checked for Nothing here.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

End Class
