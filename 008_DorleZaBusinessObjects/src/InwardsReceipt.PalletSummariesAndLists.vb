' Part of the InwardsReceipt business class that restores soft-deleted child records and builds
' lists and summaries from receipt data. Reactivation walks a fixed series of related record types
' in turn, lists each type's records for the receipt, and reactivates every record found, all
' under the instance's mSysArgs and mDbTransaction. The summary methods pick one of two views,
' depending on whether only original pallets are wanted, and filter it by receipt id. The list and
' combo methods share one pattern: accept only an empty optional string argument, build a where
' clause from the filter arguments, then run the command through the Data helper. For the table
' list, web-service and Gnx clients skip the local SQL and are served by DalvaVanProvider.
Imports System.ComponentModel.Design
Imports System.Data.Common
Imports System.Data.DbType
Imports System.Data.SqlTypes
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces
Imports Torvovia.Core

Partial Public Class InwardsReceipt
    Inherits BaseBusinessClass
    Implements DorleZa.Interfaces.ICustomFileExportObject


#Region "Declarations"
    'Display field for user lists/drop-down boxes, etc. 

    'Basic Lists/Grids (i.e. no joins)


#End Region

    ''' <summary>
    ''' Reinstates all child items that were deleted at the same time
    ''' as the parent, indicated by the original DeletedDate.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="originalDeletedDate"></param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

        ' Each lookup object is built with the caller's system arguments and transaction, so the
        ' reactivations run in that same transaction. The variable is then reused as the For Each
        ' loop variable, which VB allows because it is already declared.
        Dim despatchProductSummaryRecord = New DespatchProductSummary(mSysArgs, mDbTransaction)
        ' If the list comes back empty, the loop below does nothing and the method moves on to the
        ' next child type.
        Dim despatchProductSummaryList = despatchProductSummaryRecord.ListAsDespatchProductSummarysByInwardsReceiptId(value, originalDeletedDate)

        For Each despatchProductSummaryRecord In despatchProductSummaryList
            despatchProductSummaryRecord.ReActivateRecord(despatchProductSummaryRecord.ID)
        Next

        Dim emptyContainerTransactionRecord = New EmptyContainerTransaction(mSysArgs, mDbTransaction)
        Dim emptyContainerTransactionList = emptyContainerTransactionRecord.ListAsEmptyContainerTransactionsByInwardsReceiptId(value, originalDeletedDate)

        For Each emptyContainerTransactionRecord In emptyContainerTransactionList
            emptyContainerTransactionRecord.ReActivateRecord(emptyContainerTransactionRecord.ID)
        Next

        Dim inwardsBinRecord = New InwardsBin(mSysArgs, mDbTransaction)
        Dim inwardsBinList = inwardsBinRecord.ListAsInwardsBinsByInwardsReceiptId(value, originalDeletedDate)

        For Each inwardsBinRecord In inwardsBinList
            inwardsBinRecord.ReActivateRecord(inwardsBinRecord.ID)
        Next

        Dim inwardsReceiptHandlingUnitSummaryRecord = New InwardsReceiptHandlingUnitSummary(mSysArgs, mDbTransaction)
        Dim inwardsReceiptHandlingUnitSummaryList = inwardsReceiptHandlingUnitSummaryRecord.ListAsInwardsReceiptHandlingUnitSummarysByInwardsReceiptId(value, originalDeletedDate)

        For Each inwardsReceiptHandlingUnitSummaryRecord In inwardsReceiptHandlingUnitSummaryList
            inwardsReceiptHandlingUnitSummaryRecord.ReActivateRecord(inwardsReceiptHandlingUnitSummaryRecord.ID)
        Next

        Dim inwardsReceiptPackRecord = New InwardsReceiptPack(mSysArgs, mDbTransaction)
        Dim inwardsReceiptPackList = inwardsReceiptPackRecord.ListAsInwardsReceiptPacksByInwardsReceiptId(value, originalDeletedDate)

        For Each inwardsReceiptPackRecord In inwardsReceiptPackList
            inwardsReceiptPackRecord.ReActivateRecord(inwardsReceiptPackRecord.ID)
        Next

        Dim inwardsReceiptPackagaingMaterialSummaryRecord = New InwardsReceiptPackagaingMaterialSummary(mSysArgs, mDbTransaction)
        Dim inwardsReceiptPackagaingMaterialSummaryList = inwardsReceiptPackagaingMaterialSummaryRecord.ListAsInwardsReceiptPackagaingMaterialSummarysByInwardsReceiptId(value, originalDeletedDate)

        For Each inwardsReceiptPackagaingMaterialSummaryRecord In inwardsReceiptPackagaingMaterialSummaryList
            inwardsReceiptPackagaingMaterialSummaryRecord.ReActivateRecord(inwardsReceiptPackagaingMaterialSummaryRecord.ID)
        Next

        Dim inwardsReceiptPalletRecord = New InwardsReceiptPallet(mSysArgs, mDbTransaction)
        Dim inwardsReceiptPalletList = inwardsReceiptPalletRecord.ListAsInwardsReceiptPalletsByInwardsReceiptId(value, originalDeletedDate)

        For Each inwardsReceiptPalletRecord In inwardsReceiptPalletList
            inwardsReceiptPalletRecord.ReActivateRecord(inwardsReceiptPalletRecord.ID)
        Next

        Dim inwardsReceiptPalletSummaryRecord = New InwardsReceiptPalletSummary(mSysArgs, mDbTransaction)
        Dim inwardsReceiptPalletSummaryList = inwardsReceiptPalletSummaryRecord.ListAsInwardsReceiptPalletSummarysByInwardsReceiptId(value, originalDeletedDate)

        For Each inwardsReceiptPalletSummaryRecord In inwardsReceiptPalletSummaryList
            inwardsReceiptPalletSummaryRecord.ReActivateRecord(inwardsReceiptPalletSummaryRecord.ID)
        Next
        ' InwardsTrans, TransPack and TransPallet are listed by receipt id alone, with no
        ' originalDeletedDate. For these three types, every record the list returns for the
        ' receipt is reactivated, whatever date it was deleted on.
        Dim inwardsTransRecord = New InwardsTrans(mSysArgs, mDbTransaction)
        Dim inwardsTransList = inwardsTransRecord.ListAsInwardsTranssByInwardsReceiptId(value)
        For Each inwardsTransRecord In inwardsTransList
            inwardsTransRecord.ReActivateRecord(inwardsTransRecord.ID)
        Next

        Dim offlineReceiptSyncStagingRecord = New OfflineReceiptSyncStaging(mSysArgs, mDbTransaction)
        Dim offlineReceiptSyncStagingList = offlineReceiptSyncStagingRecord.ListAsOfflineReceiptSyncStagingsByInwardsReceiptId(value, originalDeletedDate)

        For Each offlineReceiptSyncStagingRecord In offlineReceiptSyncStagingList
            offlineReceiptSyncStagingRecord.ReActivateRecord(offlineReceiptSyncStagingRecord.ID)
        Next

        Dim palletRecord = New Pallet(mSysArgs, mDbTransaction)
        Dim palletList = palletRecord.ListAsPalletsByInwardsReceiptId(value, originalDeletedDate)

        For Each palletRecord In palletList
            palletRecord.ReActivateRecord(palletRecord.ID)
        Next

        Dim paymentAccountPaymentLineRecord = New PaymentAccountPaymentLine(mSysArgs, mDbTransaction)
        Dim paymentAccountPaymentLineList = paymentAccountPaymentLineRecord.ListAsPaymentAccountPaymentLinesByInwardsReceiptId(value, originalDeletedDate)

        For Each paymentAccountPaymentLineRecord In paymentAccountPaymentLineList
            paymentAccountPaymentLineRecord.ReActivateRecord(paymentAccountPaymentLineRecord.ID)
        Next

        Dim paymentInvoiceLineRecord = New PaymentInvoiceLine(mSysArgs, mDbTransaction)
        Dim paymentInvoiceLineList = paymentInvoiceLineRecord.ListAsPaymentInvoiceLinesByInwardsReceiptId(value, originalDeletedDate)

        For Each paymentInvoiceLineRecord In paymentInvoiceLineList
            paymentInvoiceLineRecord.ReActivateRecord(paymentInvoiceLineRecord.ID)
        Next

        Dim purchaseOrderRecord = New PurchaseOrder(mSysArgs, mDbTransaction)
        Dim purchaseOrderList = purchaseOrderRecord.ListAsPurchaseOrdersByInwardsReceiptId(value, originalDeletedDate)

        For Each purchaseOrderRecord In purchaseOrderList
            purchaseOrderRecord.ReActivateRecord(purchaseOrderRecord.ID)
        Next

        Dim shippingContainerRecord = New ShippingContainer(mSysArgs, mDbTransaction)
        Dim shippingContainerList = shippingContainerRecord.ListAsShippingContainersByInwardsReceiptId(value, originalDeletedDate)

        For Each shippingContainerRecord In shippingContainerList
            shippingContainerRecord.ReActivateRecord(shippingContainerRecord.ID)
        Next

        Dim transPackRecord = New TransPack(mSysArgs, mDbTransaction)
        Dim transPackList = transPackRecord.ListAsTransPacksByInwardsReceiptId(value)

        For Each transPackRecord In transPackList
            transPackRecord.ReActivateRecord(transPackRecord.ID)
        Next

        Dim transPalletRecord = New TransPallet(mSysArgs, mDbTransaction)
        Dim transPalletList = transPalletRecord.ListAsTransPalletsByInwardsReceiptId(value)

        For Each transPalletRecord In transPalletList
            transPalletRecord.ReActivateRecord(transPalletRecord.ID)
        Next

    End Sub

    ''' <summary>
    ''' Returns PalletId and PalletNumber for pallets linked to the receipt through
    ''' InwardsReceiptPallet whose SourcePalletID is -1 and whose DeletedDate matches the empty-date
    ''' constant.
    ''' </summary>
    Public Overloads Function OriginalReceiptPallets(receiptId As Integer) As DataTable
        Dim sql As String = "SELECT Pallet.PalletId, Pallet.PalletNumber" &
                            " FROM Pallet INNER JOIN InwardsReceiptPallet" &
                            " ON Pallet.PalletID = InwardsReceiptPallet.PalletID" &
                            " WHERE InwardsReceiptPallet.InwardsReceiptId = @ReceiptID" &
                            " AND SourcePalletID = -1" &
                            " AND Pallet.DeletedDate = @DeletedDate"


        Dim db As Database = CType(mSysArgs, SystemArguments).Db
        Try
            Dim cmd As DbCommand = db.GetSqlStringCommand(sql)
            db.AddInParameter(cmd, "ReceiptId", DbType.Int32, receiptId)
            ' Rows not yet deleted are matched by comparing DeletedDate with
            ' Constants.EmptyDateValue, so the filter is an equality test against that constant,
            ' not an IS NULL test.
            db.AddInParameter(cmd, "DeletedDate", DbType.Date, Constants.EmptyDateValue)


            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' originalsOnly chooses the source view: vw_ReceiptPalletSummaryOriginals when True,
    ''' vw_ReceiptPalletSummary otherwise. Both branches filter the view the same way, on
    ''' InwardsReceiptId equal to receiptId.
    ''' </summary>
    Public Overloads Function InwardReceiptPalletSummary(receiptId As Integer, originalsOnly As Boolean) As DataTable

        Dim result As DataTable

        If originalsOnly Then
            Dim filterArgs As New vw_ReceiptPalletSummaryOriginals.FilterArguments
            ' The indexer takes the comparison operator, so "=" turns this into an equality filter
            ' on the receipt id.
            filterArgs.InwardsReceiptId("=") = receiptId

            ' Nothing is passed where the other constructors in this class receive mDbTransaction.
            Dim palletSummaryData = New vw_ReceiptPalletSummaryOriginals(mSysArgs, Nothing)

            result = palletSummaryData.ListAsDataTable(filterArgs)
        Else
            Dim filterArgs As New vw_ReceiptPalletSummary.FilterArguments
            filterArgs.InwardsReceiptId("=") = receiptId

            Dim palletSummaryData = New vw_ReceiptPalletSummary(mSysArgs, Nothing)

            result = palletSummaryData.ListAsDataTable(filterArgs)
        End If

        Return result

    End Function

    ''' <summary>
    ''' Uses the same choice of view and the same receipt filter as InwardReceiptPalletSummary, but
    ''' fetches its rows through ListAsPlantingSummary instead of ListAsDataTable.
    ''' </summary>
    Public Overloads Function InwardReceiptPlantingSummary(receiptId As Integer, originalsOnly As Boolean) As DataTable

        Dim result As DataTable

        If originalsOnly Then
            Dim filterArgs As New vw_ReceiptPalletSummaryOriginals.FilterArguments
            filterArgs.InwardsReceiptId("=") = receiptId

            Dim plantingSummaryData = New vw_ReceiptPalletSummaryOriginals(mSysArgs, Nothing)

            result = plantingSummaryData.ListAsPlantingSummary(filterArgs)
        Else
            Dim filterArgs As New vw_ReceiptPalletSummary.FilterArguments
            filterArgs.InwardsReceiptId("=") = receiptId

            Dim plantingSummaryData = New vw_ReceiptPalletSummary(mSysArgs, Nothing)

            result = plantingSummaryData.ListAsPlantingSummary(filterArgs)
        End If

        Return result

    End Function

    ''' <summary>
    ''' Public entry point. It passes a new FilterArguments instance to the private overload.
    ''' </summary>
    Public Overloads Function InwardsReceipts() As IQueryable(Of InwardsReceipt)

        Return InwardsReceipts(New FilterArguments)

    End Function
    ''' <summary>
    ''' Reads the InwardsReceipt columns through Data.CreateCommand and opens a new InwardsReceipt
    ''' object for each returned row. Each object carries the same system arguments and transaction
    ''' as this instance.
    ''' </summary>
    Private Overloads Function InwardsReceipts(filterArgs As IFilterArguments) As IQueryable(Of InwardsReceipt)

        Dim allInwardsReceipts As New List(Of InwardsReceipt)
        Dim result As DataTable

        Dim sql As String = "SELECT  InwardsReceiptId, SupplierId, SourceFacilityId, InwardsReceiptNumber, DestinationFacilityId, Truck, InwardsReceiptTypeId, Driver, ReceiptedDate, DeletedDate, CreatedDateTime, ConcurTimeStamp, ExternalLoadNumber, ExternalLoadRef, ImportedFromFile, ImportFileName, ChargeableFreight, EdiExported, DestinationPort, ETA, TransportCompanyId, PickGangId, TransportCost, Comment, InwardsReceiptStatusId, ShipmentId, HarvestDate, LotNumber, MasterPurchaseOrderID, Liquidated, LiquidatedDate, IntendedRunTypeId, PickTypeId FROM [dbo].[InwardsReceipt]"
        ' The order-by is empty, so the rows come back in no guaranteed order.
        Dim orderBy As String = String.Empty

        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            result = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row As DataRow In result.Rows
            Dim receipt As New InwardsReceipt(mSysArgs, mDbTransaction)
            receipt.OpenRecordByDataRow(row)
            allInwardsReceipts.Add(receipt)
        Next


        ' The receipts are loaded into an array before being exposed as IQueryable. Any LINQ
        ' applied by the caller therefore runs in memory over the loaded objects, not as SQL.
        Return allInwardsReceipts.ToArray.AsQueryable

    End Function
    ''' <summary>
    ''' Convenience overload that passes a new FilterArguments instance to the filtered version
    ''' below.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    Overrides Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        Dim listSql As String
        Dim listSqlOrderBy As String
        Dim groupBy As String

        ' The client type is checked before anything else. For web-service and Gnx clients, the
        ' filter arguments are passed straight to the provider.
        Select Case mSysArgs.ClientType
            ' Web-service and Gnx clients go through DalvaVanProvider, and the local SQL below
            ' is never built for them.
            Case ISystemArguments.ClientTypeIndex.XmlWebService, ISystemArguments.ClientTypeIndex.GnxImplementation
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                ' The only supported case is an empty OptionalStringArgument. Any other value
                ' throws NotImplementedException before a command is built.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        ' No optional arguments for this table - just use/amend basic list sql
                        listSql = LIST_SQL
                        ' LIST_SQL_ORDER_BY sets the sort, and groupBy stays empty because the
                        ' basic list has no aggregation.
                        listSqlOrderBy = LIST_SQL_ORDER_BY
                        groupBy = ""

                    Case Else
                        Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")

                End Select
        End Select

        ' Build Where section and add to select
        Dim whereClause As String = Data.CreateWhereFromArrayList(filterArgs)

        ' The command joins the base SQL, the generated where clause, the sort and the grouping,
        ' and is disposed once the table has been read.
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSql, whereClause, listSqlOrderBy, groupBy)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Populate a combo-box with a Collection object
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        ' Returns an ID column and a Number column, sorted by InwardsReceiptNumber ascending, for
        ' binding to a combo box.
        Dim sql As String
        Dim sqlOrderBy As String
        Dim groupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBy = ""
                ' This empty sort is replaced a few lines below. The final sort is always by
                ' InwardsReceiptNumber ascending.
                sqlOrderBy = ""
                ' No optional arguments for this table - just use/amend basic list sql
                sql = "SELECT  [dbo].[InwardsReceipt].InwardsReceiptId As [ID], [dbo].[InwardsReceipt].InwardsReceiptNumber AS [Number] FROM [dbo].[InwardsReceipt]"
                sqlOrderBy = " ORDER BY [dbo].[InwardsReceipt].InwardsReceiptNumber ASC"

            Case Else
                ' As with ListAsDataTable, any non-empty optional argument throws
                ' NotImplementedException.
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select

        ' Build Where section and add to select
        Dim whereClause As String = Data.CreateWhereFromArrayList(filterArgs)

        ' The query pieces are handed to the base overload, which builds and runs the combo query.
        Return Me.FetchListForComboControl(filterArgs, sql, whereClause, sqlOrderBy, groupBy)

    End Function

    ''' <summary>
    ''' Test uniqueness of the DISPLAY Field.
    ''' </summary>
    ''' <param name="datTable"></param>
    ''' <param name="row"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

        ' The display field name goes through GetMappedFieldNames before the check. The uniqueness
        ' test then compares the row against datTable using the mapped column name.
        Dim displayFieldNames() As String = {DISPLAY_FIELDNAME}
        displayFieldNames = GetMappedFieldNames(displayFieldNames)

        Return Data.IsRecordUniqueInDataTable(datTable, row, displayFieldNames)

    End Function


    ''' <summary>
    ''' Passes an empty order-by to the two-argument FetchList, so this overload adds no sort of its
    ''' own.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object

        Dim listSqlOrderBy As String = String.Empty

        Return FetchList(filterArgs, listSqlOrderBy)

    End Function

End Class
