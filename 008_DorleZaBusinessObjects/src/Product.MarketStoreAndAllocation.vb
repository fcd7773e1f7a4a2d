' Extends the Product business object with market-store stock queries, combo-list and list
' fetches, an image bulk-save and typed accessors over the underlying data row. The two
' market-store fetches work in two passes. The first query covers products whose handling unit has
' CountUnitsAtPalletLevel = 0, the second reads vw_MarketStoreProductData, and the second result
' is merged into the first. The combo and list fetches share the private CreateWhereFromArrayList.
' It lifts any CustomerId filter parameter out of the filter arguments and turns it into a
' ProductToCustomer clause before the remaining parameters become SQL. The property accessors read
' and write columns of mDataRow directly, so they depend on that row being populated.
Imports System.ComponentModel
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.Models
Imports Torvovia.Interfaces.Extensions
Imports DorleZa.RegistryWrappers
Imports DorleZa.DapperObjects.BusinessObjects
Imports System.Runtime.Serialization

Partial Public Class Product
  Inherits BaseBusinessClass
  Implements IAllocationProduct
  Implements IFileImportObjectValidator

#Region "Fetch Methods"

  ''' <summary>
  ''' Builds the market-store product list for one facility. The first pass sums quantities of
  ''' pallet lines on status-1 pallets per product through a correlated subquery, and the second
  ''' pass reads the view; callers get one DataTable whose rows share the column set and the
  ''' RowIdentifier key of BrandID, an underscore, then VarietyId, e.g. brand 7 and variety 12 give
  ''' "7_12".
  ''' </summary>
  Public Function FetchMarketStoreProductData(ByVal facilityId As Integer) As DataTable

    'This query makes multiple joins across the Product object and the Market Store 
    'Because the Market Store needs to be able to hold stock and exclude containers and only pallets,
    'products with a handling unit that counts units at individual pallet level needs to be excluded since they are
    'specs in different units.

    Dim fields As String = "SELECT " _
                  & "Product.ProductId, " _
                  & "Product.ProductCode, " _
                  & "Product.ProductDescription, " _
                  & "Variety.VarietyId, " _
                  & "Variety.VarietyCode, " _
                  & "Variety.VarietyDescription, " _
                  & "Brand.BrandID, " _
                  & "Brand.BrandCode, " _
                  & "Brand.BrandDescription, " _
                  & "Grade.GradeId, " _
                  & "Grade.GradeCode, " _
                  & "HandlingUnit.HandlingUnitId, " _
                  & "HandlingUnit.HandlingUnitCode, " _
                  & "ProductSize.ProductSizeId, " _
                  & "ProductSize.ProductSizeCode, " _
                  & "Produce.ProduceColour, " _
                  & "Produce.ProduceCode, " _
                  & "CONVERT(VARCHAR(20), CONVERT(VARCHAR(10), Brand.BrandID) + '_' + CONVERT(VARCHAR(10), Variety.VarietyId)) AS RowIdentifier, " _
                  & "(SELECT " _
                      & "ISNULL(CAST (SUM(PalletLine.Quantity) as int),0) AS Expr1 " _
                    & "FROM " _
                      & "PalletLine " _
                      & "INNER JOIN Pallet ON PalletLine.PalletID = Pallet.PalletID " _
                      & "WHERE " _
                        & "Pallet.PalletstatusID = 1 " _
                        & "AND Pallet.FacilityId = @FacilityId " _
                        & "AND PalletLine.ProductId = Product.ProductID) AS InstoreQuantity " _
                  & "FROM " _
                    & "Product " _
                    & "INNER JOIN HandlingUnit ON HandlingUnit.HandlingUnitId = Product.HandlingUnitId INNER JOIN " _
                    & "Brand ON Product.BrandID = Brand.BrandID INNER JOIN " _
                    & "Grade ON Product.GradeId = Grade.GradeId INNER JOIN " _
                    & "ProductSize ON Product.ProductSizeId = ProductSize.ProductSizeId INNER JOIN " _
                    & "Variety ON Variety.VarietyId = Product.VarietyId INNER JOIN " _
                    & "Produce ON Variety.ProduceId = Produce.ProduceId"

    Dim orderBy As String = " ORDER BY ProduceCode, VarietyCode, ProductCode"
    ' Groups by every plain selected column; the computed RowIdentifier and InstoreQuantity depend
    ' only on grouped columns, so any column added to the select list must also be added here or
    ' SQL Server rejects the statement.
    Dim fGroupBy As String = " GROUP BY Product.ProductId, " _
                            & "Product.ProductCode, " _
                            & "Product.ProductDescription, " _
                            & "Variety.VarietyId, " _
                            & "Variety.VarietyCode, " _
                            & "Variety.VarietyDescription, " _
                            & "Brand.BrandID, " _
                            & "Brand.BrandCode, " _
                            & "Brand.BrandDescription, " _
                            & "Grade.GradeId, " _
                            & "Grade.GradeCode, " _
                            & "HandlingUnit.HandlingUnitId, " _
                            & "HandlingUnit.HandlingUnitCode, " _
                            & "HandlingUnit.CountUnitsAtPalletLevel, " _
                            & "ProductSize.ProductSizeId, " _
                            & "ProductSize.ProductSizeCode, " _
                            & "Produce.ProduceColour, " _
                            & "Produce.ProduceCode"


    Dim filterArgs As New FilterArguments

    ' Keeps only products whose DeletedDate equals Constants.EmptyDateValue, the same value
    ' FetchMarketStoreSaleProductData binds to @DeletedDate.
    filterArgs.SetField(Function(f) f.DeletedDate, "=", Constants.EmptyDateValue)

    ' Excludes the product with id -1; FetchMarketStoreSaleProductData applies the same exclusion
    ' through @ProductId.
    filterArgs.SetField(Function(f) f.Id, "<>", -1)

    Dim where As String = CreateWhereFromArrayList(filterArgs)
    ' The handling-unit condition is appended as raw SQL because it names a joined table's column
    ' rather than a Product field; the leading AND needs a non-empty where string, which the two
    ' filters set above guarantee.
    where = where + " AND (HandlingUnit.CountUnitsAtPalletLevel = 0)"

    Dim dt As DataTable
    Using command As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, fields, where, orderBy, fGroupBy)
      ' @FacilityId is referenced only inside the InstoreQuantity subquery, not in any filter
      ' argument, so it is added to the command by hand.
      mDb.AddInParameter(command, "FacilityId", DbType.Int32, facilityId)
      dt = ExecuteDataTable(mSysArgs, mDbTransaction, command)
    End Using

    'Next: get the product data for pallet types which do count units at individual pallet level.
    'The next part of this function grabs these products.
    fields = "SELECT " _
                  & "vw_MarketStoreProductData.ProductId, " _
                  & "vw_MarketStoreProductData.ProductCode, " _
                  & "vw_MarketStoreProductData.ProductDescription, " _
                  & "vw_MarketStoreProductData.VarietyId, " _
                  & "vw_MarketStoreProductData.VarietyCode, " _
                  & "vw_MarketStoreProductData.VarietyDescription, " _
                  & "vw_MarketStoreProductData.BrandID, " _
                  & "vw_MarketStoreProductData.BrandCode, " _
                  & "vw_MarketStoreProductData.BrandDescription, " _
                  & "vw_MarketStoreProductData.GradeId, " _
                  & "vw_MarketStoreProductData.GradeCode, " _
                  & "vw_MarketStoreProductData.HandlingUnitId, " _
                  & "vw_MarketStoreProductData.HandlingUnitCode, " _
                  & "vw_MarketStoreProductData.ProductSizeId, " _
                  & "vw_MarketStoreProductData.ProductSizeCode, " _
                  & "vw_MarketStoreProductData.ProduceColour, " _
                  & "vw_MarketStoreProductData.ProduceCode, " _
                  & "CONVERT(VARCHAR(20), CONVERT(VARCHAR(10), vw_MarketStoreProductData.BrandID) + '_' + CONVERT(VARCHAR(10), vw_MarketStoreProductData.VarietyId)) AS RowIdentifier, " _
                  & "SUM(vw_MarketStoreProductData.InstoreQuantity) AS InstoreQuantity " _
                  & "FROM vw_MarketStoreProductData"

    orderBy = " ORDER BY ProduceCode, VarietyCode, ProductCode"
    fGroupBy = " GROUP BY vw_MarketStoreProductData.ProductId, " _
                            & "vw_MarketStoreProductData.ProductCode, " _
                            & "vw_MarketStoreProductData.ProductDescription, " _
                            & "vw_MarketStoreProductData.VarietyId, " _
                            & "vw_MarketStoreProductData.VarietyCode, " _
                            & "vw_MarketStoreProductData.VarietyDescription, " _
                            & "vw_MarketStoreProductData.BrandID, " _
                            & "vw_MarketStoreProductData.BrandCode, " _
                            & "vw_MarketStoreProductData.BrandDescription, " _
                            & "vw_MarketStoreProductData.GradeId, " _
                            & "vw_MarketStoreProductData.GradeCode, " _
                            & "vw_MarketStoreProductData.HandlingUnitId, " _
                            & "vw_MarketStoreProductData.HandlingUnitCode, " _
                            & "vw_MarketStoreProductData.ProductSizeId, " _
                            & "vw_MarketStoreProductData.ProductSizeCode, " _
                            & "vw_MarketStoreProductData.ProduceColour, " _
                            & "vw_MarketStoreProductData.ProduceCode"


    ' The second pass uses the view's own filter argument type, so field names resolve against
    ' vw_MarketStoreProductData rather than Product.
    Dim filterArgs2 As New vw_MarketStoreProductData.FilterArguments

    ' Rows are kept when their DeletedDate is later than the current time at the moment of the
    ' call.
    filterArgs2.DeletedDate(">") = Now

    filterArgs2.ProductId("<>") = -1
    ' Pallet status 1 and the facility match the first pass's subquery, so both passes sum
    ' quantities over the same set of pallets.
    filterArgs2.PalletStatusId("=") = 1
    filterArgs2.FacilityId("=") = facilityId

    where = CreateWhereFromArrayList(filterArgs2)

    Dim dt2 As DataTable
    Using command As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs2, fields, where, orderBy, fGroupBy)
      dt2 = ExecuteDataTable(mSysArgs, mDbTransaction, command)
    End Using

    ' When the view returns rows, DataTable.Merge adds them to dt by column name, and columns
    ' found only in dt2 are added under the default MissingSchemaAction; e.g. 40 first-pass rows
    ' and 5 view rows give 45 rows when dt has no primary key.
    If dt2.Rows.Count > 0 Then
      dt.Merge(dt2)
    End If

    Return dt

  End Function


  ''' <summary>
  ''' Same two-pass shape as FetchMarketStoreProductData, but the first pass yields one row per
  ''' product, batch and pack date with supplier columns reached through Batch, Planting and
  ''' SupplierModule; a product with pallet lines in two batches gives two rows, each with its own
  ''' InstoreQuantity.
  ''' </summary>
  Public Function FetchMarketStoreSaleProductData(ByVal facilityId As Integer) As DataTable

    ' The CTE does the summing, so the outer select needs no GROUP BY. Products without matching
    ' pallet lines do not appear at all, unlike the first method, where ISNULL yields 0. Every
    ' join is INNER, so pallet lines whose batch has no planting or supplier module are dropped.
    Dim fields As String = "
			WITH cte_PalletQuantities AS (
				SELECT
					SUM(PalletLine.Quantity) AS Quantity,
					PalletLine.ProductId,
					PalletLine.BatchId,
					PalletLine.PackDate
				FROM PalletLine INNER JOIN
					Pallet ON PalletLine.PalletId = Pallet.PalletId
				WHERE	
					(Pallet.FacilityId = @FacilityId)
						AND
					(Pallet.PalletStatusId = @PalletStatusId)
				GROUP BY
					PalletLine.ProductId,
					PalletLine.BatchId,
					PalletLine.PackDate
			)

			SELECT
				Product.ProductId,
				Product.ProductCode,
				Product.ProductDescription,
				Variety.VarietyId,
				Variety.VarietyCode,
				Variety.VarietyDescription,
				Brand.BrandID,
				Brand.BrandCode,
				Brand.BrandDescription,
				Grade.GradeId,
				Grade.GradeCode,
				HandlingUnit.HandlingUnitId,
				HandlingUnit.HandlingUnitCode,
				ProductSize.ProductSizeId,
				ProductSize.ProductSizeCode,
				Produce.ProduceColour,
				Produce.ProduceCode,
				CONVERT(VARCHAR(20), CONVERT(VARCHAR(10), Brand.BrandID) + '_' + CONVERT(VARCHAR(10), Variety.VarietyId)) AS RowIdentifier,
				CAST(cte_PalletQuantities.Quantity AS int) AS InstoreQuantity ,
				Supplier.SupplierId,
				Supplier.SupplierCode,
				Supplier.SupplierDescription,
				cte_PalletQuantities.PackDate
			FROM
				cte_PalletQuantities
					INNER JOIN
				Product ON cte_PalletQuantities.ProductId = Product.ProductId
					INNER JOIN
				Batch ON cte_PalletQuantities.BatchId = Batch.BatchId
					INNER JOIN
				Planting ON Batch.PlantingId = Planting.PlantingId
					INNER JOIN
				Variety ON Product.VarietyId = Variety.VarietyId
					INNER JOIN
				Brand ON Product.BrandID = Brand.BrandID
					INNER JOIN
				Grade ON Product.GradeId = Grade.GradeId
					INNER JOIN
				HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId
					INNER JOIN
				ProductSize ON Product.ProductSizeId = ProductSize.ProductSizeId
					INNER JOIN
				Produce ON Variety.ProduceId = Produce.ProduceId
					INNER JOIN
				SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId
					INNER JOIN
				Supplier ON SupplierModule.SupplierId = Supplier.SupplierId
			WHERE
				(Product.DeletedDate = @DeletedDate) AND
				(Product.ProductId <> @ProductId) AND
				(HandlingUnit.CountUnitsAtPalletLevel = @CountUnitsAtPalletLevel)"


    ' CType throws InvalidCastException unless mSysArgs is a SystemArguments instance, so this
    ' method needs that concrete type.
    Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = CType(mSysArgs, SystemArguments).Db
    Dim command As System.Data.Common.DbCommand = Nothing

    Dim dt As DataTable

    Try
      ' The statement runs as a raw SQL string, so every value reaches it through the named
      ' parameters below rather than through filter arguments.
      command = db.GetSqlStringCommand(fields)

      db.AddInParameter(command, "FacilityId", DbType.Int32, facilityId)
      db.AddInParameter(command, "PalletStatusId", DbType.Int32, 1)
      db.AddInParameter(command, "DeletedDate", DbType.DateTime, Constants.EmptyDateValue)
      db.AddInParameter(command, "ProductId", DbType.Int32, -1)
      ' Binding False limits the first pass to handling units that do not count units at pallet
      ' level; the view pass supplies the rest.
      db.AddInParameter(command, "CountUnitsAtPalletLevel", DbType.Boolean, False)

      dt = ExecuteDataTable(mSysArgs, mDbTransaction, command)
    Catch ex As Exception
      Throw ex
    Finally
      ' Disposing in Finally releases the command whether the query succeeds or throws.
      If command IsNot Nothing Then command.Dispose()
    End Try

    'Next: get the product data for pallet types which do count units at individual pallet level.
    'The next part of this function grabs these products.

    Dim mstProducts As vw_MarketStoreProductData
    Dim filterArgs As New vw_MarketStoreProductData.FilterArguments

    filterArgs.DeletedDate(">") = Now

    filterArgs.ProductId("<>") = -1
    filterArgs.PalletStatusId("=") = 1
    filterArgs.FacilityId("=") = facilityId

    ' Nothing is passed where other constructors in this class take the transaction, so this read
    ' is not tied to mDbTransaction.
    mstProducts = New vw_MarketStoreProductData(mSysArgs, Nothing)

    Dim dt2 As DataTable = mstProducts.ListAsDataTable(filterArgs)

    If dt2.Rows.Count > 0 Then
      dt.Merge(dt2)
    End If

    Return dt

  End Function

#End Region

#Region "Properties"

  ''' <summary>
  ''' The getter converts the Weight column implicitly, so a DBNull value throws on read; the column
  ''' must hold a value first.
  ''' </summary>
  <DataMember()>
  Public Property Weight() As Decimal Implements IAllocationProduct.Weight
    Get
      Weight = mDataRow.Item("Weight")
    End Get
    Set(ByVal value As Decimal)
      mDataRow.Item("Weight") = value
    End Set
  End Property

  ''' <summary>
  ''' The attributes tie this property to the UnitEquivilant column of [dbo].[Product] and mark it
  ''' required for annotation-based validation; the accessors themselves apply no check.
  ''' </summary>
  <RadPropertyKey("[dbo].[Product]", "UnitEquivilant")>
  <DisplayName("UnitEquivilant")>
  <System.ComponentModel.DataAnnotations.StringLength(12)>
  <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="UnitEquivilant Is required")>
  Public Property UnitEquivilant As Decimal
    Get
      UnitEquivilant = mDataRow.Item("UnitEquivilant")
    End Get
    Set(value As Decimal)
      mDataRow.Item("UnitEquivilant") = value
    End Set
  End Property

#End Region

#Region "Save Image"
  ''' <summary>
  ''' Save image for selected products.
  ''' </summary>
  Public Function SaveImages(productIds As IEnumerable(Of Integer), image As Byte(), tx As System.Data.Common.DbTransaction) As IMethodResult
    ' A separate Product on tx is reused for each id, so this object's own row is untouched. An
    ' empty productIds returns Successful at once. The first failed open or save is returned
    ' immediately, and earlier saves in the loop are not undone here.
    Dim prod As New Product(mSysArgs, tx)
    Dim result As IMethodResult = Nothing
    For Each i As Integer In productIds
      result = prod.OpenRecord(i)

      If result.Result <> IMethodResult.MethodResultStatus.Successful Then
        Return result
      End If
      ' The same byte array is assigned to every product in the list.
      prod.ProductImage = image
      result = prod.SaveRecord()
      If result.Result <> IMethodResult.MethodResultStatus.Successful Then
        Return result
      End If
    Next
    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
  End Function

#End Region

  ''' <summary>
  ''' Restricts by growing method only when the ValidateGrowingMethodOnPacking registry setting is
  ''' on and growingMethodId is not 0. A positive customerId adds a CustomerId parameter that
  ''' CreateWhereFromArrayList later turns into the ProductToCustomer clause, and the default 0
  ''' applies no customer restriction.
  ''' </summary>
  Public Function FetchListForComboControlByDeletedDateAndGrowingMethod(ByVal value As DateTime, ByVal growingMethodId As Integer, Optional customerId As Integer = 0) As DataTable

    Dim filterArgs As New FilterArguments

    With filterArgs
      .DeletedDate(">=") = value
      If AppReg(mSysArgs, Nothing).ValidateGrowingMethodOnPacking = True AndAlso
       growingMethodId <> 0 Then
        .GrowingMethodId("=") = growingMethodId
      End If

      If customerId > 0 Then
        ' This parameter never reaches the generic where builder as a plain column, because
        ' CreateWhereFromArrayList removes it first.
        .FilterParameters.Add(New FilterParameter("CustomerId", DbType.Int32, customerId))
      End If
    End With

    Return FetchListForComboControl(filterArgs)

  End Function

  ''' <summary>
  ''' Runs a caller-supplied select and group-by with a where clause built from filterArgs. Only an
  ''' empty OptionalStringArgument is accepted, and any other value throws SystemException.
  ''' </summary>
  Public Function ListAsDataTableFetch(filterArgs As IFilterArguments, selectStatement As String, groupBy As String) As DataTable

    Dim dt As DataTable

    ' Web and WPF clients go through the DalvaVanProvider, which is never given selectStatement
    ' or groupBy.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Wpf
        dt = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

      Case Else
        Dim fields, where, fGroupBy, orderBy As String
        Select Case filterArgs.OptionalStringArgument
          Case ""
            fields = selectStatement
            fGroupBy = groupBy
            orderBy = ""
          Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument Not supported.")
        End Select

        ' Going through the private helper means a CustomerId parameter in filterArgs becomes the
        ' ProductToCustomer clause and is removed from filterArgs.
        where = CreateWhereFromArrayList(filterArgs)
        Using command As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, fields, where, fGroupBy, orderBy)
          dt = ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using
    End Select

    Return dt

  End Function

#Region "ProductToPalletType"
  ''' <summary>
  ''' Each read runs a fresh query for the current ID as of Now, with nothing cached. An unsaved
  ''' product reports ID 0, so its query uses 0.
  ''' </summary>
  Public ReadOnly Property ProductToPalletTypes As List(Of ProductToPalletType)
    Get
      Dim p2p As New ProductToPalletType(mSysArgs, mDbTransaction)
      Return p2p.ListAsProductToPalletTypesByProductId(CInt(ID), Now)

    End Get
  End Property

#End Region


#Region "Fixed Properties"
  ''' <summary>
  ''' These accessors convert column values implicitly, so a DBNull column throws on read, unlike ID
  ''' below, which maps DBNull to 0.
  ''' </summary>
  Public Property ProductSizeId As Integer Implements IAllocationProduct.ProductSizeId
    Get
      ProductSizeId = mDataRow.Item("ProductSizeId")
    End Get
    Set(ByVal value As Integer)
      mDataRow.Item("ProductSizeId") = value
    End Set
  End Property

  ''' <summary>
  ''' The getter maps DBNull to 0, and the setter stores DBNull for Nothing or DBNull; e.g. after ID
  ''' = Nothing, reading ID returns 0.
  ''' </summary>
  Public Overrides Property ID As Object Implements IAllocationProduct.ID, IFileImportObjectValidator.ID
    Get
      If IsDBNull(mDataRow.Item("ProductId")) Then
        ID = 0
      Else
        ID = mDataRow.Item("ProductId")
      End If
    End Get
    Set(ByVal value As Object)
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow.Item("ProductId") = DBNull.Value
      Else
        mDataRow.Item("ProductId") = value
      End If
    End Set
  End Property

  Public Property VarietyId As Integer Implements IAllocationProduct.VarietyId
    Get
      VarietyId = mDataRow.Item("VarietyId")
    End Get
    Set(ByVal value As Integer)
      mDataRow.Item("VarietyId") = value
    End Set
  End Property

  Public Property GradeId As Integer Implements IAllocationProduct.GradeId
    Get
      Return mDataRow.Item("GradeId")
    End Get
    Set(ByVal value As Integer)
      mDataRow.Item("GradeId") = value
    End Set
  End Property

  Public Property HandlingUnitId As Integer Implements IAllocationProduct.HandlingUnitId
    Get
      Return mDataRow.Item("HandlingUnitId")
    End Get
    Set(ByVal value As Integer)
      mDataRow.Item("HandlingUnitId") = value
    End Set
  End Property

  Public Property PackTypeId As Integer Implements IAllocationProduct.PackTypeId
    Get
      Return mDataRow.Item("PackTypeId")
    End Get
    Set(ByVal value As Integer)
      mDataRow.Item("PackTypeId") = value
    End Set
  End Property

  Public Property ProductColourId As Integer Implements IAllocationProduct.ProductColourId
    Get
      Return mDataRow.Item("ProductColourId")
    End Get
    Set(ByVal value As Integer)
      mDataRow.Item("ProductColourId") = value
    End Set
  End Property

  Public Property ProductGroupId As Integer Implements IAllocationProduct.ProductGroupId
    Get
      Return mDataRow.Item("ProductGroupID")
    End Get
    Set(value As Integer)
      mDataRow.Item("ProductGroupID") = value
    End Set
  End Property

  Public Property OrderSizeId As Integer Implements IAllocationProduct.OrderSizeId
    Get
      Return mDataRow.Item("OrderSizeID")
    End Get
    Set(value As Integer)
      mDataRow.Item("OrderSizeID") = value
    End Set
  End Property

  Public Property OrderVarietyId As Integer Implements IAllocationProduct.OrderVarietyId
    Get
      Return mDataRow.Item("OrderVarietyId")
    End Get
    Set(value As Integer)
      mDataRow.Item("OrderVarietyId") = value
    End Set
  End Property

  ''' <summary>
  ''' Gets the BrandId property.
  ''' </summary>
  ''' <value>Integer</value>
  ''' <returns>BrandId</returns>
  Public Property BrandId As Integer Implements IAllocationProduct.BrandId
    Get
      Return mDataRow.Item("BrandID")
    End Get
    Set(ByVal value As Integer)
      mDataRow.Item("BrandID") = value
    End Set
  End Property

#End Region

  ''' <summary>
  ''' The whole id list goes into one ProduceId FilterParameter on TableName, and only products
  ''' whose DeletedDate is on or after deletedDate are kept.
  ''' </summary>
  Public Function ListAsProductsByProduceIds(ByVal value As List(Of Integer), deletedDate As DateTime) As List(Of Product)

    Dim filterArgs As New FilterArguments

    filterArgs.SetField(Function(f) f.DeletedDate, ">=", deletedDate)
    filterArgs.FilterParameters.Add(New FilterParameter(TableName, "ProduceId", DbType.Int32, value, "="))

    Return ListAsProducts(filterArgs)

  End Function

  ''' <summary>
  ''' Returns IDs of all products with the given order product flag.
  ''' </summary>
  ''' <param name="orderProduct">Order product flag to filter on.</param>
  Public Shared Function GetProductIds(orderProduct As Boolean, sysArgs As ISystemArguments, trans As System.Data.Common.DbTransaction) As List(Of Integer)

    ' Loads full Product objects through ListAsProducts and projects their IDs, so the cost grows
    ' with the number of matching products.
    Dim filterArgs As New FilterArguments

    filterArgs.SetField(Function(f) f.OrderProduct, "=", orderProduct)
    Dim products As List(Of Product) = New Product(sysArgs, trans).ListAsProducts(filterArgs)
    Return products.Select(Function(p) CInt(p.ID)).ToList()

  End Function

  ''' <summary>
  ''' Builds the ID, Code, Description and DisplayMember columns used by combo controls.
  ''' NoOrdersAllowed is added when IncludeNoOrdersAllowedOnFetchList is set, and
  ''' ProductGenerationId &gt; 0 is required when GenerationRequiredOnFetchList is set.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

    Dim baseSelect As String
    Dim where As String

    Dim fields, orderBy, groupBy As String

    Select Case filterArgs.OptionalStringArgument

      Case ""


        If GenerationRequiredOnFetchList = True Then
          ' The cast requires filterArgs to be Product.FilterArguments; any other IFilterArguments
          ' implementation throws InvalidCastException here.
          CType(filterArgs, Product.FilterArguments).SetField(Function(f) f.ProductGenerationId, ">", 0)
        End If
        fields = ""
        groupBy = ""
        ' DisplayMember joins code and description, e.g. code P01 and description Apples give "P01
        ' - Apples".
        baseSelect = "SELECT " & _
                                        " dbo.[Product].ProductId AS [ID]" & _
                                        ", dbo.[Product].ProductCode AS Code" & _
                                        ", dbo.[Product].ProductDescription AS [Description] " & _
                                        ", dbo.[Product].ProductCode  + ' - ' + dbo.[Product].ProductDescription  as DisplayMember " & _
                                        If(IncludeNoOrdersAllowedOnFetchList, ", NoOrdersAllowed", String.Empty) & _
                                        " FROM dbo.[Product]"

        orderBy = " ORDER BY dbo.[Product].ProductCode ASC, dbo.[Product].ProductDescription ASC"

        If filterArgs Is Nothing Then
          filterArgs = New FilterArguments
        End If

        ' Id > -1 is added only when the caller set no ProductId filter, so an explicit ProductId
        ' condition from the caller is left to stand alone.
        If filterArgs.FilterParameters.Any(Function(fp) fp.FieldName = "ProductId") = False Then
          CType(filterArgs, Product.FilterArguments).SetField(Function(f) f.Id, ">", -1)
        End If
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    where = CreateWhereFromArrayList(filterArgs)

    Return FetchListForComboControl(filterArgs, baseSelect, where, orderBy, groupBy)

  End Function

  ''' <summary>
  ''' Combines the generic where clause with the customer clause. Both empty gives "", only the
  ''' customer clause returns it alone, and both give "where AND customer". Only the first
  ''' CustomerId parameter is used, and removing it changes the caller's filterArgs, so reusing them
  ''' afterwards loses the customer restriction.
  ''' </summary>
  Private Function CreateWhereFromArrayList(args As IFilterArguments) As String
    Dim mCustomerCode As IFilterParameter = args.FilterParameters.
                                            Where(Function(fp) fp.FieldName = "CustomerId").FirstOrDefault()
    Dim customerWhereClause As String = GetCustomerWhereClause(mCustomerCode)
    If Not mCustomerCode Is Nothing Then
      ' Removal keeps Torvovia.Core.Data.CreateWhereFromArrayList from rendering CustomerId as an
      ' ordinary column condition.
      args.FilterParameters.Remove(mCustomerCode)
    End If
    Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(args)
    If whereClause.Length = 0 Then
      Return customerWhereClause
    ElseIf customerWhereClause.Length > 0 Then
      Return String.Format("{0} AND {1}", whereClause, customerWhereClause)
    Else
      Return whereClause
    End If
  End Function

  Private Function GetCustomerWhereClause(customerParam As IFilterParameter) As String
    If Not customerParam Is Nothing Then
      ' A product qualifies if it has no ProductToCustomer rows at all or has one for this
      ' customer; e.g. a product linked to customers 3 and 5 is excluded for customer 4, while an
      ' unlinked product is included.
      Return String.Format(" (NOT EXISTS (SELECT ProductToCustomerId FROM ProductToCustomer WHERE ProductToCustomer.ProductId = Product.ProductId) OR EXISTS (SELECT ProductToCustomerId FROM ProductToCustomer WHERE ProductToCustomer.ProductId = Product.ProductId AND ProductToCustomer.CustomerId = {0}))", CInt(customerParam.FieldValue)) 'Valid products for customer or all customers
    Else : Return String.Empty
    End If
  End Function

  ''' <summary>
  ''' Same combo list as FetchListForComboControl but joined to Grade and restricted to rows whose
  ''' Grade.IsRegrade equals isRegrade; the code column keeps the name ProductCode rather than Code.
  ''' </summary>
  Public Function FetchListForComboControlRegrade(ByVal filterArgs As IFilterArguments, isRegrade As Boolean) As DataTable

    Dim baseSelect As String
    Dim where As String

    Dim fields, orderBy, groupBy As String

    Select Case filterArgs.OptionalStringArgument
      Case ""

        fields = ""
        groupBy = ""
        baseSelect = "SELECT " &
                                        " dbo.[Product].ProductId AS [ID]" &
                                        ", dbo.[Product].ProductCode " &
                                        ", dbo.[Product].ProductDescription AS [Description] " &
                                        ", dbo.[Product].ProductCode  + ' - ' + dbo.[Product].ProductDescription  as DisplayMember " &
                                        " FROM dbo.[Product]" &
                                        " INNER JOIN dbo.[Grade] ON dbo.[Grade].GradeId = dbo.[Product].GradeId"

        orderBy = " ORDER BY dbo.[Product].ProductCode ASC, dbo.[Product].ProductDescription ASC"

        If filterArgs Is Nothing Then
          filterArgs = New FilterArguments
        End If

        If filterArgs.FilterParameters.Any(Function(fp) fp.FieldName = "ProductId") = False Then
          CType(filterArgs, Product.FilterArguments).SetField(Function(f) f.Id, ">", -1)
        End If

        ' The table name on this parameter makes the condition apply to the joined Grade table
        ' instead of Product.
        filterArgs.FilterParameters.Add(New FilterParameter("[dbo].[Grade]", "IsRegrade", DbType.Boolean, isRegrade, "="))
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    where = CreateWhereFromArrayList(filterArgs)

    Return FetchListForComboControl(filterArgs, baseSelect, where, orderBy, groupBy)

  End Function

  ''' <summary>
  ''' Lists products whose variety has plantings. The INNER JOIN to Planting drops varieties without
  ''' any, and GROUP BY collapses duplicates, e.g. a variety in three plantings gives three joined
  ''' rows but one product row. A plantingId of 0 or less applies no planting restriction.
  ''' </summary>
  Public Function ListAsDataTableByPlantingId(filterArgs As IFilterArguments, plantingId As Integer, deletedDate As DateTime) As DataTable

    Dim baseSelect As String = "SELECT Product.ProductId " & _
                                    ", Product.ProductCode as [Product Code]" & _
                                    ", Product.ProductDescription as [Product Description] " & _
                                    "FROM Product " & _
                                    "INNER JOIN  Variety On Product.VarietyId = Variety.VarietyId " & _
                                    "INNER JOIN  Planting ON Variety.VarietyId = Planting.VarietyId "
    Dim orderBy As String = " ORDER BY dbo.[Product].ProductCode ASC, dbo.[Product].ProductDescription ASC"
    Dim groupBy As String = " GROUP BY Product.ProductId, Product.ProductCode, Product.ProductDescription "

    If filterArgs Is Nothing Then
      filterArgs = New FilterArguments
    End If

    If filterArgs.FilterParameters.Any(Function(fp) fp.FieldName = "ProductId") = False Then
      CType(filterArgs, Product.FilterArguments).SetField(Function(f) f.Id, ">", -1)
    End If

    Dim plantingFilter As String = String.Empty
    If plantingId > 0 Then
      ' The leading AND relies on a non-empty where clause, which holds because either Id > -1 or
      ' the caller's ProductId filter is always present.
      plantingFilter = String.Format(" AND PlantingId = {0} ", plantingId)
    End If
    Dim where As String = CreateWhereFromArrayList(filterArgs) & plantingFilter
    Return FetchListForComboControl(filterArgs, baseSelect, where, orderBy, groupBy)
  End Function

End Class
