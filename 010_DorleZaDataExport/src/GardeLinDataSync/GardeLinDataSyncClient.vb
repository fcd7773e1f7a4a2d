' Calls a remote IGardeLinDataSync service through a WCF ClientBase channel, exchanging
' master-data and dispatch-request datasets, dispatch addresses and credit-limit figures. Each
' operation is a one-line pass-through to MyBase.Channel with its arguments unchanged, so the
' contract interface alone decides what is sent and returned. There is no request or response
' wrapping here. ByRef parameters are forwarded ByRef, so anything the channel call writes into
' them reaches the caller. The first import supplies GardeLinArgs and the second the dataset
' types.
Imports DorleZa.DataImport.GardeLinDataSync
Imports GardeLin.MasterData

Namespace GardeLinDataSync

    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GardeLinDataSyncClient
        Inherits System.ServiceModel.ClientBase(Of DorleZa.DataExport.GardeLinDataSync.IGardeLinDataSync)
        Implements DorleZa.DataExport.GardeLinDataSync.IGardeLinDataSync
        
        ''' <summary>
        ''' Uses the endpoint defined for this contract in application configuration. The other
        ''' constructors name an endpoint, override its address, or supply the binding and address
        ''' directly.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' errorMessage is ByRef, so the service's message comes back through it alongside the
        ''' Boolean result; the other three arguments are passed by value.
        ''' </summary>
        Public Function SyncData(ByVal dataSource As GardeLin.MasterData.DataSyncDataSet, ByVal rollbackOnError As Boolean, ByRef errorMessage As String, ByVal byDispatch As Boolean) As Boolean Implements DorleZa.DataExport.GardeLinDataSync.IGardeLinDataSync.SyncData
            Return MyBase.Channel.SyncData(dataSource, rollbackOnError, errorMessage, byDispatch)
        End Function
        
        ''' <summary>
        ''' masterData is ByRef, so the caller's dataset variable can be replaced by the one the
        ''' channel call produces; szErrorMessage comes back the same way.
        ''' </summary>
        Public Function GetGardeLinMasterData(ByRef masterData As GardeLin.MasterData.MasterDataSet, ByVal tablesToFetch() As String, ByRef szErrorMessage As String) As Boolean Implements DorleZa.DataExport.GardeLinDataSync.IGardeLinDataSync.GetGardeLinMasterData
            Return MyBase.Channel.GetGardeLinMasterData(masterData, tablesToFetch, szErrorMessage)
        End Function
        
        ''' <summary>
        ''' Returns nothing directly; any results reach the caller only through the ByRef docArgs
        ''' and errorMessage.
        ''' </summary>
        Public Sub GetDispatchRequestData(ByVal dispatchRequestId As Integer, ByRef docArgs As DorleZa.DataImport.GardeLinDataSync.GardeLinArgs, ByRef errorMessage As String) Implements DorleZa.DataExport.GardeLinDataSync.IGardeLinDataSync.GetDispatchRequestData
            MyBase.Channel.GetDispatchRequestData(dispatchRequestId, docArgs, errorMessage)
        End Sub
        
        Public Function ImportMasterData(ByVal importData As GardeLin.MasterData.MasterDataSet, ByRef errMsg As String) As Boolean Implements DorleZa.DataExport.GardeLinDataSync.IGardeLinDataSync.ImportMasterData
            Return MyBase.Channel.ImportMasterData(importData, errMsg)
        End Function
        
        ''' <summary>
        ''' Besides the Boolean, outputs come back through the three ByRef arguments:
        ''' despatchRequestId, despatchRequestNumber and errMsg; webPortalUser is passed by value.
        ''' </summary>
        Public Function CreateWebPortalDispatchRequest(ByVal dataSource As GardeLin.MasterData.DispatchRequestDataSet, ByRef despatchRequestId As Integer, ByRef despatchRequestNumber As String, ByRef errMsg As String, ByVal webPortalUser As String) As Boolean Implements DorleZa.DataExport.GardeLinDataSync.IGardeLinDataSync.CreateWebPortalDispatchRequest
            Return MyBase.Channel.CreateWebPortalDispatchRequest(dataSource, despatchRequestId, despatchRequestNumber, errMsg, webPortalUser)
        End Function
        
        Public Sub GetDispatchAddresses(ByVal dispatchId As String, ByRef returnString As String) Implements DorleZa.DataExport.GardeLinDataSync.IGardeLinDataSync.GetDispatchAddresses
            MyBase.Channel.GetDispatchAddresses(dispatchId, returnString)
        End Sub
        
        ''' <summary>
        ''' A Sub whose only ByRef argument is errMsg, so errMsg is the only value this call hands
        ''' back to the caller.
        ''' </summary>
        Public Sub GetCreditLimitInformation(ByVal customerId As Integer, ByVal currencyId As Integer, ByRef errMsg As String) Implements DorleZa.DataExport.GardeLinDataSync.IGardeLinDataSync.GetCreditLimitInformation
            MyBase.Channel.GetCreditLimitInformation(customerId, currencyId, errMsg)
        End Sub
        
        ''' <summary>
        ''' The four Decimal arguments and message are all ByRef, so every figure comes back through
        ''' them while the Boolean is the call's result.
        ''' </summary>
        Public Function GetUpdatedCreditLimitInformation(ByVal customerCode As String, ByVal currencyCode As String, ByRef amount As Decimal, ByRef currentAmount As Decimal, ByRef warningP As Decimal, ByRef warningAmount As Decimal, ByRef message As String) As Boolean Implements DorleZa.DataExport.GardeLinDataSync.IGardeLinDataSync.GetUpdatedCreditLimitInformation
            Return MyBase.Channel.GetUpdatedCreditLimitInformation(customerCode, currencyCode, amount, currentAmount, warningP, warningAmount, message)
        End Function
    End Class
End Namespace
