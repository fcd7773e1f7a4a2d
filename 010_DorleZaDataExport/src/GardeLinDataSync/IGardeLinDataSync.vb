' Declares the service contract a client uses to exchange sync data, master data, dispatch
' requests and credit limit figures with a remote service. Most operations report their outcome
' through a Boolean return plus a ByRef error text. Under WCF each ByRef argument is sent back in
' the reply message, so callers read results from their own variables after the call. Each Action
' and ReplyAction pair is built from the contract name and the operation name, and must match the
' service side exactly.
Option Strict On
Option Explicit On

Imports GardeLin.MasterData
Imports DorleZa.DataImport.GardeLinDataSync

Namespace GardeLinDataSync
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="GardeLinDataSync.IGardeLinDataSync")>
    Public Interface IGardeLinDataSync
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGardeLinDataSync/SyncData", ReplyAction:="http://tempuri.org/IGardeLinDataSync/SyncDataResponse")>
        Function SyncData(dataSource As DataSyncDataSet, rollbackOnError As Boolean, ByRef errorMessage As String, byDispatch As Boolean) As Boolean
        ''' <summary>
        ''' masterData is ByRef, so the data set that comes back in the reply replaces the one the
        ''' caller passed in.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGardeLinDataSync/GetGardeLinMasterData", ReplyAction:="http://tempuri.org/IGardeLinDataSync/GetGardeLinMasterDataResponse")>
        Function GetGardeLinMasterData(ByRef masterData As MasterDataSet, ByVal tablesToFetch As String(), ByRef szErrorMessage As String) As Boolean
        ''' <summary>
        ''' Returns nothing directly: the dispatch data arrives only through docArgs and any failure
        ''' only through errorMessage, so callers must inspect errorMessage themselves.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGardeLinDataSync/GetDispatchRequestData", ReplyAction:="http://tempuri.org/IGardeLinDataSync/GetDispatchRequestDataResponse")>
        Sub GetDispatchRequestData(dispatchRequestId As Integer, ByRef docArgs As GardeLinArgs, ByRef errorMessage As String)
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGardeLinDataSync/ImportMasterData", ReplyAction:="http://tempuri.org/IGardeLinDataSync/ImportMasterDataResponse")>
        Function ImportMasterData(ByVal importData As MasterDataSet,
                                  ByRef errMsg As String) As Boolean
        ''' <summary>
        ''' On return, despatchRequestId and despatchRequestNumber hold values written by the
        ''' service alongside errMsg, while webPortalUser is input only.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGardeLinDataSync/CreateWebPortalDispatchRequest", ReplyAction:="http://tempuri.org/IGardeLinDataSync/CreateWebPortalDispatchRequestResponse")>
        Function CreateWebPortalDispatchRequest(ByVal dataSource As DispatchRequestDataSet,
                                                ByRef despatchRequestId As Integer,
                                                ByRef despatchRequestNumber As String,
                                                ByRef errMsg As String, webPortalUser As String) As Boolean
        ''' <summary>
        ''' returnString is the only output of this operation, sent back by reference.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGardeLinDataSync/GetDispatchAddresses", ReplyAction:="http://tempuri.org/IGardeLinDataSync/GetDispatchAddressesResponse")>
        Sub GetDispatchAddresses(ByVal dispatchId As String, ByRef returnString As String)

        ''' <summary>
        ''' Only errMsg comes back from this call, and the two ids are input only.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGardeLinDataSync/GetCreditLimitInformation", ReplyAction:="http://tempuri.org/IGardeLinDataSync/GetCreditLimitInformationResponse")>
        Sub GetCreditLimitInformation(customerId As Integer, currencyId As Integer, ByRef errMsg As String)

        ''' <summary>
        ''' Takes string codes rather than the numeric ids used by GetCreditLimitInformation, and
        ''' returns four decimal figures and a message by reference alongside the Boolean.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IGardeLinDataSync/GetUpdatedCreditLimitInformation", ReplyAction:="http://tempuri.org/IGardeLinDataSync/GetUpdatedCreditLimitInformationResponse")>
        Function GetUpdatedCreditLimitInformation(customerCode As String,
                                                  currencyCode As String,
                                                  ByRef amount As Decimal,
                                                  ByRef currentAmount As Decimal,
                                                  ByRef warningP As Decimal,
                                                  ByRef warningAmount As Decimal,
                                                  ByRef message As String) As Boolean
    End Interface
End Namespace
