' Defines a client proxy and one data contract for a remote data-sync service called over WCF.
' GardeLinArgs is a serializable message type with three optional string members. It keeps any
' extra members it receives in ExtensionData and raises PropertyChanged when a member is assigned
' a different reference. GardeLinDataSyncClient passes each call unchanged to the channel that
' ClientBase builds from the chosen endpoint and binding. Results come back through a Boolean
' return value or through ByRef arguments that the reply fills in.
Imports System.ComponentModel
Imports System.ServiceModel
Imports System.CodeDom.Compiler
Imports System.Runtime.Serialization
Imports GardeLin.MasterData

Namespace GardeLinDataSync
    
    ''' <summary>
    ''' The Name and Namespace set here decide the XML element names DataContractSerializer uses, so
    ''' they have to match the service's contract or the members stay unset after a call.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GardeLinArgs", [Namespace]:="http://schemas.datacontract.org/2004/07/GardeLin.BusinessObjects"),  _
     System.SerializableAttribute()>  _
    Public Class GardeLinArgs
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds members in a received message that this contract does not declare, so they survive
        ''' a round trip. NonSerialized keeps this holder out of binary serialization.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets binary deserialization accept data without this member and leave it
        ''' Nothing. The same applies to the next two fields.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ImportPermitNumberField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ShippingCompanyField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private VesselField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ImportPermitNumber() As String
            Get
                Return Me.ImportPermitNumberField
            End Get
            Set
                ' Compares references, not text. Assigning a new String instance with the same
                ' characters still replaces the field and raises the event. Assigning the same
                ' instance, or Nothing when the field is already Nothing, raises nothing.
                If (Object.ReferenceEquals(Me.ImportPermitNumberField, value) = false) Then
                    Me.ImportPermitNumberField = value
                    Me.RaisePropertyChanged("ImportPermitNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ShippingCompany() As String
            Get
                Return Me.ShippingCompanyField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ShippingCompanyField, value) = false) Then
                    Me.ShippingCompanyField = value
                    Me.RaisePropertyChanged("ShippingCompany")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Vessel() As String
            Get
                Return Me.VesselField
            End Get
            Set
                If (Object.ReferenceEquals(Me.VesselField, value) = false) Then
                    Me.VesselField = value
                    Me.RaisePropertyChanged("Vessel")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' If no handler is attached, RaiseEvent does nothing, so setters can call this without a
        ''' check.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GardeLinDataSyncClient
        Inherits System.ServiceModel.ClientBase(Of DorleZa.DataImport.GardeLinDataSync.IGardeLinDataSync)
        Implements DorleZa.DataImport.GardeLinDataSync.IGardeLinDataSync
        
        ''' <summary>
        ''' Uses the single client endpoint found in configuration.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' The named configuration endpoint supplies the binding and behaviors, while remoteAddress
        ''' replaces its address.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration file, because binding and address are given directly.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        Public Function SyncData(ByVal dataSource As GardeLin.MasterData.DataSyncDataSet, ByVal rollbackOnError As Boolean, ByRef errorMessage As String, ByVal byDispatch As Boolean) As Boolean Implements GardeLinDataSync.IGardeLinDataSync.SyncData
            ' errorMessage is ByRef and receives the service's value after the reply, whatever the
            ' Boolean result.
            Return MyBase.Channel.SyncData(dataSource, rollbackOnError, errorMessage, byDispatch)
        End Function
        
        Public Function GetGardeLinMasterData(ByRef masterData As GardeLin.MasterData.MasterDataSet, ByVal tablesToFetch() As String, ByRef szErrorMessage As String) As Boolean Implements GardeLinDataSync.IGardeLinDataSync.GetGardeLinMasterData
            ' masterData is ByRef, so the caller's variable is replaced by the dataset the reply
            ' deserializes, not filled in place.
            Return MyBase.Channel.GetGardeLinMasterData(masterData, tablesToFetch, szErrorMessage)
        End Function
        
        Public Sub GetDispatchRequestData(ByVal dispatchRequestId As Integer, ByRef docArgs As GardeLinArgs, ByRef errorMessage As String) Implements GardeLinDataSync.IGardeLinDataSync.GetDispatchRequestData
            ' Returns nothing directly. Callers read the outcome only from docArgs and
            ' errorMessage, both overwritten from the reply.
            MyBase.Channel.GetDispatchRequestData(dispatchRequestId, docArgs, errorMessage)
        End Sub
        
        Public Function ImportMasterData(ByVal importData As GardeLin.MasterData.MasterDataSet, ByRef errMsg As String) As Boolean Implements GardeLinDataSync.IGardeLinDataSync.ImportMasterData
            Return MyBase.Channel.ImportMasterData(importData, errMsg)
        End Function
        
        Public Function CreateWebPortalDispatchRequest(ByVal dataSource As GardeLin.MasterData.DataSyncDataSet, ByRef despatchRequestId As Integer, ByRef despatchRequestNumber As String, ByRef errMsg As String, ByVal webPortalUser As String) As Boolean Implements GardeLinDataSync.IGardeLinDataSync.CreateWebPortalDispatchRequest
            ' despatchRequestId and despatchRequestNumber are ByRef and receive the values
            ' produced by the service along with errMsg.
            Return MyBase.Channel.CreateWebPortalDispatchRequest(dataSource, despatchRequestId, despatchRequestNumber, errMsg, webPortalUser)
        End Function
        
        Public Sub GetDispatchAddresses(ByVal dispatchId As String, ByRef returnString As String) Implements GardeLinDataSync.IGardeLinDataSync.GetDispatchAddresses
            ' The service's answer arrives only in returnString, which replaces the caller's
            ' value.
            MyBase.Channel.GetDispatchAddresses(dispatchId, returnString)
        End Sub
    End Class
    
End Namespace
