Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports FPMGardeLinWebApiCommunication
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class WebApiCustomerImport
    Implements IGardeLinWebApiMasterDataImporter

#Region " Fields "
    'Keep a reference to entity and entity address business classes to save code having to re-create the class per record
    Private _entity As Entity
    Private _entityAddress As EntityAddress
    Private _addressTypeId As Integer
    Private _entityTypeId As Integer
#End Region

#Region " Properties "
    Public Property CancelImport As Boolean Implements IGardeLinWebApiMasterDataImporter.CancelImport

    Public Event RecordSaved(result As IMethodResult, tableName As String, recordCode As String) Implements IGardeLinWebApiMasterDataImporter.RecordSaved

#End Region

#Region " Methods "

    Public Sub ImportData(sysArgs As ISystemArguments, masterData As WebApiMasterDataManager, Optional trans As System.Data.Common.DbTransaction = Nothing) Implements IGardeLinWebApiMasterDataImporter.ImportData
        If masterData.Customers IsNot Nothing Then
            'Initialise business objects in preparation for use
            _entity = New Entity(sysArgs, trans)
            _entityAddress = New EntityAddress(sysArgs, trans)
            _addressTypeId = Registry.AppReg(sysArgs, trans).DefaultDespatchAddressType
            _entityTypeId = Registry.AppReg(sysArgs, trans).DefaultGardeLinEntityTypeId

            Dim customer As Customer = New Customer(sysArgs, trans)
            Dim result As IMethodResult

            For Each jsonCustomer As CustomerJson In masterData.Customers
                If Me.CancelImport Then Return
                result = customer.OpenRecordByCustomerCode(jsonCustomer.Code)
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    customer.AddNew()
                End If

                ' First we need to setup the required database records in the Entity and EntityAddress tables
                Dim entityId As Integer = customer.EntityId
                result = CreateEntity(jsonCustomer, entityId)
                customer.EntityId = entityId
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    RaiseEvent RecordSaved(result, customer.ClassNameAsWords, jsonCustomer.Code)
                    Continue For
                End If

                customer.CustomerCode = jsonCustomer.Code
                customer.CustomerDescription = jsonCustomer.Description
                customer.DeletedDate = jsonCustomer.DeletedDate
                customer.CustomerGroupId = WebApiImportHelper.GetBusinessObjectId(masterData.CustomerGroups, jsonCustomer.CustomerGroupCode, -1)

                result = customer.SaveRecord()
                RaiseEvent RecordSaved(result, customer.ClassNameAsWords, jsonCustomer.Code)
                If result.Result = IMethodResult.MethodResultStatus.Successful Then
                    jsonCustomer.Id = customer.ID
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Ensure that corresponding records exist in the Entity and EntityAddress tables
    ''' </summary>
    Private Function CreateEntity(jsonObject As CustomerJson, ByRef refEntityId As Integer) As IMethodResult
        Dim result As IMethodResult
        With _entity
            If .OpenRecordByEntityCode(jsonObject.Code).Result <> IMethodResult.MethodResultStatus.Successful Then
                .AddNew()
            End If

            .EntityCode = jsonObject.Code
            .EntityName = jsonObject.Description
            .FirstNames = jsonObject.ContactPerson
            .Email = jsonObject.Email
            .EntityTypeId = _entityTypeId

            result = .SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                result.ErrorMessage = String.Format("Error saving entity record for customer '{0}': {1}", jsonObject.Code, result.ErrorMessage)
            Else
                refEntityId = CInt(.ID)
                result = CreateEntityAddresses(jsonObject, refEntityId)
            End If
        End With
        Return result
    End Function

    Private Function CreateEntityAddresses(customerJson As CustomerJson, entityId As Integer) As IMethodResult
        Dim result As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Try
            For Each deliveryAddressJson As CustomerDeliveryAddressJson In customerJson.DeliveryAddresses
                With _entityAddress

                    If .OpenRecordByGardeLinCode(deliveryAddressJson.Code).Result <> IMethodResult.MethodResultStatus.Successful Then
                        .AddNew()
                        .EntityAddressTypeId = _addressTypeId
                    End If

                    .EntityId = entityId
                    .GardeLinCode = deliveryAddressJson.Code
                    .GardeLinAddress = deliveryAddressJson.DeliveryAddress
                    .DeletedDate = deliveryAddressJson.DeletedDate

                    result = .SaveRecord()
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Throw New Exception(String.Format("Error saving entity address record for customer '{0}': {1}", customerJson.Code, result.ErrorMessage))
                    End If
                End With
            Next
        Catch ex As Exception
            result = New MethodResult(IMethodResult.MethodResultStatus.GeneralError, ex.Message)
        End Try
        Return result
    End Function


#End Region

End Class
