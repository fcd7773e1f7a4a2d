' Reads rows of the database view dbo.vw_DalrovelSalesInvoice into a DataTable, filtered by
' criteria that the caller builds up first. A caller creates a FilterArguments and sets properties
' on it; each one records a typed condition keyed by this view's name and one column name from
' FieldNames. The caller then passes it to ListAsDataTable on an instance built with system
' arguments and a transaction. ListAsDataTable turns those conditions into a WHERE clause, runs
' one command over the view, and returns the result. FieldNames, ToArray, both select lists and
' ListAsDataTableColumnIndex all list the same 39 columns in the same order, so any column change
' must be made in each of them and in GetPropertysFieldName.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.RegistryWrappers
Imports System.Reflection
Imports System.Data.SqlClient
Imports System.Data

''' <summary>
''' Holds no row data of its own: an instance only carries the context that ListAsDataTable needs,
''' while the nested types describe the view's columns and filters.
''' </summary>
<System.Runtime.Serialization.DataContract()> Public Class vw_DalrovelSalesInvoice

	''' <summary>
	''' System arguments handed to every Torvovia.Core.Data call in ListAsDataTable; set once in the
	''' constructor.
	''' </summary>
	Private mSysArgs As ISystemArguments
	''' <summary>
	''' Transaction received by the constructor; passed with mSysArgs to both CreateCommand and
	''' ExecuteDataTable so the read runs inside the caller's transaction.
	''' </summary>
	Private mdbTransaction As Common.DbTransaction

	''' <summary>
	''' View name used as the key for every condition FilterArguments records and returned by
	''' TableName; it matches the view named in the FROM clauses below.
	''' </summary>
	Public Const TABLE_NAME As String = "vw_DalrovelSalesInvoice"

    ''' <summary>
    ''' Maps a member of this type, such as one taken from a filter expression, to the view column
    ''' it stands for. The match is on the member's exact name, so only the 39 listed names succeed.
    ''' For example a member named "PoNumber" yields "PONumber", and "GstApplicable" yields
    ''' "GSTApplicable", whose spellings differ from the member names.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
        Case "DespatchId"
            Return FieldNames.DespatchId
        Case "DespatchRef"
            Return FieldNames.DespatchRef
        Case "PoNumber"
            Return FieldNames.PoNumber
        Case "EntityId"
            Return FieldNames.EntityId
        Case "EntityName"
            Return FieldNames.EntityName
        Case "CustomerDescription"
            Return FieldNames.CustomerDescription
        Case "DespatchDate"
            Return FieldNames.DespatchDate
        Case "PaymentTermsCode"
            Return FieldNames.PaymentTermsCode
        Case "PaymentTermsText"
            Return FieldNames.PaymentTermsText
        Case "FreightChargeCode"
            Return FieldNames.FreightChargeCode
        Case "FreightChargeDescription"
            Return FieldNames.FreightChargeDescription
        Case "PricePerUnit"
            Return FieldNames.PricePerUnit
        Case "Quantity"
            Return FieldNames.Quantity
        Case "SalesInvoiceDate"
            Return FieldNames.SalesInvoiceDate
        Case "ProductCode"
            Return FieldNames.ProductCode
        Case "ProductDescription"
            Return FieldNames.ProductDescription
        Case "ProduceCode"
            Return FieldNames.ProduceCode
        Case "ProduceDescription"
            Return FieldNames.ProduceDescription
        Case "CountryOfOriginCode"
            Return FieldNames.CountryOfOriginCode
        Case "CountryOfOriginDescription"
            Return FieldNames.CountryOfOriginDescription
        Case "IsPallet"
            Return FieldNames.IsPallet
        Case "CustomOrderNumber"
            Return FieldNames.CustomOrderNumber
        Case "CarrierConfirmationComments"
            Return FieldNames.CarrierConfirmationComments
        Case "PaymentTerms"
            Return FieldNames.PaymentTerms
        Case "OrderNumber"
            Return FieldNames.OrderNumber
        Case "TransportCompanyCode"
            Return FieldNames.TransportCompanyCode
        Case "TransportCompanyDescription"
            Return FieldNames.TransportCompanyDescription
        Case "EstimatedArrivalDate"
            Return FieldNames.EstimatedArrivalDate
        Case "VendorNumber"
            Return FieldNames.VendorNumber
        Case "GstApplicable"
            Return FieldNames.GstApplicable
        Case "NumberOfDays"
            Return FieldNames.NumberOfDays
        Case "FromEndOfMonth"
            Return FieldNames.FromEndOfMonth
        Case "StreetNumber"
            Return FieldNames.StreetNumber
        Case "StreetRoad"
            Return FieldNames.StreetRoad
        Case "CityTown"
            Return FieldNames.CityTown
        Case "Region"
            Return FieldNames.Region
        Case "PostalCode"
            Return FieldNames.PostalCode
        Case "Country"
            Return FieldNames.Country
        Case "ShipToName"
            Return FieldNames.ShipToName
        ' Any other member, including TableName, is rejected with NotSupportedException, so a new
        ' column needs its own Case here before it can be used in a filter expression.
        Case Else
            Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

	''' <summary>
	''' Returns just the class name, "vw_DalrovelSalesInvoice", not any row content.
	''' </summary>
	Public Overrides Function ToString() As String
		Return Me.GetType().Name
	End Function

	''' <summary>
	''' Instance access to TABLE_NAME for callers that hold an object rather than the type.
	''' </summary>
	Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#Region " Comparision "

	''' <summary>
	''' Typed builder of conditions for ListAsDataTable. Each setter records a condition through the
	''' base class, keyed by TABLE_NAME and the FieldNames column, with an explicit DbType, and each
	''' getter reads the stored value back. The optional arithOperator, which defaults to "=",
	''' chooses the comparison. For example, setting Quantity("&gt;=") = 10 records the Quantity
	''' column compared with 10 using "&gt;=".
	''' </summary>
	Class FilterArguments
		Inherits Torvovia.Core.BaseFilterArguments

#Region " Properties "
		''' <summary>
		''' The attributes tie this filter to the view column DespatchID; the getter ignores
		''' arithOperator and only the setter passes it on.
		''' </summary>
		<System.ComponentModel.DisplayName("False"),
		 Torvovia.Interfaces.RadPropertyKey("vw_DalrovelSalesInvoice", "DespatchID")>
		Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' Reads back the recorded DespatchID value, passing 0 as the default; the string,
				' date, decimal and Boolean getters below follow the same pattern with "",
				' DateTime.MinValue, 0 and False.
				Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DespatchId, 0)
			End Get
			Set(value As Integer)
				' Int32 is given explicitly so the stored value keeps the column's integer type
				' for the later command.
				Me.SetFilter(TABLE_NAME, FieldNames.DespatchId, System.Data.DbType.Int32, value, arithOperator)
			End Set
        End Property

		''' <summary>
		''' Write-only; it records a whole list of IDs against the same DespatchID column in one
		''' call, and the two extra "DespatchIds" arguments select the base overload that takes list
		''' values.
		''' </summary>
		Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				Me.SetFilter(TABLE_NAME, FieldNames.DespatchId, System.Data.DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
			End Set
		End Property

		''' <summary>
		''' String filters here and below all use DbType.AnsiString, the non-Unicode text type,
		''' rather than DbType.String.
		''' </summary>
		Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.DespatchRef, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.DespatchRef, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
        End Property

		Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PoNumber, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.PoNumber, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
        End Property

		Public Property EntityId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.EntityId, 0)
			End Get
			Set(value As Integer)
				Me.SetFilter(TABLE_NAME, FieldNames.EntityId, System.Data.DbType.Int32, value, arithOperator)
			End Set
        End Property

		''' <summary>
		''' Same list form as DespatchIds, applied to the EntityId column.
		''' </summary>
		Public WriteOnly Property EntityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				Me.SetFilter(TABLE_NAME, FieldNames.EntityId, System.Data.DbType.Int32, value, arithOperator, "EntityIds", "EntityIds")
			End Set
		End Property

		Public Property EntityName(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.EntityName, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.EntityName, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
        End Property

		Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerDescription, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.CustomerDescription, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
        End Property

		''' <summary>
		''' Date filters compare against a single instant using arithOperator; use the matching
		''' RangeSet method to give both ends of a span.
		''' </summary>
		Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DespatchDate, DateTime.MinValue)
			End Get
			Set(value As DateTime)
				Me.SetFilter(TABLE_NAME, FieldNames.DespatchDate, System.Data.DbType.DateTime, value, arithOperator)
			End Set
        End Property
		''' <summary>
		''' Records both bounds of a DespatchDate span in one base call to SetDateRange, instead of
		''' a single-value comparison.
		''' </summary>
		Public Sub DespatchDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			MyBase.SetDateRange(TABLE_NAME, FieldNames.DespatchDate, fromDate, toDate)
		End Sub

		Public Property PaymentTermsCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PaymentTermsCode, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.PaymentTermsCode, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
        End Property

		Public Property PaymentTermsText(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PaymentTermsText, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.PaymentTermsText, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
        End Property

		Public Property FreightChargeCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.FreightChargeCode, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.FreightChargeCode, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
        End Property

		Public Property FreightChargeDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.FreightChargeDescription, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.FreightChargeDescription, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
        End Property

		''' <summary>
		''' PricePerUnit and Quantity are the Decimal filters, read back with a default of 0.
		''' </summary>
		Public Property PricePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return MyBase.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.PricePerUnit, 0)
			End Get
			Set(value As Decimal)
				Me.SetFilter(TABLE_NAME, FieldNames.PricePerUnit, System.Data.DbType.Decimal, value, arithOperator)
			End Set
        End Property

		Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return MyBase.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Quantity, 0)
			End Get
			Set(value As Decimal)
				Me.SetFilter(TABLE_NAME, FieldNames.Quantity, System.Data.DbType.Decimal, value, arithOperator)
			End Set
        End Property

		Public Property SalesInvoiceDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.SalesInvoiceDate, DateTime.MinValue)
			End Get
			Set(value As DateTime)
				Me.SetFilter(TABLE_NAME, FieldNames.SalesInvoiceDate, System.Data.DbType.DateTime, value, arithOperator)
			End Set
        End Property
		''' <summary>
		''' Same range form as DespatchDateRangeSet, applied to SalesInvoiceDate.
		''' </summary>
		Public Sub SalesInvoiceDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			MyBase.SetDateRange(TABLE_NAME, FieldNames.SalesInvoiceDate, fromDate, toDate)
		End Sub

		Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductCode, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.ProductCode, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
        End Property

		Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductDescription, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.ProductDescription, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
        End Property

		Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceCode, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.ProduceCode, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
        End Property

		Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceDescription, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.ProduceDescription, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
        End Property

		Public Property CountryOfOriginCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.CountryOfOriginCode, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.CountryOfOriginCode, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
        End Property

		Public Property CountryOfOriginDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.CountryOfOriginDescription, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.CountryOfOriginDescription, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
        End Property

		''' <summary>
		''' IsPallet is filtered as an Int32 rather than a Boolean, so callers pass a number such as
		''' 1 or 0.
		''' </summary>
		Public Property IsPallet(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.IsPallet, 0)
			End Get
			Set(value As Integer)
				Me.SetFilter(TABLE_NAME, FieldNames.IsPallet, System.Data.DbType.Int32, value, arithOperator)
			End Set
        End Property

		Public Property CustomOrderNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomOrderNumber, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.CustomOrderNumber, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
        End Property

		Public Property CarrierConfirmationComments(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.CarrierConfirmationComments, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.CarrierConfirmationComments, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
        End Property

		Public Property PaymentTerms(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PaymentTerms, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.PaymentTerms, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
        End Property

		Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.OrderNumber, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.OrderNumber, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
        End Property

		Public Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.TransportCompanyCode, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.TransportCompanyCode, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
        End Property

		Public Property TransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.TransportCompanyDescription, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.TransportCompanyDescription, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
        End Property

		Public Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.EstimatedArrivalDate, DateTime.MinValue)
			End Get
			Set(value As DateTime)
				Me.SetFilter(TABLE_NAME, FieldNames.EstimatedArrivalDate, System.Data.DbType.DateTime, value, arithOperator)
			End Set
        End Property
		''' <summary>
		''' Range form for EstimatedArrivalDate, the third and last date column that has one.
		''' </summary>
		Public Sub EstimatedArrivalDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			MyBase.SetDateRange(TABLE_NAME, FieldNames.EstimatedArrivalDate, fromDate, toDate)
		End Sub

		Public Property VendorNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.VendorNumber, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.VendorNumber, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
        End Property

		''' <summary>
		''' GstApplicable and FromEndOfMonth are the only Boolean filters and read back as False by
		''' default; the column name recorded here is "GSTApplicable".
		''' </summary>
		Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.GstApplicable, False)
			End Get
			Set(value As Boolean)
				Me.SetFilter(TABLE_NAME, FieldNames.GstApplicable, System.Data.DbType.Boolean, value, arithOperator)
			End Set
        End Property

		''' <summary>
		''' NumberOfDays is an Int32 filter with no list form.
		''' </summary>
		Public Property NumberOfDays(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.NumberOfDays, 0)
			End Get
			Set(value As Integer)
				Me.SetFilter(TABLE_NAME, FieldNames.NumberOfDays, System.Data.DbType.Int32, value, arithOperator)
			End Set
        End Property

		Public Property FromEndOfMonth(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.FromEndOfMonth, False)
			End Get
			Set(value As Boolean)
				Me.SetFilter(TABLE_NAME, FieldNames.FromEndOfMonth, System.Data.DbType.Boolean, value, arithOperator)
			End Set
        End Property

		Public Property StreetNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.StreetNumber, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.StreetNumber, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
        End Property

		Public Property StreetRoad(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.StreetRoad, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.StreetRoad, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
        End Property

		Public Property CityTown(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.CityTown, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.CityTown, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
        End Property

		Public Property Region(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Region, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.Region, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
        End Property

		Public Property PostalCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PostalCode, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.PostalCode, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
        End Property

		Public Property Country(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Country, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.Country, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
        End Property

		''' <summary>
		''' ShipToName closes the set: FilterArguments has one property for each of the 39 columns,
		''' plus list forms for DespatchId and EntityId.
		''' </summary>
		Public Property ShipToName(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ShipToName, "")
			End Get
			Set(value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.ShipToName, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
        End Property
 
#End Region

	End Class

	''' <summary>
	''' Exact column names as they appear in the view, shared by the filters, GetPropertysFieldName
	''' and ToArray. Several differ in case from the property names, such as DespatchID, PONumber
	''' and GSTApplicable.
	''' </summary>
	Public Class FieldNames

		Public Const DespatchId As String = "DespatchID"
		Public Const DespatchRef As String = "DespatchRef"
		Public Const PoNumber As String = "PONumber"
		Public Const EntityId As String = "EntityId"
		Public Const EntityName As String = "EntityName"
		Public Const CustomerDescription As String = "CustomerDescription"
		Public Const DespatchDate As String = "DespatchDate"
		Public Const PaymentTermsCode As String = "PaymentTermsCode"
		Public Const PaymentTermsText As String = "PaymentTermsText"
		Public Const FreightChargeCode As String = "FreightChargeCode"
		Public Const FreightChargeDescription As String = "FreightChargeDescription"
		Public Const PricePerUnit As String = "PricePerUnit"
		Public Const Quantity As String = "Quantity"
		Public Const SalesInvoiceDate As String = "SalesInvoiceDate"
		Public Const ProductCode As String = "ProductCode"
		Public Const ProductDescription As String = "ProductDescription"
		Public Const ProduceCode As String = "ProduceCode"
		Public Const ProduceDescription As String = "ProduceDescription"
		Public Const CountryOfOriginCode As String = "CountryOfOriginCode"
		Public Const CountryOfOriginDescription As String = "CountryOfOriginDescription"
		Public Const IsPallet As String = "IsPallet"
		Public Const CustomOrderNumber As String = "CustomOrderNumber"
		Public Const CarrierConfirmationComments As String = "CarrierConfirmationComments"
		Public Const PaymentTerms As String = "PaymentTerms"
		Public Const OrderNumber As String = "OrderNumber"
		Public Const TransportCompanyCode As String = "TransportCompanyCode"
		Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
		Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
		Public Const VendorNumber As String = "VendorNumber"
		Public Const GstApplicable As String = "GSTApplicable"
		Public Const NumberOfDays As String = "NumberOfDays"
		Public Const FromEndOfMonth As String = "FromEndOfMonth"
		Public Const StreetNumber As String = "StreetNumber"
		Public Const StreetRoad As String = "StreetRoad"
		Public Const CityTown As String = "CityTown"
		Public Const Region As String = "Region"
		Public Const PostalCode As String = "PostalCode"
		Public Const Country As String = "Country"
		Public Const ShipToName As String = "ShipToName"

		''' <summary>
		''' Plain SELECT of all 39 columns in the same order as ToArray, with no WHERE or ORDER BY;
		''' ListAsDataTable builds its own fully qualified copy rather than using this one.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  DespatchID, DespatchRef, PONumber, EntityId, EntityName, CustomerDescription, DespatchDate, PaymentTermsCode, PaymentTermsText, FreightChargeCode, FreightChargeDescription, PricePerUnit, Quantity, SalesInvoiceDate, ProductCode, ProductDescription, ProduceCode, ProduceDescription, CountryOfOriginCode, CountryOfOriginDescription, IsPallet, CustomOrderNumber, CarrierConfirmationComments, PaymentTerms, OrderNumber, TransportCompanyCode, TransportCompanyDescription, EstimatedArrivalDate, VendorNumber, GSTApplicable, NumberOfDays, FromEndOfMonth, StreetNumber, StreetRoad, CityTown, Region, PostalCode, Country, ShipToName FROM dbo.vw_DalrovelSalesInvoice"

		''' <summary>
		''' Builds a new array on each call, so a caller may change it without affecting other
		''' callers; the order of its entries is the one ListAsDataTableColumnIndex numbers.
		''' </summary>
		Public Shared Function [ToArray]() As String()
			' The two qualified names refer to the same constants as the short names beside them.
			Return New String() {DespatchId, DespatchRef, PoNumber, EntityId, EntityName, CustomerDescription, DespatchDate, PaymentTermsCode, PaymentTermsText, FreightChargeCode, FreightChargeDescription, PricePerUnit, Quantity, SalesInvoiceDate, ProductCode, ProductDescription, ProduceCode, ProduceDescription, CountryOfOriginCode, CountryOfOriginDescription, IsPallet, CustomOrderNumber, CarrierConfirmationComments, vw_DalrovelSalesInvoice.FieldNames.PaymentTerms, OrderNumber, TransportCompanyCode, TransportCompanyDescription, EstimatedArrivalDate, VendorNumber, GstApplicable, NumberOfDays, FromEndOfMonth, StreetNumber, StreetRoad, CityTown, vw_DalrovelSalesInvoice.FieldNames.Region, PostalCode, Country, ShipToName}
		End Function

	End Class

	''' <summary>
	''' Zero-based position of each column in ToArray and in the select list that ListAsDataTable
	''' runs, for reading result columns by index. For example,
	''' ToArray()(ListAsDataTableColumnIndex.Quantity) is "Quantity", the thirteenth entry, at index
	''' 12.
	''' </summary>
	Public Enum ListAsDataTableColumnIndex As Integer
		DespatchId = 0
		DespatchRef = 1
		PoNumber = 2
		EntityId = 3
		EntityName = 4
		CustomerDescription = 5
		DespatchDate = 6
		PaymentTermsCode = 7
		PaymentTermsText = 8
		FreightChargeCode = 9
		FreightChargeDescription = 10
		PricePerUnit = 11
		Quantity = 12
		SalesInvoiceDate = 13
		ProductCode = 14
		ProductDescription = 15
		ProduceCode = 16
		ProduceDescription = 17
		CountryOfOriginCode = 18
		CountryOfOriginDescription = 19
		IsPallet = 20
		CustomOrderNumber = 21
		CarrierConfirmationComments = 22
		PaymentTerms = 23
		OrderNumber = 24
		TransportCompanyCode = 25
		TransportCompanyDescription = 26
		EstimatedArrivalDate = 27
		VendorNumber = 28
		GstApplicable = 29
		NumberOfDays = 30
		FromEndOfMonth = 31
		StreetNumber = 32
		StreetRoad = 33
		CityTown = 34
		Region = 35
		PostalCode = 36
		Country = 37
		''' <summary>
		''' ShipToName at 38 is the last of 39 columns. Inserting a column anywhere shifts every
		''' later index, so the enum, ToArray and both select lists must change together.
		''' </summary>
		ShipToName = 38
	End Enum

#End Region

	''' <summary>
	''' Runs one read of the view with the given filters and returns the matching rows as a new
	''' DataTable. filterArgs is used twice: once to build the WHERE text, and again by
	''' CreateCommand along with that text.
	''' </summary>
	Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

		' Empty join and group clauses keep the command to a single-view read, so every column
		' must come from vw_DalrovelSalesInvoice itself.
		Dim leftJoins As String = String.Empty
		Dim groupBy As String = String.Empty
		' Despite its name, this variable holds the full SELECT statement, with each column
		' qualified by dbo.vw_DalrovelSalesInvoice. It is handed to CreateCommand just before the
		' WHERE text, and its column order must stay equal to ListAsDataTableColumnIndex.
		Dim orderBy As String = "SELECT  dbo.vw_DalrovelSalesInvoice.DespatchID, dbo.vw_DalrovelSalesInvoice.DespatchRef, dbo.vw_DalrovelSalesInvoice.PONumber, dbo.vw_DalrovelSalesInvoice.EntityId, dbo.vw_DalrovelSalesInvoice.EntityName, dbo.vw_DalrovelSalesInvoice.CustomerDescription, dbo.vw_DalrovelSalesInvoice.DespatchDate, dbo.vw_DalrovelSalesInvoice.PaymentTermsCode, dbo.vw_DalrovelSalesInvoice.PaymentTermsText, dbo.vw_DalrovelSalesInvoice.FreightChargeCode, dbo.vw_DalrovelSalesInvoice.FreightChargeDescription, dbo.vw_DalrovelSalesInvoice.PricePerUnit, dbo.vw_DalrovelSalesInvoice.Quantity, dbo.vw_DalrovelSalesInvoice.SalesInvoiceDate, dbo.vw_DalrovelSalesInvoice.ProductCode, dbo.vw_DalrovelSalesInvoice.ProductDescription, dbo.vw_DalrovelSalesInvoice.ProduceCode, dbo.vw_DalrovelSalesInvoice.ProduceDescription, dbo.vw_DalrovelSalesInvoice.CountryOfOriginCode, dbo.vw_DalrovelSalesInvoice.CountryOfOriginDescription, dbo.vw_DalrovelSalesInvoice.IsPallet, dbo.vw_DalrovelSalesInvoice.CustomOrderNumber, dbo.vw_DalrovelSalesInvoice.CarrierConfirmationComments, dbo.vw_DalrovelSalesInvoice.PaymentTerms, dbo.vw_DalrovelSalesInvoice.OrderNumber, dbo.vw_DalrovelSalesInvoice.TransportCompanyCode, dbo.vw_DalrovelSalesInvoice.TransportCompanyDescription, dbo.vw_DalrovelSalesInvoice.EstimatedArrivalDate, dbo.vw_DalrovelSalesInvoice.VendorNumber, dbo.vw_DalrovelSalesInvoice.GSTApplicable, dbo.vw_DalrovelSalesInvoice.NumberOfDays, dbo.vw_DalrovelSalesInvoice.FromEndOfMonth, dbo.vw_DalrovelSalesInvoice.StreetNumber, dbo.vw_DalrovelSalesInvoice.StreetRoad, dbo.vw_DalrovelSalesInvoice.CityTown, dbo.vw_DalrovelSalesInvoice.Region, dbo.vw_DalrovelSalesInvoice.PostalCode, dbo.vw_DalrovelSalesInvoice.Country, dbo.vw_DalrovelSalesInvoice.ShipToName FROM dbo.vw_DalrovelSalesInvoice"
		' Built before the Try, so an error while turning the filters into WHERE text reaches the
		' caller unchanged rather than through the Catch below.
		Dim whereString As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		Dim dt As DataTable
		Try
			' The Using disposes the command as soon as ExecuteDataTable returns; the DataTable
			' already assigned to dt stays usable after that.
			Using cmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, orderBy, whereString, leftJoins, groupBy)
				dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
			End Using
		Catch ex As Exception
			' Any failure while building or running the command reaches the caller as a plain
			' Exception carrying only the original message, so callers see neither the original
			' exception type nor its stack trace.
			Throw New Exception(ex.Message)
		End Try
		' Reached only when the Try completed, so dt has always been assigned by this point.
		Return dt

	End Function

	''' <summary>
	''' Both arguments are stored as given and reused on every ListAsDataTable call made through
	''' this instance.
	''' </summary>
	Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		mSysArgs = sysArgs
		mDbTransaction = transaction
	End Sub

End Class
