''' <summary>
''' Ignore values that report criteria give their list filters: SearchWhere for a text or id filter
''' searched with a where clause, YesNoAny for a Yes/No/Any filter, which ignores Any.
''' </summary>
Public Enum ProduceBinType
    SearchWhere = 0
    YesNoAny = Torvovia.Core.Data.YesNoAnyState.Any
End Enum
