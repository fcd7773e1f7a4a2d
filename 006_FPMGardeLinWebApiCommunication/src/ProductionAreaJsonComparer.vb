''' <summary>
''' Equality rule that treats two production areas as equal when their Code values match, ignoring
''' every other field; GetHashCode hashes Code alone, so matching areas collide in hash sets and
''' Distinct.
''' </summary>
Public Class ProductionAreaJsonComparer
    Implements IEqualityComparer(Of ProductionAreaJson)

    Public Overloads Function Equals(ByVal x As ProductionAreaJson, ByVal y As ProductionAreaJson) As Boolean Implements IEqualityComparer(Of ProductionAreaJson).Equals
        If x Is y Then Return True
        If x Is Nothing OrElse y Is Nothing Then Return False
        Return x.Code = y.Code
    End Function

    Public Overloads Function GetHashCode(ByVal obj As ProductionAreaJson) As Integer Implements IEqualityComparer(Of ProductionAreaJson).GetHashCode
        If obj Is Nothing Then Return 0
        Return obj.Code.GetHashCode
    End Function

End Class
