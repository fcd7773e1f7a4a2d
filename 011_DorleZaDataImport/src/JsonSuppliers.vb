' Pulls vendor records from a Business Central web API and writes them into local supplier
' records, optionally reporting progress and method results to a BCImport. GetSuppliers fetches
' and deserialises the vendor list, and its result is meant to be passed to
' CreateAndUpdateSuppliers or CreateAndUpdatePackagingSuppliers. Each of those filters vendors by
' posting group against data mappings of a given record type, then opens the record by code or
' adds a new one. Without a BCImport, progress and method results are silently dropped.
Imports System.Net.Http
Imports DorleZa.BusinessObjects
Imports BCJson = DorleZa.DataImport.BusinessCentral.Json
Imports FPMGardeLinWebApiCommunication

Public Class BCSupplier
    Private client As New HttpClient
    Private _sysArgs As Torvovia.Interfaces.ISystemArguments
    Private _BaseURL As String
    Private _Token As String
    Private _CompanyName As String
    ''' <summary>
    ''' Optional sink for progress and method results; when Nothing, ProcessMethodResult and
    ''' UpdateProgressBar do nothing.
    ''' </summary>
    Private _BaseImport As BCImport
    Private Progress As Double = 0
    
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal token As String, ByVal baseUrl As String, ByVal companyName As String, Optional importBase As BCImport = Nothing)
        _sysArgs = sysArgs
        _BaseURL = baseUrl
        _Token = token
        _CompanyName = companyName
        _BaseImport = importBase
    End Sub
    ''' <summary>
    ''' Forwards a save or open result to the import base with a zero value, so failures surface
    ''' there rather than stopping the loop.
    ''' </summary>
    Public Sub ProcessMethodResult(ByVal methodResult As Torvovia.Interfaces.IMethodResult)
        If _BaseImport IsNot Nothing Then
            _BaseImport.ProcessMethodResult(methodResult, 0D)
        End If
    End Sub
    ''' <summary>
    ''' Takes a fraction from 0 to 1 and scales it to a percentage, e.g. 0.25 becomes 25.
    ''' </summary>
    Private Sub UpdateProgressBar(progress As Double)
        If _BaseImport IsNot Nothing Then
            _BaseImport.UpdateProgress(progress * 100, "")
        End If
    End Sub
    Public Function GetSuppliers() As IEnumerable(Of BCJson.Vendor)


        ' A fresh client per call keeps the Authorization header from being added twice to the
        ' same DefaultRequestHeaders.
        If client IsNot Nothing Then client.Dispose()
        UpdateProgressBar(0)
        client = New HttpClient()
        ' The company name is embedded in an OData key filter, so a name containing a single quote
        ' would alter the URL.
        Dim url = _BaseURL & String.Format("companies(name ='{0}')/vendors", _CompanyName)
        client.DefaultRequestHeaders.Add("Authorization",
                                         String.Format("Bearer {0}", _Token))

        ' Blocks the calling thread until the response arrives.
        Dim response As HttpResponseMessage = client.GetAsync(url).Result 'makes sure we finished this before moving on. 
        If Not response.IsSuccessStatusCode Then
            Throw New Exception("Supplier import error: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
        End If
        ' The API wraps the vendor list in a JSON object whose value property holds the array.
        Dim objSupplier As BcSupplierResponse = JsonSerialisationHelper.GetJsonObject(Of BcSupplierResponse)(response)
        Dim theSuppliers = objSupplier.value

        Return theSuppliers


    End Function

    Private Function GetSupplierDataMaps() As List(Of DataMapping)
        ' Supplier data mappings are those of record type id 1 in effect at the current time.
        Return New DataMapping(_sysArgs).ListAsDataMappingsByDataMappingRecordTypeId(1, Now())
    End Function
    Public Function CreateAndUpdateSuppliers(suppliers As IEnumerable(Of BCJson.Vendor)) As Torvovia.Interfaces.IMethodResult

        Dim dataMaps = GetSupplierDataMaps()
        Dim i As Int32 = 0
        For Each bcSupplier In suppliers
            i = i + 1
            ' Vendors whose posting group matches no mapping are skipped, but progress still
            ' advances so the bar reaches 100 percent; e.g. the 2nd of 4 vendors reports 50.
            If dataMaps.Any(Function(x) x.PostingGroup = bcSupplier.vendorPostingGroup) = False Then
                UpdateProgressBar(i / suppliers.Count())

                Continue For
            End If
            ' The first matching mapping decides the entity type and address type when several
            ' share a posting group.
            Dim dataMap = dataMaps.Where(Function(x) x.PostingGroup = bcSupplier.vendorPostingGroup).First
            Dim businessSupplier As New Supplier(_sysArgs)
            Dim supplierEntity As New Entity(_sysArgs)
            Dim supplierEntityAddress As New EntityAddress(_sysArgs)
            Dim supplierEntityCommunication As New EntityCommunication(_sysArgs)
            'see if we can find the supplier.

            If businessSupplier.OpenRecordBySupplierCode(bcSupplier.no).Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                businessSupplier.AddNew()

            End If
            businessSupplier.SupplierCode = bcSupplier.no
            If String.IsNullOrWhiteSpace(bcSupplier.name) Then businessSupplier.DescriptionField = bcSupplier.no Else businessSupplier.DescriptionField = bcSupplier.name
            ' A new supplier gets a new entity coded with the vendor number, while an existing one
            ' reopens its linked entity by EntityId.
            If businessSupplier.IsNew Then
                supplierEntity.AddNew()
                supplierEntity.EntityCode = bcSupplier.no
            Else
                ProcessMethodResult(supplierEntity.OpenRecord(businessSupplier.EntityId))
            End If
            supplierEntity.EntityTypeId = dataMap.EntityTypeId
            If String.IsNullOrWhiteSpace(bcSupplier.name) Then supplierEntity.EntityName = bcSupplier.no Else supplierEntity.EntityName = bcSupplier.name
            supplierEntity.Email = bcSupplier.email

            ' The entity must be saved first so its ID exists before the supplier is linked to it
            ' and saved.
            ProcessMethodResult(supplierEntity.SaveRecord)
            businessSupplier.EntityId = supplierEntity.ID
            ProcessMethodResult(businessSupplier.SaveRecord())

            ' Only an address of the mapped address type is reused; otherwise a new one is created
            ' under the entity.
            Dim supplierAdd = supplierEntity.EntityAddresss.Where(Function(x) x.EntityAddressTypeId = dataMap.EntityAddressTypeId)
            If supplierAdd.Count = 0 Then
                supplierEntityAddress.AddNew()
                supplierEntityAddress.EntityAddressTypeId = dataMap.EntityAddressTypeId
                supplierEntityAddress.EntityId = supplierEntity.ID

            Else
                supplierEntityAddress = supplierAdd.First
            End If
            ' CareOf takes the raw vendor name, without the vendor-number fallback used for
            ' descriptions.
            supplierEntityAddress.CareOf = bcSupplier.name
            supplierEntityAddress.StreetNumber = bcSupplier.address
            supplierEntityAddress.StreetRoad = bcSupplier.address2
            supplierEntityAddress.CityTown = bcSupplier.city
            supplierEntityAddress.Country = bcSupplier.countryRegionCode
            supplierEntityAddress.PostalCode = bcSupplier.postCode
            supplierEntityAddress.Region = bcSupplier.county
            ProcessMethodResult(supplierEntityAddress.SaveRecord())

            ' An email is added only when non-blank and not already stored with the same detail,
            ' so reruns do not duplicate it, and older emails are kept.
            If string.IsNullOrWhiteSpace( bcSupplier.email) = False Then
                If supplierEntity.EntityCommunications.Where(Function(x) x.EntityCommunicationTypeId = EntityCommunicationType.EntityCommunicationTypeIndex.Email AndAlso x.Detail =  bcSupplier.email).Count = 0 Then
                    supplierEntityCommunication.AddNew()
                    supplierEntityCommunication.EntityCommunicationTypeId = EntityCommunicationType.EntityCommunicationTypeIndex.Email
                    supplierEntityCommunication.EntityId = supplierEntity.ID
                    supplierEntityCommunication.Detail =  bcSupplier.email
                    ProcessMethodResult(supplierEntityCommunication.SaveRecord())
                End If
            End If
            ' Phone numbers follow the same rule, checked against phone-type communications only.
            If string.IsNullOrWhiteSpace( bcSupplier.phoneNo) = False Then
                If supplierEntity.EntityCommunications.Where(Function(x) x.EntityCommunicationTypeId = EntityCommunicationType.EntityCommunicationTypeIndex.Phone AndAlso x.Detail =  bcSupplier.phoneNo).Count = 0 Then
                    supplierEntityCommunication.AddNew()
                    supplierEntityCommunication.EntityCommunicationTypeId = EntityCommunicationType.EntityCommunicationTypeIndex.Phone
                    supplierEntityCommunication.EntityId = supplierEntity.ID
                    supplierEntityCommunication.Detail =  bcSupplier.phoneNo
                    ProcessMethodResult(supplierEntityCommunication.SaveRecord())
                End If
            End If

            UpdateProgressBar(i / suppliers.Count())

        Next
        ' Success is returned regardless of individual save results, which go to
        ' ProcessMethodResult instead.
        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
    End Function

    Private Function GetPackagingSupplierDataMaps() As List(Of DataMapping)
        ' Packaging suppliers use data mappings of record type id 3.
        Return New DataMapping(_sysArgs).ListAsDataMappingsByDataMappingRecordTypeId(3, Now())
    End Function
    Public Function CreateAndUpdatePackagingSuppliers(suppliers As IEnumerable(Of BCJson.Vendor)) As Torvovia.Interfaces.IMethodResult

        Dim dataMaps = GetPackagingSupplierDataMaps()
        ' One business object is reused for every vendor; each pass reopens it by code or resets
        ' it with AddNew.
        Dim businessSupplier As New PackagingMaterialSupplier(_sysArgs)
        Dim i As Int32 = 0
        For Each bcSupplier In suppliers
            i = i + 1
            If dataMaps.Any(Function(x) x.PostingGroup = bcSupplier.vendorPostingGroup) = False Then
                UpdateProgressBar(i / suppliers.Count())

                Continue For
            End If
            'see if we can find the supplier.

            If businessSupplier.OpenRecordByPackagingMaterialSupplierCode(bcSupplier.no).Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                businessSupplier.AddNew()

            End If
            businessSupplier.PackagingMaterialSupplierCode = bcSupplier.no
            If String.IsNullOrWhiteSpace(bcSupplier.name) Then businessSupplier.PackagingMaterialSupplierDescription = bcSupplier.no Else businessSupplier.PackagingMaterialSupplierDescription = bcSupplier.name
            ' Only code and description are stored; no entity, address or communication records
            ' are created for packaging suppliers.
            ProcessMethodResult(businessSupplier.SaveRecord())


            UpdateProgressBar(i / suppliers.Count())

        Next
        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
    End Function

End Class

''' <summary>
''' Deserialisation target for the vendor list response.
''' </summary>
Public Class BcSupplierResponse
    Public Property value() As BCJson.Vendor()
End Class
