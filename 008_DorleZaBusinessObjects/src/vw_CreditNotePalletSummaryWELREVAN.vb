' Runs a filtered read over the vw_CreditNotePalletSummaryWELREVAN view and returns the rows as a
' DataTable, with an added Gst column worked out for each row. A caller fills a FilterArguments,
' whose property setters record column conditions under TABLE_NAME. It then creates this class
' with system arguments and a transaction and calls ListAsDataTable, which turns the filter into a
' WHERE clause, runs a fixed SELECT and fills Gst according to the current GST mode. FieldNames,
' ListAsDataTableColumnIndex and GetPropertysFieldName each list the same 42 view columns in one
' order, so a change to the view's columns means editing all three together. The stored system
' arguments and transaction are shared by every query an instance runs.
Option Explicit On
Option Strict On

Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports DorleZa.BusinessObjects.GSTModeHelper
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
''' <summary>
''' Reads rows from the vw_CreditNotePalletSummaryWELREVAN view, filtered through FilterArguments, and
''' adds a computed Gst column to every row it returns.
''' </summary>
<DataContract()>
Public Class vw_CreditNotePalletSummaryWELREVAN

#Region "Class Declarations"

    ''' <summary>
    ''' System arguments set only by the constructor. ListAsDataTable passes them to command
    ''' creation, to query execution, to the GST mode lookup and to each GST rate lookup.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction set only by the constructor and handed unchanged to CreateCommand and
    ''' ExecuteDataTable, so the view read runs inside whatever transaction the caller supplied.
    ''' </summary>
    Private mdbTransaction As Common.DbTransaction


#Region "Table Definitions"
       
    ''' <summary>
    ''' View name used in the FROM clauses and passed as the table key to every SetFilter,
    ''' SetDateRange and GetFilterValue call in FilterArguments. Renaming it changes which filter
    ''' entries those calls address.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_CreditNotePalletSummaryWELREVAN"
    
    ''' <summary>
    ''' Returns the class name, which is the same text as TABLE_NAME.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' Exposes TABLE_NAME through an instance, for code that holds an object rather than the type.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region
'Field Name Consts

    Public Class FieldNames
        ''' <summary>
        ''' Column names as the view spells them. The text differs from the constant name only by
        ''' case, as in OrderId holding "OrderID", PoNumber holding "PONumber" and
        ''' GstApplicableProduct holding "GSTApplicableProduct".
        ''' </summary>
        Public Const CreditNoteId As String = "CreditNoteID"
        Public Const CreditRef As String = "CreditRef"
        Public Const CreditDate As String = "CreditDate"
        Public Const OrderId As String = "OrderID"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const PoNumber As String = "PONumber"
        Public Const OrderTypeId As String = "OrderTypeID"
        Public Const PackCount As String = "PackCount"
        Public Const PackQuantity As String = "PackQuantity"
        Public Const PricePerUnit As String = "PricePerUnit"
        Public Const ChargeRate As String = "ChargeRate"
        Public Const Quantity As String = "Quantity"
        Public Const Total As String = "Total"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const GstApplicableProduct As String = "GSTApplicableProduct"
        Public Const OrderDate As String = "OrderDate"
        Public Const RequiredDate As String = "RequiredDate"
        Public Const AppUserName As String = "AppUserName"
        Public Const UnitsPerPack As String = "UnitsPerPack"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const TotalPrice As String = "TotalPrice"
        Public Const TotalUnits As String = "TotalUnits"
        Public Const OrderUnitTypeCode As String = "OrderUnitTypeCode"
        Public Const SourceCode As String = "SourceCode"
        Public Const SourceDescription As String = "SourceDescription"
        Public Const SourceStreetNo As String = "SourceStreetNo"
        Public Const SourceRoad As String = "SourceRoad"
        Public Const SourceSuburb As String = "SourceSuburb"
        Public Const SourceCity As String = "SourceCity"
        Public Const SourceCountry As String = "SourceCountry"
        Public Const SourcePostCode As String = "SourcePostCode"
        Public Const DestinationCode As String = "DestinationCode"
        Public Const DestinationDescription As String = "DestinationDescription"
        Public Const DestinationStreetNo As String = "DestinationStreetNo"
        Public Const DestinationRoad As String = "DestinationRoad"
        Public Const DestinationSuburb As String = "DestinationSuburb"
        Public Const DestinationCity As String = "DestinationCity"
        Public Const DestinationCountry As String = "DestinationCountry"
        Public Const DestinationPostCode As String = "DestinationPostCode"
        Public Const TransportCompanyCode As String = "TransportCompanyCode"
        Public Const TransportCompanyDescription As String = "TransportCompanyDescription"

	
    ''' <summary>
    ''' Plain SELECT of the same 42 columns in the same order as ToArray, with no WHERE, ORDER BY or
    ''' alias. ListAsDataTable builds its own column list and does not read this constant, so
    ''' editing it does not change what ListAsDataTable returns.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT " & _
     " CreditNoteID, CreditRef, CreditDate, OrderID, OrderNumber, PONumber, OrderTypeID, PackCount, PackQuantity, PricePerUnit, ChargeRate, Quantity, Total, ProductCode, ProductDescription, GSTApplicableProduct, OrderDate, RequiredDate, AppUserName, UnitsPerPack, HandlingUnitCode, TotalPrice, TotalUnits, OrderUnitTypeCode, SourceCode, SourceDescription, SourceStreetNo, SourceRoad, SourceSuburb, SourceCity, SourceCountry, SourcePostCode, DestinationCode, DestinationDescription, DestinationStreetNo, DestinationRoad, DestinationSuburb, DestinationCity, DestinationCountry, DestinationPostCode, TransportCompanyCode, TransportCompanyDescription FROM dbo.vw_CreditNotePalletSummaryWELREVAN"

        ''' <summary>
        ''' Builds a new array on each call, so a caller may change the result without affecting
        ''' later calls. Its order is the order ListAsDataTableColumnIndex numbers; for example,
        ''' index 11 is Quantity and index 41 is TransportCompanyDescription.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {CreditNoteId, CreditRef, CreditDate, OrderId, OrderNumber, PoNumber, OrderTypeId, PackCount, PackQuantity, PricePerUnit, ChargeRate, Quantity, Total, ProductCode, ProductDescription, GstApplicableProduct, OrderDate, RequiredDate, AppUserName, UnitsPerPack, HandlingUnitCode, TotalPrice, TotalUnits, OrderUnitTypeCode, SourceCode, SourceDescription, SourceStreetNo, SourceRoad, SourceSuburb, SourceCity, SourceCountry, SourcePostCode, DestinationCode, DestinationDescription, DestinationStreetNo, DestinationRoad, DestinationSuburb, DestinationCity, DestinationCountry, DestinationPostCode, TransportCompanyCode, TransportCompanyDescription}
        End Function

    End Class

    ''' <summary>
    ''' Zero-based positions that follow FieldNames.ToArray and OpenRecordSelect, from CreditNoteId
    ''' at 0 to TransportCompanyDescription at 41, with no gaps.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        CreditNoteId = 0
        CreditRef = 1
        CreditDate = 2
        OrderId = 3
        OrderNumber = 4
        PoNumber = 5
        OrderTypeId = 6
        PackCount = 7
        PackQuantity = 8
        PricePerUnit = 9
        ''' <summary>
        ''' In the table ListAsDataTable returns, the value at this position comes back under the
        ''' column name CreditRate, because that query aliases ChargeRate.
        ''' </summary>
        ChargeRate = 10
        Quantity = 11
        Total = 12
        ProductCode = 13
        ProductDescription = 14
        ''' <summary>
        ''' The SELECT in ListAsDataTable places an extra GSTApplicable column at position 15, which
        ''' moves GSTApplicableProduct to 16 and each later column one place further in that result.
        ''' Gst is appended after all of them.
        ''' </summary>
        GstApplicableProduct = 15
        OrderDate = 16
        RequiredDate = 17
        AppUserName = 18
        UnitsPerPack = 19
        HandlingUnitCode = 20
        TotalPrice = 21
        TotalUnits = 22
        OrderUnitTypeCode = 23
        SourceCode = 24
        SourceDescription = 25
        SourceStreetNo = 26
        SourceRoad = 27
        SourceSuburb = 28
        SourceCity = 29
        SourceCountry = 30
        SourcePostCode = 31
        DestinationCode = 32
        DestinationDescription = 33
        DestinationStreetNo = 34
        DestinationRoad = 35
        DestinationSuburb = 36
        DestinationCity = 37
        DestinationCountry = 38
        DestinationPostCode = 39
        TransportCompanyCode = 40
        TransportCompanyDescription = 41
    End Enum

    ''' <summary>
    ''' Collects column conditions for ListAsDataTable through the base class. Each setter records a
    ''' value, a DbType and a comparison operator under TABLE_NAME and the view's column name, and
    ''' each getter reads the recorded value back. The operator defaults to "=" and is passed
    ''' through as given, so writing args.Total("&gt;") = 100 records "&gt;" as the operator for the
    ''' Total condition.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Only this property carries RadPropertyKey and DisplayName, with TABLE_NAME and the
        ''' view's column text as the key.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "CreditNoteID"), DisplayName("False")>
        Public Property CreditNoteId(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal value As Integer)
                ' The DbType passed here has to agree with the property type. Changing one means
                ' changing the other.
                SetFilter(TABLE_NAME, "CreditNoteID", DbType.Int32, value, arithOperator)
            End Set
            Get
                ' The only getter that passes an explicit fallback of 0 to GetFilterValue. The
                ' other getters call it without a fallback argument.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CreditNoteID", 0)
            End Get
        End Property
        ''' <summary>
        ''' Records a list of values against the same CreditNoteID column that the single-value
        ''' property uses, and has no getter to read the list back. The two extra string arguments
        ''' are passed to SetFilter unchanged.
        ''' </summary>
        Public WriteOnly Property CreditNoteIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "CreditNoteID", DbType.Int32, value, arithOperator, "CreditNoteIds", "CreditNoteIds")
            End Set
        End Property

        Public Property CreditRef(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                ' String filters pass DbType.String, and the operator string reaches SetFilter
                ' exactly as the caller wrote it.
                SetFilter(TABLE_NAME, "CreditRef", DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CreditRef")
            End Get
        End Property

        ''' <summary>
        ''' Records one date with an operator. For a span, CreditDateRangeSet records both ends in a
        ''' single call.
        ''' </summary>
        Public Property CreditDate(Optional ByVal arithOperator As String = "=") As DateTime
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "CreditDate", DbType.DateTime, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreditDate")
            End Get
        End Property

        ''' <summary>
        ''' Sends both ends of a CreditDate span to SetDateRange, with no operator argument.
        ''' fromDate and toDate are passed in that order and are not compared here, so a reversed
        ''' pair reaches SetDateRange as it is.
        ''' </summary>
        Public Sub CreditDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreditDate", fromDate, toDate)
        End Sub

        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator)
            End Set
            Get
                ' Unlike CreditNoteId, this getter passes no fallback value.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderID")
            End Get
        End Property
        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' List form for OrderID, with no getter. Its two extra name arguments differ from
                ' those of the CreditNoteID and OrderTypeID list setters.
                SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property

        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderNumber", DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderNumber")
            End Get
        End Property

        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PONumber", DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PONumber")
            End Get
        End Property

        Public Property OrderTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OrderTypeID", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderTypeID")
            End Get
        End Property
        Public WriteOnly Property OrderTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' List form for OrderTypeID, built the same way as the other two list setters.
                SetFilter(TABLE_NAME, "OrderTypeID", DbType.Int32, value, arithOperator, "OrderTypeIds", "OrderTypeIds")
            End Set
        End Property

        Public Property PackCount(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackCount", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackCount")
            End Get
        End Property

        Public Property PackQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackQuantity", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackQuantity")
            End Get
        End Property

        ''' <summary>
        ''' Money and rate filters use Decimal with DbType.Decimal, matching the CDec reads of Total
        ''' in ListAsDataTable.
        ''' </summary>
        Public Property PricePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "PricePerUnit", DbType.Decimal, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "PricePerUnit")
            End Get
        End Property

        Public Property ChargeRate(Optional ByVal arithOperator As String = "=") As Decimal
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "ChargeRate", DbType.Decimal, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "ChargeRate")
            End Get
        End Property

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Quantity")
            End Get
        End Property

        Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Total", DbType.Decimal, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Total")
            End Get
        End Property

        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductCode", DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductCode")
            End Get
        End Property

        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductDescription", DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductDescription")
            End Get
        End Property

        ''' <summary>
        ''' Filters on the product-level flag that the Product GST mode in ListAsDataTable reads.
        ''' The customer-level GSTApplicable column that query also selects has no filter property
        ''' in this class.
        ''' </summary>
        Public Property GstApplicableProduct(Optional ByVal arithOperator As String = "=") As Boolean
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "GSTApplicableProduct", DbType.Boolean, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "GSTApplicableProduct")
            End Get
        End Property

        Public Property OrderDate(Optional ByVal arithOperator As String = "=") As DateTime
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "OrderDate", DbType.DateTime, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "OrderDate")
            End Get
        End Property

        ''' <summary>
        ''' Range form for OrderDate, passed to SetDateRange in from, to order.
        ''' </summary>
        Public Sub OrderDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "OrderDate", fromDate, toDate)
        End Sub

        Public Property RequiredDate(Optional ByVal arithOperator As String = "=") As DateTime
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "RequiredDate", DbType.DateTime, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "RequiredDate")
            End Get
        End Property

        ''' <summary>
        ''' Range form for RequiredDate, passed the same way. CreditDate, OrderDate and RequiredDate
        ''' are the only columns with range setters.
        ''' </summary>
        Public Sub RequiredDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "RequiredDate", fromDate, toDate)
        End Sub

        Public Property AppUserName(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "AppUserName", DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "AppUserName")
            End Get
        End Property

        ''' <summary>
        ''' The only filter typed as Double with DbType.Double. The other numeric filters use Int32
        ''' or Decimal.
        ''' </summary>
        Public Property UnitsPerPack(Optional ByVal arithOperator As String = "=") As Double
            Set(ByVal value As Double)
                SetFilter(TABLE_NAME, "UnitsPerPack", DbType.Double, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Double)(TABLE_NAME, "UnitsPerPack")
            End Get
        End Property

        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "HandlingUnitCode", DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitCode")
            End Get
        End Property

        Public Property TotalPrice(Optional ByVal arithOperator As String = "=") As Decimal
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "TotalPrice", DbType.Decimal, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "TotalPrice")
            End Get
        End Property

        ''' <summary>
        ''' TotalUnits is filtered as Decimal, although the related PackCount, PackQuantity and
        ''' Quantity filters are Int32.
        ''' </summary>
        Public Property TotalUnits(Optional ByVal arithOperator As String = "=") As Decimal
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "TotalUnits", DbType.Decimal, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "TotalUnits")
            End Get
        End Property

        Public Property OrderUnitTypeCode(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderUnitTypeCode", DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderUnitTypeCode")
            End Get
        End Property

        Public Property SourceCode(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SourceCode", DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourceCode")
            End Get
        End Property

        Public Property SourceDescription(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SourceDescription", DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourceDescription")
            End Get
        End Property

        Public Property SourceStreetNo(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SourceStreetNo", DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourceStreetNo")
            End Get
        End Property

        Public Property SourceRoad(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SourceRoad", DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourceRoad")
            End Get
        End Property

        Public Property SourceSuburb(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SourceSuburb", DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourceSuburb")
            End Get
        End Property

        Public Property SourceCity(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SourceCity", DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourceCity")
            End Get
        End Property

        Public Property SourceCountry(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SourceCountry", DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourceCountry")
            End Get
        End Property

        Public Property SourcePostCode(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SourcePostCode", DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourcePostCode")
            End Get
        End Property

        Public Property DestinationCode(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DestinationCode", DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationCode")
            End Get
        End Property

        Public Property DestinationDescription(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DestinationDescription", DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationDescription")
            End Get
        End Property

        Public Property DestinationStreetNo(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DestinationStreetNo", DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationStreetNo")
            End Get
        End Property

        Public Property DestinationRoad(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DestinationRoad", DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationRoad")
            End Get
        End Property

        Public Property DestinationSuburb(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DestinationSuburb", DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationSuburb")
            End Get
        End Property

        Public Property DestinationCity(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DestinationCity", DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationCity")
            End Get
        End Property

        Public Property DestinationCountry(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DestinationCountry", DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationCountry")
            End Get
        End Property

        Public Property DestinationPostCode(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DestinationPostCode", DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationPostCode")
            End Get
        End Property

        Public Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "TransportCompanyCode", DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyCode")
            End Get
        End Property

        Public Property TransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "TransportCompanyDescription", DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyDescription")
            End Get
        End Property

    End Class


    ''' <summary>
    ''' Maps a member, by its Name alone, to the matching FieldNames constant. A member named
    ''' PoNumber yields "PONumber", and one named OrderId yields "OrderID". The member's type and
    ''' declaring class are not checked, so any member with one of these 42 names maps the same way.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "CreditNoteId"
                Return FieldNames.CreditNoteId
            Case "CreditRef"
                Return FieldNames.CreditRef
            Case "CreditDate"
                Return FieldNames.CreditDate
            Case "OrderId"
                Return FieldNames.OrderId
            Case "OrderNumber"
                Return FieldNames.OrderNumber
            Case "PoNumber"
                Return FieldNames.PoNumber
            Case "OrderTypeId"
                Return FieldNames.OrderTypeId
            Case "PackCount"
                Return FieldNames.PackCount
            Case "PackQuantity"
                Return FieldNames.PackQuantity
            Case "PricePerUnit"
                Return FieldNames.PricePerUnit
            Case "ChargeRate"
                Return FieldNames.ChargeRate
            Case "Quantity"
                Return FieldNames.Quantity
            Case "Total"
                Return FieldNames.Total
            Case "ProductCode"
                Return FieldNames.ProductCode
            Case "ProductDescription"
                Return FieldNames.ProductDescription
            ' The member name and the returned column text differ here only by case, as they do
            ' for the Id and PoNumber cases.
            Case "GstApplicableProduct"
                Return FieldNames.GstApplicableProduct
            Case "OrderDate"
                Return FieldNames.OrderDate
            Case "RequiredDate"
                Return FieldNames.RequiredDate
            Case "AppUserName"
                Return FieldNames.AppUserName
            Case "UnitsPerPack"
                Return FieldNames.UnitsPerPack
            Case "HandlingUnitCode"
                Return FieldNames.HandlingUnitCode
            Case "TotalPrice"
                Return FieldNames.TotalPrice
            Case "TotalUnits"
                Return FieldNames.TotalUnits
            Case "OrderUnitTypeCode"
                Return FieldNames.OrderUnitTypeCode
            Case "SourceCode"
                Return FieldNames.SourceCode
            Case "SourceDescription"
                Return FieldNames.SourceDescription
            Case "SourceStreetNo"
                Return FieldNames.SourceStreetNo
            Case "SourceRoad"
                Return FieldNames.SourceRoad
            Case "SourceSuburb"
                Return FieldNames.SourceSuburb
            Case "SourceCity"
                Return FieldNames.SourceCity
            Case "SourceCountry"
                Return FieldNames.SourceCountry
            Case "SourcePostCode"
                Return FieldNames.SourcePostCode
            Case "DestinationCode"
                Return FieldNames.DestinationCode
            Case "DestinationDescription"
                Return FieldNames.DestinationDescription
            Case "DestinationStreetNo"
                Return FieldNames.DestinationStreetNo
            Case "DestinationRoad"
                Return FieldNames.DestinationRoad
            Case "DestinationSuburb"
                Return FieldNames.DestinationSuburb
            Case "DestinationCity"
                Return FieldNames.DestinationCity
            Case "DestinationCountry"
                Return FieldNames.DestinationCountry
            Case "DestinationPostCode"
                Return FieldNames.DestinationPostCode
            Case "TransportCompanyCode"
                Return FieldNames.TransportCompanyCode
            Case "TransportCompanyDescription"
                Return FieldNames.TransportCompanyDescription

        End Select

        ' Reached for any name outside the 42 cases, so such members cannot be used in filter
        ' expressions. The message includes the member name, which helps when tracing an
        ' unsupported expression.
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")

    End Function

#End Region

#Region "Methods"

    ''' <summary>
    ''' Builds the WHERE clause from filterArgs, runs a fixed SELECT over the view through
    ''' CreateCommand and ExecuteDataTable, then appends a Gst column. It fills that column row by
    ''' row according to the mode returned by GetGstMode.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' No ORDER BY or GROUP BY is passed, so row order is whatever the database returns. The
        ' rate caching below therefore saves lookups only when rows with the same CreditDate
        ' happen to be next to each other.
        Dim OrderBySql As String = String.Empty
        ' The filter becomes SQL text before the command is built. CreateCommand also receives
        ' filterArgs itself alongside that text.
        Dim whereSql As String = CreateWhereFromArrayList(filterArgs)
        Dim GroupBySql As String = String.Empty
        ' Selects each view column by its qualified name and returns ChargeRate under the alias
        ' CreditRate. It also adds GSTApplicable, which the Customer mode below reads; neither
        ' CreditRate nor GSTApplicable appears in FieldNames.
        Dim sql As String = "SELECT  dbo.vw_CreditNotePalletSummaryWELREVAN.CreditNoteID, dbo.vw_CreditNotePalletSummaryWELREVAN.CreditRef, dbo.vw_CreditNotePalletSummaryWELREVAN.CreditDate, dbo.vw_CreditNotePalletSummaryWELREVAN.OrderID, dbo.vw_CreditNotePalletSummaryWELREVAN.OrderNumber, dbo.vw_CreditNotePalletSummaryWELREVAN.PONumber, dbo.vw_CreditNotePalletSummaryWELREVAN.OrderTypeID, dbo.vw_CreditNotePalletSummaryWELREVAN.PackCount, dbo.vw_CreditNotePalletSummaryWELREVAN.PackQuantity, " _
            & "dbo.vw_CreditNotePalletSummaryWELREVAN.PricePerUnit, dbo.vw_CreditNotePalletSummaryWELREVAN.ChargeRate As CreditRate, dbo.vw_CreditNotePalletSummaryWELREVAN.Quantity, dbo.vw_CreditNotePalletSummaryWELREVAN.Total, dbo.vw_CreditNotePalletSummaryWELREVAN.ProductCode, " _
            & "dbo.vw_CreditNotePalletSummaryWELREVAN.ProductDescription, dbo.vw_CreditNotePalletSummaryWELREVAN.GSTApplicable, dbo.vw_CreditNotePalletSummaryWELREVAN.GSTApplicableProduct, dbo.vw_CreditNotePalletSummaryWELREVAN.OrderDate, dbo.vw_CreditNotePalletSummaryWELREVAN.RequiredDate, " _
            & "dbo.vw_CreditNotePalletSummaryWELREVAN.AppUserName, dbo.vw_CreditNotePalletSummaryWELREVAN.UnitsPerPack, dbo.vw_CreditNotePalletSummaryWELREVAN.HandlingUnitCode, dbo.vw_CreditNotePalletSummaryWELREVAN.TotalPrice, dbo.vw_CreditNotePalletSummaryWELREVAN.TotalUnits, " _
            & "dbo.vw_CreditNotePalletSummaryWELREVAN.OrderUnitTypeCode, dbo.vw_CreditNotePalletSummaryWELREVAN.SourceCode, dbo.vw_CreditNotePalletSummaryWELREVAN.SourceDescription, dbo.vw_CreditNotePalletSummaryWELREVAN.SourceStreetNo, " _
            & "dbo.vw_CreditNotePalletSummaryWELREVAN.SourceRoad, dbo.vw_CreditNotePalletSummaryWELREVAN.SourceSuburb, dbo.vw_CreditNotePalletSummaryWELREVAN.SourceCity, dbo.vw_CreditNotePalletSummaryWELREVAN.SourceCountry, dbo.vw_CreditNotePalletSummaryWELREVAN.SourcePostCode, " _
            & "dbo.vw_CreditNotePalletSummaryWELREVAN.DestinationCode, dbo.vw_CreditNotePalletSummaryWELREVAN.DestinationDescription, dbo.vw_CreditNotePalletSummaryWELREVAN.DestinationStreetNo, dbo.vw_CreditNotePalletSummaryWELREVAN.DestinationRoad, " _
            & "dbo.vw_CreditNotePalletSummaryWELREVAN.DestinationSuburb, dbo.vw_CreditNotePalletSummaryWELREVAN.DestinationCity, dbo.vw_CreditNotePalletSummaryWELREVAN.DestinationCountry, dbo.vw_CreditNotePalletSummaryWELREVAN.DestinationPostCode, " _
            & "dbo.vw_CreditNotePalletSummaryWELREVAN.TransportCompanyCode, dbo.vw_CreditNotePalletSummaryWELREVAN.TransportCompanyDescription FROM dbo.vw_CreditNotePalletSummaryWELREVAN"
        Try
            Dim dt As DataTable
            ' Using disposes the command as soon as the table has been filled, before any GST work
            ' starts.
            Using sqlCommand As Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereSql, OrderBySql, GroupBySql)
                dt = ExecuteDataTable(mSysArgs, mdbTransaction, sqlCommand)
            End Using
            ' Added after the read so every row starts with DBNull. Rows that the mode rules below
            ' skip keep that null rather than a zero. The Decimal results assigned later are
            ' stored into this Double column.
            dt.Columns.Add(New DataColumn("Gst", GetType(Double)) With {.DefaultValue = DBNull.Value})
            ' Read once per call, so every row in this result is handled under the same mode. A
            ' mode other than the three cases below leaves Gst null on every row, since there is
            ' no Case Else.
            Dim currentGstMode As GSTModeHelper.GSTMode = GetGstMode(mSysArgs, Nothing)

            Select Case currentGstMode
                Case GSTModeHelper.GSTMode.Application
                    ' Starts at DateTime.MinValue with a zero rate, so the first row forces a
                    ' lookup. The exception is a row whose CreditDate is DateTime.MinValue itself:
                    ' it keeps the zero rate and gets no Gst.
                    Dim lastCreditDate As New DateTime
                    Dim lastCreditLineGstRate As Decimal
                    ' In this mode every row is eligible, and only the rate and Total decide
                    ' whether it gets a Gst value.
                    For Each row As DataRow In dt.Rows
                        'Get GST rate as we reach a new credit date
                        If lastCreditDate <> CDate(row("CreditDate")) Then
                            ' A null CreditDate makes CDate throw, and the Catch below rethrows
                            ' that as a plain Exception.
                            lastCreditDate = CDate(row("CreditDate"))
                            ' GetGSTRate runs only when the date differs from the previous row's.
                            ' With dates 1 Mar, 1 Mar, 2 Mar, 1 Mar it runs three times, not four,
                            ' because the fourth row differs from the third.
                            lastCreditLineGstRate = GSTRate.GetGSTRate(lastCreditDate, mSysArgs)
                        End If
                        ' Only calculate GST if GSTRate > 0
                        If lastCreditLineGstRate > 0 Then
                            ' The stored rate is a percentage. A rate of 15 becomes 0.15, and a
                            ' Total of 200 then gives a Gst of 30. A rate of zero or below skips
                            ' this block and leaves Gst null.
                            Dim lineGstRate As Decimal = lastCreditLineGstRate / 100
                            ' A null Total makes CDec throw here, which ends the whole call
                            ' through the Catch.
                            Dim lineGST As Decimal = CDec(row("Total")) * lineGstRate
                            row("Gst") = lineGST
                        End If
                    Next
                ' Same calculation, but applied only to rows whose GSTApplicable flag is true. A
                ' null flag makes CBool throw.
                Case GSTModeHelper.GSTMode.Customer
                    Dim lastCreditDate As New DateTime
                    Dim lastCreditLineGstRate As Decimal
                    ' Rows that fail the flag test never touch the cached date or rate. A run of
                    ' such rows between two applicable rows with the same date causes no extra
                    ' lookup.
                    For Each row As DataRow In dt.Rows
                        'Get GST rate as we reach a new credit date
                        If CBool(row("GSTApplicable")) Then
                            If lastCreditDate <> CDate(row("CreditDate")) Then
                                lastCreditDate = CDate(row("CreditDate"))
                                ' The lookup is keyed on the credit date only, so two applicable
                                ' rows on the same date always share one rate.
                                lastCreditLineGstRate = GSTRate.GetGSTRate(lastCreditDate, mSysArgs)
                            End If
                            ' Only calculate GST if GSTRate > 0
                            If lastCreditLineGstRate > 0 Then
                                ' Same percentage step as the Application mode: a rate of 12.5 and
                                ' a Total of 80 give 80 × 0.125 = 10.
                                Dim lineGstRate As Decimal = lastCreditLineGstRate / 100
                                Dim lineGST As Decimal = CDec(row("Total")) * lineGstRate
                                row("Gst") = lineGST
                            End If
                        End If
                    Next
                ' Same as Customer, but driven by each row's GSTApplicableProduct flag, so one
                ' credit note can hold both taxed and untaxed lines.
                Case GSTModeHelper.GSTMode.Product
                    Dim lastCreditDate As New DateTime
                    Dim lastCreditLineGstRate As Decimal
                    ' The date cache here is local to this case, and only rows with the product
                    ' flag set update it.
                    For Each row As DataRow In dt.Rows
                        'Get GST rate as we reach a new credit date
                        If CBool(row("GSTApplicableProduct")) Then
                            If lastCreditDate <> CDate(row("CreditDate")) Then
                                lastCreditDate = CDate(row("CreditDate"))
                                ' Passes the same system arguments as every other lookup in this
                                ' method.
                                lastCreditLineGstRate = GSTRate.GetGSTRate(lastCreditDate, mSysArgs)
                            End If
                            ' Only calculate GST if GSTRate > 0
                            If lastCreditLineGstRate > 0 Then
                                ' Decimal arithmetic keeps the product exact until the value is
                                ' stored in the Double Gst column.
                                Dim lineGstRate As Decimal = lastCreditLineGstRate / 100
                                Dim lineGST As Decimal = CDec(row("Total")) * lineGstRate
                                row("Gst") = lineGST
                            End If
                        End If
                    Next
            End Select
            ' Returned with the view columns first and Gst last, including when no mode case
            ' matched.
            Return dt
        Catch e As Exception
            ' Callers receive a plain Exception carrying only the original message. The original
            ' type, inner exception and stack trace are not kept, so a cast failure on a null
            ' column and a database error look alike to the caller.
            Throw New Exception(e.Message)
        End Try

    End Function

    ''' <summary>
    ''' Only stores the two arguments. Nothing is opened or checked until ListAsDataTable runs, and
    ''' every call on this instance uses the same pair.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region

End Class
