''' <summary>
''' Facility id, code and description for mobile transfer; the three-argument constructor fills the
''' inherited Id, as ParseProducts uses it.
''' </summary>
<Serializable()>
Public Class MobileFacilityModel
    Inherits BaseMobileModel

    Public Property FacilityCode As String
    Public Property FacilityDescription As String

    Public Sub New()

    End Sub

    Public Sub New(facilityId As Integer, facilityCode As String, facilityDescription As String)
        Id = facilityId
        Me.FacilityCode = facilityCode
        Me.FacilityDescription = facilityDescription
    End Sub
End Class
