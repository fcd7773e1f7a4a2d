' Gives read-only, filtered access to the rows of the vw_SELRETORPassing view as a DataTable. A
' caller builds a FilterArguments object, sets any of its typed properties (each set records a
' column, a DbType, a value and a comparison operator), then passes it to ListAsDataTable on an
' instance created with system arguments and a transaction. ListAsDataTable turns the recorded
' filters into a WHERE clause, combines it with a fixed 48-column SELECT and runs the query.
' GetPropertysFieldName, FieldNames and ListAsDataTableColumnIndex all list the same columns in
' the same order as that SELECT, so adding or renaming a column means editing every one of these
' lists together.
#Region " Imports "

Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces


#End Region ' Imports

#Region " Table Class vw_SELRETORPassing "

''' <summary>
''' Read-only access to the view vw_SELRETORPassing. It holds the caller's system arguments and
''' transaction and turns a filter object into a SELECT over the view's 48 columns. Names and
''' positions for each column are given as constants.
''' </summary>
<System.Runtime.Serialization.DataContractAttribute()>
Public Class vw_SELRETORPassing

#Region " Private Members "

	''' <summary>
	''' System arguments from the constructor. ListAsDataTable passes them unchanged to both
	''' CreateCommand and ExecuteDataTable; nothing in this class reads them directly.
	''' </summary>
	Private mSysArgs As Torvovia.Interfaces.ISystemArguments
	''' <summary>
	''' Transaction from the constructor. It is handed to the command helpers on every query so the
	''' read can join the caller's unit of work. This class never commits, rolls back or disposes
	''' it, so its lifetime stays with the caller.
	''' </summary>
	Private mdbTransaction As DbTransaction
#End Region 	' Private Members

#Region " Constants "

	''' <summary>
	''' Every FilterArguments getter and setter passes this as the table argument, and the
	''' ShipStreetNum attribute uses it too, so it must match the view name in the FROM clause of
	''' both SELECT strings.
	''' </summary>
	Public Const TABLE_NAME As String = "vw_SELRETORPassing"

#End Region 	' Constants

	''' <summary>
	''' Maps a property's reflected member name to the view column it filters on, for code that
	''' builds filters from member expressions. Most cases return the name unchanged. Only two cases
	''' differ, and they differ in letter case only, so for these two a direct use of the member
	''' name would not give the column spelling that the setters and the SELECT use.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		Dim enumField As String
		Select Case m.Name
			Case "ShipStreetNum"
				enumField = "ShipStreetNum"
			Case "ShipRoad"
				enumField = "ShipRoad"
			Case "ShipSuburb"
				enumField = "ShipSuburb"
			Case "ShipTown"
				enumField = "ShipTown"
			Case "ShipCountry"
				enumField = "ShipCountry"
			Case "ShipPostalCode"
				enumField = "ShipPostalCode"
			Case "OrderNumber"
				enumField = "OrderNumber"
			Case "ShipDate"
				enumField = "ShipDate"
			' Example: member "PoNumber" returns "PONumber", the same spelling the PoNumber setter
			' passes to SetFilter and the SELECT lists.
			Case "PoNumber"
				enumField = "PONumber"
			Case "TraderCode"
				enumField = "TraderCode"
			Case "TraderDescription"
				enumField = "TraderDescription"
			Case "Quantity"
				enumField = "Quantity"
			Case "FullPalletQuantity"
				enumField = "FullPalletQuantity"
			Case "PackWeight"
				enumField = "PackWeight"
			Case "DeliveryDate"
				enumField = "DeliveryDate"
			Case "CarrierCode"
				enumField = "CarrierCode"
			Case "CarrierDescription"
				enumField = "CarrierDescription"
			Case "ShipperCode"
				enumField = "ShipperCode"
			Case "ShipperDescription"
				enumField = "ShipperDescription"
			Case "WhrseCode"
				enumField = "WhrseCode"
			Case "WhrseDescription"
				enumField = "WhrseDescription"
			Case "Phone"
				enumField = "Phone"
			Case "TransportTemp"
				enumField = "TransportTemp"
			Case "BrandCode"
				enumField = "BrandCode"
			Case "ProductOf"
				enumField = "ProductOf"
			Case "PalletCount"
				enumField = "PalletCount"
			Case "CarrierConfirmationComments"
				enumField = "CarrierConfirmationComments"
			Case "WhrseStreetNum"
				enumField = "WhrseStreetNum"
			Case "WhrseRoad"
				enumField = "WhrseRoad"
			Case "WhrseSuburb"
				enumField = "WhrseSuburb"
			Case "WhrseCity"
				enumField = "WhrseCity"
			Case "WhrseCountry"
				enumField = "WhrseCountry"
			Case "WhrsePostalCode"
				enumField = "WhrsePostalCode"
			Case "CustomerCode"
				enumField = "CustomerCode"
			Case "CustomerDescription"
				enumField = "CustomerDescription"
			Case "DespatchRef"
				enumField = "DespatchRef"
			' Member "DespatchId" maps to "DespatchID". The write-only DespatchIds list property
			' has no case here, so passing that member falls to Case Else and throws.
			Case "DespatchId"
				enumField = "DespatchID"
			Case "PricePerUnit"
				enumField = "PricePerUnit"
			Case "Amount"
				enumField = "Amount"
			Case "DeliveryDocketNumber"
				enumField = "DeliveryDocketNumber"
			Case "PaymentTerms"
				enumField = "PaymentTerms"
			Case "OrderQuantity"
				enumField = "OrderQuantity"
			Case "ProductDescription"
				enumField = "ProductDescription"
			Case "OrderDate"
				enumField = "OrderDate"
			Case "PickTicketComments"
				enumField = "PickTicketComments"
			Case "PaymentMethodDescription"
				enumField = "PaymentMethodDescription"
			Case "FreightChargeCode"
				enumField = "FreightChargeCode"
			Case "FreightChargeDescription"
				enumField = "FreightChargeDescription"
			' Any member not listed, including a misspelled or newly added property, fails here
			' rather than producing a filter on an unknown column. A column added to the view
			' needs a new case as well as a new property.
			Case Else
				Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
		Return enumField
	End Function

#Region " Public Readonly Properties "

	''' <summary>
	''' Instance access to TABLE_NAME. It always returns the same constant, whatever arguments the
	''' instance was built with.
	''' </summary>
	Public Readonly Property TableName As String
		Get
			Return TABLE_NAME
		End Get
	End Property

#End Region 	' Public Readonly Properties

#Region " ToString "

	''' <summary>
	''' Returns the type name, "vw_SELRETORPassing", rather than any filter or row data.
	''' </summary>
	Public Overrides Function ToString() As String
		Return Me.GetType.Name
	End Function

#End Region

#Region " FilterArguments Class "

	''' <summary>
	''' Typed filter holder for ListAsDataTable. Each property stores its value through the base
	''' class under TABLE_NAME and a column name, with a DbType that fits the column: AnsiString for
	''' the 37 text columns, Decimal for seven numeric ones, DateTime for the three dates and Int32
	''' for DespatchID. The optional arithOperator argument defaults to "=", so a plain assignment
	''' records an equality test.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

#Region " Public Overloaded Properties "

		''' <summary>
		''' Of all the properties in this class, only ShipStreetNum carries these two attributes.
		''' Both name the table through the shared constant and give the column as a literal.
		''' </summary>
		<Torvovia.Interfaces.RadPropertyKey(vw_SELRETORPassing.TABLE_NAME, "ShipStreetNum")>
		<System.ComponentModel.DisplayName("False")>
		Public Overloads Property ShipStreetNum(Optional ByVal arithOperator As String = "=") As String
			Get
				' The getter does not pass arithOperator. Reading ShipStreetNum(">") therefore
				' returns the same stored value as ShipStreetNum(), whichever operator it was set
				' with.
				Return GetFilterValue(Of String)(TABLE_NAME, "ShipStreetNum", "")
			End Get
			Set(ByVal value As String)
				' Example: args.ShipStreetNum = "12" records column ShipStreetNum, AnsiString,
				' value "12" and operator "=". The resulting WHERE text comes from
				' CreateWhereFromArrayList in ListAsDataTable.
				SetFilter(TABLE_NAME, "ShipStreetNum", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property ShipRoad(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ShipRoad", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "ShipRoad", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property ShipSuburb(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ShipSuburb", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "ShipSuburb", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property ShipTown(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ShipTown", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "ShipTown", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property ShipCountry(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ShipCountry", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "ShipCountry", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property ShipPostalCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ShipPostalCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "ShipPostalCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "OrderNumber", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "OrderNumber", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Date filter. The getter passes Date.MinValue where string getters pass "", so callers
		''' comparing against an unset date should test for Date.MinValue.
		''' </summary>
		Public Overloads Property ShipDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, "ShipDate", Date.MinValue)
			End Get
			Set(ByVal value As Date)
				SetFilter(TABLE_NAME, "ShipDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Sets a from/to filter on ShipDate in one call through SetDateRange, with no operator
		''' argument. fromDate comes before toDate in the call.
		''' </summary>
		Public Sub ShipDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, "ShipDate", fromDate, toDate)
		End Sub

		Public Overloads Property PoNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				' The property is named PoNumber but the column passed is "PONumber". Getter and
				' setter must use the same spelling so they refer to the same stored filter.
				Return GetFilterValue(Of String)(TABLE_NAME, "PONumber", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "PONumber", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property TraderCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "TraderCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "TraderCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property TraderDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "TraderDescription", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "TraderDescription", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Decimal filter whose getter passes 0. Example: args.Quantity("&gt;=") = 10D records
		''' Quantity, DbType.Decimal, 10 and "&gt;=".
		''' </summary>
		Public Overloads Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, "Quantity", 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Overloads Property FullPalletQuantity(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, "FullPalletQuantity", 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, "FullPalletQuantity", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Overloads Property PackWeight(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, "PackWeight", 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, "PackWeight", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Same pattern as ShipDate: DateTime type, Date.MinValue passed on read, and a range
		''' helper follows.
		''' </summary>
		Public Overloads Property DeliveryDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, "DeliveryDate", Date.MinValue)
			End Get
			Set(ByVal value As Date)
				SetFilter(TABLE_NAME, "DeliveryDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Same form as ShipDateRangeSet, applied to DeliveryDate.
		''' </summary>
		Public Sub DeliveryDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, "DeliveryDate", fromDate, toDate)
		End Sub

		Public Overloads Property CarrierCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "CarrierCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "CarrierCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property CarrierDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "CarrierDescription", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "CarrierDescription", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property ShipperCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ShipperCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "ShipperCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property ShipperDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ShipperDescription", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "ShipperDescription", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property WhrseCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "WhrseCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "WhrseCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property WhrseDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "WhrseDescription", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "WhrseDescription", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property Phone(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "Phone", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "Phone", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property TransportTemp(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "TransportTemp", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "TransportTemp", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property BrandCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "BrandCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "BrandCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property ProductOf(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ProductOf", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "ProductOf", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' The column name suggests a count, yet it is filtered as Decimal like the other numeric
		''' columns. Values set here are sent with DbType.Decimal.
		''' </summary>
		Public Overloads Property PalletCount(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, "PalletCount", 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, "PalletCount", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Overloads Property CarrierConfirmationComments(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "CarrierConfirmationComments", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "CarrierConfirmationComments", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property WhrseStreetNum(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "WhrseStreetNum", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "WhrseStreetNum", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property WhrseRoad(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "WhrseRoad", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "WhrseRoad", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property WhrseSuburb(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "WhrseSuburb", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "WhrseSuburb", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property WhrseCity(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "WhrseCity", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "WhrseCity", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property WhrseCountry(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "WhrseCountry", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "WhrseCountry", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property WhrsePostalCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "WhrsePostalCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "WhrsePostalCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "CustomerCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "CustomerCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "CustomerDescription", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "CustomerDescription", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "DespatchRef", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "DespatchRef", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' The one Int32 filter. Its getter passes 0, and it shares the DespatchID column with
		''' DespatchIds below.
		''' </summary>
		Public Overloads Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "DespatchID", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Write-only list form of the DespatchID filter, for matching several despatch IDs in one
		''' call. It has no getter, so the list cannot be read back through this property.
		''' </summary>
		Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				' Same column, DbType and operator as DespatchId, plus two extra "DespatchIds"
				' arguments used by this SetFilter overload. The list is passed as a single value
				' rather than one call per item.
				SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
			End Set
		End Property

		Public Overloads Property PricePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, "PricePerUnit", 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, "PricePerUnit", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Overloads Property Amount(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, "Amount", 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, "Amount", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Overloads Property DeliveryDocketNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "DeliveryDocketNumber", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "DeliveryDocketNumber", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property PaymentTerms(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "PaymentTerms", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "PaymentTerms", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property OrderQuantity(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, "OrderQuantity", 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, "OrderQuantity", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Overloads Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Third date column. Its range helper follows, with the same form as the other two.
		''' </summary>
		Public Overloads Property OrderDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, "OrderDate", Date.MinValue)
			End Get
			Set(ByVal value As Date)
				SetFilter(TABLE_NAME, "OrderDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Range counterpart for OrderDate. Only ShipDate, DeliveryDate and OrderDate have such
		''' helpers.
		''' </summary>
		Public Sub OrderDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, "OrderDate", fromDate, toDate)
		End Sub

		Public Overloads Property PickTicketComments(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "PickTicketComments", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "PickTicketComments", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property PaymentMethodDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "PaymentMethodDescription", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "PaymentMethodDescription", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Overloads Property FreightChargeCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "FreightChargeCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "FreightChargeCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Last filter property. Its order matches the last SELECT column and the last enum member,
		''' but the filters themselves are stored by column name, so property order has no effect on
		''' the query.
		''' </summary>
		Public Overloads Property FreightChargeDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "FreightChargeDescription", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "FreightChargeDescription", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

#End Region 'Public Overloaded Procerties

	End Class

#End Region	' FilterArguments Class

#Region " ListAsDataTable Method "

	''' <summary>
	''' Runs one SELECT over the view, filtered by filterArgs, and returns all matching rows. The
	''' column order of the result is fixed by selectString, which is what lets
	''' ListAsDataTableColumnIndex be used as ordinal positions.
	''' </summary>
	Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
		Dim whereString As String
		Dim returnString As String = String.Empty
		Dim orderByString As String = String.Empty

		' Column list in the order that ListAsDataTableColumnIndex numbers from 0 to 47. Moving or
		' inserting a column here shifts every index after it.
		Const selectString As String = "SELECT  dbo.vw_SELRETORPassing.ShipStreetNum, " & _
                           "dbo.vw_SELRETORPassing.ShipRoad, " & _
                           "dbo.vw_SELRETORPassing.ShipSuburb, " & _
                           "dbo.vw_SELRETORPassing.ShipTown, " & _
                           "dbo.vw_SELRETORPassing.ShipCountry, " & _
                           "dbo.vw_SELRETORPassing.ShipPostalCode, " & _
                           "dbo.vw_SELRETORPassing.OrderNumber, " & _
                           "dbo.vw_SELRETORPassing.ShipDate, " & _
                           "dbo.vw_SELRETORPassing.PONumber, " & _
                           "dbo.vw_SELRETORPassing.TraderCode, " & _
                           "dbo.vw_SELRETORPassing.TraderDescription, " & _
                           "dbo.vw_SELRETORPassing.Quantity, " & _
                           "dbo.vw_SELRETORPassing.FullPalletQuantity, " & _
                           "dbo.vw_SELRETORPassing.PackWeight, " & _
                           "dbo.vw_SELRETORPassing.DeliveryDate, " & _
                           "dbo.vw_SELRETORPassing.CarrierCode, " & _
                           "dbo.vw_SELRETORPassing.CarrierDescription, " & _
                           "dbo.vw_SELRETORPassing.ShipperCode, " & _
                           "dbo.vw_SELRETORPassing.ShipperDescription, " & _
                           "dbo.vw_SELRETORPassing.WhrseCode, " & _
                           "dbo.vw_SELRETORPassing.WhrseDescription, " & _
                           "dbo.vw_SELRETORPassing.Phone, " & _
                           "dbo.vw_SELRETORPassing.TransportTemp, " & _
                           "dbo.vw_SELRETORPassing.BrandCode, " & _
                           "dbo.vw_SELRETORPassing.ProductOf, " & _
                           "dbo.vw_SELRETORPassing.PalletCount, " & _
                           "dbo.vw_SELRETORPassing.CarrierConfirmationComments, " & _
                           "dbo.vw_SELRETORPassing.WhrseStreetNum, " & _
                           "dbo.vw_SELRETORPassing.WhrseRoad, " & _
                           "dbo.vw_SELRETORPassing.WhrseSuburb, " & _
                           "dbo.vw_SELRETORPassing.WhrseCity, " & _
                           "dbo.vw_SELRETORPassing.WhrseCountry, " & _
                           "dbo.vw_SELRETORPassing.WhrsePostalCode, " & _
                           "dbo.vw_SELRETORPassing.CustomerCode, " & _
                           "dbo.vw_SELRETORPassing.CustomerDescription, " & _
                           "dbo.vw_SELRETORPassing.DespatchRef, " & _
                           "dbo.vw_SELRETORPassing.DespatchID, " & _
                           "dbo.vw_SELRETORPassing.PricePerUnit, " & _
                           "dbo.vw_SELRETORPassing.Amount, " & _
                           "dbo.vw_SELRETORPassing.DeliveryDocketNumber, " & _
                           "dbo.vw_SELRETORPassing.PaymentTerms, " & _
                           "dbo.vw_SELRETORPassing.OrderQuantity, " & _
                           "dbo.vw_SELRETORPassing.ProductDescription, " & _
                           "dbo.vw_SELRETORPassing.OrderDate, " & _
                           "dbo.vw_SELRETORPassing.PickTicketComments, " & _
                           "dbo.vw_SELRETORPassing.PaymentMethodDescription, " & _
                           "dbo.vw_SELRETORPassing.FreightChargeCode, " & _
                           "dbo.vw_SELRETORPassing.FreightChargeDescription " & _
						"FROM dbo.vw_SELRETORPassing"

		' Builds the WHERE text from the filters recorded in filterArgs. The same filterArgs is
		' also passed to CreateCommand on the next step.
		whereString = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		Try
			Dim dtResults As DataTable
			' returnString and orderByString are still String.Empty here, so the command gets no
			' extra return clause or ORDER BY, and row order is not fixed by this query.
			Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectString, whereString, returnString, orderByString)
				' The Using block disposes the command once the DataTable is filled, so dtResults
				' stays valid after the block ends.
				dtResults = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
			End Using
			Return dtResults
		Catch ex As Exception
			' Callers see a plain System.Exception carrying only the original message. The
			' original exception object is not attached, so callers cannot catch by its type.
			Throw New System.Exception(ex.Message)
		End Try
	End Function

#End Region	' ListAsDataTable Method

#Region " Constructors / Destructors "

	''' <summary>
	''' Stores both arguments for later calls to ListAsDataTable. No query runs here, and neither
	''' argument is checked at this point.
	''' </summary>
	Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
		mSysArgs = sysArgs
		mdbTransaction = transaction
	End Sub

#End Region ' Constructors / Destructors

#Region " FieldNames Class "


	''' <summary>
	''' Column names as constants, for reading DataTable columns by name instead of by position. The
	''' values match the SELECT spelling, which differs in case from the constant name for PoNumber
	''' and DespatchId.
	''' </summary>
	Public Class FieldNames
           Public Const ShipStreetNum As String = "ShipStreetNum"
           Public Const ShipRoad As String = "ShipRoad"
           Public Const ShipSuburb As String = "ShipSuburb"
           Public Const ShipTown As String = "ShipTown"
           Public Const ShipCountry As String = "ShipCountry"
           Public Const ShipPostalCode As String = "ShipPostalCode"
           Public Const OrderNumber As String = "OrderNumber"
           Public Const ShipDate As String = "ShipDate"
           ''' <summary>
           ''' Constant name PoNumber, value "PONumber". Lookups by name use the value, which
           ''' matches the result column.
           ''' </summary>
           Public Const PoNumber As String = "PONumber"
           Public Const TraderCode As String = "TraderCode"
           Public Const TraderDescription As String = "TraderDescription"
           Public Const Quantity As String = "Quantity"
           Public Const FullPalletQuantity As String = "FullPalletQuantity"
           Public Const PackWeight As String = "PackWeight"
           Public Const DeliveryDate As String = "DeliveryDate"
           Public Const CarrierCode As String = "CarrierCode"
           Public Const CarrierDescription As String = "CarrierDescription"
           Public Const ShipperCode As String = "ShipperCode"
           Public Const ShipperDescription As String = "ShipperDescription"
           Public Const WhrseCode As String = "WhrseCode"
           Public Const WhrseDescription As String = "WhrseDescription"
           Public Const Phone As String = "Phone"
           Public Const TransportTemp As String = "TransportTemp"
           Public Const BrandCode As String = "BrandCode"
           Public Const ProductOf As String = "ProductOf"
           Public Const PalletCount As String = "PalletCount"
           Public Const CarrierConfirmationComments As String = "CarrierConfirmationComments"
           Public Const WhrseStreetNum As String = "WhrseStreetNum"
           Public Const WhrseRoad As String = "WhrseRoad"
           Public Const WhrseSuburb As String = "WhrseSuburb"
           Public Const WhrseCity As String = "WhrseCity"
           Public Const WhrseCountry As String = "WhrseCountry"
           Public Const WhrsePostalCode As String = "WhrsePostalCode"
           Public Const CustomerCode As String = "CustomerCode"
           Public Const CustomerDescription As String = "CustomerDescription"
           Public Const DespatchRef As String = "DespatchRef"
           ''' <summary>
           ''' Constant name DespatchId, value "DespatchID".
           ''' </summary>
           Public Const DespatchId As String = "DespatchID"
           Public Const PricePerUnit As String = "PricePerUnit"
           Public Const Amount As String = "Amount"
           Public Const DeliveryDocketNumber As String = "DeliveryDocketNumber"
           Public Const PaymentTerms As String = "PaymentTerms"
           Public Const OrderQuantity As String = "OrderQuantity"
           Public Const ProductDescription As String = "ProductDescription"
           Public Const OrderDate As String = "OrderDate"
           Public Const PickTicketComments As String = "PickTicketComments"
           Public Const PaymentMethodDescription As String = "PaymentMethodDescription"
           Public Const FreightChargeCode As String = "FreightChargeCode"
           Public Const FreightChargeDescription As String = "FreightChargeDescription"

		''' <summary>
		''' The same columns and order as selectString in ListAsDataTable, but without the
		''' dbo.vw_SELRETORPassing qualifier on each column.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  ShipStreetNum, " & _
                   "ShipRoad, " & _
                   "ShipSuburb, " & _
                   "ShipTown, " & _
                   "ShipCountry, " & _
                   "ShipPostalCode, " & _
                   "OrderNumber, " & _
                   "ShipDate, " & _
                   "PONumber, " & _
                   "TraderCode, " & _
                   "TraderDescription, " & _
                   "Quantity, " & _
                   "FullPalletQuantity, " & _
                   "PackWeight, " & _
                   "DeliveryDate, " & _
                   "CarrierCode, " & _
                   "CarrierDescription, " & _
                   "ShipperCode, " & _
                   "ShipperDescription, " & _
                   "WhrseCode, " & _
                   "WhrseDescription, " & _
                   "Phone, " & _
                   "TransportTemp, " & _
                   "BrandCode, " & _
                   "ProductOf, " & _
                   "PalletCount, " & _
                   "CarrierConfirmationComments, " & _
                   "WhrseStreetNum, " & _
                   "WhrseRoad, " & _
                   "WhrseSuburb, " & _
                   "WhrseCity, " & _
                   "WhrseCountry, " & _
                   "WhrsePostalCode, " & _
                   "CustomerCode, " & _
                   "CustomerDescription, " & _
                   "DespatchRef, " & _
                   "DespatchID, " & _
                   "PricePerUnit, " & _
                   "Amount, " & _
                   "DeliveryDocketNumber, " & _
                   "PaymentTerms, " & _
                   "OrderQuantity, " & _
                   "ProductDescription, " & _
                   "OrderDate, " & _
                   "PickTicketComments, " & _
                   "PaymentMethodDescription, " & _
                   "FreightChargeCode, " & _
                   "FreightChargeDescription " & _
				"FROM dbo.vw_SELRETORPassing"

		''' <summary>
		''' Returns a new array of all 48 column names in SELECT order. Index i of this array names
		''' the column that ListAsDataTableColumnIndex value i refers to.
		''' </summary>
		Public Shared Function ToArray() As String()
			' The PaymentTerms entry sits at index 40, which matches
			' ListAsDataTableColumnIndex.PaymentTerms.
			Return {ShipStreetNum, ShipRoad, ShipSuburb, ShipTown, ShipCountry, ShipPostalCode, OrderNumber, ShipDate, PoNumber, TraderCode, TraderDescription, Quantity, FullPalletQuantity, PackWeight, DeliveryDate, CarrierCode, CarrierDescription, ShipperCode, ShipperDescription, WhrseCode, WhrseDescription, Phone, TransportTemp, BrandCode, ProductOf, PalletCount, CarrierConfirmationComments, WhrseStreetNum, WhrseRoad, WhrseSuburb, WhrseCity, WhrseCountry, WhrsePostalCode, CustomerCode, CustomerDescription, DespatchRef, DespatchId, PricePerUnit, Amount, DeliveryDocketNumber, vw_SELRETORPassing.FieldNames.PaymentTerms, OrderQuantity, ProductDescription, OrderDate, PickTicketComments, PaymentMethodDescription, FreightChargeCode, FreightChargeDescription}
		End Function

	End Class

#End Region	' FieldNames Class

#Region " ListAsDataTableColumnIndex Enumeration	"

       ''' <summary>
       ''' Zero-based ordinal positions of the ListAsDataTable result columns. Example:
       ''' row(ListAsDataTableColumnIndex.Amount) reads column 38. These values only hold while this
       ''' list and selectString stay in the same order.
       ''' </summary>
       Public Enum ListAsDataTableColumnIndex
           ShipStreetNum
           ShipRoad
           ShipSuburb
           ShipTown
           ShipCountry
           ShipPostalCode
           OrderNumber
           ''' <summary>
           ''' ShipDate is 7, the eighth column in selectString.
           ''' </summary>
           ShipDate
           PoNumber
           TraderCode
           TraderDescription
           Quantity
           FullPalletQuantity
           PackWeight
           DeliveryDate
           CarrierCode
           CarrierDescription
           ShipperCode
           ShipperDescription
           WhrseCode
           WhrseDescription
           Phone
           TransportTemp
           BrandCode
           ProductOf
           PalletCount
           CarrierConfirmationComments
           WhrseStreetNum
           WhrseRoad
           WhrseSuburb
           WhrseCity
           WhrseCountry
           WhrsePostalCode
           CustomerCode
           CustomerDescription
           DespatchRef
           ''' <summary>
           ''' DespatchId is 36, matching index 36 of FieldNames.ToArray().
           ''' </summary>
           DespatchId
           PricePerUnit
           Amount
           DeliveryDocketNumber
           PaymentTerms
           OrderQuantity
           ProductDescription
           OrderDate
           PickTicketComments
           PaymentMethodDescription
           FreightChargeCode
           ''' <summary>
           ''' FreightChargeDescription is 47, the last of the 48 columns. The column count of a
           ''' ListAsDataTable result is therefore this value plus one.
           ''' </summary>
           FreightChargeDescription
       End Enum

#End Region ' ListAsDataTableColumnIndex Enumeration

End Class

#End Region ' Class vw_SELRETORPassing
