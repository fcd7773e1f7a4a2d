Imports DorleZa.Interfaces
Imports FPMGardeLinWebApiCommunication
Imports Torvovia.Interfaces

Public Class WebApiCustomerSuitabilityImport
    Implements IGardeLinWebApiMasterDataImporter

#Region " Properties "
    Public Property CancelImport As Boolean Implements IGardeLinWebApiMasterDataImporter.CancelImport

    Public Event RecordSaved(result As IMethodResult, tableName As String, recordCode As String) Implements IGardeLinWebApiMasterDataImporter.RecordSaved
#End Region

#Region " Methods "
    Public Sub ImportData(sysArgs As ISystemArguments, masterData As WebApiMasterDataManager, Optional trans As System.Data.Common.DbTransaction = Nothing) Implements IGardeLinWebApiMasterDataImporter.ImportData
    End Sub

#End Region

End Class
