' Maps the view's columns for querying and reads its rows with a GST amount added.
' GetPropertysFieldName turns property names into column names for filter expressions and throws
' for anything it does not list. FieldNames holds the column constants that FilterArguments uses
' as keys, plus a SELECT and an array in the same order as ListAsDataTableColumnIndex.
' ListAsDataTable builds a WHERE clause from the filter arguments and runs the query with the
' system arguments and transaction held by the instance. It then appends a Gst column, computed
' per row from the GST mode and the rate for each row's credit date.
Imports Torvovia.Interfaces
Imports System.Reflection
Imports System.Data.Common
Imports System.Data.Linq
Imports DorleZa.BusinessObjects.GSTModeHelper

Partial Public Class vw_CreditNoteHandlingUnitSummaryWELREVAN

	''' <summary>
	'''   Gets the field names for properties that have associated property keys
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As MemberInfo) As String		
		' Matches on the member's name and returns the same text as the matching FieldNames
		' constant, e.g. "PoNumber" gives "PONumber" and "GstApplicableProduct" gives
		' "GSTApplicableProduct". The literals are repeated rather than read from FieldNames, so a
		' renamed column must be changed in both places.
		Select Case m.Name
			Case "CreditNoteId"
				Return "CreditNoteID"
			Case "CreditRef"
				Return "CreditRef"
			Case "CreditDate"
				Return "CreditDate"
			Case "OrderId"
				Return "OrderID"
			Case "OrderNumber"
				Return "OrderNumber"
			Case "PoNumber"
				Return "PONumber"
			Case "OrderTypeId"
				Return "OrderTypeID"
			Case "PackCount"
				Return "PackCount"
			Case "PackQuantity"
				Return "PackQuantity"
			Case "PricePerUnit"
				Return "PricePerUnit"
			Case "CreditRate"
				Return "CreditRate"
			Case "Quantity"
				Return "Quantity"
			Case "Total"
				Return "Total"
			Case "ProductCode"
				Return "ProductCode"
			Case "ProductDescription"
				Return "ProductDescription"
			Case "GstApplicableProduct"
				Return "GSTApplicableProduct"
			Case "OrderDate"
				Return "OrderDate"
			Case "RequiredDate"
				Return "RequiredDate"
			Case "AppUserName"
				Return "AppUserName"
			Case "UnitsPerPack"
				Return "UnitsPerPack"
			Case "HandlingUnitCode"
				Return "HandlingUnitCode"
			Case "TotalPrice"
				Return "TotalPrice"
			Case "TotalUnits"
				Return "TotalUnits"
			Case "OrderUnitTypeCode"
				Return "OrderUnitTypeCode"
			Case "SourceCode"
				Return "SourceCode"
			Case "SourceDescription"
				Return "SourceDescription"
			Case "SourceStreetNo"
				Return "SourceStreetNo"
			Case "SourceRoad"
				Return "SourceRoad"
			Case "SourceSuburb"
				Return "SourceSuburb"
			Case "SourceCity"
				Return "SourceCity"
			Case "SourceCountry"
				Return "SourceCountry"
			Case "SourcePostCode"
				Return "SourcePostCode"
			Case "DestinationCode"
				Return "DestinationCode"
			Case "DestinationDescription"
				Return "DestinationDescription"
			Case "DestinationStreetNo"
				Return "DestinationStreetNo"
			Case "DestinationRoad"
				Return "DestinationRoad"
			Case "DestinationSuburb"
				Return "DestinationSuburb"
			Case "DestinationCity"
				Return "DestinationCity"
			Case "DestinationCountry"
				Return "DestinationCountry"
			Case "DestinationPostCode"
				Return "DestinationPostCode"
			Case "TransportCompanyCode"
				Return "TransportCompanyCode"
			Case "TransportCompanyDescription"
				Return "TransportCompanyDescription"
			Case Else
				' Any member not listed above ends here, including TableName and ToString; the
				' message names the rejected property.
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function

#Region "Constants"
	''' <summary>
	''' The table key that every FilterArguments getter and setter passes, also returned by the
	''' TableName property.
	''' </summary>
	Public Const TABLE_NAME As String = "vw_CreditNoteHandlingUnitSummaryWELREVAN"
#End Region


#Region "Field Names Class"
	''' <summary>
	'''  Field names for the vw_CreditNoteHandlingUnitSummaryWELREVAN table.
	''' </summary>
	Public Class FieldNames
		''' <summary>
		''' Exact column names of the view; FilterArguments uses them as filter keys, so each value
		''' must match a column in ListAsDataTable's query.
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
		Public Const CreditRate As String = "CreditRate"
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
		''' Selects the same columns in the same order as ToArray, qualified with the dbo schema.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  CreditNoteID, CreditRef, CreditDate, OrderID, OrderNumber, PONumber, OrderTypeID, PackCount, PackQuantity, PricePerUnit, CreditRate, Quantity, Total, ProductCode, ProductDescription, GSTApplicableProduct, OrderDate, RequiredDate, AppUserName, UnitsPerPack, HandlingUnitCode, TotalPrice, TotalUnits, OrderUnitTypeCode, SourceCode, SourceDescription, SourceStreetNo, SourceRoad, SourceSuburb, SourceCity, SourceCountry, SourcePostCode, DestinationCode, DestinationDescription, DestinationStreetNo, DestinationRoad, DestinationSuburb, DestinationCity, DestinationCountry, DestinationPostCode, TransportCompanyCode, TransportCompanyDescription FROM dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN"

		''' <summary>
		''' Builds a new array on each call, in the same order as ListAsDataTableColumnIndex, so
		''' array index n holds the column that the enum numbers n.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return {CreditNoteId, CreditRef, CreditDate, OrderId, OrderNumber, PoNumber, OrderTypeId, PackCount, PackQuantity, PricePerUnit, CreditRate, Quantity, Total, ProductCode, ProductDescription, GstApplicableProduct, OrderDate, RequiredDate, AppUserName, UnitsPerPack, HandlingUnitCode, TotalPrice, TotalUnits, OrderUnitTypeCode, SourceCode, SourceDescription, SourceStreetNo, SourceRoad, SourceSuburb, SourceCity, SourceCountry, SourcePostCode, DestinationCode, DestinationDescription, DestinationStreetNo, DestinationRoad, DestinationSuburb, DestinationCity, DestinationCountry, DestinationPostCode, TransportCompanyCode, TransportCompanyDescription}
		End Function

	End Class
#End Region

#Region "ListAsDataTable Column Index Enum"
	''' <summary>
	''' Numbered 0 to 41 in the same order as FieldNames.ToArray.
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
		CreditRate = 10
		Quantity = 11
		Total = 12
		ProductCode = 13
		ProductDescription = 14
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
#End Region

#Region "Public Properties"
	''' <summary>
	''' Instance access to TABLE_NAME.
	''' </summary>
	Public ReadOnly Property TableName() As String
		Get
			Return TABLE_NAME
		End Get
	End Property
#End Region

#Region "Public Methods"

	''' <summary>
	'''   Reads records into a DataTable.
	''' </summary>
	''' <param name="filterArgs">
	'''   The filterArgs to use to filter the returned records.
	''' </param>
	''' <returns>
	'''   DataTable containing the records.
	''' </returns>
	Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
		' Build the SELECT query.
		Const selectQuery As String = "SELECT  dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.CreditNoteID, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.CreditRef, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.CreditDate, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.OrderID, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.OrderNumber, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.PONumber, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.OrderTypeID, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.PackCount, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.PackQuantity, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.PricePerUnit, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.CreditRate, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.Quantity, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.Total, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.ProductCode, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.ProductDescription, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.GSTApplicable, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.GSTApplicableProduct, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.OrderDate, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.RequiredDate, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.AppUserName, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.UnitsPerPack, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.HandlingUnitCode, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.TotalPrice, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.TotalUnits, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.OrderUnitTypeCode, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.SourceCode, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.SourceDescription, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.SourceStreetNo, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.SourceRoad, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.SourceSuburb, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.SourceCity, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.SourceCountry, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.SourcePostCode, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.DestinationCode, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.DestinationDescription, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.DestinationStreetNo, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.DestinationRoad, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.DestinationSuburb, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.DestinationCity, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.DestinationCountry, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.DestinationPostCode, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.TransportCompanyCode, dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN.TransportCompanyDescription FROM dbo.vw_CreditNoteHandlingUnitSummaryWELREVAN"

		' Setup the WHERE Clause and any required JOINs
		Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		' No JOIN or ORDER BY text is supplied, so this method imposes no row order; the rate
		' cache below works for any order but looks the rate up again each time the credit date
		' changes between consecutive rows.
		Dim fromClause As String = String.Empty
		Dim orderByClause As String = String.Empty

		' Any failure, whether in building or running the command or converting row values, is
		' rethrown as a plain Exception carrying only the original message; the original type and
		' stack trace are not kept.
		Try
			Dim ds As DataTable

			' Create the Command
			Using selectCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectQuery, whereClause, fromClause, orderByClause)

				' Fill the DataTable
				ds = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, selectCommand)
			End Using

			' Added after the fill, so Gst is not part of the query; DefaultValue DBNull means any
			' row that gets no GST keeps DBNull rather than 0.
			ds.Columns.Add(New DataColumn("Gst", GetType(Double)) With {.DefaultValue = DBNull.Value})

			Dim dtCreditDate As Date
			' sysDate starts at Date's default value and rate at 0; together they hold the date
			' the current rate was fetched for and that rate.
			Dim sysDate As Date
			Dim rate As Decimal
			Dim gst As Decimal
			' The mode chooses which rows get GST: Application gives it to every row, Customer to
			' rows whose GSTApplicable is true, and Product to rows whose GSTApplicableProduct is
			' true. Any other mode matches no case, so the whole Gst column stays DBNull.
			Select Case GetGstMode(mSysArgs, Nothing)
				Case GSTMode.Application
					For Each row As DataRow In ds.Rows
						dtCreditDate = CDate(row.Item("CreditDate"))

						' The rate is fetched again only when the credit date differs from the one
						' it was last fetched for. Three consecutive rows dated D1, D1, D2 cause
						' two lookups; D1, D2, D1 cause three.
						If sysDate <> dtCreditDate Then
							sysDate = dtCreditDate
							rate = GSTRate.GetGSTRate(sysDate, mSysArgs)
						End If

						' A rate of zero or less skips the row, leaving its Gst at DBNull.
						If rate > 0 Then
							' The rate is a percentage: a Total of 200 with a rate of 15 gives 200
							' × 0.15 = 30, computed in Decimal and stored in the Double Gst
							' column.
							gst = CDec(row.Item("Total")) * (rate / 100)
							row.Item("Gst") = gst
						End If
					Next
				Case GSTMode.Customer
					For Each row As DataRow In ds.Rows
						' Customer mode reads GSTApplicable, a column the query selects but
						' FieldNames does not list. A DBNull there makes CBool throw, and the
						' Catch rethrows it.
						If CBool(row.Item("GSTApplicable")) Then
							dtCreditDate = CDate(row.Item("CreditDate"))

							' Same per-date rate cache as Application mode, sharing sysDate and
							' rate across the loop.
							If sysDate <> dtCreditDate Then
								sysDate = dtCreditDate
								rate = GSTRate.GetGSTRate(sysDate, mSysArgs)
							End If

							If rate > 0 Then
								gst = CDec(row.Item("Total")) * (rate / 100)
								row.Item("Gst") = gst
							End If
						End If
					Next
				Case GSTMode.Product
					For Each row As DataRow In ds.Rows
						' Product mode reads GSTApplicableProduct, the same column that
						' FilterArguments.GstApplicableProduct filters on.
						If CBool(row.Item("GSTApplicableProduct")) Then
							dtCreditDate = CDate(row.Item("CreditDate"))

							If sysDate <> dtCreditDate Then
								sysDate = dtCreditDate
								rate = GSTRate.GetGSTRate(sysDate, mSysArgs)
							End If

							If rate > 0 Then
								gst = CDec(row.Item("Total")) * (rate / 100)
								row.Item("Gst") = gst
							End If
						End If
					Next
			End Select

			' The returned table holds the query's columns followed by the added Gst column.
			Return ds
		Catch ex As Exception
			Throw New Exception(ex.Message)
		End Try
	End Function

#End Region
End Class
