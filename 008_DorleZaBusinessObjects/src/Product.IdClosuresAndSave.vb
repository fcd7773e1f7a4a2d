' Product builds lists of product ids for order allocation and also runs the record lifecycle of
' its business object. For the closures, the list-taking methods (all except
' GetOrderProductIdClosure) walk the given allocation products. For each one, a private
' per-product overload returns the ids of products sharing a chosen set of attributes: size,
' variety, weight, external code or customer group. The product's own id is then added and the
' combined list is de-duplicated. AddNew and Clone prepare mDataRow; OpenRecord and RecordExists
' build Id or code filters. SaveRecord either hands the object to the remote provider or
' validates, writes, audits and broadcasts locally, and only a successful local save clears
' mbIsNew.
#Region " Imports "

Imports DorleZa.BusinessObjects.Helper
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel.DataAnnotations

#End Region

Partial Public Class Product
    Inherits BaseBusinessClass
    Implements IAllocationProduct, IFileImportObjectValidator

#Region " Properties "

    ''' <summary>
    ''' Get the set of products specified by the product plus related compatible products
    ''' </summary>
    ''' <param name="product"></param>
    ''' <returns>list of product ids spec</returns>
    Public Function GetOrderProductIdClosure(product As Product) As IEnumerable(Of Integer)
        ' When order size matching is enabled in the application registry, the size-matching
        ' overload for this single product supplies the closure, using the registry's weight and
        ' grade-exclusion settings. Otherwise the ProductToOrderProduct cross-reference supplies
        ' it. The registry is read inside the current transaction.
        Dim pPropertiesCache = Registry.AppReg(mSysArgs, mDbTransaction)
        If pPropertiesCache.EnableOrderSizeMatching Then
            Return GetOrderSizeMatchingProductIdClosure(product, pPropertiesCache.DespatchProductByWeight, pPropertiesCache.OrderlineMatchingExclGrade)
        End If

        ' Wraps the single id in a list so the list overload performs the cross-reference lookup.
        Return GetOrderProductIdClosure((New Integer() {product.ID}).ToList())
    End Function

    ''' <summary>
    ''' Get the set of products specified by the productIds plus related compatible products
    ''' </summary>
    ''' <param name="productIds"></param>
    ''' <returns>list of product ids spec</returns>
    Public Function GetOrderProductIdClosure(productIds As List(Of Integer)) As IList(Of Integer)
        Dim products = New ProductToOrderProduct(mSysArgs)
        Dim filterArgs As New ProductToOrderProduct.FilterArguments
        ' Fetches every ProductToOrderProduct row whose OrderProductId equals one of the given
        ' ids; each row's ProductId is treated as a compatible product.
        filterArgs.SetFilter("[dbo].[ProductToOrderProduct]", "OrderProductId", DbType.Int32, productIds, "=")
        Dim fetchedProducts = CType(products.FetchList(filterArgs), DataTable).AsEnumerable()

        Dim associatedProducts As IList(Of Integer) = fetchedProducts.Select(Function(dr) CInt(dr("ProductId"))).ToList

        ' Union keeps the requested ids first and drops repeats, so productIds {5, 7} with
        ' associated ids {7, 9, 9} give {5, 7, 9}.
        Return productIds.Union(associatedProducts).Distinct.ToList
    End Function

    Public Function GetOrderSizeMatchingProductIdClosure(productsToMatch As IEnumerable(Of IAllocationProduct),
                                                         despatchProductByWeight As Boolean,
                                                         exclGradeAttribute As Boolean
                                                         ) As IEnumerable(Of Integer)
        ' Each product contributes its matches followed by its own id, so it is in the result even
        ' when the filter finds nothing for it. Example: A (ID 3) matching {3, 8} and B (ID 4)
        ' matching {8} build {3, 8, 3, 8, 4}, which Distinct reduces to {3, 8, 4}. An empty input
        ' gives an empty list.
        Dim pProductIds As New List(Of Integer)
        For Each pProduct In productsToMatch
            pProductIds.AddRange(GetOrderSizeMatchingProductIdClosure(pProduct, despatchProductByWeight, exclGradeAttribute))
            pProductIds.Add(pProduct.ID)
        Next

        Return pProductIds.Distinct.ToList()
    End Function

    Public Function GetOrderVarietyMatchingProductIdClosure(productsToMatch As IEnumerable(Of IAllocationProduct),
                                                            despatchProductByWeight As Boolean
                                                            ) As IEnumerable(Of Integer)
        ' Same accumulate-then-deduplicate pattern as the size closure, but each product is
        ' matched on order variety instead of order size.
        Dim matchedProductIds As New List(Of Integer)
        For Each pProduct In productsToMatch
            matchedProductIds.AddRange(GetOrderVarietyMatchingProductIdClosure(pProduct, despatchProductByWeight))
            matchedProductIds.Add(pProduct.ID)
        Next

        Return matchedProductIds.Distinct.ToList()
    End Function

    ''' <summary>
    ''' returns the list of productids that match the external product code of the specified list of allocation product
    ''' </summary>
    ''' <param name="productsToMatch"></param>
    ''' <param name="despatchProductByWeight"></param>
    ''' <returns></returns>
    Public Function GetOrderExternalCodeMatchingProductIdClosure(productsToMatch As List(Of IAllocationProduct), despatchProductByWeight As Boolean) As IEnumerable(Of Integer)
        ' The product's own id is added even when it has no external code and the per-product
        ' lookup therefore returns nothing.
        Dim matchedProductIds As New List(Of Integer)

        For Each pProduct In productsToMatch
            matchedProductIds.AddRange(GetOrderExternalCodeMatchingProductIdClosure(pProduct, despatchProductByWeight))
            matchedProductIds.Add(pProduct.ID)
        Next

        Return matchedProductIds.Distinct.ToList()
    End Function

    ''' <summary>
    ''' returns the list of productids that match the customer group of the specified list of allocation product
    ''' </summary>
    ''' <param name="productsToMatch"></param>
    ''' <param name="despatchProductByWeight"></param>
    ''' <param name="custGroupId"></param>
    ''' <returns></returns>
    Public Function GetOrderCustGroupMatchingProductIdClosure(productsToMatch As List(Of IAllocationProduct), despatchProductByWeight As Boolean, custGroupId As Integer) As IEnumerable(Of Integer)
        ' Per-product matches come from the customer group's product definition, and the same
        ' custGroupId is used for every product in the list.
        Dim matchedProductIds As New List(Of Integer)

        For Each pProduct In productsToMatch
            matchedProductIds.AddRange(GetOrderCustGroupProductIdClosure(pProduct, despatchProductByWeight, custGroupId))
            matchedProductIds.Add(pProduct.ID)
        Next

        Return matchedProductIds.Distinct.ToList()
    End Function

    Public Function GetOrderProductWeightProductIdClosure(productsToMatch As IEnumerable(Of IAllocationProduct)
                                                          ) As IEnumerable(Of Integer)
        ' Same pattern again, using the strict attribute-and-weight match for every product.
        Dim pProductIds As New List(Of Integer)
        For Each pProduct In productsToMatch
            pProductIds.AddRange(GetOrderProductWeightProductIdClosure(pProduct))
            pProductIds.Add(pProduct.ID)
        Next

        Return pProductIds.Distinct.ToList()
    End Function

    Private Function GetOrderProductWeightProductIdClosure(productToMatch As IAllocationProduct
                                                           ) As IEnumerable(Of Integer)
        ' Filters on variety, grade, handling unit, pack type, colour, brand, product size, group
        ' and weight together. Unlike the other per-product matches, weight is always part of this
        ' filter, not only when despatching by weight.
        Dim filterArgs As New Product.FilterArguments
        filterArgs.VarietyId = productToMatch.VarietyId
        filterArgs.GradeId = productToMatch.GradeId
        filterArgs.HandlingUnitId = productToMatch.HandlingUnitId
        filterArgs.PackTypeId = productToMatch.PackTypeId
        filterArgs.ProductColourId = productToMatch.ProductColourId
        filterArgs.BrandId = productToMatch.BrandId
        filterArgs.ProductSizeId = productToMatch.ProductSizeId
        filterArgs.ProductGroupId = productToMatch.ProductGroupId
        filterArgs.Weight = productToMatch.Weight
        ' Rows come from this object's ListAsDataTable, and only the ProductId column is read from
        ' each.
        Dim fetchedProductIds = ListAsDataTable(filterArgs).AsEnumerable()

        Return fetchedProductIds.Select(Function(dr) CInt(dr("ProductId"))).ToList
    End Function


    Private Function GetOrderSizeMatchingProductIdClosure(productToMatch As IAllocationProduct,
                                                          despatchProductByWeight As Boolean,
                                                          exclGradeAttribute As Boolean
                                                          ) As IEnumerable(Of Integer)
        ' Size matching compares OrderSizeId rather than ProductSizeId and does not copy brand.
        ' Products of different brands or product sizes that share an order size can therefore
        ' come back together.
        Dim filterArgs As New Product.FilterArguments
        filterArgs.VarietyId = productToMatch.VarietyId
        ' With grade excluded, GradeId keeps its FilterArguments default and is not copied from
        ' the product.
        If Not exclGradeAttribute Then filterArgs.GradeId = productToMatch.GradeId
        filterArgs.HandlingUnitId = productToMatch.HandlingUnitId
        filterArgs.PackTypeId = productToMatch.PackTypeId
        filterArgs.ProductColourId = productToMatch.ProductColourId
        filterArgs.OrderSizeId = productToMatch.OrderSizeId
        ' An OrderSizeId of -1 on the product is sent to the filter as -2; every other value is
        ' used as it stands.
        If productToMatch.OrderSizeId = -1 Then filterArgs.OrderSizeId = -2
        filterArgs.ProductGroupId = productToMatch.ProductGroupId

        ' Weight is copied into the filter only when despatching by weight.
        If despatchProductByWeight Then
            filterArgs.Weight = productToMatch.Weight
        End If
        Dim fetchedProductIds = ListAsDataTable(filterArgs).AsEnumerable()

        Return fetchedProductIds.Select(Function(dr) CInt(dr("ProductId"))).ToList
    End Function

    Private Function GetOrderVarietyMatchingProductIdClosure(productToMatch As IAllocationProduct,
                                                             despatchProductByWeight As Boolean
                                                             ) As IEnumerable(Of Integer)
        ' Variety matching leaves VarietyId out and compares OrderVarietyId, while keeping brand
        ' and product size. Different varieties that share an order variety are grouped this way.
        Dim filterArgs As New Product.FilterArguments
        filterArgs.GradeId = productToMatch.GradeId
        filterArgs.HandlingUnitId = productToMatch.HandlingUnitId
        filterArgs.PackTypeId = productToMatch.PackTypeId
        filterArgs.ProductColourId = productToMatch.ProductColourId
        filterArgs.BrandId = productToMatch.BrandId
        filterArgs.ProductSizeId = productToMatch.ProductSizeId
        filterArgs.OrderVarietyId = productToMatch.OrderVarietyId
        ' As in size matching, -1 is sent to the filter as -2.
        If productToMatch.OrderVarietyId = -1 Then filterArgs.OrderVarietyId = -2
        filterArgs.ProductGroupId = productToMatch.ProductGroupId

        If despatchProductByWeight Then
            filterArgs.Weight = productToMatch.Weight
        End If
        Dim fetchedProductIds = ListAsDataTable(filterArgs).AsEnumerable()

        Return fetchedProductIds.Select(Function(dr) CInt(dr("ProductId"))).ToList
    End Function

    ''' <summary>
    ''' returns the list of productids whose external product code matches the product specified
    ''' </summary>
    ''' <param name="productToMatch"></param>
    ''' <param name="despatchProductByWeight"></param>
    ''' <returns></returns>
    Private Function GetOrderExternalCodeMatchingProductIdClosure(productToMatch As IAllocationProduct, despatchProductByWeight As Boolean) As IEnumerable(Of Integer)
        ' Returns an empty list when the product has no external code. Otherwise it unions two
        ' sets: products whose own ExternalProductCode equals the code, and products mapped to
        ' that code in ProductExternalMapping. Both queries add the weight condition only when
        ' despatching by weight.
        Dim filterArgs As New Product.FilterArguments
        If despatchProductByWeight Then filterArgs.Weight = productToMatch.Weight
        If String.IsNullOrEmpty(productToMatch.ExternalProductCode) = False Then
            filterArgs.ExternalProductCode = productToMatch.ExternalProductCode

            ' The HashSet removes repeated ProductIds from the product-table result before the
            ' union.
            Dim fetchedProductIds As IEnumerable(Of Integer) = New HashSet(Of Integer)(ListAsDataTable(filterArgs).AsEnumerable().Select(Function(dr) CInt(dr("ProductId"))))
            Dim mappedProductIds As IEnumerable(Of Integer)
            'also add in any products that have been configured for this customer
            With New ProductExternalMapping(mSysArgs)
                Dim externalMapFilterArgs As New ProductExternalMapping.FilterArguments
                'filter to external code
                externalMapFilterArgs.ExternalMappingCode = productToMatch.ExternalProductCode
                ' On the mapping filter the weight condition is an extra equality parameter on the
                ' product's weight.
                If despatchProductByWeight Then externalMapFilterArgs.AddParameter(TABLE_NAME, FieldNames.Weight, DbType.[Decimal], productToMatch.Weight, "=")

                mappedProductIds = New HashSet(Of Integer)(.ListAsDataTable(externalMapFilterArgs).AsEnumerable().Select(Function(dr) CInt(dr("ProductId"))))
            End With

            ' Union also drops ids found by both queries, e.g. {4, 6} and {6, 9} give {4, 6, 9}.
            Return fetchedProductIds.Union(mappedProductIds).ToList()
        End If

        Return New List(Of Integer)
    End Function

    Private Function GetOrderCustGroupProductIdClosure(productToMatch As IAllocationProduct,
                                                       despatchProductByWeight As Boolean,
                                                       custGroupId As Integer) As IEnumerable(Of Integer)

        Dim filterArgs As New Product.FilterArguments
        ' Weight stays 0 unless despatching by weight, so the customer group lookup receives
        ' either the product's weight or zero.
        Dim weight As Decimal = 0.0
        If despatchProductByWeight Then
            weight = productToMatch.Weight
        End If

        Dim def = New CustomerGroupProductDefinition(mSysArgs)
        ' The HashSet ensures each id appears once, whatever the definition returns.
        Dim fetchedProductIds As IEnumerable(Of Integer) = New HashSet(Of Integer)(def.GetProductIdsForCustomerGroup(custGroupId, productToMatch.ID, weight))
        def = Nothing

        Return fetchedProductIds

    End Function

    Public Overrides Sub AddNew()
        ' Resets the object to an unsaved state with a fresh row, so the next SaveRecord inserts
        ' it and reports the AddNew action.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()
        ' Creation time is stamped from the local clock when the row is created, not at save time,
        ' and DeletedDate gets the empty-date constant.
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue

        'PalletCardFormatId is not allowed to be dbnull, so we set it to a default value.
        PalletCardFormatId = -1

        ProductRelationTypeId = 1 'Other
    End Sub

    Public Overrides Sub Clone()
        ' Keeps every column of the current row but marks it new and zeroes ProductId, so the next
        ' save inserts a copy and reads a new id back.
        mbIsNew = True
        OldId = 0

        mDataRow("ProductId") = 0
    End Sub

    Public Overloads Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overloads Overrides Function RecordExists(value As Object) As Boolean
        ' DBNull returns False without a query; any other value is used as the Id filter.
        If IsDBNull(value) Then Return False

        Dim filterArgs As New Product.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = value
            Return RecordExists(filterArgs)

        End With
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A separate Product on the same transaction supplies a blank row with this table's
        ' schema. The base InitDataRow uses it, together with the field names, to initialise the
        ' caller's row.
        Dim newDataRow As DataRow = New Product(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, newDataRow, FieldNames.ToArray)
    End Sub

    Public Overloads Function GetIdByCode(value As String) As Int32
        ' Delegates to the generic base lookup with Int32 as the id type.
        Return MyBase.GetIdByCode(Of Int32)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' An id of 0 returns RecordNotFound without querying. CType also turns Nothing into 0, so
        ' a missing value takes the same path.
        If CType(value, Int32) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.RecordNotFound, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New Product.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = value
            Return OpenRecordByFilterArguments(filterArgs)

        End With

    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens the record whose ProductCode matches, and the status comes from the shared
    ''' filter-based open.
    ''' </summary>
    Public Function OpenRecordByProductCode(productCode As String) As IMethodResult
        Dim filterArgs As New Product.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProductCode = productCode
            Return OpenRecordByFilterArguments(filterArgs)

        End With
    End Function

    ''' <summary>
    ''' Existence check by product code through the same filter path as RecordExists(value).
    ''' </summary>
    Public Function RecordExistsForProductCode(productCode As String) As Boolean
        Dim filterArgs As New Product.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProductCode = productCode
            Return RecordExists(filterArgs)

        End With
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim pMethResult As IMethodResult = New MethodResult()
        ' The action is fixed before saving because a successful local save clears mbIsNew, while
        ' the audit and broadcast must still report AddNew for an insert.
        Dim pSoftAction As IObjectEvents.zalbeRexAction

        If mbIsNew = True Then
            pSoftAction = IObjectEvents.zalbeRexAction.AddNew
        Else
            pSoftAction = IObjectEvents.zalbeRexAction.Edit
        End If

        Dim pBrokenRestraints As List(Of IValidateRecordResult)

        Select Case mSysArgs.ClientType
            ' Remote clients and the application server hand the whole object to the provider,
            ' which fills in the error message. No local validation, audit or id read-back happens
            ' on this path, and events are broadcast only when the provider reports success.
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.ApplicationServer
                Dim savedResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, savedResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(pSoftAction, ID)
                    End If
                    savedResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    savedResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return savedResult

            Case Else
                ' Cleared first, so it reads True only after this attempt meets a concurrency
                ' conflict.
                ReOpenRequired = False

                ' Record-level rules run first and the database checks add to the same list; a
                ' count above zero stops the save and returns that list.
                pBrokenRestraints = ValidateRecord()
                ValidateRecordUsingDatabase(pBrokenRestraints)

                If pBrokenRestraints.Count > 0 Then
                    Return New MethodResult(pBrokenRestraints)
                Else
                    'Save the info, no Broken Restraints were returned. Or any that were returned were warnings. IOK, so we can save.
                    If HasChanges = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                    Try
                        Dim pDbComm As Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                        ' Zero affected rows means the stored row did not match and is reported as
                        ' a concurrency error. ReOpenRequired tells the caller to reload before
                        ' trying again.
                        If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, pDbComm) = 0 Then
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                        End If

                        If mbIsNew Then
                            ' Inserts return the new key in the ReturnId output parameter, which
                            ' is copied into the row before the audit and broadcast that follow.
                            mDataRow("ProductId") = CType(mDb.GetParameterValue(pDbComm, "ReturnId"), Int32)
                        End If

                        ' The new timestamp is read back only when the table has a concurrency
                        ' timestamp field, so the next update is checked against it.
                        If FieldNames.ConcurTimeStamp.Length > 0 Then
                            'Get the new concurTimeStamp.
                            mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(pDbComm, FieldNames.ConcurTimeStamp)
                        End If

                        ' The audit is written before AcceptChanges, while the row still holds its
                        ' original values alongside the current ones.
                        SaveRecordAudit(pSoftAction)

                        mDataRow.AcceptChanges()

                        If broadCastEvents Then
                            Broadcast(pSoftAction, ID)
                        End If

                        ' Only new products trigger the service invoice template update. A failure
                        ' there is shown to the user but does not fail the save.
                        If mbIsNew AndAlso Registry.AppReg(mSysArgs).UseServiceInvoicing Then
                            Dim result As IMethodResult = New ServiceInvoiceTemplateLine(mSysArgs).UpdateProductLines(ID)
                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                                mSysArgs.ShowErr(Me, result.ErrorMessage)
                            End If
                            result = Nothing
                        End If

                        ' These run last, so an exception or early return leaves the object still
                        ' marked new and OldId unchanged.
                        OldId = ID
                        mbIsNew = False

                        pMethResult.Result = IMethodResult.MethodResultStatus.Successful
                    Catch ex As Exception
                        ' Any exception in the write steps becomes a failed result rather than
                        ' propagating. If AcceptChanges was not reached, the row keeps its pending
                        ' changes.
                        pMethResult = New MethodResult("Error Saving Product", ex)
                    End Try


                    Return pMethResult

                End If
        End Select
    End Function

    'method to create update of records in a xref table
    Public Overrides Function SaveCheckedListData(datObject As IDataObject,
                                                  parentObjectTypeName As String,
                                                  parentId As Object,
                                                  checkedValues() As Object,
                                                  unCheckedValues() As Object,
                                                  optionalArgument As Object
                                                  ) As IMethodResult

        ' Remote and application-server clients delegate the whole checked-list save to the
        ' provider.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.ApplicationServer
                Dim savedResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, savedResult.ErrorMessage) Then
                    savedResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    savedResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return savedResult

            Case Else
                Dim iID As Int32 = parentId
                Dim iValue As Int32
                'Update the checkedData.
                Dim filterArgs As New Product.FilterArguments
                With filterArgs
                    ' For each checked value, when RecordExists finds nothing for the cleared
                    ' filter, AddNew and a save without broadcasting follow. The first failed save
                    ' returns at once, and earlier inserts stay in place.
                    For i As Int32 = 0 To checkedValues.Length - 1
                        iValue = checkedValues(i)
                        .ClearFilterParameters()

                        If RecordExists(filterArgs) = False Then
                            AddNew()

                            Dim pMethResult As IMethodResult = SaveRecord(False)
                            If pMethResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return pMethResult
                        End If

                    Next

                    'Now, remove the items that the user has unchecked.
                    For i As Int32 = 0 To unCheckedValues.Length - 1
                        ' Each unchecked value becomes an Id filter, and an existing record is
                        ' deleted with EnforceDelete set. The first failed delete returns its
                        ' result, with earlier deletions already done.
                        iValue = unCheckedValues(i)
                        .ClearFilterParameters()
                        .Id = iValue

                        If RecordExists(filterArgs) Then
                            EnforceDelete = True
                            Dim pMethResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If pMethResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return pMethResult
                        End If
                    Next
                End With
                'With it's primary key and concurrency Timestamp.

                'Now, checkedData contains details of the records that need to be added to the x table, and unCheckedData contains
                'Details of thte records that need to be remvoed from the xref table.

                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        End Select

    End Function

#Region " Dirty Flagging Code "

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim pDbCommand As Common.DbCommand
        ' The branch follows mbIsNew, while bIsInsert only reaches the parameter builder.
        ' SaveRecord passes mbIsNew for both, so on that path they agree.
        If mbIsNew Then
            'Create an Insert Command.
            pDbCommand = CreateInsertDbCommand(myDb)
        Else
            'Create an Update Command.
            pDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, pDbCommand, bIsInsert)
        Return pDbCommand

    End Function

#End Region
#End Region

End Class
