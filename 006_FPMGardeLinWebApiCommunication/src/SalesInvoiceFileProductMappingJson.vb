''' <summary>
''' Mapping record pairing a product code with a mapping code for a given import format id.
''' </summary>
Public Class SalesInvoiceFileProductMappingJson
    Inherits BaseMasterDataJson

    Public Property ProductCode() As String
        Get
            Return _ProductCode
        End Get
        Set(ByVal value As String)
            _ProductCode = value
        End Set
    End Property
    Private _ProductCode As String

    Public Property MappingCode() As String
        Get
            Return _MappingCode
        End Get
        Set(ByVal value As String)
            _MappingCode = value
        End Set
    End Property
    Private _MappingCode As String

    ''' <summary>
    ''' Integer, so an unset id reads as 0; nothing here checks it against a known format.
    ''' </summary>
    Public Property ImportFormatId() As Integer
        Get
            Return _ImportFormatId
        End Get
        Set(ByVal value As Integer)
            _ImportFormatId = value
        End Set
    End Property
    Private _ImportFormatId As Integer

End Class
