' Declares the WCF service contract that a client proxy uses to exchange master data, dispatch
' requests and dispatch addresses with the data sync service. Each operation is a request-reply
' call that is routed by its Action URI. Results come back through return values and ByRef
' parameters, which WCF sends in both the request and the reply. Dataset arguments are serialized
' whole into the message.
Option Strict On
Option Explicit On


Namespace GardeLinDataSync
    
    ''' <summary>
    ''' ConfigurationName must match the contract name of the client endpoint in the application
    ''' config, or the client cannot find its endpoint.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="GardeLinDataSync.IGardeLinDataSync")>  _
    Public Interface IGardeLinDataSync
        
        ''' <summary>
        ''' Each Action string identifies the operation on the service, so changing one here without
        ''' the service side breaks that call.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGardeLinDataSync/SyncData", ReplyAction:="http://tempuri.org/IGardeLinDataSync/SyncDataResponse")>  _
        Function SyncData(ByVal dataSource As GardeLin.MasterData.DataSyncDataSet, ByVal rollbackOnError As Boolean, ByRef errorMessage As String, ByVal byDispatch As Boolean) As Boolean
        
        ''' <summary>
        ''' masterData is ByRef, so the caller's dataset is sent in the request and is replaced by
        ''' the dataset from the reply. szErrorMessage is written back the same way.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGardeLinDataSync/GetGardeLinMasterData", ReplyAction:="http://tempuri.org/IGardeLinDataSync/GetGardeLinMasterDataResponse")>  _
        Function GetGardeLinMasterData(ByRef masterData As GardeLin.MasterData.MasterDataSet, ByVal tablesToFetch() As String, ByRef szErrorMessage As String) As Boolean
        
        ''' <summary>
        ''' A Sub with no OneWay setting is still request-reply. The call blocks until the reply
        ''' arrives, then docArgs and errorMessage are overwritten with the values from the reply.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGardeLinDataSync/GetDispatchRequestData", ReplyAction:="http://tempuri.org/IGardeLinDataSync/GetDispatchRequestDataResponse")>  _
        Sub GetDispatchRequestData(ByVal dispatchRequestId As Integer, ByRef docArgs As GardeLinArgs, ByRef errorMessage As String)
        
        ''' <summary>
        ''' importData is ByVal, so any changes the service makes to the dataset do not reach the
        ''' caller. Only the Boolean result and errMsg come back.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGardeLinDataSync/ImportMasterData", ReplyAction:="http://tempuri.org/IGardeLinDataSync/ImportMasterDataResponse")>  _
        Function ImportMasterData(ByVal importData As GardeLin.MasterData.MasterDataSet, ByRef errMsg As String) As Boolean
        
        ''' <summary>
        ''' despatchRequestId, despatchRequestNumber and errMsg are ByRef, so each one is
        ''' overwritten from the reply. Whatever the caller put in them beforehand is also sent with
        ''' the request.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGardeLinDataSync/CreateWebPortalDispatchRequest", ReplyAction:="http://tempuri.org/IGardeLinDataSync/CreateWebPortalDispatchRequestResponse")>  _
        Function CreateWebPortalDispatchRequest(ByVal dataSource As GardeLin.MasterData.DataSyncDataSet, ByRef despatchRequestId As Integer, ByRef despatchRequestNumber As String, ByRef errMsg As String, ByVal webPortalUser As String) As Boolean
        
        ''' <summary>
        ''' The only output of this operation is returnString, which is overwritten from the reply.
        ''' No Boolean or separate error parameter is returned.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGardeLinDataSync/GetDispatchAddresses", ReplyAction:="http://tempuri.org/IGardeLinDataSync/GetDispatchAddressesResponse")>  _
        Sub GetDispatchAddresses(ByVal dispatchId As String, ByRef returnString As String)
        
    End Interface
    
End Namespace
