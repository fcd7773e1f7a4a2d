Imports Torvovia.Interfaces

''' <summary>
''' Supplies a master/detail selection grid: its data, its key fields and the columns shown, fixed and summed.
''' </summary>
Public Interface IMasterDetailDataProvider

    ReadOnly Property MasterKeyFieldName As String
    ReadOnly Property DetailKeyFieldName As String

    Function GetMasterDetailData(args As IFilterArguments) As DataSet

    Function GetVisibleMasterColumns() As IEnumerable(Of String)

    Function GetVisibleDetailColumns() As IEnumerable(Of String)

    Function GetFixedWidthFields() As IEnumerable(Of Tuple(Of String, Integer))

    Function GetSummaryFields() As IEnumerable(Of Tuple(Of String, Integer, String))

End Interface

''' <summary>
''' How a column of GetSummaryFields is summed up (the Integer of each tuple); values not given by any caller.
''' </summary>
Public Enum ColumnSummaryMethod
    Sum = 1
    CountUnique = 2
End Enum
