Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common

Partial Public Class Packrun
	Inherits BaseBusinessClass

	Public Const ClassNameToText As String = "Packrun"

	Public Overloads Function CreatePackrun(ByRef packrunId As Integer,
	 ByVal graderIds As IEnumerable(Of Integer),
	 ByVal customerGroupId As Integer,
	 ByVal packrunTypeId As Integer,
	 ByVal facilityId As Integer,
	 ByVal batchId As Integer,
	 ByVal plantingId As Integer,
	 ByVal startDate As Date,
	 ByVal harvestDate As Date,
	 ByVal validateHarvestDate As Boolean,
	 ByVal planId As Integer,
	 ByVal paymentRunId As Integer,
	 ByVal requiresInwardsWeights As Boolean,
	 ByVal productId As Integer,
	 ByVal labelTypeId As Integer,
	 ByVal graderSetupTemplateId As Integer,
	 ByVal onlyTipAllocatedPallets As Boolean,
	 ByVal regradePackrunId As Integer) As IMethodResult
		Dim mr As IMethodResult
		Dim tran As DbTransaction = Nothing
		Try
			Using db As DbConnection = mSysArgs.Db.CreateConnection
				' The cache started here is committed only after the transaction commits and
				' is dropped on any exception.
				mSysArgs.ObjectEvents.CacheStart()
				db.Open()
				tran = db.BeginTransaction
				'	Create the parent packrun record
				Dim pk As New Packrun(mSysArgs, tran)
				With pk
					.AddNew()
					.BatchId = batchId
					.PlantingId = plantingId
					.FacilityId = facilityId
					.StartDateTime = startDate
					.PackrunStatusId = If(Registry.AppReg(mSysArgs).EnablePendingStatus, 3, 1)
					.PackrunTypeId = packrunTypeId
					.PaymentRunId = paymentRunId
					.LastUpdated = Now
					.Invoiced = False
					.Active = False
					.CustomerGroupId = customerGroupId
					' Tipped weight comes from the product whenever inwards weights are not
					' required.
					.TippedWeightFromProduct = Not requiresInwardsWeights
					.HarvestDate = harvestDate
					.ValidateHarvestDate = validateHarvestDate
					.ProductionPlanId = planId
					.OnlyTipAllocatedPallets = onlyTipAllocatedPallets
					' Zero or negative regrade ids are stored as -1, the value this class uses
					' for no link.
					.RegradePackrunId = If(regradePackrunId > 0, regradePackrunId, -1)

					mr = .SaveRecord
					If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
						Throw New Exception(String.Format("Could not save packrun: {0}", mr.ErrorMessage))
					End If

					'=================================================
					'	Create a qc lot record for this packrun
					packrunId = .ID
					If Registry.AppReg(mSysArgs, tran).UseMarketRequirements Then
						' Needs the saved record's ID, so it must come after SaveRecord.
						mr = PackrunQcLot.CreateNewQcLotForPackrun(mSysArgs, pk, tran)
						If mr.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New Exception(mr.ErrorMessage)
					End If
				End With

				'	Create the pack jobs from the template 
				Dim graderSetupTemplate As TemplateGraderSetup
				Dim pj As PackJob
				If graderSetupTemplateId > 0 Then
					graderSetupTemplate = New TemplateGraderSetup(mSysArgs, tran)
					With graderSetupTemplate
						pj = New PackJob(mSysArgs, tran)
						mr = .OpenRecord(graderSetupTemplateId)
						If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
							Throw New Exception(String.Format("Could not open template grader template record: {0}", mr.ErrorMessage))
						End If
						For Each tpjrc As TemplatePackJob In graderSetupTemplate.TemplatePackJobs
							'	Create a new pack job from template pack job data
							tpjrc.CopyToNewPackjob(pj, packrunId, graderIds)
						Next
					End With
				End If

				'	Write in planning detail from plan if supplied
				Dim plan As New ProductionPlan(mSysArgs, tran)
				If planId > 0 Then
					mr = plan.OpenRecord(planId)
					If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
						Throw New Exception(String.Format("Could not open production plan record: {0}", mr.ErrorMessage))
					End If
				End If

				'	Write the grader/packrun records
				Dim defaultPrintingStationAreaId As Integer
				Dim printingStations As List(Of PrintingStation)
				Dim printingStationAreas As List(Of PrintingStationArea)
				For Each graderId In graderIds
					Dim ptgrc As New PackrunToGrader(mSysArgs, tran)
					ptgrc.AddNew()
					ptgrc.PackrunId = packrunId
					ptgrc.GraderId = graderId
					mr = ptgrc.SaveRecord
					If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
						Throw New Exception(mr.ErrorMessage)
					End If

					'	Find a default printing station for this grader. If there is none then no printing station area id is picked up
					defaultPrintingStationAreaId = 0
					printingStations = (New PrintingStation(mSysArgs).ListAsPrintingStationsByGraderId(graderId, Now))
					If Not printingStations Is Nothing AndAlso printingStations.Count > 0 Then
						printingStationAreas = printingStations.First.PrintingStationAreas
						If Not printingStationAreas Is Nothing AndAlso printingStationAreas.Count > 0 Then
							defaultPrintingStationAreaId = printingStationAreas.First.ID
						End If
					End If

					'	If settings have been provided from a plan then write them in to new pack jobs
					For Each row In plan.ProductionPlanToOrderLines
						pj = New PackJob(mSysArgs, tran)
						With pj
							.AddNew()
							.PackrunId = packrunId
							.ProductId = row.ProductId
							.OrderLineId = row.OrderLineId
							.TargetCrates = row.RequestedQuantity
							.PackedOnDate = startDate
							' Dates count from the packed-on date. Packed on day D with
							' BestBeforeDays 10 gives a best-before of D+10.
							.BestBeforeDate = .PackedOnDate.AddDays(.Product.BestBeforeDays)
							.DisplayUntilDate = .PackedOnDate.AddDays(.Product.DisplayUntilDays)
							.HarvestDate = harvestDate
							.CustomerGroupId = customerGroupId
							.GraderId = graderId
							' The caller's label type overrides the product's only when it is
							' positive and the row is the preselected product.
							.LabelTypeId = If(labelTypeId > 0 AndAlso row.ProductId = productId, labelTypeId, .Product.LabelTypeId)
							mr = .SaveRecord
							If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
								Throw New Exception(mr.ErrorMessage)
							End If

							'	And write in the default printing station area if there is one and if the product matches the pre-selected product from the GrowerGraderStage record
							If defaultPrintingStationAreaId > 0 AndAlso row.ProductId = productId Then
								'	If there is already a printing station area setup assigned to this grower then wipe it out as regrades assume the last printing area will remain the active one
								Dim pjA As New PackJobToPrintingStationArea(mSysArgs, tran)
								Dim pjASs As List(Of PackJobToPrintingStationArea) = pjA.ListAsPackJobToPrintingStationAreasByPrintingStationAreaId(defaultPrintingStationAreaId, Now)
								For Each pjAS As PackJobToPrintingStationArea In pjASs
									' Only the first link for this packrun on that area is
									' deleted; the loop exits after one successful delete.
									If pjAS.PackJob.PackrunId = packrunId Then
										pjA.EnforceDelete = True
										mr = pjA.DeleteRecord(pjAS.ID)
										If Not mr.Result = IMethodResult.MethodResultStatus.Successful Then
											Throw New ApplicationException("Enable to clear existing printing station setup: " & mr.ErrorMessage)
										Else
											Exit For
										End If
									End If
								Next
								' The same object is reused to add the new link after any
								' delete.
								pjA.AddNew()
								pjA.PrintingStationAreaId = defaultPrintingStationAreaId
								pjA.PackJobId = pj.ID
								mr = pjA.SaveRecord
								If Not mr.Result = IMethodResult.MethodResultStatus.Successful Then
									Throw New ApplicationException("Enable to create default print station setup for selected product: " & mr.ErrorMessage)
								End If
								pjA = Nothing
							End If
						End With
					Next
				Next

				'	Schedule a grader packrun code for the packrun as we have already allocated a grader record.
				'	This will be picked up be the schedule controlled job manager and actioned when next processing is run.
				pk.UpdateGraderPackrunCode()

				'	Assign default packrun charge types to the packrun
				Dim appReg = Registry.AppReg(mSysArgs)
				If appReg.UsePackrunInvoicing Then
					''============
					'	Assign default packrun charge types to packrun
					Dim packrunChargeTypeIds As New List(Of Integer)

					' One setting picks between the list of defaults and the single default. A
					' zero single default adds no link, and a repeated id in the list adds a
					' repeated link.
					If appReg.EnableMultipleChargeTypesPerPackrun Then
						If appReg.DefaultPackrunChargeTypeIds.Count > 0 Then
							packrunChargeTypeIds.AddRange(appReg.DefaultPackrunChargeTypeIds.Select(Function(x) CInt(x)))
						End If
					Else
						If appReg.DefaultChargeTypeId > 0 Then
							packrunChargeTypeIds.Add(appReg.DefaultChargeTypeId)
						End If
					End If

					''============
					For Each packrunChargeTypeId As Integer In packrunChargeTypeIds
						'	Add a packrun charge type link to the packrun			
						Dim ptcp As New PackrunToPackrunChargeType(mSysArgs, tran)
						ptcp.AddNew()
						ptcp.PackrunId = packrunId
						ptcp.PackrunChargeTypeId = packrunChargeTypeId
						mr = ptcp.SaveRecord
						If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
							Throw New Exception(mr.ErrorMessage)
						End If

					Next
				End If
				appReg = Nothing

				' Nothing is committed until every step has succeeded. Any Throw above skips
				' the commit and ends in CacheDrop.
				tran.Commit()
				mSysArgs.ObjectEvents.CacheObjectTypeCommit()

			End Using
			Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

		Catch ex As Exception
			mSysArgs.ObjectEvents.CacheDrop()
			Return New MethodResult(IMethodResult.MethodResultStatus.FailWithException, ex.Message)
		End Try
	End Function

	<DisplayName("Last Updated")>
	<RadPropertyKey("[dbo].[Packrun]", "LastUpdated")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property LastUpdated As Date
		Get
			' CDate throws if the column holds DBNull, so LastUpdated must always be set
			' before reading; CreatePackrun sets it on every new run.
			Return CDate(mDataRow("LastUpdated"))
		End Get
		Set(ByVal value As Date)
			mDataRow("LastUpdated") = value
		End Set
	End Property

	''' <summary>
	''' All packruns are recalculated in one transaction. A failing packrun is logged and
	''' skipped, while cancelling rolls back every packrun already processed.
	''' </summary>
	Public Function BulkRecalculateSummaries(ByVal args As IFilterArguments, ByVal bgWorker As BackgroundWorker) As IMethodResult
		Dim conn As DbConnection = Nothing
		Dim mr As IMethodResult
		Try
			conn = mSysArgs.Db.CreateConnection
			conn.Open()
			mDbTransaction = conn.BeginTransaction
			mr = New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Successful)

			'	Get the list of packrun ids to be processed
			Dim dt As DataTable = (New vw_PackrunSourceSelection(mSysArgs, mDbTransaction).ListAsPackrunIdsThisSeason(args))

			Dim cnt As Integer = 0
			Dim errorFlag As Boolean = False
			Dim sb As New Text.StringBuilder
			For Each dr As DataRow In dt.Rows
				Dim id As Integer = dr.NzInt("ID")
				Dim code As String = dr.NzStr("Code")

				If Not bgWorker Is Nothing AndAlso bgWorker.CancellationPending Then
					mDbTransaction.Rollback()
					' Progress is cnt/count*100 rounded by CInt: 25 of 200 gives 12.5, which
					' rounds to 12. An empty list never enters the loop, so there is no
					' division by zero.
					bgWorker.ReportProgress(CInt(cnt / dt.Rows.Count * 100), "Transaction rolled back, no records affected.")
					' A cancelled run still reports Successful.
					Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Successful)
				End If
				If Not bgWorker Is Nothing Then
					bgWorker.ReportProgress(CInt(cnt / dt.Rows.Count * 100))
				End If

				mr = Me.CreateSummaryRecords(id)
				If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
					If Not bgWorker Is Nothing Then
						bgWorker.ReportProgress(CInt(cnt / dt.Rows.Count * 100), "Error processing packrun " & code & ": " & mr.ErrorMessage)
					End If
					sb.AppendLine("Error processing packrun " & code & ": " & mr.ErrorMessage)
					errorFlag = True
				End If
				cnt += 1
			Next

			mDbTransaction.Commit()
			If errorFlag Then
				' Per-packrun errors still return Successful, so callers must read the message
				' to see them.
				Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Successful, "Packrun summary update completed with errors:" & vbCrLf & sb.ToString)
			Else
				Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Successful)
			End If

		Catch ex As Exception
			If Not mDbTransaction Is Nothing Then
				mDbTransaction.Rollback()
			End If
			Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.FailWithException, ex.Message)
		Finally
			If Not conn Is Nothing Then conn.Close()
		End Try
	End Function

	''' <summary>
	''' Get a record for dummy run  for packer and  a pack job record to be used as a placeholder where pallets or other detail does not match to any given packrun.
	''' </summary>
	''' <param name="sysargs">Current application settings object.</param>
	''' <param name="packerId">Packer ID the dummy run is to be assigned to.</param>
	''' <param name="packjobId">Id of the pack job that will be returned for the dummy pack run (or fake pack run for basic trading).</param>
	''' <param name="tran">If a dummy pack run is not yet set up then temporary records will need to be created in the database, hence a transaction is required for the creation of these records.</param>
	Public Function GetDummyRunForPacker(ByVal sysargs As ISystemArguments, ByVal packerId As Integer, ByRef packjobId As Integer, ByVal tran As DbTransaction) As IMethodResult
		'	Get the list of authorised facilitys for packer 
		Dim authorisedFacilitys As List(Of Facility) = New Facility(sysargs, tran).ListAsFacilitysByPackerId(packerId, Now)
		' With no facility for the packer, nothing is created and only a warning is returned.
		If authorisedFacilitys.Count = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.RelationshipWarning, "No facilities set up for packer")
		Else
			'	First check to see if the packer already has dummy records established to default pallets to
			Dim pkrn As Integer = Me.GetDummyPackrunIdForPacker(packerId, tran)
			' -1 is the no-result value of the lookup, so only ids of -2 or below count as an
			' existing dummy run.
			If pkrn < -1 Then
				' All good, do nothing as existing dummy record already allocated					   
				Dim mr As IMethodResult = Me.OpenRecord(pkrn)
				If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
					Return mr
				Else
					' Relies on every dummy run having the pack job created below; First
					' throws on an empty list.
					packjobId = Me.PackJobs.First.ID
					Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
				End If
			End If

			'=============
			'	Else set up the required temporary records

			'	Get the next available packrun id as we are using these numbers rather than a standard int identity
			pkrn = Me.GetNextDummyPackrunId(tran)

			'	Setting up a dummy packrun is a bit counter intuitive at  present as we need to create an identity record. Hence a bit of a workaround is required.
			'Easy workaround is to turn insert of identity on when we set up the dummy rung

			'===============
			'	Create dummy packrun record
			Dim insertreader As DbCommand = Me.CreateInsertDbCommand
			' PackrunId is an identity column, so a chosen negative id can only be written
			' with IDENTITY_INSERT switched on around the generated insert.
			insertreader.CommandText = "SET IDENTITY_INSERT dbo.Packrun ON " & insertreader.CommandText & " SET IDENTITY_INSERT dbo.Packrun OFF "
			' This only takes effect while the generated column list starts with
			' "(PlantingId". If that text changes, Replace does nothing and the chosen id is
			' never sent.
			insertreader.CommandText = insertreader.CommandText.Replace("(PlantingId", "(PackrunId,PlantingId")
			' Same rule for the values list: it must start with "( @PlantingId" for the
			' @PackrunId placeholder to be injected.
			insertreader.CommandText = insertreader.CommandText.Replace("( @PlantingId", "(@PackrunId,@PlantingId")

			Me.AddNew()
			With Me
				' The dummy run always goes to the packer's first listed facility.
				.FacilityId = authorisedFacilitys.FirstOrDefault.ID
				.PlantingId = -1
				.StartDateTime = Now
				.PackrunTypeId = 1
				.PackrunTypeId = -1
				.CustomerGroupId = -1
				.RegradePackrunId = -1
				.PaymentRunId = -1
				.ID = pkrn
				.DescriptionField = ID.ToString

				Me.SaveRecordDbCommandCreateAddParameters(mDb, insertreader, True)
				' Binds the @PackrunId placeholder injected above. The other parameters come
				' from the record values set in the With block.
				mDb.AddInParameter(insertreader, "PackrunId", DbType.Int32, ID)

				' Runs the edited command directly instead of SaveRecord, so the identity
				' insert text is used. It runs inside the caller's transaction.
				Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, tran, insertreader)
			End With

			'	And create the associated pack job record
			Dim pj As New PackJob(sysargs, tran)
			pj.AddNew()
			With pj
				.PackrunId = pkrn
				.ProductId = -1
				.OrderLineId = -1
				.PackedOnDate = Now
				.BestBeforeDate = Now
				.LabelTypeId = -1
				.DisplayUntilDate = Now
				.GraderId = -1
				.CustomerGroupId = -1
				Dim mr As IMethodResult = .SaveRecord
				If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
					Return mr
				Else
					packjobId = .ID
				End If
			End With

			Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

		End If
	End Function

	Private Function GetNextDummyPackrunId(ByVal tran As DbTransaction) As Integer
		Dim sql As String = "SELECT MIN(PackrunId) FROM Packrun"
		Dim args As New Packrun.FilterArguments
		args.Id("<") = 0
		Using db As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, tran, args, sql)
			' Dummy ids count down below the lowest negative id. With dummy runs -2 and -3
			' present, MIN is -3 and this returns -4. With none, the -1 default gives -2.
			Return Torvovia.Core.Data.ExecuteScalar(Of Integer)(Me.SysArgs, tran, db, -1) - 1
		End Using
	End Function

	Private Function GetDummyPackrunIdForPacker(ByVal packerId As Integer, ByVal tran As DbTransaction) As Integer
		Dim sql As String = "SELECT MIN(PackrunId) FROM Packrun INNER JOIN Facility ON " & _
		 "Packrun.FacilityId = Facility.FacilityId "
		Dim args As New Packrun.FilterArguments
		args.Id("<") = 0
		args.FilterParameters.Add(New FilterParameter("[dbo].[Facility]", "PackerId", DbType.Int32, packerId, "="))
		Using db As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, tran, args, sql)
			Return Torvovia.Core.Data.ExecuteScalar(Of Integer)(Me.SysArgs, tran, db, -1)
		End Using
	End Function

	Public Function CreatePackrunInvoice(ByVal packrunId As Integer) As IMethodResult
		Dim pic As New BusinessObjects.PackrunInvoiceCreator(mSysArgs)
		Return pic.ProcessPackrunInvoice(packrunId)
	End Function

	''' <summary>
	''' SQL Server clients delegate the whole check to the data provider. Other clients count
	''' linked records here.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
		Dim mr As New MethodResult(IMethodResult.MethodResultStatus.RelationshipWarning)
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.SqlServer, ISystemArguments.ClientTypeIndex.SqlOdbcServer
				Dim result As Boolean = mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings)
				If result Then
					mr.Result = IMethodResult.MethodResultStatus.Successful
				Else
					mr.Result = IMethodResult.MethodResultStatus.RelationshipWarning
				End If
				Return mr

			Case Else
				Dim thisClass As String = ClassNameAsWords
				Dim relatedCount As Integer

				'====================================================
				Dim pallet As New Pallet(mSysArgs, mDbTransaction)
				relatedCount = pallet.RecordCountByTippedPackrunId(CInt(value), Date.Now)
				If relatedCount > 0 Then
					mr.ErrorMessage &= thisClass & " is currently assigned to " & relatedCount & " " & pallet.ClassNameAsWords & " record(s), cannot delete. Untip the pallets on this run and try again if you still wish to delete." & vbNewLine
				End If

				'====================================================
				Dim pipl As New PackrunInvoicePackagingLine(mSysArgs, mDbTransaction)
				relatedCount = pipl.RecordCountByPackrunId(CInt(value), Date.Now)
				If relatedCount > 0 Then
					mr.ErrorMessage &= thisClass & " is currently assigned to " & relatedCount & " " & pipl.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
				End If

				'====================================================
				Dim pitl As New PackrunInvoiceThroughputLine(mSysArgs, mDbTransaction)
				relatedCount = pitl.RecordCountByPackrunId(CInt(value), Date.Now)
				If relatedCount > 0 Then
					mr.ErrorMessage &= thisClass & " is currently assigned to " & relatedCount & " " & pitl.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
				End If

				'====================================================
				Dim pmu As New PackrunPackagingMaterialUsage(mSysArgs, mDbTransaction)
				relatedCount = pmu.RecordCountByPackrunId(CInt(value), Date.Now)
				If relatedCount > 0 Then
					mr.ErrorMessage &= thisClass & " is currently assigned to " & relatedCount & " " & pmu.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
				End If

				'====================================================
				Dim ptds As New Global.DorleZa.DapperObjects.BusinessObjects.PackrunDowntime(mSysArgs, mDbTransaction)
				relatedCount = ptds.RecordCountByPackrunId(CInt(value), Date.Now)
				If relatedCount > 0 Then
					' Downtime links only warn; they do not block the delete.
					mr.WarningMessage &= thisClass & " is currently assigned to " & relatedCount & " " & ptds.ClassNameToText & " record(s)." & vbNewLine
				End If

				'====================================================
				Dim pts As New PackrunSummary(mSysArgs, mDbTransaction)
				relatedCount = pts.RecordCountByPackrunId(CInt(value), Date.Now)
				If relatedCount > 0 Then
					mr.ErrorMessage &= thisClass & " is currently assigned to " & relatedCount & " " & pts.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
				End If

				'====================================================
				Dim ptr As New PackrunTransferRate(mSysArgs, mDbTransaction)
				relatedCount = ptr.RecordCountByPackrunId(CInt(value), Date.Now)
				If relatedCount > 0 Then
					mr.ErrorMessage &= thisClass & " is currently assigned to " & relatedCount & " " & ptr.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
				End If

				' Blocking links return before the charge type check, so charge type warnings
				' appear only when nothing blocks the delete.
				If Len(mr.ErrorMessage) > 0 Then
					Return mr
				End If

				'================================
				' Check that all packrun to packrun charge type links have been removed
				Dim pcrc As New PackrunToPackrunChargeType(mSysArgs, mDbTransaction)
				relatedCount = pcrc.RecordCountByPackrunId(CInt(value), Date.Now)
				If relatedCount > 0 Then
					mr.WarningMessage &= thisClass & " is currently assigned to " & relatedCount & " " & pcrc.ClassNameAsWords & " record(s)." & vbNewLine
				End If

				' ignoreWarnings is honoured only after the blocking checks have passed.
				If ignoreWarnings Then
					Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
				ElseIf Len(mr.WarningMessage) > 0 Then
					Return mr
				Else
					mr.Result = IMethodResult.MethodResultStatus.Successful
					Return mr
				End If
		End Select

	End Function

	Public Function GetMarketHoldString(packrunId As Integer) As String
		Try
			Dim marketHoldText As String = String.Empty
			' FOR XML PATH joins the codes as ", A, B". SUBSTRING from 2 drops the comma and
			' leaves " A, B" with a leading space. Codes containing & or < come back
			' entity-encoded.
			Dim sql As String = String.Format("SELECT SUBSTRING((SELECT ', ' + MarketCode FROM vw_PackrunExcludedMarkets WHERE PackrunId = {0} FOR XML PATH('')),2,200000) AS [Excluded Markets]", packrunId)
			Dim dt As DataTable
			Using db As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, Nothing, sql, "", "")
				dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, db)
			End Using
			If dt.Rows.Count > 0 Then
				marketHoldText = dt.Rows(0).NzStr("Excluded Markets")
			End If

			Return marketHoldText

		Catch ex As Exception
			' A query error returns the same empty text as a packrun with no holds.
			Return String.Empty
		End Try
	End Function

	Public Function ValidatePackrunMarketHolds(packrunId As Integer, marketId As Integer) As Boolean
		' A zero packrun or market id counts as held, so the market is refused.
		If packrunId = 0 OrElse marketId = 0 Then
			Return False
		End If
		'Returns true if market not held on packrun
		Dim args As New vw_PackrunExcludedMarkets.FilterArguments
		args.PackrunId("=") = packrunId
		Dim tblMarketHolds As DataTable = New vw_PackrunExcludedMarkets(mSysArgs, mDbTransaction).ListAsDataTable(args)
		For Each dr As DataRow In tblMarketHolds.Rows
			If dr.NzInt("MarketId") = marketId Then Return False
		Next
		Return True
	End Function
End Class
