' Hosting under Mono only (the .svc files name it as their Factory; IIS needs none of it).
' Mono's WCF exports a DataSet, which seven operations pass, into a schema with no target namespace,
' and its ?wsdl handler then fails on that missing namespace (ArgumentNullException in HttpGetWsdl).
' Once the host is open, this gives that schema, and the imports of it, the empty namespace.
' Mono's WCF also serves every call of a basicHttpBinding service with one service object, where IIS gives each call
' its own; the host here does as IIS does (PerCall).
Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports System.ServiceModel.Description
Imports System.Web
Imports Wsdl = System.Web.Services.Description
Imports System.Xml.Schema

Public Class MonoWsdlServiceHostFactory
    Inherits ServiceHostFactory

    Public Overrides Function CreateServiceHost(constructorString As String, baseAddresses As Uri()) As ServiceHostBase
        Dim host As New ServiceHost(Compilation.BuildManager.GetType(constructorString, True), baseAddresses)
        host.Description.Behaviors.Find(Of ServiceBehaviorAttribute)().InstanceContextMode = InstanceContextMode.PerCall
        AddHandler host.Opened, Sub() NameNoNamespaceSchemas(host.Extensions.Find(Of ServiceMetadataExtension)())
        Return host
    End Function

    Private Shared Sub NameNoNamespaceSchemas(metadata As ServiceMetadataExtension)
        If metadata Is Nothing Then Return
        For Each section In metadata.Metadata.MetadataSections
            Dim schemas As New List(Of XmlSchema)
            If TypeOf section.Metadata Is XmlSchema Then schemas.Add(DirectCast(section.Metadata, XmlSchema))
            If TypeOf section.Metadata Is Wsdl.ServiceDescription Then schemas.AddRange(DirectCast(section.Metadata, Wsdl.ServiceDescription).Types.Schemas.Cast(Of XmlSchema))
            For Each schema In schemas
                If schema.TargetNamespace Is Nothing Then schema.TargetNamespace = ""
                For Each import In schema.Includes.OfType(Of XmlSchemaImport)()
                    If import.Namespace Is Nothing Then import.Namespace = ""
                Next
            Next
        Next
    End Sub

End Class
