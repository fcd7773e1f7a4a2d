''' <summary>
''' USDA block record carrying a status code string; nothing here resolves it to a status record.
''' </summary>
Public Class UsdaBlockJson
    Inherits BaseMasterDataJson


    Public Property UsdaBlockStatusCode() As String
        Get
            Return _UsdaBlockStatusCode
        End Get
        Set(ByVal value As String)
            _UsdaBlockStatusCode = value
        End Set
    End Property
    Private _UsdaBlockStatusCode As String

End Class
