' Contract that fills a master data set using system arguments and a given connection.
Option Strict On
Option Explicit On

Imports GardeLin.MasterData
Public Interface IGardeLinMasterDataExporter
    Sub FetchData(sysArgs As Torvovia.Interfaces.ISystemArguments, masterData As MasterDataSet, ByVal cnn As System.Data.Common.DbConnection)
End Interface
