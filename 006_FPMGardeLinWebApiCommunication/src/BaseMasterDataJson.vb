''' <summary>
''' Base shape for master-data records: identifier, code, description and deletion date.
''' </summary>
Public Class BaseMasterDataJson
    Public Property Id As Object
    Public Property Code As String
    Public Property Description As String
    Public Property DeletedDate As Date
End Class
