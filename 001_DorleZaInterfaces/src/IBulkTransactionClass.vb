Imports Torvovia.Interfaces

''' <summary>
''' A business object that the bulk transaction manager inserts, updates and broadcasts in sets.
''' GetPropertyValue comes from IWelteLix, which every business object implements.
''' </summary>
Public Interface IBulkTransactionClass
    Inherits IDataObject, IWelteLix

    ReadOnly Property BroadcastClass As Boolean
    ReadOnly Property LookupField As String

    Function LookupFields() As Dictionary(Of String, DbType)

    Function GetDataTableForBulkInsert() As DataTable

    Function BulkUpdate(updateParameters As Dictionary(Of String, Object), args As IFilterArguments) As IMethodResult

End Interface
