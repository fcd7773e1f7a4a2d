' Supplier records get three kinds of support here: cascading reactivation to dependent records,
' conversion between a field dictionary and the single DataRow behind the object, and SQL queries
' for combo lists, mobile lists and supplier brand and variety pairs. All of these share the
' inherited state mSysArgs, mDbTransaction, mDb and mDataRow. The column schema built in
' mDataTableInit supplies the defaults that the RecordData setter relies on, such as SupplierId 0
' meaning a new record and the empty-date sentinel meaning not deleted. The query methods each
' build a FilterArguments object and turn it into a WHERE clause with CreateWhereFromArrayList.
' They then either run the SQL themselves or hand it to a FetchListForComboControl overload.
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class Supplier
	Inherits BaseBusinessClass
	Implements ICharacteristicType

#Region " FRAMEWORK CODE - USE ""CodeSmith\PropertiesDatabaseTable.cst"" TO REGENERATE !!! "

#Region " Base Class Properties and Methods overrides "

	''' <summary>
	''' Propagates the relevant field values to all child tables linked by Foreign Key to this table.
	''' Only the tables that have been logically deleted after the 'original deleted date' will be affected.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
           'ActiveAttribute fields - no need to Propogate.
           'No one to one relationships - not Recursive - no need to Propogate.

           '-------------------------------------------------------------
           'One to many or Recursive relationship - Propogate IF Recursive - No code required if NOT recursive.
           '-------------------------------------------------------------
           Dim myDespatch As New Despatch(mSysArgs, mDbTransaction)
           ' Each child loader is built on the same mSysArgs and mDbTransaction, so every
           ' reactivation below runs inside the caller's transaction. value is cast to Integer, so
           ' it must hold the supplier id, and a non-numeric value throws InvalidCastException.
           ' Each child returned by the list call is reactivated by its own ID, one record at a
           ' time.
           For Each objDespatch As Despatch In myDespatch.ListAsDespatchsBySupplierId(CType(value, Integer), originalDeletedDate)
               objDespatch.ReActivateRecord(objDespatch.ID)
           Next
           Dim myDespatchAllocatePartPallet As New DespatchAllocatePartPallet(mSysArgs, mDbTransaction)
           For Each objDespatchAllocatePartPallet As DespatchAllocatePartPallet In myDespatchAllocatePartPallet.ListAsDespatchAllocatePartPalletsBySupplierId(CType(value, Integer), originalDeletedDate)
               objDespatchAllocatePartPallet.ReActivateRecord(objDespatchAllocatePartPallet.ID)
           Next
           Dim myEmptyContainerBalance As New EmptyContainerBalance(mSysArgs, mDbTransaction)
           ' For this child type, and for EmptyContainerTransaction below, the supplier id is
           ' matched against the EmptyContainerAccountId column instead of a SupplierId column.
           For Each objEmptyContainerBalance As EmptyContainerBalance In myEmptyContainerBalance.ListAsEmptyContainerBalancesByEmptyContainerAccountId(CType(value, Integer), originalDeletedDate)
               objEmptyContainerBalance.ReActivateRecord(objEmptyContainerBalance.ID)
           Next
           Dim myEmptyContainerTransaction As New EmptyContainerTransaction(mSysArgs, mDbTransaction)
           For Each objEmptyContainerTransaction As EmptyContainerTransaction In myEmptyContainerTransaction.ListAsEmptyContainerTransactionsByEmptyContainerAccountId(CType(value, Integer), originalDeletedDate)
               objEmptyContainerTransaction.ReActivateRecord(objEmptyContainerTransaction.ID)
           Next
           Dim myGrowerReturn As New GrowerReturn(mSysArgs, mDbTransaction)
           For Each objGrowerReturn As GrowerReturn In myGrowerReturn.ListAsGrowerReturnsBySupplierId(CType(value, Integer), originalDeletedDate)
               objGrowerReturn.ReActivateRecord(objGrowerReturn.ID)
           Next
           Dim myInwardsReceipt As New InwardsReceipt(mSysArgs, mDbTransaction)
           For Each objInwardsReceipt As InwardsReceipt In myInwardsReceipt.ListAsInwardsReceiptsBySupplierId(CType(value, Integer), originalDeletedDate)
               objInwardsReceipt.ReActivateRecord(objInwardsReceipt.ID)
           Next
           Dim myInwardsTrans As New InwardsTrans(mSysArgs, mDbTransaction)
           ' No date is passed to this list call, so originalDeletedDate does not narrow the set
           ' of InwardsTrans records that are reactivated.
           For Each objInwardsTrans As InwardsTrans In myInwardsTrans.ListAsInwardsTranssBySupplierId(CType(value, Integer))
               objInwardsTrans.ReActivateRecord(objInwardsTrans.ID)
           Next
           Dim myPackrun As New Packrun(mSysArgs, mDbTransaction)
           ' Packrun children are found through the ProductOwnerId column, which is compared with
           ' the supplier id.
           For Each objPackrun As Packrun In myPackrun.ListAsPackrunsByProductOwnerId(CType(value, Integer), originalDeletedDate)
               objPackrun.ReActivateRecord(objPackrun.ID)
           Next
           Dim myPaymentInvoice As New PaymentInvoice(mSysArgs, mDbTransaction)
           For Each objPaymentInvoice As PaymentInvoice In myPaymentInvoice.ListAsPaymentInvoicesBySupplierId(CType(value, Integer), originalDeletedDate)
               objPaymentInvoice.ReActivateRecord(objPaymentInvoice.ID)
           Next
           Dim myPaymentPoolCost As New PaymentPoolCost(mSysArgs, mDbTransaction)
           For Each objPaymentPoolCost As PaymentPoolCost In myPaymentPoolCost.ListAsPaymentPoolCostsBySupplierId(CType(value, Integer), originalDeletedDate)
               objPaymentPoolCost.ReActivateRecord(objPaymentPoolCost.ID)
           Next
           Dim myPaymentPoolSupplier As New PaymentPoolSupplier(mSysArgs, mDbTransaction)
           For Each objPaymentPoolSupplier As PaymentPoolSupplier In myPaymentPoolSupplier.ListAsPaymentPoolSuppliersBySupplierId(CType(value, Integer), originalDeletedDate)
               objPaymentPoolSupplier.ReActivateRecord(objPaymentPoolSupplier.ID)
           Next
           Dim myPaymentPoolSupplierCostLine As New PaymentPoolSupplierCostLine(mSysArgs, mDbTransaction)
           For Each objPaymentPoolSupplierCostLine As PaymentPoolSupplierCostLine In myPaymentPoolSupplierCostLine.ListAsPaymentPoolSupplierCostLinesBySupplierId(CType(value, Integer), originalDeletedDate)
               objPaymentPoolSupplierCostLine.ReActivateRecord(objPaymentPoolSupplierCostLine.ID)
           Next
           Dim myPaymentPoolSupplierPaymentLine As New PaymentPoolSupplierPaymentLine(mSysArgs, mDbTransaction)
           For Each objPaymentPoolSupplierPaymentLine As PaymentPoolSupplierPaymentLine In myPaymentPoolSupplierPaymentLine.ListAsPaymentPoolSupplierPaymentLinesBySupplierId(CType(value, Integer), originalDeletedDate)
               objPaymentPoolSupplierPaymentLine.ReActivateRecord(objPaymentPoolSupplierPaymentLine.ID)
           Next
           Dim myPurchaseOrderGroup As New PurchaseOrderGroup(mSysArgs, mDbTransaction)
           For Each objPurchaseOrderGroup As PurchaseOrderGroup In myPurchaseOrderGroup.ListAsPurchaseOrderGroupsBySupplierId(CType(value, Integer), originalDeletedDate)
               objPurchaseOrderGroup.ReActivateRecord(objPurchaseOrderGroup.ID)
           Next
           Dim mySeedBatch As New SeedBatch(mSysArgs, mDbTransaction)
           For Each objSeedBatch As SeedBatch In mySeedBatch.ListAsSeedBatchsBySupplierId(CType(value, Integer), originalDeletedDate)
               objSeedBatch.ReActivateRecord(objSeedBatch.ID)
           Next
           Dim myServiceInvoice As New ServiceInvoice(mSysArgs, mDbTransaction)
           For Each objServiceInvoice As ServiceInvoice In myServiceInvoice.ListAsServiceInvoicesBySupplierId(CType(value, Integer), originalDeletedDate)
               objServiceInvoice.ReActivateRecord(objServiceInvoice.ID)
           Next
           Dim myServiceInvoiceTemplateDefault As New ServiceInvoiceTemplateDefault(mSysArgs, mDbTransaction)
           For Each objServiceInvoiceTemplateDefault As ServiceInvoiceTemplateDefault In myServiceInvoiceTemplateDefault.ListAsServiceInvoiceTemplateDefaultsBySupplierId(CType(value, Integer), originalDeletedDate)
               objServiceInvoiceTemplateDefault.ReActivateRecord(objServiceInvoiceTemplateDefault.ID)
           Next
           Dim mySupplierModule As New SupplierModule(mSysArgs, mDbTransaction)
           For Each objSupplierModule As SupplierModule In mySupplierModule.ListAsSupplierModulesBySupplierId(CType(value, Integer), originalDeletedDate)
               objSupplierModule.ReActivateRecord(objSupplierModule.ID)
           Next
           Dim mySupplierProductDeductionDefault As New SupplierProductDeductionDefault(mSysArgs, mDbTransaction)
           For Each objSupplierProductDeductionDefault As SupplierProductDeductionDefault In mySupplierProductDeductionDefault.ListAsSupplierProductDeductionDefaultsBySupplierId(CType(value, Integer), originalDeletedDate)
               objSupplierProductDeductionDefault.ReActivateRecord(objSupplierProductDeductionDefault.ID)
           Next
           Dim mySupplierSpecificBrand As New SupplierSpecificBrand(mSysArgs, mDbTransaction)
           For Each objSupplierSpecificBrand As SupplierSpecificBrand In mySupplierSpecificBrand.ListAsSupplierSpecificBrandsBySupplierId(CType(value, Integer), originalDeletedDate)
               objSupplierSpecificBrand.ReActivateRecord(objSupplierSpecificBrand.ID)
           Next
           Dim mySupplierSpecificVariety As New SupplierSpecificVariety(mSysArgs, mDbTransaction)
           For Each objSupplierSpecificVariety As SupplierSpecificVariety In mySupplierSpecificVariety.ListAsSupplierSpecificVarietysBySupplierId(CType(value, Integer), originalDeletedDate)
               objSupplierSpecificVariety.ReActivateRecord(objSupplierSpecificVariety.ID)
           Next
           Dim myTransPack As New TransPack(mSysArgs, mDbTransaction)
           ' As with InwardsTrans, this list call takes no date, so originalDeletedDate plays no
           ' part in choosing the TransPack records.
           For Each objTransPack As TransPack In myTransPack.ListAsTransPacksBySupplierId(CType(value, Integer))
               objTransPack.ReActivateRecord(objTransPack.ID)
           Next
       End Sub

#End Region

#End Region

#Region "Record Data Related Methods and Properties"

       ''' <summary>
       ''' The getter turns the current mDataRow into a dictionary of column name to value. The
       ''' setter copies a dictionary back into the row and then re-derives the read-only state
       ''' flags from the copied values.
       ''' </summary>
       Public Overrides Property RecordData As Dictionary(Of Object, Object)
		Get
			Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
		End Get
		Set(ByVal value As Dictionary(Of Object, Object))
			' A row must exist before values can be copied into it, so NewData creates one the
			' first time the setter runs on an empty object.
			If (mDataRow Is Nothing) Then NewData()
			Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
               ' Set the read-only properties Id, IsNew, etc..
               OldId = ID
               ' A SupplierId of 0, which is the column default, marks the record as new. For
               ' example, a dictionary holding SupplierId 0 gives mbIsNew True, while one holding
               ' 42 gives False and sets OldId to 42.
               mbIsNew = CInt(mDataRow("SupplierId")) = 0
               ' The record counts as deleted whenever DeletedDate differs from
               ' Constants.EmptyDateValue. Because that sentinel is also the column default, a new
               ' row starts out as not deleted.
               RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
		End Set
	End Property

	''' <summary>
	''' Defines every column of the Supplier row together with its default. A new row therefore has
	''' SupplierId 0, the id-style integer columns at -1, strings empty and flags False.
	''' </summary>
	Protected Overrides Sub mDataTableInit()
		' Initialises the mDataTable variable.
		mDataTable = New DataTable

		With mDataTable

               ' The default of 0 here is the value the RecordData setter reads as "new record",
               ' so changing it would change how IsNew is derived.
               .Columns.Add(New DataColumn("SupplierId", GetType(Integer)) With {.DefaultValue = 0})
               .Columns.Add(New DataColumn("EntityId", GetType(Integer)) With {.DefaultValue = -1})
               .Columns.Add(New DataColumn("SupplierCode", GetType(String)) With {.DefaultValue = ""})
               .Columns.Add(New DataColumn(DISPLAY_FIELDNAME, GetType(String)) With {.DefaultValue = ""})
               .Columns.Add(New DataColumn("SelfTruck", GetType(Boolean)) With {.DefaultValue = False})
               .Columns.Add(New DataColumn("ExternalSupplier", GetType(Boolean)) With {.DefaultValue = False})
               ' The empty-date sentinel here means "not deleted". It is the same value compared
               ' in the RecordData setter and used as a filter in FetchMarketStoreSupplierData.
               .Columns.Add(New DataColumn("DeletedDate", GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
               ' This column has no default, so a freshly created row holds DBNull here until a
               ' value is assigned.
               .Columns.Add(New DataColumn("CreatedDateTime", GetType(Date)))
               ' The concurrency timestamp starts as Nothing and is only filled from data read
               ' back from the database.
               .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())) With {.DefaultValue = Nothing})
               .Columns.Add(New DataColumn("LogisticsCustomer", GetType(Integer)) With {.DefaultValue = 0})
               .Columns.Add(New DataColumn("DefaultCustomerCharge", GetType(Integer)) With {.DefaultValue = 0})
               .Columns.Add(New DataColumn("DefaultConsignmentType", GetType(Integer)) With {.DefaultValue = 0})
               .Columns.Add(New DataColumn("LabelAddressText", GetType(String)) With {.DefaultValue = ""})
               .Columns.Add(New DataColumn("HPin", GetType(String)) With {.DefaultValue = ""})
               .Columns.Add(New DataColumn("PropertyNumber", GetType(String)) With {.DefaultValue = ""})
               .Columns.Add(New DataColumn("ExportSiteName", GetType(String)) With {.DefaultValue = ""})
               .Columns.Add(New DataColumn("ManualGrowerPayment", GetType(Boolean)) With {.DefaultValue = False})
               .Columns.Add(New DataColumn("FreightPayeeCode", GetType(String)) With {.DefaultValue = ""})
               .Columns.Add(New DataColumn("GrowingRegionId", GetType(Integer)) With {.DefaultValue = -1})
               .Columns.Add(New DataColumn("GrowerPaymentApplicable", GetType(Boolean)) With {.DefaultValue = False})
               .Columns.Add(New DataColumn("PackingChargeApplicable", GetType(Boolean)) With {.DefaultValue = False})
               .Columns.Add(New DataColumn("AllowMultiBatchPackruns", GetType(Boolean)) With {.DefaultValue = False})
               .Columns.Add(New DataColumn("DebtorId", GetType(Integer)) With {.DefaultValue = -1})
               .Columns.Add(New DataColumn("NzGapNumber", GetType(String)) With {.DefaultValue = ""})
               .Columns.Add(New DataColumn("NzGapExpiryDate", GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
               .Columns.Add(New DataColumn("DocProductionSite", GetType(String)) With {.DefaultValue = ""})
               .Columns.Add(New DataColumn("InternalPackQuality", GetType(Boolean)) With {.DefaultValue = False})
               .Columns.Add(New DataColumn("RequiresPickRate", GetType(Boolean)) With {.DefaultValue = False})
               .Columns.Add(New DataColumn("InternalPickers", GetType(Boolean)) With {.DefaultValue = False})
               .Columns.Add(New DataColumn("PaymentTermsId", GetType(Integer)) With {.DefaultValue = -1})
               .Columns.Add(New DataColumn("ALRATRACode", GetType(String)) With {.DefaultValue = ""})
               .Columns.Add(New DataColumn("ALRATRARegistered", GetType(Boolean)) With {.DefaultValue = False})
               .Columns.Add(New DataColumn("MarketerId", GetType(Integer)) With {.DefaultValue = -1})
               .Columns.Add(New DataColumn("Longitude", GetType(String)) With {.DefaultValue = ""})
               .Columns.Add(New DataColumn("Latitude", GetType(String)) With {.DefaultValue = ""})
               .Columns.Add(New DataColumn("ScaleRebateId", GetType(Integer)) With {.DefaultValue = -1})
               .Columns.Add(New DataColumn("AccountingCode", GetType(String)) With {.DefaultValue = ""})
               .Columns.Add(New DataColumn("IsReceiptByVariety", GetType(Boolean)) With {.DefaultValue = False})
               .Columns.Add(New DataColumn("AccountingBranchId", GetType(Integer)) With {.DefaultValue = -1})
               .Columns.Add(New DataColumn("SpecifySupplierModule", GetType(Boolean)) With {.DefaultValue = False})
               .Columns.Add(New DataColumn("CommitmentToSupply", GetType(Boolean)) With {.DefaultValue = False})
               .Columns.Add(New DataColumn("DontChargeCosts", GetType(Boolean)) With {.DefaultValue = False})
               .Columns.Add(New DataColumn("PaymentNote", GetType(String)) With {.DefaultValue = ""})
               .Columns.Add(New DataColumn("GLCode", GetType(String)) With {.DefaultValue = ""})
               .Columns.Add(New DataColumn("GLDescription", GetType(String)) With {.DefaultValue = ""})
               .Columns.Add(New DataColumn("EmptyContainerAccountId", GetType(Integer)) With {.DefaultValue = -1})

		End With
	End Sub

#End Region

#Region " Business Logic "

	''' <summary>
	''' Returns one row per supplier and brand and variety combination, because the two LEFT OUTER
	''' JOINs are independent of each other. A supplier with 2 brands and 3 varieties yields 6 rows.
	''' ISNULL maps a missing brand or variety to 0, so RowIdentifier is, for example, "5_12" for
	''' brand 5 and variety 12, and "0_0" for a supplier with neither.
	''' </summary>
	Public Function FetchMarketStoreSupplierData() As DataTable
		'- Here we do the "standard" setting up of variables used to create the standard basic SelectCommand SQL
		Dim szSQL As String = "SELECT Supplier.SupplierId, ISNULL(SupplierSpecificBrand.BrandId, 0) AS BrandId, ISNULL(SupplierSpecificVariety.VarietyId, 0) " +
						"AS VarietyId, CONVERT(VARCHAR(10), ISNULL(SupplierSpecificBrand.BrandId, 0)) + '_' + CONVERT(VARCHAR(10), ISNULL(SupplierSpecificVariety.VarietyId, 0)) " +
						"AS RowIdentifier FROM Supplier LEFT OUTER JOIN SupplierSpecificVariety ON Supplier.SupplierId = SupplierSpecificVariety.SupplierId " +
						"LEFT OUTER JOIN SupplierSpecificBrand ON Supplier.SupplierId = SupplierSpecificBrand.SupplierId"

		Dim szOrderBy As String = ""
		Dim szWhere As String = ""
		Dim sqlParams As New Supplier.FilterArguments
		' These two filters limit the result to suppliers that are not deleted and that do not
		' have id -1. CreateWhereFromArrayList turns them into the WHERE clause, and because
		' szOrderBy stays empty the rows come back unordered.
		sqlParams.DeletedDate("=") = Constants.EmptyDateValue
		sqlParams.Id("<>") = -1

		Dim szFilterWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(sqlParams)
		' The Using block disposes the command once ExecuteDataTable has returned the filled
		' table.
		Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, sqlParams, szSQL, szFilterWhere, szOrderBy, szWhere)
			Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
		End Using
	End Function

	''' <summary>
	''' Goes through each SupplierModule of this supplier returned for the current time, regenerates
	''' the code of every Planting linked to that module, and saves the planting. The helper objects
	''' are built from mSysArgs alone, without mDbTransaction, unlike the loaders in
	''' ReActivateChildRecords.
	''' </summary>
	Private Sub UpdatePlantings()
		'We will want to update all of the Plantings that are related to this record, most likely using the new Code
		Dim supMods As List(Of SupplierModule)
		Dim modData As SupplierModule

		Try
			supMods = New SupplierModule(mSysArgs).ListAsSupplierModulesBySupplierId(Me.ID, Now)
			For Each modData In supMods
				Dim plantings As List(Of Planting) = New Planting(mSysArgs).ListAsPlantingsBySupplierModuleId(modData.ID, Now)
				For Each plantData As Planting In plantings

					plantData.GenerateCode()
					plantData.SaveRecord()
				Next
			Next
		Catch ex As Exception
			' An exception ends the whole loop at the failing planting and is only reported
			' through ShowErr, so the caller is not told that any plantings were skipped.
			mSysArgs.ShowErr(Me, ex.Message)
		End Try
	End Sub
	''' <summary>
	''' Always filters on DeletedDate &gt;= deletedDate. The debtor filter is added only when the
	''' list is non-null and non-empty, so passing Nothing or an empty list returns suppliers for
	''' every debtor. The single-argument FetchListForComboControl overload builds the query.
	''' </summary>
	Public Function FetchListForComboControlByDebtorIds(value As List(Of Integer), deletedDate As Date) As DataTable
		Dim sqlParams As New Supplier.FilterArguments
		With sqlParams
			.DeletedDate(">=") = deletedDate
			If (Not value Is Nothing AndAlso value.Count > 0) Then
				.DebtorIds("=") = value
			End If
		End With
		Return Me.FetchListForComboControl(CType(sqlParams, Torvovia.Interfaces.IFilterArguments))
	End Function

	''' <summary>
	''' Copies szSourceCol from the first dtSource row that matches the szWhere filter expression
	''' into drTarget's szTargetCol. If there is no source table or no match, the target is left
	''' unchanged, and any exception, such as an unknown column or a malformed filter, is caught and
	''' ignored.
	''' </summary>
	Private Sub AddValueToDataRow(ByRef drTarget As DataRow, ByRef dtSource As DataTable,
							   ByVal szTargetCol As String, ByVal szSourceCol As String, ByVal szWhere As String)
		Dim drSource As DataRow()

		Try
			If (dtSource Is Nothing) Then
				Exit Sub
			Else
				drSource = dtSource.Select(szWhere)
				If (drSource.Count > 0) Then
					drTarget(szTargetCol) = drSource(0)(szSourceCol)
				End If
			End If
		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' Lists suppliers whose DeletedDate is on or after value. Passing the empty-date sentinel
	''' therefore keeps records whose deleted date is at or after that sentinel value.
	''' </summary>
	Public Function FetchListForComboControlByDeletedDate(value As Date, excludeSystemDefault As Boolean) As DataTable
		Dim sqlParams As New Supplier.FilterArguments
		sqlParams.DeletedDate(">=") = value
		FetchListForComboControlByDeletedDate = FetchListForComboControl(CType(sqlParams, Torvovia.Interfaces.IFilterArguments), excludeSystemDefault)
	End Function

	''' <summary>
	''' Only an empty OptionalStringArgument is supported, and any other value throws. The method
	''' chooses the ID, Code and Description select list and the sort order, then passes them with
	''' the built WHERE clause to the five-argument overload.
	''' </summary>
	Public Overloads Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments, excludeSystemDefault As Boolean) As DataTable
		Dim szSelectFields, szSelectOptions, szOrderByFields, szWhere As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				szSelectOptions = ""
				szOrderByFields = ""
				szSelectFields = "SELECT  " +
								 "[dbo].[Supplier].SupplierId As [ID], " +
								 "[dbo].[Supplier].SupplierCode AS [Code], " +
								 "[dbo].[Supplier].SupplierDescription AS [Description] " +
								 "FROM [dbo].[Supplier]"
				' This ORDER BY replaces the empty value assigned two lines above, so results are
				' sorted by code and then by description.
				szOrderByFields = " ORDER BY [dbo].[Supplier].SupplierCode ASC, [dbo].[Supplier].SupplierDescription ASC"
				If (excludeSystemDefault = True) Then
					If (filterArgs Is Nothing) Then
						filterArgs = New Supplier.FilterArguments
					End If
					' Id > -1 drops the row whose SupplierId is -1. The cast requires filterArgs
					' to be a Supplier.FilterArguments, and any other IFilterArguments
					' implementation makes it throw InvalidCastException.
					CType(filterArgs, Supplier.FilterArguments).Id(">") = -1
				End If
               Case Else
                   Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
           End Select
		'- Here we do the "standard" setting up of variables used to create the standard basic SelectCommand SQL.
		'- NOTE: If this function takes SQL Parameter values we must build them into the CreateWhereFromHashTable.
		szWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		' The Id filter added above is already part of szWhere here, because the WHERE clause is
		' built after it is set.
		Return FetchListForComboControl(filterArgs, szSelectFields, szWhere, szOrderByFields, szSelectOptions)
	End Function

       ''' <summary>
       ''' Returns True when no expiry date is set, which is the empty sentinel, or when the date
       ''' lies before the current local time. For example, an expiry of yesterday gives True and an
       ''' expiry of tomorrow gives False. The non-short-circuit Or evaluates both comparisons.
       ''' </summary>
       Public Shared Function NzGapHasExipred(ByVal expiryDate As Date) As Boolean
           Return expiryDate = Constants.EmptyDateValue Or expiryDate < Now()
       End Function

       Public Function FetchDataTableForMobile(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
           Dim szSelectFields, szSelectOptions, szOrderByFields, szWhere As String
           ' For the FreshPackSoap and FreshPackWeb client types, the whole query is handed to
           ' DalvaVanProvider and the SQL path below is not used.
           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.FreshPackSoap, ISystemArguments.ClientTypeIndex.FreshPackWeb
                   Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
           End Select
           Select Case filterArgs.OptionalStringArgument
               Case ""
                   szSelectOptions = ""
                   ' Sorting uses the class-wide LIST_SQL_ORDER_BY constant, unlike the combo
                   ' list, which builds its own ORDER BY.
                   szOrderByFields = LIST_SQL_ORDER_BY
                   szSelectFields = "SELECT SupplierId, SupplierCode As [Supplier Code], SupplierDescription As [Supplier Description], RequiresPickRate, InternalPickers " +
                                   "FROM [dbo].[Supplier]"
               Case Else
                   Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
           End Select
           '- Here we do the "standard" setting up of variables used to create the standard basic SelectCommand SQL.
           '- NOTE: If this function takes SQL Parameter values we must build them into the CreateWhereFromHashTable.
           szWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
           ' As in the other query methods, the command is built from the select list, the WHERE
           ' clause generated from filterArgs and the ordering, and it is disposed after
           ' execution.
           Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, szSelectFields, szWhere, szOrderByFields, szSelectOptions)
               Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
           End Using
       End Function

       ''' <summary>
       ''' Lookups made through ICharacteristicType search on the SupplierCode column.
       ''' </summary>
       Public Overrides ReadOnly Property FindMember As String Implements ICharacteristicType.FindMember
           Get
               Return "SupplierCode"
           End Get
       End Property

       ''' <summary>
       ''' The primary key column reported here must match the SupplierId column created in
       ''' mDataTableInit and read by the RecordData setter.
       ''' </summary>
       Public Overrides ReadOnly Property PrimaryKeyFieldName As String Implements ICharacteristicType.PrimaryKeyId
           Get
               Return "SupplierId"
           End Get
       End Property

       ''' <summary>
       ''' Returns the class's TABLE_NAME constant for ICharacteristicType.
       ''' </summary>
       Public Overrides ReadOnly Property TableName As String Implements ICharacteristicType.TableName
           Get
               Return TABLE_NAME
           End Get
       End Property

#End Region

End Class
