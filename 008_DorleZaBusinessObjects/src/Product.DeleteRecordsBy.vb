' Deletes and reactivates Product records. Deleting by ids goes to the base class overload with a
' new Product as the template. Each DeleteRecordsBy* method gets a FilterArguments from
' GetDeleteFilterArguments, sets one equality condition on a single column, and passes it to
' DeleteRecordsByFilterArguments along with the caller's event and warning flags. DeleteChildren
' removes ProductToSubProduct rows on this object's transaction with the same EnforceDelete
' setting. Reactivation opens the record in a separate Product, clears its DeletedDate, saves it,
' and then reactivates the children using a date one minute before the deletion.
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class Product
	Inherits BaseBusinessClass
	Implements IAllocationProduct
	Implements IFileImportObjectValidator

#Region " Overrides "

#Region " Delete "

	''' <summary>
	''' Hands the base overload a new Product built from mSysArgs, together with the ids and all
	''' three flags unchanged, and returns that overload's result as it stands.
	''' </summary>
	Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean,
		allowEnforcedDelete As Boolean) As IMethodResult

		Return DeleteRecordsByIds(New Product(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

	End Function

	''' <summary>
	''' Passes an empty FilterArguments with events and warning-ignoring both switched off. It does
	''' not go through GetDeleteFilterArguments, so the EnforceDelete clearing step is not applied
	''' here.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As IMethodResult

		Dim filterArguments As New FilterArguments
		Return DeleteRecordsByFilterArguments(filterArguments, False, False)

	End Function

	''' <summary>
	''' Deletes any child records owned by this product
	''' </summary>
	Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

		' The ProductToSubProduct helper is built on this object's mDbTransaction and copies
		' EnforceDelete, so its deletes run in the same transaction and follow the same
		' enforcement as the parent delete. Any exception from building it or deleting becomes an
		' error MethodResult instead of propagating.
		Try

			' Product To SubProduct
			Dim result As IMethodResult = New ProductToSubProduct(mSysArgs, mDbTransaction) With {
				.EnforceDelete = Me.EnforceDelete
			}.DeleteRecordsByProductId(value, broadCastEvents, ignoreWarnings)

			' Any non-success status from the child delete, including a warning-type status, is
			' passed up as the same object, so the caller sees the child's own message and status.
			If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

			Return New MethodResult(IMethodResult.MethodResultStatus.Success)

		Catch ex As Exception
			' The caught exception goes into the result along with the message, so the cause
			' survives for whoever inspects the returned MethodResult.
			Return New MethodResult("Error deleting child records for Product", ex)
		End Try

	End Function

	''' <summary>
	''' Shared starting point for every single-column delete below. A fresh FilterArguments is
	''' created per call, so conditions from one delete never leak into the next.
	''' </summary>
	Private Function GetDeleteFilterArguments() As FilterArguments

		Dim filterArguments As New FilterArguments

		' Clearing happens before the caller adds its own condition, so the equality condition set
		' afterwards is never removed by it. When EnforceDelete is False the new instance is
		' returned untouched.
		If Me.EnforceDelete Then
			filterArguments.ClearFilterParameters()
		End If

		Return filterArguments

	End Function

	''' <summary>
	''' For example, value 7 sets VarietyId("=") to 7, so only products whose VarietyId equals 7 are
	''' matched. Every sibling method below follows this exact three-step pattern with a different
	''' column.
	''' </summary>
	Public Function DeleteRecordsByVarietyId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.VarietyId("=") = value
		' The CType to IFilterArguments makes the call bind to the overload that takes the
		' interface. The two Boolean flags go through unchanged.
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByGradeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.GradeId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByProduceId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.ProduceId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByHandlingUnitId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.HandlingUnitId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByPackTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.PackTypeId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByProductSizeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.ProductSizeId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByPickingMethodId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.PickingMethodId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByProductColourId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.ProductColourId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByLabelTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.LabelTypeId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)

	End Function

	''' <summary>
	''' Matching is on equality only. If no product carries this BrandId, the filter matches nothing
	''' and the outcome is whatever DeleteRecordsByFilterArguments returns for an empty match.
	''' </summary>
	Public Function DeleteRecordsByBrandId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.BrandId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByOrderUnitTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.OrderUnitTypeId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByProductGroupId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.ProductGroupId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByOrderSizeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.OrderSizeId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByStockTakeGroupId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.StockTakeGroupId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByProductFreightCodeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.ProductFreightCodeId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)

	End Function

	''' <summary>
	''' This column refers to another product, so this call deletes the products whose
	''' DowngradeProductId equals value, not the product with that id.
	''' </summary>
	Public Function DeleteRecordsByDowngradeProductId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.DowngradeProductId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByAccountingBranchId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.AccountingBranchId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByOrderVarietyId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.OrderVarietyId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByGrowingMethodId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.GrowingMethodId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsBySecondaryLabelTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.SecondaryLabelTypeId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByPalletCardFormatId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.PalletCardFormatId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)

	End Function

	''' <summary>
	''' The filter's column name is all that differs from the siblings. The integer is compared as
	''' given, with no check that it is positive or exists.
	''' </summary>
	Public Function DeleteRecordsByProductRelationTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.ProductRelationTypeId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByAccountingSubBranchId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.AccountingSubBranchId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByEdiReportingUnitId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.EdiReportingUnitId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByProgrammeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.ProgrammeId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)

	End Function

	''' <summary>
	''' Same pattern as the methods above, applied to FruitLabelId.
	''' </summary>
	Public Function DeleteRecordsByFruitLabelId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.FruitLabelId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByItemBrandId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.ItemBrandId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByCountryOfOriginId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.CountryOfOriginId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByDefaultOrderFacilityId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.DefaultOrderFacilityId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByProductGenerationId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.ProductGenerationId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)
	End Function

	''' <summary>
	''' The last single-column delete. Adding another one means a matching column property on
	''' FilterArguments plus a copy of this three-line body.
	''' </summary>
	Public Function DeleteRecordsByDefaultUnitOfMeasureId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.DefaultUnitOfMeasureId("=") = value
		Return DeleteRecordsByFilterArguments(CType(filterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)
	End Function

#End Region

#Region " Reactivate "

	''' <summary>
	''' Works on a separate Product instance on the same transaction rather than on Me, so this
	''' object's loaded fields are not changed by the reactivation.
	''' </summary>
	Public Overrides Sub ReActivateRecord(value As Object)
		' Default Method

		If Not "DeletedDate".Length = 0 Then

			' Can't set the DeletedDate in constructor as we are trying to get to the record
			Dim product As New Product(mSysArgs, mDbTransaction)
			' One result variable is reused for both the open and the save. Each is checked
			' straight after its own call.
			Dim result As IMethodResult

			' Open the Record with a valid DbConnection
			result = product.OpenRecord(value)
			' A failed open throws an ApplicationException carrying the result's ErrorMessage.
			' Nothing has been changed at that point, and the children are not touched.
			If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)

			' Set the ReActivate Date ( DeletedDate - 1 minute )
			Dim dtReActivateDate As Date = product.DeletedDate.AddMinutes(-1)

			' Set the DeletedDate to the empty date value
			product.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue

			' Save the Record with the updated information
			result = product.SaveRecord()
			' A failed save throws before ReActivateChildRecords runs, so children are only
			' reactivated once the parent's cleared DeletedDate has been saved. The reactivation
			' date was captured before DeletedDate was overwritten, so it still reflects the
			' original deletion time. For example, a product deleted at 10:30:00 passes 10:29:00
			' to the child step.
			If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)

			' ReActivate Child Records
			ReActivateChildRecords(value, dtReActivateDate)

		End If

	End Sub

#End Region

#End Region

End Class
