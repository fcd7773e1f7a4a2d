' Builds pallet grids for tipped pallets and applies or checks mixed-material and storage-location
' changes on pallets. The fetch methods turn filter arguments into a where clause, pass it with
' select, order-by and group-by text to CreateCommand, and return the executed table;
' FetchTippedPalletDisplay then merges its per-supplier rows back into one row per pallet. The two
' apply methods each put one TransPallet per pallet under a single TransHeader, run it through
' TransactionManager.Process inside a database transaction, and commit. Around that they call
' CacheStart before, CacheObjectTypeCommit after a commit, and CacheDrop on failure. The validate
' methods report rule failures as ValidationError results instead of throwing to the caller, so
' callers must read the returned status.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Web
Imports DorleZa.DapperObjects
Imports DorleZa.Models
Imports DorleZa.Interfaces
Imports System.ServiceModel
Imports Torvovia.CoolstoreMap
Imports System.Security.Cryptography
Imports System.Data.Common

Partial Public Class Pallet
  Inherits BaseBusinessClass
  Implements IBulkTransactionClass

  'Dev50020 Default the Order By of Pallet lists to "Pallet Number"

#Region "Methods"

  ''' <summary>
  ''' Returns weight totals per tipped pallet: NetWeight sums pack weights, TareWeight adds the
  ''' pallet type tare to the handling-unit tare of each pack's product (Product_1), and GrossWeight
  ''' is their sum. For example, a pallet type tare of 20 and three packs of 10 with handling-unit
  ''' tare 1 give NetWeight 30, TareWeight 23 and GrossWeight 53. Because every join is INNER,
  ''' pallets with no packs, or with no tipped packrun, do not appear.
  ''' </summary>
  Public Function FetchTippedPacksDatatable(args As FilterArguments) As DataTable

    Dim whereSql As String = CreateWhereFromArrayList(args)

    ' Arguments go in the order select, where, order by, group by. SQL requires every
    ' non-aggregated selected column to appear in the GROUP BY, so a new plain column in the
    ' select must also be added to the group-by text.
    Using dbCommand As DbCommand = CreateCommand(mDb _
                                               , mDbTransaction _
                                               , args _
                                               , "Select Pallet.PalletId, Pallet.TippedPackrunId, Pallet.PalletNumber As [Pallet Number]," & _
                                                       " (SELECT MIN(Pack.PackNumber) FROM Pack WHERE Pack.PalletID = Pallet.PalletId) AS [Pack Number]," & _
                                                       " Product.ProductCode As [Product Code], Product.ProductDescription As [Product Description], " & _
                                                       "Product.ProductCode + '-' + Product.ProductDescription AS Product, " & _
                                                       "PalletType.PalletTypeDescription AS [Pallet Type], " & _
                                                       "PalletStatus.PalletStatusDescription AS [Pallet Status], " & _
                                                       "CASE Packrun.TippedWeightFromProduct WHEN 1 THEN SUM(Product .Weight) ELSE SUM(Pack.Weight) END AS [Pack Weight], " & _
                                                       "COUNT(DISTINCT Pack.PackID) AS PackCount, " & _
                                                       "SUM(Pack.Weight) AS NetWeight, " & _
                                                       "PalletType.TareWeight + SUM(HandlingUnit.TareWeight) AS TareWeight, " & _
                                                       "SUM(Pack.Weight) + PalletType.TareWeight + SUM(HandlingUnit.TareWeight) AS GrossWeight, " & _
                                                       "(SELECT MAX(TransPallet.CreatedDateTime) FROM Transpallet " & _
                                                       " INNER JOIN TransHeader ON TransPallet.TransHeaderID = TransHeader.TransHeaderID WHERE TransPallet.PalletID = Pallet.PalletId " & _
                                                       "AND Transpallet.TippedPackrunId = Packrun.PackrunId AND TransTypeId = 4) as 'Tip Time', " & _
                                                       "Product.InwardsProduct " &
                                                " FROM Pallet " & _
                                                       "INNER JOIN PalletStatus On Pallet.PalletStatusId = PalletStatus.PalletStatusID " & _
                                                       "INNER JOIN PalletType On Pallet.PalletTypeId = PalletType.PalletTypeID " & _
                                                       "INNER JOIN Product On Pallet.ProductId = Product.ProductId " & _
                                                       "INNER JOIN Packrun On Pallet.TippedPackrunId = Packrun.PackrunId " & _
                                                       "INNER JOIN HandlingUnit INNER JOIN Product As Product_1 On HandlingUnit.HandlingUnitId = Product_1.HandlingUnitId " & _
                                                       "INNER JOIN Pack On Product_1.ProductId = Pack.ProductID On Pallet.PalletId = Pack.PalletID" _
                                               , whereSql _
                                               , " ORDER BY Pallet.PalletNumber" _
                                               , " GROUP BY Pallet.PalletId, Pallet.PalletNumber, Product.ProductCode, Product.ProductDescription, " &
                                                    "PalletStatus.PalletStatusDescription, PalletType.PalletTypeDescription, Pallet.TippedPackrunId, " & _
                                                    "Packrun.TippedWeightFromProduct, PalletType.TareWeight, Packrun.PackrunId, Product.InwardsProduct "
               )


      ' The Using block disposes the command once the table has been filled and returned.
      Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)

    End Using

  End Function

  '   Dev50229
  Public Function FetchTippedPalletDisplay(args As FilterArguments _
                                         , Optional tippedWeightFromProduct As Boolean = False) As DataTable


    ' Product in this query is the pallet's own product, while Product_1 is each pack's product.
    ' Summing Product.Weight therefore gives the pallet product's weight times the number of pack
    ' rows.
    Dim packWeight As String = ", SUM(Pack.Weight) AS [Pack Weight]"


    ' With the flag set, three packs on a pallet whose product weighs 12 give a Pack Weight of 36,
    ' whatever the packs themselves weigh.
    If tippedWeightFromProduct = True Then
      packWeight = ", SUM(Product.Weight) AS [Pack Weight]"
    End If

    ' The query mirrors FetchTippedPacksDatatable but joins through Planting and SupplierModule to
    ' Supplier. It also exposes PalletTypeTareWeight, which the merge below needs and then
    ' removes.
    Dim sSelect As String = "SELECT Pallet.PalletId, Pallet.TippedPackrunId, Pallet.PalletNumber AS [Pallet Number], " & _
                            "Product.ProductCode AS [Product Code], Product.ProductDescription AS [Product Description], " & _
                            "Product.ProductCode + '-' + Product.ProductDescription AS Product, " & _
                            "PalletType.PalletTypeDescription AS [Pallet Type], " & _
                            "PalletStatus.PalletStatusDescription AS [Pallet Status]" & packWeight & _
                            ", COUNT(DISTINCT Pack.PackID) AS PackCount, SUM(Pack.Weight) AS NetWeight, PalletType.TareWeight AS PalletTypeTareWeight, " & _
                            "PalletType.TareWeight + SUM(HandlingUnit.TareWeight) AS TareWeight, " & _
                            "SUM(Pack.Weight) + PalletType.TareWeight + SUM(HandlingUnit.TareWeight) AS GrossWeight, " & _
                            "(SELECT        MAX(TransPallet.CreatedDateTime) AS Expr1 " & _
                            "FROM TransPallet INNER JOIN " & _
                            "TransHeader ON TransPallet.TransHeaderID = TransHeader.TransHeaderId " & _
                            "WHERE (TransPallet.PalletID = Pallet.PalletId) AND (TransPallet.TippedPackrunId = Packrun.PackrunId) AND " & _
                            "(TransHeader.TransTypeId = 4)) AS 'Tip Time', Product.InwardsProduct, Supplier.SupplierCode " & _
                            "FROM Pallet INNER JOIN PalletStatus ON Pallet.PalletStatusId = PalletStatus.PalletStatusID INNER JOIN " & _
                            "PalletType ON Pallet.PalletTypeId = PalletType.PalletTypeID INNER JOIN " & _
                            "Product ON Pallet.ProductId = Product.ProductId INNER JOIN " & _
                            "Packrun ON Pallet.TippedPackrunId = Packrun.PackrunId INNER JOIN " & _
                            "HandlingUnit INNER JOIN Product AS Product_1 ON HandlingUnit.HandlingUnitId = Product_1.HandlingUnitId INNER JOIN " & _
                            "Pack ON Product_1.ProductId = Pack.ProductID ON Pallet.PalletId = Pack.PalletID " & _
                            "INNER JOIN Planting ON Pack.PlantingID = Planting.PlantingId " & _
                            "INNER JOIN SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId " & _
                            "INNER JOIN Supplier ON SupplierModule.SupplierId = Supplier.SupplierId"

    Dim whereSql As String = CreateWhereFromArrayList(args)

    ' SupplierCode is in the GROUP BY, so a pallet whose packs come from two suppliers returns two
    ' rows, each with its own counts, weights and one copy of the pallet type tare.
    Using dbCommand As DbCommand = CreateCommand(mDb _
                                               , mDbTransaction _
                                               , args _
                                               , sSelect _
                                               , whereSql _
                                               , " ORDER BY Pallet.PalletNumber" _
                                               , " GROUP BY Pallet.PalletId, Pallet.PalletNumber, Product.ProductCode, Product.ProductDescription, " & _
                                                 "PalletStatus.PalletStatusDescription, PalletType.PalletTypeDescription, Pallet.TippedPackrunId, " & _
                                                 "Packrun.TippedWeightFromProduct, PalletType.TareWeight, Packrun.PackrunId, Product.InwardsProduct, Supplier.SupplierCode")

      ' Dev62695 issue tipping repack to nonprogressive pallets of same type but different products
      Dim returnTable As DataTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)

      ' Group the pallets by id to get the text for the output pallet from the pallet with the highest quantity of packs on it
      Dim tempTable As DataTable = returnTable.Clone

      ' GroupBy keys on the boxed PalletId value. Boxed numbers compare by value, so all rows of
      ' one pallet share a group.
      For Each items As IGrouping(Of Object, DataRow) In returnTable.AsEnumerable.GroupBy(Function(x) x!PalletId)
        ' The query is deferred and is re-sorted at every ElementAtOrDefault(0) below. After the
        ' first line writes the group's total into the top row's PackCount, that row becomes the
        ' largest in the group. Each count is at least one, so later evaluations still pick the
        ' same row. On equal counts the stable sort keeps the earlier row.
        Dim highestPackCount As IOrderedEnumerable(Of DataRow) = From sg As DataRow In items
                                                                 Order By CDec(sg!PackCount) Descending
        ' The totals are written into the chosen row of returnTable itself, so its text columns
        ' such as Product and SupplierCode come from the supplier with the most packs.
        highestPackCount.ElementAtOrDefault(0)!PackCount = Aggregate g As DataRow In items Into Sum(CDec(g!PackCount))
        highestPackCount.ElementAtOrDefault(0)!NetWeight = Aggregate g As DataRow In items Into Sum(CDec(g!NetWeight))
        ' Each supplier row already includes the pallet type tare once, so n rows hold it n times,
        ' and n-1 copies are subtracted. For example, with a pallet tare of 20 and handling-unit
        ' tares of 3 and 2, the rows show 23 and 22. Their sum of 45 minus 20 gives 25, which is
        ' 20 + 3 + 2.
        Dim extraPalletTare As Decimal = CDec(items.First()!PalletTypeTareWeight) * (items.Count - 1)
        highestPackCount.ElementAtOrDefault(0)!TareWeight = (Aggregate g As DataRow In items Into Sum(CDec(g!TareWeight))) - extraPalletTare
        ' Gross weight gets the same correction, because each row's GrossWeight also contains one
        ' copy of the pallet type tare.
        highestPackCount.ElementAtOrDefault(0)!GrossWeight = (Aggregate g As DataRow In items Into Sum(CDec(g!GrossWeight))) - extraPalletTare

        ' tempTable was cloned, so it has returnTable's columns but no rows. ItemArray copies the
        ' merged row's values into it, and the remaining supplier rows of the group are dropped.
        tempTable.Rows.Add(highestPackCount.ElementAtOrDefault(0).ItemArray)

      Next

      ' The helper column is removed only after the loop, since every group reads it for the tare
      ' correction.
      tempTable.Columns.Remove("PalletTypeTareWeight")

      Return tempTable

    End Using
  End Function

  '   Dev50229 Re-format to be same as primary packout pallet query
  Public Function FetchTippedPalletDetails(args As FilterArguments) As DataTable
    ' Returns only descriptive columns, with no pack or weight joins. The GROUP BY lists every
    ' selected column, so it acts only as a distinct over the rows. Ordering uses the shared
    ' LIST_SQL_ORDER_BY constant rather than the pallet-number order of the two methods above.
    Dim whereSql As String = CreateWhereFromArrayList(args)

    Using dbCommand As DbCommand = CreateCommand(mDb _
                                               , mDbTransaction _
                                               , args _
                                               , "Select dbo.Pallet.PalletId, dbo.Pallet.TippedPackrunId, " & _
                                                 "dbo.Pallet.PalletNumber As [Pallet Number], dbo.Product.ProductCode As [Product Code], " & _
                                                 "dbo.Product.ProductDescription As [Product Description], " & _
                                                 "dbo.Product.ProductCode + '-' + dbo.Product.ProductDescription AS Product, " & _
                                                 "dbo.PalletType.PalletTypeDescription AS [Pallet Type], " & _
                                                 "dbo.PalletStatus.PalletStatusDescription AS [Pallet Status] " & _
                                                 "FROM dbo.Pallet INNER JOIN dbo.PalletStatus ON dbo.Pallet.PalletStatusId = dbo.PalletStatus.PalletStatusID " & _
                                                 "INNER JOIN dbo.PalletType ON dbo.Pallet.PalletTypeId = dbo.PalletType.PalletTypeID " & _
                                                 "INNER JOIN dbo.Product ON dbo.Pallet.ProductId = dbo.Product.ProductId" _
                                               , whereSql _
                                               , LIST_SQL_ORDER_BY _
                                               , " GROUP BY Pallet.PalletId, Pallet.PalletNumber, Product.ProductCode, Product.ProductDescription, " & _
                                                     "PalletStatus.PalletStatusDescription, PalletType.PalletTypeDescription, Pallet.TippedPackrunId"
                                              )



      Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)


    End Using
  End Function

  ''' <summary>
  ''' Dev009 This function mixed material pallets
  ''' </summary>
  ''' <param name="palletList">List of pallets</param>
  ''' <param name="allowMixedMaterials">Indication to set pallet as mixed material</param>
  ''' <param name="deviceName">Device name used to create trans header, calling this from web will pass a blank</param>
  ''' <returns>Method result</returns>
  ''' <remarks>   CR_Dev50316 new function for new feature.</remarks>
  Public Function ApplyAllowMixedMaterials(palletList As List(Of Pallet) _
                                         , allowMixedMaterials As Boolean _
                                         , Optional deviceName As String = "") As IMethodResult

    ' Sets or clears Allow Mixed Material on every pallet in the list as one transaction header.
    ' Either all pallets are processed and committed, or an exception turns into an Exception
    ' result carrying its message.
    Dim result As IMethodResult

    Try

      ' CacheStart runs before any database work. It is paired with CacheObjectTypeCommit after a
      ' successful commit, or with CacheDrop in the Catch.
      mSysArgs.ObjectEvents.CacheStart()

      ' The method opens its own connection and transaction rather than using mDbTransaction, so
      ' its commit does not depend on any transaction this object already holds.
      Using connection As DbConnection = mSysArgs.Db.CreateConnection
        Dim tran As DbTransaction = Nothing
        connection.Open()

        tran = connection.BeginTransaction

        Dim tm As New TransactionManager(mSysArgs _
                                        , tran)

        ' One header carries every pallet in the list, so Process handles them together under the
        ' single transaction.
        Dim trHd As TransHeader = tm.CreateTransHeader(DorleZaConstants.TransTypeIndex.MixPallet _
                                                     , deviceName)
        For Each pallet As Pallet In palletList
          ' Switching the flag on is always allowed, but switching it off fails for any pallet
          ' that is already mixed. Because the check runs while the header is still being filled,
          ' one such pallet in a list of three throws before Process. Nothing is committed, and
          ' the Catch returns that message.
          If allowMixedMaterials = False AndAlso pallet.MixedMaterial = True Then
            Throw New Exception("Pallet is already mixed material, cannot switch Allow Mixed Material off.")
          End If

          Dim trPallet As TransPallet = trHd.CreateTransPallet

          trPallet.PalletId = CInt(pallet.ID)

          ' Default these values to the pallets current values, will over-ride for transaction that change an attribute.
          trPallet.LookupField = pallet.LookupField
          trPallet.PalletStatusId = pallet.PalletStatusId
          trPallet.PalletTypeId = pallet.PalletTypeId
          trPallet.InwardsReceiptId = pallet.InwardsReceiptId
          ' TippedPackrunId and DespatchId are given -1 instead of the pallet's values, whereas
          ' ApplyPalletLocation copies the pallet's TippedPackrunId.
          trPallet.TippedPackrunId = -1
          trPallet.SortOrder = pallet.SortOrder
          trPallet.FacilityId = pallet.FacilityId
          trPallet.DespatchId = -1
          trPallet.FullPalletNumber = pallet.FullPalletNumber

          ' This is the only field taken from the arguments. MixedMaterial is not assigned on the
          ' trans pallet here.
          trPallet.AllowMixedMaterial = allowMixedMaterials

        Next

        ' The process objects carry the same transaction and header. Process must run after every
        ' TransPallet has been added and before Commit.
        Dim tmProcess As New TransactionManagerProcessObjects(mSysArgs _
                                                             , tran _
                                                             , trHd)
        ' Process the transaction.
        tm.Process(tmProcess)

        ' The commit is reached only if Process returned without throwing.
        tran.Commit()

      End Using

      ' This runs only after the commit has succeeded. Any earlier exception goes to the Catch,
      ' which drops the cache instead.
      mSysArgs.ObjectEvents.CacheObjectTypeCommit()

      result = New MethodResult(IMethodResult.MethodResultStatus.Successful)

    Catch ex As Exception

      mSysArgs.ObjectEvents.CacheDrop()

      ' The exception is not rethrown; callers see only the status and ex.Message.
      result = New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
    End Try

    Return result

  End Function

  ''' <summary>
  ''' Dev009 Validate if allow mixed material is blank then default pallets to not mixed and
  ''' pallet.allowmixedmaterials is 0 and pallet product is not equal to barcoded product then 
  ''' return error because adding mixed material product is not allowed.
  ''' </summary>
  ''' <param name="pallet">Pallet business object</param>
  ''' <param name="productId">Product id get from populating product purchase unit</param>
  ''' <param name="allowByDefault">Allow By Default config option</param>
  ''' <returns>Method result</returns>
  ''' <remarks>   CR_Dev50316 new function for new feature.</remarks>
  Public Function ValidateMixedMaterialPallet(pallet As Pallet _
                                            , productId As Integer _
                                            , allowByDefault As Boolean) As IMethodResult

    ' With allowByDefault set, any product passes. Otherwise a mismatch fails only when the pallet
    ' disallows mixing, already holds packs, and the product differs. For example, pallet product
    ' 10 with 5 packs and mixing off fails for productId 12, but passes for 10 or when PackCount
    ' is 0.
    Dim result As IMethodResult
    Dim errorMessage As String = String.Empty

    If allowByDefault = True Then

      result = New MethodResult(IMethodResult.MethodResultStatus.Successful)

    ElseIf pallet.AllowMixedMaterial = False AndAlso pallet.PackCount > 0 AndAlso productId <> pallet.ProductId Then

      Dim productBl As New Product(mSysArgs)

      'Get the pallets product and the purchase product
      Dim productFilters As New Product.FilterArguments
      ' Both products are loaded in one list query, with only ProductCode requested, to build the
      ' message.
      productFilters.Ids("=") = {pallet.ProductId, productId}.ToList
      Dim productDefinitions As List(Of Product) = productBl.ListAsProductsWithProperties(productFilters, {"ProductCode"})
      ' The pallet's product is matched by code through pallet.Product, while the purchase product
      ' is matched by id.
      Dim palletProduct As Product = productDefinitions.Where(Function(sg) sg.ProductCode = pallet.Product.ProductCode).FirstOrDefault()
      Dim purchaseProduct As Product = productDefinitions.Where(Function(sg) CInt(sg.ID) = productId).FirstOrDefault()


      'This uses product data.
      errorMessage = String.Format("Product {0} does not match Pallet Product {1}.{2}{2}If you wish to mix materials the Pallet's 'Allow Mixed Material' option must be set on." _
                                 , purchaseProduct.ProductCode _
                                 , palletProduct.ProductCode _
                                 , vbNewLine)

      result = New MethodResult(IMethodResult.MethodResultStatus.ValidationError, errorMessage)

    Else

      result = New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End If

    Return result

  End Function

  ''' <summary>
  ''' Dev009 Get pallet transsessions for this pallet, if there are more than one product then set pallet.mixedmaterial to true.
  ''' </summary>
  ''' <returns>Boolean value based on tans sessions Mixed Material.</returns>
  ''' <remarks>   CR_Dev50316 new function for new feature.</remarks>
  Public Function SetMixedMaterial() As Boolean

    ' Returns True only when the pack-list table has more than one row. Zero or one row gives
    ' False, and nothing on the pallet is assigned here.
    Dim tblPalletProducts As DataTable = GetPalletPackList(True)

    If tblPalletProducts.Rows.Count > 0 Then
      Return tblPalletProducts.Rows.Count > 1
    Else
      Return False
    End If

  End Function

  ''' <summary>
  ''' Dev009 This function locates pallet
  ''' </summary>
  ''' <param name="sysArgs">System Argument</param>
  ''' <param name="palletList">List of pallets</param>
  ''' <param name="roomId">loaction room id</param>
  ''' <param name="rowId">location row id</param>
  ''' <param name="columnId">location column id</param>
  ''' <param name="heightid">location height id</param>
  ''' <param name="roomAreaId">location room area id</param>
  ''' <param name="tran">Sql Transaction</param>
  ''' <returns>Functions return values</returns>
  Public Shared Function ApplyPalletLocation(sysArgs As ISystemArguments _
                                           , palletList As List(Of Pallet) _
                                           , roomId As Integer _
                                           , rowId As Integer _
                                           , columnid As Integer _
                                           , heightid As Integer _
                                           , roomAreaId As Integer _
                                           , Optional tran As DbTransaction = Nothing) As IMethodResult

    ' Shared so callers can locate pallets without an instance. When tran is supplied, the method
    ' joins it and leaves commit, connection and cache start to the caller. When tran is Nothing,
    ' it opens its own connection and transaction and brackets the work with the cache calls.
    Dim result As IMethodResult
    Dim cn As DbConnection = Nothing

    ' Ownership is recorded before tran is reassigned below, so the later checks still know
    ' whether this method created the transaction.
    Dim hasTran As Boolean = tran IsNot Nothing

    Try

      If hasTran = False Then

        cn = sysArgs.Db.CreateConnection
        cn.Open()

        tran = cn.BeginTransaction

        sysArgs.ObjectEvents.CacheStart()

      End If

      ' Create the TransManager
      Dim tm As New TransactionManager(sysArgs _
                                      , tran)

      ' Add the transaction header to this object.
      Dim trHd As TransHeader = tm.CreateTransHeader(DorleZaConstants.TransTypeIndex.Locate _
                                                   , "")
      ' Each pallet's current values are copied unchanged; only the location fields come from the
      ' arguments.
      For Each pallet As Pallet In palletList

        Dim trPallet As TransPallet = trHd.CreateTransPallet
        trPallet.PalletId = CInt(pallet.ID)

        ' Default these values to the pallets current values, will over-ride for transaction that change an attribute.
        trPallet.LookupField = pallet.LookupField
        trPallet.PalletStatusId = pallet.PalletStatusId
        trPallet.PalletTypeId = pallet.PalletTypeId
        trPallet.FacilityId = pallet.FacilityId
        trPallet.InwardsReceiptId = pallet.InwardsReceiptId
        trPallet.TippedPackrunId = pallet.TippedPackrunId
        trPallet.SortOrder = pallet.SortOrder
        trPallet.DespatchId = -1
        trPallet.FullPalletNumber = pallet.FullPalletNumber

        trPallet.AllowMixedMaterial = pallet.AllowMixedMaterial
        trPallet.MixedMaterial = pallet.MixedMaterial

        ' Room id is copied as given, without the -1 mapping used for the other location ids.
        trPallet.LocationRoomId = roomId

        ' Dev62358 Added check for -1 which is to set to null
        trPallet.LocationRowId = If(rowId <= 0, -1, rowId)
        ' The same rule as for the row applies here: any value of zero or less becomes -1, so a
        ' column of 0 or -3 gives -1 and a column of 7 stays 7.
        trPallet.LocationColumnId = If(columnid <= 0, -1, columnid)
        ' If the HeightID is is passed as null then end value is -1 which is used to update to NULL     Dev62584
        trPallet.LocationHeightId = If(heightid <= 0, -1, heightid)
        ' Room area follows the same mapping, so passing 0 for an unused area gives -1.
        trPallet.LocationRoomAreaId = If(roomAreaId <= 0, -1, roomAreaId)



      Next

      Dim tmProcess As New TransactionManagerProcessObjects(sysArgs _
                                                           , tran _
                                                           , trHd)
      ' Process the transaction.
      tm.Process(tmProcess)

      ' Commit, close and cache commit happen only when this method opened the transaction.
      If hasTran = False Then

        tran.Commit()
        cn.Close()

        sysArgs.ObjectEvents.CacheObjectTypeCommit()

      End If

      result = New MethodResult(IMethodResult.MethodResultStatus.Successful)

    Catch ex As Exception

      ' CacheDrop runs in both modes, including when the caller supplied the transaction.
      sysArgs.ObjectEvents.CacheDrop()

      ' The connection is closed only if this method created it. cn is still Nothing if the
      ' failure came before CreateConnection.
      If hasTran = False AndAlso cn IsNot Nothing Then cn.Close()
      result = New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)

    End Try

    Return result

  End Function


  ''' <summary>
  ''' Dev62358 moved from TripTransfer to here due to refactoring
  ''' </summary>
  ''' <param name="locRoom">Location Room</param>
  ''' <param name="pallet">Pallet</param>
  ''' <param name="roomId">Room Id</param>
  ''' <param name="rowId">Row Id</param>
  ''' <param name="columnid">Column Id</param>
  ''' <returns>Function return values</returns>
  ''' <remarks>   CR_Dev50316 new function for new feature. </remarks>
  Public Shared Function ValidatePalletLocation(locRoom As LocationRoom _
                                              , pallet As Pallet _
                                              , roomId As Integer _
                                              , rowId As Integer _
                                              , columnid As Integer) As IMethodResult

    ' Checks run in a fixed order: already at the target, in-transit facility, allowed status,
    ' room-only or row-only permission, then hold indicators. The first failure returns at once.
    Dim result As IMethodResult

    Try
      ' The level comes from which ids are positive. For example, room 5, row 2, column 0 gives
      ' Row, and room 5, row 2, column 7 gives Column. Any other combination, such as a
      ' non-positive room, keeps the Room default.
      Dim locationType = "Room"

      If roomId > 0 AndAlso rowId > 0 AndAlso columnid > 0 Then
        locationType = "Column"
      ElseIf roomId > 0 AndAlso rowId > 0 AndAlso columnid <= 0 Then
        locationType = "Row"
      ElseIf roomId > 0 AndAlso rowId <= 0 AndAlso columnid <= 0 Then
        locationType = "Room"
      End If

      Select Case locationType
        ' Dev62584 For all location types at room level, can be only asked by a webservice call where RoomId=-1 and RowId = -1 and Column=-1
        ' room and review level tasks need an error message based on the location hierarchy rather than the "is at the current location message, outside..
        Case Is = "Room"
          ' At room level, only the room is compared, so a pallet already in room 5 at any row is
          ' rejected for room 5.
          If pallet.LocationRoomId = roomId Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, "Pallet already at the specified location.")
          End If


        Case Is = "Row"
          If pallet.LocationRoomId = roomId AndAlso (pallet.LocationRowId = rowId) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, "Pallet already at the specified location.")
          End If

        Case Is = "Column"
          If pallet.LocationRoomId = roomId AndAlso (pallet.LocationRowId = rowId) AndAlso (pallet.LocationColumnId = columnid) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, "Pallet already at the specified location.")
          End If
      End Select


      ' This case throws instead of returning. The Catch turns it into an Exception-status result
      ' rather than a ValidationError.
      If pallet.PalletStatusId = PalletStatus.PalletStatusIndex.InTransit AndAlso pallet.FacilityId <> locRoom.FacilityId Then
        Throw New Exception("Process_TransPallet_LocatePallet: Unable to locate pallet, facility of pallet does not match the location room facility")
      End If

      ' Any status outside these five is rejected before the room permissions are looked at.
      If Not {PalletStatus.PalletStatusIndex.Instore _
            , PalletStatus.PalletStatusIndex.Packed _
            , PalletStatus.PalletStatusIndex.Despatched _
            , PalletStatus.PalletStatusIndex.InTransit _
            , PalletStatus.PalletStatusIndex.Allocated}.Contains(pallet.PalletStatusId) Then
        Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, "Pallet must be Instore, Despatched, InTransit or Allocated to be located")
      End If


      ' Only an id of exactly 0 counts as room-only or row-only here; negative ids fall through to
      ' the later checks.
      If rowId = 0 Then
        If Not locRoom.AllowRoomOnly Then
          Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, "Room does not allow room only locating.")
        End If
      ElseIf columnid = 0 AndAlso Not locRoom.AllowRowOnly Then
        Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, "Room does not allow row only locating.")
      End If

      'Dev50042 Do not allow to locate a pallet that has a indicator of Hold
      Dim lPalletToPalletIndicator As List(Of PalletToPalletIndicator) = pallet.PalletToPalletIndicators.ToList
      ' Every indicator on the pallet is checked, and the first matching one stops the validation.
      For Each palletToPalletIndicator As PalletToPalletIndicator In lPalletToPalletIndicator

        ' Dev50316 Get Pallet Indicator and Pallet Indicator Type matching the pallet to indicator being checked.
        Dim palletIndicator As PalletIndicator = palletToPalletIndicator.PalletIndicator

        ' VB's And evaluates both sides, and locating is blocked only when the indicator type is
        ' both PalletHold and HoldLocate. A hold without HoldLocate does not block.
        If palletIndicator.PalletIndicatorType.PalletHold _
          And palletIndicator.PalletIndicatorType.HoldLocate Then
          Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, "Pallet Indicator Type is Hold and Located")
        End If

      Next

      result = New MethodResult(IMethodResult.MethodResultStatus.Successful)

    Catch ex As Exception

      result = New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)

    End Try

    Return result

  End Function

  ''' <summary>
  ''' Applies the same room-only and row-only rules as ValidatePalletLocation, without any pallet
  ''' checks. For example, row 0 fails if AllowRoomOnly is off, row 4 with column 0 fails if
  ''' AllowRowOnly is off, and row 4 with column 2 passes.
  ''' </summary>
  Public Shared Function ValidateLocationForReceipt(locRoom As LocationRoom _
                                                   , roomId As Integer _
                                                   , rowId As Integer _
                                                   , column As Integer) As IMethodResult

    Dim result As IMethodResult

    Try


      If rowId = 0 Then
        If Not locRoom.AllowRoomOnly Then
          Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, "Room does not allow room only locating.")
        End If
      ElseIf column = 0 AndAlso Not locRoom.AllowRowOnly Then
        Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, "Room does not allow row only locating.")
      End If

      result = New MethodResult(IMethodResult.MethodResultStatus.Successful)

    Catch ex As Exception

      result = New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)

    End Try

    Return result

  End Function

  ''' <summary>
  ''' Dev62358 moved to BL from SPR
  ''' 
  ''' </summary>
  ''' <param name="sysArgs">SystemArguments</param>
  ''' <param name="palletCount">PalletCount</param>
  ''' <param name="locRoom">Location Room</param>
  ''' <param name="rowId">Row Id</param>
  ''' <param name="column">Column</param>
  ''' <returns>Funciton Result</returns>
  Public Shared Function ValidateColumnCapacityForReceipt(sysArgs As ISystemArguments _
                                                   , palletCount As Integer _
                                                   , locRoom As LocationRoom _
                                                   , rowId As Integer _
                                                   , column As Integer) As IMethodResult


    ' Returns a MethodResult on every path, including the Catch.
    Try

      ' An empty receipt needs no space, so it passes before any room or count lookup.
      If palletCount = 0 Then
        ' Dev63296 Get rid of "System.InvalidCastException: Unable to cast object of type 'System.String' to type 'IMethodResult".
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
      End If

      ' Or evaluates both sides, so locRoom must not be Nothing even when column is 0. A row-only
      ' target, or a room with capacity validation off, is not capacity-checked.
      If column = 0 Or Not locRoom.CapacityValidation Then
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
      End If

      '"Check the pallet capacity for the column.
      Dim columnCapacity = CDec(locRoom.ColumnCapacity)

      'Get the number of pallets currently in the location row/column
      Dim currentPalletCount = New Pallet(sysArgs).GetCurrentColumnCapacity(CInt(locRoom.ID), rowId, column)

      'Subtract the current column total from the room column capacity to get the available space.
      Dim availableColumnCapacity = columnCapacity - currentPalletCount

      ' Available space is the column capacity minus the pallets already there. For example,
      ' capacity 10 with 7 present leaves 3, so 3 pallets pass and 4 fail.
      If availableColumnCapacity < palletCount Then
        Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, String.Format("Not enough space in selected column for pallets"))
      End If

      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    Catch ex As Exception

      ' Failures from the capacity lookup come back as an Exception status with the message rather
      ' than being rethrown.
      Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)

    End Try

  End Function

#End Region

End Class
