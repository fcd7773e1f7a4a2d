Imports System.ServiceModel
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces

''' <summary>
''' Class to ascertain dispatch addresses based on despatch invoice numbers
''' </summary>
Public Class SalesOrderDetailsImport
    ''' <summary>
    ''' Get the dispatch address from the GardeLin web service based on the dispatchNumber
    ''' </summary>
    ''' <param name="sysArgs">the ISystemArguments object</param>
    ''' <param name="dispatchNumber">the invoice number on the GardeLin platform</param>
    ''' <returns>the dispatch address</returns>
    Public Function GetSalesDespatchAddress(ByVal sysArgs As ISystemArguments, ByVal dispatchNumber As String) As String
        ' The service URL is read from the app registry on every call.
        Dim url As String = Registry.AppReg(sysArgs).GardeLinWebService
        Dim httpB = HttpHelper.GetHttpBaseByAddress(url, False)
        Dim webservice As New GardeLinDataSync.GardeLinDataSyncClient(httpB, New EndpointAddress(url))

        Dim dispatchAddress As String = ""
        ' The address comes back through the second argument. It starts as an empty string.
        Try
            webservice.GetDispatchAddresses(dispatchNumber, dispatchAddress)
            webservice.Close()
        Catch
            webservice.Abort()
            Throw
        End Try
        Return dispatchAddress
    End Function

End Class
