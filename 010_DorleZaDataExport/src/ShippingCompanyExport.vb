' Meets the exporter contract for shipping companies, but FetchData reads nothing and adds no
' rows.
Imports GardeLin.MasterData

Public Class ShippingCompanyExport
    Implements IGardeLinMasterDataExporter

    Public Sub FetchData(sysArgs As Torvovia.Interfaces.ISystemArguments, masterData As MasterDataSet, cnn As System.Data.Common.DbConnection) Implements IGardeLinMasterDataExporter.FetchData
    End Sub


End Class
