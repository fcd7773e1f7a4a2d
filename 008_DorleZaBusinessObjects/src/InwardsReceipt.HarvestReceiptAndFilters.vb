' Adds harvest receipting, receipt detail queries and a typed filter set to InwardsReceipt.
' ProcessHarvestProductReceipt runs one fixed sequence on the caller's transaction: it opens the
' planting and receipt, finds or creates a batch, and creates pallets and packs. It then slices
' the packs onto pallets under one Receipt transaction header, processes that header, moves the
' pallets to the receipt's destination facility, and saves the planting's plant counts.
' LoadInwardsReceiptOrginalPalletDetails and FetchProduceIdsForReceipt are read-only queries on
' the object's own connection and transaction. FilterArguments maps each InwardsReceipt column to
' a filter stored through the base class's GetFilterValue and SetFilter.
Option Explicit On

Imports Torvovia.Core, Torvovia.Interfaces
Imports System.Windows.Forms
Imports DorleZa.Interfaces
Imports Newtonsoft.Json.Linq
Imports DorleZa.DapperObjects
Imports System.Data.Common

Partial Public Class InwardsReceipt
    Inherits BaseBusinessClass
    Implements ICustomFileExportObject

    ''' <summary>
    ''' Every object the method creates is built on trans, and the method never commits or rolls
    ''' back, so the caller holding trans decides what persists after a non-successful result.
    ''' Results go out through palletIds, packs and palletPacksMap. palletPacksMap is keyed by
    ''' pallet number and must not already contain any pallet number created here.
    ''' </summary>
    Public Function ProcessHarvestProductReceipt(plantingid As Integer, inwardsreceiptId As Integer, productId As Integer, pickerid As Integer, palletTypeId As Integer, unitsPerPallet As Integer, unitWeight As Decimal, numPallets As Integer, ByRef palletIds As List(Of Integer), ByRef packs As List(Of Integer), ByRef palletPacksMap As Dictionary(Of String, IEnumerable(Of Integer)), trans As DbTransaction, plantsWasted As Integer, isCutProduct As Boolean, HarvestDate As Date) As IMethodResult

        Try
            Dim message As String = String.Empty
            ' This instance is never opened and only serves the ReceiptPalletToFacility call; the
            ' receipt's own data is read from inwards2.
            Dim inwards As New InwardsReceipt(mSysArgs, trans)
            Dim pallet As New Pallet(mSysArgs, trans)
            Dim pack As New Pack(mSysArgs, trans)
            Dim palletNumbers As New List(Of String)
            Dim packNumbers As New List(Of String)

            ' Get batchId, create batch if necessary
            Dim BatchId As Integer = -1
            Dim plant As New Planting(mSysArgs, trans)
            Dim result As IMethodResult = plant.OpenRecord(plantingid)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(result.ErrorMessage)
            End If
            ' A second instance is opened for the receipt record, because its ReceiptedDate,
            ' DestinationFacility and ID feed batch creation, pack creation and the facility move.
            Dim inwards2 As New InwardsReceipt(mSysArgs, trans)
            result = inwards2.OpenRecord(inwardsreceiptId)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(result.ErrorMessage)
            End If
            ' The planting's first existing batch is reused. Only a planting with no batches gets
            ' a new one, dated on the receipt date and assigned to the destination facility's
            ' packer.
            If plant.Batchs.Count > 0 Then
                BatchId = plant.Batchs.First.ID
            Else
                Dim batchId2 As Integer
                result = Batch.CreateBatch(mSysArgs, plantingid, inwards2.ReceiptedDate, inwards2.DestinationFacility.PackerId, batchId2, trans)
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New ApplicationException(result.ErrorMessage)
                End If
                BatchId = batchId2
            End If

            ' numPallets pallets are created in Instore status against this receipt, and their
            ' numbers come back in palletNumbers in the order the loop below consumes them.
            If Not pallet.CreateNewPallets(palletTypeId, message, palletNumbers, numPallets, PalletStatus.PalletStatusIndex.Instore, inwardsreceiptId, trans) Then
                Throw New ApplicationException(message)
            End If
            ' One pack is made for every slot on every pallet, e.g. 3 pallets × 40 units = 120
            ' packs. All share the planting, batch, product, picker, harvest date and unitWeight,
            ' and their numbers arrive in packNumbers for slicing in order.
            If Not pack.CreateReceiptedPacks(plantingid, BatchId, productId, HarvestDate, inwards2.DestinationFacilityId, message, packNumbers, numPallets * unitsPerPallet, unitWeight, -1, inwards2.ReceiptedDate, pickerid, PackStatus.PackStatusIndex.Instore, trans) Then
                Throw New ApplicationException(message)
            End If
            ' Map packs to palettes
            Dim index As Integer = 0
            ' All pack moves are gathered on a single Receipt header and applied together by
            ' tm.Process after the loop, rather than one transaction per pallet.
            Dim tm As New TransactionManager(mSysArgs, trans)
            tm.UseBulkMethods = Registry.AppReg(mSysArgs, trans).UseBulkMethods
            Dim transHeader As TransHeader = tm.CreateTransHeader(DorleZaConstants.TransTypeIndex.Receipt)
            ' Pallets take consecutive blocks of packNumbers: pallet k gets indexes
            ' k×unitsPerPallet to k×unitsPerPallet+unitsPerPallet−1.
            For Each palletNumber As String In palletNumbers
                ' With 40 units per pallet, the second pallet gets indexes 40–79. If fewer packs
                ' remain than unitsPerPallet, GetRange throws, and the catch turns that into an
                ' Exception result.
                Dim thisPackNumbers As List(Of String) = packNumbers.GetRange(index, unitsPerPallet)

                ' The move is recorded on transHeader, so it takes effect only when the header is
                ' processed after the loop.
                If Not pallet.MovePacksToPallet(palletNumber, thisPackNumbers, message, trans, transHeader) Then
                    Throw New ApplicationException(message)
                End If
                index += unitsPerPallet

                ' Pack IDs are matched by pack number from the header's TransPack entries. ToList
                ' makes the map hold a fixed list rather than a query re-run later against a
                ' header that keeps growing.
                Dim packIds As IEnumerable(Of Integer) = transHeader.TransPack.Where(Function(tp) thisPackNumbers.Contains(tp.PackNum)).Select(Function(tp) tp.PackId).ToList

                ' Dictionary.Add throws on a pallet number already in the map, including one the
                ' caller put there before the call.
                palletPacksMap.Add(palletNumber, packIds)

            Next

            '---------------------------------------------------------------

            tm.Process(New TransactionManagerProcessObjects(mSysArgs, trans, transHeader))


            ' Move pallets to destination facility
            If Not inwards.ReceiptPalletToFacility(palletNumbers.ToList, inwards2.DestinationFacilityId, CInt(inwards2.ID), message, False, trans) Then
                ' This check runs after tm.Process has already applied the pack moves. Any of that
                ' work that persists on failure is left to the caller's transaction.
                Throw New ApplicationException(message)
            End If
            ' Both outputs are read from every TransPack entry on the header, deduplicated, so
            ' they cover all pallets and packs moved in this call.
            palletIds = transHeader.TransPack.Select(Function(tp) tp.PalletId).Distinct.ToList
            packs = transHeader.TransPack.Select(Function(tp) tp.PackId).Distinct.ToList

            ' The product is opened only for FruitPerPack, which the non-cut deduction below
            ' multiplies in.
            Dim product As Product = New Product(mSysArgs, trans)
            product.OpenRecord(productId)
            ' Wasted plants move from remaining to wasted on both the cut and non-cut paths.
            plant.PlantsWasted += plantsWasted
            plant.PlantsRemaining -= plantsWasted

            ' For cut products only the wasted-plants change above alters PlantsRemaining.
            If Not isCutProduct Then
                ' Deducts numPallets times unitsPerPallet times FruitPerPack and floors the
                ' result at zero. Example: 95 remaining, 1 pallet of 40 units and 3 fruit per
                ' pack gives 95 - 120, so 0 is stored. The zero floor applies only on this path;
                ' the wasted-plants deduction above has none.
                plant.PlantsRemaining = If(plant.PlantsRemaining - (numPallets * unitsPerPallet * product.FruitPerPack) >= 0, plant.PlantsRemaining - (numPallets * unitsPerPallet * product.FruitPerPack), 0)
            End If
            ' One save persists both the wasted count and the remaining count on the planting.
            result = plant.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(result.ErrorMessage)
            End If

            ' Success is reported only after the planting save, the last step of the sequence.
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            ' Every exception, including those thrown by the method's own result checks, becomes
            ' an Exception result carrying only the message. ByRef outputs may already be partly
            ' filled, e.g. palletPacksMap can hold entries for pallets handled before the failure.
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Returns one row per pallet on the receipt with header, product and planting descriptions, a
    ''' distinct pack count and a unit weight. When the produce requires inwards weights, UnitWeight
    ''' is the average pack weight, e.g. packs of 10 and 12 give 22 / 2 = 11; otherwise it is
    ''' Product.Weight. The right outer join keeps the receipt-side columns, so an unfiltered
    ''' receipt with no matching pallets can return a row whose pallet-side columns are null.
    ''' </summary>
    Public Function LoadInwardsReceiptOrginalPalletDetails(receiptId As Integer, Optional palletNumber As String = "", Optional palletids As List(Of Integer) = Nothing) As DataTable
        Dim fieldList As String

        Dim sql As String

        Dim sqlOrderBy As String

        Dim wc As String

        '----------------------------------------------------------------------------------------------------------------------

        fieldList = "SELECT InwardsReceipt.InwardsReceiptId
, InwardsReceipt.InwardsReceiptNumber AS Number
, InwardsReceipt.ReceiptedDate AS [Receipted Date]
, Supplier.SupplierId
, Supplier.SupplierDescription AS Supplier
, Supplier.SupplierCode
, Pallet.PalletId
, Pallet.PalletNumber
, Pallet.PalletStatusId
, PalletType.PalletTypeCode
, Product.ProductDescription
, Facility_1.FacilityId
, Facility_1.FacilityDescription AS [Destination Facility]
, InwardsReceipt.Truck
, InwardsReceipt.Driver
, InwardsReceipt.ExternalLoadNumber
, IntendedRunType.IntendedRunTypeId
, IntendedRunType.IntendedRunTypeCode
, IntendedRunType.IntendedRunTypeDescription
, Variety.VarietyDescription
, CASE WHEN Produce.RequiresInwardsWeights = 1 THEN SUM(Pack.Weight) / COUNT(Pack.PackID) ELSE Product .Weight END AS UnitWeight
, Facility.FacilityId AS SourceFacilityId
, Facility.FacilityDescription AS SourceFacilityDescription
, TransportCompany.TransportCompanyId
, TransportCompany.TransportCompanyDescription AS [Transport Company]
, PickGang.PickGangDescription AS [Pick Gang]
, Product.ProductId
, Product.ProductCode
, Brand.BrandCode
, Brand.BrandDescription
, Variety.VarietyCode
, ProductSize.ProductSizeCode
, HandlingUnit.HandlingUnitCode
, Grade.GradeCode
, Produce.ProduceColour
, COUNT(DISTINCT InwardsReceiptPack.PackId) AS Packs
, SupplierModule.SupplierModuleCode
, SupplierModule.SupplierModuleDescription
, Planting.PlantingCode
, GrowingMethod.Code AS GrowingMethodCode
, GrowingMethod.Description AS GrowingMethodDescription
FROM Planting INNER JOIN
Variety ON Planting.VarietyId = Variety.VarietyId INNER JOIN
SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId INNER JOIN
Grade INNER JOIN
Brand INNER JOIN
Pallet INNER JOIN
PalletType ON Pallet.PalletTypeId = PalletType.PalletTypeID INNER JOIN
Product ON Pallet.ProductId = Product.ProductId INNER JOIN
Produce ON Product.ProduceId = Produce.ProduceId ON Brand.BrandID = Product.BrandID INNER JOIN
ProductSize ON Product.ProductSizeId = ProductSize.ProductSizeId INNER JOIN
HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId ON Grade.GradeId = Product.GradeId INNER JOIN
Pack ON Pallet.PalletId = Pack.PalletID INNER JOIN
InwardsReceiptPack ON Pallet.PalletId = InwardsReceiptPack.PalletId INNER JOIN
InwardsReceiptPallet ON Pallet.PalletId = InwardsReceiptPallet.PalletId ON Planting.PlantingId = Pack.PlantingID INNER JOIN
GrowingMethod ON Planting.GrowingMethodId = GrowingMethod.GrowingMethodId RIGHT OUTER JOIN
Facility INNER JOIN
Facility AS Facility_1 INNER JOIN
InwardsReceipt INNER JOIN
Supplier ON InwardsReceipt.SupplierId = Supplier.SupplierId ON Facility_1.FacilityId = InwardsReceipt.DestinationFacilityId ON Facility.FacilityId = InwardsReceipt.SourceFacilityId INNER JOIN
TransportCompany ON InwardsReceipt.TransportCompanyId = TransportCompany.TransportCompanyId INNER JOIN
PickGang ON InwardsReceipt.PickGangId = PickGang.PickGangId ON InwardsReceiptPack.InwardsReceiptId = InwardsReceipt.InwardsReceiptId AND InwardsReceiptPallet.InwardsReceiptId = InwardsReceipt.InwardsReceiptId INNER JOIN
IntendedRunType ON InwardsReceipt.IntendedRunTypeId = IntendedRunType.IntendedRunTypeId"
        ' This variable holds the GROUP BY clause, and sql below holds the ORDER BY. Every
        ' non-aggregate select column must be listed here, including Product.Weight and
        ' Produce.RequiresInwardsWeights from the UnitWeight CASE. A column added to fieldList
        ' needs adding here too, or SQL Server rejects the query.
        sqlOrderBy = " GROUP BY InwardsReceipt.InwardsReceiptId
, InwardsReceipt.InwardsReceiptNumber
, InwardsReceipt.ReceiptedDate
, Supplier.SupplierId
, Supplier.SupplierDescription
, Supplier.SupplierCode
, Pallet.PalletId
, Pallet.PalletNumber
, Pallet.PalletStatusId
, PalletType.PalletTypeCode
, Product.ProductDescription
, Facility_1.FacilityId
, Facility_1.FacilityDescription
, InwardsReceipt.Truck
, InwardsReceipt.Driver
, InwardsReceipt.ExternalLoadNumber
, IntendedRunType.IntendedRunTypeId
, IntendedRunType.IntendedRunTypeCode
, IntendedRunType.IntendedRunTypeDescription
, Variety.VarietyDescription
, Product.Weight
, Produce.RequiresInwardsWeights
, Facility.FacilityId
, Facility.FacilityDescription
, TransportCompany.TransportCompanyId
, TransportCompany.TransportCompanyDescription
, PickGang.PickGangDescription
, Product.ProductId
, Product.ProductCode
, Brand.BrandCode
, Brand.BrandDescription
, Variety.VarietyCode
, ProductSize.ProductSizeCode
, HandlingUnit.HandlingUnitCode
, Grade.GradeCode
, Produce.ProduceColour
, SupplierModule.SupplierModuleCode
, SupplierModule.SupplierModuleDescription
, Planting.PlantingCode
, GrowingMethod.Code
, GrowingMethod.Description"

        ' receiptId is an Integer, so it is written straight into the text, while the pallet
        ' number is bound as a parameter.
        wc = $" WHERE dbo.InwardsReceipt.InwardsReceiptId = {receiptId}"
        ' The same IsNullOrEmpty test guards both the @PalletNumber condition and the parameter
        ' added at 238, which keeps the two in step.
        If Not String.IsNullOrEmpty(palletNumber) Then
            wc &= " And dbo.Pallet.PalletNumber = @PalletNumber"
        End If
        If palletids IsNot Nothing AndAlso palletids.Count > 0 Then
            ' The IDs become a quoted list, e.g. {5, 9} gives IN ('5','9'). A Nothing or empty
            ' list adds no condition, so every pallet on the receipt is returned.
            wc &= $" And dbo.Pallet.palletid IN ('{String.Join("','", palletids)}')"
        End If
        sql = " ORDER BY PalletNumber"

        ' The command runs on the object's own mDb and mDbTransaction, not on a transaction passed
        ' by the caller.
        Using cmd As Common.DbCommand = CreateCommand(mDb, mDbTransaction, Nothing,
         fieldList,
         wc,
         sql,
         sqlOrderBy)
            If Not String.IsNullOrEmpty(palletNumber) Then
                Dim param As Common.DbParameter = cmd.CreateParameter()
                param.ParameterName = "@PalletNumber"
                param.DbType = DbType.AnsiString
                param.Value = palletNumber
                cmd.Parameters.Add(param)
            End If
            Return ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

    End Function

    ''' <summary>
    ''' Finds the distinct produce IDs on this record's pallets by following receipt pallet to
    ''' PalletLine, to Batch, to Planting. Any error is logged and an empty list is returned, so
    ''' callers see the same result for a failure as for a receipt with no produce.
    ''' </summary>
    Public Function FetchProduceIdsForReceipt() As List(Of Integer)
        Try
            Dim sql As String

            sql = $"SELECT        Planting.ProduceId
                                  FROM          Batch INNER JOIN
                                                PalletLine ON Batch.BatchId = PalletLine.BatchId INNER JOIN
                                                Planting ON Batch.PlantingId = Planting.PlantingId INNER JOIN
                                                InwardsReceiptPallet ON PalletLine.PalletId = InwardsReceiptPallet.PalletId
                                  WHERE         InwardsReceiptPallet.InwardsReceiptId = {CInt(ID)}
                                  GROUP BY      Planting.ProduceId"

            Using cmd As Common.DbCommand = CreateCommand(mDb, mDbTransaction, sql)
                Dim dt As DataTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                If dt.Rows.Count > 0 Then
                    ' GROUP BY already yields one row per ProduceId, and each value is converted
                    ' with CInt from the ProduceId column.
                    Return dt.AsEnumerable.Select(Function(s) CInt(s("ProduceId"))).Distinct.ToList
                Else
                    Return New List(Of Integer)
                End If
            End Using
        Catch ex As Exception
            mSysArgs.LogError(ex.Message)
            Return New List(Of Integer)
        End Try
    End Function

    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Each property reads and writes one InwardsReceipt column filter through the base class.
        ''' arithOperator is used only by the setter to choose the comparison; the getter ignores it
        ''' and returns the stated default, here 0, when no filter is stored.
        ''' </summary>
        Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(InwardsReceipt.TABLE_NAME, "InwardsReceiptId", 0)
            End Get
            Set(value As Integer)
                SetFilter(InwardsReceipt.TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(InwardsReceipt.TABLE_NAME, "SupplierId", 0)
            End Get
            Set(value As Integer)
                SetFilter(InwardsReceipt.TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property SourceFacilityId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(InwardsReceipt.TABLE_NAME, "SourceFacilityId", 0)
            End Get
            Set(value As Integer)
                SetFilter(InwardsReceipt.TABLE_NAME, "SourceFacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The column name comes from DISPLAY_FIELDNAME rather than a literal, so this filter
        ''' follows whatever column that constant names.
        ''' </summary>
        Property InwardsReceiptNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(InwardsReceipt.TABLE_NAME, InwardsReceipt.DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(InwardsReceipt.TABLE_NAME, InwardsReceipt.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property DestinationFacilityId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(InwardsReceipt.TABLE_NAME, "DestinationFacilityId", 0)
            End Get
            Set(value As Integer)
                SetFilter(InwardsReceipt.TABLE_NAME, "DestinationFacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property Truck(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(InwardsReceipt.TABLE_NAME, "Truck", "")
            End Get
            Set(value As String)
                SetFilter(InwardsReceipt.TABLE_NAME, "Truck", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property InwardsReceiptTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(InwardsReceipt.TABLE_NAME, "InwardsReceiptTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(InwardsReceipt.TABLE_NAME, "InwardsReceiptTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property Driver(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(InwardsReceipt.TABLE_NAME, "Driver", "")
            End Get
            Set(value As String)
                SetFilter(InwardsReceipt.TABLE_NAME, "Driver", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Nothing for a Date is Date.MinValue, which is what the getter returns when no
        ''' receipted-date filter is set.
        ''' </summary>
        Property ReceiptedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(InwardsReceipt.TABLE_NAME, "ReceiptedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(InwardsReceipt.TABLE_NAME, "ReceiptedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Both bounds go to SetDateRange on the same ReceiptedDate column as the single-comparison
        ''' property above.
        ''' </summary>
        Public Sub ReceiptedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(InwardsReceipt.TABLE_NAME, "ReceiptedDate", fromDate, toDate)
        End Sub

        Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(InwardsReceipt.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(InwardsReceipt.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Both bounds go to SetDateRange on the same DeletedDate column as the property above.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(InwardsReceipt.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(InwardsReceipt.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As Date)
                SetFilter(InwardsReceipt.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Both bounds go to SetDateRange on the same CreatedDateTime column as the property above.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(InwardsReceipt.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' The concurrency stamp is filtered as Binary, with Nothing returned when no filter is
        ''' set.
        ''' </summary>
        Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(InwardsReceipt.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(InwardsReceipt.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Property ExternalLoadNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(InwardsReceipt.TABLE_NAME, "ExternalLoadNumber", "")
            End Get
            Set(value As String)
                SetFilter(InwardsReceipt.TABLE_NAME, "ExternalLoadNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property ExternalLoadRef(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(InwardsReceipt.TABLE_NAME, "ExternalLoadRef", "")
            End Get
            Set(value As String)
                SetFilter(InwardsReceipt.TABLE_NAME, "ExternalLoadRef", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Unset Boolean filters read back as False, so the getter cannot tell an unset filter from
        ''' one set to False.
        ''' </summary>
        Property ImportedFromFile(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(InwardsReceipt.TABLE_NAME, "ImportedFromFile", False)
            End Get
            Set(value As Boolean)
                SetFilter(InwardsReceipt.TABLE_NAME, "ImportedFromFile", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Property ImportFileName(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(InwardsReceipt.TABLE_NAME, "ImportFileName", "")
            End Get
            Set(value As String)
                SetFilter(InwardsReceipt.TABLE_NAME, "ImportFileName", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property ChargeableFreight(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(InwardsReceipt.TABLE_NAME, "ChargeableFreight", False)
            End Get
            Set(value As Boolean)
                SetFilter(InwardsReceipt.TABLE_NAME, "ChargeableFreight", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Property EdiExported(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(InwardsReceipt.TABLE_NAME, "EdiExported", False)
            End Get
            Set(value As Boolean)
                SetFilter(InwardsReceipt.TABLE_NAME, "EdiExported", DbType.Boolean, value, arithOperator)
            End Set
        End Property


        Property DestinationPort(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(InwardsReceipt.TABLE_NAME, "DestinationPort", "")
            End Get
            Set(value As String)
                SetFilter(InwardsReceipt.TABLE_NAME, "DestinationPort", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is named Eta, but the column key is "ETA", and EtaRangeSet below uses the
        ''' same key.
        ''' </summary>
        Property Eta(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(InwardsReceipt.TABLE_NAME, "ETA", Nothing)
            End Get
            Set(value As Date)
                SetFilter(InwardsReceipt.TABLE_NAME, "ETA", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub EtaRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(InwardsReceipt.TABLE_NAME, "ETA", fromDate, toDate)
        End Sub
    End Class

End Class
