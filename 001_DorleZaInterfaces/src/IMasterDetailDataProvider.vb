Imports Torvovia.Interfaces

''' <summary>
''' Supplies a master/detail selection grid: its data, the columns shown and the fields that hold selections and totals.
''' </summary>
Public Interface IMasterDetailDataProvider

    ReadOnly Property SysArgs As ISystemArguments
    ReadOnly Property MasterKeyFieldName As String
    ReadOnly Property DetailKeyFieldName As String
    ReadOnly Property CheckBoxMasterFieldName As String
    ReadOnly Property CheckBoxDetailFieldName As String
    ReadOnly Property MasterSelectEnabled As Boolean
    ReadOnly Property DetailSelectEnabled As Boolean
    ReadOnly Property QuantitySelectEnabled As Boolean
    ReadOnly Property SelectedQuantityFieldName As String
    ReadOnly Property TotalQuantityFieldName As String
    ReadOnly Property PackSelectedQuantityFieldName As String

    Function GetMasterDetailData(args As IFilterArguments) As DataSet

    Function GetVisibleMasterColumns() As IEnumerable(Of String)

    Function GetVisibleDetailColumns() As IEnumerable(Of String)

    Function GetFixedWidthFields() As IEnumerable(Of Tuple(Of String, Integer))

    Function GetSummaryFields() As IEnumerable(Of Tuple(Of String, Integer, String))

End Interface
