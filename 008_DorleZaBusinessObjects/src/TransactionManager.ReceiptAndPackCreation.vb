' Applies pallet, pack and inwards-receipt transactions held on the TransHeader in processObjects
' to the stored Pallet, Pack and InwardsReceipt records. Each top-level Process_ function first
' checks that the header has at least one child record of the kind it needs. It then saves the
' header so its ID exists, stamps that ID on each child, and passes the child to a per-record
' helper. Most helpers load or create the target through the shared Pallet, Pack or InwardsReceipt
' object on processObjects, update it, save it, and only then save the trans record; the shared
' object is reloaded for each record in turn. The helpers in the receive, return and deletion
' paths report failure by returning False with errmsg set, while the pack creation, activation and
' rework helpers throw instead. The bulk paths build unsaved objects in a list, insert them
' through BulkTransactionManager, copy the new IDs back by LookupField, and then bulk-insert the
' trans records.
Imports Torvovia.CoolstoreMap
Imports DorleZa.Models
Imports DorleZa.Interfaces
Imports DorleZa.BusinessObjects.BusinessObjectHelpers
Imports Z.BulkOperations

Partial Public Class TransactionManager

#Region "Private Variables"
#End Region

#Region "Receive Inwards Reciept Transaction"
	''' <summary>
	''' Needs at least one TransPallet; the TransPack collection is not checked, so a header with
	''' pallets and no packs still succeeds. All pallets are processed before any pack, and the
	''' first helper that returns False ends the method with that helper's errmsg.
	''' </summary>
	Private Function Process_ReceiveInwardsRecieptTransaction(ByVal processObjects As TransactionManagerProcessObjects, ByRef errmsg As String) As Boolean
		Dim ret As Boolean
		Dim myResult As Torvovia.Interfaces.IMethodResult

		With processObjects.TransHeader
			If .TransPallet.Count = 0 Then
				errmsg = "No Receive Inwards Reciept Trans records with trans header record."
				Return False
			End If


			' The header is saved before the loops because each child copies TransHeader.ID; if
			' the header is not saved, no child is stamped with an ID.
			myResult = .SaveRecord
			If Not (myResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK) Then
				errmsg = String.Format("TransHeader Save err: {0}", myResult.ErrorMessage)
				Return False
			End If

			For Each myTransPallet As TransPallet In .TransPallet
				myTransPallet.TransHeaderId = processObjects.TransHeader.ID
				If Not Process_TransPallet_OnReceiveInwardsRecieptTransaction(processObjects, myTransPallet, errmsg) Then
					Return False
				End If
			Next

			' When the header carries no TransPack records this loop does nothing and the method
			' still returns True.
			For Each myTransPack As TransPack In .TransPack
				myTransPack.TransHeaderId = processObjects.TransHeader.ID
				If Not Process_TransPack_OnReceiveInwardsRecieptTransaction(processObjects, myTransPack, errmsg) Then
					Return False
				End If
			Next


			' ret is only set on this path; every failure above leaves through its own Return
			' False.
			ret = True
		End With

		Return ret
	End Function

	''' <summary>
	''' Loads the pallet named by transPallet.PalletId into the shared processObjects.Pallet, sets a
	''' fixed status, and saves the pallet before the trans record. The trans record is never saved
	''' if the pallet fails to open or save.
	''' </summary>
	Private Function Process_TransPallet_OnReceiveInwardsRecieptTransaction(ByVal processObjects As TransactionManagerProcessObjects, ByVal transPallet As TransPallet, ByRef errmsg As String) As Boolean
		Dim ret As Boolean
		Dim myPallet As Pallet
		Dim myResult As Torvovia.Interfaces.IMethodResult
		Dim myArgs As InwardsReceiptPallet.FilterArguments

		myArgs = New InwardsReceiptPallet.FilterArguments()

		myPallet = processObjects.Pallet
		' OpenRecord replaces whatever the shared Pallet object held from the previous pallet in
		' the caller's loop.
		myResult = myPallet.OpenRecord(transPallet.PalletId)
		If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
			errmsg = myResult.ErrorMessage
			Return False
		End If


		' The status is the constant 1 whatever PalletStatusId the TransPallet carries, unlike the
		' return path, which copies it from the trans record.
		myPallet.PalletStatusId = 1


		myResult = myPallet.SaveRecord
		If myResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
			myResult = transPallet.SaveRecord
			If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
				errmsg = myResult.ErrorMessage
				Return False
			End If

			' Only the local reference is cleared; processObjects.Pallet still holds the loaded
			' pallet for the next call.
			myPallet = Nothing
			Return True
		Else
			errmsg = myResult.ErrorMessage
			Return False
		End If

	End Function
#End Region

#Region "Inwards Pallet Return Transaction"
	''' <summary>
	''' Return counterpart of the receive helper: the pallet's status and facility are taken from
	''' the TransPallet instead of a constant. The pallet is saved first, and the TransPallet only
	''' if that save succeeds.
	''' </summary>
	Private Function Process_TransPallet_InwardsPalletReturnTransaction(ByVal processObjects As TransactionManagerProcessObjects, ByVal transPallet As TransPallet, ByRef errmsg As String) As Boolean
		Dim ret As Boolean
		Dim myPallet As Pallet
		Dim myResult As Torvovia.Interfaces.IMethodResult
		Dim myArgs As InwardsReceiptPallet.FilterArguments

		myArgs = New InwardsReceiptPallet.FilterArguments()

		myPallet = processObjects.Pallet
		myResult = myPallet.OpenRecord(transPallet.PalletId)
		If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
			errmsg = myResult.ErrorMessage
			Return False
		End If

		myPallet.PalletStatusId = transPallet.PalletStatusId
		myPallet.FacilityId = transPallet.FacilityId

		myResult = myPallet.SaveRecord

		If myResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
			myResult = transPallet.SaveRecord
			If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
				errmsg = myResult.ErrorMessage
				Return False
			End If
			myPallet = Nothing
			Return True
		Else
			errmsg = myResult.ErrorMessage
			Return False
		End If


	End Function

	''' <summary>
	''' Moves a pack back: status, pallet and facility all come from the TransPack, so the pack ends
	''' up on transPack.PalletId. It uses the shared processObjects.Pack and saves the pack before
	''' the TransPack.
	''' </summary>
	Private Function Process_TransPack_InwardsPalletReturnTransaction(ByVal processObjects As TransactionManagerProcessObjects, ByVal transPack As TransPack, ByRef errmsg As String) As Boolean
		Dim ret As Boolean
		Dim myPack As Pack
		Dim myResult As Torvovia.Interfaces.IMethodResult
		Dim myArgs As InwardsReceiptPallet.FilterArguments

		myArgs = New InwardsReceiptPallet.FilterArguments()

		myPack = processObjects.Pack
		myResult = myPack.OpenRecord(transPack.PackId)
		If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
			errmsg = myResult.ErrorMessage
			Return False
		End If

		myPack.PackStatusId = transPack.PackStatusId
		myPack.PalletId = transPack.PalletId
		myPack.FacilityId = transPack.FacilityId

		myResult = myPack.SaveRecord

		If myResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
			myResult = transPack.SaveRecord
			If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
				errmsg = myResult.ErrorMessage
				Return False
			End If
			myPack = Nothing
			Return True
		Else
			errmsg = myResult.ErrorMessage
			Return False
		End If


	End Function

#End Region

#Region "On Receive Inwards Reciept Transaction TransPack transaction"
	''' <summary>
	''' Receive-side pack helper, called after all pallets of the header are processed. It sets the
	''' pack to the fixed status 2, ignoring the TransPack's own PackStatusId, then saves the pack
	''' and the TransPack in that order.
	''' </summary>
	Private Function Process_TransPack_OnReceiveInwardsRecieptTransaction(ByVal processObjects As TransactionManagerProcessObjects, ByVal transPack As TransPack, ByRef errmsg As String) As Boolean
		Dim ret As Boolean
		Dim myPack As Pack
		Dim myResult As Torvovia.Interfaces.IMethodResult
		Dim myArgs As InwardsReceiptPallet.FilterArguments

		myArgs = New InwardsReceiptPallet.FilterArguments()

		myPack = processObjects.Pack
		myResult = myPack.OpenRecord(transPack.PackId)
		If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
			errmsg = myResult.ErrorMessage
			Return False
		End If


		myPack.PackStatusId = 2


		myResult = myPack.SaveRecord
		If myResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
			myResult = transPack.SaveRecord
			If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
				errmsg = myResult.ErrorMessage
				Return False
			End If

			myPack = Nothing
			Return True
		Else
			errmsg = myResult.ErrorMessage
			Return False
		End If

	End Function
#End Region

#Region "Inwards Pallet Return Transaction"
	''' <summary>
	''' Needs at least one TransPallet and handles only pallets; TransPack records on the header are
	''' neither checked nor processed here.
	''' </summary>
	Private Function Process_ReturnInwardsPalletTransaction(ByVal processObjects As TransactionManagerProcessObjects, ByRef errmsg As String) As Boolean
		Dim ret As Boolean
		Dim myResult As Torvovia.Interfaces.IMethodResult

		With processObjects.TransHeader
			If .TransPallet.Count = 0 Then
				errmsg = "No Inwards Pallet Return Trans records with trans header record."
				Return False
			End If


			myResult = .SaveRecord
			If Not (myResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK) Then
				errmsg = String.Format("TransHeader Save err: {0}", myResult.ErrorMessage)
				Return False
			End If

			For Each myTransPallet As TransPallet In .TransPallet
				myTransPallet.TransHeaderId = processObjects.TransHeader.ID
				If Not Process_TransPallet_InwardsPalletReturnTransaction(processObjects, myTransPallet, errmsg) Then
					Return False
				End If
			Next

			ret = True
		End With

		Return ret
	End Function

	''' <summary>
	''' Needs at least one TransPack. Each pack is reassigned through the pack return helper, and
	''' only after the whole loop succeeds is RollUpPallet called once.
	''' </summary>
	Private Function Process_ReturnInwardsPackTransaction(ByVal processObjects As TransactionManagerProcessObjects, ByRef errmsg As String) As Boolean
		Dim ret As Boolean
		Dim myResult As Torvovia.Interfaces.IMethodResult

		With processObjects.TransHeader
			If .TransPack.Count = 0 Then
				errmsg = "No Inwards Pack Return Trans records with trans header record."
				Return False
			End If


			myResult = .SaveRecord
			If Not (myResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK) Then
				errmsg = String.Format("TransHeader Save err: {0}", myResult.ErrorMessage)
				Return False
			End If

			For Each myTransPack As TransPack In .TransPack
				myTransPack.TransHeaderId = processObjects.TransHeader.ID
				If Not Process_TransPack_InwardsPalletReturnTransaction(processObjects, myTransPack, errmsg) Then
					Return False
				End If
			Next

			' RollUpPallet runs after every pack has been moved, so it sees their final pallet
			' assignments; whatever it leaves in errmsg gets a prefix.
			If Not RollUpPallet(errmsg, processObjects) Then
				errmsg = String.Format("Error rolling up pallet: {0}", errmsg)
				Return False
			End If

			ret = True
		End With

		Return ret
	End Function
#End Region

#Region "Receipt Deletion"
	''' <summary>
	''' Needs at least one InwardsTrans. All records are stamped with the header ID in a first pass,
	''' before any receipt is deleted, so every in-memory InwardsTrans carries the ID even when
	''' processing stops partway.
	''' </summary>
	Private Function Process_ReceiptDeletion(ByVal processObjects As TransactionManagerProcessObjects, ByRef errmsg As String) As Boolean
		Dim ret As Boolean
		Dim myResult As Torvovia.Interfaces.IMethodResult

		With processObjects.TransHeader
			If .InwardsTrans.Count = 0 Then
				errmsg = "No Inwards Trans records with trans header record."
				Return False
			End If


			myResult = .SaveRecord
			If Not (myResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK) Then
				errmsg = String.Format("TransHeader Save err: {0}", myResult.ErrorMessage)
				Return False
			End If

			For Each inwardsTrans As InwardsTrans In .InwardsTrans
				inwardsTrans.TransHeaderId = processObjects.TransHeader.ID
			Next


			' Records are handled in collection order; the first failure stops the loop and the
			' later records are not processed.
			For Each myInwardsTrans As InwardsTrans In .InwardsTrans
				If Not Process_InwardsTrans_ReceiptDeletion(processObjects, myInwardsTrans, errmsg) Then
					Return False
				End If
			Next
			ret = True
		End With

		Return ret
	End Function

	''' <summary>
	''' Deletes the InwardsReceipt named by the trans record if it still exists, then always saves
	''' the trans record. For example, a receipt that is already gone skips the delete and the
	''' event, but the InwardsTrans is still saved and the method returns True. A zero
	''' InwardsReceiptId is rejected before any lookup.
	''' </summary>
	Private Function Process_InwardsTrans_ReceiptDeletion(ByVal processObjects As TransactionManagerProcessObjects, ByVal inwardsTrans As InwardsTrans, ByRef errmsg As String) As Boolean
		Dim ret As Boolean
		Dim myInwardsReceipt As InwardsReceipt
		Dim myResult As Torvovia.Interfaces.IMethodResult

		myInwardsReceipt = processObjects.InwardsReceipt

		If inwardsTrans.InwardsReceiptId = 0 Then
			errmsg = "Receipt Deletion transaction must have a inwards receipt id"
			Return False
		End If

		If myInwardsReceipt.RecordExists(inwardsTrans.InwardsReceiptId) Then
			' The two True arguments are passed as they stand; a non-OK result stops before the
			' change event and before the trans record is saved.
			myResult = myInwardsReceipt.DeleteRecord(inwardsTrans.InwardsReceiptId, True, True)
			If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
				errmsg = myResult.ErrorMessage
				Return False
			End If

			' The Deleted event is raised only after a successful delete, passing the receipt's
			' ID.
			mSysArgs.ObjectEvents.ObjectChanged("InwardsReceipt", Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Deleted, inwardsTrans.InwardsReceiptId)
		End If

		myInwardsReceipt = Nothing

		myResult = inwardsTrans.SaveRecord
		If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
			errmsg = myResult.ErrorMessage
			Return False
		End If

		Return True

	End Function

#End Region

#Region "BulkPackCreation"
	''' <summary>
	''' Creates new packs in bulk instead of saving them one by one, timing the work in an AppLog
	''' entry. The packs are inserted first so their IDs can be written into the TransPack rows,
	''' which are inserted second. Every early Return False leaves before the log is saved, so only
	''' a complete run writes a log record.
	''' </summary>
	Private Function Process_BulkPackCreation(ByVal processObjects As TransactionManagerProcessObjects, ByRef errmsg As String) As Boolean
		Dim ret As Boolean

		' The log row is started with AddNew here but saved only at the end, after both bulk
		' inserts.
		Dim myLog As New Torvovia.Core.AppLog(mSysArgs, mDbTransaction)
		myLog.AddNew()
		myLog.AppLogType = "Transaction"
		myLog.AppLogKey = "BulkPackCreation"
		myLog.AppLogMessage = "Inwards receipt bulk pack creation"

		Dim startTime As Date = Date.UtcNow

		Dim myResult As Torvovia.Interfaces.IMethodResult

		With processObjects.TransHeader
			If .TransPack.Count = 0 Then
				errmsg = "No Trans Pack records with trans header record."
				Return False
			End If

			myResult = .SaveRecord
			If Not (myResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK) Then
				errmsg = String.Format("Trans Pack Save err: {0}", myResult.ErrorMessage)
				Return False
			End If

			' The list is filled by the helper with one unsaved Pack per TransPack, in the same
			' order as the TransPack collection.
			Dim packList As IList(Of DorleZa.Interfaces.IBulkTransactionClass) = New List(Of DorleZa.Interfaces.IBulkTransactionClass)

			For Each MyTransPack As TransPack In .TransPack
				MyTransPack.TransHeaderId = processObjects.TransHeader.ID
				If Not Process_TransPack_BulkPackCreation(processObjects, MyTransPack, packList) Then
					Return False
				End If
			Next

			Dim myBTM As New BulkTransactionManager(mSysArgs, mDbTransaction)
			' The Pack objects are written in one bulk insert; until this succeeds they have no
			' stored rows.
			myResult = myBTM.Process(packList, BulkTransactionManager.BulkTransactionType.Insert, False)

			If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
				errmsg = myResult.ErrorMessage
				Return False
			End If

			For Each newPack As TransPack In processObjects.TransHeader.TransPack
				' Each TransPack takes the ID of the first pack in packList with the same
				' LookupField, which the helper copied from it. For example, a TransPack with
				' LookupField "P100" gets the ID of the Pack built from it. Two TransPacks sharing
				' a LookupField both get the first match's ID. When there is no match,
				' FirstOrDefault returns Nothing and reading .ID throws.
				newPack.PackId = packList.Where(Function(myPack) myPack.LookupField = newPack.LookupField).FirstOrDefault.ID
			Next

			' The TransPack rows go in by bulk insert once their PackId is set, rather than
			' through SaveRecord on each.
			myResult = myBTM.Process(processObjects.TransHeader.TransPack, BulkTransactionManager.BulkTransactionType.Insert, False)

			If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
				errmsg = myResult.ErrorMessage
				Return False
			End If

			myBTM = Nothing


		End With

		' Elapsed wall time in seconds as a Decimal; a start at 10:00:00.000 and an end at
		' 10:00:02.500 give 2.5.
		myLog.ExecutionTimeSeconds = CDec((DateTime.UtcNow - startTime).TotalSeconds)
		myLog.SaveRecord()
		myLog = Nothing

		Return True
	End Function


	''' <summary>
	''' Builds one new Pack from a TransPack and appends it to packList without saving it. A fresh
	''' Pack object is made for each call, instead of the shared processObjects.Pack, because every
	''' entry must stay a separate object in the list until the bulk insert. PickerId,
	''' SequenceNumber and FairTrade are read through .Value, so a TransPack with any of them unset
	''' throws here. The method always returns True.
	''' </summary>
	Private Function Process_TransPack_BulkPackCreation(ByVal processObject As TransactionManagerProcessObjects, ByVal MyTransPack As TransPack, ByVal packList As IList(Of DorleZa.Interfaces.IBulkTransactionClass)) As Boolean
		Dim myPack As New Pack(mSysArgs, mDbTransaction)

		myPack.AddNew()

		myPack.LookupField = MyTransPack.LookupField
		myPack.PalletId = MyTransPack.PalletId
		myPack.PackedOnDate = MyTransPack.PackedOnDate
		myPack.BestBeforeDate = MyTransPack.BestBeforeDate
		myPack.PackStatusId = MyTransPack.PackStatusId
		myPack.ProductId = MyTransPack.ProductId
		myPack.PackJobId = MyTransPack.PackJobId
		myPack.PlantingId = MyTransPack.PlantingId
		myPack.PackedOrderLineId = MyTransPack.PackedOrderLineId
		myPack.WriteOffValue = MyTransPack.WriteOffValue
		myPack.ReasonForLossId = MyTransPack.ReasonForLossId
		myPack.Reprint = MyTransPack.Reprint
		myPack.Contract = MyTransPack.Contract
		myPack.BatchId = MyTransPack.BatchId
		myPack.FacilityId = MyTransPack.FacilityId
		myPack.Weight = MyTransPack.Weight
		myPack.PackrunQcLotId = MyTransPack.PackrunQcLotId
		myPack.DisplayUntilDate = MyTransPack.DisplayUntilDate
		myPack.ExternalPackNumber = MyTransPack.ExternalPackNumber
		myPack.PickRateId = MyTransPack.PickRateId
		myPack.HarvestDate = MyTransPack.HarvestDate
		myPack.TempPalletId = MyTransPack.TempPalletId
		myPack.PickerId = MyTransPack.PickerId.Value
		myPack.FieldPackQualityId = MyTransPack.FieldPackQualityId
		myPack.SequenceNumber = MyTransPack.SequenceNumber.Value
		myPack.PrintingStationAreaId = MyTransPack.PrintingStationAreaId
		myPack.FairTrade = MyTransPack.FairTrade.Value

		' Adding the pack to the list is all this method does with it; the caller's bulk insert
		' stores it.
		packList.Add(myPack)

		Return True
	End Function

#End Region



#Region "Pack Creation"
	''' <summary>
	''' Creates packs one at a time through SaveRecord. The helper throws rather than returning
	''' False, so errors reach the caller as exceptions and errmsg is only set by the two checks
	''' here.
	''' </summary>
	Private Function Process_PackCreation(ByVal processObjects As TransactionManagerProcessObjects, ByRef errmsg As String) As Boolean
		Dim ret As Boolean

		Dim myResult As Torvovia.Interfaces.IMethodResult

		With processObjects.TransHeader
			If .TransPack.Count = 0 Then
				errmsg = "No Trans Pack records with trans header record."
				Return False
			End If

			myResult = .SaveRecord
			If Not (myResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK) Then
				errmsg = String.Format("Trans Pack Save err: {0}", myResult.ErrorMessage)
				Return False
			End If

			For Each MyTransPack As TransPack In .TransPack
				MyTransPack.TransHeaderId = processObjects.TransHeader.ID
				If Not Process_TransPack_PackCreation(processObjects, MyTransPack) Then
					Return False
				End If
			Next

		End With

		Return True
	End Function

	''' <summary>
	''' Reuses the shared processObjects.Pack, calling AddNew for each TransPack, and copies the
	''' same fields as the bulk helper. The pack is saved before the TransPack so its ID can be
	''' written to TransPack.PackId. Any failed save throws an exception tagged with this method's
	''' name.
	''' </summary>
	Private Function Process_TransPack_PackCreation(ByVal processObject As TransactionManagerProcessObjects, ByVal MyTransPack As TransPack) As Boolean
		Dim ret As Boolean

		Dim myResult As Torvovia.Interfaces.IMethodResult
		Dim Message As String = String.Empty

		' AddNew resets the shared Pack to a new record, so the previous iteration's pack is not
		' overwritten.
		processObject.Pack.AddNew()

		With processObject.Pack
			.LookupField = MyTransPack.LookupField
			.PalletId = MyTransPack.PalletId
			.PackedOnDate = MyTransPack.PackedOnDate
			.BestBeforeDate = MyTransPack.BestBeforeDate
			.PackStatusId = MyTransPack.PackStatusId
			.ProductId = MyTransPack.ProductId
			.PackJobId = MyTransPack.PackJobId
			.PlantingId = MyTransPack.PlantingId
			.PackedOrderLineId = MyTransPack.PackedOrderLineId
			.WriteOffValue = MyTransPack.WriteOffValue
			.ReasonForLossId = MyTransPack.ReasonForLossId
			.Reprint = MyTransPack.Reprint
			.Contract = MyTransPack.Contract
			.BatchId = MyTransPack.BatchId
			.FacilityId = MyTransPack.FacilityId
			.Weight = MyTransPack.Weight
			.PackrunQcLotId = MyTransPack.PackrunQcLotId
			.DisplayUntilDate = MyTransPack.DisplayUntilDate
			.HarvestDate = MyTransPack.HarvestDate
			.TempPalletId = MyTransPack.TempPalletId
			.PickerId = MyTransPack.PickerId.Value
			.PickRateId = MyTransPack.PickRateId
			.FieldPackQualityId = MyTransPack.FieldPackQualityId
			.SequenceNumber = MyTransPack.SequenceNumber.Value
			.PrintingStationAreaId = MyTransPack.PrintingStationAreaId
			.FairTrade = MyTransPack.FairTrade.Value

			myResult = .SaveRecord
			If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
				Message = myResult.ErrorMessage
				Throw New Exception("Process_TransPack_PackCreation : " & Message)
			Else
				' After the save, LookupField and ID are copied back from the pack so the
				' TransPack refers to the stored pack.
				MyTransPack.LookupField = .LookupField
				' CInt converts the pack ID to the Integer PackId; a value outside Integer range
				' raises an OverflowException.
				MyTransPack.PackId = CInt(.ID)
			End If
		End With

		myResult = MyTransPack.SaveRecord
		If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
			Message = myResult.ErrorMessage
			Throw New Exception("Process_TransPack_PackCreation : " & Message)
		End If

		Return True
	End Function

#End Region

#Region "Pack Activation"

	''' <summary>
	''' Activates existing packs one by one; the helper throws on a failed load or save, or when a
	''' pack is not in Packed status. Packs handled before such a failure have already been saved.
	''' </summary>
	Private Function Process_PackActivation(ByVal processObjects As TransactionManagerProcessObjects, ByRef errmsg As String) As Boolean
		Dim ret As Boolean

		Dim myResult As Torvovia.Interfaces.IMethodResult

		With processObjects.TransHeader
			If .TransPack.Count = 0 Then
				errmsg = "No Trans Pack records with trans header record."
				Return False
			End If


			myResult = .SaveRecord
			If Not (myResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK) Then
				errmsg = myResult.ErrorMessage
				errmsg = String.Format("Trans Pack Save err: {0}", errmsg)
				Return False
			End If


			For Each MyTransPack As TransPack In .TransPack
				MyTransPack.TransHeaderId = processObjects.TransHeader.ID
				If Not Process_TransPack_PackActivation(processObjects, MyTransPack) Then
					Return False
				End If
			Next

		End With

		Return True
	End Function

	Private Function Process_TransPack_PackActivation(ByVal processObject As TransactionManagerProcessObjects, ByVal MyTransPack As TransPack) As Boolean
		Dim ret As Boolean

		Dim myResult As Torvovia.Interfaces.IMethodResult
		Dim message As String = String.Empty

		' AddNew is called before OpenRecord, and OpenRecord then loads the existing pack named by
		' TransPack.PackId into the shared object.
		processObject.Pack.AddNew()

		With processObject.Pack
			myResult = .OpenRecord(MyTransPack.PackId)
			If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
				message = myResult.ErrorMessage
				Throw New Exception("Process_TransPack_PackActivation : " & message)
			End If

			' Only a pack whose stored status is Packed may change; any other status throws an
			' ArgumentException before anything is saved for this pack.
			If .PackStatusId <> PackStatus.PackStatusIndex.Packed Then
				Throw New ArgumentException("Pack must be in the status 'Packed' to be activated")
			End If

			' The target status is whatever the TransPack carries; no check is made on which
			' status it is.
			.PackStatusId = MyTransPack.PackStatusId

			myResult = .SaveRecord
			If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
				message = myResult.ErrorMessage
				Throw New Exception("Process_TransPack_PackActivation : " & message)
			End If

		End With

		myResult = MyTransPack.SaveRecord
		If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
			message = myResult.ErrorMessage
			Throw New Exception("Process_TransPack_PackActivation : " & message)
		End If


		Return True
	End Function

#End Region

#Region "Pack Rework"

	''' <summary>
	''' Reworks each pack, then queues the affected packruns for stored costing and rolls up
	''' pallets, in that order. The HashSet removes repeated packrun IDs; two packs with PackrunId 5
	''' and ReTippedPackrunId 7 give the set {5, 7}. The queue call and the roll-up run only once,
	''' after every pack has been reworked and saved.
	''' </summary>
	Private Function Process_PackRework(ByVal processObjects As TransactionManagerProcessObjects, ByRef errmsg As String) As Boolean
		Dim ret As Boolean

		Dim myResult As Torvovia.Interfaces.IMethodResult

		With processObjects.TransHeader
			If .TransPack.Count = 0 Then
				errmsg = "No Trans Pack records with trans header record."
				Return False
			End If


			myResult = .SaveRecord
			If Not (myResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK) Then
				errmsg = myResult.ErrorMessage
				errmsg = String.Format("Trans Pack Save err: {0}", errmsg)
				Return False
			End If


			Dim myHash As New HashSet(Of Integer)
			For Each MyTransPack As TransPack In .TransPack
				MyTransPack.TransHeaderId = processObjects.TransHeader.ID
				If Not Process_TransPack_PackRework(processObjects, MyTransPack) Then
					Return False
				End If
				'Using a HashSet to ensure only unique packruns are added
				myHash.Add(MyTransPack.PackrunId)
				myHash.Add(MyTransPack.ReTippedPackrunId)
			Next

			'Queue the packruns of packs that are being re-worked to be re-stored-costed
			Dim storedCostsProcessQueue As New BusinessObjectHelpers.StoredCostsProcessQueue(mSysArgs, mDbTransaction)
			' The packrun set is queued in a single call; a non-OK result returns False before
			' RollUpPallet is called.
			myResult = storedCostsProcessQueue.QueuePackrunPalletLines(myHash)
			If Not myResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
				errmsg = myResult.ErrorMessage
				Return False
			End If

			If Not RollUpPallet(errmsg, processObjects) Then
				errmsg = String.Format("Error rolling up pallet: {0}", errmsg)
				Return False
			End If

		End With

		Return True
	End Function

	''' <summary>
	''' Loads the pack, checks its current status against the one returned by PackStatus, then
	''' overwrites a subset of its fields from the TransPack and saves the pack before the
	''' TransPack. Every failure throws.
	''' </summary>
	Private Function Process_TransPack_PackRework(ByVal processObject As TransactionManagerProcessObjects, ByVal MyTransPack As TransPack) As Boolean
		Dim ret As Boolean

		Dim myResult As Torvovia.Interfaces.IMethodResult
		Dim message As String = String.Empty
		Dim status As Integer = 0

		processObject.Pack.AddNew()

		With processObject.Pack
			myResult = .OpenRecord(MyTransPack.PackId)
			If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
				message = myResult.ErrorMessage
				Throw New Exception("Process_TransPack_PackRework: " & message)
			End If

			' status starts at 0 and is handed to GetValidReassignPackStatus; only when that call
			' returns True is the pack's stored status compared with status, so on False no status
			' check is made.
			If PackStatus.GetValidReassignPackStatus(mSysArgs, mDbTransaction, status) Then
				Dim statusMessage As String = "Only packs with a status of instore can be reworked"

				' The message only changes when the required status is Packed; any other required
				' status keeps the instore wording.
				If status = PackStatus.PackStatusIndex.Packed Then statusMessage = "Only pack with a status of packed can be reworked"

				If Not .PackStatusId = status Then
					Throw New Exception(String.Format("Error reworking pack {0}: {1}", .LookupField, statusMessage))
				End If
			End If

			'copy data from TransPack, except for PackId, to Pack
			.PalletId = MyTransPack.PalletId
			' Together with PalletId above, only these fourteen fields are overwritten;
			' LookupField, FacilityId, Reprint, Contract and the picker, sequence and fair-trade
			' fields keep their stored values.
			.PackedOnDate = MyTransPack.PackedOnDate
			.BestBeforeDate = MyTransPack.BestBeforeDate
			.PackStatusId = MyTransPack.PackStatusId
			.ProductId = MyTransPack.ProductId
			.PackJobId = MyTransPack.PackJobId
			.PlantingId = MyTransPack.PlantingId
			.BatchId = MyTransPack.BatchId
			.PackedOrderLineId = MyTransPack.PackedOrderLineId
			.WriteOffValue = MyTransPack.WriteOffValue
			.ReasonForLossId = MyTransPack.ReasonForLossId
			.DisplayUntilDate = MyTransPack.DisplayUntilDate
			.Weight = MyTransPack.Weight
			.HarvestDate = MyTransPack.HarvestDate

			myResult = .SaveRecord
			If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
				message = myResult.ErrorMessage
				Throw New Exception("Process_TransPack_PackRework : " & message)
			End If
		End With

		myResult = MyTransPack.SaveRecord
		If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
			message = myResult.ErrorMessage
			Throw New Exception("Process_TransPack_PackRework : " & message)
		End If


		Return True
	End Function
#End Region

#Region "Bulk Pallet Creation"
	''' <summary>
	''' Bulk pallet creation follows the same order as bulk pack creation. The header is saved, each
	''' TransPallet is stamped and passed with palletList to the per-pallet helper, and palletList
	''' is bulk-inserted. New IDs are then copied back by LookupField, and the TransPallet rows are
	''' bulk-inserted. Here the bulk calls pass True as their third argument, where the pack path
	''' passes False.
	''' </summary>
	Private Function Process_BulkPalletCreation(ByVal processObjects As TransactionManagerProcessObjects, ByRef errmsg As String) As Boolean
		Dim ret As Boolean

		Dim myLog As New Torvovia.Core.AppLog(mSysArgs, mDbTransaction)
		myLog.AddNew()
		myLog.AppLogType = "Transaction"
		myLog.AppLogKey = "BulkPalletCreation"
		myLog.AppLogMessage = "Inwards receipt bulk pallet creation"

		Dim startTime As Date = Date.UtcNow

		Dim myResult As Torvovia.Interfaces.IMethodResult

		With processObjects.TransHeader
			If .TransPallet.Count = 0 Then
				errmsg = "No Trans Pallet Records with trans header record."
				Return False
			End If

			' A failed header save returns the store's message after the "Trans Pallet Save
			' error:" prefix.
			myResult = .SaveRecord
			If Not (myResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK) Then
				errmsg = myResult.ErrorMessage
				errmsg = String.Concat("Trans Pallet Save error:", errmsg)
				Return False
			End If


			Dim palletList As IList(Of DorleZa.Interfaces.IBulkTransactionClass) = New List(Of DorleZa.Interfaces.IBulkTransactionClass)

			For Each myTransPallet As TransPallet In .TransPallet
				myTransPallet.TransHeaderId = processObjects.TransHeader.ID
				If Not Process_TransPallet_BulkPalletCreation(processObjects, palletList, myTransPallet) Then
					Return False
				End If
			Next

			Dim myBTM As New BulkTransactionManager(mSysArgs, mDbTransaction)
			myResult = myBTM.Process(palletList, BulkTransactionManager.BulkTransactionType.Insert, True)

			If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
				errmsg = myResult.ErrorMessage
				Return False
			End If

			For Each newPallet As TransPallet In processObjects.TransHeader.TransPallet
				' Matching works as for packs: the first pallet in palletList with an equal
				' LookupField supplies PalletId, and a TransPallet with no match throws when .ID
				' is read from Nothing.
				newPallet.PalletId = palletList.Where(Function(myPallet) myPallet.LookupField = newPallet.LookupField).FirstOrDefault.ID
			Next

			myResult = myBTM.Process(processObjects.TransHeader.TransPallet, BulkTransactionManager.BulkTransactionType.Insert, True)

			If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
				errmsg = myResult.ErrorMessage
				Return False
			End If

			myBTM = Nothing

		End With

		' Reached only when both bulk inserts succeed, so the log records the time of a complete
		' run.
		myLog.ExecutionTimeSeconds = CDec((DateTime.UtcNow - startTime).TotalSeconds)
		myLog.SaveRecord()
		myLog = Nothing

		Return True
	End Function

#End Region

End Class
