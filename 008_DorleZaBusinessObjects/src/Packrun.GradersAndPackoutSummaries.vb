' Extends the partial Packrun business object with combo-list queries, grader helpers, record
' validation, status changes and packrun summary upkeep. SetPackrunStatus saves the new status
' and, when finalisation is on and the run is completed, calls CreateSummaryRecords. That method
' zeroes the run's summary rows, removes duplicates, then rebuilds one PackrunSummary row per
' product from vw_PackrunSummaryData. Queries and writes pass the object's mSysArgs, mDb and
' mDbTransaction members, so they join whatever transaction the object holds. Validation collects
' every failed rule into one list instead of stopping at the first.
#Region " Imports "
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.ServiceModel
Imports DorleZa.RegistryWrappers
Imports DorleZa.BusinessObjects.ViewModels
Imports System.Linq
#End Region

Partial Public Class Packrun
	Inherits BaseBusinessClass
	Implements ICustomFileExportObject
	Implements ICharacteristicType
	Implements IOperationalCostClass

#Region " Constants "
#End Region

#Region " Private VB variable declarations "

#End Region

#Region " Public Relation Methods "

	''' <summary>
	''' Lists runs with their facility, batch and planting for a combo box, newest id first. Any
	''' exception from the fetch is caught and an empty DataTable with no columns is returned, so
	''' the caller sees no rows rather than an error.
	''' </summary>
	Public Function FetchListForCombControlExcludingPackjob(filterArgs As IFilterArguments) As DataTable
		Dim ds As DataTable
		Dim strSql As String = String.Empty
		Dim strWhere As String = String.Empty
		Dim strOrderBy As String = String.Empty
		Dim strGroupBy As String = String.Empty
		strSql = "SELECT Packrun.PackrunId AS ID, Packrun.PackrunCode AS [Run Code], " _
				 & "CONVERT(VARCHAR(10), Packrun.StartDateTime, 103) AS [Start Date], " _
				 & "Facility.FacilityDescription AS Facility, Batch.BatchCode AS Batch, " _
				 & "Planting.PlantingCode AS Planting FROM Packrun " _
				 & "INNER JOIN Facility ON Packrun.FacilityId = Facility.FacilityId " _
				 & "INNER JOIN Planting ON Packrun.PlantingId = Planting.PlantingId " _
				 & "INNER JOIN Batch ON Packrun.BatchId = Batch.BatchId"

		' The user's facility restriction is added only when the caller has not already filtered
		' on FacilityId. It is appended to the caller's own filterArgs object, so that object is
		' changed after the call.
		If Not filterArgs.FilterParameters.Any(Function(fp) fp.FieldName = "FacilityId") Then
			FacilityUserHelper.AddBusinessObjectFilterArgument(mSysArgs, filterArgs)
		End If
		strWhere = Data.CreateWhereFromArrayList(filterArgs)

		strOrderBy = " ORDER BY [dbo].[Packrun].PackrunId DESC"
		' The GROUP BY names every selected column, as a grouped query needs, so each run comes
		' back as a single row.
		strGroupBy = " GROUP BY dbo.Packrun.PackrunId, PackrunCode, StartDateTime, FacilityDescription, BatchCode, PlantingCode"

		Try
			ds = FetchListForComboControl(filterArgs, strSql, strWhere, strOrderBy, strGroupBy)
		Catch ex As Exception
			ds = New DataTable
		End Try

		Return ds

	End Function

	''' <summary>
	''' Returns the highest PackrunId among rows whose DeletedDate equals the empty-date constant. 0
	''' is passed to ExecuteScalar as its fallback value.
	''' </summary>
	Public Function GetTopPackrunId() As Integer
		Dim strSQL As String = "Select MAX(PackrunId) From Packrun "
		Dim arParameters As New List(Of IFilterParameter)()
		arParameters.Add(New FilterParameter("DeletedDate", DbType.Date, Constants.EmptyDateValue))
		' Create WHERE from the filter list.
		Dim strWhere As String = Data.CreateWhereFromArrayList(arParameters)

		Using cmdDB As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, arParameters, strSQL, strWhere, "")
			Return Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmdDB, 0)
		End Using
	End Function

	''' <summary>
	''' Updates graderids for packjobs used by display report
	''' </summary>
	''' <param name="graderIds"></param>
	''' <param name="affectedPackJobs"></param>
	''' <param name="enableMultipleGraders"></param>
	''' <returns></returns>
	Public Function UpdatePackjobGraders(graderIds As IEnumerable(Of Integer), affectedPackJobs As IEnumerable(Of PackJob), enableMultipleGraders As Boolean) As IMethodResult
		' Sets the grader on each job to -1 when multiple graders are enabled and the count is not
		' exactly one. Otherwise it uses the first id. Examples: {4,7} with multiple enabled gives
		' -1; {4,7} without it gives 4; an empty set gives -1 with multiple enabled and 0 without.
		Dim methodResult As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Pass)
		For Each job As PackJob In affectedPackJobs
			job.GraderId = If(enableMultipleGraders AndAlso graderIds.Count <> 1, -1, CType(graderIds.FirstOrDefault, Integer))
			' Each job's grader setup is cleared and then saved. The loop returns the first
			' failing result, so jobs handled before that failure stay saved. An empty job list
			' returns Pass.
			methodResult = job.ClearGraderSetup()
			If methodResult.Result <> IMethodResult.MethodResultStatus.Pass Then Return methodResult
			methodResult = job.SaveRecord()
			If methodResult.Result <> IMethodResult.MethodResultStatus.Pass Then Return methodResult
		Next
		Return methodResult
	End Function

	Public Function GetGraderDescriptions() As String
		' The descriptions are joined with a bare comma in PackrunToGraders order. Every link
		' needs its Grader loaded.
		Return String.Join(",", PackrunToGraders.Select(Function(p) p.Grader.GraderDescription))
	End Function

	Public Function GetGraderCodes() As String
		Return String.Join(",", PackrunToGraders.Select(Function(p) p.Grader.GraderCode))
	End Function

	Public Function GetGraderIds() As List(Of Integer)
		Return PackrunToGraders.Select(Function(p) p.GraderId).ToList
	End Function

	''' <summary>
	''' Returns all broken rules as field/message pairs, and an empty list means the record is
	''' valid. It also writes OrderId when packing to order is off, so calling it can change the
	''' record.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		Dim validateRetValue As New List(Of IValidateRecordResult)
		If PlantingId = 0 Then validateRetValue.Add(New ValidateRecordResult("PlantingId", "Planting must be specified."))
		If FacilityId = 0 Then validateRetValue.Add(New ValidateRecordResult("FacilityId", "Facility must be specified."))
		If String.IsNullOrEmpty(DescriptionField) Then validateRetValue.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Code must be specified."))
		If StartDateTime = Constants.EmptyDateValue Then validateRetValue.Add(New ValidateRecordResult("StartDateTime", "Start Date Time must be specified."))
		If PackrunTypeId = 0 Then validateRetValue.Add(New ValidateRecordResult("PackrunTypeID", "Type must be specified."))
		If PaymentRunId = 0 Then validateRetValue.Add(New ValidateRecordResult("PaymentRunID", "Payment Run must be specified."))
		If CustomerGroupId = 0 Then validateRetValue.Add(New ValidateRecordResult("CustomerGroupId", "Customer Group must be specified."))
		If RegradePackrunId = 0 Then validateRetValue.Add(New ValidateRecordResult("RegradePackrunId", "Regrade must be specified."))
		If (Registry.AppReg(mSysArgs).SeasonOnPackrun) Then
			Dim PlantingSeasonMessage As String = "The selected Planting belongs to a different season to what has been chosen for this packrun. Please choose another Planting or change the season on the Packrun."
			' When PlantingId is 0 this adds the season message as well as the earlier "Planting
			' must be specified" message.
			If PlantingId = 0 OrElse Planting.SeasonId <> Me.PlantingSeasonId Then
				validateRetValue.Add(New ValidateRecordResult("PlantingSeasonId", PlantingSeasonMessage))
			End If
		End If

		' With _AllowVarietyMismatch on, only the produce has to match. With it off, the variety
		' has to match. In both cases the planting and the batch's planting are checked against
		' the product of the first pack job only.
		If (_AllowVarietyMismatch) Then
			If (Me.PackJobs.Count > 0) Then
				Dim packJobProduct As Product = Me.PackJobs.FirstOrDefault().Product
				If (Planting.ProduceId <> packJobProduct.ProduceId) Then validateRetValue.Add(New ValidateRecordResult("PlantingId", "Cannot change planting to a produce that does not match packjobs."))
				If (Batch.Planting.ProduceId <> packJobProduct.ProduceId) Then validateRetValue.Add(New ValidateRecordResult("BatchId", "Cannot change batch to a produce that does not match packjobs."))
			End If
		Else
			If (Me.PackJobs.Count > 0) Then
				Dim packJobProduct As Product = Me.PackJobs.FirstOrDefault().Product
				If (Planting.VarietyId <> packJobProduct.VarietyId) Then validateRetValue.Add(New ValidateRecordResult("PlantingId", "Cannot change planting to a variety that does not match packjobs."))
				If (Batch.Planting.VarietyId <> packJobProduct.VarietyId) Then validateRetValue.Add(New ValidateRecordResult("BatchId", "Cannot change batch to a variety that does not match packjobs."))
			End If
		End If
		If (RegradePackrunId < 0 AndAlso PackrunTypeId = DorleZa.Interfaces.Enumerators.PackrunTypeIndex.Regrade) Then
			validateRetValue.Add(New ValidateRecordResult("RegradePackrunId", "Regrade packrun must be specified."))
		End If
		' A positive regrade id has to point at a run in the same batch as this one.
		If RegradePackrunId > 0 AndAlso RegradePackrun.BatchId <> BatchId Then
			validateRetValue.Add(New ValidateRecordResult("RegradePackrunId", "Regrade packrun ID does not exist in this batch."))
		End If
		If _EnablePackingToOrder Then
			If (OrderId = 0) Then
				validateRetValue.Add(New ValidateRecordResult("OrderId", "Order must be specified."))
			End If
		Else
			' When packing to order is off, any order link is cleared to -1 during validation.
			' This keeps the Return To Supplier check below failing for that type.
			OrderId = -1
		End If
		' A batch is required for any saved record. For a new record it is required unless
		' PackrunTypeId is in this list, so a new run of type 2 or 6 may be saved without a batch.
		Dim exceptions As List(Of Integer) = {2, 6}.ToList()
		If (Not Me.IsNew AndAlso BatchId = 0) OrElse (Not exceptions.Contains(PackrunTypeId) AndAlso BatchId = 0) Then
			validateRetValue.Add(New ValidateRecordResult("BatchId", "Batch must be specified."))
		End If
		If (PackrunTypeId = DorleZa.Interfaces.Enumerators.PackrunTypeIndex.ReturnedToSupplier And OrderId <= 0) Then
			validateRetValue.Add(New ValidateRecordResult("OrderId", "Order must be set for Return To Supplier run."))
		End If
		Dim reg As AppRegistryWraper = Registry.AppReg(mSysArgs)
		If (reg.PackoutReportPortalApprovalRequired AndAlso Me.ApprovedForWebPortal AndAlso Me.PackrunStatusId <> PackrunStatus.PackrunStatusIndex.Completed) Then
			validateRetValue.Add(New ValidateRecordResult("ApprovedForWebPortal", "Only completed runs can be approved for the web portal."))
		End If
		' Only saved runs are checked. Both sides are compared by date alone, so a harvest on the
		' start day passes.
		If (reg.ShowHarvestDateOnPackrun AndAlso CInt(Me.ID) > 0) Then
			If (Me.HarvestDate.Date > Me.StartDateTime.Date) Then
				validateRetValue.Add(New ValidateRecordResult("HarvestDate", "Harvest date is after Packrun Start Date"))
			End If
		End If

		If Me.MarketId = 0 Then
			validateRetValue.Add(New ValidateRecordResult("MarketId", "Market must be set for Packrun."))
		End If

		' A payment type of 0 is always rejected. When PaymentRequired is set, negative values are
		' rejected too, and a 0 then produces the same message twice.
		If Me.PackrunPaymentTypeId = 0 Then
			validateRetValue.Add(New ValidateRecordResult("PackrunPaymentTypeId", "Payment Type must be set."))
		End If

		If Me.PaymentRequired AndAlso Me.PackrunPaymentTypeId <= 0 Then
			validateRetValue.Add(New ValidateRecordResult("PackrunPaymentTypeId", "Payment Type must be set."))
		End If

		If Me.EndDateTime < Me.StartDateTime Then
			validateRetValue.Add(New ValidateRecordResult("EndDateTime", "Packrun End Date must be after the Packrun Start Date."))
		End If

		If Registry.AppReg(mSysArgs).SupervisorOnPackrun And Me.SupervisorAppUserId = 0 Then
			validateRetValue.Add(New ValidateRecordResult("SupervisorAppUserId", "Supervisor must be set"))
		End If
		Return validateRetValue
	End Function

	''' <summary>
	''' Lists in-progress runs of the given type whose DeletedDate is on or after the date passed
	''' in.
	''' </summary>
	Public Function FetchListForComboControlByPackrunTypeId(value As Integer, deletedDate As Date) As DataTable
		Dim filters As Packrun.FilterArguments = New Packrun.FilterArguments
		filters.DeletedDate(">=") = deletedDate
		filters.PackrunTypeId("=") = value
		filters.PackrunStatusId("=") = PackrunStatus.PackrunStatusIndex.InProgress
		Return FetchListForComboControl(filters)
	End Function

	''' <summary>
	''' Returns the distinct supplier ids found for the given pallets in vw_PalletSuppliers. An
	''' empty pallet list returns an empty list without querying. errMsg is only read, as the text
	''' of the wrapping exception.
	''' </summary>
	Public Function GetPalletSuppliers(pallets As List(Of Pallet), ByRef errMsg As String) As List(Of Integer)
		Dim palletIds As New List(Of Integer)
		Dim returnIds As New List(Of Integer)
		Try
			If (pallets.Count > 0) Then
				For Each p As Pallet In pallets
					palletIds.Add(CInt(p.ID))
				Next
				Dim ps As New vw_PalletSuppliers(mSysArgs, Nothing)
				Dim psFilter As New vw_PalletSuppliers.FilterArguments
				psFilter.PalletIds("=") = palletIds
				Dim dtPalletSuppliers As DataTable = ps.ListAsDataTable(psFilter)
				If (dtPalletSuppliers.Rows.Count > 0) Then
					returnIds = dtPalletSuppliers.AsEnumerable().Select(Function(row) row.NzInt("SupplierId")).Distinct().ToList()
				End If
			End If

			Return returnIds
		Catch ex As Exception
			' The thrown message is errMsg as passed in, or the original message when errMsg is empty.
			Throw New ApplicationException(If(String.IsNullOrEmpty(errMsg), ex.Message, errMsg), ex)
		End Try
	End Function

#End Region

#Region " Public Export Related "
	''' <summary>
	''' Lists runs whose RegradePackrunId points at this run, with a fresh query on each access. An
	''' unsaved run (ID -1) returns an empty list without querying.
	''' </summary>
	Public ReadOnly Property RegradePackruns As List(Of Packrun)
		Get
			If (CInt(ID) = -1) Then Return New List(Of Packrun)
			Dim pr As New Packrun(mSysArgs, mDbTransaction)
			Return pr.ListAsPackrunsByRegradePackrunId(CInt(ID), Now)
		End Get
	End Property
#End Region

#Region " Public Packout Report Related "

	''' <summary>
	''' Completed and Pending both clear Active. Any status other than Completed withdraws
	''' web-portal approval. Save failures and summary failures are thrown and then turned into a
	''' failed MethodResult by the catch.
	''' </summary>
	Public Function SetPackrunStatus(status As PackrunStatus.PackrunStatusIndex) As IMethodResult
		Dim mr As IMethodResult = Nothing
		Try
			Dim completed As Boolean = (status = PackrunStatus.PackrunStatusIndex.Completed)
			Dim pending As Boolean = (status = PackrunStatus.PackrunStatusIndex.Pending)
			If (completed Or pending) Then Active = False
			' reset the submit to portal now that we're not completed
			If (Not completed) Then ApprovedForWebPortal = False

			Me.PackrunStatusId = status
			' With this setting on, completing stamps Now only when the end date is still empty,
			' and other statuses keep the stored end date. With it off, completing always stamps
			' Now and any other status resets the end date to empty. For example, reopening a run
			' to InProgress clears its end date only when the setting is off.
			If Registry.AppReg(mSysArgs).MaintainEndDateOnCompletedPackruns Then
				If completed AndAlso EndDateTime = Constants.EmptyDateValue Then EndDateTime = Now
			Else
				EndDateTime = If(completed, Now, Constants.EmptyDateValue)
			End If
			mr = SaveRecord()
			If mr.Result <> IMethodResult.MethodResultStatus.Pass Then Throw New ApplicationException(mr.ErrorMessage)

			Dim reg As AppRegistryWraper = Registry.AppReg(mSysArgs, mDbTransaction)
			If (reg.UsePackrunFinalisation) Then
				If completed Then
					Dim ps As New PackrunSummary(mSysArgs, mDbTransaction)
					Dim psCount As Integer = ps.RecordCountByPackrunId(CInt(ID), Now)
					' Summaries are built when the run has none as of now, or rebuilt every time
					' when AutoRecalculateSummaries is set.
					If (psCount = 0 OrElse Registry.AppReg(mSysArgs).AutoRecalculateSummaries) Then	'Create packrunsummaries for first time or if there are existing records but recalculate summaries setting is set
						mr = CreateSummaryRecords(CInt(ID))
						If mr.Result <> IMethodResult.MethodResultStatus.Pass Then Throw New ApplicationException(mr.ErrorMessage)
					End If
				End If
			End If

			Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
		Catch ex As Exception
			Return New MethodResult(ex)
		End Try
	End Function

	''' <summary>
	''' Rebuilds the run's per-product summary rows from its pack jobs in four steps: zero the
	''' existing rows, delete duplicate product rows, upsert totals per product, then clear the
	''' run's tipped-summary export flag. Any exception becomes a failed MethodResult. Writes made
	''' before the exception are not undone here.
	''' </summary>
	Public Function CreateSummaryRecords(packrunId As Integer) As IMethodResult

		Try

			'Delete existing packrun summary records for this Packrun so that quantities, weights and TCEs can be calculated from Pack Jobs given the Packrun Status.
			'Do not use DeleteExistingSummaryRecords as this does not work with big packruns.

			'Running the code below reduced the upload of a large packrun file from 40 mins to 15 mins.
			'Myob tends to be slower for the export but is quicker for importing in a file.

			Dim ps As New PackrunSummary.FilterArguments
			ps.PackrunId("=") = packrunId
			' Existing rows are zeroed rather than deleted. A product that no longer has pack jobs
			' therefore keeps its row with zero totals, and every row's export flag is reset.
			Dim strSQL As String = "UPDATE PackrunSummary SET Quantity = 0, Weight = 0, TCEs = 0, ExportedToGardeLin = 0"
			Dim stWhere As String = Data.CreateWhereFromArrayList(ps)
			Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, ps, strSQL, stWhere, String.Empty, String.Empty)
				Data.ExecuteNonQuery(mDb, mDbTransaction, cmd)
			End Using

			strSQL = "SELECT PackrunSummaryId, PackrunId, ProductId FROM PackrunSummary"
			Dim dtPackrunSummaries As DataTable = Nothing
			Dim summaryIdsToDelete As New List(Of Integer)
			Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, ps, strSQL, stWhere, String.Empty, String.Empty)
				dtPackrunSummaries = Data.ExecuteDataTable(mDb, mDbTransaction, cmd)
				' Where a product has several summary rows, the first is kept and the rest are
				' queued for deletion and dropped from the table. For example, rows 10, 11 and 12
				' for product 5 keep 10 and delete 11 and 12. Dropping them lets ProductId become
				' the primary key below without a duplicate-key error.
				For Each g In dtPackrunSummaries.AsEnumerable().GroupBy(Function(dr) dr.NzInt("ProductId")).Where(Function(grp) grp.Count > 1)
					For i = 1 To g.Count - 1
						summaryIdsToDelete.Add(g.ElementAtOrDefault(i).NzInt("PackrunSummaryId"))
						dtPackrunSummaries.Rows.Remove(g.ElementAtOrDefault(i))
					Next i
				Next g
				' The key on ProductId lets Rows.Find look up each product's summary row in the
				' upsert loop.
				dtPackrunSummaries.PrimaryKey = {dtPackrunSummaries.Columns("ProductId")}
			End Using
			Dim res As New PackrunSummary(mSysArgs, mDbTransaction)
			If (summaryIdsToDelete.Count > 0) Then
				' The filter is reused but cleared, so the delete matches only the queued
				' duplicate ids and not the whole run.
				ps.Clear()
				ps.AddParameter(res.TableName, "PackrunSummaryId", DbType.Int32, summaryIdsToDelete, "=")
				stWhere = Data.CreateWhereFromArrayList(ps)
				strSQL = "DELETE FROM PackrunSummary"
				Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, ps, strSQL, stWhere, String.Empty, String.Empty)
					Data.ExecuteNonQuery(mDb, mDbTransaction, cmd)
				End Using
			End If

			Dim ds As New vw_PackrunSummaryData(mSysArgs, mDbTransaction)
			' retrieve pack jobs for this run, with or without pallets
			Dim pdf As New vw_PackrunSummaryData.FilterArguments
			pdf.PackrunId("=") = packrunId
			' With this setting on, only pack-job rows that have a pallet count toward the totals.
			If Registry.AppReg(mSysArgs).PalletisedProductOnlyForReporting Then
				pdf.PalletId("<>") = -1
			End If
			Dim dtPackjobs As DataTable = ds.ListAsDataTable(pdf)

			' Quantity, weight and TCEs are summed per product. For example, rows of 10 and 15 for
			' product 5 give a quantity of 25.
			For Each gr In dtPackjobs.AsEnumerable().GroupBy(Function(dr) dr.NzInt("ProductId"))
				Dim productId As Integer = gr.Key
				Dim quantity As Integer = gr.Sum(Function(row) row.NzInt("Quantity"))
				Dim weight As Decimal = gr.Sum(Function(row) row.NzDec("Weight"))
				Dim tces As Integer = gr.Sum(Function(row) row.NzInt("TCEs"))
				' For a product with no surviving summary row, the code expects a 0 id here, which
				' selects the insert. Any other id selects the update of that row.
				Dim selectedSummaryId As Integer = dtPackrunSummaries.Rows.Find(productId).NzInt("PackrunSummaryId")
				If selectedSummaryId = 0 Then
					strSQL = "INSERT INTO PackrunSummary (PackrunId, ProductId, Quantity, Weight, TCEs, DeletedDate, ExportedToGardeLin) " &
						"VALUES (@PackrunId, @ProductId, @Quantity, @Weight, @TCEs, @DeletedDate, @ExportedToGardeLin)"
				Else
					strSQL = "UPDATE PackrunSummary SET Quantity = @Quantity, Weight = @Weight, TCEs = @TCEs WHERE PackrunSummaryID = @PackrunSummaryId"
				End If
				Using cmdDB As DbCommand = mDb.GetSqlStringCommand(strSQL)
					If selectedSummaryId = 0 Then
						mDb.AddInParameter(cmdDB, "PackrunId", DbType.Int32, packrunId)
						mDb.AddInParameter(cmdDB, "ProductId", DbType.Int32, productId)
						mDb.AddInParameter(cmdDB, "DeletedDate", DbType.DateTime, Constants.EmptyDateValue)
						mDb.AddInParameter(cmdDB, "ExportedToGardeLin", DbType.Boolean, False)
					Else
						mDb.AddInParameter(cmdDB, "PackrunSummaryId", DbType.Int32, selectedSummaryId)
					End If
					mDb.AddInParameter(cmdDB, "Quantity", DbType.Int32, quantity)
					mDb.AddInParameter(cmdDB, "Weight", DbType.Decimal, weight)
					mDb.AddInParameter(cmdDB, "TCEs", DbType.Int32, tces)
					Data.ExecuteNonQuery(mDb, mDbTransaction, cmdDB)
				End Using
			Next

			' The run is reopened in a separate object to clear TippedSummaryExportedToGardeLin.
			' The result of that save does not affect the status this method returns.
			With New Packrun(mSysArgs, mDbTransaction)
				If .OpenRecord(packrunId).Result = IMethodResult.MethodResultStatus.Pass Then
					.TippedSummaryExportedToGardeLin = False
					.SaveRecord()
				End If
			End With
		Catch ex As Exception
			Return New MethodResult(ex)
		End Try
		Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
	End Function

	''' <summary>
	''' Deletes the run's summary rows one at a time through the business object, with EnforceDelete
	''' set. It carries on past failures and returns BrokenRule with every error message joined by
	''' line breaks, or Pass when all deletes succeed.
	''' </summary>
	Public Function DeleteExistingSummaryRecords(packrunId As Integer) As IMethodResult
		Dim msg As String = String.Empty
		Dim pss As List(Of PackrunSummary) = New PackrunSummary(mSysArgs, mDbTransaction).ListAsPackrunSummarysByPackrunId(packrunId, mSysArgs.GetServerDate())
		For Each ps As PackrunSummary In pss
			ps.EnforceDelete = True
			Dim mr As IMethodResult = ps.DeleteRecord(ps.ID)
			If (mr.Result <> IMethodResult.MethodResultStatus.Pass) Then
				msg = $"{msg}{vbCrLf}{mr.ErrorMessage}"
			End If
		Next
		If (msg.Length > 0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.BrokenRule, $"Error removing packrun summary records: {msg}")
		End If
		Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
	End Function

#End Region

End Class
