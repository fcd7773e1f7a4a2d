' Imports masterData.Sites as facility records. Each site code is matched to an existing Facility
' or starts a new one. Before the facility is saved, an Entity with the same code and that site's
' delivery addresses are saved, so the facility can carry the entity's ID. ImportData sets the
' shared entity, address and type-ID fields before the loop, and CreateEntity and
' CreateEntityAddresses depend on them. Each site reached raises one RecordSaved.
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports GardeLin.MasterData
Imports FPMGardeLinWebApiCommunication

Public Class WebApiSiteImport
    Implements IGardeLinWebApiMasterDataImporter


    ''' <summary>
    ''' One Entity and one EntityAddress object serve every site and are reopened or reset for each
    ''' record.
    ''' </summary>
    Private _entity As Entity
    Private _entityAddress As EntityAddress
    Private _addressTypeId, _entityTypeId As Integer

    Public Property CancelImport As Boolean Implements IGardeLinWebApiMasterDataImporter.CancelImport

    Public Event RecordSaved(result As IMethodResult, objectType As String, recordIdentifier As String) Implements IGardeLinWebApiMasterDataImporter.RecordSaved


    Public Sub ImportData(sysArgs As ISystemArguments, masterData As WebApiMasterDataManager, Optional trans As Common.DbTransaction = Nothing) Implements IGardeLinWebApiMasterDataImporter.ImportData

        Dim result As IMethodResult
        If masterData.Sites Is Nothing Then
            Return
        End If

        _entity = New Entity(sysArgs, trans)
        _entityAddress = New EntityAddress(sysArgs, trans)
        _addressTypeId = Registry.AppReg(sysArgs, trans).DefaultDespatchAddressType
        _entityTypeId = Registry.AppReg(sysArgs, trans).DefaultGardeLinEntityTypeId

        Dim facility As New Facility(sysArgs, trans)
        For Each gardeLinSite In masterData.Sites
            ' Cancellation is checked before each site, so records already saved stay saved and no
            ' further events are raised.
            If CancelImport Then
                Return
            End If

            ' Any non-success from the lookup is treated as "not found" and starts a new facility.
            result = facility.OpenRecordByFacilityCode(gardeLinSite.Code)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                facility.AddNew()
            End If
            ' EntityId is a property passed ByRef, so VB copies the value back into
            ' facility.EntityId when the call returns.
            result = CreateEntity(gardeLinSite, facility.EntityId)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                ' The entity or address failure is reported under the facility's name, and the
                ' facility itself is not saved.
                RaiseEvent RecordSaved(result, facility.ClassNameAsWords, gardeLinSite.Code)
                Continue For
            End If
            facility.FacilityCode = gardeLinSite.Code
            facility.FacilityDescription = gardeLinSite.Description
            facility.EnableSiteToSiteTransfers = gardeLinSite.EnableTransfers
            facility.DeletedDate = gardeLinSite.DeletedDate
            result = facility.SaveRecord()

            RaiseEvent RecordSaved(result, facility.ClassNameAsWords, gardeLinSite.Code)
            If result.Result = IMethodResult.MethodResultStatus.Success Then
                gardeLinSite.Id = facility.ID
            End If
        Next gardeLinSite
        facility = Nothing
    End Sub


    Private Function CreateEntity(jsonObject As SiteJson, ByRef refEntityId As Integer) As IMethodResult

        Dim result As IMethodResult
        With _entity
            ' The entity is keyed by the site code, and the description fills both the name and
            ' first-names fields.
            If .OpenRecordByEntityCode(jsonObject.Code).Result <> IMethodResult.MethodResultStatus.Success Then
                .AddNew()
            End If
            .EntityCode = jsonObject.Code
            .EntityName = jsonObject.Description
            .FirstNames = jsonObject.Description
            .Email = jsonObject.Email
            .EntityTypeId = _entityTypeId
            result = .SaveRecord()

            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                result.ErrorMessage = $"Error saving entity record for customer '{jsonObject.Code}': {result.ErrorMessage}"
            Else
                ' Addresses are attempted only after the entity saves, and their result replaces
                ' the entity's result as the return value.
                refEntityId = CInt(.ID)

                result = CreateEntityAddresses(jsonObject, refEntityId)
            End If
        End With

        Return result
    End Function


    Private Function CreateEntityAddresses(jsonObject As SiteJson, entityId As Integer) As IMethodResult
        ' Starting at Success means a site with no delivery addresses reports success.
        Dim result As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Success)

        Try
            For Each deliveryAddressJson As SiteDeliveryAddressJson In jsonObject.DeliveryAddresses
                With _entityAddress
                    ' Each address is keyed by its own code. The type is set only on new records,
                    ' so an existing record keeps its type.
                    If .OpenRecordByGardeLinCode(deliveryAddressJson.Code).Result <> IMethodResult.MethodResultStatus.Success Then
                        .AddNew()
                        .EntityAddressTypeId = _addressTypeId
                    End If
                    .EntityId = entityId
                    .GardeLinCode = deliveryAddressJson.Code
                    .GardeLinAddress = deliveryAddressJson.DeliveryAddress
                    .DeletedDate = deliveryAddressJson.DeletedDate
                    result = .SaveRecord()

                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        ' Throwing ends the loop. For example, with three addresses where the
                        ' second fails, the first stays saved and the third is never tried. The
                        ' catch also turns a Nothing address list into an Exception result.
                        Throw New Exception($"Error saving entity address record for site '{jsonObject.Code}': {result.ErrorMessage}")
                    End If
                End With
            Next

        Catch ex As Exception
            result = New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
        End Try

        Return result
    End Function

End Class
