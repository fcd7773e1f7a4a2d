' Builds the pallet list queries and the pallet status checks, and moves pallets from one despatch
' to another. Most list methods put together a SELECT with joins and a GROUP BY. They turn the
' caller's filter arguments into a WHERE clause with CreateWhereFromArrayList, then pass the
' pieces to the inherited FetchList or to Data.CreateCommand and ExecuteDataTable, using the
' instance's database and transaction. The shared status checks read only PalletStatusId for the
' given pallet ids and compare those values with allowed status numbers. MoveDespatchPallets opens
' its own connection and transaction and runs its steps in a fixed order; it then commits or drops
' the buffered object events to match the outcome.
Imports System.Data.Common
Imports Torvovia.Core
Imports DorleZa.BusinessObjects.BusinessObjectHelpers
Imports Torvovia.Interfaces

Partial Public Class Pallet
  Inherits BaseBusinessClass

#Region " Public Functions "

  ''' <summary>
  ''' Returns one row per pallet, product and order line within each pack job, with both
  ''' OriginalQuantity and Quantity set to the pack count. Rows whose OrderLineId is -1 show 'Pack
  ''' To Stock' in place of a line number. Every join is an inner join, so a pack with any missing
  ''' reference (brand, grade, status and so on) drops out of the result.
  ''' </summary>
  Public Function GetProposedInventory(args As IFilterArguments) As DataTable
    Dim sql As String = "
SELECT
PackJob.PackJobId,
Pallet.PalletId,
Pallet.PalletNumber,
Pallet.AlternatePalletNumber,
PalletType.PalletTypeCode,
COUNT(Pack.PackID) AS OriginalQuantity,
COUNT(Pack.PackID) AS Quantity,
PalletStatus.PalletStatusId,
PalletStatus.PalletStatusDescription,
CASE OrderLine.OrderLineId WHEN -1 THEN 'Pack To Stock' ELSE OrderLine.LineNumber END AS [Line Number],
Product.ProductCode AS Product,
Produce.ProduceCode AS Produce,
Variety.VarietyCode AS Variety,
Grade.GradeCode AS Grade,
ProductSize.ProductSizeCode AS Size,
HandlingUnit.HandlingUnitCode AS [Handling Unit],
Brand.BrandCode AS Brand
FROM
PackJob
INNER JOIN
Pack ON PackJob.PackJobID = Pack.PackJobID
INNER JOIN
Pallet ON Pack.PalletID = Pallet.PalletId
INNER JOIN
PalletType ON Pallet.PalletTypeId = PalletType.PalletTypeID
INNER JOIN
Product ON Pack.ProductID = Product.ProductId
INNER JOIN
Variety ON Product.VarietyId = Variety.VarietyId
INNER JOIN
Grade ON Product.GradeId = Grade.GradeId
INNER JOIN
ProductSize ON Product.ProductSizeId = ProductSize.ProductSizeId
INNER JOIN
HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId
INNER JOIN
Brand ON Product.BrandID = Brand.BrandID
INNER JOIN
PalletStatus ON Pallet.PalletStatusId = PalletStatus.PalletStatusID
INNER JOIN
OrderLine ON PackJob.OrderLineID = OrderLine.OrderLineID
INNER JOIN
Produce ON Product.ProduceId = Produce.ProduceId "
    Dim db = CType(mSysArgs, SystemArguments).Db
    ' The generated clause goes between the joins and the GROUP BY, so filters can name any of the
    ' joined tables.
    Dim sqlWhere As String = CreateWhereFromArrayList(args)
    ' Every column in the SELECT that is not aggregated must be listed here. OrderLine.OrderLineID
    ' is listed because the CASE in the select list reads it.
    Dim sqlGroupBy As String = "
GROUP BY
Pallet.PalletId,
Pallet.PalletNumber,
PalletType.PalletTypeCode,
Pallet.AlternatePalletNumber,
PalletStatus.PalletStatusId,
PalletStatus.PalletStatusDescription,
OrderLine.OrderLineID,
OrderLine.LineNumber,
Product.ProductCode,
Produce.ProduceCode,
Variety.VarietyCode,
Grade.GradeCode,
ProductSize.ProductSizeCode,
HandlingUnit.HandlingUnitCode,
Brand.BrandCode,
PackJob.PackrunID,
PackJob.PackJobId
"
    ' Uses the inherited five-part FetchList with no ORDER BY and casts the result to DataTable.
    Return CType(FetchList(args, sql, sqlWhere, String.Empty, sqlGroupBy), DataTable)
  End Function

  ''' <summary>
  ''' True when the list is empty. False when no pallet rows come back. Otherwise the first returned
  ''' status must be 1 or 7, and every other status must equal it. Examples: {7,7,7} gives True,
  ''' {1,7} gives False, and {3,3} gives False because 3 is not allowed. Which status counts as
  ''' first depends on the row order the query returns.
  ''' </summary>
  Public Shared Function IsPalletStatusSame(sysArgs As ISystemArguments, palletIds As IEnumerable(Of Integer)) As Boolean
    ' An empty selection counts as consistent. Count enumerates the sequence once here, and ToList
    ' enumerates it again below.
    If palletIds.Count = 0 Then
      Return True
    End If
    Dim allowedStatuses As IEnumerable(Of Integer) = {1, 7}
    ' A single-column select of PalletStatusId on the Pallet table, so the query returns one
    ' integer per matching pallet.
    Dim query = RadQueryBuilder.RadQueryBuilderUtils.BuildQuery(New Pallet(sysArgs)).Select(Of Pallet)({"PalletStatusId"})
    Dim filters As New FilterArguments
    ' Ids that match no pallet add no row, so unknown ids do not fail the check by themselves.
    filters.PalletIDs("=") = palletIds.ToList
    Dim statusIds As List(Of Integer) = query.ExecuteToList(Of Integer)(0, filters, False)
    ' Unlike an empty input, a non-empty input that matches no pallet fails.
    If statusIds.Count = 0 Then
      Return False
    End If
    Dim firstStatusId As Integer = statusIds(0)
    If Not allowedStatuses.Contains(firstStatusId) Then
      Return False
    End If
    Return statusIds.All(Function(statusId) statusId = firstStatusId)
  End Function

  ''' <summary>
  ''' Returns True only if every matching pallet's status is in validStatuses, which defaults to
  ''' {1}. With acceptNoPallet set, -1 placeholders are removed first. Example: ids {5,-1} give True
  ''' when pallet 5 has status 1, and ids {-1} alone give True through the empty-list return.
  ''' </summary>
  Public Shared Function IsPalletInstore(sysArgs As ISystemArguments, palletIds As IEnumerable(Of Integer), Optional validStatuses As IEnumerable(Of Integer) = Nothing, Optional acceptNoPallet As Boolean = False) As Boolean
    If acceptNoPallet Then
      ' ToList materialises the filtered ids, so the later Count and ToList calls do not rerun the
      ' Where.
      palletIds = palletIds.Where(Function(x) x <> -1).ToList
    End If
    If palletIds.Count = 0 Then
      Return True
    End If
    If validStatuses Is Nothing Then
      validStatuses = {1}
    End If
    Dim query = RadQueryBuilder.RadQueryBuilderUtils.BuildQuery(New Pallet(sysArgs)).Select(Of Pallet)({"PalletStatusId"})
    Dim filters As New FilterArguments
    filters.PalletIDs("=") = palletIds.ToList
    ' All over an empty list returns True, so ids that match no pallet pass here, whereas
    ' IsPalletStatusSame returns False in that case.
    Return query.ExecuteToList(Of Integer)(0, filters, False).All(Function(statusId) validStatuses.Contains(statusId))
  End Function

  ''' <summary>
  ''' Same logic as IsPalletInstore, but the default allowed status is 11. Example: statuses {11,11}
  ''' give True and {11,1} give False.
  ''' </summary>
  Public Shared Function IsPalletInbound(sysArgs As ISystemArguments, palletIds As IEnumerable(Of Integer), Optional validStatuses As IEnumerable(Of Integer) = Nothing, Optional acceptNoPallet As Boolean = False) As Boolean
    If acceptNoPallet Then
      palletIds = palletIds.Where(Function(x) x <> -1).ToList
    End If
    If palletIds.Count = 0 Then
      Return True
    End If
    If validStatuses Is Nothing Then
      validStatuses = {11}
    End If
    Dim query = RadQueryBuilder.RadQueryBuilderUtils.BuildQuery(New Pallet(sysArgs)).Select(Of Pallet)({"PalletStatusId"})
    Dim filters As New FilterArguments
    filters.PalletIDs("=") = palletIds.ToList
    Return query.ExecuteToList(Of Integer)(0, filters, False).All(Function(statusId) validStatuses.Contains(statusId))
  End Function

  ''' <summary>
  ''' A null filter becomes a new FilterArguments. The CType casts below require filterArgs to be a
  ''' FilterArguments or a type derived from it, or they throw InvalidCastException.
  ''' </summary>
  Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
    If filterArgs Is Nothing Then
      filterArgs = New FilterArguments
    End If
    Dim includePackDets = CType(filterArgs, FilterArguments).IncludePackDetails
    Dim sql As String
    Dim sqlGroupBy As String
    Dim useCustomPalletList = CType(filterArgs, FilterArguments).UseCustomPalletList
    ' Under VB string comparison a Nothing OptionalStringArgument equals "", so it takes this
    ' branch too. The query aggregates packs per pallet: pack count, total weight, and earliest
    ' harvest and packed dates. Location joins the room, row, column and height, blanking each
    ' part whose id is -1 and the whole value when the room id is -1. Example: room "Cool 1", row
    ' "A", column 3, height -1 gives "Cool 1 A 3 ".
    If filterArgs.OptionalStringArgument = "" Then
      ' Add the returning of SortOrder and FacilityId fields for the returned dataset
      sql = "SELECT Pallet.PalletId AS ID, " &
                  "Pallet.PalletNumber AS Number, " &
                  "Pallet.PalletNumber AS [Pallet Number], " &
                  "PalletStatus.PalletStatusID, " &
                  "PalletStatus.PalletStatusDescription AS Status, " &
                  "PalletType.PalletTypeID, " &
                  "PalletType.PalletTypeDescription AS Type, " &
                  "InwardsReceipt.InwardsReceiptId, " &
                  "InwardsReceipt.InwardsReceiptNumber AS [Inwards Receipt], " &
                  "Pallet.DeletedDate AS [Deleted Date], " &
                  "Packrun.PackrunId, " &
                  "Packrun.PackrunCode AS [Tipped Packrun], " &
                  "Pallet.ConcurTimeStamp AS [Concur Time Stamp], " &
                  "Pallet.SortOrder AS [Sort Order], " &
                  "Facility.FacilityId, " &
                  "Facility.FacilityDescription AS Facility, " &
                  "Pallet.FullPalletNumber AS [Full Number], " &
                  "Product.ProductId, " &
                  "Product.ProductCode AS [Product Code], " &
                  "Product.ProductDescription AS [Product Description], " &
                  "COUNT(Pack.PackID) AS Packs, " &
                  "SUM(Pack.Weight) AS [Pack Weight], " &
                  "Pallet.AllowMixedMaterial AS [Allow Mixed Material], " &
                  "Pallet.MixedMaterial AS [Mixed Material], " &
                  "CASE dbo.LocationRoom.LocationRoomId " &
                    "WHEN - 1 THEN '' " &
                    "ELSE dbo.LocationRoom.LocationRoomDescription + ' ' + " &
                    "(CASE dbo.LocationRow.LocationRowId WHEN - 1 THEN '' ELSE dbo.LocationRow.LocationRowCode END) + ' ' + " &
                    "(CASE dbo.Pallet.LocationColumnId WHEN - 1 THEN '' ELSE CAST(dbo.LocationColumn.LocationColumnCode AS VARCHAR(10)) END) + ' ' + " &
                    "(CASE dbo.Pallet.LocationHeightId WHEN - 1 THEN '' ELSE CAST(dbo.LocationHeight.LocationHeightCode AS VARCHAR(10)) END) " &
                  "END AS Location, " &
                  "MIN(Pack.HarvestDate) AS HarvestDate, " &
                  "Pallet.AlternatePalletNumber, " &
                  "MIN(Pack.PackedOnDate) AS PackedOnDate " &
                  "FROM Pallet " &
                  "RIGHT OUTER JOIN Pack on Pack.PalletId = pallet.palletId " &
                  "INNER JOIN Planting ON Pack.PlantingID = Planting.PlantingId " &
                  "INNER JOIN Variety ON Variety.VarietyId = Planting.VarietyId " &
                  "INNER JOIN Produce ON Variety.ProduceId = Produce.ProduceId " &
                  "INNER JOIN SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId " &
                  "INNER JOIN Supplier ON SupplierModule.SupplierId = Supplier.SupplierId " &
                  "INNER JOIN PalletStatus ON Pallet.PalletStatusId = PalletStatus.PalletStatusID " &
                  "INNER JOIN PalletType ON Pallet.PalletTypeId = PalletType.PalletTypeID " &
                  "INNER JOIN InwardsReceipt ON Pallet.InwardsReceiptId = InwardsReceipt.InwardsReceiptId " &
                  "INNER JOIN Packrun ON Pallet.TippedPackrunId = Packrun.PackrunId " &
                  "INNER JOIN Facility ON Pallet.FacilityId = Facility.FacilityId " &
                  "INNER JOIN Product ON Pallet.ProductId = Product.ProductId " &
                  "LEFT OUTER JOIN LocationRoom ON Pallet.LocationRoomId = LocationRoom.LocationRoomId " &
                  "LEFT OUTER JOIN LocationRow ON Pallet.LocationRowId = LocationRow.LocationRowId " &
                  "LEFT OUTER JOIN LocationColumn ON Pallet.LocationColumnId = LocationColumn.LocationColumnId " &
                  "LEFT OUTER JOIN LocationHeight ON Pallet.LocationHeightId = LocationHeight.LocationHeightId " &
                  "LEFT OUTER JOIN PackJob ON PackJob.PackJobID = Pack.PackJobID " & "LEFT OUTER JOIN Packrun AS Packrun_1 ON Packrun_1.PackrunId = PackJob.PackrunID"
      ' Lists every column selected without aggregation, including the location ids and codes that
      ' the Location CASE reads. Any new plain column in the SELECT must be added here as well.
      sqlGroupBy = " GROUP BY Pallet.PalletId, Pallet.PalletNumber, PalletStatus.PalletStatusID, PalletStatus.PalletStatusDescription, " &
                   "PalletType.PalletTypeID, PalletType.PalletTypeDescription, InwardsReceipt.InwardsReceiptId, " &
                   "InwardsReceipt.InwardsReceiptNumber, Pallet.DeletedDate, Packrun.PackrunId, Packrun.PackrunCode, " &
                   "Pallet.ConcurTimeStamp, Pallet.SortOrder, Facility.FacilityId, Facility.FacilityDescription, Pallet.FullPalletNumber, " &
                   "Product.ProductId, Product.ProductCode, Product.ProductDescription, Pallet.AllowMixedMaterial, " &
                   "Pallet.MixedMaterial, LocationRoom.LocationRoomId, LocationRoom.LocationRoomDescription, " &
                   "LocationRow.LocationRowId, LocationRow.LocationRowCode, LocationColumn.LocationColumnCode, Pallet.LocationColumnId, " &
                   "Pallet.LocationHeightId, LocationHeight.LocationHeightCode, Pallet.AlternatePalletNumber"
    Else
      ' Any other option string stops here, before any query is built or run.
      Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End If

    ' Holds an extra AND condition for pallet indicators, added after the generated WHERE.
    Dim palletIndicatorsFilter As String = String.Empty
    If AppReg(mSysArgs).UsePalletIndicators Then
      Try
        ' Takes the first parameter named PalletIndicators. Its FieldValue is read as a List(Of
        ' Integer) of indicator ids.
        Dim palletIndicatorsParameter As IFilterParameter = filterArgs.FilterParameters.Where(Function(p) p.FieldName = "PalletIndicators").FirstOrDefault
        If palletIndicatorsParameter IsNot Nothing AndAlso palletIndicatorsParameter.FieldValue IsNot Nothing Then
          Dim optionValueIds As List(Of Object) = TryCast(palletIndicatorsParameter.FieldValue, List(Of Integer)).ConvertAll(Function(x) CObj(x))
          ' Example: ids {3,8} add " AND (Pallet.PalletId IN (SELECT PalletId FROM
          ' PalletToPalletIndicator WHERE (PalletIndicatorId IN (3,8))))". A pallet that carries
          ' any listed indicator matches.
          palletIndicatorsFilter &= String.Format(" AND (Pallet.PalletId IN (SELECT PalletId FROM PalletToPalletIndicator WHERE ({0} IN ({1}))))", "PalletIndicatorId", Join(optionValueIds.ToArray, ","))
          ' The parameter is removed before CreateWhereFromArrayList runs, so it is not also
          ' turned into an ordinary condition. The removal changes the caller's filter object, so
          ' reusing that object later leaves out the indicator filter.
          filterArgs.FilterParameters.Remove(palletIndicatorsParameter)
        End If
      Catch ex As Exception
        Throw ex
      End Try
    End If

    Dim sqlWhere = CreateWhereFromArrayList(filterArgs) & palletIndicatorsFilter
    ' The exact type is compared, so a class derived from FilterArguments skips the empty-pallet
    ' and inwards-product conditions below.
    If filterArgs.GetType Is GetType(FilterArguments) Then
      Dim args As New FilterArguments
      args = CType(filterArgs, FilterArguments)
      ' Joins with And when a WHERE already exists and starts one otherwise, so the condition
      ' added next always has a valid prefix.
      If sqlWhere.Length > 0 Then
        sqlWhere &= " And "
      Else
        sqlWhere = " WHERE "
      End If
      ' The correlated subquery counts each pallet's packs and keeps pallets with at least one.
      ' The else branch adds "1 = 1" only to complete the clause already opened with WHERE or And.
      If args.ShowEmptyPallets = False Then
        sqlWhere &= "(Select COUNT(dbo.Pack.PackID) As Expr1 FROM dbo.Pallet As Pal_1 LEFT OUTER JOIN dbo.Pack On Pal_1.PalletId = dbo.Pack.PalletID WHERE (Pal_1.PalletId = dbo.Pallet.PalletId)) > 0"
      Else
        sqlWhere &= "1 = 1"
      End If
      ' Hides inwards products unless the caller asks to see them.
      If args.ShowInwardsProduct = False Then
        sqlWhere &= " And dbo.Product.InwardsProduct = CAST(0 As BIT)"
      End If
      ' If ShowInwardsProductOnly is set while ShowInwardsProduct is False, both conditions are
      ' added, and no row can satisfy both.
      If args.ShowInwardsProductOnly = True Then
        sqlWhere &= " And dbo.Product.InwardsProduct <> CAST(0 As BIT)"
      End If
    End If

    ' Left as Object. Whatever the chosen fetch returns is passed to the indicator and
    ' original-number helpers and then returned.
    Dim data
    ' Both paths get the same SQL, WHERE, ORDER BY and GROUP BY strings; only the fetch routine
    ' differs.
    If useCustomPalletList Then
      'custom pallet list version - custom column names
      data = FetchCustomPalletList(filterArgs, sql, sqlWhere, orderBySql, sqlGroupBy)
    Else
      'legacy / normal version
      data = FetchList(filterArgs, sql, sqlWhere, orderBySql, sqlGroupBy)
    End If


    ' Adds indicator columns to the result, matching rows through the "ID" alias of
    ' Pallet.PalletId and using this instance's transaction.
    If AppReg(mSysArgs).UsePalletIndicators Then
      Dim options As New PalletIndicatorHelper.PalletIndicatorOptions With {.IncludeInPalletLists = True}
      Dim palletIndicatorHelper As New PalletIndicatorHelper(mSysArgs, mDbTransaction, options)


      palletIndicatorHelper.AddPalletIndicatorsToDataTable(data, "ID", "")
    End If

    Dim registry = AppReg(mSysArgs)
    'Original pallet number substitutions
    If registry.ShowOriginalPalletsV2 Then
      ' Maps each value the helper replaces to the column name it sits under in the result. The
      ' custom list with treatments enabled names the pallet number column "Number"; every other
      ' case uses "Pallet Number" and "Full Number".
      Dim palletFields As New Dictionary(Of OriginalPalletNumberHelper.ValueFields, String)
      If useCustomPalletList AndAlso registry.EnablePalletTreatments = True Then
        palletFields.Add(OriginalPalletNumberHelper.ValueFields.PalletNumber, "Number")
      Else
        palletFields.Add(OriginalPalletNumberHelper.ValueFields.PalletNumber, "Pallet Number")
        palletFields.Add(OriginalPalletNumberHelper.ValueFields.FullPalletNumber, "Full Number")
      End If
      ' Pack count and weight map to the "Packs" and "Pack Weight" aggregates from the SELECT in
      ' every case.
      palletFields.Add(OriginalPalletNumberHelper.ValueFields.Quantity, "Packs")
      palletFields.Add(OriginalPalletNumberHelper.ValueFields.Weight, "Pack Weight")
      ' The helper's return value replaces data, so the caller receives whatever object the helper
      ' produces.
      data = OriginalPalletNumberHelper.ReplaceWithOriginalPalletNumbers(mSysArgs, data, "ID", palletFields)
    End If

    Return data
  End Function

  ''' <summary>
  ''' Lists each pallet that holds packs from any pack job in the given packrun, one row per pallet.
  ''' The condition PalletId &gt; 0 leaves out packs not on a pallet. Because PackrunID is a
  ''' grouping column, the HAVING test filters the same rows a WHERE would.
  ''' </summary>
  Public Function ListAsDatatableByPackrunId(PackrunId As Integer) As DataTable
    Dim result As DataTable

    Dim strSql As String = String.Format("SELECT
Pack.PalletID, PackJob.PackrunID
FROM
Pack INNER JOIN
PackJob ON Pack.PackJobID = PackJob.PackJobID
WHERE
Pack.PalletId > 0
GROUP BY
Pack.PalletID, PackJob.PackrunID
HAVING
(PackJob.PackrunID = {0})", PackrunId)

    ' Runs on the instance's database and current transaction, so rows written earlier in that
    ' transaction are visible.
    Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, strSql)
      result = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using

    Return result
  End Function

  ''' <summary>
  ''' Returns one row per pack on the pallet with the given number. Instore is true when the pack's
  ''' PackStatusID is 2, and Selected is false in every row. Inner joins drop packs without a
  ''' matching product, handling unit or batch.
  ''' </summary>
  Public Function LoadPalletForPartTipping(palletNumber As String) As DataTable
    'NOTE: intentionally not making this a template as it is beyond the scope of the template to handle the complicated join
    Dim result As DataTable
    Dim strSql As String = "SELECT " &
      "Pallet.PalletId, " &
      "Pallet.PalletNumber, " &
      "Pack.PackNumber, " &
      "PalletType.IsBinPalletType, " &
      "HandlingUnit.FillByWeight, " &
      "Batch.BatchId, " &
      "Pack.Weight, " &
      "Product.ProductCode, " &
      "CAST(CASE Pack.PackStatusID WHEN 2 THEN 1 ELSE 0 END AS BIT) AS Instore, " &
      "CAST(0 AS BIT) AS Selected " &
    "FROM " &
      "Pallet " &
      "INNER JOIN PalletType ON Pallet.PalletTypeId = PalletType.PalletTypeID " &
      "INNER JOIN Pack ON Pallet.PalletId = Pack.PalletID " &
      "INNER JOIN Product ON Pack.ProductID = Product.ProductId " &
      "INNER JOIN HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId " &
      "INNER JOIN Batch ON Pack.BatchId = Batch.BatchId"
    Dim strWhere As String = ""
    Dim strOrderBy As String = ""
    Dim filters As New FilterArguments
    ' The pallet number must match exactly. The same filters object is passed with the generated
    ' WHERE to CreateCommand.
    filters.PalletNumber("=") = palletNumber
    Dim whereStmt As String = CreateWhereFromArrayList(filters)
    Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filters, strSql, whereStmt, strWhere, strOrderBy)
      result = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using

    Return result
  End Function
  ''' <summary>
  ''' Both despatches must open successfully and must not be exported. The steps run in order:
  ''' release the pallets from the source; deallocate any that were allocated there; refresh the
  ''' source packaging summary; validate each pallet against the target order; reallocate; validate
  ''' the whole set; despatch to the target; refresh the target summary; commit. Any exception drops
  ''' the buffered events and returns a failure whose message starts "Error moving pallets - ".
  ''' </summary>
  Public Shared Function MoveDespatchPallets(sysArgs As ISystemArguments, fromDespatchId As Integer, toDespatchId As Integer, palletIds As IEnumerable(Of Integer), validator As Interfaces.IOrderPalletValidator) As IMethodResult
    Try
      Dim errMsg As String = String.Empty
      Dim result As IMethodResult
      Dim allocatePallets As Boolean = AppReg(sysArgs).UseAllocatedPalletStatus
      Using conn As DbConnection = sysArgs.Db.CreateConnection
        conn.Open()
        Dim trans As DbTransaction = conn.BeginTransaction

        ' Starts buffering object events. Every exit below either drops the buffer (on the failure
        ' returns and in the Catch) or commits it after the transaction commits.
        sysArgs.ObjectEvents.CacheStart()

        Dim palletBo As New Pallet(sysArgs, trans)
        Dim fromDespatchBo As New Despatch(sysArgs, trans)
        Dim toDespatchBo As New Despatch(sysArgs, trans)

        'Get the Exported and OrderId fields from the fromDespatchBo record
        With fromDespatchBo
          ' OpenRecord must report 1, or its error message is raised.
          result = .OpenRecord(fromDespatchId)
          If result.Result <> 1 Then
            Throw New Exception(result.ErrorMessage)
          End If
          If .Exported Then
            Throw New Exception(String.Format("despatch {0} has been finalized", .DespatchRef))
          End If
          Dim fromDespatchOrderId As Integer = .OrderId
        End With

        'Get the Exported and OrderId fields from the toDespatchBo record
        Dim toDespatchOrderId As Integer
        With toDespatchBo
          result = .OpenRecord(toDespatchId)
          If result.Result <> 1 Then
            Throw New Exception(result.ErrorMessage)
          End If
          If .Exported Then
            Throw New Exception(String.Format("despatch {0} has been finalized", .DespatchRef))
          End If
          toDespatchOrderId = .OrderId
        End With

        ' The first pass records the pallets leaving the source despatch under the MoveDespatch
        ' transaction type. Any failure text comes back through errMsg.
        If palletBo.DispatchPallets(errMsg, palletIds, fromDespatchId, Interfaces.DorleZaConstants.TransTypeIndex.MoveDespatch,
                                    0, True, Nothing, trans, False, True, Nothing, False, "") = False Then
          Throw New Exception(errMsg)
        End If

        Dim palletListAfter As IEnumerable(Of Integer) = Nothing
        ' When allocated statuses are in use, palletListAfter ends up holding those of the moved
        ' pallets that had allocation rows on the source despatch.
        If allocatePallets Then
          Dim filterArgs As New DespatchAllocatePallet.FilterArguments
          Dim palletListBefore As New DataTable
          filterArgs.DespatchId("=") = fromDespatchId
          filterArgs.PalletIds("=") = palletIds.ToList
          Dim despatchAllocatePalletBo As New DespatchAllocatePallet(sysArgs, trans)
          ' Distinct keeps each pallet id once, even if several allocation rows name it.
          palletListAfter = (From row In despatchAllocatePalletBo.ListAsDataTable(filterArgs) Select CInt(row("PalletId"))).Distinct

          If palletListAfter IsNot Nothing AndAlso palletListAfter.Count > 0 Then
            ' Those pallets are deallocated from the source first and are allocated to the target
            ' further on.
            If palletBo.AllocatePallets(errMsg, palletListAfter, fromDespatchId, Interfaces.DorleZaConstants.TransTypeIndex.PalletDeallocated, 0,
                                        Nothing, trans, False) = False Then
              Throw New Exception(errMsg)
            End If
          End If
        End If

        ' A failed summary update returns before the commit, so nothing in the transaction is
        ' committed.
        Dim updateResult As IMethodResult = Despatch.UpdatePackagingSummary(sysArgs, fromDespatchId, True, palletIds.ToList, trans)
        If updateResult.Result <> IMethodResult.MethodResultStatus.Success Then
          sysArgs.ObjectEvents.CacheDrop()
          Return New MethodResult(IMethodResult.MethodResultStatus.Failure, updateResult.ErrorMessage)
        End If

        ' The validator runs in strict mode, scoped to the target order and despatch. Each pallet
        ' is checked and then registered with the validator before the next one is checked. On
        ' failure, the pallet record is opened only to put its LookupField in the message.
        validator.Init(New OrderAllocationOptions(sysArgs, trans, toDespatchOrderId, toDespatchId, Interfaces.OrderAllocationMode.Strict))
        For Each palletId In palletIds
          If Not validator.IsPalletValidForDespatch(palletId, errMsg, False) Then
            palletBo.OpenRecord(palletId)
            Throw New Exception(String.Format("could not despatch pallet {0}. {1}", palletBo.LookupField, errMsg))
          End If
          validator.AllocatePallet(palletId)
        Next

        ' If palletListAfter is Nothing, ?.Count gives Nothing, and the comparison counts as False
        ' inside If.
        If palletListAfter?.Count > 0 Then
          ' Reallocates the previously allocated pallets to the target, passing the validator
          ' built up above.
          If palletBo.AllocatePallets(errMsg, palletListAfter, toDespatchId, Interfaces.DorleZaConstants.TransTypeIndex.PalletAllocated, 0, validator,
                                      trans, False) = False Then
            Throw New Exception(errMsg)
          End If
        End If

        'reset so can not go in too deep
        validator.Init(New OrderAllocationOptions(sysArgs, trans, toDespatchOrderId, toDespatchId, Interfaces.OrderAllocationMode.Strict))

        ' Registers every pallet again with the freshly initialised validator, so the set-level
        ' check below sees the complete move.
        For Each palletId In palletIds
          validator.AllocatePallet(palletId)
        Next

        result = validator.ValidatePalletDespatchAllocation(palletIds)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
          Throw New Exception(result.ErrorMessage)
        End If

        ' The second pass despatches the pallets to the target under the PalletDespatch
        ' transaction type, using the validator.
        If palletBo.DispatchPallets(errMsg, palletIds, toDespatchId, Interfaces.DorleZaConstants.TransTypeIndex.PalletDespatch, 0, False,
                                    validator, trans, False, True, Nothing, False, "") = False Then
          Throw New Exception(errMsg)
        End If

        ' Refreshes the target summary, passing False where the source refresh passed True.
        updateResult = Despatch.UpdatePackagingSummary(sysArgs, toDespatchId, False, palletIds.ToList, trans)
        If updateResult.Result <> IMethodResult.MethodResultStatus.Success Then
          sysArgs.ObjectEvents.CacheDrop()
          Return New MethodResult(IMethodResult.MethodResultStatus.Failure, updateResult.ErrorMessage)
        End If

        ' The transaction commits only after every step has succeeded. The event buffer is
        ' committed after the connection is disposed.
        trans.Commit()
      End Using
      sysArgs.ObjectEvents.CacheObjectTypeCommit()
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    Catch ex As Exception
      sysArgs.ObjectEvents.CacheDrop()
      Return New MethodResult(IMethodResult.MethodResultStatus.Failure, String.Format("Error moving pallets - {0}", ex.Message))
    End Try
  End Function
  ''' <summary>
  ''' Reads the listed Pallet columns for rows matching filterArgs. Each row is wrapped as a Pallet
  ''' that shares this instance's system arguments and transaction, so the objects stay bound to
  ''' that transaction.
  ''' </summary>
  Public Function ListAsPallets(filterArgs As IFilterArguments) As List(Of Pallet)

    Dim results As New List(Of Pallet)
    ' Get the records from the table
    Dim palletTable As DataTable
    Dim strSQL As String = "SELECT  " _
                         & "PalletId, " _
                         & "PalletNumber, " _
                         & "PalletStatusId, " _
                         & "PalletTypeId, " _
                         & "InwardsReceiptId, " _
                         & "TippedPackrunId, " _
                         & "DeletedDate, " _
                         & "CreatedDateTime, " _
                         & "ConcurTimeStamp, " _
                         & "SortOrder, " _
                         & "FacilityId, " _
                         & "FullPalletNumber, " _
                         & "ProductId, " _
                         & "AllowMixedMaterial, " _
                         & "MixedMaterial, " _
                         & "LocationRoomId, " _
                         & "LocationRowId, " _
                         & "LocationColumn, " _
                         & "SourcePalletId, " _
                         & "PartPallet, " _
                         & "HarvestEventId, " _
                         & "AllocatedPackrunId, " _
                         & "StorageTypeId, " _
                         & "PickTypeId, " _
                         & "AlternatePalletNumber, " _
                         & "ExportedOverApi, " _
                         & "LocationColumnId, " _
                         & "LocationHeightId, " _
                         & "LocationRoomAreaId, " _
                         & "ExternalPalletNumber FROM [dbo].[Pallet]"
    ' No extra WHERE is added here; all conditions come from filterArgs inside CreateCommand.
    Dim strWhere As String = String.Empty
    Using cmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strWhere)
      palletTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using

    For Each row As DataRow In palletTable.Rows
      Dim dataObj As New Pallet(mSysArgs, mDbTransaction)
      dataObj.OpenRecordByDataRow(row)
      results.Add(dataObj)
    Next

    Return results
  End Function

  ''' <summary>
  ''' Matches the key column selected by ListAsPallets and used by the status-check filters.
  ''' </summary>
  Public Overrides ReadOnly Property PrimaryKeyFieldName As String
    Get
      Return "PalletId"
    End Get
  End Property

  Public Overrides ReadOnly Property TableName As String
    Get
      Return TABLE_NAME
    End Get
  End Property

#End Region

End Class
