' Extends the packrun business object with one cascade and a set of read-only queries. The
' cascade, ReActivateChildRecords, walks every dependent record type of a packrun and restores
' each one through the shared system arguments and database transaction. The queries read pallet,
' pack job and pack data for one packrun: the bins allocated to it and not yet tipped, its
' pack-out and supplier listings, and a comparison of proposed, allocated and tipped TCE totals.
' Some queries build their SQL inline and run it through the shared Torvovia data helpers. The
' others build it from generated filter-argument objects, which turn filter values into a WHERE
' clause and parameters.
Option Strict On
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.Runtime.CompilerServices
Imports DorleZa.RegistryWrappers
Imports DorleZa.DapperObjects
Imports DorleZa.Helpers
Imports DorleZa.TransactionWrappers

Partial Public Class Packrun
    Inherits Torvovia.Core.BaseBusinessClass


#Region " Business Logic "

    ''' <summary>
    ''' Restores the children of a packrun whose key is passed as value, which must convert to
    ''' Integer through CInt. Each child type is listed by packrun id, then each record is
    ''' reactivated one at a time. Every business object shares mSysArgs and mDbTransaction, so all
    ''' the restores run on the same transaction as the caller. Most lists are narrowed by
    ''' originalDeletedDate, which limits the restore to children matching the packrun's own
    ''' deletion date.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)
        Dim contractPackingInvoiceBo As New ContractPackingInvoice(mSysArgs, mDbTransaction)
        Dim contractPackingInvoiceList As List(Of ContractPackingInvoice) = contractPackingInvoiceBo.ListAsContractPackingInvoicesByPackrunId(CInt(value), originalDeletedDate)
        For Each item As ContractPackingInvoice In contractPackingInvoiceList
            item.ReActivateRecord(item.ID)
        Next

        Dim growerPaymentBo As New GrowerPayment(mSysArgs, mDbTransaction)
        Dim growerPaymentList As List(Of GrowerPayment) = growerPaymentBo.ListAsGrowerPaymentsByPackrunId(CInt(value), originalDeletedDate)
        For Each item As GrowerPayment In growerPaymentList
            item.ReActivateRecord(item.ID)
        Next

        ' PackrunDowntime comes from the Dapper layer, not the older business objects. Only the
        ' PackrunDowntimeId property is fetched, and the same business object reactivates each id
        ' instead of loading a full object per row.
        Dim packrunDowntimeBo As New DorleZa.DapperObjects.BusinessObjects.PackrunDowntime(mSysArgs, mDbTransaction)
        Dim packrunDowntimeList As IEnumerable(Of DorleZa.Models.DataModels.PackrunDowntimeModel) = packrunDowntimeBo.FetchListWithPropertiesByPackrunId({"PackrunDowntimeId"}, CInt(value), originalDeletedDate)
        Dim packrunDowntime As DorleZa.Models.DataModels.PackrunDowntimeModel
        For Each packrunDowntime In packrunDowntimeList
            packrunDowntimeBo.ReActivateRecord(packrunDowntime.PackrunDowntimeId)
        Next
        packrunDowntimeBo = Nothing

        Dim inwardsBinLineBo As New InwardsBinLine(mSysArgs, mDbTransaction)
        Dim inwardsBinLineList As List(Of InwardsBinLine) = inwardsBinLineBo.ListAsInwardsBinLinesByPackrunId(CInt(value), originalDeletedDate)
        For Each item As InwardsBinLine In inwardsBinLineList
            item.ReActivateRecord(item.ID)
        Next

        ' InwardsTrans is listed by packrun id alone, without originalDeletedDate, so any record
        ' the list call returns for this packrun is reactivated regardless of its deletion date.
        Dim inwardsTransBo As New InwardsTrans(mSysArgs, mDbTransaction)
        Dim inwardsTransList As List(Of InwardsTrans) = inwardsTransBo.ListAsInwardsTranssByPackrunId(CInt(value))
        For Each item As InwardsTrans In inwardsTransList
            item.ReActivateRecord(item.ID)
        Next

        Dim packJobBo As New PackJob(mSysArgs, mDbTransaction)
        Dim packJobList As List(Of PackJob) = packJobBo.ListAsPackJobsByPackrunId(CInt(value), originalDeletedDate)
        For Each item As PackJob In packJobList
            item.ReActivateRecord(item.ID)
        Next

        Dim packagingLineBo As New PackrunInvoicePackagingLine(mSysArgs, mDbTransaction)
        Dim packagingLineList As List(Of PackrunInvoicePackagingLine) = packagingLineBo.ListAsPackrunInvoicePackagingLinesByPackrunId(CInt(value), originalDeletedDate)
        For Each item As PackrunInvoicePackagingLine In packagingLineList
            item.ReActivateRecord(item.ID)
        Next

        Dim throughputLineBo As New PackrunInvoiceThroughputLine(mSysArgs, mDbTransaction)
        Dim throughputLineList As List(Of PackrunInvoiceThroughputLine) = throughputLineBo.ListAsPackrunInvoiceThroughputLinesByPackrunId(CInt(value), originalDeletedDate)
        For Each item As PackrunInvoiceThroughputLine In throughputLineList
            item.ReActivateRecord(item.ID)
        Next

        Dim labourUnitBo As New PackrunLabourUnit(mSysArgs, mDbTransaction)
        Dim labourUnitList As List(Of PackrunLabourUnit) = labourUnitBo.ListAsPackrunLabourUnitsByPackrunId(CInt(value), originalDeletedDate)
        For Each item As PackrunLabourUnit In labourUnitList
            item.ReActivateRecord(item.ID)
        Next

        Dim operationalCostBo As New PackrunOperationalCost(mSysArgs, mDbTransaction)
        Dim operationalCostList As List(Of PackrunOperationalCost) = operationalCostBo.ListAsPackrunOperationalCostsByPackrunId(CInt(value), originalDeletedDate)
        For Each item As PackrunOperationalCost In operationalCostList
            item.ReActivateRecord(item.ID)
        Next

        Dim materialUsageBo As New PackrunPackagingMaterialUsage(mSysArgs, mDbTransaction)
        Dim materialUsageList As List(Of PackrunPackagingMaterialUsage) = materialUsageBo.ListAsPackrunPackagingMaterialUsagesByPackrunId(CInt(value), originalDeletedDate)
        For Each item As PackrunPackagingMaterialUsage In materialUsageList
            item.ReActivateRecord(item.ID)
        Next

        Dim productRateBo As New PackrunProductRate(mSysArgs, mDbTransaction)
        Dim productRateList As List(Of PackrunProductRate) = productRateBo.ListAsPackrunProductRatesByPackrunId(CInt(value), originalDeletedDate)
        For Each item As PackrunProductRate In productRateList
            item.ReActivateRecord(item.ID)
        Next

        Dim qcLotBo As New PackrunQcLot(mSysArgs, mDbTransaction)
        Dim qcLotList As List(Of PackrunQcLot) = qcLotBo.ListAsPackrunQcLotsByPackrunId(CInt(value), originalDeletedDate)
        For Each item As PackrunQcLot In qcLotList
            item.ReActivateRecord(item.ID)
        Next

        Dim summaryBo As New PackrunSummary(mSysArgs, mDbTransaction)
        Dim summaryList As List(Of PackrunSummary) = summaryBo.ListAsPackrunSummarysByPackrunId(CInt(value), originalDeletedDate)
        For Each item As PackrunSummary In summaryList
            item.ReActivateRecord(item.ID)
        Next

        Dim packrunToGraderBo As New PackrunToGrader(mSysArgs, mDbTransaction)
        Dim packrunToGraderList As List(Of PackrunToGrader) = packrunToGraderBo.ListAsPackrunToGradersByPackrunId(CInt(value), originalDeletedDate)
        For Each item As PackrunToGrader In packrunToGraderList
            item.ReActivateRecord(item.ID)
        Next

        Dim chargeTypeBo As New PackrunToPackrunChargeType(mSysArgs, mDbTransaction)
        Dim chargeTypeList As List(Of PackrunToPackrunChargeType) = chargeTypeBo.ListAsPackrunToPackrunChargeTypesByPackrunId(CInt(value), originalDeletedDate)
        For Each item As PackrunToPackrunChargeType In chargeTypeList
            item.ReActivateRecord(item.ID)
        Next

        Dim transferRateBo As New PackrunTransferRate(mSysArgs, mDbTransaction)
        Dim transferRateList As List(Of PackrunTransferRate) = transferRateBo.ListAsPackrunTransferRatesByPackrunId(CInt(value), originalDeletedDate)
        For Each item As PackrunTransferRate In transferRateList
            item.ReActivateRecord(item.ID)
        Next

        Dim paymentInvoiceBo As New PaymentInvoice(mSysArgs, mDbTransaction)
        Dim paymentInvoiceList As List(Of PaymentInvoice) = paymentInvoiceBo.ListAsPaymentInvoicesByPackrunId(CInt(value), originalDeletedDate)
        For Each item As PaymentInvoice In paymentInvoiceList
            item.ReActivateRecord(item.ID)
        Next

        ' TransPack is also listed without originalDeletedDate, the same as InwardsTrans.
        Dim transPackBo As New TransPack(mSysArgs, mDbTransaction)
        Dim transPackList As List(Of TransPack) = transPackBo.ListAsTransPacksByPackrunId(CInt(value))
        For Each item As TransPack In transPackList
            item.ReActivateRecord(item.ID)
        Next
    End Sub

#End Region

#Region " Data Access "

    ''' <summary>
    ''' Returns the PalletNumber of one pallet that has the AllocatedPackrun status and is allocated
    ''' to packrunId. String.Empty is passed as the helper's fallback value. The query has no ORDER
    ''' BY, so when several pallets match, which one TOP (1) picks is up to the database.
    ''' </summary>
    Public Function GetNextAllocatedBinForTipping(packrunId As Integer) As String
        Dim result As String
        Dim sql As String = "SELECT TOP (1) PalletNumber" & vbCrLf &
            "FROM Pallet" & vbCrLf &
            "WHERE (PalletStatusId = @PalletStatusId)" & vbCrLf &
            "AND (AllocatedPackrunId = @PackrunId)"
        ' DirectCast throws InvalidCastException if mSysArgs is not a
        ' Torvovia.Core.SystemArguments, because the Db property exists only on that type.
        Dim db As Database = DirectCast(mSysArgs, Torvovia.Core.SystemArguments).Db
        Try
            Dim cmd As DbCommand = db.GetSqlStringCommand(sql)
            db.AddInParameter(cmd, "PalletStatusId", DbType.Int32, PalletStatus.PalletStatusIndex.AllocatedPackrun)
            db.AddInParameter(cmd, "PackrunId", DbType.Int32, packrunId)
            result = Torvovia.Core.Data.ExecuteScalar(Of String)(mSysArgs, mDbTransaction, cmd, String.Empty)
        Catch ex As Exception
            Throw ex
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Collects the PalletId of every pallet with the AllocatedPackrun status that is allocated to
    ''' packrunId. The result is an empty list, not Nothing, when no pallet matches. The WHERE
    ''' clause filters only on status and allocation and does not read the TippedPackrunId column.
    ''' </summary>
    Public Function GetUnTippedAllocatedBins(packrunId As Integer) As List(Of Integer)
        Dim result As List(Of Integer)
        Dim palletIds As New List(Of Integer)
        Dim sql As String = "SELECT PalletId" & vbCrLf &
            "FROM Pallet" & vbCrLf &
            "WHERE (PalletStatusId = @PalletStatusId)" & vbCrLf &
            "AND (AllocatedPackrunId = @PackrunId)"
        Dim db As Database = DirectCast(mSysArgs, Torvovia.Core.SystemArguments).Db
        Try
            Dim cmd As DbCommand = db.GetSqlStringCommand(sql)
            db.AddInParameter(cmd, "PalletStatusId", DbType.Int32, PalletStatus.PalletStatusIndex.AllocatedPackrun)
            db.AddInParameter(cmd, "PackrunId", DbType.Int32, packrunId)
            db.AddInParameter(cmd, "TippedPackrunId", DbType.Int32, -1)
            Using reader As DbDataReader = Torvovia.Core.Data.ExecuteReader(mSysArgs, mDbTransaction, cmd)
                With reader
                    While .Read()
                        ' GetOrdinal looks up the column by name on each row. GetInt32 requires
                        ' PalletId to be a non-null int column.
                        palletIds.Add(.GetInt32(.GetOrdinal("PalletId")))
                    End While
                End With
            End Using
            result = palletIds
        Catch ex As Exception
            Throw ex
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Like GetNextAllocatedBinForTipping, but returns up to quantity pallet numbers. For example,
    ''' quantity 3 with five matching pallets yields three numbers, and with two matching pallets
    ''' yields two. Without an ORDER BY, which rows are returned is not fixed.
    ''' </summary>
    Public Function GetNextAllocatedBinsForTipping(packrunId As Integer, quantity As Integer) As List(Of String)
        Dim result As List(Of String)
        Dim palletNumbers As New List(Of String)
        ' SQL Server accepts a parameter inside TOP only when it is wrapped in parentheses, as
        ' here. Removing them breaks the statement.
        Dim sql As String = "SELECT TOP (@quantity) PalletNumber" & vbCrLf &
            "FROM Pallet" & vbCrLf &
            "WHERE (PalletStatusId = @PalletStatusId)" & vbCrLf &
            "AND (AllocatedPackrunId = @PackrunId)"
        Dim db As Database = DirectCast(mSysArgs, Torvovia.Core.SystemArguments).Db
        Try
            Dim cmd As DbCommand = db.GetSqlStringCommand(sql)
            db.AddInParameter(cmd, "PalletStatusId", DbType.Int32, PalletStatus.PalletStatusIndex.AllocatedPackrun)
            db.AddInParameter(cmd, "PackrunId", DbType.Int32, packrunId)
            db.AddInParameter(cmd, "quantity", DbType.Int32, quantity)
            Using reader As DbDataReader = Torvovia.Core.Data.ExecuteReader(mSysArgs, mDbTransaction, cmd)
                With reader
                    While .Read()
                        palletNumbers.Add(.GetString(.GetOrdinal("PalletNumber")))
                    End While
                End With
            End Using
            result = palletNumbers
        Catch ex As Exception
            Throw ex
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Lists the packruns for a supplier from vw_PackrunsBySupplier as PackrunId, Grader Code and
    ''' Packrun Code. Omitted dates default to DateTime.MinValue, which the method reads as "no date
    ''' filter". The deletedDate argument is not read by this method.
    ''' </summary>
    Public Function ListAsDatatableBySupplierId(value As Integer, deletedDate As DateTime, completedOnly As Boolean, Optional startDate As DateTime = Nothing, Optional endDate As DateTime = Nothing) As DataTable
        Dim result As DataTable
        Dim filterArgs As New vw_PackrunsBySupplier.FilterArguments
        filterArgs.SupplierId("=") = value
        ' The date range is applied only when both dates are supplied. For example, a start date
        ' with no end date leaves the range unfiltered.
        If startDate <> DateTime.MinValue And endDate <> DateTime.MinValue Then
            filterArgs.StartDateTimeRangeSet(startDate, endDate)
            ' completedOnly is checked only inside the date branch. A call with completedOnly True
            ' but no dates returns packruns of every status, not only those with status id 2.
            If completedOnly Then
                filterArgs.PackrunStatusId("=") = 2
            End If
        End If
        Dim sqlSelect, sqlOrderBy, sqlGroupBy, sqlWhere As String
        ' The only supported OptionalStringArgument is the empty string, which selects the default
        ' column list and LIST_SQL_ORDER_BY. Any other value throws, so a new projection needs its
        ' own Case here.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlSelect = "SELECT PackrunId, GraderCode As [Grader Code], PackrunCode As [Packrun Code] FROM [dbo].[vw_PackrunsBySupplier]"
                sqlOrderBy = LIST_SQL_ORDER_BY
                sqlGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text comes from the filter values set above. CreateCommand receives filterArgs
        ' as well as that text, so it can bind the matching parameters.
        sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
            result = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Returns the PackrunId, Weight, Units and ProductID rows from vw_PackrunPackedProduct for the
    ''' packrun id in value. The result has no ordering and no grouping, and it uses the same
    ''' single-case OptionalStringArgument switch as the supplier listing.
    ''' </summary>
    Public Function PackoutDataAsDatatable(value As Integer) As DataTable
        Dim result As DataTable
        Dim filterArgs As New vw_PackrunPackedProduct.FilterArguments
        filterArgs.PackrunId("=") = value
        Dim sqlSelect, sqlOrderBy, sqlGroupBy, sqlWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlSelect = "SELECT PackrunId, Weight, Units, ProductID FROM [dbo].[vw_PackrunPackedProduct]"
                sqlOrderBy = ""
                sqlGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
            result = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Returns a table with at most one row for packrunId, comparing proposed TCE totals with the
    ''' TCE already on allocated or tipped pallets. The packrun's pack jobs drive the row, so a
    ''' packrun with no pack jobs returns an empty table rather than a row of zeros.
    ''' </summary>
    Public Function GetAssignedProductRatio(packrunId As Integer) As DataTable
        ' The first CTE builds a proposed TCE figure per pack job. A job with no packs uses
        ' RequiredPallets × UnitsPerPallet × TCE. A job with packs uses its pack count × TCE. For
        ' example, a job with no packs, 2 pallets of 50 units and TCE 1.5 gives 150. A job with 40
        ' packs and TCE 1 gives 40, so ProposedTotals is 190. The nested join syntax joins Pallet
        ' to Packrun first, then attaches Pack through PalletID. The allocated CTE keeps only
        ' pallets with TippedPackrunId <= 0, so no pallet is counted in both the allocated and
        ' tipped sums. ISNULL turns a missing side into 0, and the combined figure is returned
        ' under the name TippedTces.
        Dim sql As String = vbCrLf &
            "WITH cte_ProposedTotals AS (" & vbCrLf &
            "SELECT" & vbCrLf &
            "SUM(ProposedTotals) AS ProposedTotals," & vbCrLf &
            "PackrunId" & vbCrLf &
            "FROM" & vbCrLf &
            "(" & vbCrLf &
            "SELECT" & vbCrLf &
            "CASE" & vbCrLf &
            "(" & vbCrLf &
            "SELECT" & vbCrLf &
            "COUNT(PackId)" & vbCrLf &
            "FROM Pack" & vbCrLf &
            "WHERE Pack.PackjobId = PackJob.PackjobId" & vbCrLf &
            ")" & vbCrLf &
            "WHEN 0" & vbCrLf &
            "THEN SUM(PackJob.RequiredPallets * PackJob.UnitsPerPallet) * TCE" & vbCrLf &
            "ELSE" & vbCrLf &
            "(" & vbCrLf &
            "SELECT" & vbCrLf &
            "COUNT(PackId)" & vbCrLf &
            "FROM Pack" & vbCrLf &
            "WHERE Pack.PackjobId = PackJob.PackjobId" & vbCrLf &
            ") * TCE" & vbCrLf &
            "END AS ProposedTotals," & vbCrLf &
            "PackJob.PackJobID," & vbCrLf &
            "PackJob.PackrunID" & vbCrLf &
            "FROM" & vbCrLf &
            "PackJob" & vbCrLf &
            "INNER JOIN" & vbCrLf &
            "Product ON PackJob.ProductID = Product.ProductId" & vbCrLf &
            "WHERE" & vbCrLf &
            "Packjob.PackrunId = @PackrunId" & vbCrLf &
            "GROUP BY" & vbCrLf &
            "PackJob.PackJobID," & vbCrLf &
            "PackJob.PackrunID," & vbCrLf &
            "Product.TCE" & vbCrLf &
            ") v" & vbCrLf &
            "GROUP BY" & vbCrLf &
            "PackrunID" & vbCrLf &
            "), cte_TippedTotals AS (" & vbCrLf &
            "SELECT" & vbCrLf &
            "SUM(TCE) AS TippedTces," & vbCrLf &
            "Packrun.PackrunId" & vbCrLf &
            "FROM" & vbCrLf &
            "Pack" & vbCrLf &
            "INNER JOIN" & vbCrLf &
            "Product ON Pack.ProductID = Product.ProductId" & vbCrLf &
            "INNER JOIN" & vbCrLf &
            "Packrun" & vbCrLf &
            "INNER JOIN" & vbCrLf &
            "Pallet ON Packrun.PackrunId = Pallet.TippedPackrunId ON Pack.PalletID = Pallet.PalletId" & vbCrLf &
            "WHERE" & vbCrLf &
            "Packrun.PackrunID = @PackrunId" & vbCrLf &
            "GROUP BY" & vbCrLf &
            "Packrun.PackrunId" & vbCrLf &
            "), cte_AllocatedTotals AS (" & vbCrLf &
            "SELECT" & vbCrLf &
            "SUM(TCE) AS AllocatedTces," & vbCrLf &
            "Packrun.PackrunId" & vbCrLf &
            "FROM" & vbCrLf &
            "Pack" & vbCrLf &
            "INNER JOIN" & vbCrLf &
            "Product ON Pack.ProductID = Product.ProductId" & vbCrLf &
            "INNER JOIN" & vbCrLf &
            "Packrun" & vbCrLf &
            "INNER JOIN" & vbCrLf &
            "Pallet ON Packrun.PackrunId = Pallet.AllocatedPackrunId ON Pack.PalletID = Pallet.PalletId" & vbCrLf &
            "WHERE" & vbCrLf &
            "Packrun.PackrunID = @PackrunId AND" & vbCrLf &
            "Pallet.TippedPackrunId <= 0" & vbCrLf &
            "GROUP BY" & vbCrLf &
            "Packrun.PackrunId" & vbCrLf &
            ")" & vbCrLf &
            vbCrLf &
            "SELECT" & vbCrLf &
            "ISNULL(AllocatedTces,0) + ISNULL(TippedTces,0) AS TippedTces," & vbCrLf &
            "ProposedTotals," & vbCrLf &
            "cte_ProposedTotals.PackrunId" & vbCrLf &
            "FROM" & vbCrLf &
            "cte_ProposedTotals" & vbCrLf &
            "LEFT OUTER JOIN" & vbCrLf &
            "cte_AllocatedTotals ON cte_ProposedTotals.PackrunID = cte_AllocatedTotals.PackrunId" & vbCrLf &
            "LEFT OUTER JOIN" & vbCrLf &
            "cte_TippedTotals ON cte_ProposedTotals.PackrunId = cte_TippedTotals.PackrunId"
        Dim db As Database = DirectCast(mSysArgs, Torvovia.Core.SystemArguments).Db
        Dim result As DataTable
        Try
            Dim cmd As DbCommand = db.GetSqlStringCommand(sql)
            ' Both CTE filters and the pack-job filter read the single @PackrunId parameter. One
            ' AddInParameter call covers every use of it in the statement.
            db.AddInParameter(cmd, "PackrunId", DbType.Int32, packrunId)
            result = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        Catch ex As Exception
            Throw ex
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Reads this instance's own ID and OrderId rather than taking arguments, so the object must be
    ''' loaded first. It looks for packs from this packrun's pack jobs that were packed to order
    ''' lines of an order other than OrderId, with OrderLineId &gt; 0. The result is True when the
    ''' scalar returned is greater than zero, with 0 passed as the fallback value.
    ''' </summary>
    Private Function PackrunHasPacksForExistingOrder() As Boolean
        Dim result As Boolean
        ' The query groups by PackrunID and OrderID, so each row is a different foreign order. Its
        ' first selected column is PackrunID, and Qty is the pack count for that order.
        Dim sql As String = "SELECT PackJob.PackrunID, OrderLine.OrderID, COUNT(Pack.PackID) AS Qty FROM PackJob INNER JOIN Pack ON PackJob.PackJobID = Pack.PackJobID INNER JOIN OrderLine ON Pack.PackedOrderLineID = OrderLine.OrderLineID WHERE (PackJob.PackrunID = @PackrunId) AND (OrderLine.OrderID <> @OrderId) AND (OrderLine.OrderLineId > 0) GROUP BY PackJob.PackrunID, OrderLine.OrderID"
        Dim db As Database = DirectCast(mSysArgs, Torvovia.Core.SystemArguments).Db
        Try
            Dim cmd As DbCommand = db.GetSqlStringCommand(sql)
            ' CInt(ID) requires ID to convert to Integer. The base class holds ID, so this method
            ' works only on an instance that already has a key.
            db.AddInParameter(cmd, "PackrunId", DbType.Int32, CInt(ID))
            db.AddInParameter(cmd, "OrderId", DbType.Int32, OrderId)
            result = Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0) > 0
        Catch ex As Exception
            Throw ex
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Returns the highest ConcurTimeStamp across the whole Packrun table, not just this record, as
    ''' a byte array. Nothing is passed as the fallback value, for example when the table has no
    ''' rows.
    ''' </summary>
    Public Function GetMaxTimestamp() As Byte()
        Dim result As Byte()
        Dim sql As String = "SELECT MAX(ConcurTimeStamp) FROM Packrun"
        Dim db As Database = DirectCast(mSysArgs, Torvovia.Core.SystemArguments).Db
        Try
            Dim cmd As DbCommand = db.GetSqlStringCommand(sql)
            result = Torvovia.Core.Data.ExecuteScalar(Of Byte())(mSysArgs, mDbTransaction, cmd, Nothing)
        Catch ex As Exception
            Throw ex
        End Try
        Return result
    End Function

#End Region

End Class
