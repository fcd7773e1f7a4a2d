' Exposes warehouse and mobile-ordering operations as ASMX web methods and as implementations of
' IPrintingService and IFreshMobileContract, all built on the shared MainSysArgs context. The
' location-room methods read room maps and pallets, move pallets between row/column locations, and
' then recompute stack heights at the affected locations. The despatch methods load order lines
' and allocated pallets and despatch scanned pallets one at a time. The mobile methods pull master
' data changed since a concurrency timestamp, and they create or update orders inside a
' transaction. Read methods mostly turn errors into empty results, while the mobile write methods
' return them inside a MobileReturnResponse.
Imports System.Web.Services
Imports System.ComponentModel
Imports System.Web
Imports System.Xml.Serialization
Imports DorleZa.BusinessObjects
Imports DorleZa.BusinessObjects.StockMovementAudit
Imports DorleZa.ApplicationLogic
Imports DorleZa.Interfaces.DorleZaConstants
Imports DorleZa.Reporting
Imports DorleZa.RegistryWrappers
Imports DorleZa.DataExport
Imports DorleZa.BusinessObjects.ProfitAndLoss
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.ServiceModel.Activation
Imports DorleZaDataService.MobileMasterData
Imports DorleZaDataService.ServiceContracts
Imports System.Web.Security.AntiXss

Partial Public Class PrintingService
    Implements IPrintingService
    Implements IFreshMobileContract


#Region "Split Pallet"

    ''' <summary>
    ''' Splits packs off a source pallet onto a brand-new Instore pallet, all inside one database
    ''' transaction. The new pallet copies the source's pallet type, inwards receipt and
    ''' facility. palletToTip must be a non-null Pallet; on success the caller sees it opened on
    ''' the new pallet. On any exception the transaction is never committed, the object event
    ''' cache is dropped, and SqlError is returned with the exception message.
    ''' </summary>
    Private Function SplitPallet(ByVal sourcePallet As Pallet, _
                                 ByVal packsToTip As List(Of String), _
                                 ByVal runFacilityId As Integer, _
                                 ByRef palletToTip As Pallet) As IMethodResult
        Dim err As String
        Dim newTrans As TransactionManager
        ' to be used for splitting a pallet into another
        MainSysArgs.ObjectEvents.CacheStart()
        Try
            Using vConn As DbConnection = MainSysArgs.Db.CreateConnection
                vConn.Open()
                ' Every step below runs on this one transaction. Commit is the last step inside
                ' the Using, so any throw before it leaves the work uncommitted when the
                ' connection is disposed.
                Dim transaction As DbTransaction = vConn.BeginTransaction

                err = ""
                Dim transHeader As TransHeader
                ' Stays -1 until CreateNewPallet returns the new pallet's id through its ByRef
                ' argument. The later OpenRecord calls depend on that id.
                Dim palletId As Integer = -1

                ' Binds both business objects to the transaction so their reads and saves join it.
                ' The Finally block always unbinds them again, whether the method succeeds or
                ' fails.
                sourcePallet.SetDbTransaction(transaction)
                palletToTip.SetDbTransaction(transaction)

                ' On failure CreateNewPallet fills err, and it is rethrown so the Catch turns it
                ' into a SqlError result. The new pallet is Instore and takes its type, inwards
                ' receipt and facility from the source pallet.
                If Not palletToTip.CreateNewPallet(sourcePallet.PalletTypeId, _
                                             err, palletId, _
                                             PalletStatus.PalletStatusIndex.Instore, _
                                             sourcePallet.InwardsReceiptId, _
                                             transaction, sourcePallet.FacilityId) Then
                    ' Throwing here skips the rest of the Try, including Commit.
                    Throw New Exception(err)
                End If

                newTrans = New TransactionManager(MainSysArgs, transaction)
                newTrans.UseBulkMethods = True

                ' One UseScrapPacks header is shared by the pack move and by the processing object
                ' built below, so both record against the same header.
                transHeader = newTrans.CreateTransHeader( _
                  TransTypeIndex.UseScrapPacks)

                ' Loads the newly created pallet so that its LookupField names it as the
                ' destination for the packs.
                palletToTip.OpenRecord(palletId)

                ' Moves the listed packs onto palletToTip itself. A failure message in err is
                ' raised as an ApplicationException and ends in the same Catch.
                If Not palletToTip.MovePacksToPallet(palletToTip.LookupField, _
                                                     packsToTip, err, transaction, transHeader) Then
                    Throw New ApplicationException(err)
                End If

                Dim tp As New TransactionManagerProcessObjects(MainSysArgs, _
                                                        transaction, transHeader)

                ' Processes the header's work through the same transaction, after the packs have
                ' been moved.
                newTrans.Process(tp)

                ' Reopened after Process so that the FacilityId and Packs read below show the
                ' state after processing.
                palletToTip.OpenRecord(palletId)

                ' The new pallet took the source pallet's facility. When that differs from the run
                ' facility, the pallet and every one of its packs are saved with runFacilityId.
                ' For example, a source pallet in facility 3 tipped during a run in facility 5
                ' gives a pallet and packs saved with 5. These saves still belong to the open
                ' transaction.
                If palletToTip.FacilityId <> runFacilityId Then
                    palletToTip.FacilityId = runFacilityId
                    palletToTip.SaveRecord()

                    For Each pk As Pack In palletToTip.Packs
                        pk.FacilityId = palletToTip.FacilityId
                        pk.SaveRecord()
                    Next
                End If

                ' Reached only when every step above succeeded, so the new pallet, the moved packs
                ' and the facility changes commit together.
                transaction.Commit()
                vConn.Close()
            End Using
            ' Runs after the connection is closed, so cached events are committed only after a
            ' successful Commit.
            MainSysArgs.ObjectEvents.CacheObjectTypeCommit()
            Return New MethodResult(MethodResultStatus.Success)
        Catch ex As Exception
            MainSysArgs.ObjectEvents.CacheDrop()
            Return New MethodResult(MethodResultStatus.SqlError, ex.Message)
        Finally
            ' Runs on both paths so neither pallet object keeps a reference to the finished
            ' transaction.
            sourcePallet.SetDbTransaction(Nothing)
            palletToTip.SetDbTransaction(Nothing)
        End Try
    End Function

#End Region


#Region "row and column location headings"

    ''' <summary>
    ''' Any exception gives an empty table, so a caller cannot tell a failure apart from a facility
    ''' with no mapped rooms.
    ''' </summary>
    <WebMethod()> _
    Public Function FetchLocationRoomMapsForFacility(ByVal facilityId As Integer) As DataTable Implements IPrintingService.FetchLocationRoomMapsForFacility
        Try
            Dim lc As New LocationRoom(MainSysArgs)

            Return lc.FetchListForRoomMap(facilityId)
        Catch ex As Exception
            Return New DataTable()
        End Try
    End Function


    ''' <summary>
    ''' This method has no Try, so exceptions reach the caller. The current time Now is passed along
    ''' with the facility id.
    ''' </summary>
    <WebMethod()> _
    Public Function GetLocationMapRooms(ByVal facilityId As Integer) As DataTable Implements IPrintingService.GetLocationMapRooms
        Dim lc As New LocationRoom(MainSysArgs)

        Return lc.FetchListForComboControlByFacilityIdIsMapRoom(facilityId, Now)
    End Function

#End Region

#Region "pallets in the room"

    ''' <summary>
    ''' Returns a table only when it has rows. An empty result and an exception both come back as
    ''' Nothing, so callers must check for Nothing rather than for zero rows.
    ''' </summary>
    <WebMethod()> _
    Public Function FetchPalletDataForLocationRoom(ByVal roomCode As String, _
                                                   ByVal facilityid As Integer) As DataTable Implements IPrintingService.FetchPalletDataForLocationRoom
        Dim t As DataTable
        Try
            Dim lc As New LocationRoom(MainSysArgs)

            t = lc.GetPalletsFromRoom(roomCode, facilityid, String.Empty)

            If t.Rows.Count > 0 Then
                Return t
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Any failure comes back as an empty table rather than an error.
    ''' </summary>
    <WebMethod()> _
    Public Function FetchScannedPalletForLocationRoom(ByVal palletnumber As String) As DataTable Implements IPrintingService.FetchScannedPalletForLocationRoom
        Try
            Return New Pallet(MainSysArgs).FetchScannedPalletForLocationRoom(palletnumber)
        Catch ex As Exception
            Return New DataTable
        End Try
    End Function

#End Region

    ''' <summary>
    ''' startingHeight and errMsg are passed straight through ByRef, so LocationRoom can adjust the
    ''' height and report a reason. An exception returns False without setting errMsg.
    ''' </summary>
    <WebMethod()>
    Public Function ValidatePalletLocationHeights(ByVal roomAreaid As Integer, ByVal row As String, _
                                                  ByVal column As String, _
                                                  ByRef startingHeight As Integer, _
                                                  ByVal palletCount As Integer, _
                                                  ByRef errMsg As String) As Boolean Implements IPrintingService.ValidatePalletLocationHeights
        Try
            Dim lc As New LocationRoom(MainSysArgs)

            Return lc.ValidatePalletLocationHeights(roomAreaid, row, column, startingHeight, palletCount, errMsg, Nothing)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The pallets are moved first, and the heights are fixed only after the move succeeds.
    ''' FixLocationHeights then runs twice over the same old and new locations: first with the old
    ''' location's racking flag, then with the new one's. Each pass applies one kind of height fix
    ''' to both locations, and the first False stops the sequence with errmsg set.
    ''' </summary>
    <WebMethod()> _
    Public Function MovePalletsToNewLocation(ByVal roomAreaid As Integer, _
                                   ByVal row As String, ByVal column As String, ByVal height As Integer, _
                                   ByVal palletsToMove As List(Of String), _
                                   ByRef errmsg As String, _
                                   ByVal oldroomAreaid As Integer, _
                                   ByVal oldrow As String, _
                                   ByVal oldcolumn As String, _
                                   ByVal oldLocationIsRacking As Boolean, _
                                    ByVal newLocationIsRacking As Boolean) As Boolean Implements IPrintingService.MovePalletsToNewLocation
        Try
            Dim lc As New LocationRoom(MainSysArgs)

            ' If the move fails, errmsg holds LocationRoom's message and no heights are touched.
            If Not lc.MovePalletsToNewLocation(roomAreaid, row, column, height, _
                                                     newLocationIsRacking, palletsToMove, errmsg, Nothing) Then
                Return False
            End If

            If Not FixLocationHeights(roomAreaid, row, column, oldroomAreaid, oldrow, oldcolumn, oldLocationIsRacking, errmsg) Then
                Return False
            End If

            If Not FixLocationHeights(roomAreaid, row, column, oldroomAreaid, oldrow, oldcolumn, newLocationIsRacking, errmsg) Then
                Return False
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Recomputes stack heights at the old location and then at the new one, using the racking
    ''' variant when isRacking is True. It stops at the first location that fails, so the new
    ''' location is not fixed if the old one fails. Exceptions return False without setting errmsg.
    ''' </summary>
    Private Function FixLocationHeights(ByVal roomAreaid As Integer, _
                                   ByVal row As String, _
                                   ByVal column As String, _
                                   ByVal oldroomAreaid As Integer, _
                                   ByVal oldrow As String, _
                                   ByVal oldcolumn As String, _
                                   ByVal isRacking As Boolean, _
                                   ByRef errmsg As String) As Boolean
        Try
            Dim lc As New LocationRoom(MainSysArgs)

            If isRacking Then
                If Not lc.FixPalletHeightsRacking(oldroomAreaid, oldrow, oldcolumn, errmsg) Then
                    Return False
                End If

                If Not lc.FixPalletHeightsRacking(roomAreaid, row, column, errmsg) Then
                    Return False
                End If
            Else
                If Not lc.FixPalletHeights(oldroomAreaid, oldrow, oldcolumn, errmsg) Then
                    Return False
                End If

                If Not lc.FixPalletHeights(roomAreaid, row, column, errmsg) Then
                    Return False
                End If
            End If

            lc = Nothing
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Passes the facility as the source facility together with Now. Failures return an empty
    ''' table.
    ''' </summary>
    <WebMethod()> _
    Public Function FetchDespatchesForFacility(ByVal facilityId As Integer) As DataTable Implements IPrintingService.FetchDespatchesForFacility
        Try
            Dim lc As New Despatch(MainSysArgs)

            Return lc.FetchListForComboControlBySourceFacilityIdDays(facilityId, Now)
        Catch ex As Exception
            Return New DataTable()
        End Try
    End Function

    ''' <summary>
    ''' The two registry flags are read before the despatch is opened, so they are returned even
    ''' when the despatch cannot be opened. If opening fails, an empty table comes back and
    ''' allocatedPalletsDt is left as the caller passed it.
    ''' </summary>
    <WebMethod()> _
    Public Function FetchDespatchOrderlineAndAllocatedData(ByVal despatchid As Integer, ByRef enableAllocation As Boolean, _
                                                           ByRef enableExternalProductMatching As Boolean, _
                                                           ByRef allocatedPalletsDt As DataTable, _
                                                           ByVal facilityId As Integer) As DataTable Implements IPrintingService.FetchDespatchOrderlineAndAllocatedData
        Try
            Dim appReg As AppRegistryWraper = Registry.AppReg(MainSysArgs)
            enableAllocation = appReg.UseAllocatedPalletStatus
            enableExternalProductMatching = appReg.EnableOrderExternalCodeMatching
            appReg = Nothing

            Dim despdt As New DataTable
            Dim despatch As New Despatch(MainSysArgs)

            ' Order lines are loaded only for a despatch that opens with Success, using its
            ' OrderId and the requested facility.
            If despatch.OpenRecord(despatchid).Result = MethodResultStatus.Success Then
                despdt = (New OrderLine(MainSysArgs)).FetchOrderedDespatchedLines(despatch.OrderId, facilityId)
                Dim allocatedPalletsDt1 As New DataTable
                ' The allocated pallet data is requested into the caller's ByRef
                ' allocatedPalletsDt, which is how it reaches the caller next to the returned
                ' order lines.
                despatch.GetAllocatedPalletsData(allocatedPalletsDt)
            End If

            despatch = Nothing

            Return despdt
        Catch ex As Exception
            Return New DataTable
        End Try
    End Function

    ''' <summary>
    ''' Despatches the pallets in list order and stops at the first failure. Nothing in this method
    ''' rolls back pallets already despatched in earlier iterations. The old location's heights are
    ''' fixed once, after all pallets are done.
    ''' </summary>
    <WebMethod()> _
    Public Function DespatchLocatedPallets(ByVal despatchId As Integer, _
                                           ByVal oldroomAreaid As Integer, _
                                           ByVal oldrow As String, _
                                           ByVal oldcolumn As String, _
                                           ByVal isRacking As Boolean, _
                                           ByVal palletNumbers As List(Of String), _
                                           ByRef errMsg As String, _
                                           ByVal strictMode As Boolean, _
                                           ByVal deviceName As String) As Boolean Implements IPrintingService.DespatchLocatedPallets
        Try
            Dim lc As New LocationRoom(MainSysArgs)

            For Each pn As String In palletNumbers
                ' Each pallet gets fresh, empty named tables, so no table state carries from one
                ' pallet to the next. The result is converted with CBool before it is tested.
                If Not CBool(DespatchPallet(despatchId, pn, New DataTable("orderLines"), _
                                      New DataTable("allocatedLines"), New DataTable("pallets"), _
                                      New DataTable("allocatedPallets"), errMsg, strictMode, _
                                      deviceName)) Then
                    Throw New Exception(errMsg)
                End If

                ' The registry is read for every pallet. Only when truck-load despatching is off
                ' does AndAlso go on to move the pallet to room area -1, row and column "-1" and
                ' height 0. A failed move throws with LocationRoom's message.
                If Not Registry.AppReg(MainSysArgs).EnableTruckLoadDespatching AndAlso _
                   Not lc.MovePalletToNewLocation(pn, -1, CStr(-1), CStr(-1), 0, _
                                                  errMsg, True, Nothing) Then
                    Throw New Exception(errMsg)
                End If
            Next

            ' Only the old location is recomputed, because the despatched pallets have left it.
            ' isRacking picks between the racking fix and the plain fix.
            If isRacking Then
                If Not lc.FixPalletHeightsRacking(oldroomAreaid, oldrow, oldcolumn, errMsg) Then
                    Return False
                End If
            Else
                If Not lc.FixPalletHeights(oldroomAreaid, oldrow, oldcolumn, errMsg) Then
                    Return False
                End If
            End If

            lc = Nothing
            Return True
        Catch ex As Exception
            ' Overwrites errMsg with the exception message. For the throws above, that message is
            ' errMsg itself.
            errMsg = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The timestamp goes straight to the fetcher. There is no Try, so exceptions propagate to the
    ''' caller.
    ''' </summary>
    <WebMethod(Description:="Fetches facilities for mobile updating")>
    Public Function FetchMobileFacilities(ByVal lastConcurTimeStamp As Byte()) As List(Of MobileFacilityModel) Implements IFreshMobileContract.FetchMobileFacilities
        Dim fdf As New FacilityDataFetch(Me.MainSysArgs)
        Return fdf.FetchFacilities(lastConcurTimeStamp)
    End Function

    <WebMethod(Description:="Fetches customers for mobile updating")>
    Public Function FetchMobileCustomers(ByVal lastConcurTimeStamp As Byte()) As List(Of MobileCustomerModel) Implements IFreshMobileContract.FetchMobileCustomers
        Dim cdf As New CustomerDataFetch(Me.MainSysArgs)
        Return cdf.FetchCustomers(lastConcurTimeStamp)
    End Function

    ''' <summary>
    ''' XmlInclude makes MobileProductModel known to the XML serializer. The optional second
    ''' constructor argument is omitted and the timestamp is passed third.
    ''' </summary>
    <WebMethod(Description:="Fetches products for mobile updating"), XmlInclude(GetType(MobileProductModel))>
    Public Function FetchMobileProducts(ByVal lastConcurTimeStamp As Byte()) As List(Of MobileProductModel) Implements IFreshMobileContract.FetchMobileProducts
        Try
            Dim pdf As New ProductDataFetch(Me.MainSysArgs,, lastConcurTimeStamp)
            Return pdf.FetchCustomerProducts()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' WARNING!! - ONLY USE THIS ONCE WHEN SELECTING A CUSTOMER
    ''' </summary>
    <WebMethod(Description:="Fetches customer product pricings for mobile updating")>
    Public Function FetchCustomerProductPricing(
        <XmlElement(ElementName:="hash")>
        ByVal hash As String
        ) As MobileCustomerProductListModel Implements IFreshMobileContract.FetchCustomerProductPricing
        Try
            ' The hash is passed by parameter name into the fetcher's constructor. Errors are
            ' rethrown to the caller.
            Dim dataFetch As New CustomerProductDataFetch(MainSysArgs, hash:=hash)
            Return dataFetch.FetchCustomerProducts()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    <WebMethod(Description:="Fetches order templates for mobile updating"), XmlInclude(GetType(MobileOrderTemplateModel))>
    Public Function FetchOrderTemplates(ByVal lastConcurTimeStamp As Byte()) As List(Of MobileOrderTemplateModel) Implements IFreshMobileContract.FetchOrderTemplates
        Try
            ' Same pattern as the product fetch: the optional second argument is skipped and the
            ' timestamp is passed third.
            Dim templateFetch As New OrderTemplateDataFetch(Me.MainSysArgs,, lastConcurTimeStamp)
            Return templateFetch.FetchOrderTemplates()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    <WebMethod(Description:="Fetches graders for mobile updating")>
    Public Function FetchGraders(ByVal lastConcurTimeStamp As Byte()) As List(Of MobileGraderModel) Implements IFreshMobileContract.FetchGraders
        Try
            Dim graderFetch As New GraderDataFetch(Me.MainSysArgs,, lastConcurTimeStamp)
            Return graderFetch.FetchGraders()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' response is assigned only inside the Try. Any failure is rethrown, so the Return is reached
    ''' only with fetched data.
    ''' </summary>
    <WebMethod(Description:="Fetches orders made in the last seven days")>
    Public Function FetchCustomerOrdersForPastWeek(ByVal lastConcurTimeStamp As Byte()) As List(Of MobileOrderModel) Implements IFreshMobileContract.FetchCustomerOrdersForPastWeek
        Dim response As List(Of MobileOrderModel)
        Try
            Dim odf As New OrderDataFetch(Me.MainSysArgs,, lastConcurTimeStamp)
            ' DaysBack must be set before FetchCustomerOrders runs, because it limits the window
            ' the fetch looks back over.
            odf.DaysBack = 7 ' 7 days to look back
            response = odf.FetchCustomerOrders()
        Catch ex As Exception
            Throw ex
        End Try
        Return response
    End Function

    <WebMethod(Description:="Fetches orders by customer")>
    Public Function FetchCustomerOrders(ByVal customerCode As String) As List(Of MobileOrderModel) Implements IFreshMobileContract.FetchCustomerOrders
        ' The fetcher is built without a timestamp. Filtering by customer code is done entirely by
        ' OrderDataFetch, and errors propagate.
        Dim orderFetch As New OrderDataFetch(MainSysArgs)
        Return orderFetch.FetchCustomerOrders(customerCode)
    End Function

    <WebMethod(Description:="Fetches orders by order date")>
    Public Function FetchCustomerOrdersByOrderDate(ByVal orderDate As Date) As List(Of MobileOrderModel) Implements IFreshMobileContract.FetchCustomerOrdersByOrderDate
        ' Filtering by order date is delegated to OrderDataFetch, and there is no local error
        ' handling.
        Dim orderFetch As New OrderDataFetch(MainSysArgs)
        Return orderFetch.FetchCustomerOrdersByOrderDate(orderDate)
    End Function

    <WebMethod(Description:="Fetches orders by required date")>
    Public Function FetchCustomerOrdersByRequiredDate(ByVal requiredDate As Date) As List(Of MobileOrderModel) Implements IFreshMobileContract.FetchCustomerOrdersByRequiredDate
        ' Filtering by required date is delegated to OrderDataFetch, and there is no local error
        ' handling.
        Dim orderFetch As New OrderDataFetch(MainSysArgs)
        Return orderFetch.FetchCustomerOrdersByRequiredDate(requiredDate)
    End Function

    <WebMethod(Description:="Fetches orders by status description")>
    Public Function FetchCustomerOrdersByStatus(ByVal statusDescription As String) As List(Of MobileOrderModel) Implements IFreshMobileContract.FetchCustomerOrdersByStatus
        ' Filtering by status description is delegated to OrderDataFetch, and there is no local
        ' error handling.
        Dim orderFetch As New OrderDataFetch(MainSysArgs)
        Return orderFetch.FetchCustomerOrdersByStatus(statusDescription)
    End Function

    <WebMethod(Description:="Creates new orders and returns the orders with the order IDs")>
    Public Function CreateOrders(ByVal orders As List(Of MobileOrderModel)) As MobileReturnResponse(Of List(Of MobileOrderModel)) Implements IFreshMobileContract.CreateOrders
        Dim response As New MobileReturnResponse(Of List(Of MobileOrderModel))
        Try
            ' The helper runs inside a transaction supplied by WrapActionInTransaction. Its
            ' IMethodResult is not kept, so on success Response keeps its default value. Data is
            ' the same list passed in, so any ids the helper sets on those objects reach the
            ' caller.
            Torvovia.Core.Util.WrapActionInTransaction(MainSysArgs, Function(tran) As IMethodResult
                                                          Return New MobileOrderingHelper(MainSysArgs, tran).CreateOrders(orders)
                                                      End Function)
            response.Data = orders
        Catch mrex As MethodResultException
            response.Response = New MobileResponseModel(mrex.MethodResult)
        Catch ex As Exception
            response.Response = New MobileResponseModel(ex)
        End Try
        Return response
    End Function

    <WebMethod(Description:="Updates orders that already exist")>
    Public Function UpdateOrders(ByVal orders As List(Of MobileOrderModel)) As MobileReturnResponse(Of List(Of MobileOrderModel)) Implements IFreshMobileContract.UpdateOrders
        Dim response As New MobileReturnResponse(Of List(Of MobileOrderModel))
        Try
            ' Unlike CreateOrders, the returned result is kept and wrapped into Response, so the
            ' caller gets the helper's status even on success.
            Dim mr = Torvovia.Core.Util.WrapActionInTransaction(MainSysArgs, Function(tran) As IMethodResult
                                                                   Return New MobileOrderingHelper(MainSysArgs, tran).UpdateOrders(orders)
                                                               End Function)
            response.Response = New MobileResponseModel(mr)
            response.Data = orders
        Catch mrex As MethodResultException
            response.Response = New MobileResponseModel(mrex.MethodResult)
        Catch ex As Exception
            response.Response = New MobileResponseModel(ex)
        End Try
        Return response
    End Function

    <WebMethod(Description:="Creates new order lines and returns the created data with order line IDs")>
    Public Function CreateOrderLines(ByVal orderLines As List(Of MobileOrderLineModel)) As MobileReturnResponse(Of List(Of MobileOrderLineModel)) Implements IFreshMobileContract.CreateOrderLines
        Dim response As New MobileReturnResponse(Of List(Of MobileOrderLineModel))
        Try
            ' Same transaction-and-result pattern as UpdateOrders. The input list is echoed back
            ' as Data, carrying whatever the helper set on it.
            Dim mr = Torvovia.Core.Util.WrapActionInTransaction(MainSysArgs, Function(tran) As IMethodResult
                                                                   Return New MobileOrderingHelper(MainSysArgs, tran).CreateOrderLines(orderLines)
                                                               End Function)
            response.Response = New MobileResponseModel(mr)
            response.Data = orderLines
        Catch mrex As MethodResultException
            response.Response = New MobileResponseModel(mrex.MethodResult)
        Catch ex As Exception
            response.Response = New MobileResponseModel(ex)
        End Try
        Return response
    End Function

    <WebMethod(Description:="Updates order lines that exist")>
    Public Function UpdateOrderLines(ByVal orderLines As List(Of MobileOrderLineModel)) As MobileReturnResponse(Of List(Of MobileOrderLineModel)) Implements IFreshMobileContract.UpdateOrderLines
        Dim response As New MobileReturnResponse(Of List(Of MobileOrderLineModel))
        Try
            ' Same pattern again: the result status goes into Response, and the caller's order
            ' lines are returned as Data.
            Dim mr = Torvovia.Core.Util.WrapActionInTransaction(MainSysArgs, Function(tran) As IMethodResult
                                                                   Return New MobileOrderingHelper(MainSysArgs, tran).UpdateOrderLines(orderLines)
                                                               End Function)
            response.Response = New MobileResponseModel(mr)
            response.Data = orderLines
        Catch mrex As MethodResultException
            response.Response = New MobileResponseModel(mrex.MethodResult)
        Catch ex As Exception
            response.Response = New MobileResponseModel(ex)
        End Try
        Return response
    End Function

    <WebMethod(Description:="Gets last price of a customer product")>
    Public Function GetCustomerProductLastPrice(ByVal customerId As Integer, ByVal productId As Integer) As MobileReturnResponse(Of Decimal) Implements IFreshMobileContract.GetCustomerProductLastPrice
        Dim response As New MobileReturnResponse(Of Decimal)
        Try
            Dim ol As New OrderLine(MainSysArgs)
            ' If this throws, Data stays at the Decimal default of 0 and the error goes only into
            ' Response. Callers should check Response before trusting a zero price.
            response.Data = ol.GetCustomerProductLastPrice(customerId, productId)
        Catch mrex As MethodResultException
            response.Response = New MobileResponseModel(mrex.MethodResult)
        Catch ex As Exception
            response.Response = New MobileResponseModel(ex)
        End Try
        Return response
    End Function

    ''' <summary>
    ''' Holds one table, an error message, and boolean, integer and string results together as
    ''' public fields on one object.
    ''' </summary>
    Public Class ReturnStructure
        Public returnData As DataTable
        Public errMsg As String
        Public returnBool As Boolean
        Public returnInt As Integer
        Public returnString As String
    End Class

End Class
