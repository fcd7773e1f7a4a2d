''' <summary>
''' A business object that lists its records as a DataTable.
''' </summary>
Public Interface IDataTableHolderBusinessClass

  Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

End Interface
