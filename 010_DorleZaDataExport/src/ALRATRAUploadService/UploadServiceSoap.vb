' Defines the client-side SOAP contract for a remote upload service with three operations, each
' taking one request message object and returning one response object. Endpoint configuration must
' use the ConfigurationName value to bind a client to this contract.
Option Strict On
Option Explicit On


Namespace ALRATRAUploadService
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="http://alratra.example/", ConfigurationName:="ALRATRAUploadService.UploadServiceSoap")>  _
    Public Interface UploadServiceSoap
        
        ''' <summary>
        ''' A ReplyAction of an asterisk lets the client accept the reply whatever action it
        ''' carries, but the Action string must match the one the service expects.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://alratra.example/TestLogin", ReplyAction:="*")>  _
        Function TestLogin(ByVal request As DorleZa.DataExport.ALRATRAUploadService.TestLoginRequest) As DorleZa.DataExport.ALRATRAUploadService.TestLoginResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://alratra.example/UpdatePackhouseData", ReplyAction:="*")>  _
        Function UpdatePackhouseData(ByVal request As DorleZa.DataExport.ALRATRAUploadService.UpdatePackhouseDataRequest) As DorleZa.DataExport.ALRATRAUploadService.UpdatePackhouseDataResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://alratra.example/TestConnection", ReplyAction:="*")>  _
        Function TestConnection(ByVal request As DorleZa.DataExport.ALRATRAUploadService.TestConnectionRequest) As DorleZa.DataExport.ALRATRAUploadService.TestConnectionResponse
        
    End Interface
    
End Namespace
