' Supports inwards receipts with lookups, external load numbering, receipt completion, pack
' updates, combo lists and record validation. PopulateExternalLoadNumber increments the four-digit
' tail of an existing load number. When that number is unusable, it hands off to
' GenerateNextExternalLoadNumber, which probes RecordCount until it finds a number no other
' receipt of the same type holds. SetInwardsReceiptAsRecieved opens its own connection and
' transaction and builds a pallet transaction for the receipt's Received pallets. It processes
' those pallets, then passes their pack ids to the private SetInwardsReceiptAsReceived, committing
' only if every step succeeds. The combo-list methods all build SQL fragments and delegate to a
' shared FetchListForComboControl overload.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports DorleZa.Interfaces.DorleZaConstants
Imports DorleZa.Interfaces
Imports DorleZa.DapperObjects

Partial Public Class InwardsReceipt
  Inherits BaseBusinessClass
  Implements ICustomFileExportObject

#Region " Constants "
  'yes its the same as the fieldname
#End Region

#Region " Public Methods "

  ''' <summary>
  ''' The where clause comes only from the MasterPurchaseOrderId filter. Because both joins are
  ''' inner, receipts without a matching transport company or destination facility are left out.
  ''' Callers get Nothing on any exception, not an error.
  ''' </summary>
  Public Shared Function GetMasterPurchaseOrderData(ByVal mSysArgs As ISystemArguments, ByVal masterPOId As Integer) As DataTable
    Dim filter As New InwardsReceipt.FilterArguments
    filter.MasterPurchaseOrderId = masterPOId
    Dim sqlText As String 'the straight select statement
    Dim sqlSort As String 'the order the result set is to be sorted by
    Dim sqlGroupBy As String = "" 'if there are any group by clauses
    sqlSort = ""
    sqlText = "SELECT InwardsReceipt.InwardsReceiptId, InwardsReceipt.InwardsReceiptNumber, InwardsReceipt.ReceiptedDate, Facility.FacilityCode, TransportCompany.TransportCompanyCode
FROM InwardsReceipt INNER JOIN
TransportCompany ON InwardsReceipt.TransportCompanyId = TransportCompany.TransportCompanyId INNER JOIN
Facility ON InwardsReceipt.DestinationFacilityId = Facility.FacilityId"
    sqlSort = " ORDER BY [dbo].[InwardsReceipt].InwardsReceiptNumber ASC"
    'where argument
    Dim sqlWhere As String = Data.CreateWhereFromArrayList(filter)
    Try
      Using dbCmd As DbCommand = Data.CreateCommand(mSysArgs, Nothing, filter, sqlText, sqlWhere, sqlSort, sqlGroupBy)
        Return Data.ExecuteDataTable(mSysArgs, Nothing, dbCmd)
      End Using
    Catch ex As Exception
      Return Nothing
    End Try
  End Function

  Public Function GetMaxTimestamp() As Byte()
    ' Takes the largest concurrency stamp across the whole table, not for one receipt.
    Dim sqlText = "Select MAX(ConcurTimeStamp) From InwardsReceipt"
    Dim db = CType(mSysArgs, SystemArguments).Db
    Try
      Dim dbCmd As DbCommand = db.GetSqlStringCommand(sqlText)
      ' Runs inside the object's current transaction when one is set.
      Return Data.ExecuteScalar(Of Byte())(mSysArgs, mDbTransaction, dbCmd, Nothing)
    Catch ex As Exception
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' Counts purchase orders linked to the receipt through their InwardsReceiptId, using the same
  ''' transaction as this object.
  ''' </summary>
  Public Function HasPurchaseOrder(receiptId As Integer) As Boolean
    Dim ourPO As New PurchaseOrder(mSysArgs, mDbTransaction)
    Dim filter As New PurchaseOrder.FilterArguments
    filter.InwardsReceiptId = receiptId
    Dim poCount As Integer = ourPO.RecordCount(filter)
    If poCount > 0 Then
      Return True
    Else
      Return False
    End If
  End Function

  ''' <summary>
  ''' Returns the incremented new number as a string
  ''' </summary>
  Public Function PopulateExternalLoadNumber(receiptId As Integer, Optional trans As DbTransaction = Nothing) As String
    ' Only the first row of the view is read. With no rows, the method returns String.Empty.
    Try
      Dim args As New vw_InwardsReceiptExternalLoadNumber.FilterArguments
      args.InwardsReceiptId("=") = receiptId
      Dim extLoadNums As DataTable = New vw_InwardsReceiptExternalLoadNumber(mSysArgs, trans).ListAsDataTable(args)
      Dim extLoadNum As String = String.Empty
      If extLoadNums.Rows.Count > 0 Then
        Dim incNum As String = String.Empty
        Dim extNum As String = String.Empty
        extLoadNum = CStr(extLoadNums.Rows(0)("ExternalLoadNumber"))
        If ValidateSupplierPrefix(extLoadNum, CStr(extLoadNums.Rows(0)("SupplierCode"))) Then
          ' The prefix matches, so the last four characters are the sequence to increment.
          extNum = extLoadNum.Substring(extLoadNum.Length - 4, 4)
        Else
          ' An empty number skips this branch, but extNum stays empty and fails IsNumeric below,
          ' so it still ends up generating a fresh number.
          If Not String.IsNullOrEmpty(extLoadNum) Then
            Return GenerateNextExternalLoadNumber(CStr(extLoadNums.Rows(0)("SupplierCode")), CStr(extLoadNums.Rows(0)("LabelCode")))
          End If
        End If
        If IsNumeric(extNum) Then
          ' For example, "ABX0041" gives tail "0041" and becomes "ABX0042". PadLeft never
          ' truncates, so a tail of "9999" becomes "10000" and the result grows one character.
          incNum = (CInt(extNum) + 1).ToString.PadLeft(4, "0"c)
          extLoadNum = extLoadNum.Substring(0, extLoadNum.Length - 4) & incNum
        Else
          Return GenerateNextExternalLoadNumber(CStr(extLoadNums.Rows(0)("SupplierCode")), CStr(extLoadNums.Rows(0)("LabelCode")))
        End If
      End If
      Return extLoadNum
    Catch ex As Exception
      Throw
    End Try
  End Function

  ''' <summary>
  ''' Returns the next available external load number of the supplier
  ''' </summary>
  Public Function GenerateNextExternalLoadNumber(supplierCode As String, labelCode As String) As String
    ' The starting candidate is supplier code, label code, the four-digit current year, then
    ' "0001". With supplier "AB" and label "L", it starts as "ABL" plus the year plus "0001".
    Dim extLoadNum As String = supplierCode & labelCode & Now.Year & "0001"
    ' Each pass issues one RecordCount query. The loop ends at the first candidate no other
    ' receipt uses.
    While True
      Dim filter As New InwardsReceipt.FilterArguments
      filter.ExternalLoadNumber = extLoadNum
      filter.InwardsReceiptTypeId = Me.InwardsReceiptTypeId
      ' Excludes this receipt's own row so an existing record does not collide with its own
      ' number.
      filter.Id("<>") = CInt(Me.ID)
      If RecordCount(filter) > 0 Then
        Dim extNum As String = extLoadNum.Substring(extLoadNum.Length - 4, 4)
        Dim incNum As String = (CInt(extNum) + 1).ToString.PadLeft(4, "0"c)
        extLoadNum = extLoadNum.Substring(0, extLoadNum.Length - 4) & incNum
      Else
        Exit While
      End If
    End While
    Return extLoadNum
  End Function

  ''' <summary>
  ''' Validate if the external load number contains the supplier code
  ''' </summary>
  Public Function ValidateSupplierPrefix(externalLoadNumber As String, supplierCode As String) As Boolean
    Try
      ' Substring throws when the number is shorter than the code or is Nothing. The Catch turns
      ' that into False, so such numbers count as not prefixed.
      If externalLoadNumber.Substring(0, supplierCode.Length) = supplierCode Then
        Return True
      Else
        Return False
      End If
    Catch ex As Exception
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Changes the inwards receipt to a status of "Received" and The
  ''' Pallets are changed from "Received" To "Instore" and the respective packs
  ''' Are created at the inwards bay of the destination facility
  ''' </summary>
  Public Function SetInwardsReceiptAsRecieved(receiptId As Integer) As IMethodResult
    ' Uses a fresh connection and transaction instead of mDbTransaction. The pallet processing and
    ' pack updates all share trans, so a single commit or rollback covers them together.
    Dim conn As DbConnection = Nothing
    Dim trans As DbTransaction = Nothing
    Try
      conn = mSysArgs.Db.CreateConnection
      conn.Open()
      trans = conn.BeginTransaction()

      ' Paired with CacheDrop in the Finally block, so the event cache is released on both success
      ' and failure.
      mSysArgs.ObjectEvents.CacheStart()

      Dim transManager As TransactionManager = New TransactionManager(mSysArgs, trans)


      Dim receiptTransHeader As TransHeader = transManager.CreateTransHeader(TransTypeIndex.ManuallyReceiptPalletsAtReceiptOrHub, "")
      Dim pallet As Pallet = New Pallet(mSysArgs, trans)
      Dim palletFilters As New Pallet.FilterArguments
      palletFilters.InwardsReceiptId = receiptId
      palletFilters.PalletStatusId = PalletStatus.PalletStatusIndex.Received
      ' Only pallets of this receipt whose status is still Received are picked up. The table
      ' carries pack-level rows, which are grouped by pallet below.
      Dim palletDataAsList As DataTable = pallet.FetchDataForReceiptTransaction(palletFilters)
      Dim palletPackIds As New List(Of Integer)
      ' Creates one TransPallet per distinct PalletId, targeted at Instore. Pallet-level fields
      ' come from the group's first row, while every row's PackId is collected for the pack
      ' update.
      For Each palletGroup As IGrouping(Of Integer, DataRow) In palletDataAsList.AsEnumerable.GroupBy(Function(dr) dr.NzInt("PalletId"))
        Dim transPallet As TransPallet = receiptTransHeader.CreateTransPallet
        transPallet.PalletId = palletGroup.Key
        Dim firstRow As DataRow = palletGroup.First
        transPallet.LookupField = firstRow.NzStr("PalletNumber")
        transPallet.FullPalletNumber = firstRow.NzStr("FullPalletNumber")
        transPallet.InwardsReceiptId = receiptId
        transPallet.PalletStatusId = PalletStatus.PalletStatusIndex.Instore
        transPallet.PalletTypeId = firstRow.NzInt("PalletTypeId")

        palletPackIds.AddRange(palletGroup.AsEnumerable.Select(Function(gr) gr.NzInt("PackId")))
      Next

      Dim processArgs As New TransactionManagerProcessObjects(mSysArgs, trans, receiptTransHeader)


      ' With no Received pallets, processing is skipped, but the pack update below still runs with
      ' the collected list.
      If receiptTransHeader.TransPallet.Count > 0 Then
        'process the pallets first
        transManager.Process(processArgs)
      End If

      ' The returned result is not checked. Failures only surface as exceptions, which roll back
      ' everything.
      SetInwardsReceiptAsReceived(receiptId, palletPackIds, trans)


      trans.Commit()
    Catch ex As Exception
      If trans IsNot Nothing Then
        trans.Rollback()
      End If
      ' Any exception, including one from pallet processing, is reported as a DatabaseError
      ' carrying the exception message.
      Return New MethodResult(IMethodResult.MethodResultStatus.DatabaseError, ex.Message)
    Finally
      mSysArgs.ObjectEvents.CacheDrop()
      If conn IsNot Nothing Then
        'close the connection
        conn.Close()
      End If
    End Try

    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
  End Function

  ''' <summary>
  ''' Sets PackStatusId to Instore for the given packs. Each batch is a separate UPDATE under the
  ''' caller's transaction, so earlier batches roll back if a later one fails.
  ''' </summary>
  Private Function SetInwardsReceiptAsReceived(receiptId As Integer, packIds As List(Of Integer), trans As DbTransaction) As IMethodResult

    'update the inwards pack and auto pack status to inwarded\putdownconfirmed
    '1000 limit because of sql server parameter limit
    Dim sqlText = "UPDATE Pack SET PackStatusId = @PackStatusId"
    For Each ids In packIds.AsEnumerable.InBatches(1000)
      Dim filter As New Pack.FilterArguments
      filter.AddParameter("[dbo].[Pack]", "PackID", DbType.Int32, ids.ToList, "IN")
      Using dbCmd As DbCommand = Data.CreateCommand(mDb, trans, filter, sqlText)
        ' The status parameter is added after CreateCommand has built the IN-list parameters from
        ' the filter.
        mDb.AddInParameter(dbCmd, "PackStatusId", DbType.Int32, PackStatus.PackStatusIndex.Instore)
        Data.ExecuteNonQuery(mDb, trans, dbCmd)
      End Using
    Next

    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

  End Function

  ''' <summary>
  ''' Same batching as the status update, but it writes FacilityId and runs under the object's own
  ''' mDbTransaction. Only packIds select the rows.
  ''' </summary>
  Public Function SetInwardsReceiptFacility(receiptId As Integer, packIds As List(Of Integer), destFacilityId As Integer) As IMethodResult
    Dim sqlText = "UPDATE Pack SET FacilityId = @FacilityId"
    For Each ids In packIds.AsEnumerable.InBatches(1000)
      Dim filter As New Pack.FilterArguments
      filter.AddParameter("[dbo].[Pack]", "PackID", DbType.Int32, ids.ToList, "IN")
      Using dbCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filter, sqlText)
        mDb.AddInParameter(dbCmd, "FacilityId", DbType.Int32, destFacilityId)
        Data.ExecuteNonQuery(mDb, mDbTransaction, dbCmd)
      End Using
    Next

    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
  End Function

  ''' <summary>
  ''' Returns a list for a combo control
  ''' </summary>
  Public Function FetchListForComboControlNoNARecord(value As Date) As DataTable
    Dim args As New FilterArguments
    ' Leaves out the record with ID -1 and keeps only receipts whose DeletedDate is on or after
    ' the given value.
    args.Id("<>") = -1
    args.DeletedDate(">=") = value
    Return FetchListForComboControl(args)
  End Function


  Public Function FetchListForComboServiceInvoice() As DataTable
    Dim sqlText As String 'the straight select statement
    Dim sqlSort = "" 'the order the result set is to be sorted by
    Dim sqlGroupBy = "" 'if there are any group by clauses  

    ' The inner join keeps only receipts referenced by a service invoice.
    sqlText = "Select dbo.InwardsReceipt.InwardsReceiptId, dbo.InwardsReceipt.InwardsReceiptNumber FROM dbo.InwardsReceipt INNER JOIN dbo.ServiceInvoice On dbo.InwardsReceipt.InwardsReceiptId = dbo.ServiceInvoice.ReferenceId"
    sqlSort = " ORDER BY [dbo].[InwardsReceipt].InwardsReceiptNumber ASC"
    'if there is a group by clause it needs the fields we are selecting.
    sqlGroupBy = " GROUP BY dbo.InwardsReceipt.InwardsReceiptId, dbo.InwardsReceipt.InwardsReceiptNumber"
    'where argument
    Dim sqlWhere As String = String.Format(" WHERE (dbo.ServiceInvoice.InvoiceTypeId = {0})", CInt(ServiceInvoiceType.ServiceInvoiceTypeIndex.InwardsInvoice))

    Return FetchListForComboControl(Nothing, sqlText, sqlWhere, sqlSort, sqlGroupBy)
  End Function

  ''' <summary>
  ''' Applies the deleted-date cutoff and passes the two column flags through unchanged.
  ''' </summary>
  Public Function FetchListForComboControlByDeletedDate(value As Date, externalRef As Boolean, useReceiptedDate As Boolean) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return FetchListForComboControl(filterArgs, externalRef, useReceiptedDate)
  End Function

  ''' <summary>
  ''' Returns a list for a combo control
  ''' </summary>
  Public Overloads Function FetchListForComboControl(filterArgs As IFilterArguments, externalRef As Boolean, receiptedDate As Boolean) As DataTable
    Dim sqlText As String 'the straight select statement
    Dim sqlWhere As String 'the where clause
    Dim sqlSort As String 'the order the result set is to be sorted by
    Dim sqlGroupBy As String 'if there are any group by clauses  

    ' Only an empty OptionalStringArgument is supported. Any other value throws before a query is
    ' built.
    Select Case filterArgs.OptionalStringArgument
      Case ""
        sqlSort = ""
        sqlGroupBy = ""
        sqlText = "Select  [dbo].[InwardsReceipt].InwardsReceiptId As [ID], [dbo].[InwardsReceipt].InwardsReceiptNumber As [Number] FROM [dbo].[InwardsReceipt]"
        If externalRef Then
          sqlText = "Select  [dbo].[InwardsReceipt].InwardsReceiptId As [ID], [dbo].[InwardsReceipt].ExternalLoadRef As [Reference] FROM [dbo].[InwardsReceipt]"
        End If
        ' This check runs after the externalRef one, so when both flags are set the date query
        ' wins and the reference column is dropped.
        If receiptedDate Then
          ' CONVERT style 101 returns the date as mm/dd/yyyy text, so the column sorts and filters
          ' as a string.
          sqlText = "Select  [dbo].[InwardsReceipt].InwardsReceiptId As [ID], [dbo].[InwardsReceipt].InwardsReceiptNumber As [Number], CONVERT(varchar,[dbo].[InwardsReceipt].ReceiptedDate, 101) As [Receipted Date] FROM [dbo].[InwardsReceipt]"
        End If

        sqlSort = " ORDER BY [dbo].[InwardsReceipt].InwardsReceiptNumber ASC"
      Case Else
        Throw New System.SystemException("filterArgs.OptionalStringArgument Not supported.")
    End Select
    'where argument
    sqlWhere = Data.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, sqlText, sqlWhere, sqlSort, sqlGroupBy)
  End Function

  Public Function FetchListForComboControlInwardReceiptDate(filterArgs As IFilterArguments) As DataTable
    Dim sqlText As String 'the straight select statement
    Dim sqlWhere As String 'the where clause
    Dim sqlSort As String 'the order the result set is to be sorted by
    Dim sqlGroupBy As String 'if there are any group by clauses  

    Select Case filterArgs.OptionalStringArgument
      Case ""
        sqlSort = ""
        sqlGroupBy = ""
        ' Returns ReceiptedDate as a raw date column, yet rows are still ordered by receipt
        ' number.
        sqlText = "Select  [dbo].[InwardsReceipt].InwardsReceiptId As [ID], [dbo].[InwardsReceipt].ReceiptedDate As [Receipted Date] FROM [dbo].[InwardsReceipt]"
        sqlSort = " ORDER BY [dbo].[InwardsReceipt].InwardsReceiptNumber ASC"
      Case Else
        Throw New System.SystemException("filterArgs.OptionalStringArgument Not supported.")
    End Select
    'where argument
    sqlWhere = Data.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, sqlText, sqlWhere, sqlSort, sqlGroupBy)
  End Function

  ''' <summary>
  ''' Collects every failing rule rather than stopping at the first, so an empty list means the
  ''' record passed.
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim ret As New List(Of IValidateRecordResult)
    ' Zero means unset for these ids. A value of -1 passes this check and is handled per receipt
    ' type below.
    If Me.SupplierId = 0 Then
      ret.Add(New ValidateRecordResult(NameOf(SupplierId), "Supplier must be specified."))
    End If
    If Me.SourceFacilityId = 0 Then
      ret.Add(New ValidateRecordResult(NameOf(SourceFacilityId), "Source Facility must be specified."))
    End If
    If String.IsNullOrEmpty(Me.InwardsReceiptNumber) Then
      ' The number error is keyed by DISPLAY_FIELDNAME rather than by the property name.
      ret.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Number must be specified."))
    End If
    If Me.DestinationFacilityId = 0 Then
      ret.Add(New ValidateRecordResult(NameOf(DestinationFacilityId), "Destination Facility must be specified."))
    End If
    If Me.InwardsReceiptTypeId = 0 Then
      ret.Add(New ValidateRecordResult(NameOf(InwardsReceiptTypeId), "Type must be specified."))
    End If
    If Me.ReceiptedDate = EmptyDateValue Then
      ret.Add(New ValidateRecordResult(NameOf(ReceiptedDate), "Receipted Date must be specified."))
    End If
    ' Rejects -1 only when the type needs a real value, so "From Site" requires a source facility
    ' and "From Supplier" a supplier.
    If Me.InwardsReceiptTypeId = InwardsReceiptTypeIndex.FromSite AndAlso Me.SourceFacilityId = -1 Then
      ret.Add(New ValidateRecordResult(NameOf(SourceFacilityId), "Source Facility must be specified For receipt type 'From Site'."))
    End If
    If Me.InwardsReceiptTypeId = InwardsReceiptTypeIndex.FromSupplier AndAlso Me.SupplierId = -1 Then
      ret.Add(New ValidateRecordResult(NameOf(SupplierId), "Supplier must be specified for receipt type 'From Supplier'."))
    End If
    If Me.TransportCompanyId = 0 Then
      ret.Add(New ValidateRecordResult(NameOf(TransportCompanyId), "Transport Company must be specified."))
    End If

    If Me.PickGangId = 0 Then
      ret.Add(New ValidateRecordResult(NameOf(PickGangId), "Pick Gang must be specified."))
    End If

    If Me.InwardsReceiptStatusId = 0 Then
      ret.Add(New ValidateRecordResult(NameOf(InwardsReceiptStatusId), "Status must be specified"))
    End If

    If Me.ShipmentId = 0 Then
      ret.Add(New ValidateRecordResult(NameOf(ShipmentId), "Shipment must be specified."))
    End If
    Return ret
  End Function

#End Region


End Class
