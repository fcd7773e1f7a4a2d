Imports System.Data.SqlClient
Imports DorleZa.BusinessObjects
Imports GardeLin.MasterData
Imports Torvovia.Core

''' <summary>
''' The supplier table stores all grower data there is 
''' a one to one join to the entity table to access the rest of the relevant data
''' </summary>
Public Class SupplierExport
    Implements IGardeLinMasterDataExporter

    ''' <summary>
    ''' Deleted suppliers are included, with DeletedDate set. The inner join drops any supplier
    ''' whose EntityId has no Entity row.
    ''' </summary>
    Public Sub FetchData(sysArgs As Torvovia.Interfaces.ISystemArguments, masterData As MasterDataSet, cnn As System.Data.Common.DbConnection) Implements IGardeLinMasterDataExporter.FetchData
        '
        ' Load the Suppliers
        '
        Dim da As New SqlDataAdapter("SELECT Entity.EntityCode, " +
                                     "Entity.EntityName, " +
                                     "Supplier.DeletedDate, " +
                                     "Entity.EntityCode, " +
                                     "Entity.GstRegistrationNo " +
                                     "FROM Supplier " +
                                     "INNER JOIN Entity ON Supplier.EntityId = Entity.EntityId",
                                     cnn)
        da.TableMappings.Add("Supplier", "Supplier")
        ' Only these three columns are mapped. The entity code becomes SupplierCode and the
        ' entity name becomes SupplierDescription.
        With da.TableMappings("Supplier").ColumnMappings
            .Add("EntityCode", "SupplierCode")
            .Add("EntityName", "SupplierDescription")
            .Add("DeletedDate", "DeletedDate")
        End With
        ' Must run before the address loop, which only walks rows already loaded.
        da.Fill(masterData, "Supplier")

        '
        ' Now write addresses to the supplier rows
        '
        Dim addrTable As DataTable = DataExporterHelper.GetEntityAddressTable(cnn)

        ' Addresses are looked up by SupplierCode, which holds the entity code. Physical and
        ' postal addresses differ only by the address type id read from the application
        ' registry.
        For Each row As DataRow In masterData.Supplier
            row("PhysicalAddress") = DataExporterHelper.GetAddress(addrTable, row.NzStr("SupplierCode"),
                                                                   Registry.AppReg(sysArgs).PhysicalAddressTypeId)
            row("PostalAddress") = DataExporterHelper.GetAddress(addrTable, row.NzStr("SupplierCode"),
                                                                 Registry.AppReg(sysArgs).PostalAddressTypeId)
        Next row


    End Sub

End Class
