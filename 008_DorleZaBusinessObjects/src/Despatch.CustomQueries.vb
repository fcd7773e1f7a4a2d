' Adds hand-written database queries and freight-date helpers to the Despatch business object.
' Most queries build a filter-argument object or parameter list and turn it into a WHERE clause
' with Data.CreateWhereFromArrayList. They then pass the SQL text together with those same filters
' to Data.CreateCommand or FetchList, which supply the parameter values. Every query runs through
' the object's system arguments and its current transaction, so the transaction in place at the
' time of a call decides what the query reads. The three freight-time methods share one lookup,
' keyed by transport company, source facility and delivery region.
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces

Partial Public Class Despatch
  Inherits BaseBusinessClass
  Implements ICustomFileExportObject
  Implements IOperationalCostClass

  ''' <summary>
  ''' Returns the IDs of despatches that match fargs, have no DespatchPack and no
  ''' DespatchAllocatePack rows, and whose source facility appears on no OrderLine. The correlated
  ''' subquery yields the despatch's own ID only when both left joins find nothing. Otherwise it
  ''' returns no row, the comparison with 0 is not true, and the despatch is dropped. Distinct
  ''' removes any repeated IDs.
  ''' </summary>
  Public Shared Function FetchUnusedDespatches(ByVal sysArgs As ISystemArguments, ByVal dbTrans As DbTransaction, ByVal fargs As IFilterArguments) As List(Of Integer)
    Dim results As DataTable
    Dim listOfIds As List(Of Integer)

    Dim whereString = Data.CreateWhereFromArrayList(fargs)

    Dim selectStatement = "
SELECT Despatch.DespatchId FROM Despatch
"

    ' The extra conditions are joined to any caller filters with AND, or start the clause with
    ' WHERE when fargs produced no conditions.
    If whereString.Length = 0 Then
      whereString = " WHERE "
    Else
      whereString &= " AND "
    End If

    whereString &= "
(
SELECT
d.DespatchID
FROM
Despatch d
LEFT OUTER JOIN DespatchAllocatePack dap ON d.DespatchID = dap.DespatchID
LEFT OUTER JOIN DespatchPack dp ON d.DespatchID = dp.DespatchId
WHERE
(dp.DespatchPackId IS NULL)
AND (
dap.DespatchAllocatePackId IS NULL
)
AND (
d.DespatchID = Despatch.DespatchId
)
) > 0
AND NOT EXISTS(
SELECT OrderLine.FacilityId
FROM OrderLine
WHERE Despatch.SourceFacilityId = OrderLine.FacilityId
)"
    Using selectCommand = Data.CreateCommand(sysArgs, dbTrans, fargs, selectStatement, whereString, String.Empty, String.Empty)
      results = Data.ExecuteDataTable(sysArgs, dbTrans, selectCommand)

      listOfIds = (From dr In results
                   Select dr.NzInt("DespatchID")).Distinct.ToList

    End Using

    Return listOfIds

  End Function

  ''' <summary>
  ''' Returns the ID of the first loaded sales invoice, or 0 when the despatch has none.
  ''' </summary>
  Public Function GetSalesInvoiceId() As Integer
    ' incase they do have sales invoices (which they really should have)
    Dim value As Integer = 0
    If SalesInvoices.Count > 0 Then
      value = CInt(SalesInvoices.First.ID)
    End If

    Return value
  End Function

  ''' <summary>
  ''' True only when a freight time exists for the company, facility and region, and the required
  ''' date minus its Days falls on the same calendar day as despatchDate. Times of day are ignored,
  ''' so a required date of 10 Mar with 3 days matches a despatch at any hour on 7 Mar.
  ''' </summary>
  Public Function IsCalculatedDespatchDate(transportCompanyId As Integer,
                                           sourceFacilityId As Integer,
                                           regionId As Integer,
                                           requiredDate As Date,
                                           despatchDate As Date) As Boolean

    Dim filters As New FreightTimes.FilterArguments()
    filters.TransportCompanyId("=") = transportCompanyId
    filters.FacilityId("=") = sourceFacilityId
    filters.DeliveryRegionId("=") = regionId

    With New FreightTimes(Me.mSysArgs, Me.DbTransaction)
      If .OpenRecordWithProperties(filters, {FreightTimes.FieldNames.Days}).IsSuccessful Then
        If requiredDate.AddDays(-.Days).Date = despatchDate.Date Then
          Return True
        End If
      End If
    End With

    Return False

  End Function

  ''' <summary>
  ''' Checks the same three keys as the date methods, without loading any fields of the record.
  ''' </summary>
  Public Function FreightTimeExists(transportCompanyId As Integer,
                                    sourceFacilityId As Integer,
                                    regionId As Integer) As Boolean

    Dim filters As New FreightTimes.FilterArguments()
    filters.TransportCompanyId("=") = transportCompanyId
    filters.FacilityId("=") = sourceFacilityId
    filters.DeliveryRegionId("=") = regionId

    If New FreightTimes(Me.mSysArgs, Me.DbTransaction).RecordExists(filters) Then
      Return True
    End If

    Return False

  End Function


  ''' <summary>
  ''' Returns requiredDate less the freight time's Days, or the passed despatchDate unchanged when
  ''' no freight time matches. Unlike IsCalculatedDespatchDate, the result keeps requiredDate's time
  ''' of day, so 10 Mar 14:00 with 2 days gives 8 Mar 14:00.
  ''' </summary>
  Public Function CalculateDespatchDate(transportCompanyId As Integer,
                                        sourceFacilityId As Integer,
                                        regionId As Integer, requiredDate As Date, despatchDate As Date) As Date

    Dim objFT = New FreightTimes(mSysArgs, Me.DbTransaction)

    Dim fargs As New FreightTimes.FilterArguments()
    fargs.TransportCompanyId("=") = transportCompanyId
    fargs.FacilityId("=") = sourceFacilityId
    fargs.DeliveryRegionId("=") = regionId

    If objFT.OpenRecordWithProperties(fargs, {FreightTimes.FieldNames.Days}).IsSuccessful Then
      despatchDate = requiredDate.AddDays(-objFT.Days)
    End If

    Return despatchDate
  End Function

  Public Function GetDateConfiguration(ByVal despatchId As Integer) As DataTable
    ' Reads the produce, date type and number of days configured for the customer group of the
    ' customer on the despatch's order. The joins run Despatch to Order to Customer to the group
    ' configuration. Only configuration rows whose DeletedDate equals Constants.EmptyDateValue are
    ' returned.
    Dim sql As String = "SELECT CustomerGroupDateConfiguration.ProduceId" & vbNewLine _
    & ", CustomerGroupDateConfiguration.DateTypeId" & vbNewLine _
    & ", CustomerGroupDateConfiguration.NumberOfDays" & vbNewLine _
    & "FROM CustomerGroupDateConfiguration INNER JOIN" & vbNewLine _
    & "Customer ON Customer.CustomerGroupID = CustomerGroupDateConfiguration.CustomerGroupId INNER JOIN" & vbNewLine _
    & "[Order] ON Customer.CustomerID = [Order].CustomerID INNER JOIN" & vbNewLine _
    & "Despatch ON [Order].OrderID = Despatch.OrderID" & vbNewLine _
    & "WHERE DespatchId = @DespatchId AND CustomerGroupDateConfiguration.DeletedDate = @DeletedDate"

    Dim db As Database = CType(mSysArgs, SystemArguments).Db

    Try

      Dim selectCommand As DbCommand = db.GetSqlStringCommand(sql)
      db.AddInParameter(selectCommand, "DespatchId", DbType.Int32, despatchId)
      db.AddInParameter(selectCommand, "DeletedDate", DbType.Date, Constants.EmptyDateValue)

      Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, selectCommand)
    Catch ex As Exception
      Throw ex
    End Try

  End Function


  Public Overrides Property ID As Object
    Get
      ' because we have a case where you can en-queue an order when it does not have a despatch on it
      ' this returns 0 which matches what the code expects for unsaved records 
      Return If(IsDBNull(mDataRow("DespatchID")), 0, mDataRow("DespatchID"))

    End Get

    Set(value As Object)
      ' Setting Nothing or DBNull stores DBNull, while any other value, including 0, is stored as
      ' given.
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow("DespatchID") = DBNull.Value
      Else
        mDataRow("DespatchID") = value
      End If

    End Set

  End Property


  ' is there data in the despatch or is it just calculated costs (i.e. not real)
  Public Function CostLinesExist(ByVal compareWithRow As DataRow) As Boolean Implements IOperationalCostClass.CostLinesExist
    ' convert the field ids from the sale invoice line to the despatch sundry cost.
    Dim fargs = New DespatchSundryCost.FilterArguments
    fargs.DespatchId("=") = CInt(ID)

    ' Looks for a DespatchSundryCost on this despatch that matches the compared row. A column
    ' named rate, in any case, becomes an Amount filter, and a sundrycosttypeid column becomes a
    ' type filter; all other columns are ignored. When neither column is present, any sundry cost
    ' on the despatch counts as a match.
    For Each columnAndDataItem In Util.ZipColumnsAndValues(compareWithRow)
      Select Case columnAndDataItem.Item1.ColumnName.ToLower
        Case "rate"
          fargs.Amount("=") = CDec(columnAndDataItem.Item2)
        Case "sundrycosttypeid"
          fargs.SundryCostTypeId("=") = CInt(columnAndDataItem.Item2)
      End Select
    Next

    Return (New DespatchSundryCost(mSysArgs, Me.mDbTransaction).RecordExists(fargs))
  End Function

  ''' <summary>
  ''' Public wrapper over the base class's SetDbTransaction.
  ''' </summary>
  Public Sub SetDbTransaction(tran As DbTransaction)
    MyBase.SetDbTransaction(tran)
  End Sub

  Public Function FetchCostCalculationData(despatchId As List(Of Integer)) As DataTable Implements IOperationalCostClass.FetchCostCalculationData

    ' Summarises the packs on one despatch for cost calculation, giving one row per pallet and per
    ' distinct combination of product attributes, supplier, packrun, sub-variety and pack days.
    ' Each row carries the pack count and the total pack weight. DATEADD(dd, 0, DATEDIFF(dd, 0,
    ' x)) strips the time, so packs harvested at 08:00 and at 15:00 on 5 Mar fall into one group.
    Dim sql As String = "
SELECT Pallet.PalletId
, COUNT(DespatchPack.PackId) AS CountOfPacks
, Pack.FairTrade
, Product.GradeId
, Product.BrandId
, Product.ProduceId
, Product.HandlingUnitId
, Product.ProductId
, Product.VarietyId
, Product.ItemBrandId
, Product.FruitLabelId
, Product.PackTypeId
, Product.ProductGroupId
, Product.ProductSizeId
, Product.GrowingMethodId
, Product.FruitPerPack
, Product.TCE
, SUM(Pack.Weight) AS WeightOfPacks
, DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.HarvestDate)) AS HarvestDate
, DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.PackedOnDate)) AS PackedOnDate
, Packjob.PackrunId
, Supplier.MarketerId
, Supplier.SupplierId
, Planting.SubVarietyId
FROM Despatch INNER JOIN
DespatchPack ON Despatch.DespatchID = DespatchPack.DespatchId INNER JOIN
Pack ON DespatchPack.PackId = Pack.PackID INNER JOIN
				 Packjob ON Pack.PackjobId = Packjob.PackjobID INNER JOIN
Planting ON Pack.PlantingID = Planting.PlantingID INNER JOIN
SupplierModule ON Planting.SupplierModuleID = SupplierModule.SupplierModuleID INNER JOIN
Supplier ON SupplierModule.SupplierID = Supplier.SupplierID INNER JOIN
Product ON Pack.ProductID = Product.ProductId INNER JOIN
Pallet ON Pack.PalletId = Pallet.PalletId
"
    ' Every non-aggregated column of the SELECT must appear here, with the date expressions
    ' written exactly the same, or SQL Server rejects the grouping.
    Dim groupByClause As String = "
GROUP BY Product.GradeId
, Product.ProduceId
, Product.HandlingUnitId
, Product.ProductId
, Product.VarietyId
, Product.TCE
, Product.FruitPerPack
, Pack.FairTrade
, Product.ItemBrandId
, Product.ProduceId
, Product.FruitLabelId
, Product.PackTypeId
, Product.ProductGroupId
, Product.ProductSizeId
, Product.GrowingMethodId
, Product.BrandId
, DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.HarvestDate))
, DATEADD(dd, 0, DATEDIFF(dd, 0, Pack.PackedOnDate))
, Packjob.PackrunId
, Supplier.MarketerId
, Supplier.SupplierId
, Planting.SubVarietyId
, Pallet.PalletId
"

    Dim filterArguments As New Despatch.FilterArguments
    ' Only the first ID in despatchId is used; an empty list makes First throw.
    filterArguments.Id("=") = despatchId.First

    Using selectCommand As DbCommand = Data.CreateCommand(
      mSysArgs.Db,
      mDbTransaction,
      filterArguments,
      sql,
      Data.CreateWhereFromArrayList(filterArguments),
      String.Empty,
      groupByClause)

      Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, selectCommand)

    End Using

  End Function

  ''' <summary>
  ''' Combo-list rows for one order whose DeletedDate is on or after value.
  ''' </summary>
  Public Function FetchListForComboControlByOrderId(value As DateTime, orderId As Integer) As DataTable
    Dim fargs = New FilterArguments
    fargs.DeletedDate(">=") = value
    fargs.OrderId("=") = orderId
    Return Me.FetchListForComboControl(fargs)
  End Function

  ''' <summary>
  ''' Lists despatches with their order numbers, customer code and facility code. Rows with an ID of
  ''' 0 and rows whose DeletedDate differs from Constants.EmptyDateValue are always excluded. The
  ''' facility filter applies only when the facility is positive, and each text filter applies only
  ''' when it is non-empty, as a contains match wrapped in %.
  ''' </summary>
  Public Function GetDespatchesForFreshQuality(facilityid As System.Nullable(Of Integer), despatchRef As String, customerCode As String, customOrderNumber As String, poNumber As String, despatchDate As Date) As DataTable
    Dim sql As String
    Dim whereString As String
    Dim orderByString As String
    Dim results As DataTable

    sql = "
			SELECT        ir.DespatchID, ir.DespatchRef, o.CustomOrderNumber, o.PONumber, ir.SourceFacilityId, ir.EstimatedArrivalDate, ir.DespatchDate, ir.DeletedDate, o.CustomerID, ir.ConcurTimeStamp, Customer.CustomerCode,
Facility.FacilityCode
FROM            Despatch AS ir INNER JOIN
[Order] AS o ON o.OrderID = ir.OrderID INNER JOIN
Customer ON o.CustomerID = Customer.CustomerID INNER JOIN
Facility ON ir.SourceFacilityId = Facility.FacilityId  "

    Dim fParams As New List(Of IFilterParameter)
    fParams.Add(New FilterParameter("ir", "DespatchID", DbType.Int32, 0, ">"))
    fParams.Add(New FilterParameter("ir", "DeletedDate", DbType.DateTime, Constants.EmptyDateValue, "="))

    If facilityid.HasValue AndAlso facilityid > 0 Then
      fParams.Add(New FilterParameter("ir", "SourceFacilityId", DbType.Int32, facilityid, "="))
    End If

    ' despatch date does not get conveted into datetime in the where clause function
    If despatchDate <> Constants.EmptyDateValue Then
      fParams.Add(New FilterParameter("ir", "DespatchDate", DbType.DateTime, despatchDate.Date, ">=", "StartDespatchDate"))
      ' The end bound is strictly before the next midnight, so 5 Mar gives 5 Mar 00:00 up to but
      ' not including 6 Mar 00:00. Separate parameter names are needed because the same column is filtered
      ' twice.
      fParams.Add(New FilterParameter("ir", "DespatchDate", DbType.DateTime, despatchDate.Date.AddDays(1), "<", "EndDespatchDate"))
    Else
      ' Without a despatch date, the search falls back to despatches dated after the server date
      ' minus 14 days; a server date of 20 Mar keeps despatches after 6 Mar.
      fParams.Add(New FilterParameter("ir", "DespatchDate", DbType.Date, mSysArgs.GetServerDate(mDbTransaction).AddDays(-14), ">"))
    End If

    If Not String.IsNullOrEmpty(despatchRef) Then fParams.Add(New FilterParameter("ir", Despatch.DISPLAY_FIELDNAME, DbType.String, String.Format("%{0}%", despatchRef), "LIKE"))
    If Not String.IsNullOrEmpty(customerCode) Then fParams.Add(New FilterParameter("Customer", "CustomerCode", DbType.String, String.Format("%{0}%", customerCode), "LIKE"))
    If Not String.IsNullOrEmpty(customOrderNumber) Then fParams.Add(New FilterParameter("o", "CustomOrderNumber", DbType.String, String.Format("%{0}%", customOrderNumber), "LIKE"))
    If Not String.IsNullOrEmpty(poNumber) Then fParams.Add(New FilterParameter("o", "PONumber", DbType.String, String.Format("%{0}%", poNumber), "LIKE"))
    whereString = Data.CreateWhereFromArrayList(fParams)

    ' An empty order-by leaves the row order to the database.
    orderByString = ""

    Try
      Using cmd = Data.CreateCommand(mSysArgs, mDbTransaction, fParams, sql, whereString, "", orderByString)

        results = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
      End Using

    Catch ex As Exception
      Throw ex

    End Try

    Return results

  End Function

  ''' <summary>
  ''' Returns every despatch ID on the same order as despatchId, including despatchId itself,
  ''' through a self-join over the order. An unknown despatch gives an empty list, while any query
  ''' error falls back to a list holding only despatchId.
  ''' </summary>
  Friend Function GetOrderDespatchIds(despatchId As Integer) As List(Of Integer)

    ' This whole thing is needed while Fruitbox is in use
    ' If there's more than 1 despatch for the order, there's a good chance that your pack will be
    ' in one of them. We can pop out to the order and look for it from there. We will leave it where it is though
    Dim sql As String = "SELECT Despatch_1.DespatchID
FROM Despatch INNER JOIN
[Order] ON Despatch.OrderID = [Order].OrderID INNER JOIN
Despatch AS Despatch_1 ON [Order].OrderID = Despatch_1.OrderID
WHERE (Despatch.DespatchID = @DespatchId)"

    Dim db As Database = CType(mSysArgs, SystemArguments).Db
    Try
      Dim cmd = db.GetSqlStringCommand(sql)
      db.AddInParameter(cmd, "DespatchId", DbType.Int32, despatchId)
      Return (From dr As DataRow In Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd) Select dr.NzInt("DespatchID")).ToList
    Catch ex As Exception
      Return {despatchId}.ToList
    End Try

  End Function

  ''' <summary>
  ''' Takes the highest ConcurTimeStamp over the whole Despatch table, not just this record.
  ''' </summary>
  Public Function GetMaxTimestamp() As Byte()
    Dim sql As String = "SELECT MAX(ConcurTimeStamp) FROM Despatch"

    Dim db As Database = CType(mSysArgs, SystemArguments).Db
    Try

      Dim cmd = db.GetSqlStringCommand(sql)
      Return Data.ExecuteScalar(Of Byte())(mSysArgs, mDbTransaction, cmd, Nothing)

    Catch ex As Exception
      Throw ex

    End Try

  End Function

  ''' <summary>
  ''' True when the customer on the order of any given despatch is blocked. An empty list, or a
  ''' single 0 as an unsaved despatch reports, returns False without running the query, and IDs that
  ''' match no rows also give False.
  ''' </summary>
  Public Function IsOrderCustomerBlocked(despatchIds As IEnumerable(Of Integer)) As Boolean

    If despatchIds.Count = 0 _
    OrElse (despatchIds.Count = 1 AndAlso despatchIds(0) = 0) Then Return False

    Dim sql As String = "
			SELECT
				Despatch.DespatchId,
				Customer.Blocked
			FROM Despatch
				INNER JOIN [Order]
					ON Despatch.OrderID = [Order].OrderID
				INNER JOIN Customer
					ON [Order].CustomerId = Customer.CustomerId"

    Dim db As Database = CType(mSysArgs, SystemArguments).Db
    Dim results As DataTable = Nothing
    Dim fargs As IFilterArguments
    fargs = New Despatch.FilterArguments
    CType(fargs, Despatch.FilterArguments).Ids("=") = despatchIds.ToList()
    Dim whereString As String = Data.CreateWhereFromArrayList(fargs)

    Try

      Dim cmd = db.GetSqlStringCommand(sql)
      ' Errors are passed on to the caller rather than being treated as not blocked.
      results = CType(FetchList(fargs, sql, whereString, String.Empty, String.Empty), DataTable)

    Catch ex As Exception
      ' A failed query is passed on; treating it as "not blocked" would let a blocked customer through.
      Throw
    End Try

    If results Is Nothing OrElse results.AsEnumerable.Count = 0 Then
      Return False
    Else

      If results.AsEnumerable.Any(Function(x) CBool(x.Item("Blocked"))) Then
        Return True
      Else
        Return False
      End If
    End If
  End Function
  ''' <summary>
  ''' Returns, for each despatch, its reference, the address GardeLinCode, the order's request and
  ''' type, and whether the order's facility allows site-to-site transfers. It also returns the
  ''' GardeLin API connection of the order's marketer, or -1 when there is none. A despatch appears
  ''' once per connection linked to its marketer. It is left out when its order, facility or address
  ''' row is missing.
  ''' </summary>
  Public Function GetApiConnectionsForDespatches(despatchIds As IEnumerable(Of Integer)) As DataTable
    Dim sql As String = "
			SELECT
				Despatch.DespatchId,
				Despatch.DespatchRef,
				EntityAddress.GardeLinCode,
				[Order].GardeLinRequestId,
				[Order].OrderTypeId,
				Facility.EnableSiteToSiteTransfers,
				ISNULL(GardeLinApiConnection.GardeLinApiConnectionId, -1) AS GardeLinApiConnectionId
			FROM Despatch
				INNER JOIN [Order]
					ON Despatch.OrderID = [Order].OrderID
				INNER JOIN Facility
					ON [Order].FacilityId = Facility.FacilityId
				INNER JOIN EntityAddress
					ON Despatch.EntityAddressID = EntityAddress.EntityAddressId
				LEFT OUTER JOIN GardeLinApiConnectionMarketer
					ON GardeLinApiConnectionMarketer.MarketerId = [Order].MarketerId
				LEFT OUTER JOIN GardeLinApiConnection
					ON GardeLinApiConnection.GardeLinApiConnectionId = GardeLinApiConnectionMarketer.GardeLinApiConnectionId"

    Dim db As Database = CType(mSysArgs, SystemArguments).Db
    Dim results As DataTable = Nothing
    Dim fargs As IFilterArguments
    fargs = New Despatch.FilterArguments
    CType(fargs, Despatch.FilterArguments).Ids("=") = despatchIds.ToList()
    Dim whereString As String = Data.CreateWhereFromArrayList(fargs)

    Try

      Dim cmd = db.GetSqlStringCommand(sql)
      results = CType(FetchList(fargs, sql, whereString, String.Empty, String.Empty), DataTable)

    Catch ex As Exception
      ' probably because this was called from SaveRecord and we are printing an order and the allocate pack is not enabled 
      ' which is fine, just it cannot handle a load of data elements from the view
    End Try

    ' Returns Nothing when the query failed, since the exception above is caught without being
    ' rethrown.
    Return results
  End Function

End Class
