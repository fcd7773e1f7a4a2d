''' <summary>
''' Nested classes hold data shaped like the JSON of a print service, with lowercase property names
''' that match the JSON keys. Computer and Printer describe machines, and a Printer nests its
''' Computer. PrintJob describes a job that has been received and nests its Printer. PrintJobToSend
''' is the outgoing form, which names the printer only by its id, carries the content itself and can
''' carry Authentication with Credentials.
''' </summary>
Public Class JSONObjects


  Public Class Computer
    Public Property id As Integer
    Public Property name As String
    ''' <summary>
    ''' These are typed Object so that they can take any JSON value, including null.
    ''' </summary>
    Public Property inet As Object
    Public Property inet6 As Object
    Public Property hostname As Object
    Public Property version As Object
    Public Property jre As Object
    Public Property createTimestamp As Date
    Public Property state As String
  End Class

  Public Class Printer
    Public Property id As Integer
    Public Property computer As Computer
    Public Property name As String
    Public Property description As String
    Public Property capabilities As Object
    ''' <summary>
    ''' The brackets escape the Visual Basic keyword Default so the property can keep the JSON key
    ''' name.
    ''' </summary>
    Public Property [default] As Object
    Public Property createTimestamp As Date
    Public Property state As String
  End Class

  Public Class Options
    Public Property copies As Integer
    Public Property pages As String
    Public Property duplex As String
    Public Property paper As String
    Public Property bin As String
  End Class

  Public Class Credentials
    Public Property user As String
    Public Property pass As String
  End Class

  Public Class Authentication
    Public Property type As String
    Public Property credentials As Credentials
  End Class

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

  Public Class PrintJobToSend
    Public Property printerId As Integer
    Public Property title As String
    Public Property contentType As String
    ''' <summary>
    ''' The form of this string follows contentType.
    ''' </summary>
    Public Property content As String
    Public Property source As String
    Public Property authentication As Authentication
  End Class

  ''' <summary>
  ''' The member names are written with underscores in place of any other separator.
  ''' </summary>
  Public Enum ContentType
    pdf_base64
    raw_base54
    pdf_uri
    raw_uri
  End Enum

End Class
