' Implements the master-data importer interface with a cancel flag and a RecordSaved event.
' ImportData does nothing with its arguments, so a call saves no records, raises no events and
' leaves masterData unchanged.
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces
Imports GardeLin.MasterData
Imports FPMGardeLinWebApiCommunication

Public Class WebApiSubmissionProfileImport
    Implements IGardeLinWebApiMasterDataImporter

    Public Property CancelImport As Boolean Implements IGardeLinWebApiMasterDataImporter.CancelImport

    Public Event RecordSaved(result As IMethodResult, objectType As String, recordIdentifier As String) Implements IGardeLinWebApiMasterDataImporter.RecordSaved

    Public Sub ImportData(sysArgs As ISystemArguments, masterData As WebApiMasterDataManager, Optional trans As Common.DbTransaction = Nothing) Implements IGardeLinWebApiMasterDataImporter.ImportData


    End Sub
End Class
