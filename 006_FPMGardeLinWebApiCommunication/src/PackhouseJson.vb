''' <summary>
''' Packhouse record adding PackerPrefix, a string stored as given with no checks.
''' </summary>
Public Class PackhouseJson
    Inherits BaseMasterDataJson


    Public Property PackerPrefix() As String
        Get
            Return _PackerPrefix
        End Get
        Set(ByVal value As String)
            _PackerPrefix = value
        End Set
    End Property
    Private _PackerPrefix As String

End Class
