' Loads every variety, deleted ones included, with its produce code into the Variety table of the
' master data set, using the connection the caller has already opened.
Imports System.Data.SqlClient
Imports GardeLin.MasterData

Public Class VarietyExport
    Implements IGardeLinMasterDataExporter

    Public Sub FetchData(sysArgs As Torvovia.Interfaces.ISystemArguments, masterData As MasterDataSet, cnn As System.Data.Common.DbConnection) Implements IGardeLinMasterDataExporter.FetchData
        ' The inner join leaves out any variety whose ProduceId has no matching Produce row.
        Dim da As New SqlDataAdapter("SELECT VarietyCode, VarietyDescription, ProduceCode, Variety.DeletedDate " +
                                     "FROM dbo.Variety INNER JOIN Produce ON Variety.ProduceId = Produce.ProduceId",
                                     cnn)
        da.TableMappings.Add("Variety", "Variety")
        With da.TableMappings("Variety").ColumnMappings
            .Add("VarietyCode", "VarietyCode")
            .Add("VarietyDescription", "VarietyDescription")
            .Add("ProduceCode", "ProduceCode")
            .Add("DeletedDate", "DeletedDate")

        End With
        da.Fill(masterData, "Variety")

    End Sub

End Class
