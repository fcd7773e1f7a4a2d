' For each pack type except "N/A", saves a packaging material first, then a handling unit with the
' same code that points at that material, then a pack type record with that code. Any exception
' during one pack type is reported as a failed handling-unit RecordSaved, and the loop moves on to
' the next one. One handling unit object is reused throughout, while CreatePackagingMaterial and
' the pack type step each build a fresh object per record.
Imports FPMGardeLinWebApiCommunication
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class WebApiPackTypeImport
  Implements IGardeLinWebApiMasterDataImporter

  Public Property CancelImport() As Boolean Implements IGardeLinWebApiMasterDataImporter.CancelImport

  Public Event RecordSaved As IGardeLinWebApiMasterDataImporter.RecordSavedEventHandler Implements IGardeLinWebApiMasterDataImporter.RecordSaved

  Public Sub ImportData(sysArgs As ISystemArguments, masterData As WebApiMasterDataManager, Optional trans As System.Data.Common.DbTransaction = Nothing) Implements IGardeLinWebApiMasterDataImporter.ImportData

    If masterData.PackTypes IsNot Nothing Then
      Dim result As IMethodResult
      Dim handlingUnit As BusinessObjects.HandlingUnit

      handlingUnit = New BusinessObjects.HandlingUnit(sysArgs, trans)

      For Each packType In masterData.PackTypes
        ' "N/A" entries are skipped before the cancel check, so they raise no events at all.
        If Not packType.Code = "N/A" Then
          If CancelImport Then Exit Sub

          Try
            result = handlingUnit.OpenRecordByHandlingUnitCode(packType.Code)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then handlingUnit.AddNew()

            ' Passes the handling unit's current material ID, so an existing unit keeps updating
            ' its linked material instead of looking it up by code.
            handlingUnit.PackagingMaterialId = Me.CreatePackagingMaterial(sysArgs, packType, handlingUnit.PackagingMaterialId, trans)

            handlingUnit.HandlingUnitCode = packType.Code
            handlingUnit.DescriptionField = packType.Description
            handlingUnit.DeletedDate = packType.DeletedDate
            ' Copies the same PaymentRate that CreatePackagingMaterial uses for the material's
            ' cost and invoice rate.
            handlingUnit.ChargeRate = packType.PaymentRate
            result = handlingUnit.SaveRecord()
            RaiseEvent RecordSaved(result, handlingUnit.ClassNameAsWords, packType.Code)
            If result.Result = IMethodResult.MethodResultStatus.Success Then packType.Id = handlingUnit.ID

            'Packtype lookups are based on the ID from the PackType table, but PackType BO is not used 
            'in the import process. Therefore, record needs to be created here in case it doesn't already exist.
            Dim packTypeBO As New BusinessObjects.PackType(sysArgs, trans)
            ' Runs even if the handling unit save failed, and reports its own RecordSaved event.
            result = packTypeBO.OpenRecordByPackTypeCode(packType.Code)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then packTypeBO.AddNew()
            packTypeBO.PackTypeCode = packType.Code
            packTypeBO.DescriptionField = packType.Description
            packTypeBO.DeletedDate = packType.DeletedDate
            result = packTypeBO.SaveRecord()
            RaiseEvent RecordSaved(result, packTypeBO.ClassNameAsWords, packType.Code)
            packTypeBO = Nothing

          Catch ex As Exception
            ' An exception from CreatePackagingMaterial lands here, before the handling unit is
            ' saved, so neither it nor the pack type is written for this code.
            RaiseEvent RecordSaved(New MethodResult(ex), handlingUnit.ClassNameAsWords, packType.Code)
          End Try
        End If
      Next
      handlingUnit = Nothing
    End If
  End Sub

  ''' <summary>
  ''' Opens the material by ID when the ID is above 0, otherwise looks it up by code or adds a new
  ''' one. It then sets the code, description and rates and returns the saved ID, throwing on any
  ''' failure.
  ''' </summary>
  Private Function CreatePackagingMaterial(sysArgs As ISystemArguments, jsonObject As PackTypeJson, packagingMaterialId As Integer, trans As System.Data.Common.DbTransaction) As Integer
    Dim result As IMethodResult
    Dim packagingMaterial As New BusinessObjects.PackagingMaterial(sysArgs, trans)

    If packagingMaterialId > 0 Then
      result = packagingMaterial.OpenRecord(packagingMaterialId)
      ' A linked ID that cannot be opened throws instead of falling back to a code lookup.
      If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)
    Else
      result = packagingMaterial.OpenRecordByPackagingMaterialCode(jsonObject.Code)
      If result.Result <> IMethodResult.MethodResultStatus.Success Then packagingMaterial.AddNew()
    End If

    packagingMaterial.PackagingMaterialCode = jsonObject.Code
    packagingMaterial.PackagingMaterialDescription = jsonObject.Description
    packagingMaterial.PackagingMaterialSupplierId = -1
    packagingMaterial.CostPerItem = jsonObject.PaymentRate
    packagingMaterial.InvoiceChargeRate = jsonObject.PaymentRate
    result = packagingMaterial.SaveRecord()
    If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)
    Return packagingMaterial.ID

  End Function

End Class
