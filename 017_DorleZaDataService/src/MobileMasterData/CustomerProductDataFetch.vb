' Builds the mobile customer-product list for customers with mobile orders enabled, from two
' sources. One is explicit CustomerMobileProduct rows. The other is products matched by each
' customer's CustomerMobileProductAttribute filters. FetchCustomerProducts merges both into one
' DataTable, adds a Price column from the pricing periods active now, and turns the rows into
' models. The caller can pass the hash from an earlier result; when nothing has changed, an empty
' model comes back instead of the full list.
Imports DorleZa.Interfaces
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.Data

Namespace MobileMasterData
    Public Class CustomerProductDataFetch

        Private _sysArgs As ISystemArguments
        Private _dbTrans As DbTransaction
        ''' <summary>
        ''' Hash from the caller's earlier result; when it is Nothing or empty, the full list is
        ''' always returned.
        ''' </summary>
        Private _hash as string

        Public Sub New(sysArgs As ISystemArguments, Optional dbTrans As DbTransaction = Nothing, Optional hash as string = "")
            _sysArgs = sysArgs
            _dbTrans = dbTrans
            _hash = hash
        End Sub

        Public Function FetchCustomerProducts() As MobileCustomerProductListModel
            Dim dtCustomerProducts As New DataTable

            Dim customerProductSql =
                "
                SELECT DISTINCT
                    CustomerMobileProduct.CustomerId,
                    CustomerMobileProduct.ProductId,
                    CAST(1 AS BIT) AS ShowInQuickSearch,
                    CustomerMobileProduct.SortOrder
                FROM
                    CustomerMobileProduct
                INNER JOIN Customer ON Customer.CustomerId = CustomerMobileProduct.CustomerId
            "

            Dim custProductFilter As New CustomerMobileProduct.FilterArguments
            ' Keeps only rows whose ProductId is above zero.
            custProductFilter.ProductId(">") = 0

            Dim customerFilter As New Customer.FilterArguments
            customerFilter.EnableMobileOrders("=") = True
            ' Adds the Customer filter parameters to the same argument set, so the generated WHERE
            ' clause can also test the joined Customer table's EnableMobileOrders.
            custProductFilter.FilterParameters.AddRange(customerFilter.FilterParameters)

            Using cmd As DbCommand = Data.CreateCommand(_sysArgs, _dbTrans, custProductFilter, customerProductSql,
                                                        CreateWhereFromArrayList(custProductFilter), String.Empty, String.Empty)
                dtCustomerProducts = ExecuteDataTable(_sysArgs, _dbTrans, cmd)
            End Using

            ' Adds the attribute-derived rows after the explicit ones; these carry
            ' ShowInQuickSearch False and no SortOrder.
            dtCustomerProducts.Merge(FetchCustomerProductsByAttributes())

            ' Pricing is attached after the merge, so rows from both sources get a Price.
            AddPricingInfo(dtCustomerProducts)

            Return ParseCustomerProducts(dtCustomerProducts)
        End Function

        Private Function ParseCustomerProducts(dt As DataTable) As MobileCustomerProductListModel
            Dim ModelList as new list(Of MobileCustomerProductModel)
            For Each row As DataRow In dt.Rows
                ModelList.Add(New MobileCustomerProductModel With {
                                .CustomerId = row.NzInt("CustomerId"),
                                .ProductId = row.NzInt("ProductId"),
                                .ShowInQuickSearch = row.Nz(Of Boolean)("ShowInQuickSearch", False),
                                .Price = row.NzDec("Price"),
                                .SortOrder = row.NzInt("SortOrder")
                            })
            Next

            ' The hash is taken over the parsed models, including Price, so a price change alone
            ' also yields a new hash.
            Dim hash as string =  ObjectHashCalculator.GetHashString(ModelList)
            ' When the hash matches, an empty model with no Hash and no list is returned, telling
            ' the caller its copy is current. For example, passing back the hash from the last
            ' call when nothing has changed gives this empty result.
            if _hash IsNot Nothing AndAlso _hash.Length > 0 AndAlso _hash = hash then
                Return New MobileCustomerProductListModel()
            Else
                Return New MobileCustomerProductListModel With {
                            .Hash = hash,
                            .MobileCustomerProductModels = ModelList
                        }
            End If

        End Function

        Private Function FetchCustomerProductsByAttributes() As DataTable
            Dim dtByAttribs As New DataTable

            Dim dtCustomerProductAttributes As DataTable = FetchCustomerProductAttributes()

            ' A Nothing attribute table is skipped, and the method returns an empty table with no
            ' columns.
            If Not dtCustomerProductAttributes Is Nothing Then
                For Each drAttrib As DataRow In dtCustomerProductAttributes.Rows
                    Dim productFilterArgs As IFilterArguments = BuildProductArguments(drAttrib)
                    Dim dtProductsByAttrib As DataTable =
                            New Product(_sysArgs, _dbTrans).FetchListWithProperties(productFilterArgs)

                    Dim customerId As integer = drAttrib.NzInt("CustomerID")
                    ' Each product table is tagged with the attribute row's customer before
                    ' merging, so rows from different customers stay apart.
                    dtProductsByAttrib.AddColumn("CustomerId", customerId)
                    dtProductsByAttrib.AddColumn("ShowInQuickSearch", false)
                    dtByAttribs.Merge(dtProductsByAttrib)
                Next
            End If

            ' Clone copies only the schema. Rows are then rebuilt one per distinct (CustomerId,
            ' ProductId), and other product columns stay empty. For example, two attribute rows
            ' for customer 5 that both match product 10 produce one row.
            Dim dtCustomerProducts As DataTable = dtByAttribs.Clone()

            For Each customerProduct In dtByAttribs.AsEnumerable().GroupBy(Function(dr) New With {Key .CustomerId = dr.NzInt("CustomerId"), Key .ProductId = dr.NzInt("ProductId")})
                dim drNew As DataRow = dtCustomerProducts.NewRow
                drNew("ProductId") = customerProduct.Key.ProductId
                drNew("CustomerId") = customerProduct.Key.CustomerId
                drNew("ShowInQuickSearch") = false
                dtCustomerProducts.Rows.Add(drNew)
            Next

            Return dtCustomerProducts
        End Function


        Private Function FetchCustomerProductAttributes() As DataTable
            Dim custProductAttributesFilter As New CustomerMobileProductAttribute.FilterArguments

            Dim customerFilter As New Customer.FilterArguments
            customerFilter.EnableMobileOrders("=") = True
            ' Adds the Customer filter, so only attribute rows of customers with
            ' EnableMobileOrders True are read through the join.
            custProductAttributesFilter.MergeFilterArgs(customerFilter)

            Dim custProductAttributeSQL As String =
                "
                    SELECT CustomerMobileProductAttribute.* FROM CustomerMobileProductAttribute
                    INNER JOIN Customer ON CustomerMobileProductAttribute.CustomerId = Customer.CustomerId
                "

            Dim dt As DataTable

            Using dbCmd As DbCommand = Data.CreateCommand(_sysArgs, _dbTrans, custProductAttributesFilter,
                                                          custProductAttributeSQL,
                                                          CreateWhereFromArrayList(custProductAttributesFilter), String.Empty, String.Empty)
                dt = Data.ExecuteDataTable(_sysArgs, _dbTrans, dbCmd)

            End Using
            Return dt
        End Function

        ''' <summary>
        ''' Turns one attribute row into a product filter. Each non-empty id list becomes an "="
        ''' condition on that product property, and an empty list adds no condition for that
        ''' property.
        ''' </summary>
        Private Function BuildProductArguments(row As DataRow) As IFilterArguments
            Dim productFilterArgs As New Product.FilterArguments
            ' Starts from an empty filter, so only the attribute's own lists restrict the
            ' products.
            productFilterArgs.Clear()
            Dim productAttribute As New CustomerMobileProductAttribute(_sysArgs, _dbTrans)
            productAttribute.PopulatePropertiesFromDataRow(row)
            With productAttribute
                If .ProduceIds.Count > 0 Then productFilterArgs.ProduceIds("=") = AsListOfInt(.ProduceIds)
                If .VarietyIds.Count > 0 Then productFilterArgs.VarietyIds("=") = AsListOfInt(.VarietyIds)
                If .ProductColourIds.Count > 0 Then _
                    productFilterArgs.ProductColourIds("=") = AsListOfInt(.ProductColourIds)
                If .GradeIds.Count > 0 Then productFilterArgs.GradeIds("=") = AsListOfInt(.GradeIds)
                If .ProductSizeIds.Count > 0 Then productFilterArgs.ProductSizeIds("=") = AsListOfInt(.ProductSizeIds)
                If .HandlingUnitIds.Count > 0 Then _
                    productFilterArgs.HandlingUnitIds("=") = AsListOfInt(.HandlingUnitIds)
                If .PackTypeIds.Count > 0 Then productFilterArgs.PackTypeIds("=") = AsListOfInt(.PackTypeIds)
                If .BrandIDs.Count > 0 Then productFilterArgs.BrandIds("=") = AsListOfInt(.BrandIDs)
                If .ItemBrandIds.Count > 0 Then _
                    productFilterArgs.ItemBrandIds("=") = AsListOfInt(.ItemBrandIds)
                If .FruitLabelIds.Count > 0 Then _
                    productFilterArgs.FruitLabelIds("=") = AsListOfInt(.FruitLabelIds)
            End With
            Return productFilterArgs
        End Function

        Private Sub AddPricingInfo(ByRef table As DataTable)
            Dim dtPricing = FetchCustomerProductPricing()

            Dim columns() As String = {"CustomerId", "ProductId"}
            ' Indexes the pricing rows by their (CustomerId, ProductId) group key, so each table
            ' row needs only one lookup instead of a scan.
            Dim priceLookup = dtPricing.AsEnumerable.ToLookup(Function(dr) DorleZa.BusinessObjects.Util.GroupData(dr, columns))
            'Add empty price column
            table.AddColumn("Price", 0D)
            For Each dr As DataRow In table.Rows()
                ' When a pair has several prices, for example from overlapping current periods,
                ' the first one in the lookup is used.
                Dim prices = priceLookup(DorleZa.BusinessObjects.Util.GroupData(dr, columns)).FirstOrDefault
                ' Rows without a matching price keep the value the Price column was added with.
                If Not prices Is Nothing Then
                    dr("Price") = prices.NzDec("Price")
                End If
            Next
        End Sub
        Public Function FetchCustomerProductPricing() As DataTable
            Dim currentPeriods = FetchCurrentPricingPeriods()
            Dim pricingDataTable As New DataTable()

            ' Period ids are queried in groups of 500 to keep each id list in the filter bounded,
            ' and each group's results are appended into one table.
            For Each batch In currentPeriods.InBatches(500)
                Dim pricingArgs As New CustomerProductPricing.FilterArguments
                pricingArgs.CustomerPricingPeriodIds("=") = batch.ToList
                ' Only these three columns are fetched, which are all that AddPricingInfo reads.
                Dim columns() As String = {"CustomerId", "ProductId", "Price"}
                Dim batchDt = New CustomerProductPricing(_sysArgs, _dbTrans) _
                    .FetchListWithProperties(CType(pricingArgs, IFilterArguments), columns)

                pricingDataTable.Merge(batchDt)
            Next
            Return pricingDataTable
        End Function

        ''' <summary>
        ''' A period counts as current when it has started by now and has not yet ended. The end
        ''' date is exclusive, so a period ending exactly now is left out.
        ''' </summary>
        Public Function FetchCurrentPricingPeriods() As List(Of Integer)
            Dim periodArgs = New CustomerPricingPeriod.FilterArguments
            With periodArgs
                ' The start and end dates are checked against the server's local time.
                .StartDate("<=") = Date.Now
                .EndDate(">") = Date.Now
            End With
            Dim dt As DataTable = New CustomerPricingPeriod(_sysArgs, _dbTrans) _
                .FetchListWithProperties(CType(periodArgs, IFilterArguments))

            ' Distinct removes repeated period ids before they are split into pricing batches.
            Return dt.AsEnumerable.Select(Function(dr) dr.NzInt("CustomerPricingPeriodId")).Distinct.ToList
        End Function

        Private Function AsListOfInt(l As List(Of Object)) As List(Of Integer)
            ' CInt throws for an element that cannot be converted to Integer, so one bad id fails
            ' the whole filter build.
            Return l.ConvertAll(Of Integer)(Function(x) CInt(x))
        End Function
    End Class

End Namespace
