' Keeps despatch records for orders and the reporting around them. It can open or create the
' despatch tied to an order, and it adds or removes per-despatch handling-unit and pallet-type
' counts as pallets are despatched or undespatched. It also checks required fields before saving
' and builds DataTables for reports and lookup lists. Instance methods act on the currently open
' record and reuse its mSysArgs and mDbTransaction, so queries run inside a caller's transaction
' see its uncommitted rows. The shared UpdatePackagingSummary either joins a supplied transaction
' or owns its own connection, transaction and event cache. Most report queries return Nothing on
' error rather than throwing.
#Region "Imports statements"

Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.RegistryWrappers
Imports DorleZa.Interfaces

#End Region


Partial Public Class Despatch
    Inherits BaseBusinessClass
    Implements ICustomFileExportObject, IOperationalCostClass

#Region "Constants used by the Business class"

#End Region

#Region " Business Logic "

    ''' <summary>
    ''' Leaves the instance positioned on the order's existing despatch unchanged, or creates and
    ''' saves one. A new one takes the order number as reference, the customer's first address, the
    ''' packrun's facility and Closed status. Every exception, including one from indexing an empty
    ''' address list, comes back as a PassException result, so callers must test the result rather
    ''' than catch.
    ''' </summary>
    Public Function CreateNewReturnDespatch(myOrder As Order, myPackrun As Packrun) As IMethodResult
        Try


            'See if a record exists for this order if not, create it
            Dim rtnResult As IMethodResult = OpenRecordByFilterArguments(New Despatch.FilterArguments With {.OrderId = myOrder.ID})
            ' Only NoRecordFound leads to creation; any other non-OK status from the lookup is
            ' treated as an error in the ElseIf branch.
            If rtnResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.NoRecordFound Then
                AddNew()
                'Set the orderid and fields that should have the same value as the Order
                OrderId = myOrder.ID
                DespatchRef = myOrder.OrderNumber
                EntityAddressId = myOrder.Customer.Entity.EntityAddresss(0).ID
                SourceFacilityId = myPackrun.FacilityId
                DespatchStatusId = Despatch.DespatchStatusList.Closed
                rtnResult = SaveRecord()
                ' Throwing here sends the save failure through the Catch, so it returns as
                ' PassException carrying this prefix plus the save error text.
                If rtnResult.Result <> IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException("Unable to create new Return To Supplier Despatch for this packrun. " + vbNewLine + rtnResult.ErrorMessage)
            ElseIf rtnResult.Result <> IMethodResult.MethodResultStatus.OK Then
                Throw New ApplicationException("Unable to open Despatch record associated with the Order" + vbNewLine + rtnResult.ErrorMessage)
            End If
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.PassException, ex.Message)
        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
    End Function

    ''' <summary>
    ''' Adds the handling-unit and pallet-type counts for the given pallets to the despatch's
    ''' summary tables, keyed by despatch and its source facility; undespatch subtracts the same
    ''' amounts. For example, two pallet-level pallets of handling unit 5 and one pack-level pallet
    ''' of ten packs of unit 7 give {5: 2, 7: 10}, or {5: -2, 7: -10} when undespatching.
    ''' </summary>
    Public Shared Function UpdatePackagingSummary(sysArgs As ISystemArguments, despatchId As Integer, undespatch As Boolean, palletIds As List(Of Integer), Optional ByVal trans As DbTransaction = Nothing) As IMethodResult
        Dim rtnResult As IMethodResult
        ' No supplied transaction means this method owns the connection, transaction and
        ' object-event cache and must commit or roll back all of them itself.
        Dim closeConnection As Boolean = trans Is Nothing
        Dim cn As DbConnection = Nothing

        Try
            Dim appReg = Registry.AppReg(sysArgs)
            Dim usesPackaging = appReg.UsePackagingUsage
            Dim usesHandlingUnits = appReg.TrackPackagingUsage
            ' When neither registry setting is on, it returns OK without touching the database.
            If Not usesPackaging AndAlso Not usesHandlingUnits Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)

            ' This early return happens before any connection is opened, so the Finally has
            ' nothing to close.
            If palletIds.Count = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)

            If closeConnection Then
                cn = sysArgs.Db.CreateConnection

                cn.Open()
                trans = cn.BeginTransaction()
                ' CacheStart is paired with CacheObjectTypeCommit on success and CacheDrop on
                ' failure, so cached object events follow the transaction's outcome.
                sysArgs.ObjectEvents.CacheStart()
            End If

            'Loop through the pallet lines lines updating summary or detail tables as and facility/product combination
            Dim despatch = New Despatch(sysArgs, trans)
            rtnResult = despatch.OpenRecord(despatchId)
            If rtnResult.Result <> IMethodResult.MethodResultStatus.OK Then Throw New Exception(rtnResult.ErrorMessage)

            ' Summaries are keyed by the despatch's source facility, not by each pallet's own
            ' facility.
            Dim despatchFacilityId = despatch.SourceFacilityId
            Dim pallets = New Pallet(sysArgs, trans).ListAsPalletsByPalletIDs(palletIds)

            'Loop through just the pallet lines updating summary or detail tables as and facility/product combination

            'Handling units
            Dim handlingUnits As New Dictionary(Of Integer, Integer)
            ' handlingUnits maps handling unit id to the number of units counted across all the
            ' pallets.
            For Each pal In pallets
                ' When handling units counted at pallet level only process a pallet
                If pal.Product.HandlingUnit.CountUnitsAtPalletLevel Then
                    ' In pallet-level mode each pallet adds exactly one of its product's handling
                    ' unit, whatever packs it holds.
                    If handlingUnits.ContainsKey(pal.Product.HandlingUnitId) Then
                        handlingUnits(pal.Product.HandlingUnitId) += 1
                    Else
                        handlingUnits.Add(pal.Product.HandlingUnitId, 1)
                    End If
                Else
                    'When handling units counted at pack level Loop thru packs in this pallet code to aggregate by handling unit, so that when a product has changed it process the previous product
                    'To do this get a total of the number of products on the pallet and look for where the product changes
                    For Each unit In pal.Packs.AsEnumerable.GroupBy(Function(p) p.Product.HandlingUnitId)
                        ' In pack-level mode, packs are grouped by the handling unit of each
                        ' pack's own product, so a mixed pallet can add to several keys. unit(0)
                        ' is just the first pack of a group and stands for its key; three packs of
                        ' unit 7 add 3 to key 7.
                        If handlingUnits.ContainsKey(unit(0).Product.HandlingUnitId) Then
                            handlingUnits(unit(0).Product.HandlingUnitId) = handlingUnits(unit(0).Product.HandlingUnitId) + unit.Count
                        Else
                            handlingUnits.Add(unit(0).Product.HandlingUnitId, unit.Count)
                        End If
                        ' Only the pack-level branch runs this check, and it reads only the first
                        ' pack of each group. Throwing aborts the whole update through the Catch,
                        ' so no summary rows are written from this call.
                        If appReg.UsePackagingUsage AndAlso unit(0).PackagingTypeId = 0 Then Throw New Exception("Packaging usage is being tracked, a packaging type must be set up.")
                    Next
                End If
            Next

            For Each pair In handlingUnits
                Dim handlingUnitId = pair.Key
                Dim count = pair.Value
                ' Negating the count lets the same summary routine reverse an earlier despatch.
                If undespatch Then count = count * -1
                ' Each summary update runs in the same transaction, and the first failure stops
                ' the loop and goes to the Catch.
                rtnResult = DespatchHandlingUnitSummary.UpdateHandlingUnitSummary(sysArgs, handlingUnitId, despatchId, count, despatchFacilityId, trans)
                If rtnResult.Result <> IMethodResult.MethodResultStatus.OK Then Throw New Exception(rtnResult.ErrorMessage)
            Next

            ' Pallet types are always counted one per pallet, whatever the handling-unit mode.
            ' Types 2, 2 and 4 give (2, 2) and (4, 1).
            Dim packagingTypes = From pal In pallets
                                 Group By palletTypeId = pal.PalletTypeId Into Count()

            For Each pair In packagingTypes
                Dim palletTypeId As Integer = pair.palletTypeId
                Dim count As Integer = pair.Count

                If undespatch Then
                    count = count * -1
                End If

                rtnResult = DespatchPalletSummary.UpdatePalletSummary(sysArgs, palletTypeId, despatchId, count, despatchFacilityId, trans)
                If rtnResult.Result <> IMethodResult.MethodResultStatus.OK Then Throw New Exception(rtnResult.ErrorMessage)
            Next


            ' With a caller-supplied transaction, committing is left to the caller.
            If closeConnection Then
                trans.Commit()
                sysArgs.ObjectEvents.CacheObjectTypeCommit()
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            ' A caller-owned transaction is not rolled back here; the caller must check the
            ' returned status and roll back itself.
            If Not trans Is Nothing Then
                If closeConnection Then
                    trans.Rollback()
                    sysArgs.ObjectEvents.CacheDrop()
                End If
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.PassException, ex.Message)
        Finally
            ' cn stays Nothing on the early returns and when joining a caller's transaction, so
            ' only a connection opened here is closed.
            If cn IsNot Nothing Then
                If closeConnection Then
                    cn.Close()
                End If
            End If
        End Try
    End Function


    ''' <summary>
    ''' Opens a record or creates a new record ready to be saved
    ''' </summary>
    Friend Function OpenAutoTransferDespatch(myOrder As Order, pallet As Pallet, ByRef errMsg As String) As IMethodResult

        'See if a record exists for this order and SourceFacility combination if not, create it
        Dim rtnResult As IMethodResult = OpenRecordByFilterArguments(New Despatch.FilterArguments With {.SourceFacilityId = pallet.FacilityId, .OrderId = myOrder.ID})
        ' The lookup is keyed on both source facility and order, so one order can have a separate
        ' despatch per facility. Any status other than NoRecordFound, including errors, is
        ' returned unchanged. errMsg is set only when the save fails.
        If rtnResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.NoRecordFound Then
            AddNew()
            'Set the orderid and fields that should have the same value as the Order
            OrderId = myOrder.ID
            DespatchRef = myOrder.OrderNumber
            DespatchDate = Today
            ' This throws instead of returning a result, and there is no Try here, so the
            ' exception reaches the caller.
            If pallet.Facility.Entity.EntityAddresss.Count = 0 Then Throw New Exception(String.Format("Entity {0} has no entity address set, cannot create despatch.", pallet.Facility.Entity.EntityName))
            EntityAddressId = pallet.Facility.Entity.EntityAddresss(0).ID
            Dim nTime = Today
            ' The estimated arrival is 23:59 on the current day.
            EstimatedArrivalDate = nTime.AddHours(23).AddMinutes(59)
            SourceFacilityId = pallet.FacilityId
            rtnResult = SaveRecord()
            If rtnResult.Result <> IMethodResult.MethodResultStatus.OK Then
                errMsg = rtnResult.ErrorMessage
                Return New MethodResult(IMethodResult.MethodResultStatus.SaveError, errMsg)
            End If
        End If
        ' This returns the lookup result for an existing record, or the save result after a
        ' successful creation.
        Return rtnResult

    End Function


#End Region
    ''' <summary>
    ''' Each read runs a fresh query against the server date; nothing is cached, so repeated reads
    ''' repeat the query.
    ''' </summary>
    Public ReadOnly Property DespatchPacks() As List(Of DespatchPack)
        Get
            Dim oDespatchPack As New DespatchPack(mSysArgs, mDbTransaction)
            Return oDespatchPack.ListAsDespatchPacksByDespatchId(CInt(ID), mSysArgs.GetServerDate)
        End Get
    End Property

    Public ReadOnly Property DespatchPallets() As List(Of DespatchPallet)
        Get
            Dim oDespatchPallet As New DespatchPallet(mSysArgs, mDbTransaction)
            Return oDespatchPallet.ListAsDespatchPalletsByDespatchId(CInt(ID), mSysArgs.GetServerDate)
        End Get
    End Property

    ''' <summary>
    ''' This is fetched anew on every access, like DespatchPacks.
    ''' </summary>
    Public ReadOnly Property OrderLines() As List(Of OrderLine)
        Get
            Dim oOrderLine As New OrderLine(mSysArgs, mDbTransaction)
            Return oOrderLine.ListAsOrderLinesByDespatchId(CInt(ID), mSysArgs.GetServerDate)
        End Get
    End Property

    Public Function ValidProduceIds() As IEnumerable(Of Integer)
        ' OrderLines is queried once when this runs. The Select and Distinct then work over the
        ' in-memory list, so later Count and Contains calls do not query again.
        Return OrderLines.Select(Function(ol) ol.Product.ProduceId).Distinct
    End Function
    Public Function ProduceValid(produceId As Integer) As Boolean
        Dim produceIds = ValidProduceIds()
        ' A despatch with no order lines accepts any produce. With lines of produce 3, 3 and 8,
        ' the set is {3, 8}, so 5 is rejected and 8 accepted.
        Return produceIds.Count = 0 OrElse produceIds.Contains(produceId)
    End Function

    ''' <summary>
    ''' Rows from the uninvoiced-despatch view are filtered by a PaymentRunID parameter. Unlike the
    ''' other report methods here, errors propagate instead of returning Nothing.
    ''' </summary>
    Public Function GetUnInvoicedDespatches(ByVal nPaymentRunId As Integer) As DataTable
        Dim sSQL As String
        Dim oDT As DataTable

        sSQL = "SELECT Exported, DeletedDate, PaymentRunID, DespatchRef, DespatchID FROM vw_DespatchesUnInvoiced"

        Dim arrFilterParameters As New List(Of IFilterParameter)
        arrFilterParameters.Add(New FilterParameter("PaymentRunID", DbType.Int32, nPaymentRunId))

        Dim sWhere = Data.CreateWhereFromArrayList(arrFilterParameters)
        Dim cn = CType(mSysArgs, SystemArguments).Db
        Try
            Dim cmdSelect = Data.CreateCommand(mSysArgs, mDbTransaction, arrFilterParameters, sSQL, sWhere, "")

            oDT = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmdSelect)

        Catch ex As Exception
            Throw ex
        End Try
        Return oDT
    End Function


    ''' <summary>
    ''' Collects every failure instead of stopping at the first, and an empty list means the record
    ''' is valid. An id of 0 counts as unset, while OrderId must be positive.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim results As New List(Of IValidateRecordResult)
        'Check that the key fields have been set.
        If String.IsNullOrEmpty(DespatchRef) Then
            results.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Reference must be specified."))
        End If

        If DestinationPortId = 0 Then
            results.Add(New ValidateRecordResult("DestinationPortId", "Destination Port must be specified."))
        End If

        If DespatchDate = Constants.EmptyDateValue Then
            results.Add(New ValidateRecordResult("DespatchDate", "Date must be specified."))
        End If

        If OrderId <= 0 Then
            results.Add(New ValidateRecordResult("OrderID", "Order must be specified."))
        End If

        If SourceFacilityId = 0 Then
            results.Add(New ValidateRecordResult("SourceFacilityId", "Source Facility must be specified."))
        End If

        If EntityAddressId = 0 Then
            results.Add(New ValidateRecordResult("EntityAddressID", "Delivery Address must be specified."))
        End If

        If FreightForwarderId = 0 Then
            results.Add(New ValidateRecordResult("FreightForwarderId", "Freight Forwarder must be specified."))
        End If

        If LocalTransportCompanyId = 0 Then
            results.Add(New ValidateRecordResult("LocalTransportCompanyID", "Transport company must be specified."))
        End If

        If TruckLoadId = 0 Then
            results.Add(New ValidateRecordResult("TruckLoadId", "Truck load must be specified"))
        End If

        If FreightChargeId = 0 Then
            results.Add(New ValidateRecordResult("FreightChargeId", "Freight Charge must be specified"))
        End If

        Return results
    End Function

    ''' <summary>
    ''' Checks whether the despatch is partially despatched
    ''' </summary>
    Public ReadOnly Property HasDespatchedPallets() As Boolean
        Get
            ' Counts DespatchPallet rows for this despatch whose DeletedDate equals the empty-date
            ' marker, meaning rows not deleted. One or more gives True.
            Dim fp = New Despatch.FilterArguments()
            fp.Id = ID
            fp.FilterParameters.Add(New FilterParameter("[dbo].[DespatchPallet]", "DeletedDate", DbType.DateTime, Constants.EmptyDateValue, "=", "DespatchPalletDeletedDate"))
            Dim sql As String = <sql>
SELECT COUNT(DespatchPallet.DespatchPalletId) AS Expr1 
FROM Despatch 
INNER JOIN DespatchPallet ON Despatch.DespatchID = DespatchPallet.DespatchId
</sql>.Value
            Using cmd = Data.CreateCommand(mDb, mDbTransaction, fp, sql)
                ' The default of 0 covers a null scalar, so the result is False rather than an
                ' error.
                Return Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0) > 0
            End Using
        End Get
    End Property

    ''' <summary>
    ''' Lists distinct truck values from all despatches, sorted, outside any transaction. An error
    ''' returns Nothing, so callers must check for it.
    ''' </summary>
    Public Shared Function GetListOfTrucks(sysargs As ISystemArguments) As DataTable
        Dim sql As String = "Select Distinct Truck From Despatch Order by Truck"
        Try
            Return Data.ExecuteDataSet(sysargs, Nothing, sql).Tables(0)
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Works like GetListOfTrucks for drivers: it runs outside any transaction and returns Nothing
    ''' on error.
    ''' </summary>
    Public Shared Function GetListOfDrivers(sysargs As ISystemArguments) As DataTable
        Dim sql As String = "Select Distinct Driver From Despatch Order by Driver"
        Try
            Return Data.ExecuteDataSet(sysargs, Nothing, sql).Tables(0)
        Catch ex As Exception
            Return Nothing
        End Try

    End Function


    ''' <summary>
    ''' The transport company table is joined twice with outer joins, giving Local and OutofTown
    ''' names that are null when no company is set. Lines are sorted through fnSortNumericAlpha on
    ''' LineNumber.
    ''' </summary>
    Public Function GetDespatchReportDatasource(ByVal nDespatchID As Integer) As DataTable
        Dim sSQL As String = String.Empty
        Dim sFrom As String = String.Empty

        sFrom = "LEFT OUTER JOIN dbo.TransportCompany TC ON LocalTransportCompanyID = TC.TransportCompanyID LEFT OUTER JOIN dbo.TransportCompany TC1 ON OutofTownTransportCompanyID = TC1.TransportCompanyID "
        sSQL = String.Format("SELECT DespatchID, DespatchRef, PONumber, CustomerDescription, StreetNumber, StreetRoad, Suburb, CityTown, Country, PostalCode, POBOX, DeliveryNote, OrderDate, RequiredDate, AppUserName, OrderUnitTypeID, ProductDescription, PackCount, UnitsPerPack, HandlingUnitCode, Supplier, OrderUnitTypeCode, FruitPerPack, Weight, PricePerUnit, TC.TransportCompanyDescription as Local, TC1.TransportCompanyDescription as OutofTown, Amount, DespatchDocComment, CareOf  FROM vw_DespatchReport {0}", sFrom)

        Dim arrFilterParameters As New List(Of IFilterParameter)
        arrFilterParameters.Add(New FilterParameter("DespatchID", DbType.Int32, nDespatchID))
        Dim sWhere = Data.CreateWhereFromArrayList(arrFilterParameters)
        Try
            Using cmd = Data.CreateCommand(mSysArgs, mDbTransaction, arrFilterParameters, sSQL, sWhere, " ORDER BY dbo.fnSortNumericAlpha(LineNumber)")
                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' This uses the same columns, joins and ordering as GetDespatchReportDatasource but reads the
    ''' sales invoice report view.
    ''' </summary>
    Public Function GetDespatchReportDatasourceForInvoiceObject(ByVal nDespatchID As Integer) As DataTable
        Dim sSQL As String = String.Empty
        Dim sFrom As String = String.Empty

        sFrom = "LEFT OUTER JOIN dbo.TransportCompany TC ON LocalTransportCompanyID = TC.TransportCompanyID LEFT OUTER JOIN dbo.TransportCompany TC1 ON OutofTownTransportCompanyID = TC1.TransportCompanyID "
        sSQL = String.Format("SELECT DespatchID, DespatchRef, PONumber, CustomerDescription, StreetNumber, StreetRoad, Suburb, CityTown, Country, PostalCode, POBOX, DeliveryNote, OrderDate, RequiredDate, AppUserName, OrderUnitTypeID, ProductDescription, PackCount, UnitsPerPack, HandlingUnitCode, Supplier, OrderUnitTypeCode, FruitPerPack, Weight, PricePerUnit, TC.TransportCompanyDescription as Local, TC1.TransportCompanyDescription as OutofTown, Amount, DespatchDocComment, CareOf  FROM vw_SalesInvoiceReport {0}", sFrom)

        Dim arrFilterParameters As New List(Of IFilterParameter)
        arrFilterParameters.Add(New FilterParameter("DespatchID", DbType.Int32, nDespatchID))
        Dim sWhere = Data.CreateWhereFromArrayList(arrFilterParameters)
        Try
            Using cmd = Data.CreateCommand(mSysArgs, mDbTransaction, arrFilterParameters, sSQL, sWhere, " ORDER BY dbo.fnSortNumericAlpha(LineNumber)")
                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            Return Nothing
        End Try

    End Function


    ''' <summary>
    ''' Returns credit note lines newest first with an added Gst column. The column stays DBNull
    ''' where no GST applies or the rate is zero. Errors return Nothing.
    ''' </summary>
    Public Function GetCreditNoteDatasource(ByVal creditNoteId As Integer) As DataTable
        Dim sSQL As String = "SELECT     CreditDate, PONumber, OrderDate, RequiredDate, SourceDescription, SourceStreetNo, SourceRoad, SourceSuburb, SourceCity, SourceCountry, SourcePostCode, CreditRef, DespatchID, AppUserName, HandlingUnitCode, ProductDescription, Quantity, CreditRate, OrderUnitTypeCode, UnitsPerPack, PackQuantity, TotalUnits, TotalPrice, GSTApplicable, GSTApplicableProduct FROM         vw_CreditNote "

        Dim arrFilterParameters As New List(Of IFilterParameter)
        arrFilterParameters.Add(New FilterParameter("CreditNoteID", DbType.Int32, creditNoteId))
        Dim sWhere = Data.CreateWhereFromArrayList(arrFilterParameters)
        Try
            Using cmd = Data.CreateCommand(mSysArgs, mDbTransaction, arrFilterParameters, sSQL, sWhere, " Order By CreditDate Desc")
                Dim oCreditNoteDataTable As DataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)

                ' Calculate the GST if applicable
                oCreditNoteDataTable.Columns.Add(New DataColumn("Gst", GetType(Double)) With {.DefaultValue = DBNull.Value})
                ' The mode is read without the record's transaction, and mode None leaves every
                ' Gst cell DBNull.
                Dim gstMode As GSTModeHelper.GSTMode = GSTModeHelper.GetGstMode(SysArgs, Nothing)
                If gstMode <> GSTModeHelper.GSTMode.None Then
                    Dim dDate As Date
                    Dim currentGstRate As Decimal
                    For Each row As DataRow In oCreditNoteDataTable.Rows
                        'Check if the customer or product is GST Applicable
                        If (gstMode <> GSTModeHelper.GSTMode.Customer OrElse CBool(row("GSTApplicable"))) AndAlso (gstMode <> GSTModeHelper.GSTMode.Product OrElse CBool(row("GSTApplicableProduct"))) Then
                            ' The rate is looked up only when CreditDate differs from the previous
                            ' row's. Because rows are sorted by date, runs of the same date reuse
                            ' one lookup. dDate starts at the default date, so the first row
                            ' always triggers a lookup.
                            If dDate <> CDate(row("CreditDate")) Then
                                dDate = CDate(row("CreditDate"))
                                currentGstRate = GSTRate.GetGSTRate(dDate, SysArgs)
                            End If
                            If currentGstRate > 0 Then
                                ' The rate is a percentage: a TotalPrice of 200 at a rate of 15
                                ' gives 200 × 0.15 = 30.
                                Dim dGst As Decimal = CDec(row("TotalPrice")) * (currentGstRate / 100)
                                row.Item("Gst") = dGst
                            End If
                        End If
                    Next
                End If
                Return oCreditNoteDataTable
            End Using
        Catch ex As Exception
            Return Nothing
        End Try

    End Function


    ''' <summary>
    ''' Sums PackCount per pallet type and product for the despatch. The GROUP BY is passed as the
    ''' trailing clause so it follows the generated WHERE.
    ''' </summary>
    Public Function GetDespatchPalletDatasource(ByVal nDespatchID As Integer) As DataTable
        Dim sSQL As String = "SELECT DespatchID, PalletTypeCode, ProductDescription, Sum(PackCount) as Quantity FROM vw_DespatchPalletSummary "

        Dim arrFilterParameters As New List(Of IFilterParameter)
        arrFilterParameters.Add(New FilterParameter("DespatchID", DbType.Int32, nDespatchID))
        Dim sWhere = Data.CreateWhereFromArrayList(arrFilterParameters)

        Try
            Using cmd = Data.CreateCommand(mSysArgs, mDbTransaction, arrFilterParameters, sSQL, sWhere, " GROUP BY DespatchID, PalletTypeCode, ProductDescription")
                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            Return Nothing
        End Try

    End Function


    ''' <summary>
    ''' Sums PackCount per handling unit and product, with the GROUP BY placed after the generated
    ''' WHERE as in the pallet datasource.
    ''' </summary>
    Public Function GetDespatchHandlingUnitDatasource(ByVal nDespatchID As Integer) As DataTable
        Dim sSQL As String = "SELECT DespatchID, HandlingUnitCode, ProductDescription, Sum(PackCount) as Quantity FROM vw_DespatchHandlingUnitSummary "

        Dim arrFilterParameters As New List(Of IFilterParameter)
        arrFilterParameters.Add(New FilterParameter("DespatchID", DbType.Int32, nDespatchID))
        Dim sWhere = Data.CreateWhereFromArrayList(arrFilterParameters)

        Try
            Using cmd = Data.CreateCommand(mSysArgs, mDbTransaction, arrFilterParameters, sSQL, sWhere, " GROUP BY DespatchID, HandlingUnitCode, ProductDescription")
                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            Return Nothing
        End Try

    End Function


    ''' <summary>
    ''' No ordering clause is passed, so rows come back in whatever order the view yields. Errors
    ''' return Nothing.
    ''' </summary>
    Public Function GetDespatchPalletAllocateProductSizeDatasource(ByVal nDespatchID As Integer) As DataTable
        Dim sSQL As String = "SELECT DespatchId,PalletNumber, Quantity, ProductSizeCode, ProductSizeDescription FROM vw_DespatchPalletAllocateProductSizeSummary "

        Dim arrFilterParameters As New List(Of IFilterParameter)
        arrFilterParameters.Add(New FilterParameter("DespatchID", DbType.Int32, nDespatchID))
        Dim sWhere = Data.CreateWhereFromArrayList(arrFilterParameters)
        Try
            Using cmd = Data.CreateCommand(mSysArgs, mDbTransaction, arrFilterParameters, sSQL, sWhere, "")
                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    Public Property UseTruckLoadFetchList As Boolean

End Class
