' Meets the importer interface with an ImportData that does nothing, so it can be run like any
' other importer; CancelImport is never read and RecordSaved is never raised.
Imports FPMGardeLinWebApiCommunication
Imports Torvovia.Interfaces

Public Class WebApiLabelIndicatorImport
  Implements IGardeLinWebApiMasterDataImporter

  'Label Indicator no longer used with GardeLin.

  Public Property CancelImport() As Boolean Implements IGardeLinWebApiMasterDataImporter.CancelImport

  Public Event RecordSaved As IGardeLinWebApiMasterDataImporter.RecordSavedEventHandler Implements IGardeLinWebApiMasterDataImporter.RecordSaved

  Public Sub ImportData(sysArgs As ISystemArguments, masterData As WebApiMasterDataManager, Optional trans As Data.Common.DbTransaction = Nothing) Implements IGardeLinWebApiMasterDataImporter.ImportData

  End Sub
End Class
