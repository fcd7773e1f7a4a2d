''' <summary>
''' A record that operational cost templates are applied to (purchase order, despatch, payment pool ...).
''' </summary>
Public Interface IOperationalCostClass
    Inherits Torvovia.Interfaces.IDataObject

    Function CostLinesExist(compareWithRow As DataRow) As Boolean

    Function FetchCostCalculationData(ids As List(Of Integer)) As DataTable

End Interface
