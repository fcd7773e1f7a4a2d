' Loads sales invoice lines, one per order line of each despatch's order, into SalesInvoice, but
' only when the registry setting SyncInvoiceDataToGardeLin is on.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports DorleZa.BusinessObjects
Imports GardeLin.MasterData
Imports Torvovia.Interfaces

Public Class SalesInvoiceDataFetch
    Implements IDataFetch

#Region "Class wide Variable Declarations"
    'Class Level Variable Declarations
    Private _SysArgs As ISystemArguments
#End Region

#Region "Public Properties"
    ''' <summary>
    ''' FetchData passes this to Registry.AppReg, so it needs to be set before FetchData is called.
    ''' </summary>
    Public Property SysArgs As ISystemArguments
        Get
            Return (_SysArgs)

        End Get
        Set(value As ISystemArguments)
            _SysArgs = value
        End Set
    End Property
#End Region

#Region "Public Methods"
    Public Sub FetchData(tran As DbTransaction, dataSet As DataSyncDataSet, Optional filters As Object = Nothing) Implements IDataFetch.FetchData
        ' When SyncInvoiceDataToGardeLin is off, no rows are added.
        If Registry.AppReg(SysArgs).SyncInvoiceDataToGardeLin Then
            ' Nothing converts to 0, which reads invoice lines for every despatch.
            Dim despatchId As Integer = filters
            Dim additionalWhereCriteria As String = ""
            If despatchId > 0 Then
                additionalWhereCriteria = " WHERE Despatch.DespatchID = @DespatchId"
            End If
            ' There is no DISTINCT, so each order line gives one row per despatch on its order; an
            ' order with two despatches repeats its lines under each DespatchRef.
            Dim shipmentAdapter As New SqlDataAdapter("SELECT Despatch.DespatchRef, Product.ProductCode, OrderLine.Quantity, OrderLine.PricePerUnit, Currency.CurrencyCode, [Order].ExchangeRate FROM [Order] INNER JOIN" &
                                                      " Despatch ON [Order].OrderID = Despatch.OrderID INNER JOIN OrderLine ON [Order].OrderID = OrderLine.OrderID INNER JOIN Product ON OrderLine.ProductID = Product.ProductId" &
                                                      " INNER JOIN Currency ON [Order].CurrencyId = Currency.CurrencyId" & additionalWhereCriteria, tran.Connection)

            If despatchId > 0 Then
                shipmentAdapter.SelectCommand.Parameters.AddWithValue("@DespatchId", despatchId)
            End If
            ' The source table Order is stored as SalesInvoice; only DespatchRef and PricePerUnit
            ' are renamed, and the other columns keep their query names.
            shipmentAdapter.TableMappings.Add("Order", "SalesInvoice")
            With shipmentAdapter.TableMappings("Order")
                .ColumnMappings.Add("DespatchRef", "DispatchNumber")
                .ColumnMappings.Add("PricePerUnit", "Price")
            End With
            shipmentAdapter.SelectCommand.Transaction = tran
            shipmentAdapter.Fill(dataSet, "Order")

        End If
    End Sub


#End Region

End Class
