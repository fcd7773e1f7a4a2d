' Copies each shipping company's name and DeletedDate into the ShippingCompany table of the
' caller's MasterDataSet, without filtering out deleted rows.
Imports System.Data.SqlClient
Imports System.Data.Common
Imports GardeLin.MasterData.Integration
Public Class ShippingCompanyExport
    Implements IMasterDataExportDataProvider

    Public Sub FetchData(masterData As MasterDataSet, cnn As DbConnection) Implements IMasterDataExportDataProvider.FetchData

        Dim cmd As New SqlDataAdapter("SELECT ShippingCompany.ShippingCompanyName, " & _
                                      "ShippingCompany.DeletedDate " & _
                                      "FROM ShippingCompany",
                                      cnn)
        ' Maps the source table name onto the dataset table of the same name, which is where Fill
        ' writes.
        cmd.TableMappings.Add("ShippingCompany", "ShippingCompany")

        cmd.Fill(masterData, "ShippingCompany")

    End Sub

End Class
