' Adds or updates sales invoice file product mappings, each matched on mapping code, import format
' and product ID together. Each product code is resolved to an ID through masterData.Products with
' a -1 fallback, then the record is opened or added, filled in, saved and reported through
' RecordSaved.
Imports FPMGardeLinWebApiCommunication
Imports Torvovia.Interfaces

Public Class WebApiSalesInvoiceFileProductMappingImport
  Implements IGardeLinWebApiMasterDataImporter


  Public Property CancelImport() As Boolean Implements IGardeLinWebApiMasterDataImporter.CancelImport

  Public Event RecordSaved As IGardeLinWebApiMasterDataImporter.RecordSavedEventHandler Implements IGardeLinWebApiMasterDataImporter.RecordSaved

  Public Sub ImportData(sysArgs As ISystemArguments, masterData As WebApiMasterDataManager, Optional trans As Data.Common.DbTransaction = Nothing) Implements IGardeLinWebApiMasterDataImporter.ImportData

    If masterData.SalesInvoiceFileProductMappings IsNot Nothing Then
      Dim result As IMethodResult
      Dim siFileProductMapBO As BusinessObjects.SalesInvoiceFileProductMapping
      Dim productId As Integer
      Dim mappingFilter As BusinessObjects.SalesInvoiceFileProductMapping.FilterArguments


      siFileProductMapBO = New BusinessObjects.SalesInvoiceFileProductMapping(sysArgs, trans)

      For Each imf In masterData.SalesInvoiceFileProductMappings
        If CancelImport Then Exit Sub

        productId = WebApiImportHelper.GetBusinessObjectId(masterData.Products, imf.ProductCode, -1)
        ' A fresh filter for each record keeps one mapping's conditions from carrying over to the
        ' next.
        mappingFilter = New BusinessObjects.SalesInvoiceFileProductMapping.FilterArguments

        With siFileProductMapBO
          mappingFilter.MappingCode("=") = imf.MappingCode
          mappingFilter.ImportFormat("=") = imf.ImportFormatId
          ' Because product ID is part of the match, the same mapping code and format under a
          ' different product becomes a separate record. An unresolved product matches rows whose
          ' product ID is -1.
          mappingFilter.ProductId("=") = productId
          result = .OpenRecordByFilterArguments(mappingFilter)
          If result.Result <> IMethodResult.MethodResultStatus.Success Then .AddNew()

          .ProductId = productId
          .MappingCode = imf.MappingCode
          .ImportFormat = imf.ImportFormatId
          .DeletedDate = imf.DeletedDate
          result = .SaveRecord()
          ' The event labels the record with its product code, not its mapping code, so several
          ' events can share one label.
          RaiseEvent RecordSaved(result, siFileProductMapBO.ClassNameAsWords, imf.ProductCode)
          If result.Result = IMethodResult.MethodResultStatus.Success Then imf.Id = siFileProductMapBO.ID
        End With
      Next
      siFileProductMapBO = Nothing
    End If
  End Sub
End Class
