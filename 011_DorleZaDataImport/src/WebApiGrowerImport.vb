' Imports each grower as a supplier record keyed by grower code, and can also copy the grower's
' bank details into an entity bank account. ImportData reads its settings from the application
' registry once, then handles each grower in turn. For each one it opens the supplier by code or
' adds a new one, resolves the supplier, exporter and growing-region codes to IDs, saves the
' record and raises RecordSaved. CreateEntityBankAccount uses the _entity and _entityBankAccount
' fields, which only ImportData creates, so it only works after ImportData has set them up.
Imports FPMGardeLinWebApiCommunication
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class WebApiGrowerImport
  Implements IGardeLinWebApiMasterDataImporter

  ''' <summary>
  ''' Business objects built at the start of ImportData and reused for every grower; they stay
  ''' Nothing if Growers is Nothing.
  ''' </summary>
  Private _supplierModule As BusinessObjects.SupplierModule
  Private _entity As BusinessObjects.Entity
  Private _entityAddress As BusinessObjects.EntityAddress
  Private _physicalAddressTypeId As Integer
  Private _postalAddressTypeId As Integer
  Private _entityTypeId As Integer
  Private _entityBankAccount As BusinessObjects.EntityBankAccount
  ''' <summary>
  ''' Registry setting copied once per ImportData call, then applied only to suppliers that did not
  ''' already exist.
  ''' </summary>
  Private _growerPaymentApplicableByDefault As Boolean

  ''' <summary>
  ''' Checked before each grower, so setting it stops the loop before the next record while earlier
  ''' saves stay in place.
  ''' </summary>
  Public Property CancelImport() As Boolean Implements IGardeLinWebApiMasterDataImporter.CancelImport

  Public Event RecordSaved As IGardeLinWebApiMasterDataImporter.RecordSavedEventHandler Implements IGardeLinWebApiMasterDataImporter.RecordSaved

  Public Sub ImportData(sysArgs As ISystemArguments, masterData As WebApiMasterDataManager, Optional trans As System.Data.Common.DbTransaction = Nothing) Implements IGardeLinWebApiMasterDataImporter.ImportData

    ' A Nothing grower list does nothing: no objects are created and no events are raised.
    If masterData.Growers IsNot Nothing Then
      Dim supplierResult As IMethodResult
      Dim supplierId As Integer
      Dim supplierGrower As BusinessObjects.Supplier
      Dim maintainEntityBankData As Boolean
      Dim appReg As RegistryWrappers.AppRegistryWraper

      _entity = New BusinessObjects.Entity(sysArgs, trans)
      _entityAddress = New BusinessObjects.EntityAddress(sysArgs, trans)
      _supplierModule = New BusinessObjects.SupplierModule(sysArgs, trans)
      _entityBankAccount = New BusinessObjects.EntityBankAccount(sysArgs, trans)
      maintainEntityBankData = False
      appReg = BusinessObjects.Registry.AppReg(sysArgs, trans)
      _physicalAddressTypeId = appReg.PhysicalAddressTypeId
      _postalAddressTypeId = appReg.PostalAddressTypeId
      _entityTypeId = appReg.DefaultGardeLinEntityTypeId
      maintainEntityBankData = appReg.MaintainEntityBankData
      _growerPaymentApplicableByDefault = appReg.GrowerPaymentApplicableByDefault
      appReg = Nothing

      ' One Supplier object serves every grower; each pass moves it to the matching record or
      ' calls AddNew before any fields are set.
      supplierGrower = New BusinessObjects.Supplier(sysArgs, trans)
      For Each grower In masterData.Growers
        If CancelImport Then Exit Sub

        'Use Supplier business object for grower not Grower business object .
        '(Grower business object can be remove if no longer required . 
        'All grower data is now imported to and maintained via the supplier business object)
        supplierResult = supplierGrower.OpenRecordBySupplierCode(grower.Code)
        If supplierResult.Result <> IMethodResult.MethodResultStatus.Success Then
          ' The default is applied only on AddNew, so a supplier that already exists keeps its
          ' GrowerPaymentApplicable value.
          supplierGrower.AddNew()
          supplierGrower.GrowerPaymentApplicable = _growerPaymentApplicableByDefault
        End If
        ' The grower's supplier code is looked up in masterData.Suppliers, with -1 passed as the
        ' fallback; the exporter and growing-region lookups below use the same pattern.
        supplierId = WebApiImportHelper.GetBusinessObjectId(masterData.Suppliers, grower.SupplierCode, -1)

        supplierGrower.SupplierCode = grower.Code
        supplierGrower.DescriptionField = grower.Description
        supplierGrower.EntityId = supplierId
        supplierGrower.DeletedDate = grower.DeletedDate
        supplierGrower.Longitude = grower.Longitude
        supplierGrower.Latitude = grower.Latitude
        supplierGrower.MarketerId = WebApiImportHelper.GetBusinessObjectId(masterData.Exporters, grower.ExporterCode, -1)
        supplierGrower.GrowingRegionId = WebApiImportHelper.GetBusinessObjectId(masterData.GrowingRegions, grower.GrowingRegionCode, -1)
        supplierGrower.CommitmentToSupply = grower.CommitmentToSupply
        supplierResult = supplierGrower.SaveRecord()
        ' Raised whether the save succeeded or failed, so the caller sees one event per grower.
        RaiseEvent RecordSaved(supplierResult, supplierGrower.ClassNameAsWords, grower.Code)
        ' Writes the stored ID back into the grower's JSON object only when the save succeeds.
        If supplierResult.Result = IMethodResult.MethodResultStatus.Success Then grower.Id = supplierGrower.ID

        ' Bank details are written only when the registry's MaintainEntityBankData is False, and
        ' they go under the supplier entity ID rather than the grower's own record.
        If Not maintainEntityBankData Then
          supplierResult = CreateEntityBankAccount(grower, supplierId)
        End If
      Next
      supplierGrower = Nothing
    End If
  End Sub

  ''' <summary>
  ''' Returns Success without writing anything when the entity cannot be opened. Otherwise it finds
  ''' the bank account by entity ID and grower code, creates it if missing, and overwrites its
  ''' details. Save errors come back as a failed result instead of an exception.
  ''' </summary>
  Private Function CreateEntityBankAccount(growerJson As GrowerJson, entityId As Integer) As IMethodResult
    Dim result As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Success)

    Try
      Dim eba As New BusinessObjects.EntityBankAccount.FilterArguments
      If _entity.OpenRecord(entityId).Result = IMethodResult.MethodResultStatus.Success Then
        With _entityBankAccount
          eba.EntityId("=") = entityId
          eba.GardeLinCode("=") = growerJson.Code
          result = .OpenRecordByFilterArguments(eba)
          If result.Result <> IMethodResult.MethodResultStatus.Success Then
            .AddNew()
          End If
          ' This equals entityId here because the entity was just opened by that ID.
          .EntityId = _entity.ID
          .Bank = growerJson.Bank
          .Branch = growerJson.Branch
          .AccountNo = growerJson.AccountNo
          .Suffix = growerJson.Suffix
          .AccountName = growerJson.AccountName
          .GardeLinCode = growerJson.Code
          result = .SaveRecord()
          ' Throws so that the message carries the grower code; the Catch below turns it into the
          ' returned result.
          If Not result.Result = IMethodResult.MethodResultStatus.Success Then Throw New Exception($"Error saving entity bank account for grower '{growerJson.Code}': {result.ErrorMessage}")
        End With
      End If
    Catch ex As Exception
      result = New MethodResult(ex)
    End Try
    Return result
  End Function
End Class
