Imports System.Data
Imports System.Collections.Generic

''' <summary>
''' Sync data is grouped by an Integer dataSyncIndex. Most members take one, while the
''' hash-value members work on DataTables of hash values.
''' </summary>
Public Interface IDalvaVanSyncFactory

    ''' <summary>
    ''' Returns the list of datasyncindex and
    ''' the current Data Sync DataTable HashValues
    ''' for each of the datasyncindexes listed.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function ListSyncDataSetIndexesAsDataTable() As DataTable

    ''' <summary>
    ''' Return the current hash value for dataSyncIndex.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetHashValueOfDataSet(ByVal dataSyncIndex As Integer) As String

    ''' <summary>
    ''' GetSyncDataSet returns a DataSet, while AddSynTablesToDataSet adds to the caller's
    ''' datSet; both take the same index and createdDateTime. SynchroniseDataSet reports through
    ''' the errors list it is given, which is passed by value but is a reference, so entries
    ''' added to it reach the caller.
    ''' </summary>
    Function GetSyncDataSet(ByVal dataSyncIndex As Integer, ByVal createdDateTime As System.DateTime) As DataSet
    Sub AddSynTablesToDataSet(ByVal dataSyncIndex As Integer, ByVal datSet As DataSet, ByVal createdDateTime As System.DateTime)

    ''' <summary>
    ''' Apply the data to all the application datObject(s).
    ''' </summary>
    ''' <param name="datSet"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Sub SynchroniseDataSet(ByVal dataSyncIndex As Integer, ByVal datSet As DataSet, ByVal errors As List(Of String))


    ''' <summary>
    ''' Takes both hash-value tables from the caller.
    ''' SyncDataTableHashValuesUpdateDataHasChanged, by contrast, takes one table and compares
    ''' it with current values.
    ''' </summary>
    Function SyncDataTableHashValuesCompare(ByVal datTableHashValues1 As DataTable, ByVal datTableHashValues2 As DataTable, ByVal datSet As DataSet) As DataSet

    ''' <summary>
    ''' Cycle though the current datTableHashValues and compare with the current
    ''' sync hash values for each of the datObject. Any differences indicate we need
    ''' to update with data from the parent. Sets the DataSyncHasChangeData = true
    ''' for each table that differs.
    ''' </summary>
    ''' <param name="datTableHashValues1"></param>
    ''' <param name="datSet"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function SyncDataTableHashValuesUpdateDataHasChanged(ByVal datTableHashValues1 As DataTable, ByVal datSet As DataSet) As DataSet

    ''' <summary>
    ''' The source DataTableHashValues
    ''' </summary>
    ''' <remarks></remarks>
    Function GetSyncDataTableHashValues(ByVal datSet As DataSet) As DataTable

    ''' <summary>
    ''' Returns true if any of the DataTables contain data.
    ''' If true then GetSyncData will contain data.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function SyncDataSetHasChangeData(ByVal datSet As DataSet) As Boolean

    Function DataSyncResultsToString(ByVal datset As DataSet) As String

    ''' <summary>
    ''' Clear all the data in this datSyncIndex. 
    ''' Used in the Sync Viewer form and also whe settings up the popup delivery client.
    ''' </summary>
    ''' <param name="dataSyncIndex"></param>
    ''' <remarks></remarks>
    Sub ClearData(ByVal dataSyncIndex As Integer)

    ''' <summary>
    ''' The sync objects of dataSyncIndex.
    ''' </summary>
    Function GetDataSyncObjects(ByVal dataSyncIndex As Integer) As List(Of IDalvaVanSyncObject)

End Interface
