''' <summary>
''' Voyage record that adds the vessel to the master-data fields.
''' </summary>
Public Class VoyageJson
    Inherits BaseMasterDataJson
    Public Property Vessel As VesselJson
End Class
