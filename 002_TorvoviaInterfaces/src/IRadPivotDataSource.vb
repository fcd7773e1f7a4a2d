''' <summary>
''' Supplies pivot data through a single untyped GetData call.
''' </summary>
Public Interface IRadPivotDataSource

    Function GetData() As Object

End Interface
