''' <summary>
''' Carries a version string with master-data groups, which add nothing beyond BaseMasterDataJson.
''' </summary>
Public Class MasterDataVersionJson
    Public Property Version As String
    Public Property MasterDataGroups As IEnumerable(Of MasterDataGroupJson)

End Class

Public Class MasterDataGroupJson
    Inherits BaseMasterDataJson

End Class
