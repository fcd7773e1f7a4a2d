' Builds the customer list sent to mobile clients by filtering Customer records to unblocked,
' mobile-order-enabled ones, fetching only a few columns and mapping each row to a
' MobileCustomerModel. The system arguments and optional transaction from the constructor are
' handed to the Customer object that runs the query.
Imports System.Data.Common
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

'Fetch the Customers
Namespace MobileMasterData
Public Class CustomerDataFetch
    Private _sysArgs As ISystemArguments
    Private _dbTrans As DbTransaction

    Public Sub New(ByVal sysArgs As ISystemArguments, Optional ByVal dbTrans As DbTransaction = Nothing)
        _sysArgs = sysArgs
        _dbTrans = dbTrans
    End Sub

    Public Function FetchCustomers(ByVal lastConcurTimeStamp As Byte()) As List(Of MobileCustomerModel)

        Dim propertyNames As IEnumerable(Of String) =
        {
                "CustomerCode",
                "CustomerDescription",
                "DeletedDate",
                "ConcurTimeStamp"
        }

        Dim filter As New Customer.FilterArguments
        filter.Clear()
        'only show those that are not blocked
        filter.Blocked = False
        filter.EnableMobileOrders = True
        ' With Nothing, every matching customer is returned; otherwise only rows whose
        ' ConcurTimeStamp compares greater than the given value are returned, so a caller can pass
        ' the newest stamp it already holds.
        If lastConcurTimeStamp IsNot Nothing Then filter.ConcurTimeStamp(">") = lastConcurTimeStamp

        Dim cust As New Customer(_sysArgs, _dbTrans)
        Dim data = cust.FetchListWithProperties(filter, propertyNames)
        Dim list As New List(Of MobileCustomerModel)
        For Each r As DataRow In data.Rows
            list.Add(New MobileCustomerModel With
                     {
                         .Id = r.NzInt("CustomerID"),
                         .CustomerCode = r.NzStr("CustomerCode"),
                         .CustomerDescription = r.NzStr("CustomerDescription"),
                         .DeletedDate = r.Nz("DeletedDate", Constants.EmptyDateValue),
                         .ConcurTimeStamp = CType(r("ConcurTimeStamp"), Byte())
                     })
        Next
        Return list

    End Function

End Class
End Namespace
