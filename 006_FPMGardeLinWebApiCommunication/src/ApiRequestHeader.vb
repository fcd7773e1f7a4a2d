' Identifies a connection and facility pair used as a dictionary key, so two headers built
' separately from the same connection id and facility ID match.
Imports DorleZa.BusinessObjects

Public Structure ApiRequestHeader
    Public Property ConnectionId As Integer
    Public Property Facility As Facility

    Public Sub New(ByVal connectionId As Integer,
                   ByVal facility As Facility)
        Me.ConnectionId = connectionId
        Me.Facility = facility
    End Sub

    Public Overrides Function Equals(obj As Object) As Boolean
        If TypeOf obj IsNot ApiRequestHeader Then Return False
        Dim header = CType(obj, ApiRequestHeader)
        Return Me.ConnectionId = header.ConnectionId AndAlso
               CInt(Me.Facility.ID) = CInt(header.Facility.ID)
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' For example, connection 5 with facility ID 12 hashes the string "5_12", which agrees
        ' with Equals.
        Return String.Format("{0}_{1}", Me.ConnectionId, CInt(Me.Facility.ID)).GetHashCode()
    End Function
End Structure
