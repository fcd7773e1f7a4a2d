Imports DorleZa.MYOBApiCommunication
Imports MyobAdvancedStandIn
Imports Xunit

''' <summary>
''' The supplier screen's delete of a grower kept in MYOB Advanced (MyobSupplierHandler.Delete, as the examples'
''' myob-supplier-delete calls it), against the ledger's stand-in.
''' </summary>
Public Class SupplierHandlerTests

    Private Const Root As String = "/entity/default/17.200.001"

    <Fact>
    Public Sub AKeptSupplierIsDeletedByItsVendorIdAndAnUnknownOneIsLeftAlone()
        Using api As New Server("http://127.0.0.1:0", "exporter", "pw", "Packhouse")
            Dim errMsg As String = Nothing
            Using svc As New MyobAdvancedRestService(api.Url, "exporter", "pw", "Packhouse", "MAIN", "17.200.001")
                Dim hdlr As New MyobSupplierHandler()
                Dim contact As New MyobAdvancedJson_Contact With {.Address = New MyobAdvancedJson_Address With {.City = "Hastings"}}
                Assert.True(hdlr.CreateUpdateSupplier(svc, New MyobAdvancedJson_Supplier With {.VendorID = "G7", .VendorName = "Orchard Ltd"}, contact, errMsg).IsSuccessStatusCode)
                api.Log.Clear()

                Assert.True(hdlr.Delete(svc, New MyobAdvancedJson_Supplier With {.VendorID = "G7"}, errMsg).IsSuccessStatusCode)
                ' A vendor the ledger does not hold: nothing is sent to delete.
                Assert.True(hdlr.Delete(svc, New MyobAdvancedJson_Supplier With {.VendorID = "G8"}, errMsg).IsSuccessStatusCode)
            End Using

            Assert.Equal({"GET " & Root & "/Vendor/G7", "DELETE " & Root & "/Vendor/G7", "GET " & Root & "/Vendor/G8", "POST /entity/auth/logout"},
                         api.Log.Select(Function(r) r.ToString()).ToArray())
            Assert.Empty(api.Records("Vendor"))
        End Using
    End Sub

End Class
