' Covers the receipt side of inwards goods: it creates supplier and facility-transfer receipts,
' loads receipt, bin and pallet detail tables, and keeps the handling-unit and pallet-type
' summaries in step when pallets are added to or taken off a receipt. The create methods fill a
' fresh record through AddNew, save it, and return the new id through a ByRef argument. The query
' methods build SQL text and hand it, together with the filter parameters, to Data.CreateCommand,
' which runs it inside the instance's current transaction. UpdatePalletPackagingSummary works the
' other way round: it opens and owns its own connection and transaction when the caller supplies
' none. Error handling differs by method: some return Nothing, some rethrow, and GetReceiptBins
' reports the error through ShowErr.
Imports Newtonsoft.Json
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.Models
Imports DorleZa.FreshPlatformApiCommunication
Imports DorleZa.RegistryWrappers

Partial Public Class InwardsReceipt
    Inherits BaseBusinessClass
    Implements ICustomFileExportObject


#Region "Enums And Constants"

#End Region

    ''' <summary>
    ''' Pushes signed pack and pallet counts from palletList into the receipt's summary tables. Each
    ''' row needs the columns PalletId, HandlingUnitId, PalletTypeId, PackExcludeFromSummaries and
    ''' PalletExcludeFromSummaries. Nothing is thrown to the caller: any failure comes back as a
    ''' Failed result carrying the exception message.
    ''' </summary>
    Public Function UpdatePalletPackagingSummary(receiptId As Integer, ByVal remove As Boolean, palletList As DataTable, facilityId As Integer, Optional trans As DbTransaction = Nothing, Optional updatePalletSummaries As Boolean = True) As IMethodResult

        ' The method owns the connection, transaction and event cache only when the caller passed
        ' no transaction. Commit, rollback and close all check this flag, so a transaction passed
        ' in by the caller is never committed or rolled back here.
        Dim ourTrans As Boolean = (trans Is Nothing)
        Dim myConn As DbConnection = Nothing
        Try
            If ourTrans Then
                myConn = mSysArgs.Db.CreateConnection
                myConn.Open()
                trans = myConn.BeginTransaction
                ' The cache started here ends in CacheObjectTypeCommit on commit or in CacheDrop
                ' on rollback, so every owned path must reach one of the two.
                mSysArgs.ObjectEvents.CacheStart()
            End If

            ' The registry is read inside the same transaction, so the flag values match the data
            ' being updated.
            Dim appRegBo As AppRegistryWraper = Registry.AppReg(mSysArgs, trans)

            Dim usePackagingUsage As Boolean = appRegBo.UsePackagingUsage
            Dim trackPackagingUsage As Boolean = appRegBo.TrackPackagingUsage

            ' When neither registry flag is set, the summaries are left untouched and the result
            ' is still Success. An empty pallet list changes nothing and also returns Success.
            If (usePackagingUsage = False AndAlso trackPackagingUsage = False) OrElse palletList.Rows.Count = 0 Then
                If ourTrans Then
                    trans.Commit()
                    mSysArgs.ObjectEvents.CacheObjectTypeCommit()
                End If
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            ' Maps HandlingUnitId to the number of rows for that unit, summed across all pallets
            ' in the list.
            Dim palletCountList As New Dictionary(Of Integer, Integer)

            ' Rows are grouped by pallet and then by handling unit, so each unit's count adds up
            ' across pallets. For example, pallet 1 with three HU 5 rows and pallet 2 with two HU
            ' 5 rows and one HU 7 row give {5: 5, 7: 1}.
            For Each palletGroup As System.Linq.IGrouping(Of Integer, DataRow) In palletList.AsEnumerable().GroupBy(Function(dr) Torvovia.Core.RadExtensions.NzInt(dr, "PalletId"))
                For Each handlingUnitGroup As System.Linq.IGrouping(Of Integer, DataRow) In palletGroup.GroupBy(Function(p) Torvovia.Core.RadExtensions.NzInt(p, "HandlingUnitId"))

                    'Handling Units coming through from MobilePack stored procedure always return as PackExcludeFromSummaries = false
                    If handlingUnitGroup(0).Item("PackExcludeFromSummaries") Then Continue For

                    'Sum up all the quantites for the Handling Unit on the Pallet Type.
                    If palletCountList.ContainsKey(handlingUnitGroup.Key) Then
                        ' Count gives the number of rows in the group. The summaries therefore
                        ' treat each row as one unit.
                        palletCountList(handlingUnitGroup.Key) += handlingUnitGroup.Count
                    Else
                        palletCountList.Add(handlingUnitGroup.Key, handlingUnitGroup.Count)
                    End If

                Next
            Next

            ' Each handling unit gets exactly one summary update. A non-Success result becomes an
            ' exception, so the Catch block rolls back an owned transaction and the caller gets
            ' Failed.
            For Each kvp As KeyValuePair(Of Integer, Integer) In palletCountList
                Dim handlingUnitId As Integer = kvp.Key
                Dim quantity As Integer = kvp.Value
                ' Negating the value lets the same update call take the counts back off. In the
                ' example above, a removal sends -5 for HU 5 and -1 for HU 7.
                If remove Then quantity *= -1
                Dim result As IMethodResult = InwardsReceiptHandlingUnitSummary.UpdateHandlingUnitSummary(mSysArgs, handlingUnitId, receiptId, quantity, facilityId, trans)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)
            Next

            ' When this is False, only the handling-unit summaries change and the pallet-type
            ' summaries are left alone.
            If updatePalletSummaries Then

                ' Grouping covers the whole list by PalletTypeId. The first row's
                ' PalletExcludeFromSummaries value decides whether the entire type is skipped.
                For Each palletTypeGroup As System.Linq.IGrouping(Of Integer, DataRow) In palletList.AsEnumerable().GroupBy(Function(pal) Torvovia.Core.RadExtensions.NzInt(pal, "PalletTypeId"))
                    If palletTypeGroup(0).Item("PalletExcludeFromSummaries") Then Continue For
                    Dim palletTypeId As Integer = palletTypeGroup.Key
                    ' Each pallet is counted once, however many rows it has. For example, rows on
                    ' pallets 10, 10 and 11 of one type give a quantity of 2, or -2 when removing.
                    Dim quantity As Integer = palletTypeGroup.Select(Function(f) Torvovia.Core.RadExtensions.NzInt(f, "PalletId")).Distinct().Count()
                    If remove Then quantity *= -1
                    Dim result As IMethodResult = InwardsReceiptPalletSummary.UpdatePalletSummary(mSysArgs, palletTypeId, receiptId, quantity, facilityId, trans)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)
                Next
            End If

            ' Commits only an owned transaction. A caller's transaction stays open so the caller
            ' can add further work to it.
            If ourTrans Then
                trans.Commit()
                mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            ' The transaction can still be Nothing if opening the connection failed. Rollback and
            ' CacheDrop run only for a transaction this method began.
            If trans IsNot Nothing Then
                If ourTrans Then
                    trans.Rollback()
                    mSysArgs.ObjectEvents.CacheDrop()
                End If
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        Finally
            ' Closes only a connection this method opened.
            If Not myConn Is Nothing Then
                If ourTrans Then
                    myConn.Close()
                End If
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns the distinct Driver values, sorted, with no transaction. Any failure returns
    ''' Nothing, so callers must be ready for Nothing instead of an empty table.
    ''' </summary>
    Public Shared Function GetListOfDrivers(sysargs As ISystemArguments) As DataTable
        Dim sql As String = "Select Distinct Driver From InwardsReceipt Order by 1"
        Try
            Return Data.ExecuteDataSet(sysargs, Nothing, sql).Tables(0)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Works the same way as GetListOfDrivers, but for the distinct Truck values. It also returns
    ''' Nothing on any failure.
    ''' </summary>
    Public Shared Function GetListOfTrucks(sysargs As ISystemArguments) As DataTable
        Dim sql As String = "Select Distinct Truck From InwardsReceipt Order by 1"
        Try
            Return Data.ExecuteDataSet(sysargs, Nothing, sql).Tables(0)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Turns the filter list into a WHERE clause and runs it against vw_InwardsReceiptView in the
    ''' current transaction. ProductDescription comes back as code and description joined by " - ".
    ''' On error it calls ShowErr and returns Nothing.
    ''' </summary>
    Public Function GetReceiptBins(ByVal myfilterparams As List(Of IFilterParameter)) As DataTable
        Dim selectSQL As String = "SELECT      BinNumber, PackrunId, Quantity, HarvestDate, TippedDate, ProductStatusId, PlantingId, ProductId, InwardsBinId, InwardsBinLineId, Receipt, Module, Supplier, ProductCode + ' - ' + ProductDescription as ProductDescription, Image, Packrun, ProductStatusDescription, InwardsReceiptId, SupplierId, SupplierModuleId, GridStatus, ExternalReference  FROM vw_InwardsReceiptView "
        Try
            Dim selectWhere As String = Data.CreateWhereFromArrayList(myfilterparams)
            Using selectCommand As DbCommand = Data.CreateCommand(mSysArgs, Me.mDbTransaction, myfilterparams, selectSQL, selectWhere, "")
                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, selectCommand)
            End Using
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Starts a new supplier receipt on the given object, saves it, and on success writes the saved
    ''' record's id into receiptId.
    ''' </summary>
    Public Function CreateScannedReceipt(ByRef inwardsReceipt As InwardsReceipt, ByRef receiptId As Integer, supplierId As Integer, facilityId As Integer, harvestDate As DateTime, ByVal receiptNumber As String, ByVal truck As String, ByVal driver As String, ByVal externalLoadNo As String, transportCompanyId As Integer, pickGangId As Integer, intendedRunTypeId As Integer, ByVal receiptDate As Date, Optional populateLoadRefWithNum As Boolean = True) As IMethodResult

        With inwardsReceipt
            .AddNew()
            .InwardsReceiptNumber = receiptNumber
            ' When receiptDate equals the empty-date constant, the harvest date is used as the
            ' receipted date.
            .ReceiptedDate = If(receiptDate = Constants.EmptyDateValue, harvestDate, receiptDate)
            .SupplierId = supplierId
            .DestinationFacilityId = facilityId
            .Truck = truck
            .Driver = driver
            .InwardsReceiptTypeId = InwardsReceiptType.InwardsReceiptTypeIndex.FromSupplier
            ' ExternalLoadRef is set only when populateLoadRefWithNum is True. ExternalLoadNumber
            ' is always set.
            If populateLoadRefWithNum Then
                .ExternalLoadRef = externalLoadNo
            End If
            .ExternalLoadNumber = externalLoadNo
            ' A transport company id of zero or below is stored as -1, so 0 becomes -1. Ids above
            ' zero are kept as given.
            .TransportCompanyId = If(transportCompanyId > 0, transportCompanyId, -1)
            .PickGangId = pickGangId
            .HarvestDate = harvestDate
            ' Maps the run type the same way: 0 or a negative value is stored as -1.
            .IntendedRunTypeId = If(intendedRunTypeId > 0, intendedRunTypeId, -1)

            ' A failed save is returned unchanged, and receiptId keeps the value the caller passed
            ' in.
            Dim saveResult As IMethodResult = .SaveRecord()
            If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return saveResult
            Else
                ' The record's ID is cast to Integer; the cast only succeeds if ID holds an
                ' Integer after the save.
                receiptId = DirectCast(.ID, Integer)
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

        End With
    End Function

    ''' <summary>
    ''' Creates a receipt that moves goods from one facility to another, with SupplierId -1 and the
    ''' FromFacility type. Unlike CreateScannedReceipt, it stores transportCompanyId and
    ''' intendedRunTypeId exactly as given, with no mapping to -1.
    ''' </summary>
    Public Function CreateTransferReceipt(ByRef inwardsReceipt As InwardsReceipt, ByRef receiptId As Integer, sourceFacilityId As Integer, destinationFacilityId As Integer, harvestDate As DateTime, ByVal receiptNumber As String, transportCompanyId As Integer, intendedRunTypeId As Integer, Optional Truck As String = "", Optional Driver As String = "", Optional LoadNumber As String = "") As IMethodResult

        With inwardsReceipt
            .AddNew()
            .InwardsReceiptNumber = receiptNumber
            ' The receipted date is always the harvest date here; no separate receipt date can be
            ' passed in.
            .ReceiptedDate = harvestDate
            .SupplierId = -1
            .SourceFacilityId = sourceFacilityId
            .DestinationFacilityId = destinationFacilityId
            .Truck = Truck
            .Driver = Driver
            .ExternalLoadNumber = LoadNumber
            .InwardsReceiptTypeId = InwardsReceiptType.InwardsReceiptTypeIndex.FromFacility
            .TransportCompanyId = transportCompanyId
            .IntendedRunTypeId = intendedRunTypeId

            Dim saveResult As IMethodResult = .SaveRecord()
            If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return saveResult
            Else
                receiptId = DirectCast(.ID, Integer)
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

        End With

    End Function


    ''' <summary>
    ''' Returns the same table as LoadInwardsReceiptDetails, limited to one pallet. An empty
    ''' palletNumber returns every pallet on the receipt.
    ''' </summary>
    Public Function LoadBinDetail(receiptId As Integer, palletNumber As String) As DataTable
        Return LoadInwardsReceiptDetails(receiptId, palletNumber)
    End Function


    ''' <summary>
    ''' Returns one row per pallet-level grouping on the receipt, with pallets of Deleted status
    ''' removed. The Packs column depends on the ShowOriginalReceiptProductOnly registry value: 0
    ''' counts distinct Pack ids, and any other value counts distinct InwardsReceiptPack ids.
    ''' UnitWeight is the average pack weight when the produce requires inwards weights, and
    ''' otherwise the product weight. Because PickGang and IntendedRunType are inner joins, a
    ''' receipt without a matching row in either returns no rows.
    ''' </summary>
    Public Function LoadInwardsReceiptDetails(receiptId As Integer, Optional palletNumber As String = "") As DataTable
        Dim selectCommand As DbCommand

        Try

            Dim sql As String

            ' The receipt id is formatted straight into the WHERE text. Only the pallet number
            ' goes through a parameter.
            sql = String.Format(" WHERE dbo.InwardsReceipt.InwardsReceiptId = {0}", receiptId)
            ' This condition must match the one that adds @PalletNumber below. If the text is
            ' added without the parameter, the command fails.
            If String.IsNullOrEmpty(palletNumber) = False Then
                sql += " And dbo.Pallet.PalletNumber = @PalletNumber"
            End If

            selectCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, Nothing,
                   "SELECT        InwardsReceipt.InwardsReceiptId, InwardsReceipt.InwardsReceiptNumber AS Number, InwardsReceipt.ReceiptedDate AS [Receipted Date], Supplier.SupplierId, Supplier.SupplierDescription AS Supplier, Supplier.SupplierCode," &
                          "                          Pallet.PalletId, Pallet.PalletNumber, Pallet.PalletStatusId, PalletType.PalletTypeCode, Product.ProductDescription, Facility_1.FacilityId, Facility_1.FacilityDescription AS [Destination Facility], CASE WHEN" &
                          "                             (SELECT        core.AppRegistry.KeyValue" &
                          "                               FROM            core.AppRegistry" &
                          "                               WHERE        KeyName = 'ShowOriginalReceiptProductOnly') = 0 THEN COUNT(DISTINCT Pack.PackID) ELSE COUNT(DISTINCT InwardsReceiptPack.PackID) END AS Packs, InwardsReceipt.Truck, InwardsReceipt.Driver," &
                          "                          InwardsReceipt.ExternalLoadNumber, Variety.VarietyDescription, CASE WHEN Produce.RequiresInwardsWeights = 1 THEN SUM(Pack.Weight) / COUNT(Pack.PackID) ELSE Product .Weight END AS UnitWeight," &
                          "                          IntendedRunType.IntendedRunTypeId, IntendedRunType.IntendedRunTypeCode, IntendedRunType.IntendedRunTypeDescription," &
                          "                          Facility.FacilityId AS SourceFacilityId, Facility.FacilityDescription AS SourceFacilityDescription, TransportCompany.TransportCompanyId, TransportCompany.TransportCompanyDescription AS [Transport Company]," &
                          "                          PickGang.PickGangDescription AS [Pick Gang], Product.ProductId, Product.ProductCode, Brand.BrandCode, Brand.BrandDescription, Variety.VarietyCode, ProductSize.ProductSizeCode, HandlingUnit.HandlingUnitCode," &
                          "                          Grade.GradeCode, Pack.PackedOnDate, Produce.ProduceColour FROM            Facility INNER JOIN" &
                          "                          Facility AS Facility_1 INNER JOIN" &
                          "                          InwardsReceipt INNER JOIN" &
                          "                          Supplier ON InwardsReceipt.SupplierId = Supplier.SupplierId ON Facility_1.FacilityId = InwardsReceipt.DestinationFacilityId ON Facility.FacilityId = InwardsReceipt.SourceFacilityId LEFT OUTER JOIN" &
                          "                          TransportCompany ON InwardsReceipt.TransportCompanyId = TransportCompany.TransportCompanyId INNER JOIN" &
                          "                          PickGang ON InwardsReceipt.PickGangId = PickGang.PickGangId LEFT OUTER JOIN" &
                          "                          HandlingUnit INNER JOIN" &
                          "                          Produce INNER JOIN" &
                          "                          Pallet INNER JOIN" &
                          "                          PalletType ON Pallet.PalletTypeId = PalletType.PalletTypeID INNER JOIN" &
                          "                          Product ON Pallet.ProductId = Product.ProductId INNER JOIN" &
                          "                          Variety ON Product.VarietyId = Variety.VarietyId ON Produce.ProduceId = Product.ProduceId INNER JOIN" &
                          "                          Brand ON Product.BrandID = Brand.BrandID INNER JOIN" &
                          "                          ProductSize ON Product.ProductSizeId = ProductSize.ProductSizeId ON HandlingUnit.HandlingUnitId = Product.HandlingUnitId INNER JOIN" &
                          "                          Grade ON Product.GradeId = Grade.GradeId INNER JOIN" &
                          "                          Pack ON Pallet.PalletId = Pack.PalletID INNER JOIN" &
                          "                          InwardsReceiptPack ON Pallet.PalletId = InwardsReceiptPack.PalletId INNER JOIN" &
                          "                          InwardsReceiptPallet ON Pallet.PalletId = InwardsReceiptPallet.PalletId ON InwardsReceipt.InwardsReceiptId = InwardsReceiptPack.InwardsReceiptId AND" &
                          "                          InwardsReceipt.InwardsReceiptId = InwardsReceiptPallet.InwardsReceiptId INNER JOIN" &
                          "                          IntendedRunType ON InwardsReceipt.IntendedRunTypeId = IntendedRunType.IntendedRunTypeId",
                   sql,
                   " ORDER BY dbo.Pallet.PalletNumber",
                   "GROUP BY InwardsReceipt.InwardsReceiptId, InwardsReceipt.InwardsReceiptNumber, InwardsReceipt.ReceiptedDate, Supplier.SupplierId, Supplier.SupplierDescription, Supplier.SupplierCode, Pallet.PalletId, Pallet.PalletNumber, " &
                   "  Pallet.PalletStatusId, PalletType.PalletTypeCode, Product.ProductDescription, Facility_1.FacilityId, Facility_1.FacilityDescription, InwardsReceipt.Truck, InwardsReceipt.Driver, InwardsReceipt.ExternalLoadNumber, " &
                   " Variety.VarietyDescription, Product.Weight, Produce.RequiresInwardsWeights, Facility.FacilityId, Facility.FacilityDescription, TransportCompany.TransportCompanyId, TransportCompany.TransportCompanyDescription, " &
                   " PickGang.PickGangDescription, Product.ProductId, Product.ProductCode, Brand.BrandCode, Brand.BrandDescription, Variety.VarietyCode, ProductSize.ProductSizeCode, HandlingUnit.HandlingUnitCode, Grade.GradeCode, " &
                   " Pack.PackedOnDate, Produce.ProduceColour, IntendedRunType.IntendedRunTypeId, IntendedRunType.IntendedRunTypeCode, IntendedRunType.IntendedRunTypeDescription"
                   )
            ' The parameter can only be added once the command exists, which is why it comes after
            ' CreateCommand.
            If String.IsNullOrEmpty(palletNumber) = False Then
                Dim palletParameter As DbParameter = selectCommand.CreateParameter()
                palletParameter.ParameterName = "@PalletNumber"
                palletParameter.Value = palletNumber
                selectCommand.Parameters.Add(palletParameter)
            End If
            Using selectCommand
                Dim tbl As DataTable = Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, selectCommand)

                ' An empty result goes back as is.
                If tbl.Rows.Count = 0 Then
                    Return tbl
                End If

                ' Only the first row's status is checked. If it is DBNull, the whole table is
                ' returned with no filtering.
                If IsDBNull(tbl.Rows(0)("PalletStatusId")) Then
                    Return tbl
                End If

                'Remove Destroyed Pallets
                Dim filteredTable As DataTable = tbl.Clone
                ' Rows are grouped by status, the Deleted group is dropped, and the remaining
                ' groups are merged into a clone that keeps the schema. GroupBy keeps groups in
                ' the order each status first appears. The result is therefore ordered by status
                ' group first and pallet number only within each group: with Instore rows A and C
                ' and Dispatched row B, the output is A, C, B.
                For Each grpFields As System.Linq.IGrouping(Of Integer, DataRow) In tbl.AsEnumerable.GroupBy(Function(row) Torvovia.Core.RadExtensions.NzInt(row, "PalletStatusId")) _
                        .Where(Function(group1) CInt(group1.ElementAtOrDefault(0).Item("PalletStatusId")) <> PalletStatus.PalletStatusIndex.Deleted)
                    filteredTable.Merge(grpFields.CopyToDataTable)
                Next

                Return filteredTable
            End Using
        Catch ex As Exception
            Throw ex
        End Try

    End Function


    ''' <summary>
    ''' Windows clients get the list from the DalvaVanProvider. All other clients get a combo-ready
    ''' list whose display text is receipt number, receipted date in style 103 (dd/mm/yyyy) and
    ''' supplier code, joined by " - ".
    ''' </summary>
    Public Function ListAsDataTableMobileCombo(filterArgs As IFilterArguments) As DataTable

        Dim selectSQL As String
        Dim orderBy As String
        Dim groupBy As String


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsAccessRights, ISystemArguments.ClientTypeIndex.WindowsNoAccessRights
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                selectSQL = "Select InwardsReceipt.InwardsReceiptId, InwardsReceipt.InwardsReceiptNumber + ' - ' + CONVERT(VARCHAR(10), InwardsReceipt.ReceiptedDate, 103) + ' - ' + Supplier.SupplierCode AS InwardsReceiptNumber FROM InwardsReceipt INNER JOIN Supplier ON InwardsReceipt.SupplierId = Supplier.SupplierId"
                orderBy = LIST_SQL_ORDER_BY
                ' No grouping is needed, because each receipt joins to exactly one supplier row.
                groupBy = ""

        End Select

        ' The same filter arguments supply both the WHERE text and the command parameters, so the
        ' two stay in step.
        Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)

        Using selectCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, whereSQL, orderBy, groupBy)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, selectCommand)
        End Using

    End Function


    ''' <summary>
    ''' Reads the product lines for one receipt from vw_InwardsReceiptReport, filtered only by
    ''' InwardsReceiptId, with no ordering. Errors are rethrown to the caller.
    ''' </summary>
    Public Function GetReceiptedProduct(receiptId As Integer) As DataTable

        Dim selectSQL As String

        selectSQL = "SELECT ProductId, ProductDescription, Packs, Weight FROM vw_InwardsReceiptReport"

        ' Create the filter values for the query.
        Dim arguments As New List(Of IFilterParameter)

        'Add the filters that we need
        arguments.Add(New FilterParameter("InwardsReceiptId", DbType.Int32, receiptId))

        ' Create the query.
        Dim whereSQL As String = Data.CreateWhereFromArrayList(arguments)
        ' An empty ORDER BY leaves the row order to the view and the database.
        Dim orderBySQL As String = ""

        Try
            Using queryCommand As DbCommand = Data.CreateCommand(Me.mSysArgs, Me.mDbTransaction, arguments, selectSQL, whereSQL, orderBySQL)
                Return Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, queryCommand)
            End Using
        Catch ex As Exception
            Throw ex
        End Try


    End Function

    ''' <summary>
    ''' Returns one row per requested receipt with SyncedBinCount, the number of
    ''' InwardsReceiptPallet rows linked to it. The left join gives 0 for a receipt with no pallets.
    ''' Supplier, Facility and TransportCompany are inner joins, so a receipt appears only if all
    ''' three ids match existing rows. Any failure returns Nothing.
    ''' </summary>
    Public Function FetchReceiptSynedBins(receiptIds As List(Of Integer)) As DataTable

        Dim selectSQL As String
        Dim whereSQL As String

        ' Create the filter values for the query.
        Dim orderBySQL As String = ""
        Dim additionalWhere As String = ""

        ' Create the filter values for the query.
        Dim arguments As New List(Of IFilterParameter)

        ' This single filter parameter carries the whole list of receipt ids against
        ' InwardsReceipt.InwardsReceiptId.
        arguments.Add(New FilterParameter("InwardsReceipt", "InwardsReceiptId", DbType.Int32, receiptIds))

        ' Create the query.
        whereSQL = Data.CreateWhereFromArrayList(arguments)

        selectSQL =
            "SELECT InwardsReceipt.InwardsReceiptId AS ID, InwardsReceipt.InwardsReceiptNumber AS Number, InwardsReceipt.ReceiptedDate AS [Receipted Date], InwardsReceipt.ExternalLoadNumber, Supplier.SupplierId, Facility.FacilityId, " &
            "Supplier.SupplierDescription AS Supplier, Facility.FacilityDescription AS [Destination Facility], COUNT(InwardsReceiptPallet.InwardsReceiptPalletId) AS SyncedBinCount, TransportCompany.TransportCompanyDescription as [Transport Company] " &
            "FROM InwardsReceipt INNER JOIN " &
            "Supplier ON InwardsReceipt.SupplierId = Supplier.SupplierId INNER JOIN " &
            "Facility ON InwardsReceipt.DestinationFacilityId = Facility.FacilityId INNER JOIN " &
            "TransportCompany ON InwardsReceipt.TransportCompanyId = TransportCompany.TransportCompanyId LEFT OUTER JOIN " &
            "InwardsReceiptPallet ON InwardsReceipt.InwardsReceiptId = InwardsReceiptPallet.InwardsReceiptId"

        ' The GROUP BY text goes into the additional-where slot of CreateCommand. It must list
        ' every non-aggregated column in the SELECT.
        additionalWhere =
            " GROUP BY InwardsReceipt.InwardsReceiptId, InwardsReceipt.InwardsReceiptNumber, InwardsReceipt.ReceiptedDate, Supplier.SupplierId, Facility.FacilityId, " &
            "Supplier.SupplierDescription, Facility.FacilityDescription, InwardsReceipt.ExternalLoadNumber, TransportCompany.TransportCompanyDescription"

        Try
            Using queryCommand As DbCommand = Data.CreateCommand(Me.mSysArgs, Me.mDbTransaction, arguments, selectSQL, whereSQL, orderBySQL, additionalWhere)
                Return Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, queryCommand)
            End Using
        Catch ex As Exception
            Return Nothing
        End Try

    End Function


    ''' <summary>
    ''' Lists pallets on the receipt that have Instore status and whose produce requires inwards
    ''' weights. The join on Pallet.FacilityId = DestinationFacilityId keeps only pallets still at
    ''' the receiving facility. For packs weighing 10 and 12, the row shows Units 2, UnitWeight 10
    ''' (the minimum) and PalletWeight 22. Any failure returns Nothing.
    ''' </summary>
    Public Function ListInstorePallets(receiptId As Integer) As DataTable

        Dim args As New InwardsReceipt.FilterArguments()
        ' Filters on the receipt's own id with an equality test. The two parameters below add the
        ' pallet status and produce conditions to the same WHERE.
        args.Id("=") = receiptId

        Dim parameter As New Torvovia.Core.FilterParameter("[dbo].[Pallet]", "PalletStatusId", DbType.Int32, PalletStatus.PalletStatusIndex.Instore, "=")
        args.FilterParameters.Add(parameter)

        parameter = New Torvovia.Core.FilterParameter("[dbo].[Produce]", "RequiresInwardsWeights", DbType.Boolean, True, "=")
        args.FilterParameters.Add(parameter)

        Dim selectSQL As String = "SELECT InwardsReceipt.InwardsReceiptId, InwardsReceipt.InwardsReceiptNumber, Pallet.PalletNumber, Product.ProductDescription, PalletType.PalletTypeDescription, COUNT(Pack.PackID) AS Units, MIN(Pack.Weight) AS UnitWeight, SUM(Pack.Weight) AS PalletWeight FROM Pack INNER JOIN Pallet ON Pack.PalletID = Pallet.PalletId INNER JOIN InwardsReceipt INNER JOIN InwardsReceiptPallet ON InwardsReceipt.InwardsReceiptId = InwardsReceiptPallet.InwardsReceiptId ON Pallet.PalletId = InwardsReceiptPallet.PalletId AND Pallet.FacilityId = InwardsReceipt.DestinationFacilityId INNER JOIN Product ON Pallet.ProductId = Product.ProductId INNER JOIN PalletType ON Pallet.PalletTypeId = PalletType.PalletTypeID INNER JOIN Produce ON Product.ProduceId = Produce.ProduceId"
        ' Groups by pallet number and descriptions, so the pack aggregates are computed once for
        ' each pallet on the receipt.
        Dim additionalWhere As String = " GROUP BY InwardsReceipt.InwardsReceiptId, Pallet.PalletNumber, Product.ProductDescription, PalletType.PalletTypeDescription, InwardsReceipt.InwardsReceiptNumber"

        Dim whereSQL As String = Data.CreateWhereFromArrayList(args)

        Try
            Using selectCommand As DbCommand = Data.CreateCommand(Me.mSysArgs, Me.mDbTransaction, args, selectSQL, whereSQL, "", additionalWhere)
                Return Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, selectCommand)
            End Using
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

End Class
