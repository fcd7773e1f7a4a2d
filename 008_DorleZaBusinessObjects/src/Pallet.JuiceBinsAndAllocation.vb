' Pallet operations for deciding whether a pallet still has room, building juice bins from tipped
' pallets, bulk column updates, reading pack quantities across source, child and sibling pallets,
' and allocating pallets to packruns or despatches. CreateJuiceBins always opens and commits its
' own transaction. The allocation methods either join a caller's transaction or open their own,
' and they pair ObjectEvents CacheStart with CacheObjectTypeCommit on success and CacheDrop on
' failure. The query methods run under mDbTransaction and return raw DataTables.
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports Z.BulkOperations
Imports DorleZa.Models
Imports DorleZa.DapperObjects
Imports Torvovia.Interfaces

Partial Public Class Pallet
	Inherits BaseBusinessClass
	Implements IBulkTransactionClass

#Region " Business Logic "

	''' <summary>
	''' Returns True while the pallet can still take packs. It finds the active ProductToPalletType
	''' link for the pallet's product and pallet type and then compares either total pack weight
	''' against the product weight or pack count against UnitsPerPallet. A missing link, or a zero
	''' weight or zero units limit, always gives False.
	''' </summary>
	Public Function SetPartPalletIndicator() As Boolean

		Dim palletTypeRecord As PalletType = New PalletType(mSysArgs)
		Dim palletProduct As Product = New Product(mSysArgs)
		Dim ptToP As ProductToPalletType = New ProductToPalletType(mSysArgs)
		Dim ptToPArgs As ProductToPalletType.FilterArguments = New ProductToPalletType.FilterArguments
		Dim isPartPallet As Boolean
		Dim unitsPerPallet As Decimal
		Dim palletWeight As Decimal
		Dim ptToPResult As IMethodResult

		palletTypeRecord = Me.PalletType
		palletProduct = Me.Product

		With ptToPArgs

			.ProductId("=") = palletProduct.ID
			.PalletTypeId("=") = palletTypeRecord.ID
			' Requiring DeletedDate later than now keeps only links that are not yet deleted.
			.DeletedDate(">") = Now

			ptToPResult = ptToP.OpenRecordByFilterArguments(ptToPArgs)

		End With

		' Without a matching link there is no capacity to compare against, so the pallet is never
		' treated as part-filled.
		If ptToPResult.Result = IMethodResult.MethodResultStatus.Pass Then

			' The registry switch picks which flag chooses weight or count: the product's handling
			' unit here, or the pallet type's bin flag in the Else branch.
			If Registry.AppReg(mSysArgs).SetHandlingUnitsToFillByWeight Then

				If palletProduct.HandlingUnit.FillByWeight Then

					If palletProduct.Weight = 0 Then

						isPartPallet = False

					Else

						' Weight mode example: product weight 500 and packs weighing 200 and 280
						' give 480 < 500, so the result is True. A pack total of 500 or more gives
						' False.
						palletWeight = Me.Packs.Sum(Function(packItem) packItem.Weight)

						If palletWeight < palletProduct.Weight Then
							'Box size still allows packs to be added
							isPartPallet = True

						Else
							'Box size full
							isPartPallet = False

						End If

					End If

				Else

					If ptToP.UnitsPerPallet = 0 Then

						isPartPallet = False

					Else

						' Count mode example: UnitsPerPallet 40 with 38 packs gives True, and 40
						' packs gives False.
						unitsPerPallet = Me.Packs.Count

						If unitsPerPallet < ptToP.UnitsPerPallet Then

							isPartPallet = True

						Else

							isPartPallet = False

						End If

					End If

				End If

			Else

				If palletTypeRecord.IsBinPalletType Then

					If palletProduct.Weight = 0 Then

						isPartPallet = False

					Else

						palletWeight = Me.Packs.Sum(Function(packItem) packItem.Weight)

						If palletWeight < palletProduct.Weight Then
							'Box size still allows packs to be added
							isPartPallet = True

						Else
							'Box size full
							isPartPallet = False

						End If

					End If

				Else

					' Mirrors the count check above for non-bin pallet types when weight filling
					' is switched off in the registry.
					If ptToP.UnitsPerPallet = 0 Then

						isPartPallet = False

					Else

						unitsPerPallet = Me.Packs.Count

						If unitsPerPallet < ptToP.UnitsPerPallet Then

							isPartPallet = True

						Else

							isPartPallet = False

						End If

					End If

				End If

			End If

		Else

			isPartPallet = False

		End If

		Return isPartPallet

	End Function

	''' <summary>
	''' Turns every pallet tipped on the packrun into one new Instore juice bin. Each bin holds a
	''' single pack whose weight is the total pack weight of its tipped pallet. It does nothing and
	''' passes when the grower juice line process is off, and it fails once any pallet has been
	''' packed on the run.
	''' </summary>
	Public Function CreateJuiceBins(ByVal graderId As Integer,
									ByVal productId As Integer,
									ByVal palletTypeId As Integer,
									ByVal packrunId As Integer) As IMethodResult

		If Not Registry.AppReg(mSysArgs).UseGrowerJuiceLineProcess _
		Then Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

		Try
			Dim palletsToDeposit As New List(Of Pallet)
			Dim juiceWeights As New List(Of Decimal)
			Dim currentPackrun As Packrun
			Dim juicePackJob As PackJob
			Dim juiceProduct As Product
			Dim newRandomPalletNumbers As New List(Of String)
			Dim noOfBinsToCreate As Int32
			Dim errMsg As String = String.Empty

			' All records are written under this local transaction, and it is committed only after
			' every bin is filled. An exception before Commit leaves it uncommitted, and the
			' method returns Fail with the message.
			Using conn = mSysArgs.Db.CreateConnection()

				Dim trans As DbTransaction = Nothing
				conn.Open()

				trans = conn.BeginTransaction()

				juiceProduct = New Product(mSysArgs, trans)

				Dim productresult = juiceProduct.OpenRecord(productId)
				If productresult.Result <> IMethodResult.MethodResultStatus.Pass _
				Then Throw New Exception($"Error opening product record: {productresult.ErrorMessage}")

				' The packrun is opened without the local transaction, so it reads committed data
				' only.
				currentPackrun = New Packrun(mSysArgs)

				Dim packrunResult As IMethodResult = currentPackrun.OpenRecord(packrunId)
				If packrunResult.Result <> IMethodResult.MethodResultStatus.Pass _
				Then Throw New Exception($"Error opening packrun record: {packrunResult.ErrorMessage}")

				Dim packedPallets = currentPackrun.GetPackedPallets(packrunId)
				If packedPallets IsNot Nothing AndAlso packedPallets.Rows.Count > 0 _
				Then Throw New Exception("Pallets have been packed on this run. Juice bins can no longer be created.")

				' The pack job carries the juice product with no order line (-1) and zero target
				' crates, and every juice pack created below is made from it.
				juicePackJob = New PackJob(mSysArgs, trans)

				With juicePackJob
					.AddNew()
					.PackrunId = packrunId
					.ProductId = productId
					.OrderLineId = -1
					.PackedOnDate = Now
					.BestBeforeDate = Now
					.DisplayUntilDate = Now
					.LabelTypeId = juiceProduct.LabelTypeId
					.TargetCrates = 0
					.GraderId = graderId

					Dim saveResult As IMethodResult = .SaveRecord

					If saveResult.Result <> IMethodResult.MethodResultStatus.Pass _
					Then Throw New Exception($"Error creating packjob record: {saveResult.ErrorMessage}")

				End With

				' Example: three tipped pallets whose packs weigh 400, 380 and 410 in total lead
				' to three new pallets, each holding one pack of that weight.
				palletsToDeposit = ListAsPalletsByTippedPackrunId(packrunId, Now)

				noOfBinsToCreate = palletsToDeposit.Count

				' The new pallet numbers come back in newRandomPalletNumbers, and the loop pairs
				' them with palletsToDeposit by index.
				If Not CreateNewPallets(palletTypeId, errMsg, newRandomPalletNumbers, noOfBinsToCreate, DorleZa.BusinessObjects.PalletStatus.PalletStatusIndex.Instore,
										-1, trans, currentPackrun.FacilityId, False, -1, -1, "") _
				Then Throw New Exception(errMsg)

				For i As Integer = 0 To palletsToDeposit.Count - 1

					Dim juiceWeight As Decimal = palletsToDeposit(i).Packs.Sum(Function(p) p.Weight)

					Dim newRandomPackNumbers As New List(Of String)

					Dim newPack As New Pack(mSysArgs, trans)

					' Each call creates exactly one pack, whose number is returned in a fresh list
					' so MovePacksToPallet moves only that pack.
					If Not newPack.CreatePacks(juicePackJob, 1, newRandomPackNumbers, errMsg, juiceWeight, -1, PackStatus.PackStatusIndex.Instore, trans, 0) _
					Then Throw New Exception(errMsg)

					Dim palletNumber As String = newRandomPalletNumbers(i)

					If Not MovePacksToPallet(palletNumber, newRandomPackNumbers, errMsg, trans, Nothing, False, False,
											 DorleZaConstants.TransTypeIndex.MovePacks, False, True,
											 False, False, False, False, False, False, "", False) _
					Then Throw New Exception(errMsg)

				Next

				trans.Commit()

			End Using

			Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

		Catch ex As Exception
			Return New MethodResult(IMethodResult.MethodResultStatus.Fail, ex.Message)
		End Try

	End Function


	''' <summary>
	''' Builds "UPDATE Pallet SET [Col] = SetValueN, ..." from the dictionary and appends a WHERE
	''' clause built from args. It runs under mDbTransaction and wraps any exception in the returned
	''' MethodResult instead of throwing.
	''' </summary>
	Public Function BulkUpdate(updateParameters As Dictionary(Of String, Object), args As IFilterArguments) As IMethodResult Implements IBulkTransactionClass.BulkUpdate

		Try

			Dim strSQL As String = "UPDATE Pallet SET "

			Dim db As Database = DirectCast(mSysArgs, SystemArguments).Db
			Dim updateParams As String = String.Empty
			Dim arrUpdateParams As New List(Of String)
			Dim updateValues As New List(Of Object)
			updateParameters.ToList().ForEach(Sub(param)
												  ' arrUpdateParams.Count equals the entry's position,
												  ' so these names match the parameters created by
												  ' index in the loop below.
												  Dim valueName As String = db.BuildParameterName("SetValue" & arrUpdateParams.Count.ToString())
												  ' Column names are bracket-quoted with any ]
												  ' doubled, while values are only ever passed as
												  ' parameters.
												  arrUpdateParams.Add("[" & param.Key.Replace("]", "]]") & "] = " & valueName)
												  updateValues.Add(param.Value)
											  End Sub)
			updateParams = String.Join(",", arrUpdateParams)

			Dim strWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(args)
			Dim strGroup As String = String.Empty
			Dim strOrder As String = String.Empty

			strSQL &= updateParams

			Using selectCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, args,
						strSQL, strWhere, strGroup, strOrder)
				For i As Integer = 0 To updateValues.Count - 1
					Dim valueParameter As DbParameter = selectCommand.CreateParameter()
					valueParameter.ParameterName = db.BuildParameterName("SetValue" & i.ToString())
					' A Nothing value is sent as DBNull, so the column is set to NULL.
					valueParameter.Value = If(updateValues(i), DBNull.Value)
					selectCommand.Parameters.Add(valueParameter)
				Next
				Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, selectCommand)
			End Using

			Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

		Catch ex As Exception
			Return New MethodResult(ex)
		End Try

	End Function

	''' <summary>
	''' Determine if pallet has original pallets
	''' </summary>
	''' <returns>True if pallet has one or more other related pallets that has the same pallet number</returns>
	Public Function HasRelatedPallets() As Boolean

		' Checks the current pallet's ID with a PalletStatusId filter of 1.
		Dim args As New Pallet.FilterArguments()
		args.Id("=") = ID
		args.PalletStatusId("=") = 1
		Return HasRelatedPallets(args)

	End Function

	''' <summary>
	''' Determine if pallet has original pallets
	''' </summary>
	''' <returns>True if pallet has one or more other related pallets that has the same pallet number</returns>
	Public Function HasRelatedPallets(args As IFilterArguments) As Boolean

		Dim dataTable = GetOriginalPalletData(args)
		' Counts distinct PalletId values in the original-pallet data. Example: rows for pallet 10
		' and its source pallet 7 give 2, so the result is True. Rows for pallet 10 alone give
		' False.
		Return dataTable.Rows.Cast(Of DataRow)().Select(Function(r) r("PalletId")).Distinct().Count() > 1

	End Function

	''' <summary>
	''' Returns quantity per pallet and product, with pallet number, product code and facility code,
	''' sorted by quantity descending. It covers the given pallet and pallets sourced from it, its
	''' source pallet, and pallets sharing its source. Sibling rows are listed under each sibling's
	''' id but count packs on the given pallet, and every row must match the status filter.
	''' </summary>
	Public Function GetOriginalPalletData(args As IFilterArguments) As DataTable

		Dim strSQL As String = "SELECT        p.PalletId, Pallet.PalletNumber, p.ProductID, Product.ProductCode, Facility.FacilityCode, SUM(p.Quantity) AS Quantity
FROM            (SELECT        Pallet.PalletId, Pack.ProductID, COUNT(*) AS Quantity
FROM            Pallet INNER JOIN
Pack ON Pallet.PalletId = Pack.PalletID INNER JOIN
Product ON Pack.ProductID = Product.ProductId
WHERE        (Pallet.PalletId = @PalletId) OR
(Pallet.SourcePalletId = @PalletId)
GROUP BY Pallet.PalletId, Pack.ProductID
UNION
SELECT        Pallet.PalletId, Pack.ProductID, COUNT(*) AS Quantity
FROM            Pallet INNER JOIN
Pack ON Pallet.PalletId = Pack.PalletID INNER JOIN
Pallet AS Pallet_1 ON Pallet.PalletId = Pallet_1.SourcePalletId
WHERE        (Pallet_1.SourcePalletId > 0) AND (Pallet_1.PalletId = @PalletId)
GROUP BY Pack.ProductID, Pallet_1.SourcePalletId, Pallet.PalletId
UNION
SELECT        Pallet_1.PalletId, Pack.ProductID, COUNT(*) AS Quantity
FROM            Pallet AS Pallet_2 INNER JOIN
Pallet AS Pallet_1 ON Pallet_2.PalletId = Pallet_1.SourcePalletId INNER JOIN
Pallet ON Pallet_2.PalletId = Pallet.SourcePalletId AND Pallet_1.PalletId <> Pallet.PalletId INNER JOIN
Pack ON Pallet.PalletId = Pack.PalletID
WHERE        (Pallet_1.SourcePalletId > 0) AND (Pallet.PalletId = @PalletId)
GROUP BY Pack.ProductID, Pallet_1.PalletId) AS p INNER JOIN
Pallet ON p.PalletId = Pallet.PalletId INNER JOIN
Product ON p.ProductID = Product.ProductId INNER JOIN
Facility ON Pallet.FacilityId = Facility.FacilityId
WHERE        (Pallet.PalletStatusId = @PalletStatusId)
GROUP BY p.PalletId, p.ProductID, Pallet.PalletNumber, Product.ProductCode, Facility.FacilityCode
ORDER BY Quantity DESC"

		Dim db As Database = DirectCast(mSysArgs, SystemArguments).Db
		' Both PalletId and PalletStatusId filters must be present. A missing one makes
		' FirstOrDefault return Nothing, and reading FieldValue then fails.
		Dim palletId As Int32 = args.FilterParameters.Where(Function(p) p.FieldName = "PalletId").FirstOrDefault().FieldValue
		Dim statusId As Int32 = args.FilterParameters.Where(Function(p) p.FieldName = "PalletStatusId").FirstOrDefault().FieldValue

		Try

			If args.FilterParameters.Where(Function(p) p.FieldName = "AllocatedPackrunId").Count > 0 Then
				' The optional packrun condition is spliced in by text replacement, so it depends
				' on the WHERE text in the SQL above staying exactly as written, leading space
				' included.
				strSQL = strSQL.Replace(" (Pallet.PalletStatusId = @PalletStatusId)", " (Pallet.PalletStatusId = @PalletStatusId) AND (Pallet.AllocatedPackrunId = @AllocatedPackrunId)")
			End If

			Dim selectCommand As DbCommand = db.GetSqlStringCommand(strSQL)


			If args.FilterParameters.Where(Function(p) p.FieldName = "AllocatedPackrunId").Count > 0 Then
				Dim packrunAllocationId As Int32 = args.FilterParameters.Where(Function(p) p.FieldName = "AllocatedPackrunId").FirstOrDefault().FieldValue
				db.AddInParameter(selectCommand, "AllocatedPackrunId", DbType.Int32, packrunAllocationId)
			End If

			db.AddInParameter(selectCommand, "PalletId", DbType.Int32, palletId)
			db.AddInParameter(selectCommand, "PalletStatusId", DbType.Int32, statusId)

			Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, selectCommand)

		Catch ex As Exception
			Throw ex
		End Try

	End Function


	''' <summary>
	''' Returns product quantities for this pallet, summing packs on it, packs on its source pallet,
	''' and packs on pallets that share its source. With considerWriteOffs, packs written off
	''' against the pallet are added too. Example: 5 packs of product 3 on pallet 20 plus 2 on its
	''' source give one row with Quantity 7.
	''' </summary>
	Public Function GetPalletPackList(Optional considerWriteOffs As Boolean = True) As DataTable

		' This block uses UNION rather than UNION ALL, so a write-off row identical to a row from
		' the first select appears only once.
		Dim WriteOffQuery = "
			UNION

			SELECT
			WriteOffPack.PalletId,
			Pack.ProductID,
			COUNT(*) AS Quantity
			FROM
			Pack
			INNER JOIN
			WriteOffPack ON Pack.PackID = WriteOffPack.PackID 						
			GROUP BY
			WriteOffPack.PalletId,
			Pack.ProductID"

		Dim strSQL As String = $"SELECT
PalletId,
ProductId,
SUM(Quantity) AS Quantity
FROM
(
SELECT
Pallet.PalletId,
Pack.ProductID,
COUNT(*) AS Quantity
FROM
Pallet
INNER JOIN
Pack ON Pallet.PalletId = Pack.PalletID 						
GROUP BY
Pallet.PalletId,
Pack.ProductID

{If(considerWriteOffs, WriteOffQuery, String.Empty)}

UNION ALL

SELECT
Pallet.PalletId,
Pack.ProductID,
COUNT(*) AS Quantity
FROM
Pallet AS Pallet_1
INNER JOIN
Pack ON Pallet_1.PalletId = Pack.PalletID
INNER JOIN
Pallet ON Pallet_1.PalletId = Pallet.SourcePalletId
WHERE
(Pallet_1.PalletId > 0)
GROUP BY
Pallet.PalletId,
Pack.ProductID

	UNION ALL

	                    SELECT
Pallet_1.PalletId,
Pack.ProductID,
COUNT(*) AS Quantity
	                    FROM
Pallet AS Pallet_2
INNER JOIN
				            Pallet AS Pallet_1 ON Pallet_2.PalletId = Pallet_1.SourcePalletId
INNER JOIN
				            Pallet ON Pallet_2.PalletId = Pallet.SourcePalletId
INNER JOIN
Pack ON Pallet.PalletId = Pack.PalletID
	                    WHERE
(Pallet_1.SourcePalletId > 0)
AND
Pallet.PalletId <> Pallet_1.PalletId
	                    GROUP BY
Pack.ProductID,
Pallet_1.PalletId	

) Pallet
WHERE
Pallet.PalletId = @PalletId
GROUP BY
Pallet.PalletId,
Pallet.ProductId
ORDER BY
Quantity DESC"

		Dim db As Database = DirectCast(mSysArgs, SystemArguments).Db

		Try
			Dim selectCommand As DbCommand = db.GetSqlStringCommand(strSQL)
			' Only the outer WHERE limits rows to this pallet, so the inner selects group packs
			' for every pallet before filtering.
			db.AddInParameter(selectCommand, "PalletId", DbType.Int32, CInt(ID))

			Dim table As DataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, selectCommand)

			Return table

		Catch ex As Exception
			Throw ex
		End Try

	End Function

	''' <summary>
	''' Allocates each listed pallet through AllocatePalletToPackrun and stops at the first failure.
	''' It reports errors through errMsg and a False return rather than by throwing.
	''' </summary>
	Public Function AllocatePalletsToPackrun(ByRef errMsg As String,
									ByVal idList As IEnumerable(Of Integer),
									ByVal packrunId As Integer,
									ByVal transactionTypeId As DorleZaConstants.TransTypeIndex,
									Optional ByVal trans As DbTransaction = Nothing) As Boolean

		Dim sqlConn As DbConnection = Nothing

		Dim pre_existing_trans As Boolean

		Try

			' Market validation runs before any transaction is opened, using mDbTransaction. It
			' rejects the batch when any market hold on the pallets matches the target packrun's
			' market.
			If Registry.AppReg(mSysArgs).MarketValidationOnPackrun Then

				Dim targetPackrun As New Packrun(mSysArgs, mDbTransaction)
				targetPackrun.OpenRecord(packrunId)

				Dim criteria As New vw_PalletMarketHolds.FilterArguments
				With criteria
					.PalletIds("=") = idList.ToList
				End With
				Dim palletMarketHolds As DataTable = New vw_PalletMarketHolds(mSysArgs, mDbTransaction).ListAsDataTable(criteria)

				For Each row As DataRow In palletMarketHolds.Rows
					If row.NzInt("MarketId") = targetPackrun.MarketId Then
						Throw New Exception("Market Holds on the scanned Pallets do not match the requirements on the Packrun")
					End If
				Next

			End If

			' A caller's transaction is joined and left for the caller to commit or roll back.
			' Otherwise a connection and transaction are opened here and object-event caching
			' starts.
			If trans IsNot Nothing Then
				pre_existing_trans = True
			Else
				sqlConn = mSysArgs.Db.CreateConnection()
				sqlConn.Open()
				trans = sqlConn.BeginTransaction()

				mSysArgs.ObjectEvents.CacheStart()

			End If

			For Each palletId As Integer In idList
				If Not AllocatePalletToPackrun(errMsg,
								   palletId,
								   packrunId,
								   transactionTypeId,
								   trans) Then
					Throw New ApplicationException(errMsg)
				End If
			Next


			' Commit and cache commit happen only for a transaction opened here.
			If Not pre_existing_trans Then
				trans.Commit()

				mSysArgs.ObjectEvents.CacheObjectTypeCommit()

			End If

			Return True

		Catch ex As Exception
			' Only a transaction opened here is rolled back. CacheDrop and StopCaching run on
			' every failure, including when the caller supplied the transaction.
			If Not pre_existing_trans AndAlso trans IsNot Nothing Then
				trans.Rollback()
			End If
			mSysArgs.ObjectEvents.CacheDrop()

			errMsg = ex.Message

			Globals.PalletPacksCache.StopCaching()

			Return False

		Finally
			' Only a connection opened here is non-Nothing, so a caller's connection stays open.
			If sqlConn IsNot Nothing Then
				sqlConn.Close()
			End If
		End Try

	End Function


	Public Function AllocatePallets(ByRef errmsg As String,
	ByVal idList As IEnumerable(Of Integer),
	ByVal nDespatchId As Integer,
	ByVal nTransTypeId As DorleZaConstants.TransTypeIndex,
	ByVal sortOrder As Integer,
	Optional orderValidator As IOrderPalletValidator = Nothing,
	Optional ByVal trans As DbTransaction = Nothing,
	Optional ByVal salesImport As Boolean = False) As Boolean

		' Every pallet is mapped to order line -1. Duplicate ids make ToDictionary throw before
		' the Try block, so that error is not turned into a False return.
		Return AllocatePallets(errmsg, idList.ToDictionary(Function(x) x, Function(y) -1), nDespatchId, nTransTypeId, sortOrder, orderValidator, trans, salesImport)

	End Function

	''' <param name="idList">Key = PalletId, Value = Order Line Id</param>
	Public Function AllocatePallets(ByRef errmsg As String,
	ByVal idList As Dictionary(Of Integer, Integer),
	ByVal nDespatchId As Integer,
	ByVal nTransTypeId As DorleZaConstants.TransTypeIndex,
	ByVal sortOrder As Integer,
	Optional orderValidator As IOrderPalletValidator = Nothing,
	Optional ByVal trans As DbTransaction = Nothing,
	Optional ByVal salesImport As Boolean = False) As Boolean

		Dim sqlConn As DbConnection = Nothing

		Dim pre_existing_trans As Boolean

		Try

			If trans IsNot Nothing Then
				pre_existing_trans = True
			Else
				sqlConn = mSysArgs.Db.CreateConnection()
				sqlConn.Open()
				trans = sqlConn.BeginTransaction()

				mSysArgs.ObjectEvents.CacheStart()

			End If

			' Built on the same transaction so the order-line recalculation sees the allocations
			' made in the loop.
			Dim palletDespatch As New Despatch(mSysArgs, trans)

			For Each kvp As KeyValuePair(Of Integer, Integer) In idList
				If Not AllocatePallet(errmsg,
								   kvp.Key,
								   nDespatchId,
								   nTransTypeId,
								   sortOrder,
								   orderValidator,
								   trans,
								   kvp.Value,
								   salesImport) Then
					Throw New ApplicationException(errmsg)
				End If
			Next

			' This runs after every pallet is allocated. If it fails, the whole batch is rolled
			' back when the transaction was opened here.
			If Not palletDespatch.RecalculateOrderlines(errmsg, nDespatchId, trans, False, "") Then
				Throw New ApplicationException(errmsg)
			End If

			If Not pre_existing_trans Then
				trans.Commit()

				mSysArgs.ObjectEvents.CacheObjectTypeCommit()

			End If

			Return True

		Catch ex As Exception
			If Not pre_existing_trans AndAlso trans IsNot Nothing Then
				trans.Rollback()
			End If
			mSysArgs.ObjectEvents.CacheDrop()

			errmsg = ex.Message

			Globals.PalletPacksCache.StopCaching()

			Return False

		Finally
			If sqlConn IsNot Nothing Then
				sqlConn.Close()
			End If
		End Try

	End Function


#End Region

End Class
