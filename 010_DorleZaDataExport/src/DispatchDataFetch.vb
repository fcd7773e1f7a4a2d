' Reads despatch header rows into the Dispatch table of the sync data set within the caller's SQL
' Server transaction. The inner joins drop any despatch that lacks an order, customer, order type,
' delivery address, facility, market or local transport company. A positive despatch id in the
' filter narrows the read to that despatch; any other value reads all. Mappings rename source
' columns to the data set's names, and columns without a mapping keep their query names.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports GardeLin.MasterData

Public Class DispatchDataFetch
    Implements IDataFetch

    Public Sub FetchData(tran As DbTransaction, dataSet As DataSyncDataSet, Optional filters As Object = Nothing) Implements IDataFetch.FetchData
        ' Implicit conversion of the filter: Nothing gives 0, so the WHERE clause and the
        ' parameter are both skipped.
        Dim dispatchId As Integer = filters
        Dim where As String = ""
        If dispatchId > 0 Then
            where = " WHERE Despatch.DespatchID = @DispatchId"
        End If
        ' The query sets BookingRefNumber to CustomOrderNumber when the core.AppRegistry key
        ' SendCustomOrderNumberAsBookingRef holds 1. Any other value, or a missing key that makes
        ' the subquery NULL, falls to BookingRefNo. ShipmentNumber joins the despatch ref and
        ' Voyage with '_', so 'D100' and 'V7' give 'D100_V7'.
        Dim despatchAdapter As SqlDataAdapter = New SqlDataAdapter("SELECT Despatch.DespatchRef" &
                                                                   " , Despatch.DespatchDate" &
                                                                   " , [Order].GardeLinRequestId" &
                                                                   " , Customer.CustomerCode" &
                                                                   " , OrderType.OrderTypeDescription" &
                                                                   " , Despatch.DeletedDate" &
                                                                   " , Despatch.SealNumber" &
                                                                   " , Despatch.TempRecorder1 + (CASE WHEN Despatch.TempRecorder1 <> '' AND Despatch.TempRecorder2 <> '' THEN ', ' + Despatch.TempRecorder2 ELSE Despatch.TempRecorder2 END) AS TempRecorder" &
                                                                   " , EntityAddress.GardeLinCode" &
                                                                   " , Facility.FacilityCode" &
                                                                   " , Market.MarketCode" &
                                                                   " , TransportCompany.TransportCompanyCode" &
                                                                   " , [Order].PONumber" &
                                                                   " , [Order].ExportPermitNumber" &
                                                                   " , CASE (select keyvalue from core.AppRegistry where keyname = 'SendCustomOrderNumberAsBookingRef') WHEN 1 THEN [Order].CustomOrderNumber ELSE [Order].BookingRefNo END AS CustomOrderNumber," &
                                                                   " Despatch.DespatchRef + '_' + Voyage AS ShipmentNumber" &
                                                                   " , [Order].WaybillNumber" &
                                                                   " , [Order].ContainerReleaseNo" &
                                                                   " , [Despatch].EstimatedArrivalDate" &
                                                                   " FROM Despatch" &
                                                                   " INNER JOIN [Order] ON Despatch.OrderID = [Order].OrderID" &
                                                                   " INNER JOIN Customer ON [Order].CustomerID = Customer.CustomerID" &
                                                                   " INNER JOIN OrderType ON [Order].OrderTypeID = OrderType.OrderTypeID" &
                                                                   " INNER JOIN EntityAddress ON Despatch.EntityAddressID = EntityAddress.EntityAddressId" &
                                                                   " INNER JOIN Facility ON [Order].FacilityId = Facility.FacilityId" &
                                                                   " INNER JOIN Market ON [Order].MarketId = Market.MarketId" &
                                                                   " INNER JOIN TransportCompany ON Despatch.LocalTransportCompanyID = TransportCompany.TransportCompanyId" & where, CType(tran.Connection, SqlConnection))
        If dispatchId > 0 Then
            despatchAdapter.SelectCommand.Parameters.AddWithValue("@DispatchId", dispatchId)
        End If
        ' Fill is called with the source name 'Order', so this mapping lands the rows in Dispatch;
        ' the two names must stay in step.
        despatchAdapter.TableMappings.Add("Order", "Dispatch")
        With despatchAdapter.TableMappings("Order").ColumnMappings
            .Add("DespatchRef", "DispatchNumber")
            .Add("DespatchDate", "DispatchDate")
            .Add("OrderTypeDescription", "DispatchTypeDescription")
            .Add("DeletedDate", "DeletedDate")
            ' DispatchRequestId carries the order's request id, and SiteCode is taken from the
            ' order's facility, not the despatch's.
            .Add("GardeLinRequestId", "DispatchRequestId")
            .Add("GardeLinCode", "DeliveryAddressCode")
            .Add("FacilityCode", "SiteCode")
            .Add("PONumber", "CustomerRef")
            .Add("TransportCompanyCode", "CarrierCode")
            ' The value mapped here is the registry-chosen column that the query aliases
            ' CustomOrderNumber.
            .Add("CustomOrderNumber", "BookingRefNumber")
            .Add("ExportPermitNumber", "ImportPermit")
            .Add("ContainerReleaseNo", "ReleaseNo")
            .Add("EstimatedArrivalDate", "DeliveryDate")
        End With
        ' The command must join the caller's transaction because it shares that transaction's
        ' connection; SqlClient refuses to run a command without the pending transaction on such a
        ' connection.
        despatchAdapter.SelectCommand.Transaction = CType(tran, SqlTransaction)
        despatchAdapter.Fill(dataSet, "Order")
    End Sub

End Class
