' Defines FilterArguments, the object a caller fills in to narrow the rows that ListAsDataTable
' reads from this view. Each typed property stores one condition in the
' Torvovia.Core.BaseFilterArguments base through SetFilter. The condition is keyed by TABLE_NAME
' and a FieldNames column constant, and carries the column's DbType and a comparison operator that
' defaults to "=". Getters read the stored value back through GetFilterValue. ID columns also get
' write-only list properties, and the three date columns get range setters that go through
' SetDateRange. ListAsDataTable hands the filled instance to CreateWhereFromArrayList and
' CreateCommand, so the constants used here must name columns that its query selects.
Imports System.Runtime.CompilerServices
Imports Torvovia.Interfaces

Partial Public Class vw_CreditNoteHandlingUnitSummaryWELREVAN

#Region "FilterArguments Class"
	''' <summary>
	''' Information passed between the user interface and the server when filtering data.
	''' </summary>    
	Public Class FilterArguments
		Inherits Torvovia.Core.BaseFilterArguments

#Region "CreditNoteId Property"
		''' <summary>
		''' Of all the properties here, only CreditNoteId carries these three attributes;
		''' RadPropertyKey pairs it with the same TABLE_NAME and CreditNoteID column that its getter
		''' and setter use.
		''' </summary>
		<IndexerName("CreditNoteId")> _
		<System.ComponentModel.DisplayName("False")> _
		<RadPropertyKey(TABLE_NAME, FieldNames.CreditNoteId)> _
		Public Property CreditNoteId(Optional arithOperator As String = "=") As Integer
			Get
				' The getter never uses arithOperator; it looks the value up by table and column
				' only and passes Nothing as the last argument, so reading with any operator makes
				' the identical call.
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CreditNoteId, Nothing)
			End Get
			Set(ByVal value As Integer)
				' The DbType travels with the value into SetFilter. Every setter in this class
				' pairs Integer with Int32, String with String, Decimal with Decimal, DateTime
				' with DateTime, Boolean with Boolean and Double with Double, so changing a
				' property's type means changing its DbType too.
				SetFilter(TABLE_NAME, FieldNames.CreditNoteId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Write-only because a list has no matching getter. The whole list and the operator go to
		''' a SetFilter overload under the same CreditNoteID column as the single-value property,
		''' plus two extra arguments that are both "CreditNoteIds".
		''' </summary>
		Public WriteOnly Property CreditNoteIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.CreditNoteId, DbType.Int32, value, arithOperator, "CreditNoteIds", "CreditNoteIds")
			End Set
		End Property
#End Region


#Region "CreditRef Property"
		''' <summary>
		''' String filters forward the text and the operator string exactly as given; this class
		''' neither trims nor checks either value.
		''' </summary>
		Public Property CreditRef(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CreditRef, Nothing)
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.CreditRef, DbType.String, value, arithOperator)
			End Set
		End Property
#End Region

#Region "CreditDate Property"
		''' <summary>
		''' CreditDate filters on a full DateTime, so "=" compares the time part as well as the
		''' date.
		''' </summary>
		Public Property CreditDate(Optional arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreditDate, Nothing)
			End Get
			Set(ByVal value As DateTime)
				SetFilter(TABLE_NAME, FieldNames.CreditDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Sets a from/to pair on CreditDate in one call through SetDateRange instead of two
		''' operator-based assignments; fromDate is passed before toDate.
		''' </summary>
		Public Sub CreditDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, FieldNames.CreditDate, fromDate, toDate)
		End Sub
#End Region

#Region "OrderId Property"
		Public Property OrderId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OrderId, Nothing)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Follows the CreditNoteIds pattern with its own "OrderIds" names in the two extra
		''' arguments; a new list property would follow the same pattern with its own name.
		''' </summary>
		Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
			End Set
		End Property
#End Region

#Region "OrderNumber Property"
		Public Property OrderNumber(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.OrderNumber, Nothing)
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.OrderNumber, DbType.String, value, arithOperator)
			End Set
		End Property
#End Region

#Region "PoNumber Property"
		''' <summary>
		''' PoNumber maps to FieldNames.PoNumber, whose value is "PONumber"; the property name and
		''' the column name differ only in casing.
		''' </summary>
		Public Property PoNumber(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PoNumber, Nothing)
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.PoNumber, DbType.String, value, arithOperator)
			End Set
		End Property
#End Region

#Region "OrderTypeId Property"
		Public Property OrderTypeId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OrderTypeId, Nothing)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.OrderTypeId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' The list form of OrderTypeId, passing "OrderTypeIds" as both extra names.
		''' </summary>
		Public WriteOnly Property OrderTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.OrderTypeId, DbType.Int32, value, arithOperator, "OrderTypeIds", "OrderTypeIds")
			End Set
		End Property
#End Region

#Region "PackCount Property"
		Public Property PackCount(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackCount, Nothing)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.PackCount, DbType.Int32, value, arithOperator)
			End Set
		End Property
#End Region

#Region "PackQuantity Property"
		Public Property PackQuantity(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackQuantity, Nothing)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.PackQuantity, DbType.Int32, value, arithOperator)
			End Set
		End Property
#End Region

#Region "PricePerUnit Property"
		''' <summary>
		''' PricePerUnit, CreditRate, Total and TotalPrice use DbType.Decimal, so these amounts
		''' reach SetFilter as Decimal rather than floating point.
		''' </summary>
		Public Property PricePerUnit(Optional arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.PricePerUnit, Nothing)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, FieldNames.PricePerUnit, DbType.Decimal, value, arithOperator)
			End Set
		End Property
#End Region

#Region "CreditRate Property"
		Public Property CreditRate(Optional arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.CreditRate, Nothing)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, FieldNames.CreditRate, DbType.Decimal, value, arithOperator)
			End Set
		End Property
#End Region

#Region "Quantity Property"
		Public Property Quantity(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Quantity, Nothing)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Int32, value, arithOperator)
			End Set
		End Property
#End Region

#Region "Total Property"
		''' <summary>
		''' Total is the column that ListAsDataTable multiplies by the GST rate. Gst is computed
		''' only after the rows are read, so filtering on Total selects rows by the amount before
		''' GST.
		''' </summary>
		Public Property Total(Optional arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Total, Nothing)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, FieldNames.Total, DbType.Decimal, value, arithOperator)
			End Set
		End Property
#End Region

#Region "ProductCode Property"
		Public Property ProductCode(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductCode, Nothing)
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.String, value, arithOperator)
			End Set
		End Property
#End Region

#Region "ProductDescription Property"
		Public Property ProductDescription(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductDescription, Nothing)
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.ProductDescription, DbType.String, value, arithOperator)
			End Set
		End Property
#End Region

#Region "GstApplicableProduct Property"
		''' <summary>
		''' In Product GST mode, ListAsDataTable computes Gst only for rows where this column is
		''' true, so filtering it to False leaves every returned row's Gst at DBNull in that mode.
		''' </summary>
		Public Property GstApplicableProduct(Optional arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.GstApplicableProduct, Nothing)
			End Get
			Set(ByVal value As Boolean)
				SetFilter(TABLE_NAME, FieldNames.GstApplicableProduct, DbType.Boolean, value, arithOperator)
			End Set
		End Property
#End Region

#Region "OrderDate Property"
		''' <summary>
		''' OrderDate filters on a full DateTime; a time part on the stored value affects "="
		''' matches.
		''' </summary>
		Public Property OrderDate(Optional arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.OrderDate, Nothing)
			End Get
			Set(ByVal value As DateTime)
				SetFilter(TABLE_NAME, FieldNames.OrderDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Range setter for OrderDate; it has the same shape as CreditDateRangeSet.
		''' </summary>
		Public Sub OrderDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, FieldNames.OrderDate, fromDate, toDate)
		End Sub
#End Region

#Region "RequiredDate Property"
		Public Property RequiredDate(Optional arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.RequiredDate, Nothing)
			End Get
			Set(ByVal value As DateTime)
				SetFilter(TABLE_NAME, FieldNames.RequiredDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' CreditDate, OrderDate and RequiredDate are the only columns with range setters.
		''' </summary>
		Public Sub RequiredDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, FieldNames.RequiredDate, fromDate, toDate)
		End Sub
#End Region

#Region "AppUserName Property"
		Public Property AppUserName(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AppUserName, Nothing)
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.AppUserName, DbType.String, value, arithOperator)
			End Set
		End Property
#End Region

#Region "UnitsPerPack Property"
		''' <summary>
		''' UnitsPerPack is the only filter typed Double and passed with DbType.Double.
		''' </summary>
		Public Property UnitsPerPack(Optional arithOperator As String = "=") As Double
			Get
				Return GetFilterValue(Of Double)(TABLE_NAME, FieldNames.UnitsPerPack, Nothing)
			End Get
			Set(ByVal value As Double)
				SetFilter(TABLE_NAME, FieldNames.UnitsPerPack, DbType.Double, value, arithOperator)
			End Set
		End Property
#End Region

#Region "HandlingUnitCode Property"
		Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitCode, Nothing)
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.HandlingUnitCode, DbType.String, value, arithOperator)
			End Set
		End Property
#End Region

#Region "TotalPrice Property"
		''' <summary>
		''' TotalPrice is a separate column from Total; only Total feeds the Gst calculation in
		''' ListAsDataTable.
		''' </summary>
		Public Property TotalPrice(Optional arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.TotalPrice, Nothing)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, FieldNames.TotalPrice, DbType.Decimal, value, arithOperator)
			End Set
		End Property
#End Region

#Region "TotalUnits Property"
		''' <summary>
		''' TotalUnits filters as Int32 like PackCount and PackQuantity.
		''' </summary>
		Public Property TotalUnits(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.TotalUnits, Nothing)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.TotalUnits, DbType.Int32, value, arithOperator)
			End Set
		End Property
#End Region

#Region "OrderUnitTypeCode Property"
		Public Property OrderUnitTypeCode(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.OrderUnitTypeCode, Nothing)
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.OrderUnitTypeCode, DbType.String, value, arithOperator)
			End Set
		End Property
#End Region

#Region "SourceCode Property"
		''' <summary>
		''' SourceCode through SourcePostCode are independent String filters, one per address
		''' column. Setting several of them stores several conditions under different column keys.
		''' </summary>
		Public Property SourceCode(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SourceCode, Nothing)
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.SourceCode, DbType.String, value, arithOperator)
			End Set
		End Property
#End Region

#Region "SourceDescription Property"
		Public Property SourceDescription(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SourceDescription, Nothing)
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.SourceDescription, DbType.String, value, arithOperator)
			End Set
		End Property
#End Region

#Region "SourceStreetNo Property"
		Public Property SourceStreetNo(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SourceStreetNo, Nothing)
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.SourceStreetNo, DbType.String, value, arithOperator)
			End Set
		End Property
#End Region

#Region "SourceRoad Property"
		Public Property SourceRoad(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SourceRoad, Nothing)
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.SourceRoad, DbType.String, value, arithOperator)
			End Set
		End Property
#End Region

#Region "SourceSuburb Property"
		Public Property SourceSuburb(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SourceSuburb, Nothing)
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.SourceSuburb, DbType.String, value, arithOperator)
			End Set
		End Property
#End Region

#Region "SourceCity Property"
		Public Property SourceCity(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SourceCity, Nothing)
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.SourceCity, DbType.String, value, arithOperator)
			End Set
		End Property
#End Region

#Region "SourceCountry Property"
		Public Property SourceCountry(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SourceCountry, Nothing)
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.SourceCountry, DbType.String, value, arithOperator)
			End Set
		End Property
#End Region

#Region "SourcePostCode Property"
		Public Property SourcePostCode(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SourcePostCode, Nothing)
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.SourcePostCode, DbType.String, value, arithOperator)
			End Set
		End Property
#End Region

#Region "DestinationCode Property"
		''' <summary>
		''' The Destination properties follow the Source address group column for column, each with
		''' its own FieldNames constant.
		''' </summary>
		Public Property DestinationCode(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationCode, Nothing)
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.DestinationCode, DbType.String, value, arithOperator)
			End Set
		End Property
#End Region

#Region "DestinationDescription Property"
		Public Property DestinationDescription(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationDescription, Nothing)
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.DestinationDescription, DbType.String, value, arithOperator)
			End Set
		End Property
#End Region

#Region "DestinationStreetNo Property"
		Public Property DestinationStreetNo(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationStreetNo, Nothing)
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.DestinationStreetNo, DbType.String, value, arithOperator)
			End Set
		End Property
#End Region

#Region "DestinationRoad Property"
		Public Property DestinationRoad(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationRoad, Nothing)
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.DestinationRoad, DbType.String, value, arithOperator)
			End Set
		End Property
#End Region

#Region "DestinationSuburb Property"
		Public Property DestinationSuburb(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationSuburb, Nothing)
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.DestinationSuburb, DbType.String, value, arithOperator)
			End Set
		End Property
#End Region

#Region "DestinationCity Property"
		Public Property DestinationCity(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationCity, Nothing)
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.DestinationCity, DbType.String, value, arithOperator)
			End Set
		End Property
#End Region

#Region "DestinationCountry Property"
		Public Property DestinationCountry(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationCountry, Nothing)
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.DestinationCountry, DbType.String, value, arithOperator)
			End Set
		End Property
#End Region

#Region "DestinationPostCode Property"
		Public Property DestinationPostCode(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationPostCode, Nothing)
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.DestinationPostCode, DbType.String, value, arithOperator)
			End Set
		End Property
#End Region

#Region "TransportCompanyCode Property"
		''' <summary>
		''' TransportCompanyCode and TransportCompanyDescription are String filters on two separate
		''' columns, so a code filter does not match on the description.
		''' </summary>
		Public Property TransportCompanyCode(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.TransportCompanyCode, Nothing)
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.TransportCompanyCode, DbType.String, value, arithOperator)
			End Set
		End Property
#End Region

#Region "TransportCompanyDescription Property"
		''' <summary>
		''' The last filter property. A property added after it also needs a FieldNames constant and
		''' a GetPropertysFieldName case, and its column must be selected in ListAsDataTable's
		''' query.
		''' </summary>
		Public Property TransportCompanyDescription(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.TransportCompanyDescription, Nothing)
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.TransportCompanyDescription, DbType.String, value, arithOperator)
			End Set
		End Property
#End Region

	End Class
#End Region

End Class
