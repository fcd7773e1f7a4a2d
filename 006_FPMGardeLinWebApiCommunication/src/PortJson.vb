''' <summary>
''' Port record adding a Country string, stored as given with no lookup.
''' </summary>
Public Class PortJson
    Inherits BaseMasterDataJson


    Public Property Country() As String
        Get
            Return _Country
        End Get
        Set(ByVal value As String)
            _Country = value
        End Set
    End Property
    Private _Country As String

End Class
