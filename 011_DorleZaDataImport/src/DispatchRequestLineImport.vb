' Applies imported dispatch request lines to existing orders inside the caller's database
' transaction, creating, updating or deleting order lines so they match the incoming rows.
' ProcessImport first calls Init so the shared Product, Order and Despatch objects use that
' transaction, then walks each line row, resolving its order and product and saving or removing
' the matching order line. A zero quantity removes the line after its pallets are unallocated from
' the facility despatch. Only when every line succeeds does DeleteObsoleteLines remove order lines
' that no incoming row refers to, and all errors are joined into one result.
Imports GardeLin.MasterData
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class DispatchRequestLineImport
	Implements IDataImport

	Private _product As Product
	Private _order As Order
	''' <summary>
	''' Replaced per order by DataImportHelper.FacilityDespatch and may be Nothing, in which case
	''' pallet unallocation is skipped.
	''' </summary>
	Private _despatch As Despatch

	''' <summary>
	''' Must run before the line loop because GetProductId and the order lookups use these objects;
	''' all three get dbtrans so their reads and writes stay in the caller's transaction.
	''' </summary>
	Private Sub Init(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal dbtrans As System.Data.Common.DbTransaction)
		_product = New Product(sysArgs, dbtrans)
		_order = New Order(sysArgs, dbtrans)
		_despatch = New Despatch(sysArgs, dbtrans)
	End Sub

	Private _CancelImport As Boolean
	''' <summary>
	''' Checked once per line row, so setting it stops further rows while lines already processed
	''' stay changed, and obsolete-line cleanup still runs if no errors were collected.
	''' </summary>
	Public Property CancelImport() As Boolean Implements IDataImport.CancelImport
		Get
			Return _CancelImport
		End Get
		Set(value As Boolean)
			_CancelImport = value
		End Set
	End Property

	Public Function ProcessImport(sysArgs As Torvovia.Interfaces.ISystemArguments, dataSource As DispatchRequestDataSet, facility As BusinessObjects.Facility, dbTrans As System.Data.Common.DbTransaction) As Torvovia.Interfaces.IMethodResult Implements IDataImport.ProcessImport
		' An empty request table returns success before Init, so no business objects are created.
		If dataSource.DispatchRequest.Rows.Count = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
		End If

		Dim errorMessages As New List(Of String)
		Dim filterArgument = New BusinessObjects.OrderLine.FilterArguments

		Init(sysArgs, dbTrans)
		Dim orderLine As New BusinessObjects.OrderLine(sysArgs, dbTrans)
		For Each lineRow As DispatchRequestDataSet.DispatchRequestLineRow In dataSource.DispatchRequestLine.Rows
			If CancelImport Then
				Exit For
			End If

			' A line whose request number and connection id match no request row is skipped
			' without any error message.
			Dim requestRow = dataSource.DispatchRequest.
			Where(Function(x) x.DispatchRequestNumber = lineRow.DispatchRequestNumber AndAlso x.GardeLinConnectionId = lineRow.GardeLinConnectionId).
			FirstOrDefault

			If requestRow IsNot Nothing Then
				_order.OpenRecordByGardeLinRequestIdAndGardeLinConnectionId(requestRow.GardeLinId, requestRow.GardeLinConnectionId)
				_despatch = DataImportHelper.FacilityDespatch(_order, facility)

				Dim orderId As Integer = _order.ID
				' An ID of 0 means the lookup found no order, so the line is reported and skipped.
				If orderId = 0 Then
					errorMessages.Add(String.Format("Error saving Dispatch Request Line, could not find order : {0}", lineRow.DispatchRequestNumber))
					Continue For
				End If
				' filterArgument only carries the order id over to a new line created below.
				filterArgument.OrderId("=") = orderId

				Dim prodId = GetProductId(lineRow.ProductCode)
				If prodId = 0 Then
					errorMessages.Add(String.Format("Error saving Dispatch Request Line, could not find product : {0}", lineRow.ProductCode))
					Continue For
				End If

				Dim requestLineFilter As New OrderLine.FilterArguments
				requestLineFilter.OrderId("=") = orderId
				requestLineFilter.RequestLineId("=") = lineRow.DispatchRequestLineId
				Dim result As IMethodResult = orderLine.OpenRecordByFilterArguments(requestLineFilter)
				If Not result.IsSuccessful Then
					Dim productFilter As New OrderLine.FilterArguments
					productFilter.OrderId("=") = orderId
					productFilter.ProductId("=") = prodId
					productFilter.RequestLineId("<=") = 0
					result = orderLine.OpenRecordByFilterArguments(productFilter)
				End If
				If Not result.IsSuccessful Then
					' A zero quantity with no existing line has nothing to remove, so no line is
					' created.
					If lineRow.Quantity = 0 Then
						Continue For
					End If
					orderLine.AddNew()
					orderLine.OrderId = filterArgument.OrderId("=")
					orderLine.LineNumber = orderLine.GetNextOrderLineNumber()
				End If
				' Fields are overwritten on found and new lines alike; CalculateAmount runs after
				' Quantity and PricePerUnit are set so the amount uses the new values.
				orderLine.ProductId = prodId
				orderLine.OrderUnitTypeId = orderLine.Product.OrderUnitTypeId
				orderLine.Quantity = lineRow.Quantity
				orderLine.PricePerUnit = lineRow.Price
				orderLine.CalculateAmount()
				orderLine.DeletedDate = lineRow.DeletedDate
				orderLine.RequestLineId = lineRow.DispatchRequestLineId

				Dim SaveResult As MethodResult
				' Quantity 0 means the request line is to be removed: pallets allocated through
				' this order line are unallocated first, then the line is deleted.
				If lineRow.Quantity = 0 Then
					SaveResult = New MethodResult(IMethodResult.MethodResultStatus.Successful)
					If _despatch IsNot Nothing Then
						SaveResult = UnallocatePalletsBeforeDelete(sysArgs, dbTrans, CInt(orderLine.ID), CInt(_despatch.ID))
					End If
					If SaveResult.Result <> IMethodResult.MethodResultStatus.Successful Then
						errorMessages.Add(String.Format("Unable to remove product {0} from the order: {1}", orderLine.Product.ProductCode, SaveResult.ErrorMessage))
						Continue For
					End If
					SaveResult = orderLine.DeleteRecord(CInt(orderLine.ID))
					If SaveResult.Result = IMethodResult.MethodResultStatus.Successful Then
						Continue For
					Else
						' When every line in the data set has quantity 0 the whole request is a
						' cancellation, so a failed delete aborts at once with a single message
						' instead of collecting errors.
						If dataSource.DispatchRequestLine.All(Function(row) row.Quantity = 0) Then
							Return New MethodResult(IMethodResult.MethodResultStatus.BusinessRuleFailure, "Unable to cancel dispatch request as product has already been dispatched")
						End If
					End If
				Else
					SaveResult = orderLine.SaveRecord()
				End If
				' Reached for a failed save, or for a failed delete when some line in the data set
				' still has a quantity.
				If SaveResult.Result <> IMethodResult.MethodResultStatus.Successful Then
					errorMessages.Add(String.Format("Error saving Dispatch Request Line {0}, {1}, {2} {3}: {4}",
					lineRow.ProductCode, lineRow.PalletTypeCode, lineRow.Quantity, lineRow.QuantityTypeCode, SaveResult.ErrorMessage))
				End If
			End If
		Next
		orderLine = Nothing

		' Obsolete lines are removed only when every line above succeeded, so a partly failed
		' import deletes no unlisted lines.
		If errorMessages.Count = 0 Then
			Dim deleteResult As MethodResult = DeleteObsoleteLines(dataSource, sysArgs, dbTrans, facility)
			If deleteResult.Result <> IMethodResult.MethodResultStatus.Successful Then
				errorMessages.Add(deleteResult.ErrorMessage)
			End If
		End If

		If errorMessages.Count > 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.BusinessRuleFailure, String.Join(vbNewLine, errorMessages))
		Else
			Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
		End If

	End Function
	Private Function UnallocatePalletsBeforeDelete(ByVal sysargs As Torvovia.Interfaces.ISystemArguments, ByVal dbTrans As System.Data.Common.DbTransaction, ByVal orderLineId As Integer, ByVal dispatchId As Integer) As MethodResult

		' Packs despatched for this order line as of the current time give the pallets to release;
		' Distinct stops a pallet holding several packs from being passed twice.
		Dim orderPallets = New DespatchAllocatePack(sysargs, dbTrans).ListAsDataTableByDespatchedOrderLineId(orderLineId, Now)
		Dim palletIdList = (From dr In orderPallets.AsEnumerable Select RadExtensions.NzInt(dr, "PalletId")).Distinct
		Dim message As String = String.Empty
		' AllocatePallets reports failure through its Boolean return and fills message with the
		' reason.
		If Not New Pallet(sysargs, dbTrans).AllocatePallets(message, palletIdList, dispatchId, DorleZaConstants.TransTypeIndex.UnallocateStock, 0, Nothing, dbTrans, False) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.BusinessRuleFailure, "Error unallocating pallets when removing orderline: " & message)
		End If
		Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
	End Function
	Private Function DeleteObsoleteLines(ByVal dataSource As DispatchRequestDataSet, ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal dbTrans As System.Data.Common.DbTransaction, ByVal facility As BusinessObjects.Facility) As IMethodResult
		Dim errorMessages = New List(Of String)

		Dim filterArguments = New BusinessObjects.Order.FilterArguments
		For Each requestRow As DispatchRequestDataSet.DispatchRequestRow In dataSource.DispatchRequest.Rows
			' Orders are matched here by OrderNumber against the request number, not by
			' GardeLinId as in the import loop.
			filterArguments.OrderNumber("=") = requestRow.DispatchRequestNumber
			filterArguments.GardeLinConnectionId("=") = requestRow.GardeLinConnectionId
			If _order.OpenRecordByFilterArguments(filterArguments).Result = IMethodResult.MethodResultStatus.Successful Then
				_despatch = DataImportHelper.FacilityDespatch(_order, facility)
				' Request line ids sent for this order; any order line whose RequestLineId is not
				' among them counts as obsolete.
				Dim lineIds = dataSource.DispatchRequestLine.
				Where(Function(lineRow) lineRow.DispatchRequestNumber = _order.OrderNumber AndAlso lineRow.GardeLinConnectionId = _order.GardeLinConnectionId).
				Select(Function(x) x.DispatchRequestLineId).ToList
				Dim obsoleteLines = _order.OrderLines.Where(Function(l) Not lineIds.Contains(l.RequestLineId)).ToList
				For Each ol As OrderLine In obsoleteLines
					'If the line has been despatched then we cannot delete it
					If ol.GetDispatchedPackCount > 0 Then
						errorMessages.Add(String.Format("Unable to remove order line {0} (request line id:{1}) as it has despatched packs", ol.LineNumber, ol.RequestLineId))
					Else
						Dim SaveResult As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Successful)
						If _despatch IsNot Nothing Then
							SaveResult = UnallocatePalletsBeforeDelete(sysArgs, dbTrans, ol.ID, _despatch.ID)
						End If
						' An unallocation failure is recorded, but the delete below is still
						' attempted.
						If SaveResult.Result <> IMethodResult.MethodResultStatus.Successful Then
							errorMessages.Add(String.Format("Unable to remove order line {0} from the order: {1}", ol.LineNumber, SaveResult.ErrorMessage))
						End If
						' The line is reopened before deleting; a NoData result means the record
						' is already gone, so the delete is skipped without an error.
						If ol.OpenRecord(ol.ID).Result <> IMethodResult.MethodResultStatus.NoData Then
							SaveResult = ol.DeleteRecord(ol.ID)
							If SaveResult.Result <> IMethodResult.MethodResultStatus.Successful Then
								errorMessages.Add(String.Format("Unable to remove product {0} from the order: {1}", ol.Product.ProductCode, SaveResult.ErrorMessage))
							End If
						End If

					End If
				Next
			End If
		Next
		If errorMessages.Count > 0 Then
			' Returns BusinessRuleViolation, and ProcessImport only adds this message to its own
			' error list.
			Return New MethodResult(IMethodResult.MethodResultStatus.BusinessRuleViolation, String.Join(vbNewLine, errorMessages))
		End If

		Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
	End Function

	Private Function GetProductId(ByVal productCode As String) As Integer
		With _product
			' Returns 0 when the code is not found, which ProcessImport treats as a missing
			' product.
			If .OpenRecordByProductCode(productCode).Result = IMethodResult.MethodResultStatus.Successful Then
				Return .ID
			End If
		End With
		Return 0
	End Function
End Class
