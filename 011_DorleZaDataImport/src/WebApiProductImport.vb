' Creates or updates product records from a master data download, resolving each product's lookups
' before saving. Label types, pack types and product sizes are read from local tables through
' reused business objects, and the IDs are cached per import run. Grades, brands, groups, growing
' methods, varieties and handling units are resolved from the download's own lists, which earlier
' importers have stamped with database IDs. Registry settings decide the default picking method,
' whether TCE values are overwritten, and whether grader template jobs follow a changed label
' type.
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports FPMGardeLinWebApiCommunication
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class WebApiProductImport
    Implements IGardeLinWebApiMasterDataImporter

    ''' <summary>
    ''' The lookup objects and their caches are created fresh at the start of each ImportData call
    ''' and shared by every product in that run.
    ''' </summary>
    Private _labelType As LabelType
    Private _labelTypeCache As Dictionary(Of String, Integer)
    Private _productSize As ProductSize
    ''' <summary>
    ''' Keyed by size code together with produce ID, because the same size code can belong to
    ''' different produces.
    ''' </summary>
    Private _productSizeCache As Dictionary(Of Tuple(Of String, Integer), Integer)
    Private _packType As PackType
    Private _packTypeCache As Dictionary(Of String, Integer)

    Public Property CancelImport As Boolean Implements IGardeLinWebApiMasterDataImporter.CancelImport

    Public Event RecordSaved As IGardeLinWebApiMasterDataImporter.RecordSavedEventHandler Implements IGardeLinWebApiMasterDataImporter.RecordSaved

    Public Sub ImportData(sysArgs As ISystemArguments, masterData As WebApiMasterDataManager, Optional trans As System.Data.Common.DbTransaction = Nothing) Implements IGardeLinWebApiMasterDataImporter.ImportData
        Dim result As IMethodResult
        Dim labelTypeId As Integer
        Dim productSizeId As Integer
        Dim packTypeId As Integer
        Dim defaultPickingMethodId As Integer
        Dim updateGraders As Boolean
        Dim ignoreTce As Boolean
        Dim originalTce As Decimal

        If masterData.Products IsNot Nothing Then
            ' Settings are read once per run, not once per product.
            With Registry.AppReg(sysArgs, trans)
                defaultPickingMethodId = .DefaultPickingMethodId
                updateGraders = .UpdateGraderTemplatesFromMasterData
                ignoreTce = .IgnoreTCEOnMasterDataDownload
            End With

            _labelType = New LabelType(sysArgs, trans)
            _labelTypeCache = New Dictionary(Of String, Integer)
            _packType = New PackType(sysArgs, trans)
            _packTypeCache = New Dictionary(Of String, Integer)
            _productSize = New ProductSize(sysArgs, trans)
            ' TupleComparer compares the string and integer parts, so two separately built keys
            ' with equal values find the same entry.
            _productSizeCache = New Dictionary(Of Tuple(Of String, Integer), Integer)(New TupleComparer)
            originalTce = 0
            Dim product As New Product(sysArgs, trans)
            For Each productJson As ProductJson In masterData.Products
                ' Placeholder "N/A" products are skipped before the cancel check and never reach
                ' the RecordSaved event.
                If productJson.Code = "N/A" Then
                    Continue For
                End If
                If CancelImport Then Exit Sub

                ' These are reset for each product so a failed lookup leaves -1 rather than the
                ' previous product's ID.
                labelTypeId = -1
                packTypeId = -1
                originalTce = 0
                Dim labelTypeHasChanged As Boolean = False

                result = _labelType.OpenRecordByLabelTypeDescription(productJson.LabelTypeCode)
                If result.Result = IMethodResult.MethodResultStatus.Success Then
                    labelTypeId = _labelType.ID
                End If
                If _labelTypeCache.ContainsKey(productJson.LabelTypeCode) = False Then
                    _labelTypeCache.Add(productJson.LabelTypeCode, labelTypeId)
                End If

                result = _packType.OpenRecordByPackTypeCode(productJson.PackTypeCode)
                If result.Result = IMethodResult.MethodResultStatus.Success Then
                    packTypeId = _packType.ID
                End If
                If _packTypeCache.ContainsKey(productJson.PackTypeCode) = False Then
                    _packTypeCache.Add(productJson.PackTypeCode, packTypeId)
                End If

                result = product.OpenRecordByProductCode(productJson.Code)
                ' For a new product, originalTce keeps the downloaded TCE value, so it can still
                ' be applied when ignoreTce is set.
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    product.AddNew()
                    product.OrderUnitTypeId = 3
                    product.ReportingUnitId = 3
                    originalTce = productJson.TCEs
                End If

                ' Compared before any field is overwritten below, so the old label type on the
                ' record is what counts.
                labelTypeHasChanged = (labelTypeId <> product.LabelTypeId)

                product.ProductCode = productJson.Code
                product.ProductDescription = productJson.Description
                product.DeletedDate = productJson.DeletedDate
                product.LabelProductText = productJson.LabelProductText
                product.VarietyId = WebApiImportHelper.GetBusinessObjectId(masterData.Varieties, productJson.VarietyCode, -1)
                ' ProduceId comes from the Variety linked by the VarietyId just assigned, and the
                ' product size lookup below depends on it, so this order must hold.
                product.ProduceId = product.Variety.ProduceId

                productSizeId = -1
                result = _productSize.OpenRecordByProduceIdProductSizeCode(product.ProduceId, productJson.ProductSizeCode)
                If result.Result = IMethodResult.MethodResultStatus.Success Then
                    productSizeId = _productSize.ID
                End If

                Dim key As New Tuple(Of String, Integer)(productJson.ProductSizeCode, product.ProduceId)
                If _productSizeCache.ContainsKey(key) = False Then
                    _productSizeCache.Add(key, productSizeId)
                End If

                product.GradeId = WebApiImportHelper.GetBusinessObjectId(masterData.Grades, productJson.GradeCode, -1)
                ' The handling unit comes from the download's pack type list, while PackTypeId
                ' below comes from the local pack type table.
                product.HandlingUnitId = WebApiImportHelper.GetBusinessObjectId(masterData.PackTypes, productJson.PackTypeCode, -1)
                product.PackTypeId = _packTypeCache(productJson.PackTypeCode)
                product.ProductSizeId = _productSizeCache(key)
                product.BrandId = WebApiImportHelper.GetBusinessObjectId(masterData.Brands, productJson.BrandCode, -1)
                product.ProductGroupId = WebApiImportHelper.GetBusinessObjectId(masterData.ProductGroups, productJson.ProductGroupCode, -1)
                product.GrowingMethodId = WebApiImportHelper.GetBusinessObjectId(masterData.GrowingMethods, productJson.GrowingMethodCode, -1)
                ' A registry value of 0 means "none" and is stored as -1.
                product.PickingMethodId = If(defaultPickingMethodId = 0, -1, defaultPickingMethodId)
                ' A non-positive piece count falls back to 1. For example, FruitPieces 0 gives 1,
                ' and FruitPieces 6 gives 6.
                product.FruitPerPack = If(productJson.FruitPieces > 0, productJson.FruitPieces, 1)
                product.Weight = productJson.WeightKgs
                ' With ignoreTce off, the download always wins. With it on, only a new product
                ' with a positive downloaded TCE gets one, and an existing product keeps its
                ' stored value because originalTce stays 0.
                If ignoreTce = False Then
                    product.Tce = productJson.TCEs
                ElseIf originalTce > 0 Then
                    product.Tce = originalTce
                End If
                product.LabelTypeId = _labelTypeCache(productJson.LabelTypeCode)
                product.ExternalProductCode = productJson.ExternalCode
                product.ExternalProductBarCode = productJson.ExternalBarcode
                product.ProductOf = productJson.ProductOfText
                product.SendToGardeLinAsKg = productJson.SendAsKgs

                result = product.SaveRecord()
                RaiseEvent RecordSaved(result, product.ClassNameAsWords, productJson.Code)

                If result.Result = IMethodResult.MethodResultStatus.Success Then
                    productJson.Id = product.ID
                    ' Template jobs are rewritten only when the setting is on and the label type
                    ' actually changed, which avoids a query per product.
                    If updateGraders Then
                        If labelTypeHasChanged Then 'save time by checking only if labeltypeid have changed
                            UpdateGraderTemplates(sysArgs, labelTypeId, product.ID, trans)
                        End If
                    End If
                End If
            Next
            product = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Lists the product's template pack jobs as of the current time, then sets the new label type
    ''' on each job and saves it in turn.
    ''' </summary>
    Private Sub UpdateGraderTemplates(sysArgs As ISystemArguments, labelTypeId As Integer, productId As Integer, trans As System.Data.Common.DbTransaction)
        Dim templateJobs = (New TemplatePackJob(sysArgs, trans)).ListAsTemplatePackJobsByProductId(productId, Now)
        For Each templateJob In templateJobs
            templateJob.LabelTypeId = labelTypeId
            templateJob.SaveRecord()
        Next
    End Sub

    Private Class TupleComparer
        Implements IEqualityComparer(Of Tuple(Of String, Integer))

        ''' <summary>
        ''' Two keys are equal when both the size code and the produce ID match.
        ''' </summary>
        Public Function Equals1(x As Tuple(Of String, Integer), y As Tuple(Of String, Integer)) As Boolean Implements IEqualityComparer(Of Tuple(Of String, Integer)).Equals
            Return x.Item1 = y.Item1 AndAlso x.Item2 = y.Item2
        End Function

        ''' <summary>
        ''' The tuple's own hash is used, and it is derived from the same two values, so equal keys
        ''' hash alike.
        ''' </summary>
        Public Function GetHashCode1(obj As Tuple(Of String, Integer)) As Integer Implements IEqualityComparer(Of Tuple(Of String, Integer)).GetHashCode
            Return obj.GetHashCode()
        End Function
    End Class

End Class
