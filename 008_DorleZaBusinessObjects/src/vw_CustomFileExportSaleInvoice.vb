' Reads rows from the dbo view named by TABLE_NAME and returns them as a DataTable. A caller fills
' a FilterArguments, where each column property passes the table name, the column's exact name
' from FieldNames, a DbType and an operator string to the inherited SetFilter. The caller then
' passes that object to ListAsDataTable on an instance built with a system-arguments object and a
' transaction. ListAsDataTable asks Torvovia.Core.Data for WHERE text, then a command, then a
' DataTable, in that order, using the two fields the constructor set. Callers read each returned
' row by the ListAsDataTableColumnIndex positions, while GetPropertysFieldName turns a reflected
' member name into a column name and throws for any name it lacks.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Runtime.Serialization

''' <summary>
''' Reads rows from the database view vw_CustomFileExportSaleInvoice. FieldNames lists its
''' columns, FilterArguments builds typed filters on them, and ListAsDataTable returns the
''' matching rows. Four places share one column order and must stay in step: OpenRecordSelect,
''' FieldNames.ToArray, ListAsDataTableColumnIndex and the SELECT in ListAsDataTable.
''' </summary>
<DataContract>
Public Class vw_CustomFileExportSaleInvoice
    Inherits BaseViewObject

    ''' <summary>
    ''' Only ListAsDataTable reads this field, and it gives it to both CreateCommand and
    ''' ExecuteDataTable. Nothing in this class checks it for Nothing. A missing value is therefore
    ''' not caught at construction and only reaches Torvovia.Core.Data when a query runs.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Passed unchanged to CreateCommand and to ExecuteDataTable, so the command is built for, and
    ''' run under, one transaction. This class never commits, rolls back or disposes it. Whoever
    ''' created the transaction controls its lifetime and has to keep it usable for as long as
    ''' queries run through this instance.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' This is also the table key for every filter in FilterArguments and the source of the
    ''' FROM clause in OpenRecordSelect. It has to equal the view's name in the database under
    ''' the dbo schema.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_CustomFileExportSaleInvoice"

    ''' <summary>
    ''' The same sysArgs and transaction go to the base class and are also kept here for
    ''' ListAsDataTable.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        ' VB requires MyBase.New to be the first statement, so the base object is built before
        ' either field below holds a value. The base and this class receive the very same two
        ' references, so the copies kept here cannot differ from what the base was given.
        MyBase.New(sysArgs, transaction)
        ' These fields are set only here, so every query from this instance uses the
        ' transaction it was created with. Querying under another transaction needs another
        ' instance.
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub


    ''' <summary>
    ''' Overrides the base member with TABLE_NAME, the same value the filters use.
    ''' </summary>
    Public Overrides ReadOnly Property TableName As String
        Get
            ' Both values come from one constant, so TableName always equals the table key passed
            ' to GetFilterValue, SetFilter and SetDateRange in FilterArguments. It also equals the
            ' name after dbo. in OpenRecordSelect.
            Return TABLE_NAME
        End Get
    End Property


    ''' <summary>
    ''' Goes through FieldNames.ToArray, so each call gets its own array.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        ' For example, element 0 is "OrderNumber", element 50 is "OrderID" and element 73 is
        ' "MarketerDescription". ListAsDataTableColumnIndex gives those columns the same
        ' positions, so one enum value can index both this array and a result row.
        Return FieldNames.ToArray
    End Function


    ''' <summary>
    ''' Column names of the view, the full-view select text, and the ordered list of all 74
    ''' names.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Each value is the view's column name exactly, letter case included. The constant
        ''' names are Pascal-cased on their own, so several differ from their values: PoNumber
        ''' is "PONumber", Tce is "TCE", OrderId is "OrderID", GlCode is "GLCode", GstApplicable
        ''' is "GSTApplicable" and SalesInvioceId is "SalesInvioceID". The filters and
        ''' GetPropertysFieldName use these strings, and the SELECT lists repeat them.
        ''' </summary>
        Public Const OrderNumber As String = "OrderNumber"
        Public Const PoNumber As String = "PONumber"
        Public Const OrderDate As String = "OrderDate"
        Public Const CustomerCode As String = "CustomerCode"
        Public Const CustomerAddressCareOf As String = "CustomerAddressCareOf"
        Public Const CustomerAddressRegion As String = "CustomerAddressRegion"
        Public Const CustomerAddressStreetNumber As String = "CustomerAddressStreetNumber"
        Public Const CustomerAddressStreet As String = "CustomerAddressStreet"
        ''' <summary>
        ''' The value is "CustomerAddressPOBox", with PO in capitals, so here too the constant name
        ''' and the column differ only in letter case. GetPropertysFieldName maps
        ''' CustomerAddressPoBox to the same string.
        ''' </summary>
        Public Const CustomerAddressPoBox As String = "CustomerAddressPOBox"
        Public Const CustomerAddressSuburb As String = "CustomerAddressSuburb"
        Public Const CustomerAddressCityTown As String = "CustomerAddressCityTown"
        Public Const CustomerRegion As String = "CustomerRegion"
        Public Const CustomerAddressCountry As String = "CustomerAddressCountry"
        Public Const OrderComments As String = "OrderComments"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const PackTypeCode As String = "PackTypeCode"
        Public Const PackTypeDescription As String = "PackTypeDescription"
        Public Const TransportCompanyCode As String = "TransportCompanyCode"
        Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
        Public Const SpecWeight As String = "SpecWeight"
        Public Const Tce As String = "TCE"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const BrandCode As String = "BrandCode"
        Public Const BrandDescription As String = "BrandDescription"
        Public Const CustomerDescription As String = "CustomerDescription"
        Public Const Truck As String = "Truck"
        Public Const Driver As String = "Driver"
        ''' <summary>
        ''' UnitPrice, Quantity and Total are three separate view columns. Nothing in this class
        ''' works out Total from the other two, so a Total filter compares against whatever Total
        ''' value the view itself returns.
        ''' </summary>
        Public Const UnitPrice As String = "UnitPrice"
        Public Const Quantity As String = "Quantity"
        Public Const InvoiceDate As String = "InvoiceDate"
        Public Const Total As String = "Total"
        Public Const CurrencyCode As String = "CurrencyCode"
        Public Const CurrencyDescription As String = "CurrencyDescription"
        Public Const AccountingCode As String = "AccountingCode"
        Public Const AccountingCodeDescription As String = "AccountingCodeDescription"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const ExternalProductCode As String = "ExternalProductCode"
        Public Const ProductGroupCode As String = "ProductGroupCode"
        Public Const ProductGroupDescription As String = "ProductGroupDescription"
        Public Const OrderId As String = "OrderID"
        Public Const VersionNo As String = "VersionNo"
        Public Const PaymentTerms As String = "PaymentTerms"
        Public Const ExchangeRate As String = "ExchangeRate"
        Public Const BranchCode As String = "BranchCode"
        Public Const GlCode As String = "GLCode"
        Public Const CustomerGroupCode As String = "CustomerGroupCode"
        Public Const CustomerGroupDescription As String = "CustomerGroupDescription"
        Public Const ExternalCustomerCode As String = "ExternalCustomerCode"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const CustomerPaymentTermsCode As String = "CustomerPaymentTermsCode"
        Public Const CustomerPaymentTermsText As String = "CustomerPaymentTermsText"
        Public Const CustomerPaymentTermsNumberOfDays As String = "CustomerPaymentTermsNumberOfDays"
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const AccountPaid As String = "AccountPaid"
        Public Const SalesInvioceId As String = "SalesInvioceID"
        Public Const CustomerEntityName As String = "CustomerEntityName"
        Public Const CustomerEntityCode As String = "CustomerEntityCode"
        Public Const RequiredDate As String = "RequiredDate"
        Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
        ''' <summary>
        ''' This is a column of its own, separate from DespatchDate. The filters further down key on
        ''' this string, so code that filters DespatchDate does not reach this column, and the
        ''' reverse holds too.
        ''' </summary>
        Public Const PaymentTermsDespatchDate As String = "PaymentTermsDespatchDate"
        Public Const PaymentTermsInvoiceDate As String = "PaymentTermsInvoiceDate"
        Public Const MarketerCode As String = "MarketerCode"
        ''' <summary>
        ''' Last of the 74 constants. A column appended after it in every ordered list would take
        ''' index 74 and leave every existing index where it is. A column inserted earlier would
        ''' move every later index up by one.
        ''' </summary>
        Public Const MarketerDescription As String = "MarketerDescription"

        ''' <summary>
        ''' This is a constant expression, so TABLE_NAME is joined in at compile time. The
        ''' column list follows the same order as ToArray and ListAsDataTableColumnIndex. A
        ''' column added to the view has to be added in several places: this list, FieldNames,
        ''' ToArray, FilterArguments, the enum, GetPropertysFieldName and the SELECT in
        ''' ListAsDataTable.
        ''' </summary>
        Public Const OpenRecordSelect As String = _
            "SELECT  OrderNumber, PONumber, OrderDate, CustomerCode, CustomerAddressCareOf, CustomerAddressRegion, " & _
                    "CustomerAddressStreetNumber, CustomerAddressStreet, CustomerAddressPOBox, CustomerAddressSuburb, " & _
                    "CustomerAddressCityTown, CustomerRegion, CustomerAddressCountry, OrderComments, DespatchDate, " & _
                    "ProductSizeCode, ProductSizeDescription, GradeCode, GradeDescription, VarietyCode, " & _
                    "VarietyDescription, HandlingUnitCode, HandlingUnitDescription, PackTypeCode, PackTypeDescription, " & _
                    "TransportCompanyCode, TransportCompanyDescription, SpecWeight, TCE, ProduceCode, " & _
                    "ProduceDescription, BrandCode, BrandDescription, CustomerDescription, Truck, " & _
                    "Driver, UnitPrice, Quantity, InvoiceDate, Total, " & _
                    "CurrencyCode, CurrencyDescription, AccountingCode, AccountingCodeDescription, ProductCode, " & _
                    "ProductDescription, FruitPerPack, ExternalProductCode, ProductGroupCode, ProductGroupDescription, " & _
                    "OrderID, VersionNo, PaymentTerms, ExchangeRate, BranchCode, " & _
                    "GLCode, CustomerGroupCode, CustomerGroupDescription, ExternalCustomerCode, DespatchRef, " & _
                    "CustomerPaymentTermsCode, CustomerPaymentTermsText, CustomerPaymentTermsNumberOfDays, " & _
                    "GSTApplicable, AccountPaid, SalesInvioceID, CustomerEntityName, CustomerEntityCode, " & _
                    "RequiredDate, EstimatedArrivalDate, PaymentTermsDespatchDate, PaymentTermsInvoiceDate, " & _
                    "MarketerCode, MarketerDescription " & _
                "FROM dbo." & TABLE_NAME

        ''' <summary>
        ''' Builds a new array on every call, so a caller that changes the returned array does
        ''' not affect later calls. It holds 74 names, in the same order as
        ''' ListAsDataTableColumnIndex.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' Driver and PaymentTerms are written with the FieldNames prefix and the rest are
            ' bare. Both forms name constants of this class, so the array holds plain strings
            ' either way. Element 28 is "TCE" and element 35 is "Driver", matching
            ' ListAsDataTableColumnIndex.Tce and ListAsDataTableColumnIndex.Driver.
            Return New String() _
                {
                    OrderNumber, PoNumber, OrderDate, CustomerCode, CustomerAddressCareOf, CustomerAddressRegion, CustomerAddressStreetNumber, CustomerAddressStreet, CustomerAddressPoBox, CustomerAddressSuburb, CustomerAddressCityTown, CustomerRegion, CustomerAddressCountry, OrderComments, DespatchDate, ProductSizeCode, ProductSizeDescription, GradeCode, GradeDescription, VarietyCode, VarietyDescription, HandlingUnitCode, HandlingUnitDescription, PackTypeCode, PackTypeDescription, TransportCompanyCode, TransportCompanyDescription, SpecWeight, Tce, ProduceCode, ProduceDescription, BrandCode, BrandDescription, CustomerDescription, Truck, FieldNames.Driver, UnitPrice, Quantity, InvoiceDate, Total, CurrencyCode, CurrencyDescription, AccountingCode, AccountingCodeDescription, ProductCode, ProductDescription, FruitPerPack, ExternalProductCode, ProductGroupCode, ProductGroupDescription, OrderId, VersionNo, FieldNames.PaymentTerms, ExchangeRate, BranchCode, GlCode, CustomerGroupCode, CustomerGroupDescription, ExternalCustomerCode, DespatchRef, CustomerPaymentTermsCode, CustomerPaymentTermsText, CustomerPaymentTermsNumberOfDays, GstApplicable, AccountPaid, SalesInvioceId, CustomerEntityName, CustomerEntityCode, RequiredDate, EstimatedArrivalDate, PaymentTermsDespatchDate, PaymentTermsInvoiceDate, MarketerCode, MarketerDescription
                }
        End Function
    End Class

    ''' <summary>
    ''' Typed filters, one per view column. Each property takes an optional comparison operator,
    ''' defaulting to "=", which is passed straight to SetFilter, as in
    ''' args.CustomerCode("&lt;&gt;") = "X". Text columns go as DbType.AnsiString, money and
    ''' measures as DbType.Decimal, whole numbers as DbType.Int32, flags as DbType.Boolean and
    ''' dates as DbType.DateTime.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Default makes OrderNumber the default property of FilterArguments, which VB allows
        ''' because it has a parameter. So args("=") = "123" sets the OrderNumber filter.
        ''' </summary>
        <DisplayName("False"), RadPropertyKey(TABLE_NAME, FieldNames.OrderNumber)>
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The getter ignores arithOperator: args.OrderNumber("<>") and args.OrderNumber
                ' make the identical GetFilterValue call. A read therefore returns the same value
                ' whichever operator the filter was set with, and this holds for every getter
                ' below.
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.OrderNumber, "")
            End Get
            Set(ByVal value As String)
                ' AnsiString is the non-Unicode parameter type. Changing a column here to
                ' DbType.String would send the value as Unicode instead.
                SetFilter(TABLE_NAME, FieldNames.OrderNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The filter is passed under FieldNames.PoNumber, whose value is "PONumber". The key is
        ''' therefore the column's spelling, not this property's spelling.
        ''' </summary>
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PoNumber, "")
            End Get
            Set(ByVal value As String)
                ' Nothing in this class converts or trims the string. Any value given, including
                ' one with leading or trailing spaces or a different letter case, reaches
                ' SetFilter exactly as typed.
                SetFilter(TABLE_NAME, FieldNames.PoNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' In VB, Nothing as a Date is Date.MinValue. So both the getter's fallback and a
        ''' setter given Nothing mean that value, not a database null. The same holds for every
        ''' Date filter below.
        ''' </summary>
        Public Property OrderDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.OrderDate, Nothing)
            End Get
            Set(ByVal value As Date)
                ' A VB Date holds a time of day as well as a date, and the whole value goes down
                ' as DbType.DateTime. For a span such as a whole day, OrderDateRangeSet, which
                ' takes both ends, is the helper offered.
                SetFilter(TABLE_NAME, FieldNames.OrderDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets both ends of an OrderDate range in one call. All seven date columns have a
        ''' RangeSet helper like this; the numeric and text columns have none.
        ''' </summary>
        Public Sub OrderDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Both values go to SetDateRange exactly as given. Nothing here checks that fromDate
            ' is not after toDate, and nothing strips the time part from either value.
            SetDateRange(TABLE_NAME, FieldNames.OrderDate, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' With the "=" default, args.CustomerCode = "C1" and args.CustomerCode("=") = "C1" make
        ''' the same SetFilter call. Any other operator string, such as "&lt;&gt;", goes on to
        ''' SetFilter without being checked by this class.
        ''' </summary>
        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CustomerAddressCareOf(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerAddressCareOf, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerAddressCareOf, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CustomerAddressRegion(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerAddressRegion, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerAddressRegion, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The street number is a text filter like the other address parts, so a value such as
        ''' "12A" can be given and is sent as a string. There is no numeric form of this filter.
        ''' </summary>
        Public Property CustomerAddressStreetNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerAddressStreetNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerAddressStreetNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CustomerAddressStreet(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerAddressStreet, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerAddressStreet, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CustomerAddressPoBox(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerAddressPoBox, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerAddressPoBox, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CustomerAddressSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerAddressSuburb, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerAddressSuburb, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CustomerAddressCityTown(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerAddressCityTown, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerAddressCityTown, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CustomerRegion(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerRegion, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerRegion, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CustomerAddressCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerAddressCountry, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerAddressCountry, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Free-text comments are filtered the same way as the codes, through SetFilter with the
        ''' chosen operator. This class adds no wildcards, trimming or case handling of its own.
        ''' </summary>
        Public Property OrderComments(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.OrderComments, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.OrderComments, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DespatchDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DespatchDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Targets DespatchDate only. PaymentTermsDespatchDate has its own helper further down, so
        ''' a range set here leaves that column unfiltered.
        ''' </summary>
        Public Sub DespatchDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DespatchDate, fromDate, toDate)
        End Sub
        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeCode, "")
            End Get
            Set(ByVal value As String)
                ' A code and its description are separate filters. Setting ProductSizeCode leaves
                ' ProductSizeDescription untouched, and both can be set on the same
                ' FilterArguments object.
                SetFilter(TABLE_NAME, FieldNames.ProductSizeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackTypeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackTypeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackTypeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackTypeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.TransportCompanyCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.TransportCompanyCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property TransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.TransportCompanyDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.TransportCompanyDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' CDec keeps the fallback typed as Decimal to match the type argument. The other
        ''' Decimal filters do the same.
        ''' </summary>
        Public Property SpecWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.SpecWeight, CDec(0))
            End Get
            Set(ByVal value As Decimal)
                ' A Decimal holds a value such as 12.5 exactly, so the figure given here reaches
                ' SetFilter with no binary floating-point rounding. The other Decimal filters
                ' behave the same way.
                SetFilter(TABLE_NAME, FieldNames.SpecWeight, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the "TCE" column, and the property name Tce differs from it only in letter case.
        ''' Both the enum and ToArray put this column at position 28.
        ''' </summary>
        Public Property Tce(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Tce, CDec(0))
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Tce, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProduceCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProduceDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BrandCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.BrandCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BrandDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.BrandDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property Truck(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Truck, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Truck, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property Driver(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Driver, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Driver, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property UnitPrice(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.UnitPrice, CDec(0))
            End Get
            Set(ByVal value As Decimal)
                ' No scale or precision is set in this class, so a value such as 1.005 is handed
                ' to SetFilter with all of its digits. Any rounding to the column's scale happens
                ' outside this code.
                SetFilter(TABLE_NAME, FieldNames.UnitPrice, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Quantity is Decimal rather than Int32, so a value such as 2.5 can be given.
        ''' FruitPerPack, by contrast, accepts only whole numbers.
        ''' </summary>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Quantity, CDec(0))
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.InvoiceDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.InvoiceDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The InvoiceDate property sets one bound with one operator. This helper sets both ends in
        ''' a single call through SetDateRange.
        ''' </summary>
        Public Sub InvoiceDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.InvoiceDate, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' A filter such as args.Total("&gt;=") = 1000D sends 1000 with operator "&gt;=" and
        ''' DbType.Decimal to SetFilter. The getter still returns only the value, not the operator
        ''' it was set with.
        ''' </summary>
        Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Total, CDec(0))
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Total, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property CurrencyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CurrencyCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CurrencyCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CurrencyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CurrencyDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CurrencyDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property AccountingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AccountingCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.AccountingCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property AccountingCodeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AccountingCodeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.AccountingCodeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' FruitPerPack, OrderId, VersionNo, CustomerPaymentTermsNumberOfDays and
        ''' SalesInvioceId are the Int32 columns; their fallback is 0.
        ''' </summary>
        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FruitPerPack, 0)
            End Get
            Set(ByVal value As Integer)
                ' The Integer value and DbType.Int32 match, so no conversion happens here. A
                ' figure outside the Int32 range cannot be passed through this property at all.
                SetFilter(TABLE_NAME, FieldNames.FruitPerPack, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ExternalProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExternalProductCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ExternalProductCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductGroupCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductGroupCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductGroupDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductGroupDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' OrderId and the OrderIds list below share the OrderID column key. This scalar form uses
        ''' the five-argument SetFilter call and the list form uses a seven-argument call.
        ''' </summary>
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OrderId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form of the OrderID filter. It targets the same column as OrderId and has no
        ''' getter. Both trailing SetFilter arguments carry this property's own name, and
        ''' SalesInvioceIds does the same with its name.
        ''' </summary>
        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' An empty list or Nothing is handed on as is. This class checks neither case, so
                ' what reaches the query for them is decided inside SetFilter.
                SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property
        Public Property VersionNo(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.VersionNo, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.VersionNo, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PaymentTerms(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PaymentTerms, "")
            End Get
            Set(ByVal value As String)
                ' PaymentTerms is a text column, separate from CustomerPaymentTermsCode,
                ' CustomerPaymentTermsText and CustomerPaymentTermsNumberOfDays. A filter on it
                ' does not touch those three.
                SetFilter(TABLE_NAME, FieldNames.PaymentTerms, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' 0 is both the getter's third argument and a value a caller may set. Reading 0 therefore
        ''' cannot show by itself whether an ExchangeRate filter was set.
        ''' </summary>
        Public Property ExchangeRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.ExchangeRate, CDec(0))
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.ExchangeRate, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property BranchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BranchCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.BranchCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Keyed on "GLCode", which differs from the property name only in letter case.
        ''' GetPropertysFieldName maps this name the same way.
        ''' </summary>
        Public Property GlCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GlCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GlCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CustomerGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerGroupCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerGroupCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CustomerGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerGroupDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerGroupDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ExternalCustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExternalCustomerCode, "")
            End Get
            Set(ByVal value As String)
                ' ExternalCustomerCode and CustomerCode are separate columns with separate
                ' filters, as are ExternalProductCode and ProductCode. A value set on one member
                ' of either pair is not copied to the other.
                SetFilter(TABLE_NAME, FieldNames.ExternalCustomerCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DespatchRef, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.DespatchRef, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CustomerPaymentTermsCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerPaymentTermsCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerPaymentTermsCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CustomerPaymentTermsText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerPaymentTermsText, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerPaymentTermsText, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Whole days are filtered as Int32. For example,
        ''' args.CustomerPaymentTermsNumberOfDays("&lt;=") = 30 sends 30 with operator "&lt;=" and
        ''' DbType.Int32 to SetFilter.
        ''' </summary>
        Public Property CustomerPaymentTermsNumberOfDays(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomerPaymentTermsNumberOfDays, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CustomerPaymentTermsNumberOfDays, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' GstApplicable and AccountPaid are the only Boolean filters, and False is the
        ''' fallback passed to GetFilterValue.
        ''' </summary>
        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' As with the numeric getters, a read of False cannot show by itself whether the
                ' filter was never set or was set to False.
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.GstApplicable, False)
            End Get
            Set(ByVal value As Boolean)
                ' The key is "GSTApplicable", which differs from the property name only in letter
                ' case.
                SetFilter(TABLE_NAME, FieldNames.GstApplicable, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property AccountPaid(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.AccountPaid, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.AccountPaid, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The property name keeps the view's spelling; the column itself is SalesInvioceID.
        ''' </summary>
        Public Property SalesInvioceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SalesInvioceId, 0)
            End Get
            Set(ByVal value As Integer)
                ' Keyed on "SalesInvioceID". Index 65 in ListAsDataTableColumnIndex holds the same
                ' column in a result row.
                SetFilter(TABLE_NAME, FieldNames.SalesInvioceId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form of the SalesInvioceID filter, built the same way as OrderIds.
        ''' GetPropertysFieldName has no entry for this name.
        ''' </summary>
        Public WriteOnly Property SalesInvioceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.SalesInvioceId, DbType.Int32, value, arithOperator, "SalesInvioceIds", "SalesInvioceIds")
            End Set
        End Property
        Public Property CustomerEntityName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerEntityName, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerEntityName, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CustomerEntityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerEntityCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerEntityCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property RequiredDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.RequiredDate, Nothing)
            End Get
            Set(ByVal value As Date)
                ' With an operator such as "<", as in args.RequiredDate("<") = someDate, this one
                ' value and that operator go to SetFilter. An open-ended bound like this needs no
                ' RangeSet call.
                SetFilter(TABLE_NAME, FieldNames.RequiredDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a range on RequiredDate only. Each date column needs its own RangeSet call, so
        ''' calling two of these helpers sets ranges on two columns.
        ''' </summary>
        Public Sub RequiredDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.RequiredDate, fromDate, toDate)
        End Sub
        Public Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.EstimatedArrivalDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.EstimatedArrivalDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub EstimatedArrivalDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.EstimatedArrivalDate, fromDate, toDate)
        End Sub
        Public Property PaymentTermsDespatchDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.PaymentTermsDespatchDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.PaymentTermsDespatchDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub PaymentTermsDespatchDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.PaymentTermsDespatchDate, fromDate, toDate)
        End Sub
        Public Property PaymentTermsInvoiceDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.PaymentTermsInvoiceDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.PaymentTermsInvoiceDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Last of the seven RangeSet helpers. Like the others it passes TABLE_NAME and this
        ''' column's FieldNames key, so a new date column would need its own helper written the same
        ''' way.
        ''' </summary>
        Public Sub PaymentTermsInvoiceDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.PaymentTermsInvoiceDate, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' MarketerCode and MarketerDescription are the last two filters, matching their place at
        ''' the end of every column list. Their column keys equal their property names exactly.
        ''' </summary>
        Public Property MarketerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.MarketerCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.MarketerCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property MarketerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.MarketerDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.MarketerDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Each member's value is the zero-based position of the same column in the SELECT of
    ''' ListAsDataTable. For example, OrderNumber is 0, OrderId is 50 and MarketerDescription is
    ''' 73. Adding, removing or reordering a column in that SELECT without the same change here
    ''' shifts every later index onto the wrong column. The order also matches
    ''' FieldNames.ToArray and OpenRecordSelect.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' No member has an explicit value, so VB numbers them from 0 in declaration order.
        ''' OrderNumber is 0, and each later member is one more than the member before it.
        ''' </summary>
        OrderNumber
        PoNumber
        OrderDate
        CustomerCode
        CustomerAddressCareOf
        CustomerAddressRegion
        CustomerAddressStreetNumber
        CustomerAddressStreet
        ''' <summary>
        ''' CustomerAddressPoBox is 8, the position of the CustomerAddressPOBox column in the
        ''' SELECT.
        ''' </summary>
        CustomerAddressPoBox
        CustomerAddressSuburb
        CustomerAddressCityTown
        CustomerRegion
        CustomerAddressCountry
        OrderComments
        DespatchDate
        ProductSizeCode
        ProductSizeDescription
        GradeCode
        GradeDescription
        VarietyCode
        VarietyDescription
        HandlingUnitCode
        HandlingUnitDescription
        PackTypeCode
        PackTypeDescription
        TransportCompanyCode
        TransportCompanyDescription
        SpecWeight
        ''' <summary>
        ''' Tce is 28, the position of the "TCE" column. The member keeps the property's spelling,
        ''' not the column's.
        ''' </summary>
        Tce
        ProduceCode
        ProduceDescription
        BrandCode
        BrandDescription
        CustomerDescription
        Truck
        Driver
        UnitPrice
        Quantity
        InvoiceDate
        ''' <summary>
        ''' Total is 39, UnitPrice is 36 and Quantity is 37. CInt(ListAsDataTableColumnIndex.Total)
        ''' reads the Total column from a DataRow of the table that ListAsDataTable returns.
        ''' </summary>
        Total
        CurrencyCode
        CurrencyDescription
        AccountingCode
        AccountingCodeDescription
        ProductCode
        ProductDescription
        FruitPerPack
        ExternalProductCode
        ProductGroupCode
        ProductGroupDescription
        OrderId
        VersionNo
        PaymentTerms
        ExchangeRate
        BranchCode
        GlCode
        CustomerGroupCode
        CustomerGroupDescription
        ExternalCustomerCode
        DespatchRef
        CustomerPaymentTermsCode
        CustomerPaymentTermsText
        CustomerPaymentTermsNumberOfDays
        ''' <summary>
        ''' GstApplicable is 63 and AccountPaid is 64. These are the positions of the two Boolean
        ''' columns.
        ''' </summary>
        GstApplicable
        AccountPaid
        ''' <summary>
        ''' SalesInvioceId is 65. There is no member for the list filters OrderIds and
        ''' SalesInvioceIds, because they are not columns of their own.
        ''' </summary>
        SalesInvioceId
        CustomerEntityName
        CustomerEntityCode
        RequiredDate
        EstimatedArrivalDate
        PaymentTermsDespatchDate
        PaymentTermsInvoiceDate
        MarketerCode
        MarketerDescription
    End Enum

    ''' <summary>
    ''' Maps a member name to the view's column name. Most names come back unchanged. The
    ''' exceptions differ only in letter case: PoNumber to PONumber, CustomerAddressPoBox to
    ''' CustomerAddressPOBox, Tce to TCE, OrderId to OrderID, GlCode to GLCode, GstApplicable to
    ''' GSTApplicable and SalesInvioceId to SalesInvioceID. Keep each return value equal to the
    ''' matching FieldNames constant.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String

        ' Only the member's name is looked at, so a member of any type with one of these names
        ' maps the same way. There are no cases for OrderIds or SalesInvioceIds, so those
        ' names reach the exception below.
        Select Case m.Name

            ' For the PropertyInfo of FilterArguments.OrderNumber, m.Name is "OrderNumber" and
            ' this case returns it unchanged, as most of the cases below do.
            Case "OrderNumber" : Return "OrderNumber"
            Case "PoNumber" : Return "PONumber"
            Case "OrderDate" : Return "OrderDate"
            Case "CustomerCode" : Return "CustomerCode"
            Case "CustomerAddressCareOf" : Return "CustomerAddressCareOf"
            Case "CustomerAddressRegion" : Return "CustomerAddressRegion"
            Case "CustomerAddressStreetNumber" : Return "CustomerAddressStreetNumber"
            Case "CustomerAddressStreet" : Return "CustomerAddressStreet"
            Case "CustomerAddressPoBox" : Return "CustomerAddressPOBox"
            Case "CustomerAddressSuburb" : Return "CustomerAddressSuburb"
            Case "CustomerAddressCityTown" : Return "CustomerAddressCityTown"
            Case "CustomerRegion" : Return "CustomerRegion"
            Case "CustomerAddressCountry" : Return "CustomerAddressCountry"
            Case "OrderComments" : Return "OrderComments"
            Case "DespatchDate" : Return "DespatchDate"
            Case "ProductSizeCode" : Return "ProductSizeCode"
            Case "ProductSizeDescription" : Return "ProductSizeDescription"
            Case "GradeCode" : Return "GradeCode"
            Case "GradeDescription" : Return "GradeDescription"
            Case "VarietyCode" : Return "VarietyCode"
            Case "VarietyDescription" : Return "VarietyDescription"
            Case "HandlingUnitCode" : Return "HandlingUnitCode"
            Case "HandlingUnitDescription" : Return "HandlingUnitDescription"
            Case "PackTypeCode" : Return "PackTypeCode"
            Case "PackTypeDescription" : Return "PackTypeDescription"
            Case "TransportCompanyCode" : Return "TransportCompanyCode"
            Case "TransportCompanyDescription" : Return "TransportCompanyDescription"
            Case "SpecWeight" : Return "SpecWeight"
            Case "Tce" : Return "TCE"
            Case "ProduceCode" : Return "ProduceCode"
            Case "ProduceDescription" : Return "ProduceDescription"
            Case "BrandCode" : Return "BrandCode"
            Case "BrandDescription" : Return "BrandDescription"
            Case "CustomerDescription" : Return "CustomerDescription"
            Case "Truck" : Return "Truck"
            Case "Driver" : Return "Driver"
            Case "UnitPrice" : Return "UnitPrice"
            Case "Quantity" : Return "Quantity"
            Case "InvoiceDate" : Return "InvoiceDate"
            Case "Total" : Return "Total"
            Case "CurrencyCode" : Return "CurrencyCode"
            Case "CurrencyDescription" : Return "CurrencyDescription"
            Case "AccountingCode" : Return "AccountingCode"
            Case "AccountingCodeDescription" : Return "AccountingCodeDescription"
            Case "ProductCode" : Return "ProductCode"
            Case "ProductDescription" : Return "ProductDescription"
            Case "FruitPerPack" : Return "FruitPerPack"
            Case "ExternalProductCode" : Return "ExternalProductCode"
            Case "ProductGroupCode" : Return "ProductGroupCode"
            Case "ProductGroupDescription" : Return "ProductGroupDescription"
            Case "OrderId" : Return "OrderID"
            Case "VersionNo" : Return "VersionNo"
            Case "PaymentTerms" : Return "PaymentTerms"
            Case "ExchangeRate" : Return "ExchangeRate"
            Case "BranchCode" : Return "BranchCode"
            Case "GlCode" : Return "GLCode"
            Case "CustomerGroupCode" : Return "CustomerGroupCode"
            Case "CustomerGroupDescription" : Return "CustomerGroupDescription"
            Case "ExternalCustomerCode" : Return "ExternalCustomerCode"
            Case "DespatchRef" : Return "DespatchRef"
            Case "CustomerPaymentTermsCode" : Return "CustomerPaymentTermsCode"
            Case "CustomerPaymentTermsText" : Return "CustomerPaymentTermsText"
            Case "CustomerPaymentTermsNumberOfDays" : Return "CustomerPaymentTermsNumberOfDays"
            Case "GstApplicable" : Return "GSTApplicable"
            Case "AccountPaid" : Return "AccountPaid"
            ' A member named SalesInvioceId comes back as "SalesInvioceID". That is the key
            ' FieldNames.SalesInvioceId holds, and the column at index 65 of a result row.
            Case "SalesInvioceId" : Return "SalesInvioceID"
            Case "CustomerEntityName" : Return "CustomerEntityName"
            Case "CustomerEntityCode" : Return "CustomerEntityCode"
            Case "RequiredDate" : Return "RequiredDate"
            Case "EstimatedArrivalDate" : Return "EstimatedArrivalDate"
            Case "PaymentTermsDespatchDate" : Return "PaymentTermsDespatchDate"
            Case "PaymentTermsInvoiceDate" : Return "PaymentTermsInvoiceDate"
            Case "MarketerCode" : Return "MarketerCode"
            Case "MarketerDescription" : Return "MarketerDescription"

            ' Any name not listed fails here rather than passing an unknown column name on.
            ' That includes a column added to the view but not to this list.
            Case Else
                ' The message carries m.Name, so for OrderIds it reads "Using the property
                ' 'OrderIds' in filter expressions is not supported.". The caller can tell from it
                ' which member lacked a mapping.
                Throw New System.NotSupportedException($"Using the property '{m.Name}' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Runs the full-column SELECT against the view, adds the WHERE text built from filterArgs,
    ''' and returns the rows as a DataTable. The table's columns are in
    ''' ListAsDataTableColumnIndex order.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Passed to CreateCommand as empty text, so this method asks for no ordering. A caller
        ' that needs a set order has to sort the returned DataTable or change this value.
        Dim orderBy As String = String.Empty
        ' Also passed as empty text, so this method requests no limit on how many matching rows
        ' come back.
        Dim limitRowsToFirstX As String = String.Empty
        ' This column order is the one ListAsDataTableColumnIndex relies on. It matches
        ' FieldNames.ToArray and OpenRecordSelect, so keep all four in step. The view name is
        ' written out in full rather than taken from TABLE_NAME, so renaming the view means
        ' editing this text as well as the constant. SQL Server names each result column by
        ' its bare column name, so the returned table's columns carry the FieldNames
        ' spellings, such as PONumber, TCE and OrderID.
        Dim sql As String = "SELECT  dbo.vw_CustomFileExportSaleInvoice.OrderNumber, dbo.vw_CustomFileExportSaleInvoice.PONumber, " & _
            "dbo.vw_CustomFileExportSaleInvoice.OrderDate, dbo.vw_CustomFileExportSaleInvoice.CustomerCode, " & _
            "dbo.vw_CustomFileExportSaleInvoice.CustomerAddressCareOf, dbo.vw_CustomFileExportSaleInvoice.CustomerAddressRegion, " & _
            "dbo.vw_CustomFileExportSaleInvoice.CustomerAddressStreetNumber, dbo.vw_CustomFileExportSaleInvoice.CustomerAddressStreet, " & _
            "dbo.vw_CustomFileExportSaleInvoice.CustomerAddressPOBox, dbo.vw_CustomFileExportSaleInvoice.CustomerAddressSuburb, " & _
            "dbo.vw_CustomFileExportSaleInvoice.CustomerAddressCityTown, dbo.vw_CustomFileExportSaleInvoice.CustomerRegion, " & _
            "dbo.vw_CustomFileExportSaleInvoice.CustomerAddressCountry, dbo.vw_CustomFileExportSaleInvoice.OrderComments, " & _
            "dbo.vw_CustomFileExportSaleInvoice.DespatchDate, dbo.vw_CustomFileExportSaleInvoice.ProductSizeCode, " & _
            "dbo.vw_CustomFileExportSaleInvoice.ProductSizeDescription, dbo.vw_CustomFileExportSaleInvoice.GradeCode, " & _
            "dbo.vw_CustomFileExportSaleInvoice.GradeDescription, dbo.vw_CustomFileExportSaleInvoice.VarietyCode, " & _
            "dbo.vw_CustomFileExportSaleInvoice.VarietyDescription, dbo.vw_CustomFileExportSaleInvoice.HandlingUnitCode, " & _
            "dbo.vw_CustomFileExportSaleInvoice.HandlingUnitDescription, dbo.vw_CustomFileExportSaleInvoice.PackTypeCode, " & _
            "dbo.vw_CustomFileExportSaleInvoice.PackTypeDescription, dbo.vw_CustomFileExportSaleInvoice.TransportCompanyCode, " & _
            "dbo.vw_CustomFileExportSaleInvoice.TransportCompanyDescription, dbo.vw_CustomFileExportSaleInvoice.SpecWeight, " & _
            "dbo.vw_CustomFileExportSaleInvoice.TCE, dbo.vw_CustomFileExportSaleInvoice.ProduceCode, " & _
            "dbo.vw_CustomFileExportSaleInvoice.ProduceDescription, dbo.vw_CustomFileExportSaleInvoice.BrandCode, " & _
            "dbo.vw_CustomFileExportSaleInvoice.BrandDescription, dbo.vw_CustomFileExportSaleInvoice.CustomerDescription, " & _
            "dbo.vw_CustomFileExportSaleInvoice.Truck, dbo.vw_CustomFileExportSaleInvoice.Driver, " & _
            "dbo.vw_CustomFileExportSaleInvoice.UnitPrice, dbo.vw_CustomFileExportSaleInvoice.Quantity, " & _
            "dbo.vw_CustomFileExportSaleInvoice.InvoiceDate, dbo.vw_CustomFileExportSaleInvoice.Total, " & _
            "dbo.vw_CustomFileExportSaleInvoice.CurrencyCode, dbo.vw_CustomFileExportSaleInvoice.CurrencyDescription, " & _
            "dbo.vw_CustomFileExportSaleInvoice.AccountingCode, dbo.vw_CustomFileExportSaleInvoice.AccountingCodeDescription, " & _
            "dbo.vw_CustomFileExportSaleInvoice.ProductCode, dbo.vw_CustomFileExportSaleInvoice.ProductDescription, " & _
            "dbo.vw_CustomFileExportSaleInvoice.FruitPerPack, dbo.vw_CustomFileExportSaleInvoice.ExternalProductCode, " & _
            "dbo.vw_CustomFileExportSaleInvoice.ProductGroupCode, dbo.vw_CustomFileExportSaleInvoice.ProductGroupDescription, " & _
            "dbo.vw_CustomFileExportSaleInvoice.OrderID, dbo.vw_CustomFileExportSaleInvoice.VersionNo, " & _
            "dbo.vw_CustomFileExportSaleInvoice.PaymentTerms, dbo.vw_CustomFileExportSaleInvoice.ExchangeRate, " & _
            "dbo.vw_CustomFileExportSaleInvoice.BranchCode, dbo.vw_CustomFileExportSaleInvoice.GLCode, " & _
            "dbo.vw_CustomFileExportSaleInvoice.CustomerGroupCode, dbo.vw_CustomFileExportSaleInvoice.CustomerGroupDescription, " & _
            "dbo.vw_CustomFileExportSaleInvoice.ExternalCustomerCode, dbo.vw_CustomFileExportSaleInvoice.DespatchRef, " & _
            "dbo.vw_CustomFileExportSaleInvoice.CustomerPaymentTermsCode, dbo.vw_CustomFileExportSaleInvoice.CustomerPaymentTermsText, " & _
            "dbo.vw_CustomFileExportSaleInvoice.CustomerPaymentTermsNumberOfDays, dbo.vw_CustomFileExportSaleInvoice.GSTApplicable, " & _
            "dbo.vw_CustomFileExportSaleInvoice.AccountPaid, dbo.vw_CustomFileExportSaleInvoice.SalesInvioceID, " & _
            "dbo.vw_CustomFileExportSaleInvoice.CustomerEntityName, dbo.vw_CustomFileExportSaleInvoice.CustomerEntityCode, " & _
            "dbo.vw_CustomFileExportSaleInvoice.RequiredDate, dbo.vw_CustomFileExportSaleInvoice.EstimatedArrivalDate, " & _
            "dbo.vw_CustomFileExportSaleInvoice.PaymentTermsDespatchDate, dbo.vw_CustomFileExportSaleInvoice.PaymentTermsInvoiceDate, " & _
            "dbo.vw_CustomFileExportSaleInvoice.MarketerCode, dbo.vw_CustomFileExportSaleInvoice.MarketerDescription " & _
            "FROM dbo.vw_CustomFileExportSaleInvoice"
        ' This call sits outside the Try, so an exception from building the WHERE text reaches
        ' the caller unchanged. Exceptions from CreateCommand or ExecuteDataTable are
        ' rewrapped below. The same filterArgs also goes to CreateCommand, so the WHERE text
        ' and the command are built from one set of filters.
        Dim filter As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' Returning inside the Using block still disposes the command, after
            ' ExecuteDataTable has produced the table.
            Using command As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, filter, orderBy, limitRowsToFirstX)
                ' If ExecuteDataTable throws, the Using block disposes the command first, and only
                ' then does the Catch below run. The command is disposed on both the returning and
                ' the throwing path.
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, command)
            End Using
        Catch ex As Exception
            ' Callers receive a plain Exception carrying only the message. The original
            ' exception type, inner exception and stack trace are not passed on, so a caller
            ' of this method cannot catch a DbException by type.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' GetType returns the runtime type, so a derived class reports its own name. The result
    ''' never depends on row data or filters.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' For this class the result is "vw_CustomFileExportSaleInvoice", the same text as
        ' TABLE_NAME, but the two are not linked. Renaming the class changes this result and
        ' leaves TABLE_NAME as it is.
        Return Me.GetType.Name
    End Function

End Class
