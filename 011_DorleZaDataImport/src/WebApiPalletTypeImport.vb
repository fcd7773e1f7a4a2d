Imports System.Data.Common
Imports Torvovia.Interfaces
Imports GardeLin.MasterData
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports FPMGardeLinWebApiCommunication

''' <summary>
''' Imports pallet types, each with a packaging material record that takes the same code,
''' description and rate.
''' </summary>
Public Class WebApiPalletTypeImport : Implements IGardeLinWebApiMasterDataImporter

#Region "Events and Event Handlers"

    Public Event RecordSaved(savedRecord As IMethodResult, recordDesc As String, importLine As String) Implements IGardeLinWebApiMasterDataImporter.RecordSaved
#End Region

#Region "Interface Implementation"

    ''' <summary>
    ''' This Property is used to indicate that the user requires the import to be stopped.
    ''' It must be tested for at the start of each iteration through the import file, to allow
    ''' the import to quit gracefully.
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Property CancelImport As Boolean Implements IGardeLinWebApiMasterDataImporter.CancelImport
#End Region

#Region "Subroutines and Functions"

    Public Sub ImportData(sysArgs As ISystemArguments, masterData As WebApiMasterDataManager, Optional trans As DbTransaction = Nothing) Implements IGardeLinWebApiMasterDataImporter.ImportData
        ' No pallet type collection means no saves and no RecordSaved events.
        If masterData.PalletTypes IsNot Nothing Then
            'The WebApiMasterDataManager has a Marketer Pallet Type collection, so import it.
            Dim rec As New PalletType(sysArgs, trans)
            ' Items coded N/A are skipped before the cancel test, so they are never saved,
            ' reported or given an Id.
            For Each MarketerPalletType As PalletTypeJson In masterData.PalletTypes
                'Skip over the N/A Pallet types
                If MarketerPalletType.Code = "N/A" Then Continue For
                'Test if this link is to be cancelled
                If CancelImport Then Exit Sub
                Dim result As IMethodResult = rec.OpenRecordByPalletTypeCode(MarketerPalletType.Code)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    rec.AddNew()
                End If
                ' The packaging material is saved here, before the pallet type, so it stays
                ' saved even if the pallet type save fails. A failed open or save throws out
                ' of ImportData instead of being reported through RecordSaved, ending the
                ' import.
                rec.PackagingMaterialId = CreatePackagingMaterial(sysArgs, MarketerPalletType, rec.PackagingMaterialId, trans)
                rec.PalletTypeCode = MarketerPalletType.Code
                rec.PalletTypeDescription = MarketerPalletType.Description
                rec.DeletedDate = MarketerPalletType.DeletedDate
                ' The same payment rate also sets the packaging material's cost per item and
                ' invoice charge rate.
                rec.ChargeRate = MarketerPalletType.PaymentRate
                rec.TareWeight = MarketerPalletType.NettWeight
                rec.IsBinPalletType = MarketerPalletType.UsedForBinSubmission
                result = rec.SaveRecord
                RaiseEvent RecordSaved(result, rec.ClassNameAsWords, MarketerPalletType.Code)
                If result.Result = IMethodResult.MethodResultStatus.Success Then
                    ' Only successful saves write the packhouse ID back.
                    MarketerPalletType.Id = rec.ID
                End If
            Next
            rec = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Returns the ID of the packaging material that was opened or created, then saved. An ID
    ''' above zero must open or this throws; otherwise the pallet type code finds the record or
    ''' a new one is added.
    ''' </summary>
    Private Function CreatePackagingMaterial(sysArgs As ISystemArguments,jsonObject As FPMGardeLinWebApiCommunication.PalletTypeJson, packagingMaterialId As Integer, trans As DbTransaction) As Integer
        'The primary key was already known
        Dim packagingMaterial As New PackagingMaterial(sysArgs, trans)
        If packagingMaterialId > 0 Then
            Dim openResult = packagingMaterial.OpenRecord(packagingMaterialId)
            If openResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(openResult.ErrorMessage)
            End If
        Else
            'The unique key must be used to find the existing packagingMaterial
            Dim openResult = packagingMaterial.OpenRecordByPackagingMaterialCode(jsonObject.Code)
            'If the record doesn't exist, add a new one
            If openResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                packagingMaterial.AddNew()
            End If
        End If

        ' Runs for both found and new records, so marketer values overwrite the stored code,
        ' description and rates.
        packagingMaterial.PackagingMaterialCode = jsonObject.Code
        packagingMaterial.PackagingMaterialDescription = jsonObject.Description
        packagingMaterial.PackagingMaterialSupplierId = -1
        packagingMaterial.CostPerItem = jsonObject.PaymentRate
        packagingMaterial.InvoiceChargeRate = jsonObject.PaymentRate
        Dim result = packagingMaterial.SaveRecord()
        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            ' Throwing ends the caller's whole loop, not just this item.
            Throw New Exception(result.ErrorMessage)
        End If
        Return packagingMaterial.ID
    End Function
#End Region

End Class
