' Loads every Vessel code, description and DeletedDate into the MasterDataSet's Vessel table;
' deleted vessels are exported too.
Imports System.Data.SqlClient
Imports System.Data.Common
Imports GardeLin.MasterData.Integration
Public Class VesselExport
    Implements IMasterDataExportDataProvider

    Public Sub FetchData(masterData As MasterDataSet, cnn As DbConnection) Implements IMasterDataExportDataProvider.FetchData

        Dim cmd As New SqlDataAdapter("SELECT Vessel.VesselCode, " & _
                                      "Vessel.VesselDescription, " & _
                                      "Vessel.DeletedDate " & _
                                      "FROM Vessel",
                                      cnn)
        cmd.TableMappings.Add("Vessel", "Vessel")

        ' An open connection is left open, while a closed one is opened and closed around this
        ' read.
        cmd.Fill(masterData, "Vessel")

    End Sub

End Class
