' Defines the request and response messages for a SOAP upload service with three operations:
' TestLogin, UpdatePackhouseData and TestConnection. Each operation has a request class and a
' response class, and each holds a single Body field. Because IsWrapped is false, that Body
' becomes the SOAP body element directly, named by its Name setting in the service namespace. The
' Body classes are data contracts whose fields are written as elements in their Order values. A
' caller builds a body, wraps it in its request message and sends it through a service client. The
' reply comes back as the matching response message, and its Body holds the result fields. Option
' Strict makes any implicit narrowing conversion a compile error.
Option Strict On
Option Explicit On


Namespace ALRATRAUploadService
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class TestLoginRequest
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="TestLogin", [Namespace]:="http://alratra.example/", Order:=0)>  _
        Public Body As DorleZa.DataExport.ALRATRAUploadService.TestLoginRequestBody
        
        ''' <summary>
        ''' Leaves Body as Nothing, so the caller must assign a TestLoginRequestBody before the
        ''' message carries any login data.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Keeps the given body object itself rather than a copy, so later changes to its userName
        ''' or password still show when the message is serialized.
        ''' </summary>
        Public Sub New(ByVal Body As DorleZa.DataExport.ALRATRAUploadService.TestLoginRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://alratra.example/")>  _
    Partial Public Class TestLoginRequestBody
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public userName As String
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public password As String
        
        ''' <summary>
        ''' Both fields start as Nothing. Because EmitDefaultValue is false, an unset field is left
        ''' out of the message rather than sent as an empty element.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' userName is written before password, as their Order values 0 and 1 require. Passing
        ''' Nothing for either drops that element from the TestLogin body.
        ''' </summary>
        Public Sub New(ByVal userName As String, ByVal password As String)
            MyBase.New
            Me.userName = userName
            Me.password = password
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class TestLoginResponse
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="TestLoginResponse", [Namespace]:="http://alratra.example/", Order:=0)>  _
        Public Body As DorleZa.DataExport.ALRATRAUploadService.TestLoginResponseBody
        
        ''' <summary>
        ''' Body stays Nothing until it is assigned, either by the other constructor or directly.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The TestLoginResponse body element maps to this Body. Its TestLoginResult string is the
        ''' only value the operation returns.
        ''' </summary>
        Public Sub New(ByVal Body As DorleZa.DataExport.ALRATRAUploadService.TestLoginResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://alratra.example/")>  _
    Partial Public Class TestLoginResponseBody
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public TestLoginResult As String
        
        ''' <summary>
        ''' TestLoginResult stays Nothing when the reply has no TestLoginResult element, because the
        ''' field is not written while it holds its default.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the result text as given. Nothing here is treated the same as an absent element.
        ''' </summary>
        Public Sub New(ByVal TestLoginResult As String)
            MyBase.New
            Me.TestLoginResult = TestLoginResult
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class UpdatePackhouseDataRequest
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UpdatePackhouseData", [Namespace]:="http://alratra.example/", Order:=0)>  _
        Public Body As DorleZa.DataExport.ALRATRAUploadService.UpdatePackhouseDataRequestBody
        
        ''' <summary>
        ''' Body stays Nothing until an UpdatePackhouseDataRequestBody is assigned.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The body is kept by reference, so its fileData array and text fields are read only at
        ''' the moment the message is serialized.
        ''' </summary>
        Public Sub New(ByVal Body As DorleZa.DataExport.ALRATRAUploadService.UpdatePackhouseDataRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://alratra.example/")>  _
    Partial Public Class UpdatePackhouseDataRequestBody
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public username As String
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public password As String
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public fileName As String
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public fileData() As Byte
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public errMsg As String
        
        ''' <summary>
        ''' The five fields are sent in the order username, password, fileName, fileData, errMsg,
        ''' following Order 0 to 4. Any field left Nothing is omitted.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' fileData keeps the caller's array rather than a copy, so its bytes should stay unchanged
        ''' until the call has been sent. errMsg is part of the request as well as the response.
        ''' </summary>
        Public Sub New(ByVal username As String, ByVal password As String, ByVal fileName As String, ByVal fileData() As Byte, ByVal errMsg As String)
            MyBase.New
            Me.username = username
            Me.password = password
            Me.fileName = fileName
            Me.fileData = fileData
            Me.errMsg = errMsg
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class UpdatePackhouseDataResponse
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UpdatePackhouseDataResponse", [Namespace]:="http://alratra.example/", Order:=0)>  _
        Public Body As DorleZa.DataExport.ALRATRAUploadService.UpdatePackhouseDataResponseBody
        
        ''' <summary>
        ''' Body stays Nothing until an UpdatePackhouseDataResponseBody is assigned.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The UpdatePackhouseDataResponse body element maps to this Body, which carries a success
        ''' flag and a message.
        ''' </summary>
        Public Sub New(ByVal Body As DorleZa.DataExport.ALRATRAUploadService.UpdatePackhouseDataResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://alratra.example/")>  _
    Partial Public Class UpdatePackhouseDataResponseBody
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public UpdatePackhouseDataResult As Boolean
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public errMsg As String
        
        ''' <summary>
        ''' UpdatePackhouseDataResult has no EmitDefaultValue setting, so it is always written and a
        ''' False value is sent as an element. errMsg is omitted when it is Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the flag and the message exactly as given. No check ties one to the other, so a
        ''' True result may still carry an errMsg.
        ''' </summary>
        Public Sub New(ByVal UpdatePackhouseDataResult As Boolean, ByVal errMsg As String)
            MyBase.New
            Me.UpdatePackhouseDataResult = UpdatePackhouseDataResult
            Me.errMsg = errMsg
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class TestConnectionRequest
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="TestConnection", [Namespace]:="http://alratra.example/", Order:=0)>  _
        Public Body As DorleZa.DataExport.ALRATRAUploadService.TestConnectionRequestBody
        
        ''' <summary>
        ''' Body stays Nothing until a TestConnectionRequestBody is assigned.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' TestConnection takes no input, so the body object holds nothing but the element that
        ''' names the operation.
        ''' </summary>
        Public Sub New(ByVal Body As DorleZa.DataExport.ALRATRAUploadService.TestConnectionRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://alratra.example/")>  _
    Partial Public Class TestConnectionRequestBody
        
        ''' <summary>
        ''' TestConnectionRequestBody has no fields, so the TestConnection element is always sent
        ''' empty.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class TestConnectionResponse
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="TestConnectionResponse", [Namespace]:="http://alratra.example/", Order:=0)>  _
        Public Body As DorleZa.DataExport.ALRATRAUploadService.TestConnectionResponseBody
        
        ''' <summary>
        ''' Body stays Nothing until a TestConnectionResponseBody is assigned.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The TestConnectionResponse body element maps to this Body, whose only value is the
        ''' TestConnectionResult text.
        ''' </summary>
        Public Sub New(ByVal Body As DorleZa.DataExport.ALRATRAUploadService.TestConnectionResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://alratra.example/")>  _
    Partial Public Class TestConnectionResponseBody
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public TestConnectionResult As String
        
        ''' <summary>
        ''' TestConnectionResult stays Nothing when the reply leaves out that element.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the returned text as given, with no check on its content.
        ''' </summary>
        Public Sub New(ByVal TestConnectionResult As String)
            MyBase.New
            Me.TestConnectionResult = TestConnectionResult
        End Sub
    End Class
    
End Namespace
