' Defines an XML-serializable enumeration of three bin transfer kinds, bound to a fixed XML
' namespace.
Imports System
Imports System.Xml.Serialization

Namespace FreshPackKiwiService

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1586.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Enum BinTransferType

        ''' <summary>
        ''' Values follow declaration order, so Standard is 0 and is also the value of an unset
        ''' field.
        ''' </summary>
        Standard

        NSSTransfer

        NSSLoadout
    End Enum
    
End Namespace
