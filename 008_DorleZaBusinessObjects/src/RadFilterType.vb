''' <summary>
''' Ignore values that business objects give their list filters. EqualTo marks a filter matched by
''' equality, which is ignored while it holds its default of 0.
''' </summary>
Public Enum RadFilterType
    EqualTo = 0
End Enum
