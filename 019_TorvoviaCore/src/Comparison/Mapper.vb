' Picks the candidates sharing the most matching property values with a source object, using the
' comparer given at construction to count the matches.
Option Strict On
Namespace Comparison
Public Class Mapper(Of TA, TB)

    Private ReadOnly _comparer As IComparer(Of TA, TB)

    Public Sub New(comparer As IComparer(Of TA, TB))
        _comparer = comparer
    End Sub

    Public Function Map(objectMappedFrom As TA, collectionMappedTo As IEnumerable(Of TB)) As IList(Of TB)
        Dim mapped As New List(Of TB)
        Dim MatchCount As Integer = 0
        For Each target In collectionMappedTo
            Dim count As Integer = _comparer.NumberOfMatchingPropertyValues(objectMappedFrom, target)
            ' A higher count restarts the list and ties above zero join it, so counts 1, 3, 3, 2
            ' give both 3s in input order; all zeros give an empty list.
            If count > MatchCount Then
                MatchCount = count
                mapped.Clear()
                mapped.Add(target)
            ElseIf count > 0 AndAlso count = MatchCount Then
                mapped.Add(target)
            End If
        Next
        Return mapped
    End Function

End Class
End Namespace
