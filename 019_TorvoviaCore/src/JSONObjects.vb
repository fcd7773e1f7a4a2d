''' <summary>
''' Namespace for all objects used to JSON encode/decode objects for various 3rd Party web systems
''' </summary>
''' <remarks></remarks>
''' 
Public Class JSONObjects


#Region "PrintNode"
    ''' <summary>
    ''' Created 09/May/2016 0.0.1.46 - Represents PrintNode JSON Computer object
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Public Class Computer
        ''' <summary>
        ''' Property names match the print service's JSON keys, including case, so a serializer that
        ''' matches by name maps them directly.
        ''' </summary>
        Public Property id As Integer
        Public Property name As String
        ''' <summary>
        ''' Object is used where these classes fix no type, so the value's runtime type is whatever
        ''' the serializer produces for an untyped member.
        ''' </summary>
        Public Property inet As Object
        Public Property inet6 As Object
        Public Property hostname As Object
        Public Property version As Object
        Public Property jre As Object
        Public Property createTimestamp As Date
        Public Property state As String

    End Class

    ''' <summary>
    ''' 0.0.1.46 - Represents PrintNode JSON Printer object
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Public Class Printer
        Public Property id As Integer
        Public Property computer As Computer
        Public Property name As String
        Public Property description As String
        Public Property capabilities As Object
        ''' <summary>
        ''' Brackets escape the VB keyword Default so the property can keep the JSON key's name.
        ''' </summary>
        Public Property [default] As Object
        Public Property createTimestamp As Date
        Public Property state As String
    End Class

    ''' <summary>
    ''' 25/May/2015 0.0.1.43 - Represents PrintNode JSON Options object
    ''' </summary>
    ''' <remarks></remarks>
    Public Class Options
        Public Property copies As Integer
        Public Property pages As String
        Public Property duplex As String
        Public Property paper As String
        Public Property bin As String
    End Class


    Public Class Authentication
        Public Property type As String
        Public Property credentials As Credentials
    End Class

    Public Class Credentials
        Public Property user As String
        Public Property pass As String
    End Class

    ''' <summary>
    ''' Created: 07/May/2015 0.0.1.42 - Represents the JSON PrintJob object that PrintNode sends back when a PoST is done.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class PrintJob
        Public Property id As Integer
        Public Property printer As Printer
        Public Property title As String
        Public Property contentType As String
        Public Property source As String
        Public Property expireAt As Object
        Public Property createTimestamp As Date
        Public Property state As String
    End Class

    ''' <summary>
    '''  08/May/2015 - 0.0.1.41 Created
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' Created 08/May/2015 - 0.0.1.41
    ''' </history>
    Public Class PrintJobToSend
        Public Property printerId As Integer
        Public Property title As String
        Public Property contentType As String
        ''' <summary>
        ''' Holds the data in the form named by contentType, e.g. base64 text for a base64 PDF.
        ''' </summary>
        Public Property content As String
        Public Property source As String
        ''' <summary>
        ''' The credentials travel inside the job object that is sent.
        ''' </summary>
        Public Property authentication As Authentication

    End Class


#End Region


    Public Class Account


        Public Property creatorRef As String
    End Class
    ''' <summary>
    ''' 0.0.1.42 - Represents PrintNode PrintContent Enum
    ''' </summary>
    ''' <remarks></remarks>
    '''
    Public Enum ContentType
        ''' <summary>
        ''' contentType on the job classes is a String, so these members relate to it only by name.
        ''' </summary>
        pdf_base64 = 0
        raw_base54 = 1
        pdf_uri = 2
        raw_uri = 3
    End Enum

End Class
