Namespace BusinessCentral.Json
''' <summary>
''' A vendor (supplier) record. Property names follow the API's JSON field names so Json.NET binds
''' them without attributes.
''' </summary>
Public Class Vendor
    Public Property no As String
    Public Property name As String
    Public Property address As String
    Public Property address2 As String
    Public Property city As String
    Public Property county As String
    Public Property postCode As String
    Public Property countryRegionCode As String
    Public Property email As String
    Public Property phoneNo As String
    Public Property vendorPostingGroup As String
End Class
End Namespace
