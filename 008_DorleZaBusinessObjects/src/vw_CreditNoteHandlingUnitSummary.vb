' Reads rows from the database view vw_CreditNoteHandlingUnitSummary into a DataTable and adds a
' computed Gst column to each row. A caller builds a FilterArguments object and passes it to
' ListAsDataTable. ListAsDataTable turns the filters into a WHERE clause, runs a fixed SELECT
' through the Torvovia.Core.Data helpers using the ISystemArguments and transaction given to the
' constructor, then fills Gst from each row's Total and the GST rate for its CreditDate. Column
' names appear as string literals in four places: GetPropertysFieldName, the query text, the
' FilterArguments accessors and the FieldNames constants. A renamed or added column has to change
' in each of them. The GSTModeHelper import is what lets GetGstMode be called without a qualifier.
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Reflection
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports DorleZa.BusinessObjects.GSTModeHelper

''' <summary>
''' Holds only the system arguments and transaction given to its constructor, so one instance can
''' run ListAsDataTable any number of times against the same connection context, all inside that one
''' transaction.
''' </summary>
<DataContract()>
Public Class vw_CreditNoteHandlingUnitSummary
	''' <summary>
	''' Passed to every data helper call and to the GST mode and rate lookups; it is set only in the
	''' constructor.
	''' </summary>
	Private mSysArgs As ISystemArguments
	''' <summary>
	''' Handed unchanged to CreateCommand and ExecuteDataTable, so the query runs within whatever
	''' transaction the caller supplied when building this instance.
	''' </summary>
	Private mdbTransaction As Common.DbTransaction

	''' <summary>
	''' Used as the table key in every FilterArguments accessor and returned by TableName; changing
	''' it changes the key under which filter values are stored and read.
	''' </summary>
	Public Const TABLE_NAME As String = "vw_CreditNoteHandlingUnitSummary"

	''' <summary>
	''' Converts a property name to the view column it filters on, for filter expressions built from
	''' members. Most names map to themselves, but some differ only in letter case, and one contains
	''' spaces. Any member not listed ends in the Case Else branch, so a property added to
	''' FilterArguments must also be added here before it can be used this way.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
		' Matches on m.Name exactly as written. Under the default Option Compare Binary the match
		' is case-sensitive, so "creditNoteId" would fall through to the exception.
		Select Case m.Name
			' The property spells Id in mixed case but the column ends in uppercase ID; the same
			' pattern applies to OrderId and OrderTypeId below.
			Case "CreditNoteId" : Return "CreditNoteID"
			Case "CreditRef" : Return "CreditRef"
			Case "CreditDate" : Return "CreditDate"
			Case "OrderId" : Return "OrderID"
			Case "OrderNumber" : Return "OrderNumber"
			' PoNumber maps to PONumber, the spelling the query and FilterArguments use for this
			' column.
			Case "PoNumber" : Return "PONumber"
			Case "OrderTypeId" : Return "OrderTypeID"
			Case "CreditRate" : Return "CreditRate"
			Case "Quantity" : Return "Quantity"
			Case "Total" : Return "Total"
			Case "SourceId" : Return "SourceId"
			Case "SourceCode" : Return "SourceCode"
			Case "SourceDescription" : Return "SourceDescription"
			Case "CustomerGroupCode" : Return "CustomerGroupCode"
			Case "CustomerGroupDescription" : Return "CustomerGroupDescription"
			Case "SourceStreetNo" : Return "SourceStreetNo"
			Case "SourceRoad" : Return "SourceRoad"
			Case "SourceSuburb" : Return "SourceSuburb"
			Case "SourceCity" : Return "SourceCity"
			Case "SourceCountry" : Return "SourceCountry"
			Case "SourcePostCode" : Return "SourcePostCode"
			Case "DestinationCode" : Return "DestinationCode"
			Case "DestinationDescription" : Return "DestinationDescription"
			Case "DestinationStreetNo" : Return "DestinationStreetNo"
			Case "DestinationRoad" : Return "DestinationRoad"
			Case "DestinationSuburb" : Return "DestinationSuburb"
			Case "DestinationCity" : Return "DestinationCity"
			Case "DestinationCountry" : Return "DestinationCountry"
			Case "DestinationPostCode" : Return "DestinationPostCode"
			Case "TransportCompanyCode" : Return "TransportCompanyCode"
			Case "TransportCompanyDescription" : Return "TransportCompanyDescription"
			Case "ProductNumber" : Return "ProductNumber"
			Case "ProductDescription" : Return "ProductDescription"
			' Only the GST part changes case here (SpecGst to SpecGSTApplicable); GstApplicable
			' below follows the same rule.
			Case "SpecGstApplicable" : Return "SpecGSTApplicable"
			Case "DeletedDate" : Return "DeletedDate"
			Case "PackagingChargesApplicable" : Return "PackagingChargesApplicable"
			Case "ExchequerCode" : Return "ExchequerCode"
			Case "CurrencyCode" : Return "CurrencyCode"
			Case "CreditExchangeRate" : Return "CreditExchangeRate"
			Case "GstApplicable" : Return "GSTApplicable"
			Case "CreditTypeDescription" : Return "CreditTypeDescription"
			Case "MarketerCode" : Return "MarketerCode"
			Case "MarketerDescription" : Return "MarketerDescription"
			Case "DestinationRegion" : Return "DestinationRegion"
			Case "SourceRegion" : Return "SourceRegion"
			Case "QuantityReturned" : Return "QuantityReturned"
			Case "QuantityCharged" : Return "QuantityCharged"
			Case "ExternalProductCode" : Return "ExternalProductCode"
			Case "InternalProductDescription" : Return "InternalProductDescription"
			Case "PaymentTermsId" : Return "PaymentTermsId"
			Case "PaymentTermsText" : Return "PaymentTermsText"
			Case "PaymentTermsNumberOfDays" : Return "PaymentTermsNumberOfDays"
			Case "ChepDocketNumber" : Return "ChepDocketNumber"
			Case "Docket2" : Return "Docket2"
			Case "Docket3" : Return "Docket3"
			Case "CustomerPackingNumber" : Return "CustomerPackingNumber"
			Case "EstimatedArrivalDate" : Return "EstimatedArrivalDate"
			Case "SourceFacilityCode" : Return "SourceFacilityCode"
			Case "SupplierModuleId" : Return "SupplierModuleId"
			' The only mapping whose column name contains spaces. The query in ListAsDataTable
			' wraps that name in square brackets so SQL Server reads it as a single identifier.
			Case "OrderSupplierModule" : Return "Order Supplier Module"

			' Unknown names throw NotSupportedException rather than returning Nothing, so a bad
			' member is reported where the filter expression is built, not later as a missing
			' column.
			Case Else
				Throw New System.NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
		End Select
	End Function

	''' <summary>
	''' Returns the runtime type name, which for this class is the same text as TABLE_NAME.
	''' </summary>
	Public Overrides Function ToString() As String
		Return Me.GetType.Name
	End Function

	''' <summary>
	''' Instance access to the shared constant, for code that holds an object rather than the type.
	''' </summary>
	Public ReadOnly Property TableName As String
		Get
			Return TABLE_NAME
		End Get
	End Property


	''' <summary>
	''' Returns every row of the view that passes filterArgs, plus a Gst column. Gst is a Double
	''' column that stays DBNull unless GST mode is on, the row's SpecGSTApplicable is true, and the
	''' rate for its CreditDate is above zero. Failures of any kind come out of the catch below as a
	''' plain Exception.
	''' </summary>
	Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
		Dim dt As DataTable
		Dim whereClause As String
		' Passed to CreateCommand as empty text, so this method itself adds no locking hint.
		Dim withoutLock As String = String.Empty
		' Passed as empty text, so this method requests no sort; the rate cache in the loop below
		' saves lookups only when consecutive rows happen to share a CreditDate.
		Dim orderBy As String = String.Empty

		' The WHERE text comes only from the filters stored in filterArgs; CreateCommand receives
		' both the filters and this text, so the two must come from the same object.
		whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		' Columns are qualified with the view name, and the one name containing spaces is
		' bracketed. The loop below reads SpecGSTApplicable, CreditDate and Total by name, so
		' those three must stay in this list.
		Const QUERY = "SELECT  dbo.vw_CreditNoteHandlingUnitSummary.CreditNoteID, dbo.vw_CreditNoteHandlingUnitSummary.CreditRef, dbo.vw_CreditNoteHandlingUnitSummary.CreditDate, dbo.vw_CreditNoteHandlingUnitSummary.OrderID, dbo.vw_CreditNoteHandlingUnitSummary.OrderNumber, dbo.vw_CreditNoteHandlingUnitSummary.PONumber, dbo.vw_CreditNoteHandlingUnitSummary.OrderTypeID, dbo.vw_CreditNoteHandlingUnitSummary.CreditRate, dbo.vw_CreditNoteHandlingUnitSummary.Quantity, dbo.vw_CreditNoteHandlingUnitSummary.Total, dbo.vw_CreditNoteHandlingUnitSummary.SourceId, dbo.vw_CreditNoteHandlingUnitSummary.SourceCode, dbo.vw_CreditNoteHandlingUnitSummary.SourceDescription, dbo.vw_CreditNoteHandlingUnitSummary.SourceStreetNo, dbo.vw_CreditNoteHandlingUnitSummary.SourceRoad, dbo.vw_CreditNoteHandlingUnitSummary.SourceSuburb, dbo.vw_CreditNoteHandlingUnitSummary.SourceCity, dbo.vw_CreditNoteHandlingUnitSummary.SourceCountry, dbo.vw_CreditNoteHandlingUnitSummary.SourcePostCode, dbo.vw_CreditNoteHandlingUnitSummary.DestinationCode, dbo.vw_CreditNoteHandlingUnitSummary.DestinationDescription, dbo.vw_CreditNoteHandlingUnitSummary.DestinationStreetNo, dbo.vw_CreditNoteHandlingUnitSummary.DestinationRoad, dbo.vw_CreditNoteHandlingUnitSummary.DestinationSuburb, dbo.vw_CreditNoteHandlingUnitSummary.DestinationCity, dbo.vw_CreditNoteHandlingUnitSummary.DestinationCountry, dbo.vw_CreditNoteHandlingUnitSummary.DestinationPostCode, dbo.vw_CreditNoteHandlingUnitSummary.TransportCompanyCode, dbo.vw_CreditNoteHandlingUnitSummary.TransportCompanyDescription, dbo.vw_CreditNoteHandlingUnitSummary.ProductNumber, dbo.vw_CreditNoteHandlingUnitSummary.ProductDescription, dbo.vw_CreditNoteHandlingUnitSummary.SpecGSTApplicable, dbo.vw_CreditNoteHandlingUnitSummary.DeletedDate, dbo.vw_CreditNoteHandlingUnitSummary.PackagingChargesApplicable, dbo.vw_CreditNoteHandlingUnitSummary.ExchequerCode, dbo.vw_CreditNoteHandlingUnitSummary.CurrencyCode, dbo.vw_CreditNoteHandlingUnitSummary.CreditExchangeRate, dbo.vw_CreditNoteHandlingUnitSummary.GSTApplicable, dbo.vw_CreditNoteHandlingUnitSummary.CreditTypeDescription, dbo.vw_CreditNoteHandlingUnitSummary.MarketerCode, dbo.vw_CreditNoteHandlingUnitSummary.MarketerDescription, dbo.vw_CreditNoteHandlingUnitSummary.DestinationRegion, dbo.vw_CreditNoteHandlingUnitSummary.SourceRegion, dbo.vw_CreditNoteHandlingUnitSummary.InternalProductDescription, dbo.vw_CreditNoteHandlingUnitSummary.ExternalProductCode, dbo.vw_CreditNoteHandlingUnitSummary.PaymentTermsId, dbo.vw_CreditNoteHandlingUnitSummary.PaymentTermsText, dbo.vw_CreditNoteHandlingUnitSummary.PaymentTermsNumberOfDays, dbo.vw_CreditNoteHandlingUnitSummary.ChepDocketNumber, dbo.vw_CreditNoteHandlingUnitSummary.Docket2, dbo.vw_CreditNoteHandlingUnitSummary.Docket3, dbo.vw_CreditNoteHandlingUnitSummary.CustomerPackingNumber, dbo.vw_CreditNoteHandlingUnitSummary.EstimatedArrivalDate, dbo.vw_CreditNoteHandlingUnitSummary.SourceFacilityCode, dbo.vw_CreditNoteHandlingUnitSummary.SupplierModuleId, dbo.vw_CreditNoteHandlingUnitSummary.[Order Supplier Module] FROM dbo.vw_CreditNoteHandlingUnitSummary"
		' Everything from command creation to the GST loop sits inside this Try, so a failure in
		' the query, the mode lookup or any row conversion reaches the same catch.
		Try
			' The command is disposed as soon as the table is filled; the DataTable that is
			' returned does not depend on it.
			Using cmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, QUERY, whereClause, withoutLock, orderBy)
				dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
			End Using
			' Added after the fetch because Gst is not a view column. Rows already in the table
			' take the DefaultValue, so every row starts as DBNull and only qualifying rows get a
			' number.
			dt.Columns.Add(New DataColumn("Gst", GetType(Double)) With {
				.DefaultValue = DBNull.Value
			})
			' When GST mode is None the loop is skipped entirely, and every Gst value stays
			' DBNull.
			If GetGstMode(mSysArgs, Nothing) <> GSTModeHelper.GSTMode.None Then
				' currentDate and currentGstRate form a one-entry cache: the rate is looked up
				' again only when a row's CreditDate differs from the last date looked up.
				' currentDate starts at the default Date value.
				Dim currentDate As Date
				Dim currentGstRate As Decimal
				' Rows are handled in the order the table holds them, and each qualifying row is
				' written in place, so the returned table is the one that was queried.
				For Each row As DataRow In dt.Rows
					' CBool on a DBNull value throws InvalidCastException, so a null
					' SpecGSTApplicable stops the whole call through the catch rather than
					' skipping that row. Rows where the flag is false keep Gst as DBNull.
					If CBool(row("SpecGSTApplicable")) Then
						' Example: rows dated 1 Mar, 1 Mar, 2 Mar, 1 Mar cause three rate lookups,
						' because the last row differs from 2 Mar even though 1 Mar was seen
						' before. A null CreditDate makes CDate throw here.
						If Not currentDate = CDate(row("CreditDate")) Then
							currentDate = CDate(row("CreditDate"))
							' The rate is treated as a percentage by the line that uses it, and it
							' is looked up for the credit date, not the current date.
							currentGstRate = GSTRate.GetGSTRate(currentDate, mSysArgs)
						End If
						' A rate of zero or below leaves Gst as DBNull instead of writing 0, so
						' callers cannot tell a zero rate from a row that does not qualify.
						If currentGstRate > 0 Then
							' Computed in Decimal from Total and the percentage. Example: Total
							' 200 with a rate of 15 gives 200 * (15 / 100) = 30. A null Total
							' makes CDec throw.
							Dim GstValue As Decimal = CDec(row("Total")) * (currentGstRate / 100)
							' The Decimal is stored in a column declared as Double, so the value
							' held is the Double conversion of the computed Decimal.
							row("Gst") = GstValue
						End If
					End If
				Next
			End If

			' The returned table has all the query's columns followed by Gst as its last column.
			Return dt
		Catch ex As Exception
			' Any failure is rethrown as a new System.Exception carrying only the original
			' message. Callers cannot catch a more specific exception type from this method, and
			' the original exception is not attached as an inner exception.
			Throw New Exception(ex.Message)
		End Try
	End Function


	''' <summary>
	''' Stores the two arguments unchanged; nothing is opened or queried until ListAsDataTable runs.
	''' </summary>
	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		mSysArgs = sysArgs
		mdbTransaction = transaction
	End Sub

	''' <summary>
	''' Holds typed filters for the view, one accessor per column. Each property is parameterised by
	''' an optional operator that defaults to "=", so a caller can write, for example,
	''' filters.Total("&gt;=") = 100D. Every setter stores its value through SetFilter under
	''' TABLE_NAME and the view's column name, with a DbType that fixes the parameter type. Each
	''' getter reads back through GetFilterValue under the same key.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments
		''' <summary>
		''' Only the three Id properties carry these attributes: DisplayName with the text "False",
		''' and RadPropertyKey giving the table and view column, here CreditNoteID.
		''' </summary>
		<DisplayName("False")>
		<RadPropertyKey(TABLE_NAME, "CreditNoteID")>
		Public Property CreditNoteId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' Getter and setter both use the column spelling CreditNoteID, not the property
				' name, so the pair stays matched only while both strings are identical.
				Return GetFilterValue(Of Integer)(TABLE_NAME, "CreditNoteID", 0)
			End Get
			Set(ByVal value As Integer)
				' The operator given in the property's parentheses travels to SetFilter with the
				' value as an Int32 parameter.
				SetFilter(TABLE_NAME, "CreditNoteID", DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Write-only list variant of CreditNoteId. It filters the same CreditNoteID column but
		''' passes a List(Of Integer) along with two extra name strings to the SetFilter overload;
		''' there is no getter, so the list cannot be read back through this property.
		''' </summary>
		Public WriteOnly Property CreditNoteIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "CreditNoteID", DbType.Int32, value, arithOperator, "CreditNoteIds", "CreditNoteIds")
			End Set
		End Property
		''' <summary>
		''' String filters use DbType.AnsiString, which sends the value as a non-Unicode parameter;
		''' every string accessor below does the same.
		''' </summary>
		Public Property CreditRef(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "CreditRef", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "CreditRef", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property CreditDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				' Nothing for a Date is its default value, the start of year 1, and it is what
				' this getter passes as its last argument.
				Return GetFilterValue(Of Date)(TABLE_NAME, "CreditDate", Nothing)
			End Get
			Set(ByVal value As Date)
				SetFilter(TABLE_NAME, "CreditDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Date range helper that calls SetDateRange for CreditDate instead of setting a single
		''' operator and value; DeletedDate and EstimatedArrivalDate have matching helpers.
		''' </summary>
		Public Sub CreditDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, "CreditDate", fromDate, toDate)
		End Sub
		<DisplayName("False")>
		<RadPropertyKey(TABLE_NAME, "OrderID")>
		Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderID", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Same pattern as CreditNoteIds, applied to the OrderID column.
		''' </summary>
		Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
			End Set
		End Property
		Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "OrderNumber", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "OrderNumber", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				' Uses the column spelling PONumber, matching the query and GetPropertysFieldName,
				' even though the property is PoNumber.
				Return GetFilterValue(Of String)(TABLE_NAME, "PONumber", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "PONumber", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		<DisplayName("False")>
		<RadPropertyKey(TABLE_NAME, "OrderTypeID")>
		Public Property OrderTypeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderTypeID", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "OrderTypeID", DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property OrderTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "OrderTypeID", DbType.Int32, value, arithOperator, "OrderTypeIds", "OrderTypeIds")
			End Set
		End Property
		''' <summary>
		''' Decimal filters send DbType.Decimal; Total and CreditExchangeRate follow the same
		''' pattern.
		''' </summary>
		Public Property CreditRate(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, "CreditRate", 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, "CreditRate", DbType.Decimal, value, arithOperator)
			End Set
		End Property
		Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "Quantity", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, "Total", 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, "Total", DbType.Decimal, value, arithOperator)
			End Set
		End Property
		Public Property SourceId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "SourceId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "SourceId", DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' List form for SourceId; the singular and plural properties share one column name.
		''' </summary>
		Public WriteOnly Property SourceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "SourceId", DbType.Int32, value, arithOperator, "SourceIds", "SourceIds")
			End Set
		End Property
		Public Property SourceCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "SourceCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "SourceCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property SourceDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "SourceDescription", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "SourceDescription", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' CustomerGroupCode and CustomerGroupDescription are filter keys on the view here, as
		''' their own accessors.
		''' </summary>
		Public Property CustomerGroupCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "CustomerGroupCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "CustomerGroupCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property CustomerGroupDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "CustomerGroupDescription", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "CustomerGroupDescription", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property SourceStreetNo(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "SourceStreetNo", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "SourceStreetNo", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property SourceRoad(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "SourceRoad", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "SourceRoad", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property SourceSuburb(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "SourceSuburb", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "SourceSuburb", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property SourceCity(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "SourceCity", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "SourceCity", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property SourceCountry(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "SourceCountry", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "SourceCountry", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property SourcePostCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "SourcePostCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "SourcePostCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property DestinationCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "DestinationCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "DestinationCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property DestinationDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "DestinationDescription", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "DestinationDescription", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property DestinationStreetNo(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "DestinationStreetNo", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "DestinationStreetNo", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property DestinationRoad(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "DestinationRoad", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "DestinationRoad", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property DestinationSuburb(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "DestinationSuburb", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "DestinationSuburb", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property DestinationCity(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "DestinationCity", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "DestinationCity", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property DestinationCountry(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "DestinationCountry", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "DestinationCountry", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property DestinationPostCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "DestinationPostCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "DestinationPostCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "TransportCompanyCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property TransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyDescription", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "TransportCompanyDescription", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property ProductNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ProductNumber", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "ProductNumber", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' For Boolean, Nothing is False, which is the value this getter passes as its last
		''' argument; the same holds for PackagingChargesApplicable and GstApplicable.
		''' </summary>
		Public Property SpecGstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(TABLE_NAME, "SpecGSTApplicable", Nothing)
			End Get
			Set(ByVal value As Boolean)
				SetFilter(TABLE_NAME, "SpecGSTApplicable", DbType.Boolean, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' DeletedDate can be filtered either by a single value with an operator or by the range
		''' helper that follows.
		''' </summary>
		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
			End Get
			Set(ByVal value As Date)
				SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Range form for DeletedDate, passed to SetDateRange as a from date and a to date.
		''' </summary>
		Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub
		Public Property PackagingChargesApplicable(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(TABLE_NAME, "PackagingChargesApplicable", Nothing)
			End Get
			Set(ByVal value As Boolean)
				SetFilter(TABLE_NAME, "PackagingChargesApplicable", DbType.Boolean, value, arithOperator)
			End Set
		End Property
		Public Property ExchequerCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ExchequerCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "ExchequerCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property CurrencyCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "CurrencyCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "CurrencyCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property CreditExchangeRate(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, "CreditExchangeRate", 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, "CreditExchangeRate", DbType.Decimal, value, arithOperator)
			End Set
		End Property
		Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(TABLE_NAME, "GSTApplicable", Nothing)
			End Get
			Set(ByVal value As Boolean)
				SetFilter(TABLE_NAME, "GSTApplicable", DbType.Boolean, value, arithOperator)
			End Set
		End Property
		Public Property CreditTypeDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "CreditTypeDescription", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "CreditTypeDescription", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property MarketerCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "MarketerCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "MarketerCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property MarketerDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "MarketerDescription", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "MarketerDescription", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property DestinationRegion(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "DestinationRegion", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "DestinationRegion", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property SourceRegion(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "SourceRegion", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "SourceRegion", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' QuantityReturned and QuantityCharged are Int32 filters under their own column names.
		''' </summary>
		Public Property QuantityReturned(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "QuantityReturned", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "QuantityReturned", DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Property QuantityCharged(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "QuantityCharged", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "QuantityCharged", DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Property ExternalProductCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ExternalProductCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "ExternalProductCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property InternalProductDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "InternalProductDescription", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "InternalProductDescription", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property PaymentTermsId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentTermsId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "PaymentTermsId", DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' List form for PaymentTermsId, same pattern as the other plural Id properties.
		''' </summary>
		Public WriteOnly Property PaymentTermsIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "PaymentTermsId", DbType.Int32, value, arithOperator, "PaymentTermsIds", "PaymentTermsIds")
			End Set
		End Property
		Public Property PaymentTermsText(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "PaymentTermsText", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "PaymentTermsText", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property PaymentTermsNumberOfDays(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentTermsNumberOfDays", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "PaymentTermsNumberOfDays", DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Property ChepDocketNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ChepDocketNumber", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "ChepDocketNumber", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property Docket2(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "Docket2", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "Docket2", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property Docket3(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "Docket3", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "Docket3", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property CustomerPackingNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "CustomerPackingNumber", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "CustomerPackingNumber", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, "EstimatedArrivalDate", Nothing)
			End Get
			Set(ByVal value As Date)
				SetFilter(TABLE_NAME, "EstimatedArrivalDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Range form for EstimatedArrivalDate through SetDateRange.
		''' </summary>
		Public Sub EstimatedArrivalDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, "EstimatedArrivalDate", fromDate, toDate)
		End Sub
		Public Property SourceFacilityCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "SourceFacilityCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "SourceFacilityCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierModuleId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' List form for SupplierModuleId.
		''' </summary>
		Public WriteOnly Property SupplierModuleIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
			End Set
		End Property
		Public Property OrderSupplierModule(Optional ByVal arithOperator As String = "=") As String
			Get
				' The key contains spaces and must be spelled exactly as in GetPropertysFieldName
				' and FieldNames, or the getter and setter will address a different filter.
				Return GetFilterValue(Of String)(TABLE_NAME, "Order Supplier Module", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "Order Supplier Module", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

	End Class

	''' <summary>
	''' String constants for the view's column names, so code outside this class can refer to a
	''' column without typing the literal. Each value matches the string GetPropertysFieldName
	''' returns for the member of the same name.
	''' </summary>
	Public Class FieldNames
		''' <summary>
		''' Casing follows the view column (CreditNoteID), not the property name.
		''' </summary>
		Public Const CreditNoteId As String = "CreditNoteID"
		Public Const CreditRef As String = "CreditRef"
		Public Const CreditDate As String = "CreditDate"
		Public Const OrderId As String = "OrderID"
		Public Const OrderNumber As String = "OrderNumber"
		Public Const PoNumber As String = "PONumber"
		Public Const OrderTypeId As String = "OrderTypeID"
		Public Const CreditRate As String = "CreditRate"
		Public Const Quantity As String = "Quantity"
		Public Const Total As String = "Total"
		Public Const SourceId As String = "SourceId"
		Public Const SourceCode As String = "SourceCode"
		Public Const SourceDescription As String = "SourceDescription"
		Public Const CustomerGroupCode As String = "CustomerGroupCode"
		Public Const CustomerGroupDescription As String = "CustomerGroupDescription"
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
		Public Const ProductNumber As String = "ProductNumber"
		Public Const ProductDescription As String = "ProductDescription"
		''' <summary>
		''' Uppercase GST in the value; it matches the column name that the loop in ListAsDataTable
		''' reads by name.
		''' </summary>
		Public Const SpecGstApplicable As String = "SpecGSTApplicable"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const PackagingChargesApplicable As String = "PackagingChargesApplicable"
		Public Const ExchequerCode As String = "ExchequerCode"
		Public Const CurrencyCode As String = "CurrencyCode"
		Public Const CreditExchangeRate As String = "CreditExchangeRate"
		Public Const GstApplicable As String = "GSTApplicable"
		Public Const CreditTypeDescription As String = "CreditTypeDescription"
		Public Const MarketerCode As String = "MarketerCode"
		Public Const MarketerDescription As String = "MarketerDescription"
		Public Const DestinationRegion As String = "DestinationRegion"
		Public Const SourceRegion As String = "SourceRegion"
		Public Const QuantityReturned As String = "QuantityReturned"
		Public Const QuantityCharged As String = "QuantityCharged"
		Public Const ExternalProductCode As String = "ExternalProductCode"
		Public Const InternalProductDescription As String = "InternalProductDescription"
		Public Const PaymentTermsId As String = "PaymentTermsId"
		Public Const PaymentTermsText As String = "PaymentTermsText"
		Public Const PaymentTermsNumberOfDays As String = "PaymentTermsNumberOfDays"
		Public Const ChepDocketNumber As String = "ChepDocketNumber"
		Public Const Docket2 As String = "Docket2"
		Public Const Docket3 As String = "Docket3"
		Public Const CustomerPackingNumber As String = "CustomerPackingNumber"
		Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
		Public Const SourceFacilityCode As String = "SourceFacilityCode"
		Public Const SupplierModuleId As String = "SupplierModuleId"
		''' <summary>
		''' Contains spaces, so it needs square brackets wherever it is placed into SQL text.
		''' </summary>
		Public Const OrderSupplierModule As String = "Order Supplier Module"

		''' <summary>
		''' Lists the same columns in the same order as ToArray and the enum below. A column change
		''' made to those lists must be repeated in this text.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  CreditNoteID, CreditRef, CreditDate, OrderID, OrderNumber, PONumber, OrderTypeID, CreditRate, Quantity, Total, SourceId, SourceCode, SourceDescription, CustomerGroupCode, CustomerGroupDescription, SourceStreetNo, SourceRoad, SourceSuburb, SourceCity, SourceCountry, SourcePostCode, DestinationCode, DestinationDescription, DestinationStreetNo, DestinationRoad, DestinationSuburb, DestinationCity, DestinationCountry, DestinationPostCode, TransportCompanyCode, TransportCompanyDescription, ProductNumber, ProductDescription, SpecGSTApplicable, DeletedDate, PackagingChargesApplicable, ExchequerCode, CurrencyCode, CreditExchangeRate, GSTApplicable, CreditTypeDescription, MarketerCode, MarketerDescription, DestinationRegion, SourceRegion, QuantityReturned, QuantityCharged, ExternalProductCode, InternalProductDescription, PaymentTermsId, PaymentTermsText, PaymentTermsNumberOfDays, ChepDocketNumber, Docket2, Docket3, CustomerPackingNumber, EstimatedArrivalDate, SourceFacilityCode, SupplierModuleId, Order Supplier Module FROM dbo.vw_CreditNoteHandlingUnitSummary"

		''' <summary>
		''' Returns the column names as a new array in declaration order. The array has the same
		''' length and order as the ListAsDataTableColumnIndex values, so position i holds the name
		''' for enum value i.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() {CreditNoteId,
				CreditRef,
				CreditDate,
				OrderId,
				OrderNumber,
				PoNumber,
				OrderTypeId,
				CreditRate,
				Quantity,
				Total,
				SourceId,
				SourceCode,
				SourceDescription,
				CustomerGroupCode,
				CustomerGroupDescription,
				SourceStreetNo,
				SourceRoad,
				SourceSuburb,
				SourceCity,
				SourceCountry,
				SourcePostCode,
				DestinationCode,
				DestinationDescription,
				DestinationStreetNo,
				DestinationRoad,
				DestinationSuburb,
				DestinationCity,
				DestinationCountry,
				DestinationPostCode,
				TransportCompanyCode,
				TransportCompanyDescription,
				ProductNumber,
				ProductDescription,
				SpecGstApplicable,
				DeletedDate,
				PackagingChargesApplicable,
				ExchequerCode,
				CurrencyCode,
				CreditExchangeRate,
				GstApplicable,
				CreditTypeDescription,
				MarketerCode,
				MarketerDescription,
				DestinationRegion,
				SourceRegion,
				QuantityReturned,
				QuantityCharged,
				ExternalProductCode,
				InternalProductDescription,
				PaymentTermsId,
				PaymentTermsText,
				PaymentTermsNumberOfDays,
				ChepDocketNumber,
				Docket2,
				Docket3,
				CustomerPackingNumber,
				EstimatedArrivalDate,
				SourceFacilityCode,
				SupplierModuleId,
				OrderSupplierModule}
		End Function

	End Class

	''' <summary>
	''' Zero-based positions that follow the order of FieldNames.ToArray, so
	''' FieldNames.ToArray()(ListAsDataTableColumnIndex.Total) is "Total".
	''' </summary>
	Public Enum ListAsDataTableColumnIndex
		''' <summary>
		''' Values are consecutive from 0. Inserting a member in the middle shifts every later
		''' value, and ToArray must be kept in the same order.
		''' </summary>
		CreditNoteId = 0
		CreditRef = 1
		CreditDate = 2
		OrderId = 3
		OrderNumber = 4
		PoNumber = 5
		OrderTypeId = 6
		CreditRate = 7
		Quantity = 8
		Total = 9
		SourceId = 10
		SourceCode = 11
		SourceDescription = 12
		CustomerGroupCode = 13
		CustomerGroupDescription = 14
		SourceStreetNo = 15
		SourceRoad = 16
		SourceSuburb = 17
		SourceCity = 18
		SourceCountry = 19
		SourcePostCode = 20
		DestinationCode = 21
		DestinationDescription = 22
		DestinationStreetNo = 23
		DestinationRoad = 24
		DestinationSuburb = 25
		DestinationCity = 26
		DestinationCountry = 27
		DestinationPostCode = 28
		TransportCompanyCode = 29
		TransportCompanyDescription = 30
		ProductNumber = 31
		ProductDescription = 32
		SpecGstApplicable = 33
		DeletedDate = 34
		PackagingChargesApplicable = 35
		ExchequerCode = 36
		CurrencyCode = 37
		CreditExchangeRate = 38
		GstApplicable = 39
		CreditTypeDescription = 40
		MarketerCode = 41
		MarketerDescription = 42
		DestinationRegion = 43
		''' <summary>
		''' SourceRegion at 44 is followed by QuantityReturned and QuantityCharged, matching their
		''' positions in ToArray.
		''' </summary>
		SourceRegion = 44
		QuantityReturned = 45
		QuantityCharged = 46
		ExternalProductCode = 47
		InternalProductDescription = 48
		PaymentTermsId = 49
		PaymentTermsText = 50
		PaymentTermsNumberOfDays = 51
		ChepDocketNumber = 52
		Docket2 = 53
		Docket3 = 54
		CustomerPackingNumber = 55
		EstimatedArrivalDate = 56
		SourceFacilityCode = 57
		SupplierModuleId = 58
		''' <summary>
		''' The last index, 59, matches the final entry of ToArray, so ToArray returns 60 names.
		''' </summary>
		OrderSupplierModule = 59
	End Enum

End Class
