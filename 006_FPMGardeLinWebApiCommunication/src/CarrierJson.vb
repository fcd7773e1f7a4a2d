''' <summary>
''' Carrier record that adds an email address to the master-data fields.
''' </summary>
Public Class CarrierJson
    Inherits BaseMasterDataJson
    Public Property Email As String
End Class
