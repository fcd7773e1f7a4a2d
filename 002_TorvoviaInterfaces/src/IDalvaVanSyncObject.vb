Imports System.Data
Imports System.Data.Common

''' <summary>
''' Identifies one syncable table by DataSyncTableName. DataSyncMethod is read-only, while
''' DataSyncCreatedDateTime is writable.
''' </summary>
Public Interface IRadHasDataSync

    ReadOnly Property DataSyncMethod() As Constants.DataSyncMethod
    Property DataSyncCreatedDateTime() As DateTime
    Function GetDataSyncFilterArguments() As IFilterArguments

    ReadOnly Property DataSyncTableName() As String

    ''' <summary>
    ''' Provided for Bulk Updates 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetDataSyncTable() As DataTable

    ''' <summary>
    ''' Receives a DbConnection rather than a transaction and reports through IMethodResult.
    ''' </summary>
    Function SyncDataTable(ByVal db As DbConnection, ByVal datSet As DataSet) As IMethodResult
    Function GetHashValueForDataSync() As String

End Interface

''' <summary>
''' A data object whose table takes part in data sync; ClearData comes from IDataObject.
''' </summary>
Public Interface IDalvaVanSyncObject
    Inherits IDataObject, IRadHasDataSync

End Interface
