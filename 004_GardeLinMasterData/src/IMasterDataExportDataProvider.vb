Imports System.Data.Common

Namespace Integration

    ''' <summary>
    ''' Fills one table of a MasterDataSet from the database.
    ''' </summary>
    Public Interface IMasterDataExportDataProvider
        Sub FetchData(masterData As MasterDataSet, cnn As DbConnection)
    End Interface

End Namespace
