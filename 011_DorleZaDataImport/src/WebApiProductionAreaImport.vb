' Creates or updates plantings from the production areas in a master data download, but only when
' the UpdatePlantings registry setting is on. Each area must name a variety and a grower present
' in the same download. Their IDs, stamped by earlier importers, locate the planting by produce,
' variety and code. Before the planting is saved, CreateSupplierModule upserts a supplier module
' for the grower through the shared _supplierModule object, and a new planting is linked to that
' module's ID. RecordSaved reports every failure and every save, and successful IDs are written
' back onto the JSON.
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports FPMGardeLinWebApiCommunication
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class WebApiProductionAreaImport
    Implements IGardeLinWebApiMasterDataImporter

    ''' <summary>
    ''' Shared with CreateSupplierModule, so after that call the caller can read the saved module's
    ''' ID and class name from this object.
    ''' </summary>
    Private _supplierModule As SupplierModule
    Private _useFairTrade As Boolean = False

    Public Property CancelImport As Boolean Implements IGardeLinWebApiMasterDataImporter.CancelImport

    Public Event RecordSaved As IGardeLinWebApiMasterDataImporter.RecordSavedEventHandler Implements IGardeLinWebApiMasterDataImporter.RecordSaved

    Public Sub ImportData(sysArgs As ISystemArguments, masterData As WebApiMasterDataManager, Optional trans As System.Data.Common.DbTransaction = Nothing) Implements IGardeLinWebApiMasterDataImporter.ImportData
        Dim result As IMethodResult
        Dim supplier As Supplier
        Dim supplierModule As SupplierModule

        If masterData.ProductionAreas IsNot Nothing Then
            ' With plantings disabled, the import returns without touching any record or raising
            ' any event.
            If Registry.AppReg(sysArgs, trans).UpdatePlantings = False Then Return
            supplier = New Supplier(sysArgs, trans)
            supplierModule = New SupplierModule(sysArgs, trans)
            _supplierModule = supplierModule
            _useFairTrade = Registry.AppReg(sysArgs).UseFairTrade

            Dim planting As New Planting(sysArgs, trans)
            For Each productionAreaJson As ProductionAreaJson In masterData.ProductionAreas
                ' The cancel check runs before the "N/A" filter, unlike the product importer.
                If CancelImport Then Exit Sub

                If productionAreaJson.Code <> "N/A" Then
                    ' Missing references are reported through RecordSaved as a failure for this
                    ' area, and the loop moves to the next area without creating anything.
                    Dim variety = masterData.Varieties.Where(Function(x) x.Code = productionAreaJson.VarietyCode).FirstOrDefault
                    If variety Is Nothing Then
                        result = New MethodResult(IMethodResult.MethodResultStatus.Failed, $"Error creating production area, could not find variety record {productionAreaJson.VarietyCode}")
                        RaiseEvent RecordSaved(result, planting.ClassNameAsWords, productionAreaJson.Code)
                        Continue For
                    End If
                    Dim grower = masterData.Growers.Where(Function(x) x.Code = productionAreaJson.GrowerCode).FirstOrDefault
                    If grower Is Nothing Then
                        result = New MethodResult(IMethodResult.MethodResultStatus.Failed, $"Error creating production area, could not find grower record {productionAreaJson.GrowerCode}")
                        RaiseEvent RecordSaved(result, planting.ClassNameAsWords, productionAreaJson.Code)
                        Continue For
                    End If
                    ' These IDs default to 0 when the code cannot be resolved from the downloaded
                    ' lists.
                    Dim supplierId As Integer = WebApiImportHelper.GetBusinessObjectId(masterData.Growers, productionAreaJson.GrowerCode, 0)
                    Dim produceId As Integer = WebApiImportHelper.GetBusinessObjectId(masterData.Produces, variety.ProduceCode, 0)
                    Dim varietyId As Integer = WebApiImportHelper.GetBusinessObjectId(masterData.Varieties, variety.Code, 0)

                    ' A planting is identified by produce, variety and planting code together.
                    result = planting.OpenRecordByProduceIdVarietyIdPlantingCode(produceId, varietyId, productionAreaJson.Code)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        planting.AddNew()
                        ' A new planting is stamped with the current UTC time and has no growing
                        ' method (-1).
                        planting.PlantedDate = Date.UtcNow
                        planting.GrowingMethodId = -1

                        'need to see if we need to add a supplier module
                        result = CreateSupplierModule(sysArgs, grower, supplierId)
                        ' If the grower's module cannot be saved, the new planting is abandoned.
                        ' The event then names the supplier module and the grower code instead of
                        ' the planting.
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            RaiseEvent RecordSaved(result, _supplierModule.ClassNameAsWords, productionAreaJson.GrowerCode)
                            Continue For
                        End If

                        planting.SupplierModuleId = _supplierModule.ID
                    Else
                        ' An existing planting still refreshes the grower's supplier module
                        ' details, but its SupplierModuleId is left as stored.
                        result = CreateSupplierModule(sysArgs, grower, supplierId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            RaiseEvent RecordSaved(result, _supplierModule.ClassNameAsWords, productionAreaJson.GrowerCode)
                            Continue For
                        End If

                    End If


                    ' These fields are set for both new and existing plantings.
                    planting.ProduceId = produceId
                    planting.VarietyId = varietyId
                    planting.PlantingCode = productionAreaJson.Code
                    planting.DeletedDate = productionAreaJson.DeletedDate

                    result = planting.SaveRecord()
                    RaiseEvent RecordSaved(result, planting.ClassNameAsWords, productionAreaJson.Code)
                    If result.Result = IMethodResult.MethodResultStatus.Success Then
                        productionAreaJson.Id = planting.ID
                    End If
                End If
            Next
            planting = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Upserts the supplier module keyed by supplier ID and grower code, copies the grower's
    ''' description and address, and saves it. On failure it returns the save result with its
    ''' message prefixed by the grower code.
    ''' </summary>
    Private Function CreateSupplierModule(sysArgs As ISystemArguments, jsonObject As GrowerJson, supplierId As Integer) As IMethodResult
        Dim result As IMethodResult

        Dim supplierModule As SupplierModule = _supplierModule

        result = supplierModule.OpenRecordBySupplierIdSupplierModuleCode(supplierId, jsonObject.Code)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            supplierModule.AddNew()
        End If
        supplierModule.SupplierId = supplierId
        supplierModule.SupplierModuleCode = jsonObject.Code
        supplierModule.SupplierModuleDescription = jsonObject.Description
        supplierModule.SupplierModuleAddress = jsonObject.PhysicalAddress
        ' FairTrade is copied from the grower only when the fair trade setting is on. Otherwise it
        ' is forced to False.
        If _useFairTrade Then
            supplierModule.FairTrade = jsonObject.FairTrade
        Else
            supplierModule.FairTrade = False
        End If

        result = supplierModule.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            result.ErrorMessage = $"Error saving supplier module for grower '{jsonObject.Code}': {result.ErrorMessage}"
        End If
        ' Clearing the local variable leaves the _supplierModule field pointing at the saved
        ' object, which ImportData still reads.
        supplierModule = Nothing
        Return result
    End Function
End Class
