' Builds, hashes and applies data-sync DataSets whose tables come from the sync objects a subclass
' returns for an index through GetDataSyncObjects. GetSyncDataSet copies each object's table into
' a new DataSet, and GetSyncDataTableHashValues turns each table into a TableHashValues row
' holding its name and hash. The compare and update methods flag changed rows and return the
' changed tables together with that hash table. SyncDataSetHasChangeData, DataSyncResultsToString
' and SynchroniseDataSet then look that table up by name. SynchroniseDataSet passes each flagged
' table's sync object to SyncData over one connection and collects failures in the caller's list.
Imports Torvovia.Interfaces
Imports System.Text

Public Class BaseDalvaVanSyncFactory : Implements IDalvaVanSyncFactory
  Protected Friend msysArgs As ISystemArguments

  ''' <summary>
  ''' CreateSyncDataSetIndexesDataTable replaces this with a fresh, empty Id/Description table, and
  ''' AddSyncDataSetIndexesDataTableRow appends to it, so the create call must come first.
  ''' </summary>
  Private _SyncDataSetIndexesDataTable As DataTable
  Private Const HashValuesDataTableName As String = "TableHashValues"
  Public Sub New(ByVal sysArgs As ISystemArguments)
    msysArgs = sysArgs
  End Sub
#Region "Structures"
  ''' <summary>
  ''' These are positional indexes and must match the column order in CreateHashValuesDataTable;
  ''' HasValue indexes the HashValue column.
  ''' </summary>
  Private Enum TableHashValuesColumnIndex
    TableName = 0
    HasValue = 1
    DataHasChanged = 2
    ErrorMsg = 3
  End Enum
#End Region

#Region "Private/Friend Methods"
  ''' <summary>
  ''' A copy is added because a DataTable that already belongs to another DataSet cannot be added to
  ''' a second one.
  ''' </summary>
  Private Shared Sub AddSyncDataTable(ByVal dataSync As IDalvaVanSyncObject, ByVal datSet As DataSet, ByVal createdDateTime As DateTime)
    dataSync.DataSyncCreatedDateTime = createdDateTime
    datSet.Tables.Add(dataSync.GetDataSyncTable.Copy)
  End Sub

  Protected Friend Function CreateSyncDataSetIndexesDataTable() As DataTable
    _SyncDataSetIndexesDataTable = New DataTable("dtSyncDataSetIndexes")
    Dim dc As New DataColumn("Id", Type.GetType("System.Int32"))
    _SyncDataSetIndexesDataTable.Columns.Add(dc)
    dc = New DataColumn("Description", Type.GetType("System.String"))
    _SyncDataSetIndexesDataTable.Columns.Add(dc)
    Return _SyncDataSetIndexesDataTable
  End Function

  Protected Sub AddSyncDataSetIndexesDataTableRow(ByVal id As Integer, ByVal description As String)
    Dim dr As DataRow
    dr = _SyncDataSetIndexesDataTable.NewRow
    dr(0) = id
    dr(1) = description
    _SyncDataSetIndexesDataTable.Rows.Add(dr)
  End Sub

  Public Overridable Function ListSyncDataSetIndexesAsDataTable() As System.Data.DataTable Implements IDalvaVanSyncFactory.ListSyncDataSetIndexesAsDataTable
    Return Nothing
  End Function
#End Region

#Region "Class Methods"
  Public Function GetHashValueOfDataSet(ByVal dataSyncIndex As Integer) As String Implements IDalvaVanSyncFactory.GetHashValueOfDataSet
    Dim datSet As DataSet = GetSyncDataSet(dataSyncIndex, Constants.EmptyDateValue)
    Return DataSyncHelper.GetHashValueOfDataSet(datSet)
  End Function

  Public Function GetSyncDataSet(ByVal dataSyncIndex As Integer, ByVal createdDateTime As DateTime) As DataSet Implements IDalvaVanSyncFactory.GetSyncDataSet
    Dim datSet As New DataSet
    AddSynTablesToDataSet(dataSyncIndex, datSet, createdDateTime)
    Return datSet
  End Function

  ''' <summary>
  ''' The defaults start each row unchanged and error-free, so DataSyncResultsToString never reads
  ''' DBNull from these two columns.
  ''' </summary>
  Private Function CreateHashValuesDataTable() As DataTable
    Dim dt As New DataTable(HashValuesDataTableName)
    Dim dc As New DataColumn("TableName", Type.GetType("System.String"))
    dt.Columns.Add(dc)
    dc = New DataColumn("HashValue", Type.GetType("System.String"))
    dt.Columns.Add(dc)
    dc = New DataColumn("DataHasChanged", Type.GetType("System.Boolean"))
    dc.DefaultValue = False
    dt.Columns.Add(dc)
    dc = New DataColumn("ErrorMsg", Type.GetType("System.String"))
    dc.DefaultValue = String.Empty
    dt.Columns.Add(dc)
    Return dt
  End Function

  ''' <summary>
  ''' For example, a flagged row named Orders that has an error yields "Orders: CHANGED" and then "
  ''' ERROR: Unable to locate table.".
  ''' </summary>
  Public Function DataSyncResultsToString(ByVal datset As DataSet) As String Implements IDalvaVanSyncFactory.DataSyncResultsToString
    Dim str As New StringBuilder
    Dim dt As DataTable = datset.Tables(HashValuesDataTableName)
    For Each dr As DataRow In dt.Rows
      If str.Length > 0 Then
        str.Append(vbCrLf)
      End If
      str.Append(dr(TableHashValuesColumnIndex.TableName) & ": " & CStr(IIf(CBool(dr(TableHashValuesColumnIndex.DataHasChanged)), "CHANGED", "Unchanged")))
      If CStr(dr(TableHashValuesColumnIndex.ErrorMsg)).Length > 0 Then
        str.Append(vbCrLf)
        str.Append("   ERROR: " & dr(TableHashValuesColumnIndex.ErrorMsg))
      End If
    Next
    Return str.ToString
  End Function

  ''' <summary>
  ''' A hash row is flagged when datSet has a table of the same name with at least one row, and that
  ''' table is copied into the result. A missing name makes the indexer return Nothing, so
  ''' table2.Rows throws and the error is recorded instead. datTableHashValues1 is changed in place
  ''' and added itself rather than copied, so it must not already belong to a DataSet.
  ''' </summary>
  Public Function SyncDataTableHashValuesUpdateDataHasChanged(ByVal datTableHashValues1 As DataTable, ByVal datSet As DataSet) As DataSet Implements IDalvaVanSyncFactory.SyncDataTableHashValuesUpdateDataHasChanged
    Dim table2 As DataTable
    Dim datSetToReturn As New DataSet
    Dim tableName As String
    For Each dr1 As DataRow In datTableHashValues1.Rows
      tableName = CStr(dr1(TableHashValuesColumnIndex.TableName))

      Try
        table2 = datSet.Tables(tableName)

        If table2.Rows.Count > 0 Then
          'We have changes !!!
          dr1(TableHashValuesColumnIndex.DataHasChanged) = True
          datSetToReturn.Tables.Add(table2.Copy)
        End If
      Catch ex As Exception
        dr1(TableHashValuesColumnIndex.ErrorMsg) = "Unable to locate table."
      End Try
    Next

    datSetToReturn.Tables.Add(datTableHashValues1)
    Return datSetToReturn
  End Function

  ''' <summary>
  ''' Only the first row of datTableHashValues2 with the same TableName is compared. Differing
  ''' hashes, such as "A1" against "B2", flag the row and copy datSet's table of that name.
  ''' Unmatched rows get an error and stay unflagged, and rows found only in datTableHashValues2 are
  ''' ignored.
  ''' </summary>
  Public Function SyncDataTableHashValuesCompare(ByVal datTableHashValues1 As DataTable, ByVal datTableHashValues2 As DataTable, ByVal datSet As DataSet) As DataSet Implements IDalvaVanSyncFactory.SyncDataTableHashValuesCompare
    Dim tableName As String
    Dim datSetToReturn As New DataSet
    For Each dr1 As DataRow In datTableHashValues1.Rows
      tableName = CStr(dr1(TableHashValuesColumnIndex.TableName))
      Dim rows() As DataRow = datTableHashValues2.Select("TableName='" & tableName & "'")
      If rows.Length > 0 Then
        If rows(0)(TableHashValuesColumnIndex.HasValue) <> dr1(TableHashValuesColumnIndex.HasValue) Then
          'We have changes !!!
          dr1(TableHashValuesColumnIndex.DataHasChanged) = True
          datSetToReturn.Tables.Add(datSet.Tables(tableName).Copy)
        End If
      Else
        dr1(TableHashValuesColumnIndex.ErrorMsg) = "Unable to match table."
      End If
    Next
    datSetToReturn.Tables.Add(datTableHashValues1)
    Return datSetToReturn
  End Function

  Public Function SyncDataSetHasChangeData(ByVal datSet As DataSet) As Boolean Implements IDalvaVanSyncFactory.SyncDataSetHasChangeData
    Dim rows() As DataRow = datSet.Tables(HashValuesDataTableName).Select("DataHasChanged=1")
    Return rows.Length > 0
  End Function

  ''' <summary>
  ''' DataHasChanged and ErrorMsg keep their defaults, so every row starts unflagged.
  ''' </summary>
  Public Function GetSyncDataTableHashValues(ByVal datSet As DataSet) As DataTable Implements IDalvaVanSyncFactory.GetSyncDataTableHashValues
    Dim dt As DataTable
    Dim dr As DataRow
    dt = CreateHashValuesDataTable()

    For Each dtSync As DataTable In datSet.Tables
      dr = dt.NewRow()
      dr(TableHashValuesColumnIndex.TableName) = dtSync.TableName
      dr(TableHashValuesColumnIndex.HasValue) = DataSyncHelper.GetHashValueOfDataTable(dtSync)
      dt.Rows.Add(dr)
    Next
    Return dt
  End Function

  Public Sub AddSynTablesToDataSet(ByVal dataSyncIndex As Integer, ByVal datSet As DataSet, ByVal createdDateTime As DateTime) Implements IDalvaVanSyncFactory.AddSynTablesToDataSet
    Dim dataSyncObjects As List(Of IDalvaVanSyncObject) = GetDataSyncObjects(dataSyncIndex)
    For Each dataSync In dataSyncObjects
      AddSyncDataTable(dataSync, datSet, createdDateTime)
    Next
  End Sub

  ''' <summary>
  ''' The base returns an empty list, so the methods built on it add, clear and sync nothing until a
  ''' subclass overrides it.
  ''' </summary>
  Public Overridable Function GetDataSyncObjects(ByVal dataSyncIndex As Integer) As List(Of IDalvaVanSyncObject) Implements IDalvaVanSyncFactory.GetDataSyncObjects
    Return New List(Of IDalvaVanSyncObject)
  End Function

  ''' <summary>
  ''' Method: ClearData
  ''' Purpose: Deletes ALL data from the associated tables
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub ClearData(ByVal dataSyncIndex As Integer) Implements IDalvaVanSyncFactory.ClearData
    Dim list As List(Of IDalvaVanSyncObject) = GetDataSyncObjects(dataSyncIndex)
    Dim sb As New StringBuilder
    ' Clears in reverse of list order without stopping at a failure, then throws one
    ' ApplicationException that lists every failure.
    For i As Integer = list.Count - 1 To 0 Step -1
      Try
        list(i).ClearData()
      Catch ex As Exception
        If sb.Length > 0 Then sb.Append(vbCrLf)
        sb.Append("Error clearing " & list(i).DataSyncTableName & ": " & ex.Message & vbCrLf)
      End Try
    Next
    If sb.Length > 0 Then
      Throw New ApplicationException(sb.ToString)
    End If
  End Sub

  ''' <summary>
  ''' Failures are reported through errors rather than thrown. A null datSet returns at once, and
  ''' any exception, such as a failed cast of msysArgs to SystemArguments or a missing
  ''' TableHashValues table, is added to errors as text.
  ''' </summary>
  Public Sub SynchroniseDataSet(ByVal dataSyncIndex As Integer, ByVal datSet As DataSet, ByVal errors As List(Of String)) Implements IDalvaVanSyncFactory.SynchroniseDataSet
    If datSet Is Nothing Then Exit Sub
    RemoverServerErrorsTableIfExists(datSet)

    Dim db As System.Data.Common.DbConnection = Nothing
    Try
      db = DirectCast(msysArgs, SystemArguments).Db.CreateConnection
      db.Open()

      Dim syncList As List(Of IDalvaVanSyncObject) = GetDataSyncObjects(dataSyncIndex)
      'List of hashValues
      Dim datTableHashes As DataTable = datSet.Tables(HashValuesDataTableName)
      For Each dto As IDalvaVanSyncObject In syncList
        'Get Association between hash table and created HashTable - to determine if data needs updating
        Dim drr() As DataRow
        ' Objects with no hash row, or whose row is unflagged, are skipped. The rest sync in list
        ' order over the one open connection, which is closed in Finally.
        drr = datTableHashes.Select("TableName='" & dto.DataSyncTableName & "'")
        If drr.Length > 0 Then
            If drr(0)(TableHashValuesColumnIndex.DataHasChanged) = True Then
              'Sync Table
              SyncData(dto, db, datSet, errors)
            End If
          End If
      Next

    Catch ex As Exception
      errors.Add(ex.ToString)
    Finally
      If db IsNot Nothing Then
        db.Close()
      End If
    End Try
  End Sub

  ''' <summary>
  ''' A status other than Complete adds the ErrorMessage to errors, and the loop goes on with the
  ''' next object.
  ''' </summary>
  Private Shared Sub SyncData(ByVal dataSync As IDalvaVanSyncObject, ByVal db As System.Data.Common.DbConnection, ByVal datSet As DataSet, ByVal errors As List(Of String))
    Dim result As IMethodResult

    result = dataSync.SyncDataTable(db, datSet)

    If result.Result <> IMethodResult.MethodResultStatus.Complete Then
      errors.Add(result.ErrorMessage)
    End If
  End Sub

  ''' <summary>
  ''' Remove throws when the table is absent; swallowing that makes absence a no-op.
  ''' </summary>
  Private Shared Sub RemoverServerErrorsTableIfExists(ByRef MyDataset As DataSet)
    Try
      MyDataset.Tables.Remove("ServerErrors")
    Catch ex As Exception
      'Problems removing table
    End Try
  End Sub

#End Region

End Class
