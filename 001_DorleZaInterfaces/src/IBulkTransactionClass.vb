Imports Torvovia.Interfaces

''' <summary>
''' A business object that the bulk transaction manager inserts, updates and broadcasts in sets.
''' </summary>
Public Interface IBulkTransactionClass
    Inherits IDataObject

    ReadOnly Property BroadcastClass As Boolean
    ReadOnly Property LookupField As String

    Function LookupFields() As Dictionary(Of String, DbType)

    Function GetDataTableForBulkInsert() As DataTable

    Function GetPropertyValue(propertyName As String, defaultValue As Object) As Object

    Function BulkUpdate(updateParameters As Dictionary(Of String, Object), args As IFilterArguments) As IMethodResult

End Interface
