' Supports field pack quality and picker assignment for packs, and looks up pallets and settings
' from transaction history and related tables. Write operations such as SetFieldPackQuality and
' UntipPackFromPackrun open their own connection and transaction, add TransPack rows to one
' TransactionManager header, process it and then commit. Read-only lookups run on the database
' from mSysArgs inside this object's mDbTransaction. FilterArguments collects per-column Pack
' filters that Data.CreateCommand and CreateWhereFromArrayList turn into WHERE clauses for
' GetPackIds, BulkUpdatePackWeights and the enquiry query.
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces.DorleZaConstants

Partial Public Class Pack
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass

#Region " Business Object Members "

#Region "Methods and properties applying to flexible pack quality"

    '*****************************************************************************************
    ''	<summary>This is only true if the functionality is switched on and the planting's supplier is enabled and the product is an internally packed product.</summary>
    '*****************************************************************************************
    Public ReadOnly Property EnableFieldPackQualityUpdate() As Boolean
        Get
            ' Throwing when the setting is off sends control to the catch, so a disabled setting
            ' and any failure while reading Planting, SupplierModule, Supplier or Product all give
            ' False.
            Try
                If Not Registry.AppReg(mSysArgs).EnableFieldPackQuality Then Throw New Exception
                Return Planting.SupplierModule.Supplier.InternalPackQuality AndAlso Product.InwardsProduct
            Catch ex As Exception
                Return False
            End Try

        End Get
    End Property
    ''' <summary>
    ''' Any failure while reading the product gives False rather than an exception.
    ''' </summary>
    Public ReadOnly Property InwardsProduct() As Boolean
        Get
            Try
                Return Product.InwardsProduct
            Catch ex As Exception
                Return False
            End Try

        End Get
    End Property

    Public ReadOnly Property SupplierAllowsPackQuality() As Boolean
        Get

            Try
                ' Unlike EnableFieldPackQualityUpdate, this reads the registry inside this
                ' object's transaction and ignores whether the product is an inwards product.
                If Not Registry.AppReg(mSysArgs, mDbTransaction).EnableFieldPackQuality Then Throw New Exception
                Return Planting.SupplierModule.Supplier.InternalPackQuality
            Catch ex As Exception
                Return False
            End Try

        End Get
    End Property
    ''' <summary>
    ''' Runs in a new connection and transaction, not this object's mDbTransaction. It builds one
    ''' PackChangeQuality header with one TransPack per id, processes it and then commits. Any
    ''' exception returns an Exception result, and the commit is never reached for that batch.
    ''' </summary>
    Public Function SetFieldPackQuality(ByVal packIds As List(Of Integer), ByVal fieldPackQualityId As Integer) As IMethodResult
        Try
            Dim packRecord As Pack
            Dim res As IMethodResult
            Dim DbConnection = mSysArgs.Db.CreateConnection
            Using DbConnection
                DbConnection.Open()
                Dim DbTransaction = DbConnection.BeginTransaction
                Dim transMngr As New TransactionManager(mSysArgs, DbTransaction)
                Dim th = transMngr.CreateTransHeader(TransType.TransTypeIndex.PackChangeQuality, "")
                For Each i In packIds
                    packRecord = New Pack(mSysArgs, DbTransaction)
                    res = packRecord.OpenRecord(i)
                    ' A single pack that cannot be opened aborts the whole batch, including packs
                    ' already added to the header.
                    If res.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(String.Format("Error opening pack record: {0}", res.ErrorMessage))
                    Dim transPack = th.CreateTransPack()
                    transPack.AddNew()
                    transPack.PackId = i
                    transPack.LookupField = packRecord.LookupField
                    transPack.PickRateId = packRecord.PickRateId
                    transPack.PackStatusId = packRecord.PackStatusId
                    transPack.ProductId = packRecord.ProductId
                    transPack.PackrunId = packRecord.PackJob.PackrunId
                    ' -1 is the value that PackedOrderLine treats as having no order line.
                    transPack.PackedOrderLineId = -1
                    transPack.FacilityId = packRecord.FacilityId
                    transPack.PalletId = packRecord.PalletId
                    transPack.FieldPackQualityId = fieldPackQualityId
                    ' The pack's current quality is read before the change, so each transaction
                    ' row carries both the old and the new quality id.
                    transPack.OldFieldPackQualityId = packRecord.FieldPackQualityId
                Next
                Dim tmpo = New TransactionManagerProcessObjects(mSysArgs, DbTransaction, th)
                transMngr.Process(tmpo)
                ' The commit comes only after Process succeeds, so a processing failure leaves
                ' nothing committed.
                DbTransaction.Commit()
            End Using
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
        End Try

    End Function

#End Region

#Region "Methods and properties applying to pickers"

    ''' <summary>
    ''' Shared. It writes PickerId into every row of the caller's table and may rewrite the pack
    ''' number column in those rows. When pickers are disabled or the supplier has no internal
    ''' pickers, it returns Success without touching any row.
    ''' </summary>
    Public Shared Function SetPickers(ByRef packData As DataTable, ByVal eventSupplier As Supplier, ByVal receiptedDate As DateTime, ByVal sysArgs As ISystemArguments, ByVal tran As Common.DbTransaction) As IMethodResult
        Try
            If Not Registry.AppReg(sysArgs).EnablePickers Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            Dim reg = Registry.AppReg(sysArgs, tran)
            ' UnknownPickerId is the picker assigned to packs whose number is already in use.
            Dim duplicatePickerId As Integer = reg.UnknownPickerId
            Dim payrollCodeLength As Integer = reg.PickerPayrollCodeLength
            If Not eventSupplier.InternalPickers Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            For Each pr As DataRow In packData.Rows
                Dim p As New Pack(sysArgs, tran)
                Dim packNumber = pr.NzStr(DISPLAY_FIELDNAME)
                Dim args As New Pack.FilterArguments
                args.Clear()
                args.PackNumber = packNumber
                ' A pack number that already exists means the incoming pack is a duplicate. The
                ' row gets a newly generated number for the duplicate picker, and a DuplicatePack
                ' record links the original number to the new one.
                If p.OpenRecordByPackNumber(packNumber).Result = IMethodResult.MethodResultStatus.Success Then
                    ' This check happens inside the loop, so rows processed before the first
                    ' duplicate keep their changes when the method returns an Exception result.
                    If duplicatePickerId <= 0 Then Throw New Exception("Duplicate pack record found. Please set the duplicate picker in application settings to continue.")
                    Dim pk As New Picker(sysArgs, tran)
                    ' Asks for one number for a single picker, then takes the first value of the
                    ' first generated entry.
                    Dim newPackNumber = pk.GenerateFieldPackNumbers(New List(Of Object)({duplicatePickerId}), 1).ToList()(0)(0)
                    pr.Item(DISPLAY_FIELDNAME) = newPackNumber
                    pr.Item("PickerId") = duplicatePickerId
                    'create duplicate pack record
                    Dim dp As New DuplicatePack(sysArgs, tran)
                    dp.AddNew()
                    dp.OriginalPackNumber = packNumber
                    dp.OriginalPackHarvestDate = p.HarvestDate
                    dp.DuplicatePackNumber = newPackNumber
                    ' The receipted date stands in as the duplicate's harvest date; the original
                    ' keeps the harvest date of the existing pack.
                    dp.DuplicatePackHarvestDate = receiptedDate
                    dp.OriginalPickerId = p.PickerId
                    Dim mr = dp.SaveRecord
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(String.Format("Error creating duplicate pack record. {0}", mr.ErrorMessage))
                    mr = Nothing
                Else
                    ' Empty pack numbers get -1 and skip the payroll lookup, which would otherwise
                    ' fail in Substring.
                    If packNumber = "" Then
                        pr.Item("PickerId") = -1
                        Continue For
                    End If
                    Dim pk As New Picker(sysArgs, tran)
                    ' The payroll code is the payrollCodeLength characters that start at index 2.
                    ' For example, with a length of 4, "AB1234X" gives "1234". A number shorter
                    ' than 2 + length throws, and the whole call returns an Exception result.
                    If pk.OpenRecordByPayrollCode(packNumber.Substring(2, payrollCodeLength)).Result = IMethodResult.MethodResultStatus.Success Then
                        pr.Item("PickerId") = CInt(pk.ID)
                    Else
                        ' An unmatched payroll code leaves the row with PickerId -1.
                        pr.Item("PickerId") = -1
                    End If
                    pk = Nothing
                End If
                p = Nothing
            Next
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Created lazily and kept in sync with PackedOrderLineId on every read. When the cached ID
    ''' already matches, there is no database read. When the id is -1, the cache is reset to a blank
    ''' record with AddNew. Otherwise the cache is reopened from the database.
    ''' </summary>
    ReadOnly Property PackedOrderLine As OrderLine
        Get
            If _packedOrderLine Is Nothing Then
                _packedOrderLine = New OrderLine(mSysArgs, mDbTransaction)
                _packedOrderLine.AddNew()
            End If
            With _packedOrderLine
                If CInt(.ID) <> PackedOrderLineId Then
                    If PackedOrderLineId = -1 Then
                        .AddNew()
                    Else
                        Dim iMr = .OpenRecord(PackedOrderLineId)
                        If iMr.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Clearing the cache before throwing makes the next read start again
                            ' from a fresh OrderLine instead of reusing a half-opened one.
                            _packedOrderLine = Nothing
                            Throw New ApplicationException(String.Format("Unable to open {0} record. {1}", .ClassNameAsWords, iMr.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return _packedOrderLine
        End Get
    End Property

    ''' <summary>
    ''' Units in the pack: a box pack holds its unit count in Weight (see CopyPack).
    ''' </summary>
    ReadOnly Property Quantity As Decimal
        Get
            Return Weight
        End Get
    End Property

    ''' <summary>
    ''' Price per unit of the order line the pack was packed to, 0 when there is none.
    ''' </summary>
    ReadOnly Property Price As Decimal
        Get
            ' Each read goes through PackedOrderLine, so it can open an order line record from the
            ' database.
            Return PackedOrderLine.PricePerUnit
        End Get
    End Property

    ''' <summary>
    ''' The pack type of the pack's product.
    ''' </summary>
    ReadOnly Property PackagingTypeId As Integer
        Get
            Return Product.PackTypeId
        End Get
    End Property


    ''' <summary>
    ''' Returns this pack's TransPack rows for the given transaction types, joined to their pallets,
    ''' keeping only the rows at the earliest TransactionDate. For times T1 &lt; T2, rows at T1, T2
    ''' and T1 give both T1 rows. No matching rows makes Min throw, and the exception reaches the
    ''' caller.
    ''' </summary>
    Public Function GetSourcePalletFromTransactions(ByVal transtypeIds As List(Of Integer)) As DataTable
        Dim sql As String
        ' The type ids are joined into the SQL text as a comma list, while the pack id is passed
        ' as a parameter. An empty list leaves the IN list empty, and the database rejects that.
        sql = String.Format(("SELECT TransPack.PackId, TransPack.PackNumber, TransPack.PalletID, Pallet.PalletNumber, TransactionDate, Pallet.PalletStatusId, Pallet.PalletTypeId
FROM TransPack INNER JOIN
Pallet ON Pallet.PalletID = TransPack.PalletID INNER JOIN
TransHeader ON TransPack.TransHeaderID = TransHeader.TransHeaderId
WHERE(TransHeader.TransTypeId IN ({0}))
AND (TransPack.PackID = @PackID)"), String.Join(",", transtypeIds))
        ' The query runs inside this object's mDbTransaction.
        Dim db As Database = CType(mSysArgs, SystemArguments).Db
        Try
            Dim dt As DataTable
            Dim cmd As Common.DbCommand
            cmd = db.GetSqlStringCommand(sql)
            db.AddInParameter(cmd, "PackID", DbType.Int32, CInt(ID))
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)

            'Find the earliest date and select that row only
            Dim earliestDate = dt.AsEnumerable().Min(Function(dr) CDate(dr("TransactionDate")))
            Return dt.AsEnumerable().Where(Function(dr) CDate(dr("TransactionDate")) = earliestDate).CopyToDataTable()
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Finds PackPalletise transactions that put this pack on a pallet other than palletId and
    ''' keeps the rows at the latest TransactionDate. If no rows are found, Max throws and the
    ''' exception reaches the caller.
    ''' </summary>
    Public Function GetPreviousPalletFromTransactions(ByVal palletId As Integer) As DataTable
        Dim sql As String
        sql = "SELECT TransPack.PackId, TransPack.PackNumber, TransPack.PalletID, Pallet.PalletNumber, TransactionDate, Pallet.PalletStatusId FROM TransPack INNER JOIN Pallet ON Pallet.PalletID = TransPack.PalletID INNER JOIN TransHeader ON TransPack.TransHeaderID = TransHeader.TransHeaderId WHERE (TransHeader.TransTypeId = @TransTypeID) AND (TransPack.PackID = @PackID) AND (TransPack.PalletId <> @PalletID)"
        Dim db As Database = CType(mSysArgs, SystemArguments).Db
        Try
            Dim dt As DataTable
            Dim cmd As Common.DbCommand
            cmd = db.GetSqlStringCommand(sql)
            db.AddInParameter(cmd, "TransTypeID", DbType.Int32, TransType.TransTypeIndex.PackPalletise)
            db.AddInParameter(cmd, "PackID", DbType.Int32, CInt(ID))
            db.AddInParameter(cmd, "PalletID", DbType.Int32, palletId)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            'Find the latest date and select that row only
            Dim latestDate = dt.AsEnumerable().Max(Function(dr) CDate(dr("TransactionDate")))
            Return dt.AsEnumerable().Where(Function(dr) CDate(dr("TransactionDate")) = latestDate).CopyToDataTable()
        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Returns an empty list both when nothing matches and when any error occurs, so callers cannot
    ''' tell the two apart.
    ''' </summary>
    Public Function GetPackIds(ByVal filterArgs As FilterArguments) As List(Of Integer)
        Try
            Dim dt As DataTable
            Dim packIds As New List(Of Integer)
            Dim sql = "SELECT PackID FROM Pack"
            Using cmd = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql)
                dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                ' NzInt reads PackID from each row; nulls are handled by NzInt.
                packIds = dt.AsEnumerable.Select(Function(row) row.NzInt("PackID")).ToList
            End If
            Return packIds
        Catch ex As Exception
            Return New List(Of Integer)
        End Try
    End Function

    ''' <summary>
    ''' Reads the supplier flag straight from the database through Planting, SupplierModule and
    ''' Supplier, instead of navigating loaded objects as SupplierAllowsPackQuality does. Returns
    ''' False when no row is found.
    ''' </summary>
    Public Function GetInternalPackQuality() As Boolean
        Dim sql As String
        sql = "SELECT Supplier.InternalPackQuality FROM Planting INNER JOIN SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId INNER JOIN Supplier ON SupplierModule.SupplierId = Supplier.SupplierId WHERE PlantingId = @PlantingId"
        Dim db As Database = CType(mSysArgs, SystemArguments).Db
        Try
            Dim cmd As Common.DbCommand
            cmd = db.GetSqlStringCommand(sql)
            db.AddInParameter(cmd, "PlantingId", DbType.Object, PlantingId)
            Return ExecuteScalar(Of Boolean)(mSysArgs, mDbTransaction, cmd, False)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the pallet's status as its integer value, with Undefined when the pallet row is not
    ''' found.
    ''' </summary>
    Public Function GetPalletStatus() As Integer
        Dim sql As String
        sql = "SELECT PalletStatusId FROM Pallet WHERE PalletId = @PalletId"
        Dim db As Database = CType(mSysArgs, SystemArguments).Db
        Try
            Dim cmd As Common.DbCommand
            cmd = db.GetSqlStringCommand(sql)
            db.AddInParameter(cmd, "PalletId", DbType.Int32, PalletId)
            Return ExecuteScalar(Of PalletStatus.PalletStatusIndex)(mSysArgs, mDbTransaction, cmd, PalletStatus.PalletStatusIndex.Undefined)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the pallet recorded on the pack's PackUnPalletise transaction, or -1 when there is
    ''' none. The query has no ORDER BY, so when there are several such transactions, which row
    ''' ExecuteScalar reads is up to the database.
    ''' </summary>
    Friend Function GetOriginalPalletIdForTippedPack(ByVal packid As Integer) As Integer
        Dim sql As String
        sql = "SELECT TransPack.PalletId FROM TransHeader INNER JOIN TransPack ON TransHeader.TransHeaderId = TransPack.TransHeaderID INNER JOIN TransType ON TransHeader.TransTypeId = TransType.TransTypeId WHERE (TransPack.PackId = @PackId) AND (Transheader.TransTypeId = @TransTypeId)"
        Dim db As Database = CType(mSysArgs, SystemArguments).Db
        Try
            Dim cmd As Common.DbCommand
            cmd = db.GetSqlStringCommand(sql)
            db.AddInParameter(cmd, "PackId", DbType.Int32, packid)
            db.AddInParameter(cmd, "TransTypeId", DbType.Int32, TransType.TransTypeIndex.PackUnPalletise)
            Return ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, -1)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Only a tipped pack can be untipped. Object events are cached from the start, and the cache
    ''' is committed only after the database commit, so a failure returns an Exception result
    ''' without committing the cached events. The PackUnTip transaction copies the pack's fields and
    ''' points it back at its pallet from before tipping.
    ''' </summary>
    Public Function UntipPackFromPackrun(ByVal packid As Integer) As IMethodResult
        Try
            mSysArgs.ObjectEvents.CacheStart()
            Dim DbConnection = mSysArgs.Db.CreateConnection
            Using DbConnection
                Dim dbTransaction As Common.DbTransaction = Nothing
                DbConnection.Open()
                dbTransaction = DbConnection.BeginTransaction
                Dim transMngr As New TransactionManager(mSysArgs, dbTransaction)
                Dim th = transMngr.CreateTransHeader(TransType.TransTypeIndex.PackUnTip, "")
                Dim pck As New Pack(mSysArgs, dbTransaction)
                pck.OpenRecord(packid)
                ' The status check runs after OpenRecord, whose result is not checked here.
                If pck.PackStatusId <> PackStatus.PackStatusIndex.Tipped Then Throw New Exception(String.Format("Pack {0} on pallet {1} must be tipped to be untipped.", pck.LookupField, pck.Pallet.LookupField))
                With th.CreateTransPack
                    .PackId = pck.ID
                    .LookupField = pck.LookupField
                    .PackedOnDate = pck.PackedOnDate
                    .BestBeforeDate = pck.BestBeforeDate
                    ' Unknown tells transaction processing not to change the status, as the inline
                    ' note says.
                    .PackStatusId = PackStatus.PackStatusIndex.Unknown 'Status will not be changed on reversal
                    .ProductId = pck.ProductId
                    .PackJobId = pck.PackJobId
                    .PlantingId = pck.PlantingId
                    ' This lookup runs on this object's mDbTransaction, not the new dbTransaction
                    ' opened above.
                    .PalletId = GetOriginalPalletIdForTippedPack(pck.ID)
                    .PackrunId = -1 'No longer relevant
                    .PackedOrderLineId = pck.PackedOrderLineId
                    .ReasonForLossId = pck.ReasonForLossId
                    .WriteOffValue = pck.WriteOffValue
                    .Reprint = pck.Reprint
                    .Contract = pck.Contract
                    .FacilityId = pck.FacilityId
                    .Weight = pck.Weight
                    .BatchId = pck.BatchId
                    .DisplayUntilDate = pck.DisplayUntilDate
                End With
                If th IsNot Nothing Then
                    Dim tmpo = New TransactionManagerProcessObjects(mSysArgs, dbTransaction, th)
                    transMngr.Process(tmpo)
                End If
                dbTransaction.Commit()
            End Using
            ' Cached object events are committed only after the database transaction has
            ' committed.
            mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Sets Weight on every pack of the product in a single UPDATE, with a 120-second timeout. The
    ''' statement runs with no transaction, so it commits at once and writes no TransPack history.
    ''' </summary>
    Public Function BulkUpdatePackWeights(product As Integer, weight As Decimal, fromDate As DateTime, toDate As DateTime) As IMethodResult
        Dim args As New Pack.FilterArguments()
        args.ProductId = product

        ' When fromDate is EmptyDateValue, no date filter is added and every pack of the product
        ' is updated.
        If fromDate <> EmptyDateValue Then args.PackedOnDateRangeSet(fromDate, toDate)

        Try

            Dim sql = "UPDATE dbo.Pack SET Weight = @Weight"
            ' The WHERE clause comes from the filter arguments, and the new weight is added as a
            ' parameter.
            Using cmd = Data.CreateCommand(mSysArgs, Nothing, args, sql, "")
                CType(mSysArgs, SystemArguments).Db.AddInParameter(cmd, "Weight", DbType.Decimal, weight)
                cmd.CommandTimeout = 120
                Data.ExecuteNonQuery(mSysArgs, Nothing, cmd)
            End Using

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
    End Function

    ''' <summary>
    ''' Lists packs with the ids of their related records. The inner joins leave out any pack that
    ''' has no pallet, planting, pack job, packrun or full product links. The left join makes
    ''' InwardsReceiptId -1 for packs without a receipt. Any error returns Nothing.
    ''' </summary>
    Public Function GetApiKeyEnquiryData(ByVal args As IFilterArguments) As DataTable
        Try
            Dim table = "
SELECT
Pack.PackId,
Pallet.PalletNumber,
Pack.PackNumber,
Planting.PlantingId,
Product.ProductId,
ISNULL(InwardsReceiptPack.InwardsReceiptId, -1) AS InwardsReceiptId,
ProductSize.ProductSizeId,
Produce.ProduceId,
Variety.VarietyId,
SupplierModule.SupplierId,
PackJob.PackrunId,
Pack.ConcurTimeStamp,
Packrun.FacilityId,
Pack.BestBeforeDate
FROM
Product
INNER JOIN
Pack ON Product.ProductId = Pack.ProductID
INNER JOIN
Pallet ON Pack.PalletID = Pallet.PalletId
INNER JOIN
Planting ON Pack.PlantingID = Planting.PlantingId
INNER JOIN
SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId
INNER JOIN
Variety ON Product.VarietyId = Variety.VarietyId
INNER JOIN
Produce ON Product.ProduceId = Produce.ProduceId
INNER JOIN
ProductSize ON Product.ProductSizeId = ProductSize.ProductSizeId
INNER JOIN
PackJob ON Pack.PackJobID = PackJob.PackJobID 
INNER JOIN
Packrun ON Packjob.PackrunId = Packrun.PackrunId
LEFT OUTER JOIN
InwardsReceiptPack ON Pack.PackID = InwardsReceiptPack.PackId"

            ' The WHERE clause comes from the filters in args and is passed to FetchList with the
            ' fixed join text.
            Dim where = CreateWhereFromArrayList(args)
            Return FetchList(args, table, where, "", "")
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

#Region "Child classes"
    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Each setter records a filter on one Pack column with an operator that defaults to "=".
        ''' The list setters filter on the whole list at once.
        ''' </summary>
        Public WriteOnly Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackNumbers(Optional ByVal arithOperator As String = "=") As List(Of String)
            Set(ByVal value As List(Of String))
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackJobIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackJobID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PalletID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns "" when no pack number filter has been set.
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                ' Pack.TABLE_NAME is the same table that the setter writes to, so the getter reads
                ' back what the setter stored.
                Return GetFilterValue(Of List(Of Integer))(Pack.TABLE_NAME, "ProductID", New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProductID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PackedOnDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' Nothing becomes DateTime.MinValue here, and that is what is returned when no
                ' filter has been set.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "PackedOnDate", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "PackedOnDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to range on PackedOnDate; BulkUpdatePackWeights uses it to limit the update.
        ''' </summary>
        Public Sub PackedOnDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "PackedOnDate", fromDate, toDate)
        End Sub

        Public Property BestBeforeDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "BestBeforeDate", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "BestBeforeDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub BestBeforeDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "BestBeforeDate", fromDate, toDate)
        End Sub

        Public Property PackStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no status filter has been set.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackStatusID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackStatusID", DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class
#End Region

End Class
