' Loads pallet grids for a packrun or a despatch and writes user-adjusted net pallet weights back
' through the transaction manager. SaveWeights validates the table, then opens one database
' transaction and builds a weight-adjustment header. The header holds a trans pallet for each row
' and a trans pack for each of that pallet's packs, with the pallet weight split evenly over its
' packs. Once the header is processed, each distinct pallet's lines are recalculated before
' commit, and any failure rolls the whole save back. Object-event caching brackets the save.
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class WeightAdjustmentHelper

	''' <summary>
	''' Held for the helper's lifetime; every Pallet built here uses it, and SaveWeights starts and
	''' drops its object-event cache.
	''' </summary>
	Private _sysArgs As ISystemArguments


	Public Sub New(ByVal sysArgs As ISystemArguments)
		_sysArgs = sysArgs
	End Sub

	Public Function FetchGridDataForPackrun(ByVal packrunId As Object) As DataTable

		Dim obj = New Pallet(_sysArgs)
		Dim filters As Pallet.FilterArguments
		filters = New Pallet.FilterArguments
		filters.TippedPackrunId("=") = packrunId

		Return obj.FetchTippedPalletsDatatable(filters)
	End Function

	Public Function FetchGridDataForDespatch(ByVal despatchId As Object) As DataTable

		Dim obj = New Pallet(_sysArgs)
		' No filter value is set; the despatch id is passed separately to the fetch.
		Dim filters = New Pallet.FilterArguments

		Return obj.FetchDespatchedPalletsDatatable(filters, despatchId)
	End Function


	Public Function SaveWeights(ByVal weightData As DataTable) As IMethodResult

		Dim result As IMethodResult
		Dim tran As DbTransaction = Nothing
		Dim tranMan As TransactionManager = Nothing
		Dim transHeader As TransHeader = Nothing
		Dim conn As DbConnection = Nothing

		' Validation runs before any connection opens, so a bad weight returns Invalid without
		' touching the database.
		result = ValidateWeightData(weightData)
		If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

		_sysArgs.ObjectEvents.CacheStart()

		Try

			conn = _sysArgs.Db.CreateConnection
			conn.Open()
			tran = conn.BeginTransaction

			tranMan = New TransactionManager(_sysArgs, tran)
			transHeader = tranMan.CreateTransHeader(DorleZaConstants.TransTypeIndex.WeightAdjustment, "")

			Dim _objPallet = New Pallet(_sysArgs, tran)

			For Each row As DataRow In weightData.Rows


				result = _objPallet.OpenRecord(row.NzInt("PalletId"))
				' The error text is written onto result before the throw, and because its status
				' is not Success the Catch returns it unchanged.
				If result.Result <> IMethodResult.MethodResultStatus.Success Then
					result.ErrorMessage = String.Format("Error pallet record: {0} {1}",
														 row.NzStr("PalletNumber"),
														 result.ErrorMessage)
					Throw New Exception()
				End If


				Dim packs = _objPallet.Packs
				If packs.Count = 0 Then
					' At this point result still holds OpenRecord's Success, so the Catch swaps it
					' for a Failure whose message ends with this text.
					result.ErrorMessage = String.Format("Pallet {0} does not have any pack records", row.NzStr("PalletNumber"))
					Throw New Exception(result.ErrorMessage)

				End If

				Dim adjustedPalletWeight As Decimal = row.NzDec("NetWeight")
				' Splits the pallet weight evenly, e.g. NetWeight 900 over 3 packs gives 300 per
				' pack; the zero-pack check above prevents a division by zero.
				Dim adjustedPackWeight As Decimal = adjustedPalletWeight / packs.Count

				Dim transPallet = transHeader.CreateTransPallet()

				transPallet.PalletId = _objPallet.ID
				transPallet.LookupField = _objPallet.LookupField
				transPallet.FullPalletNumber = _objPallet.FullPalletNumber
				transPallet.PalletStatusId = _objPallet.PalletStatusId
				transPallet.TippedPackrunId = _objPallet.TippedPackrunId
				transPallet.PalletTypeId = _objPallet.PalletTypeId
				transPallet.Weight = adjustedPalletWeight

				For Each pack In packs
					Dim transPack = transHeader.CreateTransPack()

					transPack.PalletId = _objPallet.ID
					transPack.PackId = pack.ID
					transPack.LookupField = pack.LookupField
					transPack.InwardsReceiptId = _objPallet.InwardsReceiptId
					transPack.PackStatusId = pack.PackStatusId
					transPack.Weight = adjustedPackWeight

				Next

			Next

			Dim tranManProcess = New TransactionManagerProcessObjects(_sysArgs, tran, transHeader)

			tranMan.Process(tranManProcess)

			' Distinct makes a pallet listed in several rows recalculate once. This runs after
			' Process, inside the same transaction, before the commit.
			For Each palletId As Integer In weightData.AsEnumerable.Select(Function(x) x.NzInt("PalletId")).Distinct.ToList
				_objPallet.RecalculatePalletLines(palletId, tran)
			Next

			tran.Commit()
			result = New MethodResult(IMethodResult.MethodResultStatus.Success)

		Catch ex As Exception

			If tran IsNot Nothing Then tran.Rollback()
			If result.Result = IMethodResult.MethodResultStatus.Success Then
				result = New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to Save Weight Data: " & ex.Message)
			End If

		Finally
			If tran IsNot Nothing Then tran.Dispose()
			If conn IsNot Nothing Then conn.Dispose()
		End Try

		' Reached after both success and failure, because the Catch swallows the exception and
		' never rethrows it.
		_sysArgs.ObjectEvents.CacheDrop()

		Return result

	End Function


	Private Function ValidateWeightData(weightData As DataTable) As IMethodResult
		If (From row As DataRow In weightData.AsEnumerable
			Where Not row.NzDec("NetWeight") > Decimal.Zero).Any Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Adjusted weight must be greater than zero")
		End If

		Return New MethodResult(IMethodResult.MethodResultStatus.Success)
	End Function

End Class
