' Calls a SOAP upload service through a WCF ClientBase channel typed by UploadServiceSoap. Each of
' the three operations comes in two forms. One is a message-level overload that hands its request
' object straight to the channel. The other is a plain-argument overload that packs its arguments
' into the request Body, calls the message-level form through the interface, and unpacks the
' response Body. The constructor used decides where the endpoint, address and binding come from.
Namespace ALRATRAUploadService

    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class UploadServiceSoapClient
        Inherits System.ServiceModel.ClientBase(Of DorleZa.DataExport.ALRATRAUploadService.UploadServiceSoap)
        Implements DorleZa.DataExport.ALRATRAUploadService.UploadServiceSoap
        
        ''' <summary>
        ''' Takes the endpoint from application configuration, as the parameterless ClientBase
        ''' constructor does; the other constructors differ only in how the endpoint name, address
        ''' and binding are supplied.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' The address string replaces the address of the named configured endpoint, while the
        ''' binding still comes from configuration.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Uses no configuration at all: the caller supplies both the binding and the address.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' This message-level form is hidden from IntelliSense at the default level. The
        ''' convenience overloads reach it by casting Me to the contract interface, so anything
        ''' added here also applies to them.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TestLogin(ByVal request As DorleZa.DataExport.ALRATRAUploadService.TestLoginRequest) As DorleZa.DataExport.ALRATRAUploadService.TestLoginResponse Implements DorleZa.DataExport.ALRATRAUploadService.UploadServiceSoap.TestLogin
            Return MyBase.Channel.TestLogin(request)
        End Function
        
        Public Function TestLogin(ByVal userName As String, ByVal password As String) As String
            Dim inValue As DorleZa.DataExport.ALRATRAUploadService.TestLoginRequest = New DorleZa.DataExport.ALRATRAUploadService.TestLoginRequest()
            inValue.Body = New DorleZa.DataExport.ALRATRAUploadService.TestLoginRequestBody()
            inValue.Body.userName = userName
            inValue.Body.password = password
            ' The cast routes the call to the interface implementation, the message-level
            ' TestLogin above, rather than back to this string overload.
            Dim retVal As DorleZa.DataExport.ALRATRAUploadService.TestLoginResponse = CType(Me,DorleZa.DataExport.ALRATRAUploadService.UploadServiceSoap).TestLogin(inValue)
            ' Only the result string is handed back; every other part of the response is dropped.
            Return retVal.Body.TestLoginResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UpdatePackhouseData(ByVal request As DorleZa.DataExport.ALRATRAUploadService.UpdatePackhouseDataRequest) As DorleZa.DataExport.ALRATRAUploadService.UpdatePackhouseDataResponse Implements DorleZa.DataExport.ALRATRAUploadService.UploadServiceSoap.UpdatePackhouseData
            Return MyBase.Channel.UpdatePackhouseData(request)
        End Function
        
        Public Function UpdatePackhouseData(ByVal username As String, ByVal password As String, ByVal fileName As String, ByVal fileData() As Byte, ByRef errMsg As String) As Boolean
            Dim inValue As DorleZa.DataExport.ALRATRAUploadService.UpdatePackhouseDataRequest = New DorleZa.DataExport.ALRATRAUploadService.UpdatePackhouseDataRequest()
            inValue.Body = New DorleZa.DataExport.ALRATRAUploadService.UpdatePackhouseDataRequestBody()
            inValue.Body.username = username
            inValue.Body.password = password
            inValue.Body.fileName = fileName
            inValue.Body.fileData = fileData
            ' errMsg is ByRef and travels both ways: its current value goes out in the request,
            ' and it is overwritten with the errMsg from the response before the Boolean result is
            ' returned.
            inValue.Body.errMsg = errMsg
            Dim retVal As DorleZa.DataExport.ALRATRAUploadService.UpdatePackhouseDataResponse = CType(Me,DorleZa.DataExport.ALRATRAUploadService.UploadServiceSoap).UpdatePackhouseData(inValue)
            errMsg = retVal.Body.errMsg
            Return retVal.Body.UpdatePackhouseDataResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function TestConnection(ByVal request As DorleZa.DataExport.ALRATRAUploadService.TestConnectionRequest) As DorleZa.DataExport.ALRATRAUploadService.TestConnectionResponse Implements DorleZa.DataExport.ALRATRAUploadService.UploadServiceSoap.TestConnection
            Return MyBase.Channel.TestConnection(request)
        End Function
        
        Public Function TestConnection() As String
            Dim inValue As DorleZa.DataExport.ALRATRAUploadService.TestConnectionRequest = New DorleZa.DataExport.ALRATRAUploadService.TestConnectionRequest()
            ' The operation takes no arguments, so the request carries an empty Body object.
            inValue.Body = New DorleZa.DataExport.ALRATRAUploadService.TestConnectionRequestBody()
            Dim retVal As DorleZa.DataExport.ALRATRAUploadService.TestConnectionResponse = CType(Me,DorleZa.DataExport.ALRATRAUploadService.UploadServiceSoap).TestConnection(inValue)
            Return retVal.Body.TestConnectionResult
        End Function
    End Class
End Namespace
