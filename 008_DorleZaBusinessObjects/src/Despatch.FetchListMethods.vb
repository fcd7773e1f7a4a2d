' Retrieves Despatch records in several shapes: materialized Despatch objects (as a List or an
' in-memory IQueryable), flat DataTables for grids, and two-column ID/Ref tables for combo boxes.
' Every loader is driven by an IFilterArguments object whose criteria become the SQL WHERE text
' through Data.CreateWhereFromArrayList or Data.CreateCommand. On the table-listing, dataset and
' generic-operation paths, web and tablet clients are routed through mSysArgs.DalvaVanProvider,
' while other clients build and run SQL locally against mDb inside mDbTransaction. Only an empty
' OptionalStringArgument selects a query variant; any other value throws SystemException. The
' per-column helpers at the end each build a fresh filter holding a DeletedDate lower bound, plus
' one equality on a key column where one applies, and pass it to the matching general loader.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Linq

Imports DorleZa.BusinessObjects.[Enum]

Imports DorleZa.Utility


Partial Public Class Despatch
    Inherits Torvovia.Core.BaseBusinessClass
    Implements ICustomFileExportObject
    Implements IOperationalCostClass

#Region "Overriden Methods used for data retrieval - not table specific"


    ''' <summary>
    ''' Loads the raw Despatch columns matching filterArgs and turns each row into a Despatch
    ''' through OpenRecordByDataRow. The query runs here, before the method returns, and the array
    ''' is then wrapped with AsQueryable. Any LINQ operator a caller adds therefore runs in memory
    ''' over the loaded objects, not in SQL. Example: three matching rows give an IQueryable over
    ''' three Despatch instances.
    ''' </summary>
    Private Function Despatchs(filterArgs As IFilterArguments) As IQueryable(Of Despatch)
        Dim myList As New List(Of Despatch)
        ' Selects Despatch columns only, with no joins, so each row carries the foreign-key ids
        ' rather than the joined display text used by the grid lists.
        Dim sql As String = "SELECT  DespatchID, DespatchRef, DespatchDate, OrderID, DespatchStatusID, ConsignmentID, ConsignmentNo, ConsignmentRequiresUpdate, Truck, Driver, DeletedDate, CreatedDateTime, ConcurTimeStamp, EntityAddressID, DeliveryNote, SupplierID, Exported, LocalTransportCompanyID, OutofTownTransportCompanyID, ChargeableFreight, InvoiceEmailed, PalletSpaces, EstimatedArrivalDate, ChepDocketNumber, TransportCost, SourceFacilityId, SentToAccounts, LoadingComplete, AccountPaid, GSTApplicable, CustomerPackingNumber, InProgress, PrimaryDespatch, LoadInspectionDate, ContainerTypeId, ContainerNumber, SealNumber, TempRecorder1, TempRecorder2, EstDepartureDate, GrossWeight, ContainerTareWeight, VentSetting, HumiditySetting, TemperatureSetting, FreightForwarderId, MarketStoreExported, EdiVersionNumber, TruckLoadId, Docket2, Docket3, EdiSent, BillofLadingComments, CarrierConfirmationComments, PickTicketComments, TransportTemp, Revised, USDASealNumber, USDACertNumber, SolicitationItem, SolicitationNumber, SolicitationDescription, MinTemp, MaxTemp, LoadingTime, FreightChargeId, AccountPartPaid, AmountPaid, FreightCustomerNumber, ASNSent, PackagingExported, DestinationPortId, BookingRefNo, DestinationPlantingId FROM [dbo].[Despatch]"
        Dim failedSql As String = String.Empty

        Dim dData As DataTable
        ' The Using block disposes the command as soon as the table is filled; the DataTable
        ' itself stays usable after that.
        Using failedCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, failedSql)
            dData = Data.ExecuteDataTable(mSysArgs, mDbTransaction, failedCommand)
        End Using

        Dim datRow As DataRow
        For Each datRow In dData.Rows
            ' Each object is built with this instance's mSysArgs and mDbTransaction before its
            ' fields are filled from the row.
            Dim obj = New Despatch(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(datRow)
            myList.Add(obj)
        Next

        ' ToArray copies the list before wrapping, so later changes to myList, had there been any,
        ' would not show in the returned queryable.
        Return myList.ToArray().AsQueryable()
    End Function

    ''' <summary>
    ''' Lists with a newly constructed Despatch.FilterArguments; the overload below decides between
    ''' the provider and the local SQL path.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New Despatch.FilterArguments())
    End Function


    ''' <summary>
    ''' Web and tablet clients delegate the whole listing to DalvaVanProvider. Other clients run
    ''' LIST_SQL locally, with the WHERE built from filterArgs and the order taken from
    ''' LIST_SQL_ORDER_BY. Unlike the combo and FetchList methods, this one has no Nothing check, so
    ''' on the local path a Nothing filterArgs raises NullReferenceException when
    ''' OptionalStringArgument is read.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As System.Data.DataTable
        Dim datTable As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Tablet
                datTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else

                ' Only an empty OptionalStringArgument selects a query. Any other value, for
                ' example "Summary", throws SystemException before a command is built.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        Dim listSql As String = LIST_SQL
                        Dim listOrderBySql As String = LIST_SQL_ORDER_BY
                        Dim listGroupBySql As String = ""
                        ' The filter's criteria become the WHERE text and are passed with the
                        ' select, order and empty group parts to CreateCommand.
                        Dim listCriteriaSql As String = Data.CreateWhereFromArrayList(filterArgs)
                        Using datCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSql, listCriteriaSql, listOrderBySql, listGroupBySql)
                            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, datCommand)
                        End Using

                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
        End Select

        Return datTable

    End Function

    ''' <summary>
    ''' Builds the combo list with a new Despatch.FilterArguments; see the overload below for the
    ''' query and the extra Id criterion.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New Despatch.FilterArguments())
    End Function

    ''' <summary>
    ''' Produces a two-column table, ID and Ref, sorted by DespatchRef ascending, for combo
    ''' controls. A Nothing filter is replaced by a new Despatch.FilterArguments. A filter passed in
    ''' by the caller is modified in place: it gains an Id greater-than-zero criterion, and a caller
    ''' that reuses the same object afterward carries that criterion too.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As System.Data.DataTable
        If filterArgs Is Nothing Then filterArgs = New Despatch.FilterArguments()
        Dim criteria As String = filterArgs.OptionalStringArgument
        Dim orderBySql As String, groupBySql As String, CamposSql As String, fromSql As String
        Select Case criteria
            Case ""
                groupBySql = ""
                orderBySql = ""
                CamposSql = "SELECT  [dbo].[Despatch].DespatchID As [ID], [dbo].[Despatch].DespatchRef AS [Ref] FROM [dbo].[Despatch]"
                orderBySql = " ORDER BY [dbo].[Despatch].DespatchRef ASC"
                If filterArgs Is Nothing Then filterArgs = New Despatch.FilterArguments()
                ' The cast requires filterArgs to be a Despatch.FilterArguments; any other
                ' IFilterArguments implementation raises InvalidCastException here. Setting
                ' Id(">") to 0 adds the criterion Id > 0 to the filter.
                CType(filterArgs, Despatch.FilterArguments).Id(">") = 0
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text is built only after the Id criterion is added, so it includes that
        ' criterion. Moving this line above the Select Case would drop it from the query.
        fromSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' Hands the select, WHERE, ORDER BY and empty GROUP BY pieces to the base overload, which
        ' runs them and returns the table.
        Return FetchListForComboControl(filterArgs, CamposSql, fromSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' Uniqueness is judged on the display field alone, after it is mapped to its stored column
    ''' name. Because the method is Overridable, a derived class can test a different set of fields.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

        ' get field names that the unique restriction applies to
        Dim fieldNames() As String = New String() {DISPLAY_FIELDNAME}

        ' get mapped field names (if e.g 'DefinedOnObject' declared then map to 'DefinedOnObjectId')
        fieldNames = GetMappedFieldNames(fieldNames)

        ' return true if no existing row is found, false if a row with same DisplayField value exists
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
    End Function


#Region "FetchList"
    ''' <summary>
    ''' Delegates with an empty ORDER BY string, so the standard list gets no ordering clause from
    ''' this overload.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' Builds the grid list of despatches with joined display text such as order number, customer,
    ''' status and facility code. A Nothing filter becomes a new FilterArguments before either
    ''' branch runs, so both branches receive a usable filter.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim datTable As Object

        ' When UseTruckLoadFetchList is set, the truck-load pallet list is returned as it stands.
        ' This skips the OptionalStringArgument check, ignores orderBySql and does not apply the
        ' Trader column removal below.
        If UseTruckLoadFetchList Then
            datTable = GetDespatchPalletListForTruckLoad(filterArgs)
            Return datTable

        End If

        Dim listSql As String
        Dim groupBySql As String = ""
        Dim whereSql As String

        ' Only the empty string is accepted. Any other value throws SystemException before any SQL
        ' runs.
        Select Case filterArgs.OptionalStringArgument


            Case ""

                listSql = "SELECT [dbo].[Despatch].DespatchID AS [ID], [dbo].[Despatch].DespatchRef AS [Ref], [dbo].[Despatch].DespatchDate AS [Date], [dbo].[Order].OrderID, [dbo].[Order].FeederShipmentVesselName AS [Order], [dbo].[DespatchStatus].DespatchStatusID, [dbo].[DespatchStatus].DespatchStatusDescription AS [Status], [dbo].[Despatch].ConsignmentID AS [Consignment], [dbo].[Despatch].ConsignmentNo AS [Consignment No], [dbo].[Despatch].ConsignmentRequiresUpdate AS [Consignment Requires Update], [dbo].[Despatch].Truck AS [Truck], [dbo].[Despatch].Driver AS [Driver], [dbo].[Despatch].DeletedDate AS [Deleted Date], [dbo].[Despatch].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[EntityAddress].EntityAddressId, [dbo].[EntityAddress].CareOf AS [Entity Address], [dbo].[Supplier].SupplierId, [dbo].[Supplier].SupplierDescription AS [Supplier], [dbo].[Despatch].Exported AS [Exported], [dbo].[TransportCompany].TransportCompanyId, [dbo].[TransportCompany].TransportCompanyDescription AS [Local Transport Company], [dbo].[TransportCompany].TransportCompanyId, [dbo].[TransportCompany].TransportCompanyDescription AS [Outof Town Transport Company], [dbo].[Despatch].ChargeableFreight AS [Chargeable Freight], [dbo].[Despatch].InvoiceEmailed AS [Invoice Emailed], [dbo].[Despatch].PalletSpaces AS [Pallet Spaces], [dbo].[Despatch].EstimatedArrivalDate AS [Estimated Arrival Date], [dbo].[Despatch].ChepDocketNumber AS [Chep Docket Number], [dbo].[Despatch].TransportCost AS [Transport Cost], [dbo].[Facility].FacilityId, [dbo].[Facility].EDIName AS [Source Facility], [dbo].[Despatch].SentToAccounts AS [Sent To Accounts], [dbo].[Despatch].LoadingComplete AS [Loading Complete], [dbo].[Despatch].AccountPaid AS [Account Paid], [dbo].[Despatch].GSTApplicable AS [GSTApplicable], [dbo].[Despatch].CustomerPackingNumber AS [Customer Packing Number], [dbo].[Despatch].InProgress AS [In Progress], [dbo].[Despatch].PrimaryDespatch AS [Primary], [dbo].[Despatch].LoadInspectionDate AS [Load Inspection Date], [dbo].[ContainerType].ContainerTypeId, [dbo].[ContainerType].ContainerTypeDescription AS [Container Type], [dbo].[Despatch].ContainerNumber AS [Container Number], [dbo].[Despatch].SealNumber AS [Seal Number], [dbo].[Despatch].TempRecorder1 AS [Temp Recorder 1], [dbo].[Despatch].TempRecorder2 AS [Temp Recorder 2], [dbo].[Despatch].EstDepartureDate AS [Est Departure Date], [dbo].[Despatch].GrossWeight AS [Gross Weight], [dbo].[Despatch].ContainerTareWeight AS [Container Tare Weight], [dbo].[Despatch].VentSetting AS [Vent Setting], [dbo].[Despatch].HumiditySetting AS [Humidity Setting], [dbo].[Despatch].TemperatureSetting AS [Temperature Setting], [dbo].[FreightForwarder].FreightForwarderId, [dbo].[FreightForwarder].FreightForwarderDescription AS [Freight Forwarder], [dbo].[Despatch].MarketStoreExported AS [Market Store Exported], [dbo].[Despatch].EdiVersionNumber AS [Edi Version Number], [dbo].[TruckLoad].TruckLoadId, [dbo].[TruckLoad].TruckLoadNumber AS [Truck Load], [dbo].[Despatch].Docket2 AS [Docket 2], [dbo].[Despatch].Docket3 AS [Docket 3], [dbo].[Despatch].EdiSent AS [Edi Sent], [dbo].[Despatch].BillofLadingComments AS [Billof Lading Comments], [dbo].[Despatch].CarrierConfirmationComments AS [Carrier Confirmation Comments], [dbo].[Despatch].PickTicketComments AS [Pick Ticket Comments], [dbo].[Despatch].TransportTemp AS [Transport Temp], [dbo].[Despatch].Revised AS [Revised], [dbo].[Despatch].USDASealNumber AS [USDASeal Number], [dbo].[Despatch].USDACertNumber AS [USDACert Number], [dbo].[Despatch].SolicitationItem AS [Solicitation Item], [dbo].[Despatch].SolicitationNumber AS [Solicitation Number], [dbo].[Despatch].SolicitationDescription AS [Solicitation Description], [dbo].[Despatch].MinTemp AS [Min Temp], [dbo].[Despatch].MaxTemp AS [Max Temp], [dbo].[Despatch].LoadingTime AS [Loading Time], [dbo].[FreightCharge].FreightChargeId, [dbo].[FreightCharge].FreightChargeDescription AS [Freight Charge], [dbo].[Despatch].AccountPartPaid AS [Account Part Paid], [dbo].[Despatch].AmountPaid AS [Amount Paid], [dbo].[Despatch].FreightCustomerNumber AS [Freight Customer Number], [dbo].[Despatch].ASNSent AS [ASNSent], [dbo].[Despatch].PackagingExported AS [Packaging Exported], [dbo].[Port].PortId, [dbo].[Port].PortDescription AS [Destination Port], [dbo].[Despatch].BookingRefNo AS [Booking Ref No], [dbo].[Planting].PlantingId, [dbo].[Planting].PlantingCode AS [Destination Planting] FROM [dbo].[Despatch]  INNER JOIN dbo.[Order] ON [dbo].[Despatch].[OrderID] = dbo.[Order].[OrderID] INNER JOIN dbo.[DespatchStatus] ON [dbo].[Despatch].[DespatchStatusID] = dbo.[DespatchStatus].[DespatchStatusID] INNER JOIN dbo.[EntityAddress] ON [dbo].[Despatch].[EntityAddressID] = dbo.[EntityAddress].[EntityAddressId] INNER JOIN dbo.[Supplier] ON [dbo].[Despatch].[SupplierID] = dbo.[Supplier].[SupplierId] INNER JOIN dbo.[TransportCompany] ON [dbo].[Despatch].[LocalTransportCompanyID] = dbo.[TransportCompany].[TransportCompanyId] INNER JOIN dbo.[TransportCompany] AS TransportCompany_1 ON [dbo].[Despatch].[OutofTownTransportCompanyID] = TransportCompany_1.[TransportCompanyId] INNER JOIN dbo.[Facility] ON [dbo].[Despatch].[SourceFacilityId] = dbo.[Facility].[FacilityId] INNER JOIN dbo.[ContainerType] ON [dbo].[Despatch].[ContainerTypeId] = dbo.[ContainerType].[ContainerTypeId] INNER JOIN dbo.[FreightForwarder] ON [dbo].[Despatch].[FreightForwarderId] = dbo.[FreightForwarder].[FreightForwarderId] INNER JOIN dbo.[TruckLoad] ON [dbo].[Despatch].[TruckLoadId] = dbo.[TruckLoad].[TruckLoadId] INNER JOIN dbo.[FreightCharge] ON [dbo].[Despatch].[FreightChargeId] = dbo.[FreightCharge].[FreightChargeId] INNER JOIN dbo.[Port] ON [dbo].[Despatch].[DestinationPortId] = dbo.[Port].[PortId] INNER JOIN dbo.[Planting] ON [dbo].[Despatch].[DestinationPlantingId] = dbo.[Planting].[PlantingId]"
                groupBySql = ""


                ' The query starts from OrderType inner-joined to Order, and the RIGHT OUTER JOIN
                ' keeps each despatch even without a matching order. The left-joined lookups leave
                ' status, address, supplier, customer or invoice text NULL when missing. The later
                ' INNER JOINs to Facility, TruckLoad and Trader require a matching source
                ' facility, truck load and order trader, so a despatch with no order drops out at
                ' the Trader join. A despatch with two sales invoices appears twice.
                ' ContractDespatch is 1 for order type id -5 and 0 otherwise.
                listSql = "SELECT dbo.Despatch.DespatchID AS ID, dbo.Despatch.DespatchRef AS Reference, dbo.Despatch.DespatchDate AS Date, dbo.Despatch.OrderID, dbo.[Order].OrderNumber AS [Order], dbo.[Order].PONumber AS [PO Number], dbo.Customer.CustomerDescription AS Customer, dbo.Despatch.DespatchStatusID, dbo.DespatchStatus.DespatchStatusDescription AS Status, dbo.Despatch.ConsignmentNo AS [Consignment No], dbo.Despatch.Truck, dbo.Despatch.Driver, dbo.Despatch.DeletedDate AS [Deleted Date], dbo.Despatch.ConcurTimeStamp AS [Concur Time Stamp], dbo.Despatch.EntityAddressID, dbo.EntityAddress.CareOf AS [Delivery Address], dbo.Despatch.DeliveryNote AS [Delivery Note], dbo.Despatch.SupplierID, dbo.Supplier.SupplierDescription AS Supplier, dbo.Despatch.Exported, dbo.SalesInvoice.Exported AS ExportedEx, dbo.Despatch.ChargeableFreight AS [Chargeable Freight], dbo.Despatch.ConsignmentRequiresUpdate AS [Freight EDI Export], dbo.[Order].Priced, dbo.[Trader].TraderCode AS Trader, dbo.Despatch.InvoiceEmailed, Cast(CASE ordertype.ordertypeid WHEN -5 THEN 'True' ELSE 'False' END as bit)  AS ContractDespatch, [dbo].[Despatch].PalletSpaces AS [Pallet Spaces], [dbo].[Despatch].EstimatedArrivalDate AS [Estimated Arrival Date], [dbo].[Despatch].ChepDocketNumber AS [Chep Docket Number], [dbo].[Despatch].Docket2 AS [Docket 2], [dbo].[Despatch].Docket3 AS [Docket 3], [dbo].[Despatch].TransportCost AS [Transport Cost], [dbo].[Facility].FacilityCode AS [Source Facility], dbo.Despatch.ContainerTypeId, [dbo].[TruckLoad].TruckLoadNumber AS [Truck Load], [dbo].[TruckLoad].TruckLoadId, [dbo].[Despatch].FreightCustomerNumber AS [Freight Customer Number], [dbo].[Despatch].ASNSent AS [ASN Sent], [dbo].[Despatch].PackagingExported AS [Packaging Exported] FROM dbo.OrderType INNER JOIN dbo.[Order] ON dbo.OrderType.OrderTypeID = dbo.[Order].OrderTypeID RIGHT OUTER JOIN dbo.Despatch ON dbo.[Order].OrderID = dbo.Despatch.OrderID LEFT OUTER JOIN dbo.DespatchStatus ON dbo.Despatch.DespatchStatusID = dbo.DespatchStatus.DespatchStatusID LEFT OUTER JOIN dbo.EntityAddress ON dbo.Despatch.EntityAddressID = dbo.EntityAddress.EntityAddressId LEFT OUTER JOIN dbo.Supplier ON dbo.Despatch.SupplierID = dbo.Supplier.SupplierId LEFT OUTER JOIN dbo.Customer ON dbo.Customer.CustomerID = dbo.[Order].CustomerID LEFT OUTER JOIN dbo.SalesInvoice ON dbo.SalesInvoice.DespatchID = dbo.Despatch.DespatchID INNER JOIN dbo.[Facility] ON [dbo].[Despatch].[SourceFacilityId] = dbo.[Facility].[FacilityId] INNER JOIN dbo.[TruckLoad] ON [dbo].[Despatch].[TruckLoadId] = dbo.[TruckLoad].[TruckLoadId] INNER JOIN  dbo.[Trader] ON [dbo].[Order].[TraderId] = dbo.[Trader].[TraderId]"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")


        End Select

        ' The criteria from the filter become the WHERE text. It is passed separately, with the
        ' order and group parts, to the base FetchList overload, which combines and runs them.
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        datTable = FetchList(filterArgs, listSql, whereSql, orderBySql, groupBySql)

        ' The Trader column exists only because the query aliases TraderCode as Trader. If that
        ' alias is renamed, Columns.Remove throws ArgumentException whenever trader support is
        ' off. The CType also requires the base FetchList to have returned a DataTable.
        If Registry.AppReg(mSysArgs).EnableTrader = False Then
            ' remove the trader column if not enabled.

            CType(datTable, DataTable).Columns.Remove("Trader")
        End If

        Return datTable


    End Function
#End Region

    ''' <summary>
    ''' Web and tablet clients fetch the named dataset through DalvaVanProvider. Other clients have
    ''' no named fetches defined here, so every fetchName, for example "Totals", throws
    ''' SystemException naming the fetch and this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

        Dim ds As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Tablet
                ds = mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else

                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select

        End Select

        Return ds

    End Function


    ''' <summary>
    ''' Web and tablet clients forward the method name and string payload to DalvaVanProvider and
    ''' return its result. Every other client gets False, with errmsg naming the method and this
    ''' type, and nothing is thrown.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Tablet
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else

                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function


    ''' <summary>
    ''' Same routing as the string overload, but with a DataSet payload. On non-web clients every
    ''' fetchName returns False, with errMsg set to name it.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Tablet
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function


    ''' <summary>
    ''' Lists despatch objects with Nothing as the filter. Which rows load is then decided by how
    ''' Data.CreateCommand treats a missing filter.
    ''' </summary>
    Public Function ListAsDespatchs() As List(Of Despatch)
        Return ListAsDespatchs(Nothing)
    End Function


    ''' <summary>
    ''' Performs the same raw-column load and per-row OpenRecordByDataRow step as Despatchs, but
    ''' returns the List itself rather than an array wrapped with AsQueryable. Callers can therefore
    ''' add or remove items directly.
    ''' </summary>
    Private Function ListAsDespatchs(filterArgs As IFilterArguments) As List(Of Despatch)
        Dim myList As New List(Of Despatch)
        Dim sql As String = "SELECT  DespatchID, DespatchRef, DespatchDate, OrderID, DespatchStatusID, ConsignmentID, ConsignmentNo, ConsignmentRequiresUpdate, Truck, Driver, DeletedDate, CreatedDateTime, ConcurTimeStamp, EntityAddressID, DeliveryNote, SupplierID, Exported, LocalTransportCompanyID, OutofTownTransportCompanyID, ChargeableFreight, InvoiceEmailed, PalletSpaces, EstimatedArrivalDate, ChepDocketNumber, TransportCost, SourceFacilityId, SentToAccounts, LoadingComplete, AccountPaid, GSTApplicable, CustomerPackingNumber, InProgress, PrimaryDespatch, LoadInspectionDate, ContainerTypeId, ContainerNumber, SealNumber, TempRecorder1, TempRecorder2, EstDepartureDate, GrossWeight, ContainerTareWeight, VentSetting, HumiditySetting, TemperatureSetting, FreightForwarderId, MarketStoreExported, EdiVersionNumber, TruckLoadId, Docket2, Docket3, EdiSent, BillofLadingComments, CarrierConfirmationComments, PickTicketComments, TransportTemp, Revised, USDASealNumber, USDACertNumber, SolicitationItem, SolicitationNumber, SolicitationDescription, MinTemp, MaxTemp, LoadingTime, FreightChargeId, AccountPartPaid, AmountPaid, FreightCustomerNumber, ASNSent, PackagingExported, DestinationPortId, BookingRefNo, DestinationPlantingId FROM [dbo].[Despatch]"
        Dim failedSql As String = String.Empty

        Dim dData As DataTable
        Using failedCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, failedSql)
            dData = Data.ExecuteDataTable(mSysArgs, mDbTransaction, failedCommand)
        End Using

        Dim datRow As DataRow
        For Each datRow In dData.Rows
            Dim obj = New Despatch(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(datRow)
            myList.Add(obj)
        Next

        Return myList
    End Function

#End Region

#Region "Overriden Methods used for data retrieval - table specific"

#Region "OrderId"

    ''' <summary>
    ''' Finds despatches for one order, bounded below by deletedDate, and returns Despatchs'
    ''' in-memory queryable. Example: Value 42 with deletedDate d gives the criteria DeletedDate
    ''' &gt;= d and OrderId = 42 on a fresh filter.
    ''' </summary>
    Public Function DespatchsByOrderId(Value As Integer, deletedDate As DateTime) As IQueryable(Of Despatch)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderId("=") = Value
        Dim myList = Despatchs(filterArgs)

        Return myList
    End Function

    ''' <summary>
    ''' Uses the same two criteria, but returns a DataTable through ListAsDataTable, so web and
    ''' tablet clients go through DalvaVanProvider.
    ''' </summary>
    Public Function ListAsDataTableByOrderId(Value As Integer, deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderId("=") = Value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Uses the same two criteria, returned as a modifiable List of loaded Despatch objects.
    ''' </summary>
    Public Function ListAsDespatchsByOrderId(Value As Integer, deletedDate As DateTime) As List(Of Despatch)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderId("=") = Value
        Return ListAsDespatchs(filterArgs)
    End Function

    ''' <summary>
    ''' Uses the same two criteria for a combo list. FetchListForComboControl also adds Id &gt; 0 to
    ''' this filter before building the WHERE.
    ''' </summary>
    Public Function FetchListForComboControlByOrderId(Value As Integer, deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderId("=") = Value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region "DespatchStatusId"

    ''' <summary>
    ''' Follows the same four-way pattern as the OrderId helpers, keyed on DespatchStatusId; each
    ''' call builds its own filter, so no criteria leak between calls.
    ''' </summary>
    Public Function DespatchsByDespatchStatusId(Value As Integer, deletedDate As DateTime) As IQueryable(Of Despatch)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchStatusId("=") = Value
        Dim myList = Despatchs(filterArgs)

        Return myList
    End Function

    Public Function ListAsDataTableByDespatchStatusId(Value As Integer, deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchStatusId("=") = Value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsDespatchsByDespatchStatusId(Value As Integer, deletedDate As DateTime) As List(Of Despatch)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchStatusId("=") = Value
        Return ListAsDespatchs(filterArgs)
    End Function

    ''' <summary>
    ''' Combo variant by status; the combo loader adds Id &gt; 0 to this filter, and the sort is by
    ''' DespatchRef.
    ''' </summary>
    Public Function FetchListForComboControlByDespatchStatusId(Value As Integer, deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchStatusId("=") = Value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region "DeletedDate"

    ''' <summary>
    ''' Applies only the DeletedDate bound, with no key equality, so every despatch whose
    ''' DeletedDate satisfies the &gt;= comparison with Value is loaded.
    ''' </summary>
    Public Function DespatchsByDeletedDate(Value As DateTime) As IQueryable(Of Despatch)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = Value
        Dim myList = Despatchs(filterArgs)

        Return myList
    End Function

    Public Function ListAsDataTableByDeletedDate(Value As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = Value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsDespatchsByDeletedDate(Value As DateTime) As List(Of Despatch)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = Value
        Return ListAsDespatchs(filterArgs)
    End Function

    ''' <summary>
    ''' Combo variant with only the DeletedDate bound; the combo loader still adds Id &gt; 0 before
    ''' querying.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(Value As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = Value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region "EntityAddressId"

    ''' <summary>
    ''' Follows the same pattern keyed on EntityAddressId, the delivery address the grid list shows
    ''' as its CareOf text.
    ''' </summary>
    Public Function DespatchsByEntityAddressId(Value As Integer, deletedDate As DateTime) As IQueryable(Of Despatch)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityAddressId("=") = Value
        Dim myList = Despatchs(filterArgs)

        Return myList
    End Function

    Public Function ListAsDataTableByEntityAddressId(Value As Integer, deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityAddressId("=") = Value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsDespatchsByEntityAddressId(Value As Integer, deletedDate As DateTime) As List(Of Despatch)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityAddressId("=") = Value
        Return ListAsDespatchs(filterArgs)
    End Function

    Public Function FetchListForComboControlByEntityAddressId(Value As Integer, deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityAddressId("=") = Value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region "SupplierId"

    ''' <summary>
    ''' Follows the same pattern keyed on SupplierId, combined with the DeletedDate lower bound.
    ''' </summary>
    Public Function DespatchsBySupplierId(Value As Integer, deletedDate As DateTime) As IQueryable(Of Despatch)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId("=") = Value
        Dim myList = Despatchs(filterArgs)

        Return myList
    End Function

    Public Function ListAsDataTableBySupplierId(Value As Integer, deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId("=") = Value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsDespatchsBySupplierId(Value As Integer, deletedDate As DateTime) As List(Of Despatch)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId("=") = Value
        Return ListAsDespatchs(filterArgs)
    End Function

    Public Function FetchListForComboControlBySupplierId(Value As Integer, deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId("=") = Value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region "LocalTransportCompanyId"

    ''' <summary>
    ''' Follows the same pattern keyed on LocalTransportCompanyId, combined with the DeletedDate
    ''' lower bound.
    ''' </summary>
    Public Function DespatchsByLocalTransportCompanyId(Value As Integer, deletedDate As DateTime) As IQueryable(Of Despatch)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocalTransportCompanyId("=") = Value
        Dim myList = Despatchs(filterArgs)

        Return myList
    End Function

    Public Function ListAsDataTableByLocalTransportCompanyId(Value As Integer, deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocalTransportCompanyId("=") = Value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsDespatchsByLocalTransportCompanyId(Value As Integer, deletedDate As DateTime) As List(Of Despatch)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocalTransportCompanyId("=") = Value
        Return ListAsDespatchs(filterArgs)
    End Function

    Public Function FetchListForComboControlByLocalTransportCompanyId(Value As Integer, deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocalTransportCompanyId("=") = Value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region "OutofTownTransportCompanyId"

    ''' <summary>
    ''' Keys on OutofTownTransportCompanyId with the DeletedDate bound; the result is the in-memory
    ''' IQueryable built by Despatchs.
    ''' </summary>
    Public Function DespatchsByOutofTownTransportCompanyId(Value As Integer, deletedDate As DateTime) As IQueryable(Of Despatch)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OutofTownTransportCompanyId("=") = Value
        Dim myList = Despatchs(filterArgs)

        Return myList
    End Function

#End Region


#End Region

End Class
