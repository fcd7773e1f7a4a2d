''' <summary>
''' Vessel record carrying only the inherited master-data fields.
''' </summary>
Public Class VesselJson
    Inherits BaseMasterDataJson
End Class
