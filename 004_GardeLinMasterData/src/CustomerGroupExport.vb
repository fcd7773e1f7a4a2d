' Loads every CustomerGroup row into the caller's MasterDataSet through the export-provider
' interface, including rows with a DeletedDate, since the query has no filter.
Imports System.Data.SqlClient
Imports System.Data.Common
Imports GardeLin.MasterData.Integration
Public Class CustomerGroupExport
    Implements IMasterDataExportDataProvider

    Public Sub FetchData(masterData As MasterDataSet, cnn As DbConnection) Implements IMasterDataExportDataProvider.FetchData

        Dim cmd As New SqlDataAdapter("SELECT CustomerGroupCode, " & _
                                      "CustomerGroupDescription, " & _
                                      "VendorNumber, " & _
                                      "DeletedDate, " & _
                                      "Address " & _
                                      "FROM CustomerGroup",
                                      cnn)
        cmd.TableMappings.Add("CustomerGroup", "CustomerGroup")

        ' Fill opens a closed connection and closes it afterwards, and adds the rows to the
        ' dataset's existing CustomerGroup table or creates that table.
        cmd.Fill(masterData, "CustomerGroup")


    End Sub

End Class
