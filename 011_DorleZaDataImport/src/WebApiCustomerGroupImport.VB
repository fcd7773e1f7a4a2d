Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports FPMGardeLinWebApiCommunication
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class WebApiCustomerGroupImport
    Implements IGardeLinWebApiMasterDataImporter

#Region " Properties "

    Public Property CancelImport As Boolean Implements IGardeLinWebApiMasterDataImporter.CancelImport

    Public Event RecordSaved(result As IMethodResult, tableName As String, recordCode As String) Implements IGardeLinWebApiMasterDataImporter.RecordSaved

#End Region

#Region " Methods "

    Public Sub ImportData(sysArgs As ISystemArguments, masterData As WebApiMasterDataManager, Optional trans As Common.DbTransaction = Nothing) Implements IGardeLinWebApiMasterDataImporter.ImportData
        If masterData.CustomerGroups IsNot Nothing Then
            Dim customerGroup As CustomerGroup = New CustomerGroup(sysArgs, trans)
            Dim result As IMethodResult

            For Each jsonCustomerGroup As CustomerGroupJson In masterData.CustomerGroups
                If Me.CancelImport Then Return
                result = customerGroup.OpenRecordByCustomerGroupCode(jsonCustomerGroup.Code)
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    customerGroup.AddNew()
                End If
                customerGroup.CustomerGroupCode = jsonCustomerGroup.Code
                customerGroup.CustomerGroupDescription = jsonCustomerGroup.Description
                customerGroup.DeletedDate = jsonCustomerGroup.DeletedDate
                customerGroup.VendorNumber = jsonCustomerGroup.VendorNumber
                customerGroup.LabelAddressText = jsonCustomerGroup.Address
                result = customerGroup.SaveRecord()
                RaiseEvent RecordSaved(result, customerGroup.ClassNameAsWords, jsonCustomerGroup.Code)
                If result.Result = IMethodResult.MethodResultStatus.Successful Then
                    jsonCustomerGroup.Id = customerGroup.ID
                End If
            Next
        End If
    End Sub

#End Region

End Class
