' Drives the REST session class and its record handlers against a local ledger server that logs
' each request (method, path, cookie, headers, body) and keeps the records it accepts. Each test
' starts the server and constructs `MyobAdvancedRestService`, which signs in during construction.
' It then calls handlers with that session and lets `Using` dispose it, so the logout is always
' the last logged request. The helpers format the log as "METHOD path" strings and parse a logged
' body as JSON for the assertions.
Imports System.Net.Http
Imports DorleZa.MYOBApiCommunication
Imports MyobAdvancedStandIn
Imports Newtonsoft.Json.Linq
Imports Xunit

''' <summary>
''' The accounting export's ledger session: sign in at /entity/auth/login, send each record to its
''' route under /entity/default/{version} with the session cookie, sign out on Dispose, read replies
''' into the models, and turn a refused reply into the error text the export shows.
''' </summary>
Public Class MyobAdvancedRestServiceTests

    ''' <summary>
    ''' The version is part of every record route, so `Root` changes with it.
    ''' </summary>
    Private Const Ver As String = "17.200.001"
    Private Const Root As String = "/entity/default/" & Ver

    ''' <summary>The ledger's stand-in (stubs/MyobAdvanced) on a free port, with the user exporter/pw of company Packhouse.</summary>
    Private Shared Function StartApi() As Server
        ' Port 0 lets the operating system pick a free port, and `api.Url` reports the one chosen.
        Return New Server("http://127.0.0.1:0", "exporter", "pw", "Packhouse")
    End Function

    Private Shared Function SignIn(api As Server, Optional password As String = "pw") As MyobAdvancedRestService
        ' Construction itself posts the login, so a refused password throws from here and no
        ' session object exists.
        Return New MyobAdvancedRestService(api.Url, "exporter", password, "Packhouse", "MAIN", Ver)
    End Function

    Private Shared Function Requests(api As Server) As String()
        ' Log entries keep their arrival order, so comparing these strings checks the order of
        ' calls as well as the calls themselves.
        Return api.Log.Select(Function(r) r.ToString()).ToArray()
    End Function

    Private Shared Function Body(api As Server, i As Integer) As JToken
        Return JToken.Parse(api.Log(i).Body)
    End Function

    <Fact>
    Public Sub InvoiceAndBillExportSignsInPutsEachUnderTheVersionedRouteWithTheSessionCookieThenSignsOut()
        Using api = StartApi()
            Dim errMsg As String = Nothing
            Using svc = SignIn(api)
                Dim invoice As New MyobAdvancedJson_SalesInvoice With {.Customer = "C100", .ReferenceNbr = "D-101/1",
                    .Details = {New MyobAdvancedJson_SalesInvoiceDetail With {.Amount = 125.5D, .Account = "4000"}}}
                Assert.True(New MyobSalesInvoiceHandler().Create(svc, invoice, errMsg).IsSuccessStatusCode)
                Dim bill As New MyobAdvancedJson_GrowerPayment With {.Vendor = "G7", .VendorRef = "PO-12"}
                Assert.True(New MyobGrowerPaymentHandler().Create(svc, bill, errMsg).IsSuccessStatusCode)
            End Using
            ' Both successful creates leave `errMsg` at Nothing.
            Assert.Null(errMsg)

            Assert.Equal({"POST /entity/auth/login", "PUT " & Root & "/Invoice", "PUT " & Root & "/Bill", "POST /entity/auth/logout"}, Requests(api))
            Dim login = Body(api, 0)
            Assert.Equal({"exporter", "pw", "Packhouse", "MAIN"}, {"name", "password", "company", "branch"}.Select(Function(k) CStr(login(k))).ToArray())
            ' Only the login goes without a cookie; the loop below checks that each later request
            ' carries the `.ASPXAUTH` session cookie.
            Assert.Null(api.Log(0).Cookie)
            ' Every field travels wrapped as {"value": ...}.
            Dim inv = Body(api, 1)
            Assert.Equal("C100", CStr(inv("Customer")("value")))
            Assert.Equal(125.5D, CDec(inv("Details")(0)("Amount")("value")))
            Assert.Equal("PO-12", CStr(Body(api, 2)("VendorRef")("value")))
            ' `Skip(1)` still includes the logout, so signing out sends the session cookie too.
            For Each e In api.Log.Skip(1)
                Assert.Contains(".ASPXAUTH=", e.Cookie)
                Assert.Contains("application/json", e.Accept)
            Next
            Assert.StartsWith("application/json", api.Log(1).ContentType)
            ' The ledger keeps what was put, by its reference.
            Assert.Equal("C100", CStr(api.Records("Invoice").Single()("Customer")("value")))
            Assert.Equal("G7", CStr(api.Records("Bill").Single()("Vendor")("value")))
        End Using
    End Sub

    <Fact>
    Public Sub SupplierIsMadeFromABusinessAccountConvertedOnlyWhenTheVendorIsNotYetThere()
        Using api = StartApi()
            Dim vendorGet = "GET " & Root & "/Vendor/G7"
            Dim supplier As New MyobAdvancedJson_Supplier With {.VendorID = "G7", .VendorName = "Orchard Ltd", .VendorClass = "GROWER",
                .PaymentInstructions = {New MyobAdvancedJson_SupplierPaymentInstructions With {.id = "x1", .Value = "12-3456", .LocationID = 3}}}
            Dim contact As New MyobAdvancedJson_Contact With {.Address = New MyobAdvancedJson_Address With {.City = "Hastings"}}
            Dim errMsg As String = Nothing
            Dim found As MyobAdvancedJson_Supplier
            Using svc = SignIn(api)
                Dim hdlr As New MyobSupplierHandler()
                Assert.True(hdlr.CreateUpdateSupplier(svc, supplier, contact, errMsg).IsSuccessStatusCode)
                found = hdlr.GetSpecific(svc, "G7", errMsg)
                Assert.True(hdlr.CreateUpdateSupplier(svc, supplier, contact, errMsg).IsSuccessStatusCode)
            End Using

            Dim put = "PUT " & Root & "/BusinessAccount", vendorPut = "PUT " & Root & "/Vendor?$expand=PaymentInstructions"
            ' The first `CreateUpdateSupplier` puts the business account, finds no vendor G7,
            ' converts the account and puts the vendor. `GetSpecific` adds one GET. The second
            ' call finds the vendor and goes straight from GET to the vendor PUT, with no
            ' conversion.
            Assert.Equal({"POST /entity/auth/login", put, vendorGet, "POST " & Root & "/BusinessAccount/ConvertBusinessAccountToVendor", vendorPut,
                          vendorGet, put, vendorGet, vendorPut, "POST /entity/auth/logout"}, Requests(api))
            Dim acct = Body(api, 1)
            Assert.Equal({"G7", "Orchard Ltd", "Hastings"},
                         {CStr(acct("BusinessAccountID")("value")), CStr(acct("Name")("value")), CStr(acct("MainAddress")("City")("value"))})
            ' The conversion request wraps the account key under "entity".
            Assert.Equal("G7", CStr(Body(api, 3)("entity")("BusinessAccountID")("value")))
            Assert.Equal("GROWER", CStr(Body(api, 4)("VendorClass")("value")))

            Assert.Equal("Orchard Ltd", found.VendorName.value)
            ' In the read-back, `id` is a plain string, while `Value` and `LocationID` come as
            ' `{"value": ...}` wrappers, read through `.value`.
            Dim pi = found.PaymentInstructions.Single()
            Assert.Equal({"x1", "12-3456"}, {pi.id, pi.Value.value})
            Assert.Equal(3, pi.LocationID.value)
        End Using
    End Sub

    <Fact>
    Public Sub RefusedSignInStopsTheSessionAndRefusedRecordsComeBackAsReadableErrors()
        Using api = StartApi()
            ' The constructor throws, so no session is disposed and no logout follows the failed
            ' login.
            Assert.Throws(Of HttpRequestException)(Function() SignIn(api, "wrong"))
            Assert.Equal({"POST /entity/auth/login"}, Requests(api))
        End Using

        Using api = StartApi()
            ' Records without their key (the invoice's reference, the bill's vendor reference) are refused.
            Dim invErr As String = "", billErr As String = ""
            Using svc = SignIn(api)
                Assert.False(New MyobSalesInvoiceHandler().Create(svc, New MyobAdvancedJson_SalesInvoice(), invErr).IsSuccessStatusCode)
                Assert.False(New MyobGrowerPaymentHandler().Create(svc, New MyobAdvancedJson_GrowerPayment(), billErr).IsSuccessStatusCode)
                ' An update that can't be sent is a failure too, not a blank OK.
                Assert.False(svc.AuthenticatedPatch("http://127.0.0.1:1/", New MyobAdvancedJson_SalesInvoice()).IsSuccessStatusCode)
            End Using
            Assert.StartsWith("Error creating Sales Invoice: ", invErr)
            ' The error text joins the handler's prefix, the server's message and the refusal
            ' reason with CRLF.
            Assert.EndsWith(vbCrLf & "An error has occurred." & vbCrLf & "'ReferenceNbr' cannot be empty.", invErr)
            Assert.EndsWith(vbCrLf & "'VendorRef' cannot be empty.", billErr)
            ' A refused invoice is not stored, and the session still signs out at the end.
            Assert.Empty(api.Records("Invoice"))
            Assert.Equal("POST /entity/auth/logout", Requests(api).Last())
        End Using
    End Sub

End Class
