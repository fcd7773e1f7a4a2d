' Sums the pack-to-sub-product quantities for an order line. It joins despatches through their
' packs to the order's lines and matches each pack's sub-product rows on the line's product. Both
' functions run the same SELECT on the caller's transaction. They differ only in how the filters
' are built and handed to Data.
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class SubProductQuantityHelper

	''' <summary>
	''' Filters on the order line id only, and the SQL joins every despatch of the line's order, so
	''' the total spans all of that order's despatches.
	''' </summary>
	Public Shared Function OrderLineTotalDespatchedQuantity(ByVal sysArgs As ISystemArguments, ByVal tran As DbTransaction, ByVal orderLineId As Integer) As Integer

		Dim filterArgs As New OrderLine.FilterArguments()
		filterArgs.Id("=") = orderLineId

		Dim sql As String = "SELECT SUM(PackToSubProduct.Quantity) AS Quantity " &
							"FROM Despatch INNER JOIN " &
							"DespatchPack ON Despatch.DespatchID = DespatchPack.DespatchId INNER JOIN " &
							"[Order] ON Despatch.OrderID = [Order].OrderID INNER JOIN " &
							"OrderLine ON [Order].OrderID = OrderLine.OrderID INNER JOIN " &
							"PackToSubProduct ON OrderLine.ProductID = PackToSubProduct.ProductId AND DespatchPack.PackId = PackToSubProduct.PackId"

		' The filter arguments go into CreateCommand together with the SQL, whose own text has no
		' WHERE clause.
		Using cmd = Data.CreateCommand(sysArgs, tran, filterArgs, sql)
			Dim value As Integer = Data.ExecuteScalar(Of Integer)(sysArgs, tran, cmd, 0)
			Return value
		End Using

	End Function

	''' <summary>
	''' Narrows the same join to a single despatch as well, giving the part of the line's quantity
	''' that went out on that despatch.
	''' </summary>
	Public Shared Function DespatchedOrderLineQuantity(ByVal sysArgs As ISystemArguments, ByVal tran As DbTransaction, ByVal orderLineId As Integer, ByVal despatchId As Integer) As Integer

		Dim filtersList As New List(Of IFilterParameter)
		filtersList.Add(New FilterParameter("[dbo].[OrderLine]", "OrderLineID", DbType.Int32, orderLineId, "="))
		filtersList.Add(New FilterParameter("[dbo].[Despatch]", "DespatchID", DbType.Int32, despatchId, "="))

		Dim sqlSelect As String = "SELECT SUM(PackToSubProduct.Quantity) AS Quantity " &
								  "FROM Despatch INNER JOIN " &
								  "DespatchPack ON Despatch.DespatchID = DespatchPack.DespatchId INNER JOIN " &
								  "[Order] ON Despatch.OrderID = [Order].OrderID INNER JOIN " &
								  "OrderLine ON [Order].OrderID = OrderLine.OrderID INNER JOIN " &
								  "PackToSubProduct ON OrderLine.ProductID = PackToSubProduct.ProductId AND DespatchPack.PackId = PackToSubProduct.PackId"
		' The WHERE text is built from the same list later passed to CreateCommand, so the clause
		' and the filter list stay in step.
		Dim sqlWhere As String = Data.CreateWhereFromArrayList(filtersList)

		Using cmd = Data.CreateCommand(sysArgs, tran, filtersList, sqlSelect, sqlWhere, "")
			Dim value As Integer = Data.ExecuteScalar(Of Integer)(sysArgs, tran, cmd, 0)
			Return value
		End Using

	End Function

End Class
