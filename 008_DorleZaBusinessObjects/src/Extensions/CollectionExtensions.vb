' Extension helpers for dictionaries and hash sets that read absent keys without throwing and add
' many items at once.
Namespace Extensions
Public Module CollectionExtensions

  <System.Runtime.CompilerServices.Extension()>
  Public Function GetValues(Of K, V)(dict As IDictionary(Of K, List(Of V)), keys As List(Of K)) As List(Of V)

    Dim values As New List(Of V)
    For Each key In keys
      If dict.ContainsKey(key) Then
        Dim couriers = dict(key)
        values.AddRange(couriers)
      End If
    Next

    ' Lists from several keys can share items, so Distinct drops the repeats; keys missing from
    ' dict are skipped.
    Return values.Distinct.ToList

  End Function

  <System.Runtime.CompilerServices.Extension()>
  Public Function SafeGetValue(Of K, V)(dict As IDictionary(Of K, V), key As K, defaultIfNull As V) As V

    ' defaultIfNull is used only when the key is absent; a key mapped to Nothing still returns
    ' Nothing.
    If dict.ContainsKey(key) Then
      Return dict(key)
    End If

    Return defaultIfNull

  End Function

  <System.Runtime.CompilerServices.Extension()>
  Public Sub AddRange(Of T)(ByVal hashSet As HashSet(Of T), ByVal items As IEnumerable(Of T))
    For Each item As T In items
      hashSet.Add(item)
    Next
  End Sub

End Module
End Namespace
