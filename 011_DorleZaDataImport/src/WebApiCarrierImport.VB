Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports FPMGardeLinWebApiCommunication
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class WebApiCarrierImport
    Implements IGardeLinWebApiMasterDataImporter

#Region " Properties "

    Public Property CancelImport As Boolean Implements IGardeLinWebApiMasterDataImporter.CancelImport

    Public Event RecordSaved(result As IMethodResult, tableName As String, recordCode As String) Implements IGardeLinWebApiMasterDataImporter.RecordSaved

#End Region

#Region " Methods "

    Public Sub ImportData(sysArgs As ISystemArguments, masterData As WebApiMasterDataManager, Optional trans As Common.DbTransaction = Nothing) Implements IGardeLinWebApiMasterDataImporter.ImportData
        If masterData.Carriers IsNot Nothing Then
            Dim carrier As TransportCompany = New TransportCompany(sysArgs, trans)
            Dim result As IMethodResult

            For Each jsonCarrier As CarrierJson In masterData.Carriers
                If Me.CancelImport Then Return
                result = carrier.OpenRecordByTransportCompanyCode(jsonCarrier.Code)
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    carrier.AddNew()
                End If
                carrier.TransportCompanyCode = jsonCarrier.Code
                carrier.TransportCompanyDescription = jsonCarrier.Description
                carrier.DeletedDate = jsonCarrier.DeletedDate
                carrier.EmailAddress = jsonCarrier.Email
                result = carrier.SaveRecord()
                RaiseEvent RecordSaved(result, carrier.ClassNameAsWords, jsonCarrier.Code)
                If result.Result = IMethodResult.MethodResultStatus.Successful Then
                    jsonCarrier.Id = carrier.ID
                End If
            Next
        End If
    End Sub

#End Region

End Class
