' For each supplier in masterData.Suppliers, an Entity keyed by supplier code is upserted first,
' then its physical and postal addresses, then a Supplier record that points at the entity through
' the Id stored on the supplier object. Registry settings read once before the loop decide whether
' the GST number and email are copied. The address helpers use the EntityAddress object and type
' IDs that ImportData sets, so they work only after that setup.
Imports DorleZa.BusinessObjects
Imports DorleZa.RegistryWrappers
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports GardeLin.MasterData
Imports FPMGardeLinWebApiCommunication

Public Class WebApiSupplierImport
    Implements IGardeLinWebApiMasterDataImporter


    ''' <summary>
    ''' Set once per import by ImportData and used by the address helpers for every supplier.
    ''' </summary>
    Private _entityAddress As EntityAddress
    Private _physicalAddressTypeId, _postalAddressTypeId As Integer
    Private _entityBankAccount As EntityBankAccount

    Public Property CancelImport As Boolean Implements IGardeLinWebApiMasterDataImporter.CancelImport

    Public Event RecordSaved(result As IMethodResult, objectType As String, recordIdentifier As String) Implements IGardeLinWebApiMasterDataImporter.RecordSaved


    Public Sub ImportData(sysArgs As ISystemArguments, masterData As WebApiMasterDataManager, Optional trans As Common.DbTransaction = Nothing) Implements IGardeLinWebApiMasterDataImporter.ImportData

        Dim result As IMethodResult
        Dim maintainGstNumber As Boolean = False
        Dim useGrowerEmailFromWebApi As Boolean

        If masterData.Suppliers Is Nothing Then
            Return
        End If

        _entityAddress = New EntityAddress(sysArgs, trans)
        _entityBankAccount = New EntityBankAccount(sysArgs, trans)

        With Registry.AppReg(sysArgs, trans)
            _physicalAddressTypeId = .PhysicalAddressTypeId
            _postalAddressTypeId = .PostalAddressTypeId

            useGrowerEmailFromWebApi = .ReceiveGrowerEmailAddressFromWebApi
            maintainGstNumber = .MaintainEntityGstNumber
        End With


        Dim entity As New Entity(sysArgs, trans)
        For Each gardeLinSupplier In masterData.Suppliers
            If CancelImport Then
                Return
            End If

            result = entity.OpenRecordByEntityCode(gardeLinSupplier.Code)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                entity.AddNew()
            End If
            entity.EntityCode = gardeLinSupplier.Code
            entity.EntityName = gardeLinSupplier.Description
            entity.DeletedDate = gardeLinSupplier.DeletedDate
            ' When MaintainEntityGstNumber is on, the GST number held in this system is kept and
            ' the imported value is ignored.
            If Not maintainGstNumber Then
                entity.GstRegistrationNo = gardeLinSupplier.GSTNumber
            End If
            ' Email is overwritten only when the registry allows it. Otherwise the stored email is
            ' kept.
            If useGrowerEmailFromWebApi Then
                entity.Email = gardeLinSupplier.Email
            End If
            result = entity.SaveRecord()

            ' Each supplier raises an event for the entity and one for the supplier record, and
            ' one more when its addresses fail to save.
            RaiseEvent RecordSaved(result, entity.ClassNameAsWords, gardeLinSupplier.Code)
            ' Id changes only on a successful entity save. The address and supplier steps below
            ' read Id back from the supplier object either way.
            If result.Result = IMethodResult.MethodResultStatus.Success Then
                gardeLinSupplier.Id = entity.ID
            End If

            'Create the address for the Entity
            result = CreateEntityAddresses(gardeLinSupplier, CInt(gardeLinSupplier.Id))
            ' An address failure only adds an event, and the supplier record is still saved
            ' afterwards.
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                RaiseEvent RecordSaved(result, _entityAddress.ClassNameAsWords, gardeLinSupplier.Code)
            End If

            ' A new Supplier object is made for each supplier, unlike the single Entity reused
            ' across the loop.
            Dim supplier As New Supplier(sysArgs, trans)
            result = supplier.OpenRecordBySupplierCode(gardeLinSupplier.Code)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                supplier.AddNew()
            End If
            supplier.SupplierCode = gardeLinSupplier.Code
            supplier.DescriptionField = gardeLinSupplier.Description
            supplier.EntityId = CInt(gardeLinSupplier.Id)
            result = supplier.SaveRecord()

            RaiseEvent RecordSaved(result, supplier.ClassNameAsWords, gardeLinSupplier.Code)
            supplier = Nothing

        Next gardeLinSupplier
        entity = Nothing
    End Sub


    ''' <summary>
    ''' Physical is saved before postal, and a physical failure returns at once, so postal is not
    ''' attempted.
    ''' </summary>
    Private Function CreateEntityAddresses(growerJson As SupplierJson, entityId As Integer) As IMethodResult

        Dim result As IMethodResult

        result = New MethodResult(IMethodResult.MethodResultStatus.Success)

        result = CreateEntityAddress(entityId, _physicalAddressTypeId, growerJson)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Return result
        End If

        result = CreateEntityAddress(entityId, _postalAddressTypeId, growerJson)

        Return result
    End Function

    Private Function CreateEntityAddress(entityId As Integer, addressTypeId As Integer, growerJson As SupplierJson) As IMethodResult

        Dim result As IMethodResult

        result = New MethodResult(IMethodResult.MethodResultStatus.Success)

        Try
            With growerJson
                Dim gardeLinCode As String = ""
                Dim address As String = ""
                ' Postal is tested first, so if both registry type IDs were equal, the postal text
                ' and code would be used. A type that matches neither leaves the address empty.
                If addressTypeId = _postalAddressTypeId Then
                    address = .PostalAddress
                    ' The lookup code is the supplier code plus a suffix. For example, code "S01"
                    ' gives "S01Postal" and "S01Physical", so each supplier has at most one record
                    ' of each kind.
                    gardeLinCode = $"{growerJson.Code}Postal"
                ElseIf addressTypeId = _physicalAddressTypeId Then
                    address = .PhysicalAddress
                    gardeLinCode = $"{growerJson.Code}Physical"
                End If

                ' An empty or Nothing address returns Success without touching any record, so an
                ' address saved earlier is not cleared.
                If String.IsNullOrEmpty(address) Then
                    Return result
                End If

                With _entityAddress
                    If .OpenRecordByGardeLinCode(gardeLinCode).Result <> IMethodResult.MethodResultStatus.Success Then
                        .AddNew()
                        ' The type is set only on new records, and reopened ones keep their stored
                        ' type.
                        .EntityAddressTypeId = addressTypeId
                    End If
                    .EntityId = entityId
                    .GardeLinCode = gardeLinCode
                    .GardeLinAddress = address

                    result = .SaveRecord()

                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        ' The thrown failure is caught below and returned as an Exception result
                        ' carrying this prefixed message.
                        Throw New Exception($"Error saving entity address record for grower '{growerJson.Code}': {result.ErrorMessage}")
                    End If
                End With
            End With

        Catch ex As Exception
            result = New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
        End Try

        Return result
    End Function

End Class
