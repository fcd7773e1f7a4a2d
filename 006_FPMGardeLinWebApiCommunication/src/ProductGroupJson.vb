''' <summary>
''' Product group record pointing up to a produce item through the ProduceCode string.
''' </summary>
Public Class ProductGroupJson
    Inherits BaseMasterDataJson


    Public Property ProduceCode() As String
        Get
            Return _ProduceCode
        End Get
        Set(ByVal value As String)
            _ProduceCode = value
        End Set
    End Property
    Private _ProduceCode As String


End Class
