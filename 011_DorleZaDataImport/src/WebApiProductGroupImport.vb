' Creates or updates product group records from the product groups in a web API master data
' download, matching each one on its code. A single ProductGroup business object is reused for
' every record: it opens the existing row, or AddNew starts a blank one, then fields are copied
' from the JSON and saved. RecordSaved reports each save. On success the saved database ID is
' written back onto the JSON object, so later importers can resolve the group by code.
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports FPMGardeLinWebApiCommunication
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class WebApiProductGroupImport
	Implements IGardeLinWebApiMasterDataImporter

       Public Property CancelImport As Boolean Implements IGardeLinWebApiMasterDataImporter.CancelImport

	Public Event RecordSaved As IGardeLinWebApiMasterDataImporter.RecordSavedEventHandler Implements IGardeLinWebApiMasterDataImporter.RecordSaved

       Public Sub ImportData(ByVal sysArgs As ISystemArguments, ByVal masterData As WebApiMasterDataManager, Optional trans As System.Data.Common.DbTransaction = Nothing) Implements IGardeLinWebApiMasterDataImporter.ImportData
		Dim result As IMethodResult

		If masterData.ProductGroups IsNot Nothing Then
			' One business object is reused for the whole loop, and each iteration either reopens
			' it onto another row or resets it with AddNew.
			Dim productGroup As New ProductGroup(sysArgs, trans)
               For Each productGroupJson As ProductGroupJson In masterData.ProductGroups
                   ' Cancelling stops before the next record, and groups already saved stay saved.
                   If CancelImport Then Exit Sub

                   result = productGroup.OpenRecordByProductGroupCode(productGroupJson.Code)
                   ' A failed lookup is treated as "not found", so any non-success result creates
                   ' a new group instead of aborting.
                   If result.Result <> IMethodResult.MethodResultStatus.Success Then
                       productGroup.AddNew()
                   End If

                   productGroup.ProductGroupCode = productGroupJson.Code
                   productGroup.DescriptionField = productGroupJson.Description
                   productGroup.DeletedDate = productGroupJson.DeletedDate

                   result = productGroup.SaveRecord()
                   ' The event is raised for failed saves as well as successful ones, so listeners
                   ' see every record.
                   RaiseEvent RecordSaved(result, productGroup.ClassNameAsWords, productGroupJson.Code)

                   If result.Result = IMethodResult.MethodResultStatus.Success Then
                       productGroupJson.Id = productGroup.ID
                   End If
               Next
               productGroup = Nothing
		End If
	End Sub
End Class
