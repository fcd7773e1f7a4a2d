' Builds SQL text over the order despatch views, runs it through Torvovia.Core.Data with the
' system arguments and transaction held by each instance, and returns the rows as a DataTable. A
' caller constructs the class, fills a FilterArguments object and passes it to one of the four
' list methods. Each method turns the recorded filters into where text with
' CreateWhereFromArrayList, then hands the select, the where text and an optional trailing clause
' to CreateCommand and ExecuteDataTable. FilterArguments records every filter under TABLE_NAME
' plus a FieldNames constant, which is why the allocated-pallet branch of ListAsDataTable rewrites
' the where text along with the select. FieldNames, ListAsDataTableColumnIndex and
' GetPropertysFieldName all tie member names to view column names, so a new column has to be added
' to each of them in step.
#Region "Usings"

Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports System.ComponentModel
Imports System.Data.Common
Imports Torvovia.CoolstoreMap
Imports DorleZa.DapperObjects
Imports Torvovia.Core.Extensions
#End Region

''' <summary>
''' List access over vw_OrderDespatchList and related views. It holds the system arguments and
''' transaction used for every query it runs.
''' </summary>
<DataContract>
Public Class vw_OrderDespatchList

#Region "Class Scope Variables"
	''' <summary>
	''' Set only by the constructor and never replaced. Every list method passes it to CreateCommand
	''' and ExecuteDataTable. ListAsDataTable also passes it to Registry.AppReg,
	''' InvoiceConfiguration and vw_OrderProduceCodes. Nothing in this class checks it for Nothing
	''' before use.
	''' </summary>
	Private mSysArgs As ISystemArguments
	''' <summary>
	''' Set only by the constructor. It goes to CreateCommand and ExecuteDataTable in every list
	''' method, so the main query of each method runs under the same transaction.
	''' InvoiceConfiguration is built with mSysArgs alone, and the produce lookup with Nothing, so
	''' neither of those objects is given this transaction.
	''' </summary>
	Private mdbTransaction As DbTransaction
#End Region

#Region "Table Properties"

	''' <summary>
	''' This name is both the view queried and the table key under which every filter in
	''' FilterArguments is set. The allocated-pallet swap in ListAsDataTable replaces this exact
	''' text.
	''' </summary>
	Public Const TABLE_NAME As String = "vw_OrderDespatchList"

	''' <summary>
	''' Returns the constant, not the view actually queried. After the allocated-pallet swap in
	''' ListAsDataTable the query reads vw_OrderDespatchAllocatedList, but this property still
	''' returns vw_OrderDespatchList, the same key FilterArguments uses.
	''' </summary>
	Public ReadOnly Property TableName() As String
		Get
			' Instance access to the shared constant, for callers that hold an object rather than
			' the type.
			Return TABLE_NAME
		End Get
	End Property
#End Region

#Region "Public Methods"

	''' <summary>
	''' Builds the main order list. UseAllocatedPalletStatus adds [Allocated Pallets] and switches
	''' the query to vw_OrderDespatchAllocatedList. A sales invoice configuration that requires
	''' approval adds the Approved column. The result's column set therefore varies with
	''' configuration.
	''' </summary>
	Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

		' Empty in every list method of this class, so no column filter expression is applied.
		Dim columnFilterExpression As String = String.Empty
		' Passed as the last CreateCommand argument and empty here. ListAsDataTableTouchOrders
		' passes its GROUP BY text in the same position.
		Dim commandTimeOut As String = String.Empty
		' Registry.AppReg(mSysArgs) is read twice per call: here for this setting and again after
		' the query for ShowOrderedProduceInList. When this value is True, the column list gains
		' ", dbo.vw_OrderDespatchList.[Allocated Pallets]", and the Replace further down turns
		' that into a column of the allocated view.
		Dim useAllocatedPalletStatus As Boolean = Registry.AppReg(mSysArgs).UseAllocatedPalletStatus
		' The leading comma is required because this piece sits between AccountPaid and
		' [Dispatched Pallets]. It depends on the same setting value as the view swap below, read
		' once per call, so the extra column is only requested when the allocated view is queried.
		Dim allocatedPalletsColumn As String = If(useAllocatedPalletStatus, ", dbo.vw_OrderDespatchList.[Allocated Pallets]", String.Empty)

		' Assigned once from the long concatenation below. When useAllocatedPalletStatus is True
		' it is rewritten once more by Replace before the command is created.
		Dim selectStatement As String

		' build the where clause
		Dim whereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		' Empty strings here leave the concatenated statement unchanged when approval is off.
		Dim approvalCTE = ""
		' The text begins with a comma and a space, so it can be concatenated straight after the
		' Produce column without any separator logic. For example, with approval on, the column
		' list ends "'' AS Produce, CAST(...) AS Approved".
		Dim approvedColumn = ""
		' The text begins with a space, so it can follow "FROM vw_OrderDespatchList" directly and
		' still give valid SQL.
		Dim approvedJoin = ""

		' Constructed with the system arguments only. RequiresApproval is read only after
		' OpenRecordByInvoiceTypeId reports success, so an unopened configuration is never
		' consulted. Any exception raised here or by the open call is thrown before the Try block
		' below, so it reaches the caller with its own type rather than rewrapped.
		Dim invConfig As New InvoiceConfiguration(mSysArgs)
		' If the sales invoice configuration cannot be opened, the list is built exactly as when
		' approval is not required: no CTE, no Approved column and no join.
		If invConfig.OpenRecordByInvoiceTypeId(InvoiceType.InvoiceTypeIndex.SalesInvoice).IsSuccessful Then
			' approvalCTE, approvedColumn and approvedJoin are set together in this branch. The
			' select names CTE_Approval in both the Approved column and the join, so setting one
			' of them without the others would reference a name the statement never defines.
			If invConfig.RequiresApproval Then
				' WITH must open the statement, which is why this text is prepended in front of
				' SELECT rather than joined in later. Grouping by DespatchID and InvoiceTypeId,
				' with the type fixed by the WHERE, yields at most one row per despatch. For
				' example, a despatch whose sales invoice has two approval rows still gives one
				' CTE row, so the left join below cannot duplicate list rows. SalesInvioceID is
				' the SalesInvoice column name as written in these queries.
				approvalCTE = String.Format("WITH CTE_Approval AS (
					SELECT
Despatch.DespatchID,
InvoiceApproval.InvoiceTypeId
				    FROM
Despatch
INNER JOIN SalesInvoice ON Despatch.DespatchID = SalesInvoice.DespatchID
INNER JOIN InvoiceApproval ON SalesInvoice.SalesInvioceID = InvoiceApproval.InvoiceId
WHERE
(InvoiceApproval.InvoiceTypeId = {0})
GROUP BY
Despatch.DespatchID,
InvoiceApproval.InvoiceTypeId)", CInt(InvoiceType.InvoiceTypeIndex.SalesInvoice))

				' The CAST to bit makes Approved a Boolean column in the DataTable instead of an
				' integer. The column exists only when the sales invoice configuration opens and
				' requires approval, so readers of the table must check that it is there.
				approvedColumn = ", CAST((CASE WHEN CTE_Approval.DespatchID IS NULL THEN 0 ELSE 1 END) AS bit) AS Approved"
				' A left join keeps despatches that have no approval. For them
				' CTE_Approval.DespatchID is NULL and Approved comes out as 0.
				approvedJoin = " LEFT OUTER JOIN CTE_Approval ON vw_OrderDespatchList.DespatchID = CTE_Approval.DespatchID"

			End If
		End If


		' The OrderDate expression strips the time of day. DATEDIFF counts whole days since day 0
		' and DATEADD adds them back to day 0, so a value at 14:30 comes back as midnight of the
		' same day. Produce is selected as an empty string; the produce step after the query runs
		' only when ShowOrderedProduceInList is set. TruckLoadNumber, ChepDocketNumber and
		' InvoiceEmailed come back under the aliases Truck Load, ChepDocketNo and Emailed, so the
		' result table has no columns under those FieldNames values.
		selectStatement =
 approvalCTE & "SELECT  dbo.vw_OrderDespatchList.OrderID, dbo.vw_OrderDespatchList.Comment, dbo.vw_OrderDespatchList.OrderNumber, dbo.vw_OrderDespatchList.DespatchID, dbo.vw_OrderDespatchList.DespatchRef, dbo.vw_OrderDespatchList.PONumber, DATEADD(dd, 0, DATEDIFF(dd, 0, dbo.vw_OrderDespatchList.OrderDate)) AS [OrderDate], dbo.vw_OrderDespatchList.RequiredDate, dbo.vw_OrderDespatchList.Priced, dbo.vw_OrderDespatchList.CustomerID, dbo.vw_OrderDespatchList.CustomerCode, dbo.vw_OrderDespatchList.CustomerDescription, dbo.vw_OrderDespatchList.OrderTypeID, dbo.vw_OrderDespatchList.OrderTypeDescription, dbo.vw_OrderDespatchList.OrderStatusID, dbo.vw_OrderDespatchList.OrderStatusDescription, dbo.vw_OrderDespatchList.DestinationFacilityId, dbo.vw_OrderDespatchList.DestinationFacility, dbo.vw_OrderDespatchList.PromotionId, dbo.vw_OrderDespatchList.PromotionCode, dbo.vw_OrderDespatchList.DespatchDate, dbo.vw_OrderDespatchList.Exported, dbo.vw_OrderDespatchList.EstimatedArrivalDate, dbo.vw_OrderDespatchList.SentToAccounts, dbo.vw_OrderDespatchList.LoadingComplete, dbo.vw_OrderDespatchList.TruckLoadNumber AS [Truck Load], dbo.vw_OrderDespatchList.TransportCompanyId, dbo.vw_OrderDespatchList.TransportCompanyCode, dbo.vw_OrderDespatchList.SourceFacilityId, dbo.vw_OrderDespatchList.SourceFacility, dbo.vw_OrderDespatchList.AccountPaid" & allocatedPalletsColumn & ", dbo.vw_OrderDespatchList.[Dispatched Pallets], dbo.vw_OrderDespatchList.[Custom Order Number], dbo.vw_OrderDespatchList.DeletedDate, dbo.vw_OrderDespatchList.MarketerId, dbo.vw_OrderDespatchList.MarketerDescription, dbo.vw_OrderDespatchList.Invoiced, dbo.vw_OrderDespatchList.FreighEdiExported, dbo.vw_OrderDespatchList.Revised, dbo.vw_OrderDespatchList.ChargeableFreight, dbo.vw_OrderDespatchList.InProgress, dbo.vw_OrderDespatchList.ExportCustomer, dbo.vw_OrderDespatchList.InspectionDate, dbo.vw_OrderDespatchList.RequiresDOC, dbo.vw_OrderDespatchList.CutOff, dbo.vw_OrderDespatchList.MarketStoreExported, dbo.vw_OrderDespatchList.Market, dbo.vw_OrderDespatchList.ContainerNumber, dbo.vw_OrderDespatchList.ChepDocketNumber as ChepDocketNo, dbo.vw_OrderDespatchList.Docket2, dbo.vw_OrderDespatchList.Docket3, dbo.vw_OrderDespatchList.InvoiceEmailed as Emailed, dbo.vw_OrderDespatchList.Trader, dbo.vw_OrderDespatchList.ASNSent, dbo.vw_OrderDespatchList.Trade, dbo.vw_OrderDespatchList.PackagingExported, dbo.vw_OrderDespatchList.DeliveryDocketNumber, dbo.vw_OrderDespatchList.Truck, dbo.vw_OrderDespatchList.Driver, dbo.vw_OrderDespatchList.[Supplier Module], dbo.vw_OrderDespatchList.Planting, dbo.vw_OrderDespatchList.[Shipment Type], dbo.vw_OrderDespatchList.[Order Destination Port], dbo.vw_OrderDespatchList.[Order Load Port], dbo.vw_OrderDespatchList.[Shipping Company], dbo.vw_OrderDespatchList.Vessel, dbo.vw_OrderDespatchList.Voyage, dbo.vw_OrderDespatchList.[Order Booking Ref No], dbo.vw_OrderDespatchList.[Container Release No], dbo.vw_OrderDespatchList.[Document Cut Off], dbo.vw_OrderDespatchList.[Order Temperature Setting], dbo.vw_OrderDespatchList.[Order Vent Setting], dbo.vw_OrderDespatchList.[Feeder Booking Ref No], dbo.vw_OrderDespatchList.[Feeder Vessel Name], dbo.vw_OrderDespatchList.[Feeder Shipping Company], dbo.vw_OrderDespatchList.[Feeder Voyage], dbo.vw_OrderDespatchList.[Container Depot], dbo.vw_OrderDespatchList.[Waybill Number], dbo.vw_OrderDespatchList.[Despatch Container Type], dbo.vw_OrderDespatchList.[Seal Number], dbo.vw_OrderDespatchList.[Temp Recorder 1], dbo.vw_OrderDespatchList.[Temp Recorder 2], dbo.vw_OrderDespatchList.[Est Departure Date], dbo.vw_OrderDespatchList.[Gross Weight], dbo.vw_OrderDespatchList.[Container Tare Weight], dbo.vw_OrderDespatchList.[Despatch Destination Port], dbo.vw_OrderDespatchList.[Despatch Temperature Setting], dbo.vw_OrderDespatchList.[Despatch Vent Setting], dbo.vw_OrderDespatchList.[Despatch Humidity Setting], dbo.vw_OrderDespatchList.[USDA Seal Number], dbo.vw_OrderDespatchList.[USDA Cert Number], dbo.vw_OrderDespatchList.[Solicitation Item], dbo.vw_OrderDespatchList.[Solicitation Number], dbo.vw_OrderDespatchList.[Solicitation Description], dbo.vw_OrderDespatchList.[Min Temp Max Temp], dbo.vw_OrderDespatchList.[Despatch Booking Ref No], dbo.vw_OrderDespatchList.[Pallets At Front], dbo.vw_OrderDespatchList.ExportPermitNumber, '' AS Produce" & approvedColumn & " FROM vw_OrderDespatchList" & approvedJoin


		' Tests the same local as allocatedPalletsColumn, so within one call the extra column and
		' the view swap are either both applied or both skipped.
		If useAllocatedPalletStatus Then

			' The swap is a plain substring replace, so every occurrence of the view name changes.
			' That covers the dbo-qualified column references, the FROM clause, the approval join
			' and the [Allocated Pallets] column. It must run after allocatedPalletsColumn,
			' approvedColumn and approvedJoin have been concatenated in; otherwise those pieces
			' would still name the original view while the FROM clause no longer does.
			selectStatement = selectStatement.Replace(TABLE_NAME, "vw_OrderDespatchAllocatedList")
			' Where the filter text carries the view name, it has to change in step with the
			' select. A reference left on vw_OrderDespatchList would match no table in the
			' rewritten FROM clause.
			whereStatement = whereStatement.Replace(TABLE_NAME, "vw_OrderDespatchAllocatedList")

		End If

		' Filled inside the Using block and returned after it. The command is disposed at End
		' Using, but the DataTable has already been filled by then and stays usable.
		Dim resultTable As DataTable

		' The Try covers command creation, execution and the produce step. The select text, the
		' where text, the invoice configuration and both registry reads before this point sit
		' outside it, so failures there are not rewrapped.
		Try

			' Execute the command
			Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatement, whereStatement, columnFilterExpression, commandTimeOut)
				' Uses the same transaction as CreateCommand, so building the command and running
				' it are both tied to the transaction given to the constructor.
				resultTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
			End Using

			' The produce step works on the already filled table. When the setting is off, every
			' row keeps the empty Produce value from the select.
			If Registry.AppReg(mSysArgs).ShowOrderedProduceInList Then
				' This lookup object is constructed with Nothing as its transaction, not with
				' mdbTransaction, whichever transaction this instance holds.
				Dim orderProduceCodes As New vw_OrderProduceCodes(mSysArgs, Nothing)

				' Produce values are matched to result rows through the DespatchID column, so that
				' column must stay in the select.
				Dim keyFieldMap As Tuple(Of String, String, Type) = orderProduceCodes.GetKeyFieldnameMap("DespatchID")

				' {"Produce"} names the column already present in the select as an empty string.
				' The ListAsDataTable method of vw_OrderProduceCodes is handed over as a delegate
				' and is not called directly here.
				Util.AddCsvColumnsToDatatable(resultTable, keyFieldMap, orderProduceCodes.GetFieldnameLookupDictionary({"Produce"}), New Util.RelationValuesLookup(AddressOf orderProduceCodes.ListAsDataTable))
			End If


			' Return the result of the search
			Return resultTable

		Catch ex As Exception
			' Callers receive a plain Exception carrying only the message. The original exception
			' type, inner exception and stack trace are not passed on, so callers cannot catch a
			' database exception type from this method.
			Throw New Exception(ex.Message)
		End Try

	End Function

	''' <summary>
	''' Whatever transaction is given here is passed to every command this instance creates and
	''' executes.
	''' </summary>
	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

		' Stored as given with no check. Every later call reads these system arguments, so the
		' object must be built with valid ones before any list method runs.
		mSysArgs = sysArgs
		' Stored as given. How a Nothing transaction is handled is decided by CreateCommand and
		' ExecuteDataTable, not here.
		mdbTransaction = transaction

	End Sub

	''' <summary>
	''' Lists despatches for bulk invoice finalising, each with its sales invoice id or -1. No
	''' approval, allocated view or produce handling applies here.
	''' </summary>
	Public Function ListAsDataTableForBulkFinalise(ByVal filterArgs As IFilterArguments) As DataTable

		' Empty, so no column filter expression is applied to this list either.
		Dim columnFilterExpression As String = String.Empty
		' Sits in the CreateCommand position where ListAsDataTableTouchOrders passes its GROUP BY
		' text. Here it is empty, so no grouping is added and a despatch with several invoices
		' keeps one row per invoice.
		Dim commandTimeOut As String = String.Empty

		' The left join keeps despatches without a sales invoice, and ISNULL gives them
		' SalesInvoiceId -1, so that column holds no NULLs. A despatch with more than one
		' SalesInvoice row appears once per invoice. The text ends with a new line so whatever
		' follows starts on its own line.
		Dim selectStatement As String =
 "SELECT dbo.vw_OrderDespatchList.DespatchId, dbo.vw_OrderDespatchList.DespatchRef, dbo.vw_OrderDespatchList.OrderNumber, " &
	"dbo.vw_OrderDespatchList.PONumber, dbo.vw_OrderDespatchList.OrderStatusDescription, dbo.vw_OrderDespatchList.OrderDate, " &
	"dbo.vw_OrderDespatchList.CustomerDescription, dbo.vw_OrderDespatchList.DestinationFacility, dbo.vw_OrderDespatchList.SourceFacility, " &
	"dbo.vw_OrderDespatchList.DespatchDate, dbo.vw_OrderDespatchList.EstimatedArrivalDate, dbo.vw_OrderDespatchList.TransportCompanyCode, " &
	"dbo.vw_OrderDespatchList.RequiredDate, dbo.vw_OrderDespatchList.Priced, dbo.vw_OrderDespatchList.EnableSiteToSiteTransfers, " &
	"dbo.vw_OrderDespatchList.MarketerId, dbo.vw_OrderDespatchList.MarketerDescription, dbo.vw_OrderDespatchList.GardeLinRequestId, " &
			 String.Format("dbo.vw_OrderDespatchList.OrderTypeId, ISNULL(SalesInvoice.{0}, -1) AS SalesInvoiceId", "SalesInvioceID") & " FROM " & "dbo.vw_OrderDespatchList" & vbNewLine &
			 $"LEFT OUTER JOIN SalesInvoice ON SalesInvoice.DespatchId = vw_OrderDespatchList.DespatchId" & vbNewLine

		' build the where clause
		Dim whereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		' Assigned inside the Using block, then returned from inside the Try.
		Dim resultTable As DataTable

		' The select and where text are built before this Try. An exception from
		' CreateWhereFromArrayList therefore reaches the caller with its original type, while
		' failures inside the Try arrive as a plain Exception.
		Try

			' Execute the command
			Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatement, whereStatement, columnFilterExpression, commandTimeOut)
				' The command and the execution both use the instance transaction, as in the other
				' list methods.
				resultTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
			End Using

			' Return the result of the search
			Return resultTable

		Catch ex As Exception
			' Same rethrow as in ListAsDataTable: only the message survives.
			Throw New Exception(ex.Message)
		End Try

	End Function

	''' <summary>
	''' Lists despatches for document selection with a short fixed column set. No approval,
	''' allocated view or produce handling applies here.
	''' </summary>
	Public Function ListAsDataTableForDoi(ByVal filterArgs As IFilterArguments) As DataTable

		' Empty, as in the other list methods, so the filters alone shape the rows.
		Dim columnFilterExpression As String = String.Empty
		' Empty here, so nothing is appended after the where text in the position that the
		' touch-orders list uses for GROUP BY.
		Dim commandTimeOut As String = String.Empty

		' Selected is a Boolean column, false on every row, for the caller to set. It is computed
		' in the query, not read from the view.
		Dim selectStatement As String =
 "SELECT dbo.vw_OrderDespatchList.DespatchID, CAST(0 AS BIT) AS Selected, dbo.vw_OrderDespatchList.DespatchRef, dbo.vw_OrderDespatchList.OrderNumber, dbo.vw_OrderDespatchList.PONumber, dbo.vw_OrderDespatchList.OrderDate, dbo.vw_OrderDespatchList.DespatchDate, dbo.vw_OrderDespatchList.CustomerDescription, dbo.vw_OrderDespatchList.SourceFacilityDescription, dbo.vw_OrderDespatchList.OrderTypeDescription, dbo.vw_OrderDespatchList.OrderStatusDescription FROM dbo.vw_OrderDespatchList"

		' build the where clause
		Dim whereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		' Holds the table returned from inside the Try. The caller can set the Selected column
		' freely, because nothing in this class reads it back.
		Dim resultTable As DataTable

		' Only command creation and execution are inside the Try. The fixed select text and the
		' where text are built before it.
		Try

			' Execute the command
			Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatement, whereStatement, columnFilterExpression, commandTimeOut)
				' Returns columns in select order, starting with DespatchID and Selected. Unlike
				' the main list, this one includes SourceFacilityDescription and has no allocated
				' view swap.
				resultTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
			End Using

			' Return the result of the search
			Return resultTable

		Catch ex As Exception
			' Same rethrow as in ListAsDataTable: only the message survives.
			Throw New Exception(ex.Message)
		End Try

	End Function

	''' <summary>
	''' Lists orders for touch-screen picking, one row per distinct set of grouped values. With
	''' wholeBird set, only orders containing at least one WHOLE product group line are returned.
	''' </summary>
	Public Function ListAsDataTableTouchOrders(ByVal filterArgs As IFilterArguments, ByVal wholeBird As Boolean) As DataTable

		' Empty, as in every list method of this class.
		Dim columnFilterExpression As String = String.Empty
		' Holds GROUP BY text, not an ORDER BY clause. It goes in the last CreateCommand position,
		' which the other list methods fill with an empty commandTimeOut.
		Dim orderBy As String = String.Empty

		' WholeBird_CTE counts, per order, the order lines whose product belongs to the group
		' coded WHOLE. An order with three such lines gets 3; an order with none gets no CTE row
		' at all. The tabs and spaces are only layout inside the SQL text.
		' vw_OrderDespatchList.OrderID has to stay qualified in the select because the CTE also
		' has an OrderID column; the other selected names do not exist in the CTE.
		Dim selectStatement As String =
"WITH WholeBird_CTE (OrderID, WholeBird) AS ( " & " " &
	vbTab & "SELECT        OrderLine.OrderID, COUNT(ProductGroup.ProductGroupID) AS WholeBird" & " " &
		vbTab & vbTab & "FROM OrderLine INNER JOIN" & " " &
								  vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " Product ON OrderLine.ProductID = Product.ProductId INNER JOIN" & " " &
								  vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " ProductGroup ON Product.ProductGroupID = ProductGroup.ProductGroupID" & " " &
		vbTab & vbTab & "WHERE (ProductGroup.ProductGroupCode = 'WHOLE')" & " " &
		vbTab & vbTab & "GROUP BY OrderLine.OrderID" & " " &
")" &
"SELECT vw_OrderDespatchList.OrderID, Comment, OrderNumber, PONumber, DATEADD(dd, 0, DATEDIFF(dd, 0, OrderDate)) AS OrderDate, RequiredDate, CustomerID, CustomerDescription, " &
	"OrderStatusID, OrderStatusDescription, ExportCustomer, MAX(TransportCompanyCode) AS TransportCompanyCode, CutsComplete, WholesComplete, RegionCode As Region " &
	"FROM vw_OrderDespatchList LEFT OUTER JOIN WholeBird_CTE ON WholeBird_CTE.OrderID = vw_OrderDespatchList.OrderID"

		' build the where clause
		Dim whereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		' Whole bird
		If wholeBird Then
			' When no where clause came back from the filters, the whole-bird condition has to
			' supply its own WHERE. Otherwise it is appended to the existing clause with AND, and
			' the leading space keeps it apart from the previous text.
			If String.IsNullOrEmpty(whereStatement) Then
				' Orders with no WHOLE lines get NULL from the left join, which ISNULL reads as 0.
				' Only orders with at least one WHOLE line pass this test.
				whereStatement = " WHERE (ISNULL(WholeBird_CTE.WholeBird, 0) > 0)"
			Else
				' Adds the whole-bird test to whatever clause text came back from the filters.
				' Suppose that text is T: the result is T followed by " AND
				' (ISNULL(WholeBird_CTE.WholeBird, 0) > 0)". The condition names WholeBird_CTE,
				' which only this method's WITH defines.
				whereStatement &= " AND (ISNULL(WholeBird_CTE.WholeBird, 0) > 0)"
			End If
		End If

		' Every non-aggregated selected column must appear here, or SQL Server rejects the query.
		' That includes the OrderDate expression, written the same way as in the select. A column
		' added to the select needs adding here too. WholeBird is grouped but not selected, which
		' SQL Server allows. TransportCompanyCode is the only aggregate, so rows for an order that
		' differ only in transport code collapse into one row showing the greatest code.
		orderBy = " GROUP BY vw_OrderDespatchList.OrderID, Comment, OrderNumber, PONumber, DATEADD(dd, 0, DATEDIFF(dd, 0, OrderDate)) , RequiredDate, CustomerID, CustomerDescription, " &
	"OrderStatusID, OrderStatusDescription, ExportCustomer, WholeBird, CutsComplete, WholesComplete, RegionCode"

		' Returned from inside the Try. Because of the GROUP BY it holds one row per distinct
		' combination of the grouped columns, not one row per despatch.
		Dim resultTable As DataTable

		' The CTE text, the where text and the GROUP BY are all built before this Try, so only
		' failures in creating or running the command are rewrapped.
		Try

			' Execute the command
			Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatement, whereStatement, columnFilterExpression, orderBy)
				' Executed under the same transaction as the other list methods. The result has a
				' Region column, taken from RegionCode, and a single TransportCompanyCode per
				' group.
				resultTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
			End Using

			' Return the result of the search
			Return resultTable

		Catch ex As Exception
			' Same rethrow as in ListAsDataTable: only the message survives.
			Throw New Exception(ex.Message)
		End Try

	End Function

#End Region

#Region "CustomFilterArguments Class"

	''' <summary>
	''' Arguments class for filtering the VwOrderDespatchList class
	''' </summary>
	''' <remarks></remarks>
	Public Class FilterArguments

		Inherits BaseFilterArguments

		''' <summary>
		''' RadPropertyKey pairs TABLE_NAME with FieldNames.OrderId, the same pair that the getter
		''' and setter below use. OrderId is the only property in this class that carries these
		''' attributes.
		''' </summary>
		<RadPropertyKey(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.OrderId)>
		<DisplayName("False")>
		Public Property OrderId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				' Reads back the value recorded under TABLE_NAME and OrderID, with Nothing as the
				' third argument. What comes back when no filter was set is decided by
				' BaseFilterArguments.
				Return GetFilterValue(Of Int32)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.OrderId, Nothing)
			End Get
			Set(value As Int32)
				' Records an Int32 filter on OrderID with the given operator. For example, setting
				' OrderId(">") = 100 records the operator ">" and the value 100, while the plain
				' form records "=".
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.OrderId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Write-only. The list filters the same OrderID column as OrderId, and this class never
		''' reads it back.
		''' </summary>
		Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(value As List(Of Int32))
				' Passes the list together with two extra "OrderIds" strings. The OrderIds name
				' appears in both extra positions, which the OrderId setter does not use. It is
				' the same OrderID column, so a single value and a list both narrow that one
				' column.
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.OrderId, DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
			End Set
		End Property
		''' <summary>
		''' Reads and writes a string filter on the view's Comment column under the usual table key.
		''' </summary>
		Public Property Comment(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.Comment, Nothing)
			End Get
			Set(value As String)
				' String filters use DbType.AnsiString, so their values are sent as non-Unicode
				' parameters.
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.Comment, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A text filter on OrderNumber. The arithOperator argument defaults to "=", so a plain set
		''' is an equality match.
		''' </summary>
		Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.OrderNumber, Nothing)
			End Get
			Set(value As String)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.OrderNumber, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' DespatchID is the column that ListAsDataTable also uses to join produce values and
		''' approval rows, so filtering it narrows those joins as well.
		''' </summary>
		Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return GetFilterValue(Of Int32)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.DespatchId, Nothing)
			End Get
			Set(value As Int32)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.DespatchId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A list filter on DespatchID, passing "DespatchIds" twice in the same way as the other
		''' list properties.
		''' </summary>
		Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(value As List(Of Int32))
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.DespatchId, DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
			End Set
		End Property
		''' <summary>
		''' A string filter on DespatchRef, sent as an AnsiString parameter like the other string
		''' filters.
		''' </summary>
		Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.DespatchRef, Nothing)
			End Get
			Set(value As String)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.DespatchRef, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' The member name is PoNumber but the column is PONumber. Both the FieldNames constant and
		''' GetPropertysFieldName map the first to the second.
		''' </summary>
		Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.PoNumber, Nothing)
			End Get
			Set(value As String)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.PoNumber, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' The filter is recorded against the view column OrderDate. The time-of-day stripping is
		''' done only in the select lists of ListAsDataTable and the touch-orders list, not in this
		''' filter.
		''' </summary>
		Public Property OrderDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.OrderDate, Nothing)
			End Get
			Set(value As DateTime)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.OrderDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Records a from/to pair on OrderDate through SetDateRange. No operator is taken, and this
		''' method does not check that fromDate comes before toDate.
		''' </summary>
		Public Sub OrderDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.OrderDate, fromDate, toDate)
		End Sub
		''' <summary>
		''' A DateTime filter on RequiredDate. Unlike OrderDate, the list methods select this column
		''' as stored, without stripping the time.
		''' </summary>
		Public Property RequiredDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.RequiredDate, Nothing)
			End Get
			Set(value As DateTime)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.RequiredDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A from/to range on RequiredDate. The range check itself is left to SetDateRange.
		''' </summary>
		Public Sub RequiredDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.RequiredDate, fromDate, toDate)
		End Sub
		''' <summary>
		''' A Boolean filter on Priced. The arithOperator argument is still accepted, although a
		''' Boolean value is normally compared with the default "=".
		''' </summary>
		Public Property Priced(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.Priced, Nothing)
			End Get
			Set(value As Boolean)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.Priced, DbType.Boolean, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' An Int32 filter on CustomerID. The member name ends in "Id" while the column ends in
		''' "ID".
		''' </summary>
		Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return GetFilterValue(Of Int32)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.CustomerId, Nothing)
			End Get
			Set(value As Int32)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.CustomerId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A list filter on CustomerID, passing "CustomerIds" in both extra positions.
		''' </summary>
		Public WriteOnly Property CustomerIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(value As List(Of Int32))
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.CustomerId, DbType.Int32, value, arithOperator, "CustomerIds", "CustomerIds")
			End Set
		End Property
		''' <summary>
		''' A string filter on CustomerDescription, a column that all four list methods select.
		''' </summary>
		Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.CustomerDescription, Nothing)
			End Get
			Set(value As String)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.CustomerDescription, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' An Int32 filter on OrderTypeID. The bulk finalise select spells the column OrderTypeId,
		''' while this filter uses FieldNames.OrderTypeId, "OrderTypeID".
		''' </summary>
		Public Property OrderTypeId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return GetFilterValue(Of Int32)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.OrderTypeId, Nothing)
			End Get
			Set(value As Int32)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.OrderTypeId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A list filter on OrderTypeID with the shared "OrderTypeIds" name passed twice.
		''' </summary>
		Public WriteOnly Property OrderTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(value As List(Of Int32))
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.OrderTypeId, DbType.Int32, value, arithOperator, "OrderTypeIds", "OrderTypeIds")
			End Set
		End Property
		''' <summary>
		''' A string filter on OrderTypeDescription, which both ListAsDataTable and the document
		''' list select.
		''' </summary>
		Public Property OrderTypeDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.OrderTypeDescription, Nothing)
			End Get
			Set(value As String)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.OrderTypeDescription, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' An Int32 filter on OrderStatusID, a column that ListAsDataTable and the touch-orders
		''' list also return.
		''' </summary>
		Public Property OrderStatusId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return GetFilterValue(Of Int32)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.OrderStatusId, Nothing)
			End Get
			Set(value As Int32)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.OrderStatusId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A list filter on OrderStatusID, using the same pattern as the other plural properties.
		''' </summary>
		Public WriteOnly Property OrderStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(value As List(Of Int32))
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.OrderStatusId, DbType.Int32, value, arithOperator, "OrderStatusIds", "OrderStatusIds")
			End Set
		End Property
		''' <summary>
		''' A string filter on OrderStatusDescription, which every list method in this class
		''' selects.
		''' </summary>
		Public Property OrderStatusDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.OrderStatusDescription, Nothing)
			End Get
			Set(value As String)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.OrderStatusDescription, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' The column name, "Custom Order Number", contains spaces. The select in ListAsDataTable
		''' writes it in brackets.
		''' </summary>
		Public Property CustomOrderNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.CustomOrderNumber, Nothing)
			End Get
			Set(value As String)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.CustomOrderNumber, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' An Int32 filter on DestinationFacilityId.
		''' </summary>
		Public Property DestinationFacilityId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return GetFilterValue(Of Int32)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.DestinationFacilityId, Nothing)
			End Get
			Set(value As Int32)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.DestinationFacilityId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A list filter on DestinationFacilityId, passing "DestinationFacilityIds" twice.
		''' </summary>
		Public WriteOnly Property DestinationFacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(value As List(Of Int32))
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.DestinationFacilityId, DbType.Int32, value, arithOperator, "DestinationFacilityIds", "DestinationFacilityIds")
			End Set
		End Property
		''' <summary>
		''' A string filter on DestinationFacility, which ListAsDataTable and the bulk finalise list
		''' select.
		''' </summary>
		Public Property DestinationFacility(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.DestinationFacility, Nothing)
			End Get
			Set(value As String)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.DestinationFacility, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' An Int32 filter on PromotionId.
		''' </summary>
		Public Property PromotionId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return GetFilterValue(Of Int32)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.PromotionId, Nothing)
			End Get
			Set(value As Int32)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.PromotionId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A list filter on PromotionId, following the shared plural pattern.
		''' </summary>
		Public WriteOnly Property PromotionIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(value As List(Of Int32))
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.PromotionId, DbType.Int32, value, arithOperator, "PromotionIds", "PromotionIds")
			End Set
		End Property
		''' <summary>
		''' A string filter on PromotionCode.
		''' </summary>
		Public Property PromotionCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.PromotionCode, Nothing)
			End Get
			Set(value As String)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.PromotionCode, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A DateTime filter on DespatchDate, which ListAsDataTable, the bulk finalise list and the
		''' document list all select.
		''' </summary>
		Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.DespatchDate, Nothing)
			End Get
			Set(value As DateTime)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.DespatchDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A from/to range on DespatchDate, passed unchanged to SetDateRange.
		''' </summary>
		Public Sub DespatchDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.DespatchDate, fromDate, toDate)
		End Sub
		''' <summary>
		''' A Boolean filter on Exported.
		''' </summary>
		Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.Exported, Nothing)
			End Get
			Set(value As Boolean)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.Exported, DbType.Boolean, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A DateTime filter on EstimatedArrivalDate.
		''' </summary>
		Public Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.EstimatedArrivalDate, Nothing)
			End Get
			Set(value As DateTime)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.EstimatedArrivalDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A from/to range on EstimatedArrivalDate through SetDateRange.
		''' </summary>
		Public Sub EstimatedArrivalDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.EstimatedArrivalDate, fromDate, toDate)
		End Sub
		''' <summary>
		''' A Boolean filter on SentToAccounts.
		''' </summary>
		Public Property SentToAccounts(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.SentToAccounts, Nothing)
			End Get
			Set(value As Boolean)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.SentToAccounts, DbType.Boolean, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A Boolean filter on LoadingComplete.
		''' </summary>
		Public Property LoadingComplete(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.LoadingComplete, Nothing)
			End Get
			Set(value As Boolean)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.LoadingComplete, DbType.Boolean, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' An Int32 filter on TransportCompanyId. In the touch-orders list only the code column
		''' appears, aggregated with MAX.
		''' </summary>
		Public Property TransportCompanyId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return GetFilterValue(Of Int32)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.TransportCompanyId, Nothing)
			End Get
			Set(value As Int32)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.TransportCompanyId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A list filter on TransportCompanyId.
		''' </summary>
		Public WriteOnly Property TransportCompanyIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(value As List(Of Int32))
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.TransportCompanyId, DbType.Int32, value, arithOperator, "TransportCompanyIds", "TransportCompanyIds")
			End Set
		End Property
		''' <summary>
		''' The touch-orders list returns the MAX of this column per group. A filter here removes
		''' rows before that aggregate is taken.
		''' </summary>
		Public Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.TransportCompanyCode, Nothing)
			End Get
			Set(value As String)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.TransportCompanyCode, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' An Int32 filter on SourceFacilityId.
		''' </summary>
		Public Property SourceFacilityId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return GetFilterValue(Of Int32)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.SourceFacilityId, Nothing)
			End Get
			Set(value As Int32)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.SourceFacilityId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A list filter on SourceFacilityId.
		''' </summary>
		Public WriteOnly Property SourceFacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(value As List(Of Int32))
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.SourceFacilityId, DbType.Int32, value, arithOperator, "SourceFacilityIds", "SourceFacilityIds")
			End Set
		End Property
		''' <summary>
		''' A string filter on SourceFacility.
		''' </summary>
		Public Property SourceFacility(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.SourceFacility, Nothing)
			End Get
			Set(value As String)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.SourceFacility, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' ListAsDataTableForDoi selects SourceFacilityDescription, but ListAsDataTable selects
		''' SourceFacility instead. This filter can narrow either list, whichever column it returns.
		''' </summary>
		Public Property SourceFacilityDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.SourceFacilityDescription, Nothing)
			End Get
			Set(value As String)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.SourceFacilityDescription, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A Boolean filter on AccountPaid. In the ListAsDataTable select the optional [Allocated
		''' Pallets] column follows this column.
		''' </summary>
		Public Property AccountPaid(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.AccountPaid, Nothing)
			End Get
			Set(value As Boolean)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.AccountPaid, DbType.Boolean, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' The column name, "Dispatched Pallets", contains a space. When the allocated view is
		''' used, the where text that names the view is rewritten in ListAsDataTable before the
		''' query runs.
		''' </summary>
		Public Property DispatchedPallets(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return GetFilterValue(Of Int32)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.DispatchedPallets, Nothing)
			End Get
			Set(value As Int32)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.DispatchedPallets, DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A DateTime filter on DeletedDate. The rows are not filtered on this column unless a
		''' caller sets it.
		''' </summary>
		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.DeletedDate, Nothing)
			End Get
			Set(value As DateTime)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A from/to range on DeletedDate through SetDateRange.
		''' </summary>
		Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.DeletedDate, fromDate, toDate)
		End Sub
		''' <summary>
		''' An Int32 filter on MarketerId.
		''' </summary>
		Public Property MarketerId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return GetFilterValue(Of Int32)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.MarketerId, Nothing)
			End Get
			Set(value As Int32)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.MarketerId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A list filter on MarketerId.
		''' </summary>
		Public WriteOnly Property MarketerIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(value As List(Of Int32))
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.MarketerId, DbType.Int32, value, arithOperator, "MarketerIds", "MarketerIds")
			End Set
		End Property
		''' <summary>
		''' A string filter on MarketerDescription, selected by ListAsDataTable and the bulk
		''' finalise list.
		''' </summary>
		Public Property MarketerDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.MarketerDescription, Nothing)
			End Get
			Set(value As String)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.MarketerDescription, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A Boolean filter on Invoiced.
		''' </summary>
		Public Property Invoiced(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.Invoiced, Nothing)
			End Get
			Set(value As Boolean)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.Invoiced, DbType.Boolean, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A Boolean filter on FreighEdiExported. Both the member name and the column name use this
		''' exact spelling.
		''' </summary>
		Public Property FreighEdiExported(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.FreighEdiExported, Nothing)
			End Get
			Set(value As Boolean)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.FreighEdiExported, DbType.Boolean, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A Boolean filter on ChargeableFreight.
		''' </summary>
		Public Property ChargeableFreight(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.ChargeableFreight, Nothing)
			End Get
			Set(value As Boolean)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.ChargeableFreight, DbType.Boolean, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A Boolean filter on InProgress.
		''' </summary>
		Public Property InProgress(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.InProgress, Nothing)
			End Get
			Set(value As Boolean)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.InProgress, DbType.Boolean, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A Boolean filter on ExportCustomer. This column is among the grouped columns in the
		''' touch-orders list.
		''' </summary>
		Public Property ExportCustomer(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.ExportCustomer, Nothing)
			End Get
			Set(value As Boolean)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.ExportCustomer, DbType.Boolean, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A DateTime filter on InspectionDate.
		''' </summary>
		Public Property InspectionDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.InspectionDate, Nothing)
			End Get
			Set(value As DateTime)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.InspectionDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A from/to range on InspectionDate.
		''' </summary>
		Public Sub InspectionDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.InspectionDate, fromDate, toDate)
		End Sub
		''' <summary>
		''' The member name is RequiresDoc but the column is RequiresDOC. Both are kept in
		''' FieldNames and in GetPropertysFieldName.
		''' </summary>
		Public Property RequiresDoc(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.RequiresDoc, Nothing)
			End Get
			Set(value As Boolean)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.RequiresDoc, DbType.Boolean, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A DateTime filter on CutOff.
		''' </summary>
		Public Property CutOff(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.CutOff, Nothing)
			End Get
			Set(value As DateTime)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.CutOff, DbType.DateTime, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A from/to range on CutOff through SetDateRange.
		''' </summary>
		Public Sub CutOffRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.CutOff, fromDate, toDate)
		End Sub
		''' <summary>
		''' A Boolean filter on MarketStoreExported.
		''' </summary>
		Public Property MarketStoreExported(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.MarketStoreExported, Nothing)
			End Get
			Set(value As Boolean)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.MarketStoreExported, DbType.Boolean, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A string filter on ContainerNumber.
		''' </summary>
		Public Property ContainerNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.ContainerNumber, Nothing)
			End Get
			Set(value As String)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.ContainerNumber, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' This filter is recorded against the view column ChepDocketNumber, even though
		''' ListAsDataTable returns that column under another name.
		''' </summary>
		Public Property ChepDocketNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.ChepDocketNumber, Nothing)
			End Get
			Set(value As String)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.ChepDocketNumber, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A string filter on Market.
		''' </summary>
		Public Property Market(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.Market, Nothing)
			End Get
			Set(value As String)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.Market, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A Boolean filter recorded against the view column InvoiceEmailed, whatever name the main
		''' list gives the column in its result.
		''' </summary>
		Public Property InvoiceEmailed(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.InvoiceEmailed, Nothing)
			End Get
			Set(value As Boolean)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.InvoiceEmailed, DbType.Boolean, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' The bulk finalise list is the only list method here that selects
		''' EnableSiteToSiteTransfers. The other lists can still be filtered on it without returning
		''' the column.
		''' </summary>
		Public Property EnableSiteToSiteTransfers(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.EnableSiteToSiteTransfers, Nothing)
			End Get
			Set(value As Boolean)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.EnableSiteToSiteTransfers, DbType.Boolean, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' The bulk finalise list is the only list method here that selects GardeLinRequestId.
		''' </summary>
		Public Property GardeLinRequestId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return GetFilterValue(Of Int32)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.GardeLinRequestId, Nothing)
			End Get
			Set(value As Int32)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.GardeLinRequestId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A list filter on GardeLinRequestId, passing "GardeLinRequestIds" twice.
		''' </summary>
		Public WriteOnly Property GardeLinRequestIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(value As List(Of Int32))
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.GardeLinRequestId, DbType.Int32, value, arithOperator, "GardeLinRequestIds", "GardeLinRequestIds")
			End Set
		End Property
		''' <summary>
		''' A string filter on Trader.
		''' </summary>
		Public Property Trader(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.Trader, Nothing)
			End Get
			Set(value As String)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.Trader, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A string filter on Docket2.
		''' </summary>
		Public Property Docket2(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.Docket2, Nothing)
			End Get
			Set(value As String)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.Docket2, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A string filter on Docket3.
		''' </summary>
		Public Property Docket3(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.Docket3, Nothing)
			End Get
			Set(value As String)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.Docket3, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A Boolean filter on Revised.
		''' </summary>
		Public Property Revised(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.Revised, Nothing)
			End Get
			Set(value As Boolean)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.Revised, DbType.Boolean, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Filters on the view column TruckLoadNumber, which ListAsDataTable returns under the
		''' alias Truck Load.
		''' </summary>
		Public Property TruckLoadNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.TruckLoadNumber, Nothing)
			End Get
			Set(value As String)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.TruckLoadNumber, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' The touch-orders list is the only one that selects CutsComplete, where it is a grouped
		''' column.
		''' </summary>
		Public Property CutsComplete(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.CutsComplete, Nothing)
			End Get
			Set(value As Boolean)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.CutsComplete, DbType.Boolean, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' The touch-orders list is the only one that selects WholesComplete. It is not related to
		''' the WholeBird_CTE count.
		''' </summary>
		Public Property WholesComplete(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.WholesComplete, Nothing)
			End Get
			Set(value As Boolean)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.WholesComplete, DbType.Boolean, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' The member name is AsnSent but the column is ASNSent.
		''' </summary>
		Public Property AsnSent(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.AsnSent, Nothing)
			End Get
			Set(value As Boolean)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.AsnSent, DbType.Boolean, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A string filter on CustomerCode, which ListAsDataTable selects.
		''' </summary>
		Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.CustomerCode, Nothing)
			End Get
			Set(value As String)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.CustomerCode, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A Boolean filter on Trade.
		''' </summary>
		Public Property Trade(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.Trade, Nothing)
			End Get
			Set(value As Boolean)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.Trade, DbType.Boolean, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A Boolean filter on PackagingExported.
		''' </summary>
		Public Property PackagingExported(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.PackagingExported, Nothing)
			End Get
			Set(value As Boolean)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.PackagingExported, DbType.Boolean, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A string filter on DeliveryDocketNumber.
		''' </summary>
		Public Property DeliveryDocketNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.DeliveryDocketNumber, Nothing)
			End Get
			Set(value As String)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.DeliveryDocketNumber, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A string filter on Truck.
		''' </summary>
		Public Property Truck(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.Truck, Nothing)
			End Get
			Set(value As String)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.Truck, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A string filter on Driver.
		''' </summary>
		Public Property Driver(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.Driver, Nothing)
			End Get
			Set(value As String)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.Driver, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' No list method in this class selects SupplierModuleId, so this filter narrows rows
		''' without the column appearing in any result.
		''' </summary>
		Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return GetFilterValue(Of Int32)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.SupplierModuleId, Nothing)
			End Get
			Set(value As Int32)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A list filter on SupplierModuleId.
		''' </summary>
		Public WriteOnly Property SupplierModuleIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(value As List(Of Int32))
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
			End Set
		End Property
		''' <summary>
		''' No list method in this class selects DestinationPlantingId. The main list returns
		''' Planting instead.
		''' </summary>
		Public Property DestinationPlantingId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return GetFilterValue(Of Int32)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.DestinationPlantingId, Nothing)
			End Get
			Set(value As Int32)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.DestinationPlantingId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A list filter on DestinationPlantingId, passing "DestinationPlantingIds" twice.
		''' </summary>
		Public WriteOnly Property DestinationPlantingIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(value As List(Of Int32))
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.DestinationPlantingId, DbType.Int32, value, arithOperator, "DestinationPlantingIds", "DestinationPlantingIds")
			End Set
		End Property
		''' <summary>
		''' The column name, "Supplier Module", contains a space. ListAsDataTable brackets it in its
		''' select.
		''' </summary>
		Public Property SupplierModule(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.SupplierModule, Nothing)
			End Get
			Set(value As String)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.SupplierModule, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A string filter on Planting, which ListAsDataTable returns.
		''' </summary>
		Public Property Planting(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.Planting, Nothing)
			End Get
			Set(value As String)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.Planting, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' The touch-orders list returns this column as Region, while the filter still names
		''' RegionCode.
		''' </summary>
		Public Property RegionCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.RegionCode, Nothing)
			End Get
			Set(value As String)
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.RegionCode, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' A string filter on ExportPermitNumber, the last field in FieldNames.ToArray and in the
		''' column index enum.
		''' </summary>
		Public Property ExportPermitNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.ExportPermitNumber, Nothing)
			End Get
			Set(value As String)
				' Stored as AnsiString like the other text filters.
				SetFilter(vw_OrderDespatchList.TABLE_NAME, vw_OrderDespatchList.FieldNames.ExportPermitNumber, DbType.AnsiString, value, arithOperator)
			End Set
		End Property
	End Class

#End Region

#Region "FieldNames"

	''' <summary>
	''' Column names as they appear in the view. Custom Order Number, Dispatched Pallets and
	''' Supplier Module contain spaces and need brackets when written into SQL, as the select in
	''' ListAsDataTable does.
	''' </summary>
	Public Class FieldNames
		''' <summary>
		''' The member name is OrderId but the value is "OrderID". Filters, the column index enum
		''' and GetPropertysFieldName key on the member name and produce this value.
		''' </summary>
		Public Const OrderId As String = "OrderID"
		Public Const Comment As String = "Comment"
		Public Const OrderNumber As String = "OrderNumber"
		''' <summary>
		''' DespatchID is the key that the produce step of ListAsDataTable passes to
		''' GetKeyFieldnameMap as a literal.
		''' </summary>
		Public Const DespatchId As String = "DespatchID"
		Public Const DespatchRef As String = "DespatchRef"
		''' <summary>
		''' The member name PoNumber maps to the column PONumber.
		''' </summary>
		Public Const PoNumber As String = "PONumber"
		Public Const OrderDate As String = "OrderDate"
		Public Const RequiredDate As String = "RequiredDate"
		Public Const Priced As String = "Priced"
		Public Const CustomerId As String = "CustomerID"
		Public Const CustomerDescription As String = "CustomerDescription"
		Public Const OrderTypeId As String = "OrderTypeID"
		Public Const OrderTypeDescription As String = "OrderTypeDescription"
		Public Const OrderStatusId As String = "OrderStatusID"
		Public Const OrderStatusDescription As String = "OrderStatusDescription"
		''' <summary>
		''' A field with spaces, so any SQL built from this value needs brackets around it.
		''' </summary>
		Public Const CustomOrderNumber As String = "Custom Order Number"
		Public Const DestinationFacilityId As String = "DestinationFacilityId"
		Public Const DestinationFacility As String = "DestinationFacility"
		Public Const PromotionId As String = "PromotionId"
		Public Const PromotionCode As String = "PromotionCode"
		Public Const DespatchDate As String = "DespatchDate"
		Public Const Exported As String = "Exported"
		Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
		Public Const SentToAccounts As String = "SentToAccounts"
		Public Const LoadingComplete As String = "LoadingComplete"
		Public Const TransportCompanyId As String = "TransportCompanyId"
		Public Const TransportCompanyCode As String = "TransportCompanyCode"
		Public Const SourceFacilityId As String = "SourceFacilityId"
		Public Const SourceFacility As String = "SourceFacility"
		''' <summary>
		''' SourceFacilityDescription is selected only by the document list, whereas ListAsDataTable
		''' returns SourceFacility.
		''' </summary>
		Public Const SourceFacilityDescription As String = "SourceFacilityDescription"
		Public Const AccountPaid As String = "AccountPaid"
		''' <summary>
		''' Contains a space. ListAsDataTable selects it as [Dispatched Pallets].
		''' </summary>
		Public Const DispatchedPallets As String = "Dispatched Pallets"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const MarketerId As String = "MarketerId"
		Public Const MarketerDescription As String = "MarketerDescription"
		Public Const Invoiced As String = "Invoiced"
		Public Const FreighEdiExported As String = "FreighEdiExported"
		Public Const ChargeableFreight As String = "ChargeableFreight"
		Public Const InProgress As String = "InProgress"
		Public Const ExportCustomer As String = "ExportCustomer"
		Public Const InspectionDate As String = "InspectionDate"
		''' <summary>
		''' The value's capitals differ from the member name RequiresDoc.
		''' </summary>
		Public Const RequiresDoc As String = "RequiresDOC"
		Public Const CutOff As String = "CutOff"
		Public Const MarketStoreExported As String = "MarketStoreExported"
		Public Const ContainerNumber As String = "ContainerNumber"
		''' <summary>
		''' The view column name. ListAsDataTable returns it under an alias, so a DataTable lookup
		''' by this value on that result finds nothing.
		''' </summary>
		Public Const ChepDocketNumber As String = "ChepDocketNumber"
		Public Const Market As String = "Market"
		''' <summary>
		''' The view column name. ListAsDataTable returns it under an alias, like ChepDocketNumber.
		''' </summary>
		Public Const InvoiceEmailed As String = "InvoiceEmailed"
		Public Const EnableSiteToSiteTransfers As String = "EnableSiteToSiteTransfers"
		Public Const GardeLinRequestId As String = "GardeLinRequestId"
		Public Const Trader As String = "Trader"
		Public Const Docket2 As String = "Docket2"
		Public Const Docket3 As String = "Docket3"
		Public Const Revised As String = "Revised"
		''' <summary>
		''' The view column name. ListAsDataTable returns it as [Truck Load].
		''' </summary>
		Public Const TruckLoadNumber As String = "TruckLoadNumber"
		Public Const CutsComplete As String = "CutsComplete"
		Public Const WholesComplete As String = "WholesComplete"
		''' <summary>
		''' The member name is AsnSent and the value is ASNSent.
		''' </summary>
		Public Const AsnSent As String = "ASNSent"
		Public Const CustomerCode As String = "CustomerCode"
		Public Const Trade As String = "Trade"
		Public Const PackagingExported As String = "PackagingExported"
		Public Const DeliveryDocketNumber As String = "DeliveryDocketNumber"
		Public Const Truck As String = "Truck"
		Public Const Driver As String = "Driver"
		Public Const SupplierModuleId As String = "SupplierModuleId"
		Public Const DestinationPlantingId As String = "DestinationPlantingId"
		''' <summary>
		''' Contains a space and is bracketed in the ListAsDataTable select.
		''' </summary>
		Public Const SupplierModule As String = "Supplier Module"
		Public Const Planting As String = "Planting"
		''' <summary>
		''' The touch-orders select returns this column as Region.
		''' </summary>
		Public Const RegionCode As String = "RegionCode"
		''' <summary>
		''' The last field, at index 69 of ToArray and of ListAsDataTableColumnIndex.
		''' </summary>
		Public Const ExportPermitNumber As String = "ExportPermitNumber"

		Public Const OpenRecordSelect As String = _
 "SELECT  OrderID, Comment, OrderNumber, DespatchID, DespatchRef, PONumber, OrderDate, RequiredDate, Priced, CustomerID, " & _
	"CustomerDescription, OrderTypeID, OrderTypeDescription, OrderStatusID, OrderStatusDescription, Custom Order Number, " & _
	"DestinationFacilityId, DestinationFacility, PromotionId, PromotionCode, DespatchDate, Exported, EstimatedArrivalDate, " & _
	"SentToAccounts, LoadingComplete, TransportCompanyId, TransportCompanyCode, SourceFacilityId, SourceFacility, SourceFacilityDescription, " & _
	"AccountPaid, Dispatched Pallets, DeletedDate, MarketerId, MarketerDescription, Invoiced, FreighEdiExported, ChargeableFreight, " & _
	"InProgress, ExportCustomer, InspectionDate, RequiresDOC, CutOff, MarketStoreExported, ContainerNumber, ChepDocketNumber, " & _
	"Market, InvoiceEmailed, EnableSiteToSiteTransfers, GardeLinRequestId, Trader, Docket2, Docket3, Revised, TruckLoadNumber, " & _
	"CutsComplete, WholesComplete, ASNSent, CustomerCode, Trade, PackagingExported, DeliveryDocketNumber, Truck, Driver, SupplierModuleId, " & _
	"DestinationPlantingId, Supplier Module, Planting, RegionCode, ExportPermitNumber " & _
 "FROM dbo.vw_OrderDespatchList"

		''' <summary>
		''' The order here matches ListAsDataTableColumnIndex value for value. A field added to one
		''' must be added at the same position in the other.
		''' </summary>
		Public Shared Function ToArray() As String()
			' Builds a new array on every call, so a caller can change the returned array without
			' affecting later calls. It holds 70 names at indices 0 to 69, in the same order as
			' ListAsDataTableColumnIndex; for example, index 15 is "Custom Order Number".
			Return New String() {OrderId, Comment, OrderNumber, DespatchId, DespatchRef, PoNumber, OrderDate, RequiredDate, Priced,
			 CustomerId, CustomerDescription, OrderTypeId, OrderTypeDescription, OrderStatusId, OrderStatusDescription, CustomOrderNumber,
			 DestinationFacilityId, DestinationFacility, PromotionId, PromotionCode, DespatchDate, Exported, EstimatedArrivalDate, SentToAccounts,
			 LoadingComplete, TransportCompanyId, TransportCompanyCode, SourceFacilityId, SourceFacility, SourceFacilityDescription, AccountPaid,
			 DispatchedPallets, DeletedDate, MarketerId, MarketerDescription, Invoiced, FreighEdiExported, ChargeableFreight, InProgress,
			 ExportCustomer, InspectionDate, RequiresDoc, CutOff, MarketStoreExported, ContainerNumber, ChepDocketNumber, Market, InvoiceEmailed,
			 EnableSiteToSiteTransfers, GardeLinRequestId, Trader, Docket2, Docket3, Revised, TruckLoadNumber, CutsComplete, WholesComplete,
			 AsnSent, CustomerCode, Trade, PackagingExported, DeliveryDocketNumber, Truck, Driver, SupplierModuleId, DestinationPlantingId,
			 SupplierModule, Planting, RegionCode, ExportPermitNumber}
		End Function

	End Class

#End Region

#Region "ToString Method"
	' Return the class name
	Public Overrides Function ToString() As String
		' Returns the runtime type name, so a derived class reports its own name.
		Return Me.GetType().Name
	End Function
#End Region

	''' <summary>
	''' Maps a member name to its view column by matching it against the FieldNames constant names.
	''' FilterArguments properties share these names, so CustomOrderNumber, for example, maps to
	''' "Custom Order Number". Any other name throws NotSupportedException rather than falling back
	''' to the member name.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

		' Each case compares the member's name with NameOf a FieldNames constant, which yields the
		' constant's own identifier. For example, a member named PoNumber matches
		' NameOf(FieldNames.PoNumber), "PoNumber", and the function returns "PONumber".
		Select Case m.Name

			' Member OrderId returns the column name OrderID.
			Case NameOf(vw_OrderDespatchList.FieldNames.OrderId) : Return vw_OrderDespatchList.FieldNames.OrderId
			Case NameOf(vw_OrderDespatchList.FieldNames.Comment) : Return vw_OrderDespatchList.FieldNames.Comment
			Case NameOf(vw_OrderDespatchList.FieldNames.OrderNumber) : Return vw_OrderDespatchList.FieldNames.OrderNumber
			Case NameOf(vw_OrderDespatchList.FieldNames.DespatchId) : Return vw_OrderDespatchList.FieldNames.DespatchId
			Case NameOf(vw_OrderDespatchList.FieldNames.DespatchRef) : Return vw_OrderDespatchList.FieldNames.DespatchRef
			Case NameOf(vw_OrderDespatchList.FieldNames.PoNumber) : Return vw_OrderDespatchList.FieldNames.PoNumber
			Case NameOf(vw_OrderDespatchList.FieldNames.OrderDate) : Return vw_OrderDespatchList.FieldNames.OrderDate
			Case NameOf(vw_OrderDespatchList.FieldNames.RequiredDate) : Return vw_OrderDespatchList.FieldNames.RequiredDate
			Case NameOf(vw_OrderDespatchList.FieldNames.Priced) : Return vw_OrderDespatchList.FieldNames.Priced
			Case NameOf(vw_OrderDespatchList.FieldNames.CustomerId) : Return vw_OrderDespatchList.FieldNames.CustomerId
			Case NameOf(vw_OrderDespatchList.FieldNames.CustomerDescription) : Return vw_OrderDespatchList.FieldNames.CustomerDescription
			Case NameOf(vw_OrderDespatchList.FieldNames.OrderTypeId) : Return vw_OrderDespatchList.FieldNames.OrderTypeId
			Case NameOf(vw_OrderDespatchList.FieldNames.OrderTypeDescription) : Return vw_OrderDespatchList.FieldNames.OrderTypeDescription
			Case NameOf(vw_OrderDespatchList.FieldNames.OrderStatusId) : Return vw_OrderDespatchList.FieldNames.OrderStatusId
			Case NameOf(vw_OrderDespatchList.FieldNames.OrderStatusDescription) : Return vw_OrderDespatchList.FieldNames.OrderStatusDescription
			' Member CustomOrderNumber returns "Custom Order Number", with spaces, so callers that
			' write it into SQL need brackets.
			Case NameOf(vw_OrderDespatchList.FieldNames.CustomOrderNumber) : Return vw_OrderDespatchList.FieldNames.CustomOrderNumber
			Case NameOf(vw_OrderDespatchList.FieldNames.DestinationFacilityId) : Return vw_OrderDespatchList.FieldNames.DestinationFacilityId
			Case NameOf(vw_OrderDespatchList.FieldNames.DestinationFacility) : Return vw_OrderDespatchList.FieldNames.DestinationFacility
			Case NameOf(vw_OrderDespatchList.FieldNames.PromotionId) : Return vw_OrderDespatchList.FieldNames.PromotionId
			Case NameOf(vw_OrderDespatchList.FieldNames.PromotionCode) : Return vw_OrderDespatchList.FieldNames.PromotionCode
			Case NameOf(vw_OrderDespatchList.FieldNames.DespatchDate) : Return vw_OrderDespatchList.FieldNames.DespatchDate
			Case NameOf(vw_OrderDespatchList.FieldNames.Exported) : Return vw_OrderDespatchList.FieldNames.Exported
			Case NameOf(vw_OrderDespatchList.FieldNames.EstimatedArrivalDate) : Return vw_OrderDespatchList.FieldNames.EstimatedArrivalDate
			Case NameOf(vw_OrderDespatchList.FieldNames.SentToAccounts) : Return vw_OrderDespatchList.FieldNames.SentToAccounts
			Case NameOf(vw_OrderDespatchList.FieldNames.LoadingComplete) : Return vw_OrderDespatchList.FieldNames.LoadingComplete
			Case NameOf(vw_OrderDespatchList.FieldNames.TransportCompanyId) : Return vw_OrderDespatchList.FieldNames.TransportCompanyId
			Case NameOf(vw_OrderDespatchList.FieldNames.TransportCompanyCode) : Return vw_OrderDespatchList.FieldNames.TransportCompanyCode
			Case NameOf(vw_OrderDespatchList.FieldNames.SourceFacilityId) : Return vw_OrderDespatchList.FieldNames.SourceFacilityId
			Case NameOf(vw_OrderDespatchList.FieldNames.SourceFacility) : Return vw_OrderDespatchList.FieldNames.SourceFacility
			Case NameOf(vw_OrderDespatchList.FieldNames.SourceFacilityDescription) : Return vw_OrderDespatchList.FieldNames.SourceFacilityDescription
			Case NameOf(vw_OrderDespatchList.FieldNames.AccountPaid) : Return vw_OrderDespatchList.FieldNames.AccountPaid
			' Member DispatchedPallets returns "Dispatched Pallets".
			Case NameOf(vw_OrderDespatchList.FieldNames.DispatchedPallets) : Return vw_OrderDespatchList.FieldNames.DispatchedPallets
			Case NameOf(vw_OrderDespatchList.FieldNames.DeletedDate) : Return vw_OrderDespatchList.FieldNames.DeletedDate
			Case NameOf(vw_OrderDespatchList.FieldNames.MarketerId) : Return vw_OrderDespatchList.FieldNames.MarketerId
			Case NameOf(vw_OrderDespatchList.FieldNames.MarketerDescription) : Return vw_OrderDespatchList.FieldNames.MarketerDescription
			Case NameOf(vw_OrderDespatchList.FieldNames.Invoiced) : Return vw_OrderDespatchList.FieldNames.Invoiced
			Case NameOf(vw_OrderDespatchList.FieldNames.FreighEdiExported) : Return vw_OrderDespatchList.FieldNames.FreighEdiExported
			Case NameOf(vw_OrderDespatchList.FieldNames.ChargeableFreight) : Return vw_OrderDespatchList.FieldNames.ChargeableFreight
			Case NameOf(vw_OrderDespatchList.FieldNames.InProgress) : Return vw_OrderDespatchList.FieldNames.InProgress
			Case NameOf(vw_OrderDespatchList.FieldNames.ExportCustomer) : Return vw_OrderDespatchList.FieldNames.ExportCustomer
			Case NameOf(vw_OrderDespatchList.FieldNames.InspectionDate) : Return vw_OrderDespatchList.FieldNames.InspectionDate
			' Member RequiresDoc returns RequiresDOC.
			Case NameOf(vw_OrderDespatchList.FieldNames.RequiresDoc) : Return vw_OrderDespatchList.FieldNames.RequiresDoc
			Case NameOf(vw_OrderDespatchList.FieldNames.CutOff) : Return vw_OrderDespatchList.FieldNames.CutOff
			Case NameOf(vw_OrderDespatchList.FieldNames.MarketStoreExported) : Return vw_OrderDespatchList.FieldNames.MarketStoreExported
			Case NameOf(vw_OrderDespatchList.FieldNames.ContainerNumber) : Return vw_OrderDespatchList.FieldNames.ContainerNumber
			Case NameOf(vw_OrderDespatchList.FieldNames.ChepDocketNumber) : Return vw_OrderDespatchList.FieldNames.ChepDocketNumber
			Case NameOf(vw_OrderDespatchList.FieldNames.Market) : Return vw_OrderDespatchList.FieldNames.Market
			Case NameOf(vw_OrderDespatchList.FieldNames.InvoiceEmailed) : Return vw_OrderDespatchList.FieldNames.InvoiceEmailed
			Case NameOf(vw_OrderDespatchList.FieldNames.EnableSiteToSiteTransfers) : Return vw_OrderDespatchList.FieldNames.EnableSiteToSiteTransfers
			Case NameOf(vw_OrderDespatchList.FieldNames.GardeLinRequestId) : Return vw_OrderDespatchList.FieldNames.GardeLinRequestId
			Case NameOf(vw_OrderDespatchList.FieldNames.Trader) : Return vw_OrderDespatchList.FieldNames.Trader
			Case NameOf(vw_OrderDespatchList.FieldNames.Docket2) : Return vw_OrderDespatchList.FieldNames.Docket2
			Case NameOf(vw_OrderDespatchList.FieldNames.Docket3) : Return vw_OrderDespatchList.FieldNames.Docket3
			Case NameOf(vw_OrderDespatchList.FieldNames.Revised) : Return vw_OrderDespatchList.FieldNames.Revised
			Case NameOf(vw_OrderDespatchList.FieldNames.TruckLoadNumber) : Return vw_OrderDespatchList.FieldNames.TruckLoadNumber
			Case NameOf(vw_OrderDespatchList.FieldNames.CutsComplete) : Return vw_OrderDespatchList.FieldNames.CutsComplete
			Case NameOf(vw_OrderDespatchList.FieldNames.WholesComplete) : Return vw_OrderDespatchList.FieldNames.WholesComplete
			' Member AsnSent returns ASNSent.
			Case NameOf(vw_OrderDespatchList.FieldNames.AsnSent) : Return vw_OrderDespatchList.FieldNames.AsnSent
			Case NameOf(vw_OrderDespatchList.FieldNames.CustomerCode) : Return vw_OrderDespatchList.FieldNames.CustomerCode
			Case NameOf(vw_OrderDespatchList.FieldNames.Trade) : Return vw_OrderDespatchList.FieldNames.Trade
			Case NameOf(vw_OrderDespatchList.FieldNames.PackagingExported) : Return vw_OrderDespatchList.FieldNames.PackagingExported
			Case NameOf(vw_OrderDespatchList.FieldNames.DeliveryDocketNumber) : Return vw_OrderDespatchList.FieldNames.DeliveryDocketNumber
			Case NameOf(vw_OrderDespatchList.FieldNames.Truck) : Return vw_OrderDespatchList.FieldNames.Truck
			Case NameOf(vw_OrderDespatchList.FieldNames.Driver) : Return vw_OrderDespatchList.FieldNames.Driver
			Case NameOf(vw_OrderDespatchList.FieldNames.SupplierModuleId) : Return vw_OrderDespatchList.FieldNames.SupplierModuleId
			Case NameOf(vw_OrderDespatchList.FieldNames.DestinationPlantingId) : Return vw_OrderDespatchList.FieldNames.DestinationPlantingId
			' Member SupplierModule returns "Supplier Module".
			Case NameOf(vw_OrderDespatchList.FieldNames.SupplierModule) : Return vw_OrderDespatchList.FieldNames.SupplierModule
			Case NameOf(vw_OrderDespatchList.FieldNames.Planting) : Return vw_OrderDespatchList.FieldNames.Planting
			Case NameOf(vw_OrderDespatchList.FieldNames.RegionCode) : Return vw_OrderDespatchList.FieldNames.RegionCode
			' ExportPermitNumber is the last supported name. Any member not listed here falls to
			' the Else branch.
			Case NameOf(vw_OrderDespatchList.FieldNames.ExportPermitNumber) : Return vw_OrderDespatchList.FieldNames.ExportPermitNumber
			' The message carries the member name, so the failing property can be identified.
			' Names such as TableName or OrderIds have no FieldNames constant and end up here.
			Case Else : Throw New NotSupportedException(String.Format("Using the property '{0}' in filter expressions is not supported.", m.Name))
		End Select

	End Function

	''' <summary>
	''' Each value is the zero-based position of the same-named field in FieldNames.ToArray.
	''' </summary>
	Public Enum ListAsDataTableColumnIndex

		''' <summary>
		''' Zero-based. OrderId is the first entry in FieldNames.ToArray.
		''' </summary>
		OrderId = 0
		Comment = 1
		OrderNumber = 2
		''' <summary>
		''' Index 3 matches DespatchId at position 3 of ToArray.
		''' </summary>
		DespatchId = 3
		DespatchRef = 4
		PoNumber = 5
		OrderDate = 6
		RequiredDate = 7
		Priced = 8
		CustomerId = 9
		CustomerDescription = 10
		OrderTypeId = 11
		OrderTypeDescription = 12
		OrderStatusId = 13
		OrderStatusDescription = 14
		''' <summary>
		''' Index 15 matches "Custom Order Number" in ToArray.
		''' </summary>
		CustomOrderNumber = 15
		DestinationFacilityId = 16
		DestinationFacility = 17
		PromotionId = 18
		PromotionCode = 19
		DespatchDate = 20
		Exported = 21
		EstimatedArrivalDate = 22
		SentToAccounts = 23
		LoadingComplete = 24
		TransportCompanyId = 25
		TransportCompanyCode = 26
		SourceFacilityId = 27
		SourceFacility = 28
		SourceFacilityDescription = 29
		AccountPaid = 30
		''' <summary>
		''' Index 31 matches "Dispatched Pallets" in ToArray.
		''' </summary>
		DispatchedPallets = 31
		DeletedDate = 32
		MarketerId = 33
		MarketerDescription = 34
		Invoiced = 35
		FreighEdiExported = 36
		ChargeableFreight = 37
		InProgress = 38
		ExportCustomer = 39
		InspectionDate = 40
		''' <summary>
		''' Index 41 matches RequiresDOC in ToArray.
		''' </summary>
		RequiresDoc = 41
		CutOff = 42
		MarketStoreExported = 43
		ContainerNumber = 44
		ChepDocketNumber = 45
		Market = 46
		InvoiceEmailed = 47
		EnableSiteToSiteTransfers = 48
		GardeLinRequestId = 49
		Trader = 50
		Docket2 = 51
		Docket3 = 52
		Revised = 53
		''' <summary>
		''' Index 54 matches TruckLoadNumber in ToArray.
		''' </summary>
		TruckLoadNumber = 54
		CutsComplete = 55
		WholesComplete = 56
		AsnSent = 57
		CustomerCode = 58
		Trade = 59
		PackagingExported = 60
		DeliveryDocketNumber = 61
		Truck = 62
		Driver = 63
		SupplierModuleId = 64
		DestinationPlantingId = 65
		''' <summary>
		''' Index 66 matches "Supplier Module" in ToArray.
		''' </summary>
		SupplierModule = 66
		Planting = 67
		RegionCode = 68
		''' <summary>
		''' The highest value, 69, is one less than the 70 names that ToArray returns. A new field
		''' added to both would take value 70.
		''' </summary>
		ExportPermitNumber = 69

	End Enum

End Class
