' Loads pallet type settings for each product that is not an inwards product (units per pallet,
' gross weight, pallet space and deleted date) into the ProductToPalletType table of the master
' data set, using the connection the caller has already opened, which must be a SqlConnection at
' run time.
Imports GardeLin.MasterData
Imports System.Data.SqlClient

Public Class ProductToPalletTypeExport
    Implements IGardeLinMasterDataExporter

    Public Sub FetchData(sysArgs As Torvovia.Interfaces.ISystemArguments, masterData As MasterDataSet, cnn As System.Data.Common.DbConnection) Implements IGardeLinMasterDataExporter.FetchData
        '
        ' Load the valid product combinations
        '

        Dim whereClause As String = " WHERE Product.InwardsProduct = 0"

        ' The leading space in whereClause is what keeps it apart from Product.ProductID once the
        ' strings are joined.
        Dim da As New SqlDataAdapter("SELECT Product.ProductCode, " +
                                     "PalletType.PalletTypeCode, " +
                                     "ProductToPalletType.UnitsPerPallet, " +
                                     "ProductToPalletType.GrossWeight, " +
                                     "ProductToPalletType.DeletedDate, " +
                                     "ProductToPalletType.PalletSpace " +
                                     "FROM ProductToPalletType " +
                                     "INNER JOIN PalletType ON ProductToPalletType.PalletTypeID = PalletType.PalletTypeID " +
                                     "INNER JOIN Product ON ProductToPalletType.ProductID = Product.ProductID" +
                                     whereClause,
                                     cnn)
        ' Fill below looks this mapping up by the source name it is given, so both strings must
        ' stay the same.
        da.TableMappings.Add("ProductToPalletType", "ProductToPalletType")
        With da.TableMappings("ProductToPalletType").ColumnMappings
            .Add("ProductCode", "ProductCode")
            .Add("PalletTypeCode", "PalletTypeCode")
            .Add("UnitsPerPallet", "UnitsPerPallet")
            .Add("GrossWeight", "GrossWeight")
            .Add("DeletedDate", "DeletedDate")
            .Add("PalletSpace", "PalletSpace")
        End With
        da.Fill(masterData, "ProductToPalletType")
    End Sub

End Class
