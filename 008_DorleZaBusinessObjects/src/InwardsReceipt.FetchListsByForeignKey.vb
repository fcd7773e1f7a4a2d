' Reads InwardsReceipt records as a list grid, typed lists, queryables and combo sources, filtered
' by a foreign key or a date. FetchList builds one SQL statement from a fixed column list plus
' fragments that application registry settings and the invoice approval configuration switch on.
' It passes that statement, and a WHERE clause built from the filter arguments, to the base-class
' FetchList, then may fill the Modules column. FetchDataSet and both PerformGenericOperation
' overloads forward to the system arguments' provider, but only for WinForms and Web clients. Each
' By-key helper builds a FilterArguments from a DeletedDate lower bound and one equality test,
' then hands it to a shared list method.
Imports System.ComponentModel.DataAnnotations

Imports Torvovia.Core
Imports System.Data.Common

Imports DorleZa.Interfaces
Imports Z.BulkOperations

Imports DorleZa.Models
Imports Microsoft.Practices.EnterpriseLibrary.Data


Partial Public Class InwardsReceipt
    Inherits Torvovia.Core.BaseBusinessClass

    ''' <summary>
    ''' Builds the receipt list grid. A Nothing filter is replaced by an empty FilterArguments, so
    ''' the WHERE builder and the base FetchList always get an object. Only an empty
    ''' OptionalStringArgument is handled; any other value throws NotImplementedException before any
    ''' SQL runs. The returned Object is the DataTable from the base FetchList, with its Modules
    ''' column filled in when that setting is on.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object
        If (filterArgs Is Nothing) Then
            filterArgs = New FilterArguments()

        End If

        ' fromWhere holds the SELECT, FROM and JOIN text, and whereFields holds extra WHERE text.
        ' Both are set in the only supported branch, because the Case Else leaves by throwing.
        Dim fromWhere As String
        Dim whereFields As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' fromWhere is assigned again further down this branch, so the text passed on is
                ' the statement built after the registry checks.
                fromWhere = "SELECT [dbo].[InwardsReceipt].InwardsReceiptId AS [ID], dbo.Supplier.SupplierId, dbo.Supplier.SupplierDescription AS [Supplier], dbo.Facility.FacilityId, dbo.Facility.FacilityDescription AS [Source Facility], [dbo].[InwardsReceipt].InwardsReceiptNumber AS [Number], Facility_1.FacilityId AS DestinationFacilityId, Facility_1.FacilityDescription AS [Destination Facility], [dbo].[InwardsReceipt].Truck AS [Truck], dbo.InwardsReceiptType.InwardsReceiptTypeId, dbo.InwardsReceiptType.InwardsReceiptTypeDescription AS [Type], [dbo].[InwardsReceipt].Driver AS [Driver], [dbo].[InwardsReceipt].ReceiptedDate AS [Receipted Date], [dbo].[InwardsReceipt].DeletedDate AS [Deleted Date], [dbo].[InwardsReceipt].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[InwardsReceipt].ExternalLoadNumber AS [External Load Number], [dbo].[InwardsReceipt].ExternalLoadRef AS [External Load Ref], [dbo].[InwardsReceipt].ImportedFromFile AS [Imported From File], [dbo].[InwardsReceipt].ImportFileName AS [Import File Name], [dbo].[InwardsReceipt].ChargeableFreight AS [Chargeable Freight], [dbo].[InwardsReceipt].EdiExported AS [Edi Exported], [dbo].[InwardsReceipt].DestinationPort AS [Destination Port], [dbo].[InwardsReceipt].ETA AS [ETA], dbo.TransportCompany.TransportCompanyId, dbo.TransportCompany.TransportCompanyDescription AS [Transport Company], dbo.PickGang.PickGangId, dbo.PickGang.PickGangDescription AS [Pick Gang], [dbo].[InwardsReceipt].TransportCost AS [Transport Cost], [dbo].[InwardsReceipt].Comment AS [Comment], dbo.InwardsReceiptStatus.InwardsReceiptStatusId, dbo.InwardsReceiptStatus.InwardsReceiptStatusDescription AS [Status], dbo.Shipment.ShipmentId, dbo.Shipment.ShipmentNumber AS [Shipment], [dbo].[InwardsReceipt].HarvestDate AS [Harvest Date], [dbo].[InwardsReceipt].LotNumber AS [Lot Number], dbo.MasterPurchaseOrder.MasterPurchaseOrderId, dbo.MasterPurchaseOrder.MasterPurchaseOrderNumber AS [Master Purchase Order], [dbo].[InwardsReceipt].Liquidated AS [Liquidated], [dbo].[InwardsReceipt].LiquidatedDate AS [Liquidated Date], dbo.IntendedRunType.IntendedRunTypeId, dbo.IntendedRunType.IntendedRunTypeDescription AS [Intended Run Type], dbo.PickType.PickTypeId, dbo.PickType.PickTypeDescription AS [Pick Type] FROM [dbo].[InwardsReceipt] " _
                         & " INNER JOIN dbo.Supplier ON [dbo].[InwardsReceipt].[SupplierId] = dbo.Supplier.[SupplierId] INNER JOIN dbo.Facility ON [dbo].[InwardsReceipt].[SourceFacilityId] = dbo.Facility.[FacilityId] INNER JOIN dbo.Facility AS dbo.Facility_1 ON [dbo].[InwardsReceipt].[DestinationFacilityId] = dbo.Facility_1.[FacilityId] INNER JOIN dbo.InwardsReceiptType ON [dbo].[InwardsReceipt].[InwardsReceiptTypeId] = dbo.InwardsReceiptType.[InwardsReceiptTypeId] LEFT OUTER JOIN dbo.TransportCompany ON [dbo].[InwardsReceipt].[TransportCompanyId] = dbo.TransportCompany.[TransportCompanyId] INNER JOIN dbo.PickGang ON [dbo].[InwardsReceipt].[PickGangId] = dbo.PickGang.[PickGangId] INNER JOIN dbo.InwardsReceiptStatus ON [dbo].[InwardsReceipt].[InwardsReceiptStatusId] = dbo.InwardsReceiptStatus.[InwardsReceiptStatusId] INNER JOIN dbo.Shipment ON [dbo].[InwardsReceipt].[ShipmentId] = dbo.Shipment.[ShipmentId] INNER JOIN dbo.MasterPurchaseOrder ON [dbo].[InwardsReceipt].[MasterPurchaseOrderID] = dbo.MasterPurchaseOrder.[MasterPurchaseOrderId] INNER JOIN dbo.IntendedRunType ON [dbo].[InwardsReceipt].[IntendedRunTypeId] = dbo.IntendedRunType.[IntendedRunTypeId] INNER JOIN dbo.PickType ON [dbo].[InwardsReceipt].[PickTypeId] = dbo.PickType.[PickTypeId]"
                whereFields = ""

                ' Each fragment starts empty, so concatenating it into the final statement adds
                ' nothing when its setting is off. Field fragments begin with a comma because they
                ' follow an existing column; join fragments begin with a space.
                Dim shipmentCte As String = ""
                Dim shipmentFields As String = ""
                Dim shipmentJoins As String = ""
                Dim pickTypeJoins As String = ""
                Dim approvalCte As String = ""
                Dim approvalField As String = ""
                Dim approvalJoin As String = ""

                ' The invoice configuration for invoice type 4 decides whether an Approved column
                ' is added. If that record fails to open or approval is not required, the three
                ' approval fragments stay empty.
                Dim invoiceConfig As New InvoiceConfiguration(mSysArgs)
                If invoiceConfig.OpenRecordByInvoiceTypeId(4).IsSuccessful AndAlso invoiceConfig.RequiresApproval Then
                    ' CTE listing the purchase orders that have an InvoiceApproval row of type 4;
                    ' String.Format puts the 4 into {0}. It begins with WITH, which is rewritten
                    ' below when a shipment CTE comes before it.
                    approvalCte = String.Format("WITH CTE_Approval AS (" & vbCrLf _
                        & "                            SELECT        PurchaseOrder.PurchaseOrderId, InvoiceApproval.InvoiceTypeId" & vbCrLf _
                        & "                            FROM            PurchaseOrder INNER JOIN" & vbCrLf _
                        & "                                                     InvoiceApproval ON PurchaseOrder.PurchaseOrderId = InvoiceApproval.InvoiceId" & vbCrLf _
                        & "                            WHERE        (InvoiceApproval.InvoiceTypeId = {0})" & vbCrLf _
                        & "                            )", 4)
                    ' Approved is 1 when the left join found an approval row for the receipt's
                    ' purchase order, else 0. For example, a purchase order with no type-4
                    ' approval gets NULL from the join and so 0.
                    approvalField = ", CAST((CASE WHEN CTE_Approval.PurchaseOrderId IS NULL THEN 0 ELSE 1 END) AS bit) AS Approved"
                    ' This joins on PurchaseOrder, so it must come after the main query's LEFT
                    ' OUTER JOIN to PurchaseOrder; that is why it is the last fragment appended. A
                    ' receipt with no purchase order has a NULL PurchaseOrderId and gets Approved
                    ' = 0.
                    approvalJoin = " LEFT OUTER JOIN CTE_Approval ON [PurchaseOrder].PurchaseOrderId = CTE_Approval.PurchaseOrderId"

                End If

                Dim extraFields As String = ""
                ' Registry.AppReg settings switch on optional columns; extraFields is appended
                ' straight after the fixed column list.
                If Registry.AppReg(mSysArgs).CommentsOnInwardsReceipt Then
                    extraFields = ", InwardsReceipt.Comment"

                End If

                If Registry.AppReg(mSysArgs).ShipmentOnInwardsReceipt Then
                    ' CTE that flattens each shipment with its type, shipping company, vessel,
                    ' load port and destination port. Its inner joins drop any shipment that lacks
                    ' one of these, and a receipt pointing at such a shipment then gets the ISNULL
                    ' defaults below.
                    shipmentCte = "WITH CTE_Shipment AS (SELECT Shipment.ShipmentId, Shipment.Voyage, Shipment.BookingRefNo, Shipment.EstimatedDepartureDate, Shipment.EstimatedArrivalDate, Shipment.AvailableDate, Shipment.ContainerReleaseNo, Shipment.WaybillNumber, ShipmentType.ShipmentTypeCode, Port.PortCode AS LoadPort, Port_1.PortCode AS DestinationPort, ShippingCompany.ShippingCompanyName, Vessel.VesselCode, Port_1.PortId AS DestinationPortId, dbo.ShippingCompany.ShippingCompanyId, dbo.Vessel.VesselId FROM Shipment INNER JOIN ShipmentType ON Shipment.ShipmentTypeId = ShipmentType.ShipmentTypeId INNER JOIN ShippingCompany ON Shipment.ShippingCompanyId = ShippingCompany.ShippingCompanyId INNER JOIN Vessel ON Shipment.VesselId = Vessel.VesselId INNER JOIN Port ON Shipment.LoadPortId = Port.PortId INNER JOIN Port AS Port_1 ON Shipment.DestinationPortId = Port_1.PortId) "
                    ' Missing shipment text becomes '' and missing dates become '2099-12-31'.
                    ' Available Date comes from the shipment when the container's
                    ' UseShipmentAvailableDate is 1, otherwise from the container's own
                    ' AvailableDate.
                    shipmentFields = ", ShippingContainer.ShippingContainerNumber AS [Container Number], ISNULL(CTE_Shipment.Voyage, '') AS Voyage, ISNULL(CTE_Shipment.BookingRefNo, '') AS [Booking Ref No], ISNULL(CTE_Shipment.EstimatedDepartureDate, '2099-12-31') AS [Estimated Departure Date], ISNULL(CTE_Shipment.EstimatedArrivalDate, '2099-12-31') AS [Estimated Arrival Date], (CASE WHEN ShippingContainer.UseShipmentAvailableDate = 1 THEN ISNULL(CTE_Shipment.AvailableDate, '2099-12-31') ELSE ShippingContainer.AvailableDate END) AS [Available Date], ISNULL(CTE_Shipment.ContainerReleaseNo, '') AS [Container Release No], ISNULL(CTE_Shipment.WaybillNumber, '') AS [Waybill Number], ISNULL(ShippingContainer.TemperatureSetting, 0) AS [Temperature Setting], ISNULL(ShippingContainer.VentSetting, 0) AS [Vent Setting], ISNULL(ShippingContainer.HumiditySetting, 0) AS [Humidity Setting], ISNULL(CTE_Shipment.ShipmentTypeCode, '') AS [Shipment Type], ISNULL(CTE_Shipment.DestinationPort, '') AS [Destination Port], ISNULL(CTE_Shipment.LoadPort, '') AS [Load Port], ISNULL(CTE_Shipment.ShippingCompanyName, '') AS [Shipping Company], ISNULL(ContainerType.ContainerTypeCode, '') AS [Container Type], ISNULL(CTE_Shipment.VesselCode, '') AS [Vessel Code]"
                    ' ShippingContainer is joined by receipt id. A receipt with two containers
                    ' therefore yields two rows, and one with no container keeps a single row with
                    ' NULL container fields.
                    shipmentJoins = " LEFT OUTER JOIN CTE_Shipment ON dbo.InwardsReceipt.ShipmentId = CTE_Shipment.ShipmentId LEFT OUTER JOIN ShippingContainer ON InwardsReceipt.InwardsReceiptId = ShippingContainer.InwardsReceiptId LEFT OUTER JOIN ContainerType ON ContainerType.ContainerTypeId = ShippingContainer.ContainerTypeId"

                End If

                ' T-SQL allows one WITH clause per statement, with CTEs separated by commas.
                ' Because shipmentCte is placed first, the approval CTE's WITH becomes a comma,
                ' giving "WITH CTE_Shipment AS (...) , CTE_Approval AS (...)". When only one CTE
                ' is present, its WITH stays.
                If Not String.IsNullOrWhiteSpace(approvalCte) AndAlso Not String.IsNullOrWhiteSpace(shipmentCte) Then
                    approvalCte = approvalCte.Replace("WITH CTE_Approval", ", CTE_Approval")

                End If

                Dim purchaseOrderFields As String = ""
                Dim pickTypeFields As String = ""
                ' Pick type id, code and description, and the join they need, are added only when
                ' PickTypeOnReceipt is on.
                If Registry.AppReg(mSysArgs).PickTypeOnReceipt Then
                    pickTypeJoins &= " LEFT OUTER JOIN PickType ON PickType.PickTypeId = InwardsReceipt.PickTypeId"
                    pickTypeFields = ", InwardsReceipt.PickTypeId, PickType.PickTypeCode, PickType.PickTypeDescription"

                End If

                ' Always added. Purchase Order is 1 when a purchase order row joined to the
                ' receipt, since its id is above zero. When none joined, the NULL id fails the
                ' test and falls to ELSE, giving 0, and PO Invoice Number shows 'N/A'.
                purchaseOrderFields = ", CAST(CASE WHEN dbo.PurchaseOrder.PurchaseOrderId > 0 THEN 1 ELSE 0 END AS BIT) AS [Purchase Order], ISNULL(dbo.PurchaseOrder.InvoiceNumber, 'N/A') AS [PO Invoice Number]"

                ' Appended to extraFields, so when comments are also enabled both sets follow the
                ' fixed columns, comment first.
                If Registry.AppReg(mSysArgs).UseDorrotiaNADocs Then
                    extraFields &= ", [dbo].[InwardsReceipt].Liquidated AS [Liquidated], [dbo].[InwardsReceipt].LiquidatedDate AS [Liquidated Date]"

                End If

                ' The final statement is built as CTEs, fixed columns, optional columns, then FROM
                ' and the fixed joins, with the optional joins last because they reference tables
                ' joined earlier. Modules is an empty placeholder filled later when enabled. Packs
                ' counts the receipt's packs whose DeletedDate is still after GETDATE(). Invoiced
                ' is 1 when the joined ServiceInvoiceId is above zero; no match gives NULL and so
                ' 0. The inner join to vw_InwardsReceiptPalletTotals keeps only receipts present
                ' in that view.
                fromWhere = shipmentCte & approvalCte & "Select InwardsReceipt.InwardsReceiptId As ID, Supplier.SupplierId, Supplier.SupplierCode As SupplierCode, Supplier.SupplierDescription As Supplier, Facility.FacilityId, Facility.FacilityDescription As [Source Facility], InwardsReceipt.InwardsReceiptNumber As Number, [dbo].[InwardsReceiptStatus].InwardsReceiptStatusId, [dbo].[InwardsReceiptStatus].InwardsReceiptStatusDescription As [Status], Facility_1.FacilityId As DestinationFacilityId, Facility_1.FacilityDescription As [Destination Facility], InwardsReceipt.Truck, InwardsReceiptType.InwardsReceiptTypeId, InwardsReceiptType.InwardsReceiptTypeDescription As Type, InwardsReceipt.Driver, InwardsReceipt.ReceiptedDate As [Receipted Date], InwardsReceipt.ExternalLoadRef AS [External Load Ref], InwardsReceipt.DeletedDate As [Deleted Date], InwardsReceipt.ConcurTimeStamp As [Concur Time Stamp], InwardsReceipt.ExternalLoadNumber As [External Load Number], IntendedRunType.IntendedRunTypeCode As [Intended Run Type Code], IntendedRunType.IntendedRunTypeDescription As [Intended Run Type Description], '' AS Modules, CAST(CASE WHEN ServiceInvoiceId > 0 THEN 1 ELSE 0 END AS BIT) AS Invoiced, ISNULL(PurchaseOrder.Exported, 0) AS Exported, InwardsReceipt.ChargeableFreight AS [Chargeable Freight], InwardsReceipt.EdiExported AS [EDI Exported]" _
                    & extraFields _
                    & ", (SELECT COUNT(*) FROM InwardsReceiptPack Where (InwardsReceiptPack.InwardsReceiptId = InwardsReceipt.InwardsReceiptId) AND (InwardsReceiptPack.DeletedDate > GETDATE())) AS Packs, vw_InwardsReceiptPalletTotals.[Total Bins], vw_InwardsReceiptPalletTotals.[Receipted Pallets Orignal] AS [Receipted Pallets], [dbo].[TransportCompany].TransportCompanyId, [dbo].[TransportCompany].TransportCompanyDescription AS [Transport Company], [dbo].[PickGang].PickGangDescription AS [Pick Gang]" _
                    & If(Registry.AppReg(mSysArgs).UseLotNumber, ", [dbo].[InwardsReceipt].LotNumber AS [Lot Number]", "") _
                    & shipmentFields & approvalField & pickTypeFields & purchaseOrderFields _
                    & " FROM InwardsReceipt INNER JOIN dbo.[InwardsReceiptStatus] ON [dbo].[InwardsReceipt].[InwardsReceiptStatusId] = dbo.[InwardsReceiptStatus].[InwardsReceiptStatusId] INNER JOIN Supplier ON InwardsReceipt.SupplierId = Supplier.SupplierId INNER JOIN Facility ON InwardsReceipt.SourceFacilityId = Facility.FacilityId INNER JOIN IntendedRunType ON InwardsReceipt.IntendedRunTypeId = IntendedRunType.IntendedRunTypeId INNER JOIN Facility AS Facility_1 ON InwardsReceipt.DestinationFacilityId = Facility_1.FacilityId INNER JOIN InwardsReceiptType ON InwardsReceipt.InwardsReceiptTypeId = InwardsReceiptType.InwardsReceiptTypeId INNER JOIN vw_InwardsReceiptPalletTotals ON InwardsReceipt.InwardsReceiptId = vw_InwardsReceiptPalletTotals.InwardsReceiptId LEFT OUTER JOIN TransportCompany ON InwardsReceipt.TransportCompanyId = TransportCompany.TransportCompanyId LEFT OUTER JOIN PurchaseOrder ON InwardsReceipt.InwardsReceiptId = PurchaseOrder.InwardsReceiptId LEFT OUTER JOIN vw_InvoicedInwardsReceipt ON InwardsReceipt.InwardsReceiptId = vw_InvoicedInwardsReceipt.ReferenceId INNER JOIN dbo.[PickGang] ON [dbo].[InwardsReceipt].[PickGangId] = dbo.[PickGang].[PickGangId]" _
                    & shipmentJoins & pickTypeJoins & approvalJoin
                ' No extra WHERE fields are passed, so all filtering comes from whereSql.
                whereFields = ""

            Case Else
                ' Any non-empty OptionalStringArgument ends here, so a caller asking for another
                ' list shape gets an exception instead of a default query.
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select

        ' Turns the filter arguments' conditions into WHERE text. It goes to the base-class
        ' FetchList overload separately from fromWhere, together with the caller's orderBySql.
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' The base overload returns Object; DirectCast throws InvalidCastException if the result
        ' is not a DataTable.
        Dim fetchedTable = DirectCast(FetchList(filterArgs, fromWhere, whereSql, orderBySql, whereFields), DataTable)

        ' When enabled, the Modules placeholder is filled from vw_InwardsReceiptBlockCodes.
        ' GetKeyFieldnameMap("ID") relates the grid's ID column to that object's key, and the
        ' lookup dictionary is built for the Modules column. The object's ListAsDataTable is
        ' passed as the delegate the helper calls to fetch rows. When disabled, Modules stays an
        ' empty string.
        If Registry.AppReg(mSysArgs, mDbTransaction).ShowModulesOnInwardReceiptList Then
            Dim relationshipObj = New vw_InwardsReceiptBlockCodes(mSysArgs, Nothing)
            Dim mapping = relationshipObj.GetKeyFieldnameMap("ID")

            Util.AddCsvColumnsToDatatable(fetchedTable, mapping, relationshipObj.GetFieldnameLookupDictionary(New String() {"Modules"}), AddressOf relationshipObj.ListAsDataTable)

        End If

        Return fetchedTable

    End Function

    ''' <summary>
    ''' Returns a named DataSet through the provider for WinForms and Web clients. Any other client
    ''' type throws NotImplementedException naming the fetch and this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinForms, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

        End Select

    End Function

    ''' <summary>
    ''' Runs a named operation on string data through the provider for WinForms and Web clients. For
    ''' other client types nothing runs: errmsg is set to a message naming the method and this type,
    ''' and False is returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinForms, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False

        End Select

    End Function

    ''' <summary>
    ''' DataSet overload of the same dispatch. WinForms and Web go to the provider; for other
    ''' clients errMsg is set and False is returned without throwing, unlike FetchDataSet.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinForms, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False

        End Select

    End Function

    ''' <summary>
    ''' Returns a List of InwardsReceipt Records.
    ''' </summary>
    Public Function ListAsInwardsReceipts() As List(Of InwardsReceipt)
        ' Calls the private overload with Nothing in place of filter arguments, the same path the
        ' By-key list methods use with a filled FilterArguments.
        Return ListAsInwardsReceipts(Nothing)

    End Function

    ''' <summary>
    ''' Returns a List of InwardsReceipt Records.
    ''' </summary>
    Private Function ListAsInwardsReceipts(filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of InwardsReceipt)
        ' Selects the base table's columns by name, without the joined descriptions FetchList
        ' adds, so rows hold raw ids rather than display text. The statement, filterArgs and the
        ' empty sort order all go to CreateCommand.
        Dim sqlStatement As String = "SELECT " _
         & " InwardsReceiptId" _
         & ", SupplierId" _
         & ", SourceFacilityId" _
         & ", InwardsReceiptNumber" _
         & ", DestinationFacilityId" _
         & ", Truck" _
         & ", InwardsReceiptTypeId" _
         & ", Driver" _
         & ", ReceiptedDate" _
         & ", DeletedDate" _
         & ", CreatedDateTime" _
         & ", ConcurTimeStamp" _
         & ", ExternalLoadNumber" _
         & ", ExternalLoadRef" _
         & ", ImportedFromFile" _
         & ", ImportFileName" _
         & ", ChargeableFreight" _
         & ", EdiExported" _
         & ", DestinationPort" _
         & ", ETA" _
         & ", TransportCompanyId" _
         & ", PickGangId" _
         & ", TransportCost" _
         & ", Comment" _
         & ", InwardsReceiptStatusId" _
         & ", ShipmentId" _
         & ", HarvestDate" _
         & ", LotNumber" _
         & ", MasterPurchaseOrderID" _
         & ", Liquidated" _
         & ", LiquidatedDate" _
         & ", IntendedRunTypeId" _
         & ", PickTypeId" _
         & " FROM [dbo].[InwardsReceipt]"

        Dim sortOrder As String = String.Empty

        Dim dt As DataTable
        ' The Using block disposes the command once the DataTable is filled; the rows are then
        ' read from the in-memory table.
        Using dbCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlStatement, sortOrder)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using

        Dim List As New List(Of InwardsReceipt)
        Dim currentInwardsReceipt As InwardsReceipt
        ' Each row becomes a new InwardsReceipt that shares this instance's mSysArgs and
        ' mDbTransaction. An empty table yields an empty list, not Nothing.
        For Each row As DataRow In dt.Rows
            currentInwardsReceipt = New InwardsReceipt(mSysArgs, mDbTransaction)
            currentInwardsReceipt.OpenRecordByDataRow(row)
            List.Add(currentInwardsReceipt)

        Next

        Return List

    End Function

    ''' <summary>
    ''' Returns a List of InwardsReceiptRecords with only certain Properties being filled in. The rest will be Null.
    ''' </summary>
    Public Function ListAsInwardsReceiptsWithProperties(filterArgs As Torvovia.Interfaces.IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of InwardsReceipt)
        Dim retList As New List(Of InwardsReceipt)
        ' The base FetchListWithProperties picks the columns from propertyList. Rows are then
        ' loaded the same way as in ListAsInwardsReceipts, one new InwardsReceipt per row.
        Dim dt As DataTable = DirectCast(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

        Dim currentInwardsReceipt As InwardsReceipt

        For Each row As DataRow In dt.Rows
            currentInwardsReceipt = New InwardsReceipt(mSysArgs, mDbTransaction)
            currentInwardsReceipt.OpenRecordByDataRow(row)
            retList.Add(currentInwardsReceipt)

        Next

        Return retList

    End Function

    ''' <summary>
    ''' InwardsReceipts By SupplierId.
    ''' </summary>
    Public Function InwardsReceiptsBySupplierId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of InwardsReceipt)
        ' Each By-key method builds a fresh FilterArguments with two conditions: DeletedDate at or
        ' after deletedDate, and the key equal to value. Passing the current time matches the
        ' DeletedDate > GETDATE() test used for packs, keeping receipts not yet deleted (>= also
        ' admits an exact match). Passing DateTime.MinValue admits every receipt with a
        ' DeletedDate. InwardsReceipts turns these arguments into an IQueryable.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId("=") = value

        Return Me.InwardsReceipts(filterArgs)

    End Function

    ''' <summary>
    ''' InwardsReceipts By SupplierId.
    ''' </summary>
    Public Function ListAsDataTableBySupplierId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        ' Same two conditions as the IQueryable variant, returned as a DataTable by
        ' ListAsDataTable.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId("=") = value

        Return Me.ListAsDataTable(filterArgs)

    End Function

    ''' <summary>
    ''' InwardsReceipts By SupplierId.
    ''' </summary>
    Public Function ListAsInwardsReceiptsBySupplierId(ByVal value As Integer, deletedDate As DateTime) As List(Of InwardsReceipt)
        ' Same conditions, turned into InwardsReceipt objects by the private
        ' ListAsInwardsReceipts.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId("=") = value

        Return Me.ListAsInwardsReceipts(filterArgs)

    End Function

    ''' <summary>
    ''' InwardsReceipts By SupplierId.
    ''' </summary>
    Public Function FetchListForComboControlBySupplierId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        ' Same conditions, passed to FetchListForComboControl to fill a combo box.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId("=") = value

        Return Me.FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' InwardsReceipts By SourceFacilityId.
    ''' </summary>
    Public Function InwardsReceiptsBySourceFacilityId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of InwardsReceipt)
        ' Filters on SourceFacilityId, shown as Source Facility in FetchList.
        ' DestinationFacilityId is a separate key with its own methods below.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SourceFacilityId("=") = value

        Return Me.InwardsReceipts(filterArgs)

    End Function

    ''' <summary>
    ''' InwardsReceipts By SourceFacilityId.
    ''' </summary>
    Public Function ListAsDataTableBySourceFacilityId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        ' DataTable form of the SourceFacilityId filter.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SourceFacilityId("=") = value

        Return Me.ListAsDataTable(filterArgs)

    End Function

    ''' <summary>
    ''' InwardsReceipts By SourceFacilityId.
    ''' </summary>
    Public Function ListAsInwardsReceiptsBySourceFacilityId(ByVal value As Integer, deletedDate As DateTime) As List(Of InwardsReceipt)
        ' Typed-list form of the SourceFacilityId filter, one InwardsReceipt per matching row.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SourceFacilityId("=") = value

        Return Me.ListAsInwardsReceipts(filterArgs)

    End Function

    ''' <summary>
    ''' InwardsReceipts By SourceFacilityId.
    ''' </summary>
    Public Function FetchListForComboControlBySourceFacilityId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SourceFacilityId("=") = value

        Return Me.FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' InwardsReceipts By DestinationFacilityId.
    ''' </summary>
    Public Function InwardsReceiptsByDestinationFacilityId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of InwardsReceipt)
        ' Filters on DestinationFacilityId, the facility FetchList joins under the alias
        ' Facility_1.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DestinationFacilityId("=") = value

        Return Me.InwardsReceipts(filterArgs)

    End Function

    ''' <summary>
    ''' InwardsReceipts By DestinationFacilityId.
    ''' </summary>
    Public Function ListAsDataTableByDestinationFacilityId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DestinationFacilityId("=") = value

        Return Me.ListAsDataTable(filterArgs)

    End Function

    ''' <summary>
    ''' InwardsReceipts By DestinationFacilityId.
    ''' </summary>
    Public Function ListAsInwardsReceiptsByDestinationFacilityId(ByVal value As Integer, deletedDate As DateTime) As List(Of InwardsReceipt)
        ' Typed-list form of the DestinationFacilityId filter.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DestinationFacilityId("=") = value

        Return Me.ListAsInwardsReceipts(filterArgs)

    End Function

    ''' <summary>
    ''' InwardsReceipts By DestinationFacilityId.
    ''' </summary>
    Public Function FetchListForComboControlByDestinationFacilityId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DestinationFacilityId("=") = value

        Return Me.FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' InwardsReceipts By InwardsReceiptTypeId.
    ''' </summary>
    Public Function InwardsReceiptsByInwardsReceiptTypeId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of InwardsReceipt)
        ' Filters on InwardsReceiptTypeId, shown as the Type column in FetchList.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptTypeId("=") = value

        Return Me.InwardsReceipts(filterArgs)

    End Function

    ''' <summary>
    ''' InwardsReceipts By InwardsReceiptTypeId.
    ''' </summary>
    Public Function ListAsDataTableByInwardsReceiptTypeId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptTypeId("=") = value

        Return Me.ListAsDataTable(filterArgs)

    End Function

    ''' <summary>
    ''' InwardsReceipts By InwardsReceiptTypeId.
    ''' </summary>
    Public Function ListAsInwardsReceiptsByInwardsReceiptTypeId(ByVal value As Integer, deletedDate As DateTime) As List(Of InwardsReceipt)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptTypeId("=") = value

        Return Me.ListAsInwardsReceipts(filterArgs)

    End Function

    ''' <summary>
    ''' InwardsReceipts By InwardsReceiptTypeId.
    ''' </summary>
    Public Function FetchListForComboControlByInwardsReceiptTypeId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptTypeId("=") = value

        Return Me.FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' InwardsReceipts By ReceiptedDate.
    ''' </summary>
    Public Function ListAsDataTableByReceiptedDate(ByVal value As DateTime, deletedDate As DateTime) As DataTable
        ' ReceiptedDate uses '=', so a DateTime with a time part matches only rows stored with
        ' exactly that date and time. For example, midnight of a day does not match a receipt
        ' stamped 14:30 on that day.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ReceiptedDate("=") = value

        Return Me.ListAsDataTable(filterArgs)

    End Function

    ''' <summary>
    ''' InwardsReceipts By ReceiptedDate.
    ''' </summary>
    Public Function ListAsInwardsReceiptsByReceiptedDate(ByVal value As DateTime, deletedDate As DateTime) As List(Of InwardsReceipt)
        ' Same exact date-and-time match, returned as InwardsReceipt objects.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ReceiptedDate("=") = value

        Return Me.ListAsInwardsReceipts(filterArgs)

    End Function

    ''' <summary>
    ''' InwardsReceipts By DeletedDate.
    ''' </summary>
    Public Function InwardsReceiptsByDeletedDate(ByVal value As DateTime) As IQueryable(Of InwardsReceipt)
        ' Only the DeletedDate bound is applied, so value alone decides which receipts return,
        ' whatever their supplier, facility or type.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return Me.InwardsReceipts(filterArgs)

    End Function

    ''' <summary>
    ''' InwardsReceipts By DeletedDate.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        ' DataTable form of the DeletedDate-only filter.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return Me.ListAsDataTable(filterArgs)

    End Function

    ''' <summary>
    ''' InwardsReceipts By DeletedDate.
    ''' </summary>
    Public Function ListAsInwardsReceiptsByDeletedDate(ByVal value As DateTime) As List(Of InwardsReceipt)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return Me.ListAsInwardsReceipts(filterArgs)

    End Function

    ''' <summary>
    ''' InwardsReceipts By DeletedDate.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        ' Combo source built from the DeletedDate-only filter.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return Me.FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' InwardsReceipts By TransportCompanyId.
    ''' </summary>
    Public Function InwardsReceiptsByTransportCompanyId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of InwardsReceipt)
        ' Filters on TransportCompanyId. FetchList left-joins TransportCompany, but the equality
        ' test here matches only receipts whose id equals value.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TransportCompanyId("=") = value

        Return Me.InwardsReceipts(filterArgs)

    End Function

    ''' <summary>
    ''' InwardsReceipts By TransportCompanyId.
    ''' </summary>
    Public Function ListAsDataTableByTransportCompanyId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TransportCompanyId("=") = value

        Return Me.ListAsDataTable(filterArgs)

    End Function

    ''' <summary>
    ''' InwardsReceipts By TransportCompanyId.
    ''' </summary>
    Public Function ListAsInwardsReceiptsByTransportCompanyId(ByVal value As Integer, deletedDate As DateTime) As List(Of InwardsReceipt)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TransportCompanyId("=") = value

        Return Me.ListAsInwardsReceipts(filterArgs)

    End Function

    ''' <summary>
    ''' InwardsReceipts By TransportCompanyId.
    ''' </summary>
    Public Function FetchListForComboControlByTransportCompanyId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TransportCompanyId("=") = value

        Return Me.FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' InwardsReceipts By PickGangId.
    ''' </summary>
    Public Function InwardsReceiptsByPickGangId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of InwardsReceipt)
        ' Filters on PickGangId, shown as the Pick Gang column in FetchList.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickGangId("=") = value

        Return Me.InwardsReceipts(filterArgs)

    End Function

    ''' <summary>
    ''' InwardsReceipts By PickGangId.
    ''' </summary>
    Public Function ListAsDataTableByPickGangId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        ' DataTable form of the PickGangId filter, via ListAsDataTable.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickGangId("=") = value

        Return Me.ListAsDataTable(filterArgs)

    End Function

End Class
