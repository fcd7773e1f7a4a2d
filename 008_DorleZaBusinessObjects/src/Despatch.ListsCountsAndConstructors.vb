' Builds the filtered queries, record counts, constructors, SELECT text and in-memory row schema
' for despatch records. Every lookup helper creates a new FilterArguments, sets a DeletedDate
' bound with the ">=" operator and one key column with "=", then passes it to one of five shared
' query methods: Despatchs, ListAsDataTable, ListAsDespatchs, FetchListForComboControl or
' RecordCount. The helpers differ only in the key column and in the shape of what they return. The
' constructors forward straight to BaseBusinessClass, and NewCommon adds the Despatch-specific
' settings. RecordData moves values between a dictionary and the single mDataRow, whose columns
' mDataTableInit defines with the same names, in the same order, as GetOpenRecordSelect.
Option Strict On
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports DorleZa.DapperObjects

Partial Public Class Despatch : Inherits BaseBusinessClass

#Region " class support "

	''' <summary>
	''' Shadows hides any base constant of the same name, so code that reaches it through Despatch
	''' gets "DespatchRef". mDataTableInit uses it to name the second column, straight after the
	''' primary key.
	''' </summary>
	Public Shadows Const DISPLAY_FIELDNAME As String = "DespatchRef"

#End Region

	''' <summary>
	''' Both conditions go on one FilterArguments instance: the operator string in the indexer picks
	''' the comparison and the assigned value is its operand. For example, value 7 asks for
	''' OutofTownTransportCompanyId = 7 together with DeletedDate &gt;= deletedDate. The result
	''' comes back as a DataTable from ListAsDataTable.
	''' </summary>
	Public Overloads Function ListAsDataTableByOutofTownTransportCompanyId(ByVal value As Integer,
																		   ByVal deletedDate As Date) As DataTable
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.OutofTownTransportCompanyId("=") = value
		Return ListAsDataTable(args)
	End Function

	''' <summary>
	''' Uses the same two conditions as the DataTable variant above but returns typed Despatch
	''' objects through ListAsDespatchs. Callers that need to edit records, rather than bind them to
	''' a grid, get objects instead of rows.
	''' </summary>
	Public Overloads Function ListAsDespatchsByOutofTownTransportCompanyId(ByVal value As Integer,
																		   ByVal deletedDate As Date) As List(Of Despatch)
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.OutofTownTransportCompanyId("=") = value
		Return ListAsDespatchs(args)
	End Function

	''' <summary>
	''' Same filter again, routed through FetchListForComboControl. The shape of the returned table
	''' is decided there, not here.
	''' </summary>
	Public Overloads Function FetchListForComboControlByOutofTownTransportCompanyId(ByVal value As Integer,
																					ByVal deletedDate As Date) As DataTable
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.OutofTownTransportCompanyId("=") = value
		Return FetchListForComboControl(args)
	End Function


	''' <summary>
	''' The explicit CType to IFilterArguments fixes at compile time which Despatchs overload is
	''' bound. The other helpers hand the concrete FilterArguments to their targets with no cast.
	''' The result is an IQueryable, so further composition is left to the caller.
	''' </summary>
	Public Overloads Function DespatchsBySourceFacilityId(ByVal value As Integer,
														  ByVal deletedDate As Date) As IQueryable(Of Despatch)
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.SourceFacilityId("=") = value
		Return Despatchs(CType(args, IFilterArguments))
	End Function

	''' <summary>
	''' The SourceFacilityId group repeats the pattern: one key equality plus the DeletedDate lower
	''' bound. A value of 3 selects rows whose SourceFacilityId is 3 and whose DeletedDate is on or
	''' after the given date.
	''' </summary>
	Public Overloads Function ListAsDataTableBySourceFacilityId(ByVal value As Integer,
																ByVal deletedDate As Date) As DataTable
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.SourceFacilityId("=") = value
		Return ListAsDataTable(args)
	End Function

	Public Overloads Function ListAsDespatchsBySourceFacilityId(ByVal value As Integer,
																ByVal deletedDate As Date) As List(Of Despatch)
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.SourceFacilityId("=") = value
		Return ListAsDespatchs(args)
	End Function

	Public Overloads Function FetchListForComboControlBySourceFacilityId(ByVal value As Integer,
																		  ByVal deletedDate As Date) As DataTable
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.SourceFacilityId("=") = value
		Return FetchListForComboControl(args)
	End Function


	''' <summary>
	''' The ContainerTypeId group follows the same four return shapes. A despatch whose
	''' ContainerTypeId was never set keeps the column default of -1, so it only matches a call made
	''' with value -1.
	''' </summary>
	Public Overloads Function DespatchsByContainerTypeId(ByVal value As Integer,
														 ByVal deletedDate As Date) As IQueryable(Of Despatch)
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.ContainerTypeId("=") = value
		Return Despatchs(CType(args, IFilterArguments))
	End Function

	Public Overloads Function ListAsDataTableByContainerTypeId(ByVal value As Integer,
															   ByVal deletedDate As Date) As DataTable
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.ContainerTypeId("=") = value
		Return ListAsDataTable(args)
	End Function

	Public Overloads Function ListAsDespatchsByContainerTypeId(ByVal value As Integer,
															   ByVal deletedDate As Date) As List(Of Despatch)
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.ContainerTypeId("=") = value
		Return ListAsDespatchs(args)
	End Function

	Public Overloads Function FetchListForComboControlByContainerTypeId(ByVal value As Integer,
																		 ByVal deletedDate As Date) As DataTable
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.ContainerTypeId("=") = value
		Return FetchListForComboControl(args)
	End Function


	''' <summary>
	''' The FreightForwarderId group. The key is compared with "=" only, so no call here matches a
	''' range of forwarders. A caller needing that must build its own FilterArguments.
	''' </summary>
	Public Overloads Function DespatchsByFreightForwarderId(ByVal value As Integer,
															ByVal deletedDate As Date) As IQueryable(Of Despatch)
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.FreightForwarderId("=") = value
		Return Despatchs(CType(args, IFilterArguments))
	End Function

	Public Overloads Function ListAsDataTableByFreightForwarderId(ByVal value As Integer,
																  ByVal deletedDate As Date) As DataTable
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.FreightForwarderId("=") = value
		Return ListAsDataTable(args)
	End Function

	Public Overloads Function ListAsDespatchsByFreightForwarderId(ByVal value As Integer,
																  ByVal deletedDate As Date) As List(Of Despatch)
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.FreightForwarderId("=") = value
		Return ListAsDespatchs(args)
	End Function

	Public Overloads Function FetchListForComboControlByFreightForwarderId(ByVal value As Integer,
																			ByVal deletedDate As Date) As DataTable
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.FreightForwarderId("=") = value
		Return FetchListForComboControl(args)
	End Function


	''' <summary>
	''' The TruckLoadId group. Because the deletedDate argument is always applied with "&gt;=", the
	''' caller picks the cut-off date, and each record is matched by its stored DeletedDate.
	''' </summary>
	Public Overloads Function DespatchsByTruckLoadId(ByVal value As Integer,
													 ByVal deletedDate As Date) As IQueryable(Of Despatch)
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.TruckLoadId("=") = value
		Return Despatchs(CType(args, IFilterArguments))
	End Function

	Public Overloads Function ListAsDataTableByTruckLoadId(ByVal value As Integer,
														   ByVal deletedDate As Date) As DataTable
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.TruckLoadId("=") = value
		Return ListAsDataTable(args)
	End Function

	Public Overloads Function ListAsDespatchsByTruckLoadId(ByVal value As Integer,
														   ByVal deletedDate As Date) As List(Of Despatch)
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.TruckLoadId("=") = value
		Return ListAsDespatchs(args)
	End Function

	Public Overloads Function FetchListForComboControlByTruckLoadId(ByVal value As Integer,
																	 ByVal deletedDate As Date) As DataTable
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.TruckLoadId("=") = value
		Return FetchListForComboControl(args)
	End Function


	''' <summary>
	''' The FreightChargeId group. The filter objects are built fresh on each call and are not kept,
	''' so calls share no state through them.
	''' </summary>
	Public Overloads Function DespatchsByFreightChargeId(ByVal value As Integer,
														 ByVal deletedDate As Date) As IQueryable(Of Despatch)
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.FreightChargeId("=") = value
		Return Despatchs(CType(args, IFilterArguments))
	End Function

	Public Overloads Function ListAsDataTableByFreightChargeId(ByVal value As Integer,
															   ByVal deletedDate As Date) As DataTable
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.FreightChargeId("=") = value
		Return ListAsDataTable(args)
	End Function

	Public Overloads Function ListAsDespatchsByFreightChargeId(ByVal value As Integer,
															   ByVal deletedDate As Date) As List(Of Despatch)
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.FreightChargeId("=") = value
		Return ListAsDespatchs(args)
	End Function

	Public Overloads Function FetchListForComboControlByFreightChargeId(ByVal value As Integer,
																		 ByVal deletedDate As Date) As DataTable
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.FreightChargeId("=") = value
		Return FetchListForComboControl(args)
	End Function


	''' <summary>
	''' The DestinationPortId group, built the same way, with the port key compared by equality.
	''' </summary>
	Public Overloads Function DespatchsByDestinationPortId(ByVal value As Integer,
														   ByVal deletedDate As Date) As IQueryable(Of Despatch)
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.DestinationPortId("=") = value
		Return Despatchs(CType(args, IFilterArguments))
	End Function

	Public Overloads Function ListAsDataTableByDestinationPortId(ByVal value As Integer,
																 ByVal deletedDate As Date) As DataTable
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.DestinationPortId("=") = value
		Return ListAsDataTable(args)
	End Function

	Public Overloads Function ListAsDespatchsByDestinationPortId(ByVal value As Integer,
																 ByVal deletedDate As Date) As List(Of Despatch)
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.DestinationPortId("=") = value
		Return ListAsDespatchs(args)
	End Function

	Public Overloads Function FetchListForComboControlByDestinationPortId(ByVal value As Integer,
																		   ByVal deletedDate As Date) As DataTable
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.DestinationPortId("=") = value
		Return FetchListForComboControl(args)
	End Function


	''' <summary>
	''' The DestinationPlantingId group, the last key with list helpers. Its column is also the
	''' final one in the SELECT and in the table schema below.
	''' </summary>
	Public Overloads Function DespatchsByDestinationPlantingId(ByVal value As Integer,
															   ByVal deletedDate As Date) As IQueryable(Of Despatch)
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.DestinationPlantingId("=") = value
		Return Despatchs(CType(args, IFilterArguments))
	End Function

	Public Overloads Function ListAsDataTableByDestinationPlantingId(ByVal value As Integer,
																	 ByVal deletedDate As Date) As DataTable
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.DestinationPlantingId("=") = value
		Return ListAsDataTable(args)
	End Function

	Public Overloads Function ListAsDespatchsByDestinationPlantingId(ByVal value As Integer,
																	 ByVal deletedDate As Date) As List(Of Despatch)
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.DestinationPlantingId("=") = value
		Return ListAsDespatchs(args)
	End Function

	Public Overloads Function FetchListForComboControlByDestinationPlantingId(ByVal value As Integer,
																			   ByVal deletedDate As Date) As DataTable
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.DestinationPlantingId("=") = value
		Return FetchListForComboControl(args)
	End Function


	''' <summary>
	''' The count helpers build the same two-condition filter and pass it to RecordCount, which
	''' returns an Integer. For example, value 12 counts despatches with OrderId 12 whose
	''' DeletedDate is at or after deletedDate.
	''' </summary>
	Public Overloads Function RecordCountByOrderId(ByVal value As Integer,
												   ByVal deletedDate As Date) As Integer
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.OrderId("=") = value
		Return RecordCount(args)
	End Function

	''' <summary>
	''' Counts by status with the same DeletedDate bound. A row never given a status holds the
	''' default -1, so it is counted only when value is -1.
	''' </summary>
	Public Overloads Function RecordCountByDespatchStatusId(ByVal value As Integer,
															ByVal deletedDate As Date) As Integer
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.DespatchStatusId("=") = value
		Return RecordCount(args)
	End Function

	''' <summary>
	''' The only count here without a key condition. It applies the DeletedDate bound alone, so it
	''' counts every despatch whose DeletedDate is on or after value, whatever its foreign keys.
	''' </summary>
	Public Overloads Function RecordCountByDeletedDate(ByVal value As Date) As Integer
		Dim args As New FilterArguments
		args.DeletedDate(">=") = value
		Return RecordCount(args)
	End Function

	''' <summary>
	''' Counts by EntityAddressID. As with the other keys, the integer column defaults to -1 in the
	''' in-memory schema.
	''' </summary>
	Public Overloads Function RecordCountByEntityAddressId(ByVal value As Integer,
														   ByVal deletedDate As Date) As Integer
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.EntityAddressId("=") = value
		Return RecordCount(args)
	End Function

	''' <summary>
	''' Counts by supplier, with the same pattern of one equality plus the deleted-date bound.
	''' </summary>
	Public Overloads Function RecordCountBySupplierId(ByVal value As Integer,
													  ByVal deletedDate As Date) As Integer
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.SupplierId("=") = value
		Return RecordCount(args)
	End Function

	''' <summary>
	''' Counts by LocalTransportCompanyID. The out-of-town company has its own count helper next, so
	''' the two transport company keys are counted separately.
	''' </summary>
	Public Overloads Function RecordCountByLocalTransportCompanyId(ByVal value As Integer,
																   ByVal deletedDate As Date) As Integer
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.LocalTransportCompanyId("=") = value
		Return RecordCount(args)
	End Function

	Public Overloads Function RecordCountByOutofTownTransportCompanyId(ByVal value As Integer,
																	   ByVal deletedDate As Date) As Integer
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.OutofTownTransportCompanyId("=") = value
		Return RecordCount(args)
	End Function

	''' <summary>
	''' The remaining counts mirror the list helpers above, one per key. Each returns the count for
	''' the same condition its list counterpart would use with the same arguments.
	''' </summary>
	Public Overloads Function RecordCountBySourceFacilityId(ByVal value As Integer,
															ByVal deletedDate As Date) As Integer
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.SourceFacilityId("=") = value
		Return RecordCount(args)
	End Function

	Public Overloads Function RecordCountByContainerTypeId(ByVal value As Integer,
														   ByVal deletedDate As Date) As Integer
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.ContainerTypeId("=") = value
		Return RecordCount(args)
	End Function

	Public Overloads Function RecordCountByFreightForwarderId(ByVal value As Integer,
															  ByVal deletedDate As Date) As Integer
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.FreightForwarderId("=") = value
		Return RecordCount(args)
	End Function

	Public Overloads Function RecordCountByTruckLoadId(ByVal value As Integer,
													   ByVal deletedDate As Date) As Integer
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.TruckLoadId("=") = value
		Return RecordCount(args)
	End Function

	Public Overloads Function RecordCountByFreightChargeId(ByVal value As Integer,
														   ByVal deletedDate As Date) As Integer
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.FreightChargeId("=") = value
		Return RecordCount(args)
	End Function

	Public Overloads Function RecordCountByDestinationPortId(ByVal value As Integer,
															 ByVal deletedDate As Date) As Integer
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.DestinationPortId("=") = value
		Return RecordCount(args)
	End Function

	Public Overloads Function RecordCountByDestinationPlantingId(ByVal value As Integer,
																 ByVal deletedDate As Date) As Integer
		Dim args As New FilterArguments
		args.DeletedDate(">=") = deletedDate
		args.DestinationPlantingId("=") = value
		Return RecordCount(args)
	End Function

#Region " constructors / destructors / initialisers "

	''' <summary>
	''' All four constructors just forward their arguments to BaseBusinessClass. This one passes
	''' nothing, so it relies on whatever defaults the base applies.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Passes the system arguments through unchanged.
	''' </summary>
	Public Sub New(ByVal sysArgs As ISystemArguments)
		MyBase.New(sysArgs)
	End Sub

	''' <summary>
	''' Passes the caller's DbTransaction to the base, with no system arguments.
	''' </summary>
	Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(transaction)
	End Sub

	''' <summary>
	''' Supplies both system arguments and a transaction to the base in one call.
	''' </summary>
	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub

	''' <summary>
	''' Runs the base NewCommon first, then sets the two Despatch-specific values, so these
	''' assignments are the last this method makes.
	''' </summary>
	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)

		' ClassNameAsWords takes its text from ClassNameToText.
		Me.ClassNameAsWords = ClassNameToText

		' UsesDeletedDate is set to True, matching the DeletedDate column in both the SELECT and
		' the table schema. RecordData also reads that column to set RecordIsDeleted.
		Me.UsesDeletedDate = True
	End Sub

	''' <summary>
	''' Returns a fixed SELECT with no WHERE or ORDER BY, built by joining string literals. Each
	''' column literal ends in ", " except the last, which ends in a space so that FROM stays
	''' separate. Adding a column means keeping that comma rule and adding a matching DataColumn in
	''' mDataTableInit.
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String
		Return "SELECT  " & _
					 "DespatchID, " &
					 "DespatchRef, " &
					 "DespatchDate, " &
					 "OrderID, " &
					 "DespatchStatusID, " &
					 "ConsignmentID, " &
					 "ConsignmentNo, " &
					 "ConsignmentRequiresUpdate, " &
					 "Truck, " &
					 "Driver, " &
					 "DeletedDate, " &
					 "CreatedDateTime, " &
					 "ConcurTimeStamp, " &
					 "EntityAddressID, " &
					 "DeliveryNote, " &
					 "SupplierID, " &
					 "Exported, " &
					 "LocalTransportCompanyID, " &
					 "OutofTownTransportCompanyID, " &
					 "ChargeableFreight, " &
					 "InvoiceEmailed, " &
					 "PalletSpaces, " &
					 "EstimatedArrivalDate, " &
					 "ChepDocketNumber, " &
					 "TransportCost, " &
					 "SourceFacilityId, " &
					 "SentToAccounts, " &
					 "LoadingComplete, " &
					 "AccountPaid, " &
					 "GSTApplicable, " &
					 "CustomerPackingNumber, " &
					 "InProgress, " &
					 "PrimaryDespatch, " &
					 "LoadInspectionDate, " &
					 "ContainerTypeId, " &
					 "ContainerNumber, " &
					 "SealNumber, " &
					 "TempRecorder1, " &
					 "TempRecorder2, " &
					 "EstDepartureDate, " &
					 "GrossWeight, " &
					 "ContainerTareWeight, " &
					 "VentSetting, " &
					 "HumiditySetting, " &
					 "TemperatureSetting, " &
					 "FreightForwarderId, " &
					 "MarketStoreExported, " &
					 "EdiVersionNumber, " &
					 "TruckLoadId, " &
					 "Docket2, " &
					 "Docket3, " &
					 "EdiSent, " &
					 "BillofLadingComments, " &
					 "CarrierConfirmationComments, " &
					 "PickTicketComments, " &
					 "TransportTemp, " &
					 "Revised, " &
					 "USDASealNumber, " &
					 "USDACertNumber, " &
					 "SolicitationItem, " &
					 "SolicitationNumber, " &
					 "SolicitationDescription, " &
					 "MinTemp, " &
					 "MaxTemp, " &
					 "LoadingTime, " &
					 "FreightChargeId, " &
					 "AccountPartPaid, " &
					 "AmountPaid, " &
					 "FreightCustomerNumber, " &
					 "ASNSent, " &
					 "PackagingExported, " &
					 "DestinationPortId, " &
					 "BookingRefNo, " &
					 "DestinationPlantingId " &
			 "FROM [dbo].[Despatch]"
	End Function

	Public Overrides Property RecordData() As Dictionary(Of Object, Object)
		Get
			' The getter turns the current mDataRow into a dictionary through the
			' Torvovia.Core.Data helper. The dictionary is produced on each read.
			Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
		End Get
		Set(ByVal value As Dictionary(Of Object, Object))
			' If no row exists yet, NewData is called first so that RecordDataToDataRow has a row
			' to write into.
			If mDataRow Is Nothing Then
				NewData()
			End If
			Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

			' After the copy, the ID just loaded is stored as OldId. The two hold the same value
			' right after assignment.
			Me.OldId = Me.ID

			' The record counts as new when DespatchID is 0, the same value the primary-key column
			' defaults to in mDataTableInit. For example, a dictionary carrying DespatchID 0 sets
			' mbIsNew to True, while 15 sets it to False.
			mbIsNew = CInt(mDataRow("DespatchID")) = 0
			' RecordIsDeleted is True whenever DeletedDate differs from EmptyDateValue. That is
			' also the column's default, so a row whose DeletedDate was never set reads as not
			' deleted.
			Me.RecordIsDeleted = Me.DeletedDate <> EmptyDateValue
		End Set
	End Property

	''' <summary>
	''' Builds the schema of the one-row table behind RecordData, with a default for each column.
	''' Foreign-key integers default to -1, while the primary key, ConsignmentID and the numeric
	''' counters default to 0. Strings default to "", booleans to False, decimals to 0D and dates to
	''' EmptyDateValue.
	''' </summary>
	Protected Overrides Sub mDataTableInit()
		' create the new datatable
		mDataTable = New DataTable

		With mDataTable
			' Pk field
			Dim dc As New DataColumn("DespatchID", GetType(Integer))
			' The default of 0 is what the mbIsNew test in RecordData compares against.
			dc.DefaultValue = 0
			.Columns.Add(dc)

			' display fields
			dc = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
			' The display column, named by DISPLAY_FIELDNAME, starts as an empty string.
			dc.DefaultValue = ""
			.Columns.Add(dc)

			dc = New DataColumn("DespatchDate", GetType(Date))
			dc.DefaultValue = EmptyDateValue
			.Columns.Add(dc)

			dc = New DataColumn("OrderID", GetType(Integer))
			' OrderID starts at -1, unlike the primary key's 0. An unset order therefore never
			' equals a real positive id passed to the count helpers.
			dc.DefaultValue = -1
			.Columns.Add(dc)

			dc = New DataColumn("DespatchStatusID", GetType(Integer))
			dc.DefaultValue = -1
			.Columns.Add(dc)

			dc = New DataColumn("ConsignmentID", GetType(Integer))
			' ConsignmentID defaults to 0 rather than the -1 used for the other ID columns.
			dc.DefaultValue = 0
			.Columns.Add(dc)

			dc = New DataColumn("ConsignmentNo", GetType(String))
			dc.DefaultValue = ""
			.Columns.Add(dc)

			dc = New DataColumn("ConsignmentRequiresUpdate", GetType(Boolean))
			dc.DefaultValue = False
			.Columns.Add(dc)

			dc = New DataColumn("Truck", GetType(String))
			dc.DefaultValue = ""
			.Columns.Add(dc)

			dc = New DataColumn("Driver", GetType(String))
			dc.DefaultValue = ""
			.Columns.Add(dc)

			dc = New DataColumn("DeletedDate", GetType(Date))
			' The DeletedDate default of EmptyDateValue is what RecordData compares against to
			' decide RecordIsDeleted.
			dc.DefaultValue = EmptyDateValue
			.Columns.Add(dc)

			' No DefaultValue is set here, so under DataColumn's own default a new row holds
			' DBNull in CreatedDateTime.
			dc = New DataColumn("CreatedDateTime", GetType(Date))
			.Columns.Add(dc)

			dc = New DataColumn("ConcurTimeStamp", GetType(Byte()))
			' The concurrency column is typed as a byte array and given Nothing as its default.
			dc.DefaultValue = Nothing
			.Columns.Add(dc)

			dc = New DataColumn("EntityAddressID", GetType(Integer))
			dc.DefaultValue = -1
			.Columns.Add(dc)

			dc = New DataColumn("DeliveryNote", GetType(String))
			dc.DefaultValue = ""
			.Columns.Add(dc)

			dc = New DataColumn("SupplierID", GetType(Integer))
			dc.DefaultValue = -1
			.Columns.Add(dc)

			dc = New DataColumn("Exported", GetType(Boolean))
			dc.DefaultValue = False
			.Columns.Add(dc)

			dc = New DataColumn("LocalTransportCompanyID", GetType(Integer))
			dc.DefaultValue = -1
			.Columns.Add(dc)

			dc = New DataColumn("OutofTownTransportCompanyID", GetType(Integer))
			dc.DefaultValue = -1
			.Columns.Add(dc)

			dc = New DataColumn("ChargeableFreight", GetType(Boolean))
			dc.DefaultValue = False
			.Columns.Add(dc)

			dc = New DataColumn("InvoiceEmailed", GetType(Boolean))
			dc.DefaultValue = False
			.Columns.Add(dc)

			dc = New DataColumn("PalletSpaces", GetType(Decimal))
			' PalletSpaces is a Decimal, so fractional pallet counts such as 0.5D fit.
			dc.DefaultValue = 0D
			.Columns.Add(dc)

			dc = New DataColumn("EstimatedArrivalDate", GetType(Date))
			dc.DefaultValue = EmptyDateValue
			.Columns.Add(dc)

			dc = New DataColumn("ChepDocketNumber", GetType(String))
			dc.DefaultValue = ""
			.Columns.Add(dc)

			dc = New DataColumn("TransportCost", GetType(Decimal))
			dc.DefaultValue = 0D
			.Columns.Add(dc)

			dc = New DataColumn("SourceFacilityId", GetType(Integer))
			dc.DefaultValue = -1
			.Columns.Add(dc)

			dc = New DataColumn("SentToAccounts", GetType(Boolean))
			dc.DefaultValue = False
			.Columns.Add(dc)

			dc = New DataColumn("LoadingComplete", GetType(Boolean))
			dc.DefaultValue = False
			.Columns.Add(dc)

			dc = New DataColumn("AccountPaid", GetType(Boolean))
			dc.DefaultValue = False
			.Columns.Add(dc)

			dc = New DataColumn("GSTApplicable", GetType(Boolean))
			dc.DefaultValue = False
			.Columns.Add(dc)

			dc = New DataColumn("CustomerPackingNumber", GetType(String))
			dc.DefaultValue = ""
			.Columns.Add(dc)

			dc = New DataColumn("InProgress", GetType(Boolean))
			dc.DefaultValue = False
			.Columns.Add(dc)

			dc = New DataColumn("PrimaryDespatch", GetType(Boolean))
			dc.DefaultValue = False
			.Columns.Add(dc)

			dc = New DataColumn("LoadInspectionDate", GetType(Date))
			dc.DefaultValue = EmptyDateValue
			.Columns.Add(dc)

			dc = New DataColumn("ContainerTypeId", GetType(Integer))
			dc.DefaultValue = -1
			.Columns.Add(dc)

			dc = New DataColumn("ContainerNumber", GetType(String))
			dc.DefaultValue = ""
			.Columns.Add(dc)

			dc = New DataColumn("SealNumber", GetType(String))
			dc.DefaultValue = ""
			.Columns.Add(dc)

			dc = New DataColumn("TempRecorder1", GetType(String))
			dc.DefaultValue = ""
			.Columns.Add(dc)

			dc = New DataColumn("TempRecorder2", GetType(String))
			dc.DefaultValue = ""
			.Columns.Add(dc)

			dc = New DataColumn("EstDepartureDate", GetType(Date))
			dc.DefaultValue = EmptyDateValue
			.Columns.Add(dc)

			dc = New DataColumn("GrossWeight", GetType(Decimal))
			dc.DefaultValue = 0D
			.Columns.Add(dc)

			dc = New DataColumn("ContainerTareWeight", GetType(Decimal))
			dc.DefaultValue = 0D
			.Columns.Add(dc)

			dc = New DataColumn("VentSetting", GetType(Integer))
			' VentSetting is an Integer defaulting to 0. The humidity and temperature settings
			' that follow are Decimals.
			dc.DefaultValue = 0
			.Columns.Add(dc)

			dc = New DataColumn("HumiditySetting", GetType(Decimal))
			dc.DefaultValue = 0D
			.Columns.Add(dc)

			dc = New DataColumn("TemperatureSetting", GetType(Decimal))
			dc.DefaultValue = 0D
			.Columns.Add(dc)

			dc = New DataColumn("FreightForwarderId", GetType(Integer))
			dc.DefaultValue = -1
			.Columns.Add(dc)

			dc = New DataColumn("MarketStoreExported", GetType(Boolean))
			dc.DefaultValue = False
			.Columns.Add(dc)

			dc = New DataColumn("EdiVersionNumber", GetType(Integer))
			' EdiVersionNumber starts at 0.
			dc.DefaultValue = 0
			.Columns.Add(dc)

			dc = New DataColumn("TruckLoadId", GetType(Integer))
			dc.DefaultValue = -1
			.Columns.Add(dc)

			dc = New DataColumn("Docket2", GetType(String))
			dc.DefaultValue = ""
			.Columns.Add(dc)

			dc = New DataColumn("Docket3", GetType(String))
			dc.DefaultValue = ""
			.Columns.Add(dc)

			dc = New DataColumn("EdiSent", GetType(Boolean))
			dc.DefaultValue = False
			.Columns.Add(dc)

			dc = New DataColumn("BillofLadingComments", GetType(String))
			dc.DefaultValue = ""
			.Columns.Add(dc)

			dc = New DataColumn("CarrierConfirmationComments", GetType(String))
			dc.DefaultValue = ""
			.Columns.Add(dc)

			dc = New DataColumn("PickTicketComments", GetType(String))
			dc.DefaultValue = ""
			.Columns.Add(dc)

			dc = New DataColumn("TransportTemp", GetType(String))
			dc.DefaultValue = ""
			.Columns.Add(dc)

			dc = New DataColumn("Revised", GetType(Boolean))
			dc.DefaultValue = False
			.Columns.Add(dc)

			dc = New DataColumn("USDASealNumber", GetType(String))
			dc.DefaultValue = ""
			.Columns.Add(dc)

			dc = New DataColumn("USDACertNumber", GetType(String))
			dc.DefaultValue = ""
			.Columns.Add(dc)

			dc = New DataColumn("SolicitationItem", GetType(String))
			dc.DefaultValue = ""
			.Columns.Add(dc)

			dc = New DataColumn("SolicitationNumber", GetType(String))
			dc.DefaultValue = ""
			.Columns.Add(dc)

			dc = New DataColumn("SolicitationDescription", GetType(String))
			dc.DefaultValue = ""
			.Columns.Add(dc)

			dc = New DataColumn("MinTemp", GetType(Decimal))
			dc.DefaultValue = 0D
			.Columns.Add(dc)

			dc = New DataColumn("MaxTemp", GetType(Decimal))
			dc.DefaultValue = 0D
			.Columns.Add(dc)

			dc = New DataColumn("LoadingTime", GetType(Date))
			' LoadingTime is typed as Date and defaults to EmptyDateValue, like the other date
			' columns here except CreatedDateTime.
			dc.DefaultValue = EmptyDateValue
			.Columns.Add(dc)

			dc = New DataColumn("FreightChargeId", GetType(Integer))
			dc.DefaultValue = -1
			.Columns.Add(dc)

			dc = New DataColumn("AccountPartPaid", GetType(Boolean))
			dc.DefaultValue = False
			.Columns.Add(dc)

			dc = New DataColumn("AmountPaid", GetType(Decimal))
			dc.DefaultValue = 0D
			.Columns.Add(dc)

			dc = New DataColumn("FreightCustomerNumber", GetType(String))
			dc.DefaultValue = ""
			.Columns.Add(dc)

			dc = New DataColumn("ASNSent", GetType(Boolean))
			dc.DefaultValue = False
			.Columns.Add(dc)

			dc = New DataColumn("PackagingExported", GetType(Boolean))
			dc.DefaultValue = False
			.Columns.Add(dc)

			dc = New DataColumn("DestinationPortId", GetType(Integer))
			dc.DefaultValue = -1
			.Columns.Add(dc)

			dc = New DataColumn("BookingRefNo", GetType(String))
			dc.DefaultValue = ""
			.Columns.Add(dc)

			dc = New DataColumn("DestinationPlantingId", GetType(Integer))
			' DestinationPlantingId is the last column, matching the final entry in
			' GetOpenRecordSelect, and defaults to -1 like the other foreign keys.
			dc.DefaultValue = -1
			.Columns.Add(dc)

		End With
	End Sub

#End Region

End Class
