' Builds the per-row data table for one payment pool, with one row per UniqueId (payment run plus
' supplier, supplier module or packrun, plus product), holding quantities, weights, gross sales
' and one column pair per cost. FetchPoolData runs the steps in a fixed order: fetch product, then
' add sales and internal sales, subtract credits, add costs, average values across sub-pools, and
' finally apply adjusted returns and costs. InitSqlVariables must run first, reached through
' CreateFilterArgs or CreateFilterArgsInstance, because every query is built from the UniqueId and
' grouping SQL fragments it stores in fields. One FilterArguments instance is passed from step to
' step, and each step rewrites its parameters' table names in place before building its WHERE
' clause. The PaymentPool property caches the pool record, reloading it whenever _paymentPoolId
' changes.
Imports Torvovia.Core
Public Class PaymentPoolDataFactory

    ''' <summary>
    ''' One column to be averaged across a sub-pool. ColumnAverage is a value per unit of quantity,
    ''' or per kg in the entire-pool pass, and ApplySubPooling multiplies it back into each row.
    ''' Rows whose supplier, product or handling unit is in an exclusion list keep their own value.
    ''' </summary>
    Private Class PooledColumn

        Public Property ColumnName As String
        Public Property ColumnAverage As Decimal
        Public Property IsPackingCharge As Boolean
        Public Property PoolCost As PoolCost
        Public Property ExcludedSupplierIds As List(Of Integer)
        Public Property ExcludedProductIds As List(Of Integer)
        Public Property ExcludedHandlingUnitIds As List(Of Integer)

        Public Sub New(ByVal name As String, ByVal average As Decimal, ByVal packingCharge As Boolean)
            ' Chains to the full constructor so the exclusion lists are still created. The
            ' PoolCost here has a new CostType and zero rate and ids.
            MyClass.New(name, average, packingCharge, New PoolCost(New CostType, 0, 0, 0, 0, False))
        End Sub

        Public Sub New(ByVal name As String, ByVal average As Decimal, ByVal packingCharge As Boolean, ByVal cost As PoolCost)
            Me.ColumnName = name
            Me.ColumnAverage = average
            Me.IsPackingCharge = packingCharge
            Me.PoolCost = cost
            ' The lists start empty, not Nothing, so the Count checks in ApplySubPooling are
            ' always valid. GetPooledColumns later replaces them with the grouping's own lists,
            ' which are then shared by reference.
            Me.ExcludedSupplierIds = New List(Of Integer)
            Me.ExcludedProductIds = New List(Of Integer)
            Me.ExcludedHandlingUnitIds = New List(Of Integer)
        End Sub

    End Class

    ''' <summary>
    ''' A pivot field name and the distinct id values found for it in the pool rows.
    ''' RecursiveSubPooling takes one value from each grouping to build a row filter for one
    ''' sub-pool.
    ''' </summary>
    Private Class SubPoolGrouping
        Public FieldName As String
        Public IdValues As List(Of Integer)

        Public Sub New(ByVal name As String, ByVal values As List(Of Integer))
            Me.FieldName = name
            Me.IdValues = values
        End Sub

    End Class

    ''' <summary>
    ''' A single cost taken from the pool's supplier/product costs or its handling-unit costs. An id
    ''' of zero means AddPoolCosts puts no condition on that field, so the cost covers every row on
    ''' that side.
    ''' </summary>
    Private Class PoolCost
        Public Property Rate As Decimal
        Public Property CostType As CostType
        Public Property HandlingUnitId As Integer
        Public Property SupplierId As Integer
        Public Property ProductId As Integer
        Public Property NonPooledCost As Boolean

        Public Sub New(ByVal costTypeValue As CostType, ByVal rateValue As Decimal,
                       ByVal handlingUnit As Integer, ByVal supplier As Integer, ByVal product As Integer,
                       Optional ByVal nonPooled As Boolean = False)
            Me.CostType = costTypeValue
            Me.Rate = rateValue
            Me.HandlingUnitId = handlingUnit
            Me.SupplierId = supplier
            Me.ProductId = product
            Me.NonPooledCost = nonPooled
        End Sub

    End Class

    ''' <summary>
    ''' Cost settings for one cost type and entire-pool flag, gathered by GetPoolCostGroupings. The
    ''' NonPooled id lists name the rows that keep their own cost value instead of the sub-pool
    ''' average. IsSharedAcrossPool decides whether the cost is averaged in the first pass (by
    ''' quantity) or in the second pass over the whole pool (by kg).
    ''' </summary>
    Private Class PoolCostGrouping

        Public Property CostTypeId As Integer
        Public Property ColumnName As String
        Public Property IsPackagingCharge As Boolean
        Public Property NonPooledProductIds As New List(Of Integer)
        Public Property NonPooledSupplierIds As New List(Of Integer)
        Public Property NonPooledHandlingUnitIds As New List(Of Integer)
        Public Property IsSharedAcrossPool As Boolean

        Public Sub New(ByVal id As Integer, ByVal packagingCharge As Boolean, ByVal sharedAcrossPool As Boolean)
            Me.CostTypeId = id
            Me.IsPackagingCharge = packagingCharge
            Me.IsSharedAcrossPool = sharedAcrossPool
            ' Matches the "{CostTypeId}_Cost" column names that AddPoolCosts creates. Sundry
            ' groupings overwrite this with a "_SundryCost" name after construction.
            Me.ColumnName = $"{Me.CostTypeId}_Cost"
        End Sub

    End Class

    Private _sysArgs As Torvovia.Interfaces.ISystemArguments
    Private _paymentPoolId As Integer
    Private _uniqueId As String
    Private _additionalGrouping As String
    ''' <summary>
    ''' Default run id and run number columns of the views. InitSqlVariables switches both to the
    ''' packrun-based columns when PaymentRunFromInwards is off, and every query built afterwards
    ''' uses the switched names.
    ''' </summary>
    Private _paymentRunIdField As String = "PaymentRunId"
    Private _paymentRunNumberField As String = "PaymentRunNumber"
    ''' <summary>
    ''' Set by GetProductForPoolReport after its own initialisation. Once set, InitSqlVariables
    ''' returns at once for this instance, so later CreateFilterArgs calls keep the SQL fragments
    ''' and pool id from that first call.
    ''' </summary>
    Private _skipInitialisation As Boolean = False
    ''' <summary>
    ''' Freight column pair, named in the same "{id}_Cost" pattern as pool cost columns.
    ''' AddPoolCosts, AddDispatchCosts and AddDispatchFreightCosts all write to this pair.
    ''' </summary>
    Private _freightCostDescription As String = "-2_Cost"
    Private _freightCostDescriptionAdj As String = "-2_CostAdj"
    ''' <summary>
    ''' Product size description and id columns used in the product query and by the ProductSize
    ''' pivot. Both become FruitPerPack when UseFruitPerPackForPaymentSize is set.
    ''' </summary>
    Private _productSizeFieldDesc As String = "ProductSizeDescription"
    Private _productSizeField As String = "ProductSizeId"
    Private _paymentPool As PaymentPool

    ''' <summary>
    ''' Copy of the pool table taken at the start of each CalculateSubPooling pass. ApplySubPooling
    ''' filters this copy so that every sub-pool reads values from before that pass changed
    ''' anything.
    ''' </summary>
    Private _poolData As DataTable

    ''' <summary>
    ''' Empty clone of _poolData that collects the merged, averaged rows of each sub-pool.
    ''' CalculateSubPooling returns it as the new pool table.
    ''' </summary>
    Private _pooledData As DataTable

    ''' <summary>
    ''' Filled on first use by GetPoolCostGroupings and kept for the life of the instance, so both
    ''' sub-pooling passes and every sub-pool read the same groupings.
    ''' </summary>
    Private _poolCostGroupings As List(Of PoolCostGrouping) = Nothing

    ''' <summary>
    ''' Database behind the system arguments. The CType to IDalvaVanbase raises InvalidCastException
    ''' if sysArgs does not implement that interface.
    ''' </summary>
    Private ReadOnly Property Db As Microsoft.Practices.EnterpriseLibrary.Data.Database
        Get
            Return CType(_sysArgs, Torvovia.Interfaces.IDalvaVanbase).Db
        End Get
    End Property

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        _sysArgs = sysArgs

    End Sub

    ''' <summary>
    ''' Runs the full calculation in order. Sales and internal sales come first because credits,
    ''' internal-sales subtraction and costs all adjust GrossSales. Pool costs are added before
    ''' sub-pooling so they are averaged. Percentage-of-sales costs are added only after adjusted
    ''' returns have set GrossSalesAdj, which means they are never pooled.
    ''' </summary>
    Public Function FetchPoolData(ByVal paymentPoolId As Integer) As DataTable
        ' Stored before CreateFilterArgs so that the PaymentPool property opens this pool when
        ' InitSqlVariables reads its payment level.
        _paymentPoolId = paymentPoolId
        ' Besides building the filter, this call runs InitSqlVariables, which sets _uniqueId and
        ' _additionalGrouping. FetchProductData cannot build its SQL without them.
        Dim args As Torvovia.Core.FilterArguments = CreateFilterArgs(paymentPoolId)
        Dim resultData As DataTable = FetchProductData(args)
        ' When mixed grower bin payments are allowed, the sales query also returns pallet weights,
        ' so rows paid by pallet weight can have their prices pro-rated.
        If Registry.AppReg(_sysArgs).AllowMixedGrowerBinPayments Then
            AddSalesWithWeights(resultData, args)
        Else
            AddSales(resultData, args)
        End If
        AddInternalSalesData(resultData, args)
        ' The UniqueId was already built in SQL from the original run column, so only the
        ' PaymentRunId column changes here. Later steps that filter on PaymentRunId (adjusted
        ' returns and costs) then match the pool's run.
        If Me.PaymentPool.GatherSubmissionByDateRange Then
            ' Assign all reults in this range to this payment run. Necessary in case the re-calc job is running and picks up different rows.
            For Each row As DataRow In resultData.Rows
                row("PaymentRunId") = Me.PaymentPool.PaymentRunId
            Next
        End If
        ' Must follow AddInternalSalesData. It subtracts from the gross columns and
        ' InternalSalesValue, which that step has already filled.
        SubtractPackedInternalSales(resultData, args)
        SubtractCredits(resultData, args)
        ' Creates a "{CostTypeId}_Cost" and "{CostTypeId}_CostAdj" column pair for every
        ' non-percentage cost of the pool. The throughput, inwards freight and hireage steps exit
        ' early unless a pool cost here created their column pair.
        AddPoolCosts(resultData, False)
        If Registry.AppReg(_sysArgs).UseDespatchFreightCostsForPayments Then
            AddDispatchFreightCosts(resultData, args)
        Else
            AddDispatchCosts(resultData, args)
        End If
        AddSundryCosts(resultData, args)
        AddThroughputCosts(resultData, args)

        ' The first pass averages sales and ordinary costs per unit within each pivot sub-pool.
        ' The second pass spreads entire-pool costs per kg over the whole table. Each pass hands
        ' back a new table through the ByRef argument.
        CalculateSubPooling(resultData, False)
        CalculateSubPooling(resultData, True)

        ' The costs below are never pooled
        AddInwardsFreightCosts(resultData)
        AddHireageItemHURefundCosts(resultData)
        AddHireageItemPTRefundCosts(resultData)

        ' Comes before the percentage-of-sales costs, so those percentages are taken on the
        ' adjusted gross sales. It also comes before AddAdjustedCosts, which overwrites the Adj
        ' columns last.
        AddAdjustedReturns(resultData)
        AddPoolCosts(resultData, True)
        AddAdjustedCosts(resultData)

        Return resultData

    End Function

    ''' <summary>
    ''' Applies the same pool filter as the payment data. When PalletisedProductOnlyForReporting is
    ''' set, it also adds a PalletId &lt;&gt; -1 condition before asking whether any in-store
    ''' product remains.
    ''' </summary>
    Public Function PoolHasUnSoldProduct(ByVal paymentPoolId As Integer) As Boolean
        Dim args As Torvovia.Core.FilterArguments = CreateFilterArgs(paymentPoolId)
        If Registry.AppReg(_sysArgs).PalletisedProductOnlyForReporting Then
            args.AddParameter("vw_InstoreProductForPayPool", "PalletId", -1, "<>")
        End If
        Dim instoreProduct As New vw_InstoreProductForPayPool(_sysArgs, Nothing)
        Return instoreProduct.AnyInstoreProduct(args)

    End Function

    ''' <summary>
    ''' Returns the in-store product rows that PoolHasUnSoldProduct only checks for, using the same
    ''' filter and the same pallet condition.
    ''' </summary>
    Public Function GetUnsoldProduct(ByVal paymentPoolId As Integer) As DataTable
        Dim args As Torvovia.Core.FilterArguments = CreateFilterArgs(paymentPoolId)
        If Registry.AppReg(_sysArgs).PalletisedProductOnlyForReporting Then
            args.AddParameter("vw_InstoreProductForPayPool", "PalletId", -1, "<>")
        End If
        Dim instoreProduct As New vw_InstoreProductForPayPool(_sysArgs, Nothing)
        Return instoreProduct.ListAsDataTable(args)
    End Function

    ''' <summary>
    ''' True when any order matching the pool's filter has no price. It uses the same filter
    ''' arguments as FetchPoolData.
    ''' </summary>
    Public Function PoolHasUnPricedOrders(ByVal paymentPoolId As Integer) As Boolean
        Dim args As Torvovia.Core.FilterArguments = CreateFilterArgs(paymentPoolId)
        Dim unPricedOrders As New vw_UnPricedOrdersForPayPool(_sysArgs, Nothing)
        Return unPricedOrders.AnyUnPricedOrders(args)
    End Function

    Public Function GetUnpricedOrders(ByVal paymentPoolId As Integer) As DataTable
        Dim args As Torvovia.Core.FilterArguments = CreateFilterArgs(paymentPoolId)
        Dim unPricedOrders As New vw_UnPricedOrdersForPayPool(_sysArgs, Nothing)
        Return unPricedOrders.ListAsDataTable(args)
    End Function

    ''' <summary>
    ''' Fetches all product matching the caller's filter, then fetches the product of every pool in
    ''' each payment run it finds. In Pooled mode it returns the rows those pools hold. In any other
    ''' mode it returns the product left after removing those rows. Both modes return Nothing when
    ''' no rows remain.
    ''' </summary>
    Public Function GetProductForPoolReport(ByVal args As Torvovia.Core.FilterArguments,
                                            ByVal reportMode As ReportDataFactory.PaymentPoolProductReportModeIndex) As DataTable
        ' Initialising with -1 makes PaymentPool a new record from AddNew, and the flag set next
        ' stops later CreateFilterArgs calls from re-initialising. Every pool fetched below
        ' therefore uses the same UniqueId and grouping SQL.
        Me.InitSqlVariables(-1)
        _skipInitialisation = True
        Dim productData As DataTable = FetchProductData(args)
        Dim result As DataTable
        Dim theData As IEnumerable(Of DataRow) = productData.AsEnumerable
        Dim payRun As New PaymentRun(_sysArgs)
        ' Run ids of zero or less are skipped in the loop, so rows without a positive run id are
        ' never matched to a pool.
        Dim paymentRunIds As List(Of Integer) = (From x In theData Select x.NzInt("PaymentRunId")).Distinct.ToList
        ' Clone copies only the schema, so this list starts empty and holds only rows added from
        ' pool fetches.
        Dim pooledProducts As List(Of DataRow) = productData.Clone.AsEnumerable.ToList()
        For Each id In paymentRunIds
            If id > 0 Then
                If payRun.OpenRecord(id).Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                    ' Each pool of the run as of now gets its own filter and fetch. A row that
                    ' matches two pools is added twice in Pooled mode.
                    For Each pool In (New PaymentPool(_sysArgs)).ListAsPaymentPoolsByPaymentRunId(id, Now)
                        Dim poolArgs As Torvovia.Core.FilterArguments = CreateFilterArgs(CInt(pool.ID))
                        Dim poolData As DataTable = FetchProductData(poolArgs)
                        ' Narrows the pool's rows to the caller's report filter. The argument is
                        ' ByRef, so poolData is replaced by the filtered table.
                        ApplyPoolProductFiltering(args, poolData)
                        If reportMode = ReportDataFactory.PaymentPoolProductReportModeIndex.Pooled Then
                            pooledProducts.AddRange(poolData.AsEnumerable)
                        Else
                            ' DataRowComparer compares column values, so rows from the pool fetch
                            ' that equal rows of the full fetch are removed. The Except calls
                            ' stack lazily and only run when theData is counted and copied below.
                            theData = theData.Except(poolData.AsEnumerable, DataRowComparer.Default)
                        End If
                    Next
                End If
            End If
        Next

        If reportMode = ReportDataFactory.PaymentPoolProductReportModeIndex.Pooled Then
            If pooledProducts.Count > 0 Then
                result = pooledProducts.CopyToDataTable
            Else
                result = Nothing
            End If
        Else
            ' Count runs the whole Except chain once, and CopyToDataTable runs it again.
            If theData.Count > 0 Then
                result = theData.CopyToDataTable
            Else
                result = Nothing
            End If
        End If

        Return result

    End Function


    ''' <summary>
    ''' Lists the orders for one product in a pool, one line per order date, customer and unit
    ''' price, with Total = summed quantity × unit price. Only the product and the pool's payment
    ''' run, or its date range, restrict the rows. The pool's attribute filters do not apply here.
    ''' </summary>
    Public Function GetProductOrdersBreakdown(ByVal productId As Integer,
                                              ByVal paymentPoolId As Integer) As DataTable
        _paymentPoolId = paymentPoolId
        InitSqlVariables(paymentPoolId)
        Dim selectSql As String = "SELECT OrderDate AS [Order Date], CustomerDescription AS Customer, UnitPrice AS [Unit Price], " &
                                  "SUM(Quantity) AS Quantity, SUM(Quantity) * UnitPrice AS Total FROM vw_PaymentPoolOrderProductsBreakdown"
        Dim groupSql As String = "GROUP BY OrderDate, CustomerDescription, UnitPrice"
        Dim filterArgs As New Torvovia.Core.FilterArguments()
        filterArgs.AddParameter("vw_PaymentPoolOrderProductsBreakdown", "ProductID", productId)

        If Me.PaymentPool.GatherSubmissionByDateRange Then
            ' A date-range pool matches by packed-on date within the run's start and end dates
            ' instead of by run id.
            filterArgs.SetDateRange("", "PackedOnDate", Me.PaymentPool.PaymentRun.StartDate, Me.PaymentPool.PaymentRun.EndDate)
        Else
            filterArgs.AddParameter("vw_PaymentPoolOrderProductsBreakdown", _paymentRunIdField, Me.PaymentPool.PaymentRunId)
        End If

        Dim whereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Dim resultData As DataTable

        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(Db, Nothing, filterArgs, selectSql, whereStatement, "ORDER BY OrderDate DESC", groupSql)
            resultData = Torvovia.Core.Data.ExecuteDataTable(_sysArgs, Nothing, command)
        End Using

        Return resultData

    End Function

    ''' <summary>
    ''' Builds the filter that selects a pool's rows: a date range or run id, plus one id-list
    ''' parameter for each pool attribute that has ids. If the pool record cannot be opened, it
    ''' returns a filter holding only a PaymentPoolId parameter of -9 instead of throwing.
    ''' </summary>
    Public Function CreateFilterArgsInstance(ByVal paymentPoolId As Integer) As Torvovia.Core.FilterArguments
        ' Must come first, because the run id field name used further down is chosen in
        ' InitSqlVariables.
        InitSqlVariables(paymentPoolId)
        Dim args As New Torvovia.Core.FilterArguments
        Dim pool As New PaymentPool(_sysArgs)
        If pool.OpenRecord(paymentPoolId).Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            args.AddParameter("PaymentPoolId", -9)
            Return args
        End If
        ' Pools at Packrun level can gather packruns by the payment run's date range. Other pools use
        ' either the packed-on date range or the payment run id.
        If (pool.PaymentLevelId = PaymentLevel.PaymentLevelIndex.Packrun) AndAlso (Registry.AppReg(_sysArgs).GatherPackrunsByPaymentRunDate) Then
            args.SetDateRange("", "PackrunDate", pool.PaymentRun.StartDate, pool.PaymentRun.EndDate)
        Else
            If pool.GatherSubmissionByDateRange Then
                args.SetDateRange("", "PackedOnDate", pool.PaymentRun.StartDate, pool.PaymentRun.EndDate)
            Else
                args.AddParameter(_paymentRunIdField, pool.PaymentRunId)
            End If
        End If

        ' Each attribute adds a parameter only when the pool lists ids for it, so an attribute
        ' with no ids puts no limit on that field.
        AddFilterArg(args, paymentPoolId, New PaymentPoolVariety(_sysArgs))
        AddFilterArg(args, paymentPoolId, New PaymentPoolGrowingRegion(_sysArgs))
        AddFilterArg(args, paymentPoolId, New PaymentPoolSupplier(_sysArgs))
        AddFilterArg(args, paymentPoolId, New PaymentPoolGrade(_sysArgs))
        AddFilterArg(args, paymentPoolId, New PaymentPoolBrand(_sysArgs))
        AddFilterArg(args, paymentPoolId, New PaymentPoolCustomer(_sysArgs))

        Return args

    End Function

    ''' <summary>
    ''' Returns the cached pool record, creating it on first use. Each access compares the record's
    ''' ID with _paymentPoolId, so changing _paymentPoolId makes the next access load the new pool.
    ''' A value of -1 gives a new, unsaved record.
    ''' </summary>
    Public ReadOnly Property PaymentPool As PaymentPool
        Get
            If _paymentPool Is Nothing Then
                _paymentPool = New PaymentPool(_sysArgs)
                _paymentPool.AddNew()
            End If
            With _paymentPool
                If CInt(.ID) <> _paymentPoolId Then
                    If _paymentPoolId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(_paymentPoolId)
                        If openResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next access builds a
                            ' new object instead of reusing this one.
                            _paymentPool = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _paymentPool
        End Get
    End Property

    ''' <summary>
    ''' Fetches the grouped product rows that all later steps extend. It rewrites every parameter's
    ''' table name in the caller's arguments, and later steps rely on the UniqueId primary key set
    ''' here for Rows.Find.
    ''' </summary>
    Private Function FetchProductData(ByVal filterArgs As Torvovia.Core.FilterArguments) As DataTable
        ' Fetches ALL results from the vw_PaymentPoolProduct view.

        For Each param In filterArgs.FilterParameters
            param.TableName = "vw_PaymentPoolProduct"
        Next

        Dim whereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' Limits rows to palletised product, using " And" when a WHERE clause already exists and "
        ' WHERE" when the filter was empty.
        If Registry.AppReg(_sysArgs).PalletisedProductOnlyForReporting Then
            If whereStatement.Length > 0 Then
                whereStatement += " And (vw_PaymentPoolProduct.PalletId > 0)"
            Else
                whereStatement += " WHERE (vw_PaymentPoolProduct.PalletId > 0)"
            End If
        End If

        ' UnitQuantity counts packs and FruitPieces is that count × FruitPerPack. The Packed
        ' columns sum only packs with PackrunId > 0, and the PerXFromPackrun charge methods in
        ' AddPoolCosts use them. The UniqueId and grouping fragments come from InitSqlVariables.
        Dim selectSql As String = "SELECT " & _uniqueId & $", {_paymentRunIdField} AS PaymentRunId" & $", {_paymentRunNumberField} AS PaymentRunNumber" & ", VarietyId, ProduceId, GrowingRegionId, SupplierId" & _additionalGrouping &
                                  ", GradeId, HandlingUnitId, ProductGroupId, ProductId, ProductSizeId, FruitPerPack, " &
                                  "VarietyDescription AS Variety, GrowingRegionDescription AS GrowingRegion, " &
                                  "SupplierDescription AS Supplier, GradeDescription AS Grade, " &
                                  "HandlingUnitDescription AS HandlingUnit" & $", {_productSizeFieldDesc} AS ProductSize" &
                                  ", ProductGroupDescription AS ProductGroup, " &
                                  "ProductDescription AS Product, PackingChargeApplicable, GrowerPaymentApplicable, PaymentMethodId, " &
                                  "SUM(Quantity) AS Quantity, COUNT(PackID) AS UnitQuantity, COUNT(PackID) * FruitPerPack AS FruitPieces, " &
                                  "SUM(CASE WHEN PackrunId > 0 THEN Quantity ELSE 0 END) AS PackedQuantity, " &
                                  "SUM(CASE WHEN PackrunId > 0 THEN FruitPerPack ELSE 0 END) AS PackedFruitPieces, " &
                                  "SUM(CASE WHEN PackrunId > 0 THEN TCE ELSE 0 END) AS PackedTCE, " &
                                  "SUM(CASE WHEN PackrunId > 0 THEN Weight ELSE 0 END) AS PackedWeight, " &
                                  "SUM(Weight) AS Kgs, SUM(TCE) AS TCEs, SUM(WriteOffValue) AS WriteOffValue " &
                                  "FROM vw_PaymentPoolProduct"
        ' The grouping must list every non-aggregated column of the SELECT, including the ones
        ' that _additionalGrouping adds for supplier-module and packrun pools.
        Dim groupSql As String = " GROUP BY " & _paymentRunIdField & ", " & _paymentRunNumberField & ", " &
                                 "VarietyId, ProduceId, GrowingRegionId, SupplierId" & _additionalGrouping &
                                 ", ProductSizeId, FruitPerPack, GradeId, HandlingUnitId, ProductGroupId" &
                                 ", ProductId, ProductSizeId, VarietyDescription, GrowingRegionDescription, SupplierDescription" &
                                 ", GradeDescription, HandlingUnitDescription, ProductGroupDescription" &
                                 ", ProductDescription, PackingChargeApplicable, GrowerPaymentApplicable" &
                                 ", ProductSizeDescription, FruitPerPack, PaymentMethodId"
        Dim resultData As DataTable
        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(
                Db, Nothing, filterArgs, selectSql, whereStatement, "", groupSql)

            command.CommandTimeout = 300
            resultData = Torvovia.Core.Data.ExecuteDataTable(_sysArgs, Nothing, command)
            Try
                ' Any failure to set the key (for example when UniqueId values repeat) is ignored,
                ' and the table is returned without it.
                resultData.PrimaryKey = {resultData.Columns("UniqueId")}
            Catch
            End Try
        End Using

        Return resultData

    End Function

    ''' <summary>
    ''' Adds the GrossSales, GrossSalesAdj, GrossTotal, GrossSalesOriginal and InternalSalesValue
    ''' columns and fills them from sales. Example: unit price 10, quantity 5, modifier type 2 at
    ''' 10% gives Price 50 and Modifier 10 × 0.1 × 5 = 5, so GrossSalesOriginal is 45. A write-off
    ''' of 3 then makes GrossSales, GrossSalesAdj and GrossTotal 48.
    ''' </summary>
    Private Sub AddSales(ByVal poolData As DataTable, ByVal filterArgs As Torvovia.Core.FilterArguments)
        ' Calculates the sum of sold Quantity and Price by adding to costs table.

        For Each param In filterArgs.FilterParameters
            param.TableName = "vw_PaymentPoolSales"
        Next

        Dim salesData As DataTable

        Dim whereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' Modifier type 1 is a fixed amount per unit and type 2 is a percentage of unit price.
        ' Both are multiplied by quantity, and any other type adds nothing.
        Dim selectSql As String = "SELECT " & _uniqueId & ", SUM(UnitPrice * Quantity) AS Price, " &
                                  "SUM(CASE SalesModifierId WHEN 1 THEN SalesModifierRate WHEN 2 THEN UnitPrice * (SalesModifierRate / 100) ELSE 0 END * Quantity) AS Modifier FROM vw_PaymentPoolSales"
        Dim groupSql As String = " GROUP BY " & _paymentRunIdField & _additionalGrouping & ", SupplierId, ProductId"

        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(
                Db, Nothing, filterArgs, selectSql, whereStatement, "", groupSql)

            command.CommandTimeout = 300
            salesData = Torvovia.Core.Data.ExecuteDataTable(_sysArgs, Nothing, command)

        End Using

        Dim sourceRows As List(Of DataRow) = salesData.AsEnumerable.ToList

        poolData.Columns.Add("GrossSales", GetType(Decimal))
        poolData.Columns.Add("GrossSalesAdj", GetType(Decimal))
        poolData.Columns.Add("GrossTotal", GetType(Decimal))
        poolData.Columns.Add("GrossSalesOriginal", GetType(Decimal))
        poolData.Columns.Add(New DataColumn("InternalSalesValue", GetType(Decimal)) With {.DefaultValue = 0})

        For Each poolRow As DataRow In poolData.Rows
            Dim uniqueId As String = poolRow.NzStr("UniqueId")
            ' Sums every sales row with the same UniqueId. A pool row with no sales gets 0 here.
            poolRow("GrossSalesOriginal") = (From x In sourceRows Where x.NzStr("UniqueId") = uniqueId Select x.NzDec("Price") - x.NzDec("Modifier")).Sum
            poolRow("GrossSales") = poolRow("GrossSalesOriginal") + poolRow.NzDec("WriteOffValue")
            poolRow("GrossSalesAdj") = poolRow("GrossSales")
            poolRow("GrossTotal") = poolRow("GrossSales")
        Next

    End Sub

    ''' <summary>
    ''' Same result as AddSales, but the sales rows also carry pallet weights. For rows with
    ''' PaymentMethodId 2, each pallet's price lines are scaled by weight before they are summed.
    ''' </summary>
    Private Sub AddSalesWithWeights(ByVal poolData As DataTable, ByVal filterArgs As Torvovia.Core.FilterArguments)
        ' Calculates the sum of sold Quantity and Price by adding to costs table.

        For Each param In filterArgs.FilterParameters
            param.TableName = "vw_PaymentPoolSalesWithWeights"
        Next

        Dim whereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Dim salesData As DataTable
        Dim selectSql As String = "SELECT " & _uniqueId & ", SUM(Weight) AS Weight, PalletWeight, PalletId, SUM(UnitPrice * Quantity) AS Price, " &
                                  "SUM(CASE SalesModifierId WHEN 1 THEN SalesModifierRate WHEN 2 THEN UnitPrice * (SalesModifierRate / 100) ELSE 0 END * Quantity) AS Modifier FROM vw_PaymentPoolSalesWithWeights"
        ' Grouping also by pallet gives one sales line per UniqueId per pallet, which lets the
        ' pallet-weight ratio below be applied to each pallet separately.
        Dim groupSql As String = " GROUP BY " & _paymentRunIdField & _additionalGrouping & ", PalletId, PalletWeight, SupplierId, ProductId"


        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(
                Db, Nothing, filterArgs, selectSql, whereStatement, "", groupSql)

            command.CommandTimeout = 300
            salesData = Torvovia.Core.Data.ExecuteDataTable(_sysArgs, Nothing, command)

        End Using

        Dim sourceRows As List(Of DataRow) = salesData.AsEnumerable.ToList

        poolData.Columns.Add("GrossSales", GetType(Decimal))
        poolData.Columns.Add("GrossSalesAdj", GetType(Decimal))
        poolData.Columns.Add("GrossTotal", GetType(Decimal))
        poolData.Columns.Add("GrossSalesOriginal", GetType(Decimal))
        poolData.Columns.Add(New DataColumn("InternalSalesValue", GetType(Decimal)) With {.DefaultValue = 0})

        ' If payment is by total pallet weight, pro-rate the price of each pallet's lines by weight.
        For Each poolRow As DataRow In poolData.Rows
            Dim uniqueId As String = poolRow.NzStr("UniqueId")

            ' Only PaymentMethodId 2 rows are pro-rated. All other rows are summed as they are.
            If poolRow.NzInt("PaymentMethodId") = 2 Then
                Dim salesLines As IEnumerable(Of DataRow) = From x In sourceRows Where x.NzStr("UniqueId") = uniqueId

                ' As many lines as the customer has in a bin-based pallet, so we need to pro-rate each pricing line
                For Each pallet As IGrouping(Of Integer, DataRow) In salesLines.GroupBy(Function(dr) dr.NzInt("PalletId"))
                    ' Ratio of the lines' summed weight to their summed PalletWeight. Example: two
                    ' lines of 250 and 150 kg, each with PalletWeight 1000, give 400 / 2000 = 0.2,
                    ' so a price of 500 becomes 100. If the pallet weights sum to zero, the
                    ' Decimal division throws.
                    Dim weightRatio As Decimal = pallet.Sum(Function(dr) dr.NzDec("Weight")) /
                                                 pallet.Sum(Function(dr) dr.NzDec("PalletWeight"))
                    For Each price As DataRow In pallet
                        ' Scales the price in the fetched sales rows themselves, so the sum on the
                        ' next lines reads the pro-rated price.
                        price("Price") *= weightRatio
                    Next
                Next
            End If

            poolRow("GrossSalesOriginal") = (From x In sourceRows Where x.NzStr("UniqueId") = uniqueId Select x.NzDec("Price") - x.NzDec("Modifier")).Sum
            poolRow("GrossSales") = poolRow("GrossSalesOriginal") + poolRow.NzDec("WriteOffValue")
            poolRow("GrossSalesAdj") = poolRow("GrossSales")
            poolRow("GrossTotal") = poolRow("GrossSales")
        Next

    End Sub

    ''' <summary>
    ''' Fetches internal-sales rows grouped like the product rows and values them at the run's
    ''' per-pack internal price. It then merges them into poolData by UniqueId, importing new rows
    ''' and adding to rows that already exist.
    ''' </summary>
    Private Sub AddInternalSalesData(ByVal poolData As DataTable, ByVal filterArgs As Torvovia.Core.FilterArguments)
        ' Calculates the sum of sold Quantity and Price by adding to costs table.

        For Each param In filterArgs.FilterParameters
            param.TableName = "vw_PaymentPoolInternalSales"
        Next

        Dim whereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Dim selectSql As String = "SELECT " & _uniqueId & $", {_paymentRunIdField} AS PaymentRunId" & $", {_paymentRunNumberField} AS PaymentRunNumber" & ", VarietyId, GrowingRegionId, SupplierId" & _additionalGrouping &
                    ", GradeId, HandlingUnitId, ProductGroupId, ProductId, ProductSizeId, FruitPerPack, " &
                    "VarietyDescription AS Variety, GrowingRegionDescription AS GrowingRegion, " &
                    "SupplierDescription AS Supplier, GradeDescription AS Grade, " &
                    "HandlingUnitDescription AS HandlingUnit" & $", {_productSizeFieldDesc} AS ProductSize" &
                    ", ProductGroupDescription AS ProductGroup, " &
                    "ProductDescription AS Product, PackingChargeApplicable, GrowerPaymentApplicable, PaymentMethodId, " &
                    "SUM(Quantity) AS Quantity, COUNT(PackID) AS UnitQuantity, COUNT(PackID) * FruitPerPack AS FruitPieces, " &
                    "SUM(Weight) AS Kgs, SUM(TCE) AS TCEs, " &
                    "SUM(WriteOffValue) AS WriteOffValue " &
                    "FROM vw_PaymentPoolInternalSales"
        Dim groupSql As String = " GROUP BY " & _paymentRunIdField & ", " & _paymentRunNumberField & ", " &
                     "VarietyId, GrowingRegionId, SupplierId" & _additionalGrouping &
                     ", GradeId, HandlingUnitId, ProductGroupId" &
                     ", ProductId, ProductSizeId, VarietyDescription, GrowingRegionDescription, SupplierDescription" &
                     ", GradeDescription, HandlingUnitDescription, ProductGroupDescription" &
                     ", ProductDescription, ProductSizeDescription, FruitPerPack, PackingChargeApplicable" &
                     ", GrowerPaymentApplicable, PaymentMethodId"
        Dim resultData As DataTable
        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(
                Db, Nothing, filterArgs, selectSql, whereStatement, "", groupSql)

            command.CommandTimeout = 300
            resultData = Torvovia.Core.Data.ExecuteDataTable(_sysArgs, Nothing, command)

            resultData.Columns.Add("GrossSales", GetType(Decimal))
            resultData.Columns.Add("GrossSalesAdj", GetType(Decimal))
            resultData.Columns.Add("GrossTotal", GetType(Decimal))
            resultData.Columns.Add("GrossSalesOriginal", GetType(Decimal))
            resultData.Columns.Add(New DataColumn("InternalSalesValue", GetType(Decimal)) With {.DefaultValue = 0})

            ' Internal-sales prices for the pool's payment run, one row per product, each with a
            ' value per pack.
            Dim intSalesArgs As New PaymentRunInternalSales.FilterArguments
            intSalesArgs.PaymentRunId("=") = Me.PaymentPool.PaymentRunId
            Dim intSalesPrices As DataTable = (New PaymentRunInternalSales(_sysArgs)).FetchList(intSalesArgs)

            For Each salesDr As DataRow In intSalesPrices.Rows
                ' set the values for each internal sales row in the resultsTable
                Dim depotId As Integer = salesDr.NzInt("ProductID")
                For Each poolDr As DataRow In resultData.AsEnumerable().Where(Function(x) x.NzInt("productId") = depotId)
                    ' GrossSales = value per pack × pack count. Example: 2.50 per pack × 40 packs
                    ' = 100. InternalSalesValue records the same amount, so sold-based charges can
                    ' still apply when there are no external sales.
                    poolDr("GrossSales") = salesDr.NzDec("Value Per Pack") * poolDr.NzDec("UnitQuantity")
                    poolDr("GrossSalesAdj") = salesDr.NzDec("Value Per Pack") * poolDr.NzDec("UnitQuantity")
                    poolDr("GrossTotal") = salesDr.NzDec("Value Per Pack") * poolDr.NzDec("UnitQuantity")
                    poolDr("InternalSalesValue") = poolDr.NzDec("GrossSales")
                Next
            Next
        End Using

        ' copy the resultsTable to the poolData value
        For Each resultRow As DataRow In resultData.Rows
            ' Find depends on the UniqueId primary key set in FetchProductData. An imported row
            ' keeps only the columns this table shares with poolData, and the others take their
            ' defaults.
            Dim poolDr As DataRow = poolData.Rows.Find(resultRow.NzStr("UniqueId"))
            If poolDr Is Nothing Then
                poolData.ImportRow(resultRow)
            Else
                ' An existing row gets the internal quantities and values added, and the added
                ' GrossSales also goes into its InternalSalesValue.
                poolDr("Quantity") += resultRow.NzDec("Quantity")
                poolDr("UnitQuantity") += resultRow.NzDec("UnitQuantity")
                poolDr("FruitPieces") += resultRow.NzDec("FruitPieces")
                poolDr("Kgs") += resultRow.NzDec("Kgs")
                poolDr("TCEs") += resultRow.NzDec("TCEs")
                poolDr("GrossSales") += resultRow.NzDec("GrossSales")
                poolDr("GrossSalesAdj") += resultRow.NzDec("GrossSalesAdj")
                poolDr("GrossTotal") += resultRow.NzDec("GrossTotal")
                poolDr("InternalSalesValue") += resultRow.NzDec("GrossSales")
                poolDr("WriteOffValue") += resultRow.NzDec("WriteOffValue")
            End If
        Next

    End Sub

    ''' <summary>
    ''' Removes the value of internal sales that went back into a packrun. The packrun's total
    ''' internal-sales value is divided over the units of product packed from it and subtracted from
    ''' each product row. Example: value 300 across rows of 40 and 20 units gives 5 per unit, so 200
    ''' and 100 are subtracted.
    ''' </summary>
    Private Sub SubtractPackedInternalSales(ByVal poolData As DataTable, ByVal filterArgs As Torvovia.Core.FilterArguments)
        ' subtracts internal sales that have been packed from the gross sales value
        For Each param In filterArgs.FilterParameters
            param.TableName = "vw_PaymentPoolInternalSales"
        Next

        Dim whereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' Total internal-sales value per packrun: pack count × ValuePerPack, joined to the run's
        ' internal-sales prices on product and run id.
        Dim selectSql As String = $"SELECT PackrunId, COUNT(PackID) * ValuePerPack AS TotalValue FROM vw_PaymentPoolInternalSales INNER JOIN PaymentRunInternalSales ON vw_PaymentPoolInternalSales.ProductId = " &
                  $"PaymentRunInternalSales.ProductID And vw_PaymentPoolInternalSales.{_paymentRunIdField} = PaymentRunInternalSales.PaymentRunID"
        Dim groupSql As String = " GROUP BY PackrunId, ValuePerPack"
        Dim salesPackrunDt As DataTable
        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(
                Db, Nothing, filterArgs, selectSql, whereStatement, "", groupSql)

            command.CommandTimeout = 300
            salesPackrunDt = Torvovia.Core.Data.ExecuteDataTable(_sysArgs, Nothing, command)
        End Using

        selectSql = "SELECT " & _uniqueId & ", InternalSalesPackRunId, COUNT(PackID) AS UnitQuantity FROM vw_PaymentPoolProduct"
        groupSql = " GROUP BY " & _paymentRunIdField & _additionalGrouping & ", SupplierId, ProductId, InternalSalesPackRunId"
        ' Reuses the same conditions against the product view by renaming the table prefix. The
        ' added condition keeps only packs that came from an internal-sales packrun.
        whereStatement = whereStatement.Replace("vw_PaymentPoolInternalSales", "vw_PaymentPoolProduct")
        whereStatement += " And vw_PaymentPoolProduct.InternalSalesPackrunId > 0"
        ' need to get the total unit quantity for the product in the packrun
        Dim totalPackrunProductQuantity As DataTable
        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(
                Db, Nothing, filterArgs, selectSql, whereStatement, "", groupSql)

            totalPackrunProductQuantity = Torvovia.Core.Data.ExecuteDataTable(_sysArgs, Nothing, command)
        End Using


        Dim selectedDataRows = totalPackrunProductQuantity.AsEnumerable
        For Each packrun As IGrouping(Of String, DataRow) In salesPackrunDt.AsEnumerable().GroupBy(Function(row) row.NzStr("PackRunId"))
            Dim PackRunIdValue As String = packrun.Key
            Dim intSalesValue = (From dr In packrun Select dr.NzDec("TotalValue")).Sum

            ' Total units drawn from this packrun across all product rows. It is the divisor for
            ' the value per unit.
            Dim totalQty As Integer = (From dr In selectedDataRows.Where(Function(x) x.NzInt("InternalSalesPackRunId") = PackRunIdValue)
                                       Select dr.NzInt("UnitQuantity")).Sum

            ' Skipping packruns with no units or no value keeps the division below from dividing
            ' by zero and avoids pointless zero subtractions.
            If (totalQty <> 0) AndAlso (intSalesValue <> 0) Then
                Dim valuePerPack As Decimal = intSalesValue / totalQty

                For Each dr In selectedDataRows.Where(Function(x) x.NzInt("InternalSalesPackRunId") = PackRunIdValue)
                    Dim depotRow As DataRow = poolData.Rows.Find(dr.NzStr("UniqueId"))
                    ' Rows outside this pool's table are skipped, since the product query can
                    ' return UniqueIds that poolData does not hold.
                    If depotRow IsNot Nothing Then
                        depotRow("GrossSales") -= (dr.NzDec("UnitQuantity") * valuePerPack)
                        depotRow("GrossSalesAdj") -= (dr.NzDec("UnitQuantity") * valuePerPack)
                        depotRow("GrossTotal") -= (dr.NzDec("UnitQuantity") * valuePerPack)
                        depotRow("InternalSalesValue") -= (dr.NzDec("UnitQuantity") * valuePerPack)
                    End If
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Subtracts credits, valued at pack count × rate, from GrossSales and GrossSalesOriginal. Each
    ''' rate is a separate group, so a product credited at two rates gets two subtractions.
    ''' </summary>
    Private Sub SubtractCredits(ByVal poolData As DataTable, ByVal filterArgs As Torvovia.Core.FilterArguments)
        ' Applies the total value of credits to the adjusted gross sales.

        For Each param In filterArgs.FilterParameters
            param.TableName = "vw_PaymentPoolCredits"
        Next

        Dim selectSql As String = "Select " & _uniqueId & ", COUNT(PackID) * Rate As Total FROM vw_PaymentPoolCredits"
        Dim groupSql As String = " GROUP BY " & _paymentRunIdField & _additionalGrouping & ", SupplierId, ProductId, Rate"

        Dim whereStatement As String
        whereStatement = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' To keep the SQL short just get all the data and sift through it

        Dim resultData As DataTable
        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(
                Db, Nothing, filterArgs, selectSql, whereStatement, "", groupSql)

            command.CommandTimeout = 300
            resultData = Torvovia.Core.Data.ExecuteDataTable(_sysArgs, Nothing, command)

            For Each dr As DataRow In resultData.Rows
                Dim uniqueId As String = dr.NzStr("UniqueId")
                Dim poolRow As DataRow = poolData.Rows.Find(uniqueId)
                If poolRow IsNot Nothing Then
                    poolRow("GrossSales") = poolRow.NzDec("GrossSales") - dr.NzDec("Total")
                    ' Up to this step the gross columns move together, so copying GrossSales into
                    ' GrossSalesAdj and GrossTotal keeps them equal. GrossSalesOriginal is reduced
                    ' separately because it excludes write-offs.
                    poolRow("GrossSalesAdj") = poolRow.NzDec("GrossSales")
                    poolRow("GrossTotal") = poolRow.NzDec("GrossSales")
                    poolRow("GrossSalesOriginal") = poolRow.NzDec("GrossSalesOriginal") - dr.NzDec("Total")
                End If
            Next

        End Using

    End Sub

    ''' <summary>
    ''' Adds one "{CostTypeId}_Cost" column pair per pool cost type and fills the rows each cost
    ''' applies to. The percentageOfSales flag splits the costs between the two calls in
    ''' FetchPoolData. Columns are keyed by cost type, so when two costs of one type match a row,
    ''' the later assignment replaces the earlier one.
    ''' </summary>
    Private Sub AddPoolCosts(ByVal poolData As DataTable, ByVal percentageOfSales As Boolean)
        ' Adds the costs to the pool column that are specific to this pool.
        Dim dvPoolData As New DataView(poolData)

        ' Supplier/product costs carry no handling unit, and handling-unit costs carry no supplier
        ' or product. A zero id leaves that field out of the row filter.
        Dim costRows As List(Of PoolCost) = (From cost In Me.PaymentPool.PaymentPoolCosts
                   Select New PoolCost(cost.CostType, cost.Rate, 0, cost.SupplierId, cost.ProductId, False)).ToList()
        costRows.AddRange((From cost In Me.PaymentPool.PaymentPoolHandlingUnitCosts
                           Select New PoolCost(cost.CostType, cost.Rate, cost.HandlingUnitId, 0, 0, False)))

        ' PercentageofSales costs are split off so that the call with True applies only them and
        ' the call with False applies everything else. No cost is charged twice.
        If percentageOfSales Then
            costRows = (From r As PoolCost In costRows
                             Where r.CostType.ChargeMethodId = ChargeMethod.ChargeMethodIndex.PercentageofSales).ToList
        Else
            costRows = (From r As PoolCost In costRows
                             Where r.CostType.ChargeMethodId <> ChargeMethod.ChargeMethodIndex.PercentageofSales).ToList
        End If


        For Each cost As PoolCost In costRows

            Dim filter As String = ""
            Dim columnName = $"{cost.CostType.ID}_Cost"
            Dim columnNameAdj = $"{cost.CostType.ID}_CostAdj"

            ' Both columns default to 0, so rows no cost matches still read as zero in later sums.
            If Not poolData.Columns.Contains(columnName) Then
                poolData.Columns.Add(New DataColumn(columnName, GetType(Decimal)) With {.DefaultValue = 0})
                poolData.Columns.Add(New DataColumn(columnNameAdj, GetType(Decimal)) With {.DefaultValue = 0})
            End If

            ' Example: handling unit 4 and supplier 9 give "HandlingUnitId = 4 And SupplierId =
            ' 9". All ids zero leave the filter empty, so the cost applies to every row.
            If cost.HandlingUnitId > 0 Then filter = $"HandlingUnitId = {cost.HandlingUnitId}"
            If cost.SupplierId > 0 Then
                filter &= IIf(filter.Length > 0, " And ", "")
                filter &= $"SupplierId = {cost.SupplierId}"
            End If
            If cost.ProductId > 0 Then
                filter &= IIf(filter.Length > 0, " And ", "")
                filter &= $"ProductId = {cost.ProductId}"
            End If

            dvPoolData.RowFilter = filter

            Dim rowKgs As New Dictionary(Of Integer, Decimal)

            ' A flat charge is spread by weight within each supplier's matching rows. Example:
            ' rate 100 over a supplier's rows of 40 and 60 kg gives 1 per kg, so the rows get 40
            ' and 60.
            If cost.CostType.ChargeMethodId = ChargeMethod.ChargeMethodIndex.FlatCharge AndAlso dvPoolData.Count > 0 Then

                For Each supplierGroup As IGrouping(Of Object, DataRow) In dvPoolData.ToTable.AsEnumerable.GroupBy(Function(row) row("SupplierId"))
                    ' cost.Rate / sum of the supplier's kilos
                    rowKgs.Add(supplierGroup.Key, cost.Rate / supplierGroup.CopyToDataTable.Compute("SUM(Kgs)", filter))
                Next

            End If

            For Each dvRow As DataRowView In dvPoolData

                ' A packing charge is not applied to rows where PackingChargeApplicable is 0, and
                ' those rows keep their previous value.
                If cost.CostType.IsPackingCharge AndAlso (dvRow("PackingChargeApplicable") = 0) Then Continue For

                Select Case cost.CostType.ChargeMethodId

                    Case ChargeMethod.ChargeMethodIndex.PercentageofSales
                        ' Percentage of the adjusted gross. Example: GrossSalesAdj 2000 at rate 5
                        ' gives 100.
                        dvRow(columnName) = dvRow.NzDec("GrossSalesAdj") * cost.Rate / 100

                    Case ChargeMethod.ChargeMethodIndex.PercentageofPacked
                        ' Same percentage form but applied to the pack count. Example: 200 units
                        ' at rate 5 gives 10.
                        dvRow(columnName) = dvRow.NzDec("UnitQuantity") * cost.Rate / 100

                    Case ChargeMethod.ChargeMethodIndex.PerKgPacked
                        dvRow(columnName) = dvRow.NzDec("Kgs") * cost.Rate

                    Case ChargeMethod.ChargeMethodIndex.PerKgSold
                        ' Charged by weight only when the row has external sales or an
                        ' internal-sales value, so unsold rows are left as they are.
                        If (dvRow.NzDec("GrossSalesOriginal") > 0) OrElse (dvRow.NzDec("InternalSalesValue") > 0) Then
                            dvRow(columnName) = dvRow.NzDec("Kgs") * cost.Rate
                        End If

                    Case ChargeMethod.ChargeMethodIndex.PerUnitPacked
                        dvRow(columnName) = dvRow.NzDec("UnitQuantity") * cost.Rate

                    Case ChargeMethod.ChargeMethodIndex.PerUnitSold
                        ' Tests GrossSalesOriginal, which excludes write-offs, whereas
                        ' PerCountSold below tests GrossSales after write-offs, credits and
                        ' earlier deductions.
                        If dvRow.NzDec("GrossSalesOriginal") > 0 Then
                            dvRow(columnName) = dvRow.NzDec("UnitQuantity") * cost.Rate
                        End If

                    Case ChargeMethod.ChargeMethodIndex.PerCountPacked
                        dvRow(columnName) = dvRow.NzDec("FruitPieces") * cost.Rate

                    Case ChargeMethod.ChargeMethodIndex.PerCountSold
                        If dvRow.NzDec("GrossSales") > 0 Then
                            dvRow(columnName) = dvRow.NzDec("FruitPieces") * cost.Rate
                        End If

                    Case ChargeMethod.ChargeMethodIndex.PerCountFromPackrun
                        ' The FromPackrun methods use the Packed measures, which count only packs
                        ' with PackrunId > 0.
                        dvRow(columnName) = dvRow.NzDec("PackedFruitPieces") * cost.Rate

                    Case ChargeMethod.ChargeMethodIndex.PerKgFromPackrun
                        dvRow(columnName) = dvRow.NzDec("PackedWeight") * cost.Rate

                    Case ChargeMethod.ChargeMethodIndex.PerUnitFromPackrun
                        dvRow(columnName) = dvRow.NzDec("PackedQuantity") * cost.Rate

                    Case ChargeMethod.ChargeMethodIndex.FlatCharge
                        ' Rows of a supplier get that supplier's per-kg rate from the dictionary
                        ' built above, times their own kgs.
                        dvRow(columnName) = (rowKgs(dvRow("SupplierId")) * dvRow.NzDec("Kgs"))

                    Case ChargeMethod.ChargeMethodIndex.PerTCE
                        dvRow(columnName) = dvRow.NzDec("TCEs") * cost.Rate

                End Select

                ' The Adj column starts equal to the cost. ApplySubPooling only re-averages Adj
                ' while it still equals the cost, and AddAdjustedCosts may later overwrite it.
                dvRow(columnNameAdj) = dvRow(columnName)

                If cost.CostType.AdjustsGrossSales Then
                    ' Costs that adjust gross sales reduce GrossSales and GrossSalesAdj but not
                    ' GrossTotal, so GrossTotal keeps the total from before costs.
                    dvRow("GrossSales") = dvRow.NzDec("GrossSales") - dvRow.NzDec(columnName)
                    dvRow("GrossSalesAdj") = dvRow.NzDec("GrossSalesAdj") - dvRow.NzDec(columnName)
                End If

                If cost.CostType.ReduceFromTotalFrieght Then
                    ' Moves the cost out of the freight column pair, so an amount counted as this
                    ' cost is not also counted as freight.
                    dvRow(_freightCostDescription) = dvRow.NzDec(_freightCostDescription) - dvRow.NzDec(columnName)
                    dvRow(_freightCostDescriptionAdj) = dvRow.NzDec(_freightCostDescriptionAdj) - dvRow.NzDec(columnName)
                End If

            Next

        Next

    End Sub

    ''' <summary>
    ''' Values freight from despatch transport costs. Each despatch's transport cost is turned into
    ''' a cost per kg, each row's despatched pack weight is priced at that rate, and the amount
    ''' either reduces gross sales or is added to freight. Example: transport 500 over 1000 kg is
    ''' 0.5 per kg, so 200 kg costs 100.
    ''' </summary>
    Private Sub AddDispatchCosts(ByVal poolData As DataTable, ByVal filterArgs As Torvovia.Core.FilterArguments)
        ' Calculates the freight costs when the freight costs set against despatching
        Dim useGrossAfterFreight As Boolean = Registry.AppReg(_sysArgs).GrossAfterFreight
        Dim ds As DataSet

        For Each param In filterArgs.FilterParameters
            param.TableName = "vw_PaymentPoolDispatchCosts"
        Next

        Dim whereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' Two result sets from one command: pack weight per UniqueId and despatch under the pool
        ' filter, placed inline, and cost per kg for every despatch from packs not yet deleted. A
        ' despatch with zero total weight gets a rate of 0.
        Dim selectSql As String = "SELECT " & _uniqueId & $", {_paymentRunIdField} As PaymentRunId" & _additionalGrouping & ", DespatchId, SupplierId, ProductId, 0.00 As Cost, SUM(PackWeight) AS PackWeight " &
                                  "FROM vw_PaymentPoolDispatchCosts" & " " & whereStatement & " GROUP BY " & _paymentRunIdField & _additionalGrouping & ", DespatchId, SupplierId, ProductId;" &
                                  "SELECT DespatchPack.DespatchId, CASE WHEN SUM(Pack.Weight) > 0 THEN Despatch.TransportCost / SUM(Pack.Weight) ELSE 0 END AS CostPerKg FROM DespatchPack INNER JOIN Pack ON DespatchPack.PackId = Pack.PackID " &
                                  "INNER JOIN Product ON Pack.ProductID = Product.ProductId INNER JOIN Despatch ON DespatchPack.DespatchId = Despatch.DespatchID WHERE Pack.DeletedDate > getdate() " &
                                  "GROUP BY DespatchPack.DespatchId, Despatch.TransportCost"
        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(
                Db, Nothing, filterArgs, selectSql, "", "", "")
            command.CommandTimeout = 300
            ds = Torvovia.Core.Data.ExecuteDataSet(_sysArgs, Nothing, command)
            ' The key on DespatchId allows Rows.Find for each cost row below.
            ds.Tables(1).PrimaryKey = {ds.Tables(1).Columns("DespatchId")}
        End Using

        For Each row As DataRow In ds.Tables(0).Rows
            ' Reassigning the run id before the filter further down keeps date-ranged rows from
            ' being dropped by the run id comparison.
            If Me.PaymentPool.GatherSubmissionByDateRange Then
                ' Assign all reults in this range to this payment run. Necessary in case the re-calc job is running and picks up different rows.
                row("PaymentRunId") = Me.PaymentPool.PaymentRunId
            End If

            Dim despatchId As Integer = row.NzInt("DespatchId")
            Dim dr As DataRow = ds.Tables(1).Rows.Find(despatchId)
            If dr IsNot Nothing Then
                ' A despatch missing from the rate table leaves Cost at the 0.00 selected in SQL.
                row("Cost") = row.NzDec("PackWeight") * dr.NzDec("CostPerKg")
            End If
        Next

        Dim sourceRows As List(Of DataRow) = (From x In ds.Tables(0).AsEnumerable
                                                Where x.NzInt("PaymentRunId") = Me.PaymentPool.PaymentRunId
                                                Select x).ToList

        For Each poolRow As DataRow In poolData.Rows
            Dim uniqueId As String = poolRow.NzStr("UniqueId")
            Dim value As Decimal = (From x In sourceRows Where x.NzStr("UniqueId") = uniqueId Select x.NzDec("Cost")).Sum

            ' With GrossAfterFreight the freight reduces every gross column and nothing is added
            ' to the freight column. Otherwise it is added to the freight pair and gross is left
            ' alone.
            If useGrossAfterFreight Then
                poolRow("GrossSales") = poolRow.NzDec("GrossSales") - value
                poolRow("GrossSalesAdj") = poolRow.NzDec("GrossSales")
                poolRow("GrossTotal") = poolRow.NzDec("GrossSales")
                poolRow("GrossSalesOriginal") = poolRow.NzDec("GrossSalesOriginal") - value
            Else
                poolRow(_freightCostDescription) += value
                poolRow(_freightCostDescriptionAdj) = poolRow(_freightCostDescription)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Adds despatch freight costs to the freight column pair with the configured markup. Unlike
    ''' AddDispatchCosts, it never changes gross sales.
    ''' </summary>
    Private Sub AddDispatchFreightCosts(ByVal poolData As DataTable, ByVal filterArgs As Torvovia.Core.FilterArguments)
        ' Calculates the freight costs when the freight costs set against despatching
        For Each param In filterArgs.FilterParameters
            param.TableName = "vw_PaymentPoolDispatchFreightCosts"
        Next

        Dim whereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Dim costData As DataTable
        Dim selectSql As String = "Select " & _uniqueId & $", {_paymentRunIdField} As PaymentRunId" & _additionalGrouping & ", SupplierId, ProductId," &
                                  " SUM(Cost) As Cost FROM vw_PaymentPoolDispatchFreightCosts"
        Dim groupSql As String = " GROUP BY " & _paymentRunIdField & _additionalGrouping & ", SupplierId, ProductId"
        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(
                  Db, Nothing, filterArgs, selectSql, whereStatement, "", groupSql)

            command.CommandTimeout = 300
            costData = Torvovia.Core.Data.ExecuteDataTable(_sysArgs, Nothing, command)

            For Each row As DataRow In costData.Rows
                If Me.PaymentPool.GatherSubmissionByDateRange Then
                    ' Assign all reults in this range to this payment run. Necessary in case the re-calc job is running and picks up different rows.
                    row("PaymentRunId") = Me.PaymentPool.PaymentRunId
                End If
            Next

        End Using

        Dim sourceRows As List(Of DataRow) = (From x In costData.AsEnumerable
                                                Where x.NzInt("PaymentRunId") = Me.PaymentPool.PaymentRunId
                                                Select x).ToList
        ' Example: a FreightMarkup of 0.1 gives a multiplier of 1.1, so a cost of 200 becomes 220.
        Dim markup As Decimal = Decimal.One + Registry.AppReg(_sysArgs).FreightMarkup

        For Each poolRow As DataRow In poolData.Rows
            Dim uniqueId As String = poolRow.NzStr("UniqueId")
            Dim value As Decimal = (From x In sourceRows Where x.NzStr("UniqueId") = uniqueId Select x.NzDec("Cost")).Sum * markup

            poolRow(_freightCostDescription) += value
            poolRow(_freightCostDescriptionAdj) = poolRow(_freightCostDescription)


        Next

    End Sub

    ''' <summary>
    ''' Replaces GrossSalesAdj with quantity × rate for rows that match a payment line of this pool
    ''' by run, supplier and product. Rows without a matching line keep the value from earlier
    ''' steps.
    ''' </summary>
    Private Sub AddAdjustedReturns(ByVal poolData As DataTable)
        ' Adds any adjusted returns for the pool to the adjusted gross.
        Dim returnsArgs As New PaymentPoolSupplierPaymentLine.FilterArguments
        returnsArgs.PaymentPoolId("=") = _paymentPoolId

        Dim selectSql As String = "Select PaymentRunId, SupplierId, ProductId, PaymentPoolSupplierPaymentLine.Total, PaymentPoolSupplierPaymentLine.Rate FROM PaymentPoolSupplierPaymentLine " &
                                  "INNER JOIN PaymentPool On PaymentPoolSupplierPaymentLine.PaymentPoolId = PaymentPool.PaymentPoolId"

        Dim whereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(returnsArgs)
        Dim dvPoolData As New DataView(poolData)
        Dim rowFilter As String = "PaymentRunId = {0} And SupplierId = {1} And ProductId = {2}"
        Dim returnData As DataTable
        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(
                Db, Nothing, returnsArgs, selectSql, whereStatement, "", "")
            command.CommandTimeout = 300
            returnData = Torvovia.Core.Data.ExecuteDataTable(_sysArgs, Nothing, command)

            For Each returnRow As DataRow In returnData.Rows
                dvPoolData.RowFilter = String.Format(rowFilter, returnRow.NzInt("PaymentRunId"),
                                                     returnRow.NzInt("SupplierId"), returnRow.NzStr("ProductId"))
                For Each dr As DataRowView In dvPoolData
                    ' The value is assigned, not added. If several lines match one row, the last
                    ' one read wins.
                    dr("GrossSalesAdj") = dr.NzDec("Quantity") * returnRow.NzDec("Rate")
                Next
            Next
        End Using

    End Sub

    ''' <summary>
    ''' Overwrites "{CostTypeId}_CostAdj" with quantity × rate for rows matching each cost line of
    ''' this pool on run, variety, supplier, grade, handling unit and fruit per pack. This is the
    ''' last step of FetchPoolData, so these values are final.
    ''' </summary>
    Private Sub AddAdjustedCosts(ByVal poolData As DataTable)
        ' Adjusts costs for the pool to the adjusted costs.
        Dim costArgs As New PaymentPoolSupplierCostLine.FilterArguments
        costArgs.PaymentPoolId("=") = _paymentPoolId

        Dim selectSql As String = "Select PaymentRunId, VarietyId, SupplierId, GradeId, HandlingUnitId, FruitPerPack, PaymentPoolSupplierCostLine.Total, " &
                                  "PaymentPoolSupplierCostLine.Rate, CostType.CostTypeId FROM PaymentPool " &
                                  "INNER JOIN PaymentPoolSupplierCostLine On PaymentPool.PaymentPoolId = PaymentPoolSupplierCostLine.PaymentPoolId " &
                                  "INNER JOIN CostType On PaymentPoolSupplierCostLine.CostTypeId = CostType.CostTypeId"

        Dim whereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(costArgs)
        Dim dvPoolData As New DataView(poolData)
        Dim rowFilter As String = "PaymentRunId = {0} And VarietyId = {1} And " &
                                  "SupplierId = {2} And GradeId = {3} And " &
                                  "HandlingUnitId = {4} And FruitPerPack = {5}"
        Dim costData As DataTable
        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(
                Db, Nothing, costArgs, selectSql, whereStatement, "", "")
            command.CommandTimeout = 300
            costData = Torvovia.Core.Data.ExecuteDataTable(_sysArgs, Nothing, command)

            For Each costRow As DataRow In costData.Rows
                dvPoolData.RowFilter = String.Format(rowFilter, costRow.NzInt("PaymentRunId"),
                                                     costRow.NzInt("VarietyId"), costRow.NzInt("SupplierId"),
                                                     costRow.NzInt("GradeId"), costRow.NzInt("HandlingUnitId"),
                                                     costRow.NzInt("FruitPerPack"))

                For Each dr As DataRowView In dvPoolData
                    Dim costColumnNameAdj As String = $"{costRow.NzInt("CostTypeId")}_CostAdj"
                    dr(costColumnNameAdj) = dr.NzDec("Quantity") * costRow.NzDec("Rate")
                Next

            Next
        End Using
    End Sub

    ''' <summary>
    ''' Adds a "{SundryCostTypeId}_SundryCost" column pair for each sundry cost type of the pool and
    ''' fills each row with that type's summed cost for its UniqueId. It must run before
    ''' sub-pooling, because GetPoolCostGroupings averages these columns.
    ''' </summary>
    Private Sub AddSundryCosts(ByVal poolData As DataTable, ByVal filterArgs As Torvovia.Core.FilterArguments)
        ' Adds a cost column for each sundry cost type of the pool
        Dim sundryCostTypeList As List(Of Integer) = (From cost As PaymentPoolSundryCostType
                                                      In Me.PaymentPool.PaymentPoolSundryCostTypes
                                                      Select cost.SundryCostTypeId).Distinct.ToList

        ' A pool with no sundry cost types gets no sundry columns and no query.
        If sundryCostTypeList.Count = 0 Then Return

        For Each param In filterArgs.FilterParameters
            param.TableName = "vw_PaymentPoolSundryCosts"
        Next

        Dim selectSql As String = "Select " & _uniqueId & $", {_paymentRunIdField} As PaymentRunId" & _additionalGrouping & ", SupplierId, ProductId, SundryCostTypeId, " &
                                  "SUM(Cost) As Cost FROM vw_PaymentPoolSundryCosts"
        Dim groupSql As String = " GROUP BY " & _paymentRunIdField & _additionalGrouping & ", SupplierId, ProductId, SundryCostTypeId"
        Dim whereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' Only the pool's own sundry types are fetched. The ids are integers, so they join
        ' directly into the IN list.
        whereStatement += $" AND SundryCostTypeId IN ({String.Join(",", sundryCostTypeList)})"
        Dim costData As DataTable
        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(
                Db, Nothing, filterArgs, selectSql, whereStatement, "", groupSql)

            command.CommandTimeout = 300
            costData = Torvovia.Core.Data.ExecuteDataTable(_sysArgs, Nothing, command)

        End Using

        Dim sourceRows As List(Of DataRow) = (From x In costData.AsEnumerable
                                                Where x.NzInt("PaymentRunId") = Me.PaymentPool.PaymentRunId
                                                Select x).ToList

        Dim columnName As String
        Dim columnNameAdj As String

        For Each sundryCostType As Integer In sundryCostTypeList
            columnName = $"{sundryCostType}_SundryCost"
            columnNameAdj = $"{sundryCostType}_SundryCostAdj"
            ' Columns are created for every listed type, so a type with no cost rows still has
            ' zero-valued columns for the pooling step to read.
            If Not poolData.Columns.Contains(columnName) Then
                poolData.Columns.Add(New DataColumn(columnName, GetType(Decimal)) With {.DefaultValue = 0})
                poolData.Columns.Add(New DataColumn(columnNameAdj, GetType(Decimal)) With {.DefaultValue = 0})

            End If
        Next

        For Each sundryCost As IGrouping(Of Integer, DataRow) In sourceRows.GroupBy(Function(g) g.NzInt("SundryCostTypeId"))
            columnName = $"{sundryCost.Key}_SundryCost"
            columnNameAdj = $"{sundryCost.Key}_SundryCostAdj"

            For Each poolRow As DataRow In poolData.Rows
                Dim uniqueId As String = poolRow.NzStr("UniqueId")
                Dim value As Decimal = (From x In sourceRows Where x.NzStr("UniqueId") = uniqueId AndAlso
                                                        x.NzInt("SundryCostTypeId") = sundryCost.Key
                                        Select x.NzDec("Cost")).Sum

                ' Assigned, not added, so each row gets exactly its summed cost for this type, or
                ' 0 if it has none.
                poolRow(columnName) = value
                poolRow(columnNameAdj) = poolRow(columnName)

            Next

        Next

    End Sub

    ''' <summary>
    ''' Fills the throughput column pair only when it already exists, which requires a pool cost of
    ''' that cost type in AddPoolCosts. The non-tipped step adds per-row costs first. The tipped
    ''' step then assigns an average-rate cost, so on the rows it reaches its value is the one that
    ''' remains.
    ''' </summary>
    Private Sub AddThroughputCosts(ByVal poolData As DataTable, ByVal filterArgs As Torvovia.Core.FilterArguments)
        Const THROUGHPUTTYPE As Integer = -3

        Dim columnName As String
        Dim columnNameAdj As String

        columnName = $"{THROUGHPUTTYPE}_Cost"
        columnNameAdj = $"{THROUGHPUTTYPE}_CostAdj"

        If (Not poolData.Columns.Contains(columnName)) OrElse (Not poolData.Columns.Contains(columnNameAdj)) Then
            Exit Sub
        End If

        AddThroughputCostsNonTipped(poolData, filterArgs, columnName, columnNameAdj)

        AddThroughputCostsTipped(poolData, filterArgs, columnName, columnNameAdj)

    End Sub

    ''' <summary>
    ''' Adds each UniqueId's summed quantity × rate from the packrun invoice throughput view,
    ''' restricted to the pool's payment run.
    ''' </summary>
    Private Sub AddThroughputCostsNonTipped(ByVal poolData As DataTable, ByVal filterArgs As Torvovia.Core.FilterArguments, costCol As String, costColAdj As String)

        For Each param In filterArgs.FilterParameters
            param.TableName = "vw_PackrunInvoiceThroughput"
        Next

        Dim whereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Dim selectSql As String = "Select " & _uniqueId & $", {_paymentRunIdField} As PaymentRunId" & _additionalGrouping & ", SupplierId, ProductId," &
                                  " SUM(Quantity * Rate) As Cost FROM  vw_PackrunInvoiceThroughput"
        Dim groupSql As String = " GROUP BY " & _paymentRunIdField & _additionalGrouping & ", SupplierId, ProductId"

        Dim costData As DataTable
        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(
                Db, Nothing, filterArgs, selectSql, whereStatement, "", groupSql)

            command.CommandTimeout = 300
            costData = Torvovia.Core.Data.ExecuteDataTable(_sysArgs, Nothing, command)

        End Using

        Dim sourceRows As List(Of DataRow) = (From x In costData.AsEnumerable
                                                Where x.NzInt("PaymentRunId") = Me.PaymentPool.PaymentRunId
                                                Select x).ToList

        For Each poolRow As DataRow In poolData.Rows
            Dim uniqueId As String = poolRow.NzStr("UniqueId")
            Dim value As Decimal = (From x In sourceRows Where x.NzStr("UniqueId") = uniqueId
                                    Select x.NzDec("Cost")).Sum

            poolRow(costCol) += value
            poolRow(costColAdj) = poolRow(costCol)


        Next

    End Sub

    Private Sub AddThroughputCostsTipped(ByVal poolData As DataTable, ByVal filterArgs As Torvovia.Core.FilterArguments, costCol As String, costColAdj As String)
        Dim groupColumn As String
        Dim costData As DataTable
        ' The tipped-pallet view is filtered without grade, customer and brand conditions,
        ' compared in lower case. The parameters are copied into new FilterArguments, so the
        ' caller's arguments stay unchanged.
        Dim excludedFilters As List(Of String) = {"gradeid", "customerid", "brandid"}.ToList
        Dim tippedFilterArgs As New Torvovia.Core.FilterArguments

        For Each param In filterArgs.FilterParameters
            If Not excludedFilters.Contains(param.FieldName.ToLower()) Then
                tippedFilterArgs.FilterParameters.Add(New Torvovia.Core.FilterParameter("vw_PackrunInvoiceThroughputTippedPallet", param.FieldName, param.DbType, param.FieldValue, param.ArithmeticOperator, param.ParameterName))
            End If
        Next

        Dim whereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(tippedFilterArgs)
        Dim selectSql As String = "Select " & _uniqueId & $", {_paymentRunIdField} As PaymentRunId" & _additionalGrouping & ", SupplierId, ProductId, ProduceId," &
                                  " SUM(Quantity * Rate) As Cost FROM vw_PackrunInvoiceThroughputTippedPallet"
        Dim groupSql As String = " GROUP BY " & _paymentRunIdField & _additionalGrouping & ", SupplierId, ProductId, ProduceId"

        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(
                Db, Nothing, tippedFilterArgs, selectSql, whereStatement, "", groupSql)

            command.CommandTimeout = 300
            costData = Torvovia.Core.Data.ExecuteDataTable(_sysArgs, Nothing, command)

        End Using

        ' Only interested in the rows for this payment run
        Dim tippedRows As List(Of DataRow) = (From x In costData.AsEnumerable
                                                Where x.NzInt("PaymentRunId") = Me.PaymentPool.PaymentRunId
                                                Select x).ToList

        ' The cost is shared per produce, or per packrun for Packrun-level pools. Tipped rows are
        ' matched to pool rows by that column, not by UniqueId.
        groupColumn = "ProduceId"
        ' At Packrun level the costs are shared within each packrun. Otherwise they are shared within
        ' each produce.
        If Me.PaymentPool.PaymentLevelId = PaymentLevel.PaymentLevelIndex.Packrun Then groupColumn = "PackrunId"

        ' Group by produce or packrun (so that all warehouse rows for the produce/packrun) are pooled together.
        For Each tipped As IGrouping(Of Integer, DataRow) In tippedRows.GroupBy(Function(r) r.NzInt(groupColumn))
            ' Get the cost for the group (produce or packrun)
            Dim costValue As Decimal = (From x In tipped Select x.NzDec("Cost")).Sum
            ' Create a joint average cost from the produce/packrun
            Dim poolRows As IEnumerable(Of DataRow) = (From dr As DataRow In poolData Where dr.NzStr(groupColumn) = tipped.Key)
            ' Example: a group cost of 90 over pool rows totalling 30 in quantity gives a rate of
            ' 3, so a row of 10 gets 30. Groups with no quantity are skipped and keep their
            ' earlier values.
            Dim totalQty As Decimal = (From dr In poolRows Select dr.NzDec("Quantity")).Sum
            If totalQty > 0 Then
                ' Use the average rate to calculate each row cost
                ' as of Version 2.0.37,  this was previously using units as this rate was in £ per unit
                Dim rate As Decimal = costValue / totalQty
                For Each row As DataRow In poolRows
                    row(costCol) = rate * row.NzDec("Quantity")
                    row(costColAdj) = row(costCol)
                Next
            End If

        Next

    End Sub

    ''' <summary>
    ''' When receipts carry transport cost, each supplier's receipted transport cost within the
    ''' run's dates is spread by weight over that supplier's pool rows. Example: 300 over 150 kg is
    ''' 2 per kg, so a 40 kg row gets 80. It runs after sub-pooling, so the values stay per row.
    ''' </summary>
    Private Sub AddInwardsFreightCosts(ByVal poolData As DataTable)
        ' Adds the transport cost to the pool

        Const FREIGHTCOSTTYPE As Integer = -4
        Dim columnName As String = $"{FREIGHTCOSTTYPE}_Cost"
        Dim columnNameAdj As String = $"{FREIGHTCOSTTYPE}_CostAdj"

        ' Exits unless the setting is on and a pool cost created this column pair.
        If Not Registry.AppReg(_sysArgs).TransportCostOnReceipt OrElse (Not poolData.Columns.Contains(columnName)) OrElse (Not poolData.Columns.Contains(columnNameAdj)) Then
            Exit Sub
        End If

        Dim receiptArgs As New InwardsReceipt.FilterArguments()
        receiptArgs.ReceiptedDateRangeSet(Me.PaymentPool.PaymentRun.StartDate, Me.PaymentPool.PaymentRun.EndDate)

        Dim whereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(receiptArgs)
        Dim selectSql As String = "SELECT SupplierId, SUM(TransportCost) AS TransportCost FROM dbo.InwardsReceipt"
        Dim groupSql As String = " GROUP BY SupplierId"

        Dim freightData As DataTable
        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(
                Db, Nothing, receiptArgs, selectSql, whereStatement, "", groupSql)

            freightData = Torvovia.Core.Data.ExecuteDataTable(_sysArgs, Nothing, command)

        End Using

        Dim sourceRows As List(Of DataRow) = freightData.AsEnumerable().ToList

        For Each supplierFreight As DataRow In sourceRows
            Dim supplierId As Integer = supplierFreight.NzInt("SupplierId")
            ' Matching is by supplier only. Rows in this pool are charged a supplier's whole
            ' receipted cost for the period, whatever product it came with.
            Dim supplierRows As IEnumerable(Of DataRow) = From x As DataRow In poolData Where x("SupplierId") = supplierId
            ' Find out how big the supplier pool is - So that the freight can be apportioned
            Dim totalKgs As Decimal = (From r In supplierRows Select r.NzDec("Kgs")).Sum
            If (supplierRows.Count <> 0) AndAlso (totalKgs <> 0) Then
                Dim kgsRate As Decimal = supplierFreight.NzDec("TransportCost") / totalKgs
                For Each supplierRow As DataRow In supplierRows
                    supplierRow(columnName) = supplierRow.NzDec("Kgs") * kgsRate
                    supplierRow(columnNameAdj) = supplierRow.NzDec("Kgs") * kgsRate
                Next
            End If

        Next

    End Sub

    ''' <summary>
    ''' Credits hireage handling-unit charges back to suppliers as negative amounts in the packaging
    ''' column pair. Each receipt line is spread by weight over the supplier's rows with that
    ''' handling unit, or over all the supplier's rows if none have it. Example: 60 over matching
    ''' rows of 20 and 10 kg is 2 per kg, so the rows get -40 and -20.
    ''' </summary>
    Private Sub AddHireageItemHURefundCosts(ByVal poolData As DataTable)
        ' the crate costs are associated with the supplier not the pallets! Weird.
        Const PACKAGINGCOSTTYPE As Integer = -5
        Dim columnName As String = $"{PACKAGINGCOSTTYPE}_Cost"
        Dim columnNameAdj As String = $"{PACKAGINGCOSTTYPE}_CostAdj"

        If (Not poolData.Columns.Contains(columnName)) OrElse (Not poolData.Columns.Contains(columnNameAdj)) Then
            Exit Sub
        End If

        Dim receiptArgs As New InwardsReceipt.FilterArguments()
        receiptArgs.ReceiptedDateRangeSet(Me.PaymentPool.PaymentRun.StartDate, Me.PaymentPool.PaymentRun.EndDate)
        Dim whereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(receiptArgs)
        ' Only receipt lines whose quantity × charge rate × hireage value is above zero are
        ' returned.
        whereStatement &= " and (ISNULL(InwardsReceiptHandlingUnitSummary.Quantity * PackagingMaterial.InvoiceChargeRate * PackagingMaterial.HireageItem, 0) > 0)"
        Dim selectSql As String = "SELECT InwardsReceipt.InwardsReceiptId, InwardsReceipt.SupplierId, ISNULL(InwardsReceiptHandlingUnitSummary.Quantity * PackagingMaterial.InvoiceChargeRate * PackagingMaterial.HireageItem, 0) AS PackagingCosts, " &
            "HandlingUnit.HandlingUnitId " &
            "FROM InwardsReceipt LEFT OUTER JOIN " &
            "HandlingUnit INNER JOIN " &
            "InwardsReceiptHandlingUnitSummary ON HandlingUnit.HandlingUnitId = InwardsReceiptHandlingUnitSummary.HandlingUnitId INNER JOIN " &
            "PackagingMaterial ON HandlingUnit.PackagingMaterialId = PackagingMaterial.PackagingMaterialId ON " &
            "InwardsReceipt.InwardsReceiptId = InwardsReceiptHandlingUnitSummary.InwardsReceiptId"
        Dim groupSql As String = ""

        Dim crateDr As DataTable
        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(
                Db, Nothing, receiptArgs, selectSql, whereStatement, "", groupSql)

            crateDr = Torvovia.Core.Data.ExecuteDataTable(_sysArgs, Nothing, command)

        End Using

        Dim sourceRows As List(Of DataRow) = crateDr.AsEnumerable().ToList

        For Each supplierPackagingRow As DataRow In sourceRows
            ' select only those rows for the supplier that haven't already had a hireage cost assigned  (i.e. if two types of HU hired from a supplier)
            Dim supplierId As Integer = supplierPackagingRow.NzInt("SupplierId")
            Dim handlingUnitId As Integer = supplierPackagingRow.NzInt("HandlingUnitId")
            Dim supplierRows As IEnumerable(Of DataRow) = From x As DataRow In poolData Where x("SupplierId") = supplierId
            ' Find out how many kgs the suplier has in the pool.
            Dim supplierKgsWithHireageItem As IEnumerable(Of DataRow) = From x As DataRow In supplierRows Where x("HandlingUnitId") = handlingUnitId
            Dim totalKgs As Decimal = (From r In supplierKgsWithHireageItem Select r.NzDec("Kgs")).Sum
            ' When none of the supplier's rows carry this handling unit, or they weigh nothing,
            ' the credit is spread over all the supplier's rows by weight instead.
            If (supplierKgsWithHireageItem.Count = 0 OrElse totalKgs = 0) Then
                ' no Kgs have the pallet associated with it
                Dim supplierKgs As Decimal = (From r In supplierRows Select r.NzDec("Kgs")).Sum
                If (supplierRows.Count <> 0) AndAlso (supplierKgs <> 0) Then
                    ' need to apportion back the costs over all the kgs in the pool with this supplier
                    Dim kgsRate As Decimal = supplierPackagingRow.NzDec("PackagingCosts") / supplierKgs
                    For Each supplierRow As DataRow In supplierRows
                        ' Added, not assigned, so several receipt lines for one supplier build up
                        ' on the same rows.
                        supplierRow(columnName) += (supplierRow.NzDec("Kgs") * kgsRate) * -1
                        supplierRow(columnNameAdj) += (supplierRow.NzDec("Kgs") * kgsRate) * -1

                    Next
                End If
            Else
                ' at least some of the supplier's kgs have the pallet associated with it. Let's apportion to those
                Dim kgsRate As Decimal = supplierPackagingRow.NzDec("PackagingCosts") / totalKgs
                For Each supplierRow As DataRow In supplierKgsWithHireageItem
                    supplierRow(columnName) += (supplierRow.NzDec("Kgs") * kgsRate) * -1
                    supplierRow(columnNameAdj) += (supplierRow.NzDec("Kgs") * kgsRate) * -1

                Next
            End If

        Next
    End Sub

    ''' <summary>
    ''' Credits hireage pallet charges back to suppliers as negative amounts in the packaging column
    ''' pair, spread by weight over all the supplier's rows. Unlike the handling-unit version, there
    ''' is no narrower match. It adds to whatever the handling-unit step left.
    ''' </summary>
    Private Sub AddHireageItemPTRefundCosts(ByVal poolData As DataTable)
        ' the crate costs are associated with the supplier not the pallets! Weird.
        Const PACKAGINGCOSTTYPE As Integer = -5
        Dim columnName As String = $"{PACKAGINGCOSTTYPE}_Cost"
        Dim columnNameAdj As String = $"{PACKAGINGCOSTTYPE}_CostAdj"

        If (Not poolData.Columns.Contains(columnName)) OrElse (Not poolData.Columns.Contains(columnNameAdj)) Then
            Exit Sub
        End If

        Dim palletArgs As New InwardsReceipt.FilterArguments()
        palletArgs.ReceiptedDateRangeSet(Me.PaymentPool.PaymentRun.StartDate, Me.PaymentPool.PaymentRun.EndDate)
        Dim whereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(palletArgs)
        whereStatement &= " and (ISNULL(InwardsReceiptPalletSummary.Quantity * PackagingMaterial_1.InvoiceChargeRate * PackagingMaterial_1.HireageItem, 0) > 0)"
        Dim selectSql As String = "SELECT InwardsReceipt.InwardsReceiptId, InwardsReceipt.SupplierId, ISNULL(InwardsReceiptPalletSummary.Quantity * PackagingMaterial_1.InvoiceChargeRate * PackagingMaterial_1.HireageItem, 0) AS PackagingCosts " &
            "FROM InwardsReceipt LEFT OUTER JOIN " &
            "PackagingMaterial AS PackagingMaterial_1 INNER JOIN " &
            "PalletType INNER JOIN " &
            "InwardsReceiptPalletSummary ON PalletType.PalletTypeID = InwardsReceiptPalletSummary.PalletTypeId ON " &
            "PackagingMaterial_1.PackagingMaterialId = PalletType.PackagingMaterialId ON " &
            "InwardsReceipt.InwardsReceiptId = InwardsReceiptPalletSummary.InwardsReceiptId"
        Dim groupSql As String = ""

        Dim palletDr As DataTable
        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(
                Db, Nothing, palletArgs, selectSql, whereStatement, "", groupSql)

            palletDr = Torvovia.Core.Data.ExecuteDataTable(_sysArgs, Nothing, command)

        End Using

        Dim sourceRows As List(Of DataRow) = palletDr.AsEnumerable().ToList

        For Each supplierPackagingRow As DataRow In sourceRows
            Dim supplierId As Integer = supplierPackagingRow.NzInt("SupplierId")
            Dim supplierRows As IEnumerable(Of DataRow) = From x As DataRow In poolData Where x("SupplierId") = supplierId
            Dim totalKgs As Decimal = (From r In supplierRows Select r.NzDec("Kgs")).Sum
            ' A supplier with no rows or no weight in this pool gets no credit, which keeps the
            ' division from dividing by zero.
            If (supplierRows.Count <> 0) AndAlso (totalKgs <> 0) Then
                Dim kgsRate As Decimal = supplierPackagingRow.NzDec("PackagingCosts") / totalKgs
                For Each supplierRow As DataRow In supplierRows
                    supplierRow(columnName) += (supplierRow.NzDec("Kgs") * kgsRate) * -1
                    supplierRow(columnNameAdj) += (supplierRow.NzDec("Kgs") * kgsRate) * -1
                Next
            End If

        Next
    End Sub

    ''' <summary>
    ''' Returns every cost setting of the current pool in one table, with NonPooledCost and
    ''' IsAcrossEntirePool flags derived from the cost mode. Handling-unit cost rows take their
    ''' NonPooledCost from their own column and always read as not across the entire pool.
    ''' _paymentPoolId must already be set.
    ''' </summary>
    Public Function FetchCostsForPaymentPool() As DataTable
        ' Gets the costs set against the payment pool to calculate non - pooled rows.

        Dim fetchArgs As New Torvovia.Core.FilterArguments
        fetchArgs.AddParameter("PaymentPoolId", _paymentPoolId)
        Dim whereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(fetchArgs)

        ' Mode 2 marks a non-pooled cost and mode 3 a cost shared across the entire pool. The pool
        ' filter is written inline into the first SELECT, before UNION ALL.
        Dim supplierSelectSql As String = "SELECT CostType.CostTypeId, CASE WHEN PaymentPoolCostModeID = 2 THEN 1 ELSE 0 END AS NonPooledCost, CASE WHEN PaymentPoolCostModeId = 3 THEN 1 ELSE 0 END AS IsAcrossEntirePool, PaymentPoolCost.SupplierId, PaymentPoolCost.ProductId, " &
                                    "0 AS HandlingUnitId, CostType.IsPackingCharge FROM PaymentPoolCost " &
                                    "INNER JOIN CostType ON PaymentPoolCost.CostTypeId = CostType.CostTypeId" & whereStatement & " UNION ALL " &
                                    "SELECT CostType.CostTypeId, PaymentPoolHandlingUnitCost.NonPooledCost, 0, 0, 0, PaymentPoolHandlingUnitCost.HandlingUnitId, CostType.IsPackingCharge FROM " &
                                    "PaymentPoolHandlingUnitCost INNER JOIN " &
                                    "CostType ON PaymentPoolHandlingUnitCost.CostTypeId = CostType.CostTypeId"

        Dim costTable As DataTable
        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(
                Db, Nothing, fetchArgs, supplierSelectSql, whereStatement, "", "")

            costTable = Torvovia.Core.Data.ExecuteDataTable(_sysArgs, Nothing, command)

        End Using

        Return costTable

    End Function

    ''' <summary>
    ''' Always builds the full pool filter first, because that call also runs InitSqlVariables. With
    ''' manual pool assignment, the filter is then cut down to the pool id alone.
    ''' </summary>
    Private Function CreateFilterArgs(ByVal paymentPoolId As Integer) As Torvovia.Core.FilterArguments

        Dim filterArgs As Torvovia.Core.FilterArguments = CreateFilterArgsInstance(paymentPoolId)
        If Registry.AppReg(_sysArgs).EnableManualPoolAssignment Then
            filterArgs.Clear()
            filterArgs.AddParameter("PaymentPoolId", paymentPoolId)
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Adds one parameter holding the attribute's id list under the attribute's field name. The
    ''' table name is left empty and is filled in by each fetch step.
    ''' </summary>
    Private Sub AddFilterArg(ByVal filterArgs As Torvovia.Core.FilterArguments, ByVal paymentPoolId As Integer, ByVal attribute As DorleZa.Interfaces.IPaymentPoolAttribute)

        Dim idsToMatch As List(Of Object) = attribute.GetAttributeIds(paymentPoolId)
        If idsToMatch.Count > 0 Then
            filterArgs.AddParameter("", attribute.AttributeIdFieldName, DbType.Int32, idsToMatch, "=")
        End If

    End Sub

    ''' <summary>
    ''' Sets the SQL fragments that every fetch uses. The run id field is chosen before _uniqueId is
    ''' built because _uniqueId embeds it. Example: run 12, supplier 34 and product 56 give the
    ''' UniqueId "12_34_56".
    ''' </summary>
    Private Sub InitSqlVariables(ByVal paymentPoolId As Integer)
        If _skipInitialisation Then
            Exit Sub
        End If
        ' Set before PaymentPool is read below, so the property loads this pool and the right
        ' payment level drives the UniqueId.
        _paymentPoolId = paymentPoolId

        Dim appReg As DorleZa.RegistryWrappers.AppRegistryWraper = Registry.AppReg(_sysArgs)

        If appReg.UseFruitPerPackForPaymentSize Then
            _productSizeFieldDesc = "FruitPerPack"
            _productSizeField = "FruitPerPack"
        End If


        If Not appReg.PaymentRunFromInwards Then
            _paymentRunIdField = "PackrunPaymentRunId"
            _paymentRunNumberField = "PackrunPaymentRunNumber"

        End If

        Select Case Me.PaymentPool.PaymentLevelId

            ' Supplier-module and packrun pools key rows on that id instead of the supplier. Their
            ' extra columns are also added to every GROUP BY through _additionalGrouping.
            Case PaymentLevel.PaymentLevelIndex.SupplierModule ' pool by supplier module
                _uniqueId = $"CAST({_paymentRunIdField} As varchar) + '_' + CAST(SupplierModuleId AS varchar) + '_' + CAST(ProductId AS varchar) AS UniqueId"
                _additionalGrouping = ", SupplierModuleId"

            Case PaymentLevel.PaymentLevelIndex.Packrun ' pool by packrun
                _uniqueId = $"CAST({_paymentRunIdField} As varchar) + '_' + CAST(PackrunId AS varchar) + '_' + CAST(ProductId AS varchar) AS UniqueId"
                _additionalGrouping = ", PackrunId, SupplierModuleId"

            ' Supplier-level pools leave _additionalGrouping unset. VB joins Nothing into strings
            ' as empty text, so the queries simply get no extra grouping.
            Case Else
                _uniqueId = $"CAST({_paymentRunIdField} AS varchar) + '_' + CAST(SupplierId AS varchar) + '_' + CAST(ProductId AS varchar) AS UniqueId"

        End Select


    End Sub

    ''' <summary>
    ''' Applies the report's own filter to a pool's rows in memory. GrowerPaymentApplicable becomes
    ''' an equality, PaymentRunId is ignored, and every other parameter must hold a List(Of Object)
    ''' of ids for an IN clause. The table is replaced through ByRef, and with no conditions every
    ''' row is kept.
    ''' </summary>
    Private Sub ApplyPoolProductFiltering(ByVal args As Torvovia.Core.FilterArguments, ByRef dataSource As DataTable)
        Dim filterStr As String = ""
        Dim filterList As New List(Of String)
        For Each param As Torvovia.Core.FilterParameter In args.FilterParameters
            If param.FieldName = "GrowerPaymentApplicable" Then
                filterList.Add($"(GrowerPaymentApplicable = {param.FieldValue})")
            ElseIf param.FieldName <> "PaymentRunId" Then
                Dim ids As List(Of Object) = CType(param.FieldValue, List(Of Object))
                filterList.Add($"({param.FieldName} IN ({String.Join(",", ids)}))")
            End If
        Next
        If filterList.Count > 0 Then
            filterStr = String.Join(" AND ", filterList)
        End If
        Dim dv As New DataView(dataSource)
        dv.RowFilter = filterStr
        dataSource = dv.ToTable
    End Sub

    ''' <summary>
    ''' Splits the rows into sub-pools and replaces values with sub-pool averages. The first pass
    ''' builds one grouping per pivot option, plus packrun for Packrun-level pools. The second pass
    ''' uses no groupings and treats the whole table as one pool. Groupings combine as a cross
    ''' product, so 2 regions × 3 grades give 6 sub-pools.
    ''' </summary>
    Private Sub CalculateSubPooling(ByRef poolData As DataTable, ByVal poolByEntirePool As Boolean)

        Dim subPoolData As List(Of DataRow) = (From row As DataRow In poolData Select row).ToList
        Dim subPoolIds As New List(Of SubPoolGrouping)

        If poolByEntirePool = False Then
            For Each pivotOption As PaymentPoolToPaymentPoolPivotOption In Me.PaymentPool.PaymentPoolToPaymentPoolPivotOptions
                Dim paramGroup As String = pivotOption.PaymentPoolPivotOption.GetPivotGridFieldName()

                If paramGroup = PaymentPoolPivotOption.PaymentPoolPivotOptionIndex.GrowingRegion.ToString Then
                    subPoolIds.Add(New SubPoolGrouping("GrowingRegionId",
                                                       (From row As DataRow In subPoolData Select row.NzInt("GrowingRegionId")).Distinct.ToList))
                ElseIf paramGroup = PaymentPoolPivotOption.PaymentPoolPivotOptionIndex.Variety.ToString Then
                    subPoolIds.Add(New SubPoolGrouping("VarietyId",
                                                       (From row As DataRow In subPoolData Select row.NzInt("VarietyId")).Distinct.ToList))
                ElseIf paramGroup = PaymentPoolPivotOption.PaymentPoolPivotOptionIndex.Grade.ToString Then
                    subPoolIds.Add(New SubPoolGrouping("GradeId",
                                                       (From row As DataRow In subPoolData Select row.NzInt("GradeId")).Distinct.ToList))
                ElseIf paramGroup = PaymentPoolPivotOption.PaymentPoolPivotOptionIndex.HandlingUnit.ToString Then
                    subPoolIds.Add(New SubPoolGrouping("HandlingUnitId",
                                                       (From row As DataRow In subPoolData Select row.NzInt("HandlingUnitId")).Distinct.ToList))
                ElseIf paramGroup = PaymentPoolPivotOption.PaymentPoolPivotOptionIndex.ProductSize.ToString Then
                    ' The size grouping follows _productSizeField, so it groups by FruitPerPack
                    ' when that setting is on.
                    subPoolIds.Add(New SubPoolGrouping(_productSizeField,
                                                       (From row As DataRow In subPoolData Select row.NzInt(_productSizeField)).Distinct.ToList))
                ElseIf paramGroup = PaymentPoolPivotOption.PaymentPoolPivotOptionIndex.ProductGroup.ToString Then
                    subPoolIds.Add(New SubPoolGrouping("ProductGroupId",
                                                       (From row As DataRow In subPoolData Select row.NzInt("ProductGroupId")).Distinct.ToList))

                ElseIf paramGroup = PaymentPoolPivotOption.PaymentPoolPivotOptionIndex.Packrun.ToString Then
                    subPoolIds.Add(New SubPoolGrouping("PackrunId",
                                                       (From row As DataRow In subPoolData Select row.NzInt("PackrunId")).Distinct.ToList))
                End If
            Next
            If Me.PaymentPool.PaymentLevelId = PaymentLevel.PaymentLevelIndex.Packrun Then
                subPoolIds.Add(New SubPoolGrouping("PackrunId",
                    (From row As DataRow In subPoolData Select row.NzInt("PackrunId")).Distinct.ToList))
            End If

        End If

        ' Every sub-pool reads from this snapshot and merges into the empty clone, so rows changed
        ' in one sub-pool never affect another's averages.
        _poolData = poolData.Copy
        _pooledData = _poolData.Clone

        If subPoolIds.Count = 0 Then
            ApplySubPooling("", poolByEntirePool)
        Else
            RecursiveSubPooling(subPoolIds.Count, subPoolIds, poolByEntirePool)
        End If

        ' Replaces the caller's table. Rows that fall into no sub-pool are not merged, so they are
        ' absent from the result.
        poolData = _pooledData

    End Sub

    ''' <summary>
    ''' Walks the groupings from last to first, adding one "Field = value" condition per level, and
    ''' applies pooling once every level has a value. Example: groupings [GradeId {1,2}, VarietyId
    ''' {5}] give "VarietyId = 5 AND GradeId = 1", then "VarietyId = 5 AND GradeId = 2".
    ''' </summary>
    Private Sub RecursiveSubPooling(ByVal loopCount As Integer, ByVal groupings As List(Of SubPoolGrouping), ByVal poolByEntirePool As Boolean, Optional ByVal where As String = "")

        loopCount -= 1
        For idCursor As Integer = 0 To groupings(loopCount).IdValues.Count - 1
            Dim idValue As Integer = groupings(loopCount).IdValues(idCursor)
            Dim addition As String = $"{groupings(loopCount).FieldName} = {idValue}"
            Dim whereStatement As String = IIf(where.Length > 0, $"{where} AND {addition}", addition)
            If loopCount = 0 Then
                ApplySubPooling(whereStatement, poolByEntirePool)
            Else
                RecursiveSubPooling(loopCount, groupings, poolByEntirePool, whereStatement)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Pools one sub-pool. Each column's average is multiplied back by the row's quantity, or by
    ''' its kgs in the entire-pool pass. Example: rows of 10 and 30 units with GrossSales 100 and
    ''' 500 average 15 per unit, so they become 150 and 450. The changed rows are then merged into
    ''' _pooledData.
    ''' </summary>
    Private Sub ApplySubPooling(ByVal whereClause As String, ByVal poolByEntirePool As Boolean)
        Dim dv As New DataView(_poolData)
        dv.RowFilter = whereClause
        Dim poolData As DataTable = dv.ToTable
        Dim subPoolRows As List(Of DataRow) = (From row As DataRow In poolData Select row).ToList
        ' Combinations with no rows, which the cross product can produce, are skipped.
        If subPoolRows.Count = 0 Then Exit Sub

        Dim pooledColumns As List(Of PooledColumn) = GetPooledColumns(subPoolRows, poolByEntirePool)

        For Each row As DataRow In subPoolRows
            Dim rowQty As Decimal = row.NzDec("Quantity")

            If poolByEntirePool Then
                rowQty = row.NzDec("Kgs")
            End If

            For Each column As PooledColumn In pooledColumns

                ' Packing charges and excluded supplier, product or handling-unit rows keep their
                ' own values for this column.
                If column.IsPackingCharge AndAlso (row.NzInt("PackingChargeApplicable") = 0) Then Continue For

                If (column.ExcludedSupplierIds.Count > 0) AndAlso column.ExcludedSupplierIds.Contains(row.NzInt("SupplierId")) Then Continue For

                If (column.ExcludedProductIds.Count > 0) AndAlso column.ExcludedProductIds.Contains(row.NzInt("ProductId")) Then Continue For

                If (column.ExcludedHandlingUnitIds.Count > 0) AndAlso column.ExcludedHandlingUnitIds.Contains(row.NzInt("HandlingUnitId")) Then Continue For

                Dim columnNameAdj As String = column.ColumnName & "Adj"
                ' Adj is averaged only while it still equals the base value, meaning no step has
                ' set it separately. This check must come before the base column is overwritten on
                ' the next lines.
                If poolData.Columns.Contains(columnNameAdj) AndAlso row.NzDec(column.ColumnName) = row.NzDec(columnNameAdj) Then
                    row(columnNameAdj) = rowQty * column.ColumnAverage
                End If
                If poolData.Columns.Contains(column.ColumnName) Then
                    row(column.ColumnName) = rowQty * column.ColumnAverage
                End If

            Next
        Next

        ' Having altered the pool's rows merge them into _pooledData
        _pooledData.Merge(poolData)

    End Sub

    ''' <summary>
    ''' Builds the columns to average for one sub-pool. The first pass averages GrossSales,
    ''' GrossTotal and non-entire-pool costs per unit of quantity. The second pass averages
    ''' entire-pool costs per kg. Non-pooled rows are left out of both the cost total and the
    ''' divisor, so they neither feed nor receive the average.
    ''' </summary>
    Private Function GetPooledColumns(ByVal subPoolData As List(Of DataRow), ByVal poolByEntirePool As Boolean) As List(Of PooledColumn)

        Dim pooledColumns As New List(Of PooledColumn)
        Dim subPoolQty As Decimal = (From row In subPoolData Select row.NzDec("Quantity")).Sum
        Dim subPoolSales As Decimal = (From row In subPoolData Select row.NzDec("GrossSales")).Sum
        Dim subPoolGrossTotal As Decimal = (From row In subPoolData Select row.NzDec("GrossTotal")).Sum

        Dim packChargeQty As Decimal = (From row In subPoolData Where row.NzInt("PackingChargeApplicable") = 1 Select row.NzDec("Quantity")).Sum
        Dim subPoolKgs As Decimal = (From row In subPoolData Select row.NzDec("Kgs")).Sum

        Dim columnAverageValue As Decimal

        ' This part of the report is only really applicable when the report is not run by entire pool (gives error)
        If (subPoolQty > 0) AndAlso (poolByEntirePool = False) Then
            pooledColumns.Add(New PooledColumn("GrossSales", subPoolSales / subPoolQty, False))
            pooledColumns.Add(New PooledColumn("GrossTotal", subPoolGrossTotal / subPoolQty, False))
        End If

        For Each costGrouping As PoolCostGrouping In GetPoolCostGroupings()

            Dim filter As New List(Of String)

            If costGrouping.NonPooledSupplierIds.Count > 0 Then
                filter.Add($"SupplierId NOT IN ({String.Join(",", costGrouping.NonPooledSupplierIds)})")
            End If
            If costGrouping.NonPooledProductIds.Count > 0 Then
                filter.Add($"ProductId NOT IN ({String.Join(",", costGrouping.NonPooledProductIds)})")
            End If
            If costGrouping.NonPooledHandlingUnitIds.Count > 0 Then
                filter.Add($"HandlingUnitId NOT IN ({String.Join(",", costGrouping.NonPooledHandlingUnitIds)})")
            End If

            ' With no exclusions the filter is empty and every row is kept. ApplySubPooling has
            ' already made sure the list is not empty before CopyToDataTable runs.
            Dim subRows As EnumerableRowCollection(Of DataRow) = New DataView(subPoolData.CopyToDataTable) With {.RowFilter = String.Join(" AND ", filter)}.ToTable.AsEnumerable

            Dim costValue As Decimal = (From row As DataRow In subRows Select row.NzDec(costGrouping.ColumnName)).Sum
            subPoolQty = (From row In subRows Select row.NzDec("Quantity")).Sum
            packChargeQty = (From row In subRows Where row.NzInt("PackingChargeApplicable") = 1 Select row.NzDec("Quantity")).Sum

            If costGrouping.IsPackagingCharge Then
                If packChargeQty = 0 Then
                    Continue For
                End If
                ' Packaging charges are averaged only over rows where packing charges apply.
                ' Example: a cost of 50 over 25 applicable units gives 2 per unit.
                columnAverageValue = costValue / packChargeQty
            Else
                ' A grouping with no quantity is skipped. This check also applies in the
                ' entire-pool pass, before the per-kg column below is considered.
                If subPoolQty = 0 Then
                    Continue For
                End If
                columnAverageValue = costValue / subPoolQty
            End If

            Dim pooledCostColumn As New PooledColumn(costGrouping.ColumnName, columnAverageValue,
                                                     costGrouping.IsPackagingCharge)

            pooledCostColumn.ExcludedSupplierIds = costGrouping.NonPooledSupplierIds
            pooledCostColumn.ExcludedProductIds = costGrouping.NonPooledProductIds
            pooledCostColumn.ExcludedHandlingUnitIds = costGrouping.NonPooledHandlingUnitIds

            If costGrouping.IsSharedAcrossPool = False Then
                If poolByEntirePool = False Then
                    pooledColumns.Add(pooledCostColumn)
                End If
            End If

            If costGrouping.IsSharedAcrossPool Then
                ' The entire-pool pass divides the cost by the whole table's kgs, and
                ' ApplySubPooling multiplies it back by each row's kgs. Example: 400 over 200 kg
                ' gives 2 per kg.
                If poolByEntirePool AndAlso (subPoolKgs <> 0) Then
                    pooledColumns.Add(New PooledColumn(costGrouping.ColumnName, costValue / subPoolKgs, False))
                End If
            End If
        Next


        Return pooledColumns

    End Function

    ''' <summary>
    ''' Builds the cost groupings once and caches them. Pool cost rows are grouped by cost type and
    ''' entire-pool flag, the first row of each group supplies the packing-charge flag, and positive
    ''' ids from non-pooled rows become the exclusion lists. Each sundry cost type of the pool is
    ''' then added as a per-unit grouping with no exclusions.
    ''' </summary>
    Private Function GetPoolCostGroupings() As List(Of PoolCostGrouping)
        If _poolCostGroupings Is Nothing Then
            _poolCostGroupings = New List(Of PoolCostGrouping)
            ' Need to fetch all payment pool costs as need to do non-pooling
            Dim costRows As List(Of DataRow) = FetchCostsForPaymentPool().AsEnumerable.ToList

            ' Does a distinct on the sql rows that come back, by cost type and entire pool flag
            For Each costItem In costRows.GroupBy(Function(row) New With {Key .costType = row.NzInt("CostTypeId"), Key .entirePool = CBool(row("IsAcrossEntirePool"))})

                ' Grouping on an anonymous type with Key fields groups by value, so rows with the
                ' same cost type and flag fall into one grouping.
                Dim costGrouping As New PoolCostGrouping(costItem.Key.costType, CBool(costItem(0)("IsPackingCharge")), costItem.Key.entirePool)

                Dim nonPooledColumns As List(Of DataRow) = (From nonPooledCol In costItem
                                                           Where CBool(nonPooledCol("NonPooledCost"))).ToList

                ' Only ids above zero are kept, because zero means the cost row did not name that
                ' field.
                costGrouping.NonPooledSupplierIds = (From nonPooledCol In nonPooledColumns
                                               Where nonPooledCol.NzInt("SupplierId") > 0
                                               Select nonPooledCol.NzInt("SupplierId")).Distinct.ToList
                costGrouping.NonPooledProductIds = (From nonPooledCol In nonPooledColumns
                            Where nonPooledCol.NzInt("ProductId") > 0
                            Select nonPooledCol.NzInt("ProductId")).Distinct.ToList
                costGrouping.NonPooledHandlingUnitIds = (From nonPooledCol In nonPooledColumns
                            Where nonPooledCol.NzInt("HandlingUnitId") > 0
                            Select nonPooledCol.NzInt("HandlingUnitId")).Distinct.ToList

                _poolCostGroupings.Add(costGrouping)

            Next

            For Each sundryCost As PaymentPoolSundryCostType In Me.PaymentPool.PaymentPoolSundryCostTypes
                Dim costGrouping As New PoolCostGrouping(sundryCost.SundryCostTypeId, False, False)
                ' Points the grouping at the sundry column created by AddSundryCosts instead of a
                ' cost column.
                costGrouping.ColumnName = $"{sundryCost.SundryCostTypeId}_SundryCost"
                _poolCostGroupings.Add(costGrouping)
            Next

        End If

        Return _poolCostGroupings
    End Function

    ''' <summary>
    ''' Removes from the list the rows a non-pooled supplier/product cost applies to. It matches on
    ''' both ids when both are set, on either one when only that one is set, and does nothing when
    ''' neither is set. Exceptions are swallowed.
    ''' </summary>
    Private Sub RemoveNonPooledRow(ByVal subPoolData As List(Of DataRow), ByVal nonPooledCost As PaymentPoolCost)
        Try
            Dim removeList As List(Of DataRow) = Nothing
            Dim supplierId As Integer = nonPooledCost.SupplierId
            Dim productId As Integer = nonPooledCost.ProductId
            If (supplierId > 0) AndAlso (productId > 0) Then
                removeList = (From row In subPoolData Where (row.NzInt("SupplierId") = supplierId) AndAlso
                                  (row.NzInt("ProductId") = productId)).ToList
            ElseIf supplierId > 0 Then
                removeList = (From row In subPoolData Where (row.NzInt("SupplierId") = supplierId)).ToList
            ElseIf productId > 0 Then
                removeList = (From row In subPoolData Where (row.NzInt("ProductId") = productId)).ToList
            End If
            If removeList Is Nothing Then Exit Sub
            For Each row In removeList
                subPoolData.Remove(row)
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Removes the rows of the cost's handling unit from the list. It does nothing when the id is
    ''' not positive, and exceptions are swallowed.
    ''' </summary>
    Private Sub RemoveNonPooledRow(ByVal subPoolData As List(Of DataRow), ByVal nonPooledCost As PaymentPoolHandlingUnitCost)
        Try
            Dim removeList As List(Of DataRow) = Nothing
            Dim handlingUnitId As Integer = nonPooledCost.HandlingUnitId
            If (handlingUnitId > 0) Then
                removeList = (From row In subPoolData Where (row.NzInt("HandlingUnitId") = handlingUnitId)).ToList
            End If
            If removeList Is Nothing Then Exit Sub
            For Each row In removeList
                subPoolData.Remove(row)
            Next
        Catch ex As Exception

        End Try
    End Sub

End Class
