' Holds one database record in a one-row DataTable and gives derived business classes the open,
' save, list and delete work, built from the table name, key name and columns they define. Opening
' fills mDataRow and accepts its values, so HasChanges compares edits against the loaded values
' and OldId keeps the key that SaveData's UPDATE looks for. Saving inserts or updates the columns
' and reads back the key and time stamp, while deleting runs DeleteRecordOK, then DeleteChildren,
' then a soft or hard delete. Every command goes through mSysArgs.Db and mDbTransaction, so one
' transaction passed to the constructor covers all the reads and writes. The table exists after
' construction, but mDataRow is only set once CreateDataRow, AddNew or an open has run.
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.WelteLix

Namespace WelteLix

    ''' <summary>
    ''' Base of the WelteLix (generic UI) business objects: one record held in mDataRow of mDataTable, whose
    ''' columns the derived class adds in DataTableInit. Reads and writes go straight to the table named by
    ''' TableName through the Data helpers; deletes stamp the deleted-date column unless EnforceDelete is set.
    ''' </summary>
    Public MustInherit Class BaseBusinessClass
        Inherits BaseGenericClass
        Implements IRGDataObject

        ''' <summary>
        ''' Supplies the database (KeyCommand, FilterArgsToDbCommand) and the object events used by
        ''' ObjEvents and BroadCastEvents. Only the sysArgs constructors set it, and the
        ''' parameterless constructor leaves it Nothing.
        ''' </summary>
        Protected mSysArgs As ISystemArguments
        ''' <summary>
        ''' Passed to every Data call, so every command of this object runs in the same transaction.
        ''' It may be Nothing.
        ''' </summary>
        Protected mDbTransaction As DbTransaction
        ''' <summary>
        ''' After CreateDataRow it holds only the current row. Its column list decides what
        ''' OpenRecordByDataReaderRow copies and what SaveData writes.
        ''' </summary>
        Protected mDataTable As DataTable
        ''' <summary>
        ''' The current record. Id, HasChanges, SaveData and OpenDataRow all read or write it, so it
        ''' must exist before any of them runs.
        ''' </summary>
        Protected mDataRow As DataRow
        ''' <summary>
        ''' Chooses INSERT over UPDATE in SaveData. NewCommon, AddNew and Clone set it, and an open
        ''' or a successful save clears it.
        ''' </summary>
        Protected mbIsNew As Boolean
        ''' <summary>
        ''' Keyed by business field name with the data row column name as the value. Keys of a
        ''' Visual Basic Collection are matched without regard to case.
        ''' </summary>
        Private ReadOnly mClassDataRowMaps As New Collection
        Public SkipDbUniquesness As Boolean

#Region "Abstract & Overridable Members"
        Public MustOverride ReadOnly Property TableName() As String Implements IRGDataObject.TableName
        Public MustOverride ReadOnly Property PrimaryKeyFieldName() As String Implements IRGDataObject.PrimaryKeyFieldName
        Public MustOverride ReadOnly Property UniqueDescription() As String Implements IRGDataObject.UniqueDescription
        Public MustOverride Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String, ByVal hideDeletedRecords As Boolean) As Object Implements IRGDataObject.FetchList
        Public MustOverride Function FetchListForComboControl() As DataTable Implements IRGDataObject.FetchListForComboControl
        Public MustOverride Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable Implements IRGDataObject.FetchListForComboControl
        Public MustOverride Function ValidateRecord() As List(Of IValidateRecordResult) Implements IRGDataObject.ValidateRecord
        Public MustOverride Function IsTimeStampCurrent() As Boolean Implements IRGDataObject.IsTimeStampCurrent
        Public MustOverride Function SaveRecord(ByVal bBroadCastEvents As Boolean) As IMethodResult Implements IRGDataObject.SaveRecord
        ''' <summary>
        ''' A failed result, or a warning when warnings are not ignored, stops DeleteRecord before
        ''' anything is removed.
        ''' </summary>
        Public MustOverride Function DeleteRecordOK(ByVal value As Object, Optional ByVal bIgnoreWarnings As Boolean = False) As IMethodResult Implements IRGDataObject.DeleteRecordOK
        ''' <summary>
        ''' Called by DeleteRecord before the record's own row is touched. Returning False ends the
        ''' delete with DeleteFailed and the errMsg set here.
        ''' </summary>
        Public MustOverride Function DeleteChildren(ByVal value As Object, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean, ByRef errMsg As String) As Boolean

        ''' <summary>
        ''' An empty name turns soft deletes off. DeleteRecord then issues a DELETE, and
        ''' OpenRecordByDataReaderRow skips the deleted check.
        ''' </summary>
        Public Overridable ReadOnly Property DeletedDateFieldName() As String Implements IRGDataObject.DeletedDateFieldName
            Get
                Return "DeletedDate"
            End Get
        End Property
        ''' <summary>
        ''' This column is never written by SaveData, which reads it back from the database after
        ''' each save. An empty name skips that read.
        ''' </summary>
        Public Overridable ReadOnly Property TimeStampFieldName() As String Implements IRGDataObject.TimeStampFieldName
            Get
                Return "ConcurTimeStamp"
            End Get
        End Property
        Public Overridable ReadOnly Property DisplayFieldNames() As String
            Get
                Return String.Empty
            End Get
        End Property
        Public Overridable ReadOnly Property PrimaryKeyAutoIncrements() As Boolean Implements IRGDataObject.PrimaryKeyAutoIncrements
            Get
                Return True
            End Get
        End Property
        Public Overridable ReadOnly Property MenuAttribs() As MenuAttributes Implements IRGDataObject.MenuAttribs
            Get
                Return Nothing
            End Get
        End Property
        Protected ReadOnly Property ConcurrencyErrorMessage As String
            Get
                Return "This record has been modified by another user."
            End Get
        End Property

        ''' <summary>
        ''' Passed as the object type with every change event sent by BroadCastEvents.
        ''' </summary>
        Public Overridable Function ObjectType() As String Implements IRGDataObject.ObjectType
            Return Me.GetType.Name
        End Function
        ''' <summary>
        ''' The class name split before each capital, e.g. "FtpAccessLog" gives "Ftp Access Log".
        ''' </summary>
        Public Overridable Function ClassNameAsWords() As String Implements IRGDataObject.ClassNameAsWords
            ' Consecutive capitals are not split, because a space goes only after a lower-case
            ' letter or digit. For example, "HTTPLog" stays "HTTPLog" and "Vat2Rate" gives "Vat2
            ' Rate".
            Return Text.RegularExpressions.Regex.Replace(Me.GetType.Name, "(?<=[a-z0-9])(?=[A-Z])", " ")
        End Function
        Public Overridable Function CreateInstanceOfFilterArguments() As IFilterArguments Implements IRGDataObject.CreateInstanceOfFilterArguments
            Return New FilterArguments
        End Function
        Public Overridable Function GetModuleTableData() As ModuleTableDataValues Implements IRGDataObject.GetModuleTableData
            Return New ModuleTableDataValues With {.Description = ClassNameAsWords(), .TableName = TableName, .ValueFieldName = PrimaryKeyFieldName, .DisplayFieldName = DisplayFieldNames}
        End Function
        Public Overridable Function FindFilterArgumentPropertyName() As String Implements IRGDataObject.FindFilterArgumentPropertyName
            Return "Id"
        End Function
        Public Overridable Sub AfterDefaultPropertyValuesSet(ByVal genUI As IGenericUI) Implements IRGDataObject.AfterDefaultPropertyValuesSet
        End Sub
        ''' <summary>
        ''' Refuses by default, so list editing only works where a derived class overrides it.
        ''' </summary>
        Public Overridable Function SaveDataTableChanges(ByVal datTable As DataTable, ByVal broadCastEvents As Boolean, ByRef errMsg As String) As Boolean Implements IRGDataObject.SaveDataTableChanges
            errMsg = $"{ClassNameAsWords()} does not save list changes."
            Return False
        End Function
        Public Overridable Function SaveCheckedListData(ByVal datObject As IRGDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByRef errMsg As String) As Boolean Implements IRGDataObject.SaveCheckedListData
            errMsg = $"{ClassNameAsWords()} does not save checked list data."
            Return False
        End Function
        ''' <summary>
        ''' A checked list shows the same rows as the combo list unless overridden.
        ''' </summary>
        Public Overridable Function GetCheckedListData(ByVal args As IFilterArguments) As DataTable Implements IRGDataObject.GetCheckedListData
            Return FetchListForComboControl(args)
        End Function
        ''' <summary>
        ''' Matching ignores case. Any other name gives Nothing, so the caller can try other
        ''' objects.
        ''' </summary>
        Public Overridable Function FetchListDataObjectByTableName(ByVal tableName As String) As IRGDataObject Implements IRGDataObject.FetchListDataObjectByTableName
            ' A list row's table carries the name GetDataTable gives it.
            Return If(String.Equals(tableName, "dat" & Me.GetType.Name, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(tableName, Me.TableName, StringComparison.OrdinalIgnoreCase), Me, Nothing)
        End Function
        Public Overridable Sub FetchListMasterRowExpanding(ByVal datRow As DataRow) Implements IRGDataObject.FetchListMasterRowExpanding
        End Sub
#End Region

#Region "UI Schemas"
        ''' <summary>
        ''' Any group other than List and ReportCriteria, the edit group included, falls to the edit
        ''' schema.
        ''' </summary>
        Public Function GetUISchema(ByVal propertyGroup As IRGDataObject.PropertyGroupIndex) As List(Of ControlProperties) Implements IRGDataObject.GetUISchema
            Select Case propertyGroup
                Case IRGDataObject.PropertyGroupIndex.List
                    Return GetFetchListUISchema()
                Case IRGDataObject.PropertyGroupIndex.ReportCriteria
                    Return GetReportCriteriaUISchema()
                Case Else
                    Return GetEditUISchema()
            End Select
        End Function
        Public Overridable Function GetEditUISchema() As List(Of ControlProperties)
            Return New List(Of ControlProperties)
        End Function
        Public Overridable Function GetFetchListUISchema() As List(Of ControlProperties)
            Return New List(Of ControlProperties)
        End Function
        Public Overridable Function GetReportCriteriaUISchema() As List(Of ControlProperties)
            Return New List(Of ControlProperties)
        End Function
        Public Overridable Function GetUIGroupControlProperties() As List(Of ControlGroupProperties) Implements IRGDataObject.GetUIGroupControlProperties
            Return New List(Of ControlGroupProperties)
        End Function
        Public Overridable Function GetUIDependants() As List(Of BusinessObjectDependant) Implements IRGDataObject.GetUIDependants
            Return New List(Of BusinessObjectDependant)
        End Function
        Public Overridable Function GetUIActions() As List(Of UIAction) Implements IRGDataObject.GetUIActions
            Return New List(Of UIAction)
        End Function
        Public Overridable Sub ProcessUIAction(ByVal action As UIAction) Implements IRGDataObject.ProcessUIAction
        End Sub
#End Region

#Region "Record State"
        Public ReadOnly Property SysArgs() As ISystemArguments Implements IRGDataObject.SysArgs
            Get
                Return mSysArgs
            End Get
        End Property
        ''' <summary>
        ''' Reads through mSysArgs, so it needs an object built with the sysArgs constructors.
        ''' </summary>
        Public ReadOnly Property ObjEvents() As IObjectEvents Implements IRGDataObject.ObjEvents
            Get
                Return mSysArgs.ObjectEvents
            End Get
        End Property
        ''' <summary>
        ''' Reads and writes the key column of mDataRow directly. After a save it holds the key the
        ''' database returned.
        ''' </summary>
        Public Property Id() As Object Implements IRGDataObject.Id
            Get
                Return mDataRow(PrimaryKeyFieldName)
            End Get
            Set(value As Object)
                mDataRow(PrimaryKeyFieldName) = value
            End Set
        End Property
        Public Overridable Property OldId As Object
        Public Overridable Property RecordIsDeleted As Boolean
        ''' <summary>
        ''' DeleteRecordsByIds sets this, and the value stays on the object for later deletes.
        ''' </summary>
        Public Overridable Property EnforceDelete() As Boolean Implements IRGDataObject.EnforceDelete
        Public Property IsNew() As Boolean
            Get
                Return mbIsNew
            End Get
            Set(value As Boolean)
                mbIsNew = value
            End Set
        End Property
        ''' <summary>
        ''' A new record always has changes; otherwise any column whose current value differs from the loaded one.
        ''' </summary>
        Public Overridable ReadOnly Property HasChanges() As Boolean Implements IRGDataObject.HasChanges
            Get
                If mbIsNew Then Return True
                ' An Unchanged row cannot differ from its originals, which skips the column scan.
                If mDataRow.RowState = DataRowState.Unchanged Then Return False
                For Each col As DataColumn In mDataTable.Columns
                    ' A Modified row may still hold its loaded values. For example, Name loaded as
                    ' "A", set to "B" and then back to "A" leaves the row Modified, but every
                    ' column compares equal, so the result is False. Object.Equals also counts two
                    ' DBNulls as equal.
                    If Not Object.Equals(mDataRow(col, DataRowVersion.Current), mDataRow(col, DataRowVersion.Original)) Then Return True
                Next
                Return False
            End Get
        End Property
        Public Function IsDeletedRecord() As Boolean Implements IRGDataObject.IsDeletedRecord
            Return RecordIsDeleted
        End Function
        Public Function IdExists(ByVal value As Object) As Boolean Implements IRGDataObject.IdExists
            ' Nothing, DBNull, "" and "0" all count as no id, so a key of 0 is treated as absent.
            ' For example, 0 gives False and 5 gives True.
            Return Not (value Is Nothing OrElse IsDBNull(value) OrElse value.ToString = "" OrElse value.ToString = "0")
        End Function
#End Region

#Region "Data Row Map"
        Public Sub DataRowMapReset()
            mClassDataRowMaps.Clear()
        End Sub
        ''' <summary>
        ''' The data row column is stored with the business field name as its key.
        ''' </summary>
        Public Sub DataRowMapAdd(ByVal classFieldName As String, ByVal dataRowFieldName As String)
            ' Collection.Add takes the item first and the key second, so the business name is the
            ' key. Adding the same business name twice throws.
            mClassDataRowMaps.Add(dataRowFieldName, classFieldName)
        End Sub
        ''' <summary>
        ''' The data row column of each business field name (see GetDataRowMapFieldName).
        ''' </summary>
        Public Function GetMappedFieldNames(ByVal dataFieldNames() As String) As String()
            ' Each name goes through GetDataRowMapFieldName in order, so the result has the same
            ' length and order as the input.
            Return dataFieldNames.Select(Function(f) GetDataRowMapFieldName(f)).ToArray
        End Function
        Public Function GetDataRowMapFieldName(ByVal businessClassFieldName As String) As String
            ' Names without a mapping pass through unchanged, so an empty map leaves every name as
            ' it is.
            If mClassDataRowMaps.Count = 0 OrElse Not mClassDataRowMaps.Contains(businessClassFieldName) Then Return businessClassFieldName
            Return CStr(mClassDataRowMaps(businessClassFieldName))
        End Function
#End Region

#Region "Properties by Name"
        ''' <summary>
        ''' Any exception from the base setter becomes errMsg and False. On success errMsg is left
        ''' as it was.
        ''' </summary>
        Public Overloads Function SetPropertyValue(ByVal propertyName As String, ByVal value As Object, ByRef errMsg As String) As Boolean Implements IRGDataObject.SetPropertyValue
            Try
                MyBase.SetPropertyValue(propertyName, value)
                Return True
            Catch ex As Exception
                errMsg = ex.Message
                Return False
            End Try
        End Function
        Public Overloads Function GetPropertyValue(ByVal propertyName As String) As Object Implements IRGDataObject.GetPropertyValue
            Return MyBase.GetPropertyValue(propertyName, Nothing)
        End Function
        Public Function PopulateRecordValues(ByVal cps As List(Of PropertyControl), ByRef errMsg As String) As Boolean Implements IRGDataObject.PopulateRecordValues
            ' A read-only property is shown on the form but not written back.
            Dim readOnlyNames As New HashSet(Of String)(Me.GetType.GetProperties().Where(Function(p) Not p.CanWrite).Select(Function(p) p.Name))
            ' Stops at the first property that fails. Properties set before it keep their new
            ' values.
            For Each cp As PropertyControl In cps
                If readOnlyNames.Contains(cp.PropertyName) Then Continue For
                If Not SetPropertyValue(cp.PropertyName, cp.Value, errMsg) Then Return False
            Next
            Return True
        End Function
        Public Overridable Sub DeReferenceByFieldName(ByVal fieldName As String, ByVal resetValue As Object) Implements IRGDataObject.DeReferenceByFieldName
            ' A field name with no matching property is ignored without error or save.
            If Me.GetType.GetProperty(fieldName) Is Nothing Then Exit Sub
            MyBase.SetPropertyValue(fieldName, resetValue)
            ' Saves without broadcasting events. A failed save is raised through ThrowIfError
            ' instead of being returned.
            SaveRecord(False).ThrowIfError()
        End Sub
#End Region

#Region "Data Table"
        ''' <summary>
        ''' Creates the empty record table; the derived class adds its columns and then calls CreateDataRow.
        ''' </summary>
        Public Overridable Sub DataTableInit() Implements IRGDataObject.DataTableInit
            ' The "dat" prefix plus the class name matches the name GetDataTable gives list
            ' tables, which FetchListDataObjectByTableName recognises.
            mDataTable = New DataTable("dat" & Me.GetType.Name)
        End Sub
        ''' <summary>
        ''' Clears the table, so mDataTable holds only the current row.
        ''' </summary>
        Public Overridable Function CreateDataRow() As DataRow
            ' Removing the old rows keeps the table at one row. A DataRow reference held from
            ' before no longer belongs to the table.
            mDataTable.Rows.Clear()
            mDataRow = mDataTable.NewRow
            mDataTable.Rows.Add(mDataRow)
            Return mDataRow
        End Function
        ''' <summary>
        ''' Makes the open record a new one with the same values; saving it inserts a copy.
        ''' </summary>
        Public Overridable Sub Clone()
            ' The loaded values and Id stay in mDataRow, and SaveData then inserts them. With an
            ' auto-increment key the key is left out and a new one is read back; otherwise the
            ' copied Id is written as the new key.
            mbIsNew = True
            OldId = Nothing
        End Sub
        Public Overridable Sub AddNew() Implements IRGDataObject.AddNew
            ' The new row starts with the columns' default values.
            CreateDataRow()
            mbIsNew = True
            OldId = Nothing
            RecordIsDeleted = False
        End Sub
#End Region

#Region "Open"
        Public Function ToWords() As String
            Return ClassNameAsWords()
        End Function
        ''' <summary>
        ''' Gives a new grid row the default values of a new record (the key excepted).
        ''' </summary>
        Public Overridable Sub InitDataRow(ByRef dataRow As DataRow)
            ' This row is never added to the table and only serves to read each column's default
            ' value.
            Dim newRow As DataRow = mDataTable.NewRow
            For Each col As DataColumn In mDataTable.Columns
                Dim rowFieldName As String = GetDataRowMapFieldName(col.ColumnName)
                ' Only non-null defaults are copied, through the field map. For example, a column
                ' Active with default True mapped to grid column IsActive sets the grid row's
                ' IsActive to True.
                If col.ColumnName <> PrimaryKeyFieldName AndAlso dataRow.Table.Columns.Contains(rowFieldName) AndAlso Not IsDBNull(newRow(col)) Then dataRow(rowFieldName) = newRow(col)
            Next
        End Sub
        ''' <summary>
        ''' Makes a grid row the record: an added row starts a new record, any other is opened by its key; then the
        ''' row's values (the key excepted) are copied in, ready to be validated and saved.
        ''' </summary>
        Public Overridable Function OpenDataRow(ByVal dataRow As DataRow) As IMethodResult
            If dataRow Is Nothing Then Return New MethodResult(New ArgumentNullException("dataRow"))
            ' The grid may name the key column differently, so the mapped name is used to read it.
            Dim keyFieldName As String = GetDataRowMapFieldName(PrimaryKeyFieldName)
            ' Detached or Added rows have never been saved and become a new record. Unchanged and
            ' Modified rows are reloaded from the database by their key.
            If dataRow.RowState = DataRowState.Detached OrElse dataRow.RowState = DataRowState.Added Then
                AddNew()
            Else
                Dim result As IMethodResult = OpenRecord(dataRow(keyFieldName))
                ' On failure nothing is copied. A RecordNotFound result has already left a blank
                ' new record via OpenRecordByCommand.
                If Not result.IsSuccessful Then Return result
            End If
            For Each col As DataColumn In mDataTable.Columns
                Dim rowFieldName As String = GetDataRowMapFieldName(col.ColumnName)
                ' Values are copied after the load, so HasChanges compares them with the database
                ' values. The key and ReadOnly columns keep what was loaded.
                If col.ColumnName <> PrimaryKeyFieldName AndAlso Not col.ReadOnly AndAlso dataRow.Table.Columns.Contains(rowFieldName) Then mDataRow(col) = dataRow(rowFieldName)
            Next
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Function
        Public Overridable Function OpenRecord(ByVal value As Object) As IMethodResult Implements IRGDataObject.OpenRecord
            ' The key value goes in as parameter @Id, typed by the key column. The table and key
            ' names are placed into the SQL text.
            Using cmd As DbCommand = KeyCommand($"SELECT * FROM {TableName} WHERE [{PrimaryKeyFieldName}] = @Id", value)
                Return OpenRecordByCommand(cmd)
            End Using
        End Function
        Public Overridable Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
            ' There is no ORDER BY, so when several rows match, which one is loaded depends on the
            ' database.
            Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, filterArgs, $"SELECT * FROM {TableName}", String.Empty)
                Return OpenRecordByCommand(cmd)
            End Using
        End Function
        ''' <summary>
        ''' Loads the first row the command returns; no row gives RecordNotFound and leaves a new record.
        ''' </summary>
        Protected Function OpenRecordByCommand(ByVal cmd As DbCommand) As IMethodResult
            Try
                ' Only the first row is read, and the reader is disposed before the method
                ' returns.
                Using dr As DbDataReader = Data.ExecuteReader(mSysArgs, mDbTransaction, cmd)
                    If Not dr.Read() Then
                        AddNew()
                        Return New MethodResult(IMethodResult.MethodResultStatus.RecordNotFound, $"{ClassNameAsWords()} record not found.")
                    End If
                    OpenRecordByDataReaderRow(dr)
                End Using
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            Catch ex As Exception
                ' Exceptions are returned as a failed MethodResult instead of being thrown.
                Return New MethodResult("Error opening " & ClassNameAsWords(), ex)
            End Try
        End Function
        ''' <summary>
        ''' Copies every record column that the reader holds; the loaded values become the original ones.
        ''' </summary>
        Public Overridable Sub OpenRecordByDataReaderRow(ByVal drReader As DbDataReader)
            ' Starts from a fresh row, so columns the reader lacks keep their defaults. Reader
            ' columns missing from the table are ignored.
            CreateDataRow()
            For i As Integer = 0 To drReader.FieldCount - 1
                Dim fieldName As String = drReader.GetName(i)
                If mDataTable.Columns.Contains(fieldName) Then mDataRow(fieldName) = drReader(i)
            Next
            If DeletedDateFieldName.Length > 0 AndAlso mDataTable.Columns.Contains(DeletedDateFieldName) Then
                ' Any value other than Constants.EmptyDateValue, DBNull included, marks the record
                ' as deleted.
                RecordIsDeleted = Not mDataRow(DeletedDateFieldName).Equals(Constants.EmptyDateValue)
            End If
            mbIsNew = False
            ' Keeps the loaded key so a later UPDATE can find the row even if Id changes.
            OldId = Id
            ' The loaded values become the Original version and the row becomes Unchanged, which
            ' is what HasChanges compares against.
            mDataRow.AcceptChanges()
        End Sub
        Public Overridable Function RecordExists(ByVal value As Object) As Boolean Implements IRGDataObject.RecordExists
            Using cmd As DbCommand = KeyCommand($"SELECT COUNT(*) FROM {TableName} WHERE [{PrimaryKeyFieldName}] = @Id", value)
                ' A null result counts as 0, so it gives False.
                Return Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0) > 0
            End Using
        End Function
        Public Function RecordCountByFilterArguments(ByVal args As IFilterArguments) As Integer Implements IRGDataObject.RecordCountByFilterArguments
            Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, args, $"SELECT COUNT(*) FROM {TableName}", String.Empty)
                Return Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0)
            End Using
        End Function
        ''' <summary>
        ''' True when a row matches filterArgs (key and time stamp as loaded); a new record has nothing to conflict with.
        ''' </summary>
        Public Overridable Function IsTimeStampCurrent(ByVal filterArgs As IFilterArguments) As Boolean
            If mbIsNew Then Return True
            ' The filter is expected to hold the key and loaded time stamp. A count of zero means
            ' another user has changed or deleted the row since it was opened.
            Return RecordCountByFilterArguments(filterArgs) > 0
        End Function
#End Region

#Region "Lists"
        Public Overridable Function FetchList(ByVal filterArgs As IFilterArguments, ByVal showDeletedRecords As Boolean) As Object Implements IRGDataObject.FetchList
            ' Turns "show deleted" into the "hide deleted" flag the abstract FetchList takes, with
            ' no ORDER BY.
            Return FetchList(filterArgs, String.Empty, Not showDeletedRecords)
        End Function
        Protected Function GetDataTable(ByVal filterArgs As IFilterArguments, ByVal selectSQL As String, ByVal orderBySQL As String, ByVal groupBySQL As String) As DataTable
            ' Builds the WHERE clause from filterArgs and passes it to the overload below.
            Return GetDataTable(filterArgs, selectSQL, CreateWhereFromArrayList(filterArgs), orderBySQL, groupBySQL)
        End Function
        ''' <summary>
        ''' The list table is named "dat" and the class name, which SaveDataTableChanges expects back.
        ''' </summary>
        Protected Function GetDataTable(ByVal filterArgs As IFilterArguments, ByVal selectSQL As String, ByVal whereSQL As String, ByVal orderBySQL As String, ByVal groupBySQL As String) As DataTable
            Using cmd As DbCommand = CreateCommand(mSysArgs, mDbTransaction, filterArgs, selectSQL, whereSQL, orderBySQL, groupBySQL)
                Dim datTable As DataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                ' The rename happens after loading, replacing whatever name Data gave the table.
                datTable.TableName = "dat" & Me.GetType.Name
                Return datTable
            End Using
        End Function
        Public Overridable Function FetchListForComboControl(ByVal filterArgs As IFilterArguments, ByVal selectSQL As String, ByVal whereSQL As String, ByVal orderBySQL As String, ByVal groupBySQL As String) As DataTable
            Using cmd As DbCommand = CreateCommand(mSysArgs, mDbTransaction, filterArgs, selectSQL, whereSQL, orderBySQL, groupBySQL)
                ' Unlike GetDataTable, this keeps whatever table name Data returns.
                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        End Function
        Public Shared Function CreateWhereFromArrayList(ByVal filterArgs As IFilterArguments) As String
            Return Data.CreateWhereFromArrayList(filterArgs)
        End Function
        Public Shared Function CreateCommand(ByVal sysArgs As ISystemArguments, ByVal dbTrans As DbTransaction, ByVal filterArgs As IFilterArguments, ByVal selectSQL As String, ByVal whereSQL As String, ByVal orderBySQL As String, ByVal groupBySQL As String) As DbCommand
            Return Data.CreateCommand(sysArgs, dbTrans, filterArgs, selectSQL, whereSQL, orderBySQL, groupBySQL)
        End Function
        ''' <summary>
        ''' The command for SQL that already holds the WHERE built from filterArgs; only the parameters are added.
        ''' </summary>
        Protected Function FilterArgsToDbCommand(ByVal sysArgs As ISystemArguments, ByVal sql As String, ByVal filterArgs As IFilterArguments) As DbCommand
            ' The database comes from the sysArgs argument, while the transaction comes from this
            ' object.
            Return Data.CreateCommandIgnoreCreatingWhere(sysArgs.Db, mDbTransaction, filterArgs, sql)
        End Function
#End Region

#Region "Save"
        Public Overridable Function SaveRecord() As IMethodResult Implements IRGDataObject.SaveRecord
            ' Saving without arguments broadcasts events.
            Return SaveRecord(True)
        End Function
        ''' <summary>
        ''' Inserts or updates the record's columns (not the time stamp, nor an auto-increment key), then reads back
        ''' the key and time stamp. errMsg tells why nothing was written.
        ''' </summary>
        Protected Overridable Function SaveData(ByRef errMsg As String) As Boolean
            Dim cols As New List(Of DataColumn)
            For Each col As DataColumn In mDataTable.Columns
                ' For example, columns Id (auto-increment, ordinal 0), Name (1) and
                ' ConcurTimeStamp (2) leave only Name, giving "INSERT INTO T ([Name]) VALUES
                ' (@p1); SELECT CAST(SCOPE_IDENTITY() AS INT)". Using ordinals keeps parameter
                ' names unique.
                If col.ColumnName = TimeStampFieldName OrElse (col.ColumnName = PrimaryKeyFieldName AndAlso PrimaryKeyAutoIncrements) Then Continue For
                cols.Add(col)
            Next
            Dim sql As String
            If mbIsNew Then
                sql = $"INSERT INTO {TableName} ({String.Join(", ", cols.Select(Function(c) $"[{c.ColumnName}]"))}) VALUES ({String.Join(", ", cols.Select(Function(c) "@p" & c.Ordinal))}); " &
                      If(PrimaryKeyAutoIncrements, "SELECT CAST(SCOPE_IDENTITY() AS INT)", "SELECT @Id")
            Else
                ' The row is found by @OldId while the key column may be written with a new value.
                ' The trailing SELECT returns @Id whether or not a row matched.
                sql = $"UPDATE {TableName} SET {String.Join(", ", cols.Select(Function(c) $"[{c.ColumnName}] = @p{c.Ordinal}"))} WHERE [{PrimaryKeyFieldName}] = @OldId; SELECT @Id"
            End If
            ' KeyCommand adds @Id as the current Id, which the non-auto-increment INSERT and the
            ' UPDATE both return.
            Using cmd As DbCommand = KeyCommand(sql, Id)
                For Each col As DataColumn In cols
                    AddParameter(cmd, "@p" & col.Ordinal, mDataRow(col), col.DataType)
                Next
                ' @OldId gets the key column's type, the same as @Id.
                If Not mbIsNew Then AddParameter(cmd, "@OldId", OldId, mDataTable.Columns(PrimaryKeyFieldName).DataType)
                Dim newId As Object = Data.ExecuteScalar(Of Object)(mSysArgs, mDbTransaction, cmd, Nothing)
                ' A null scalar leaves the record new or modified and unaccepted, so the caller
                ' can retry after fixing the cause.
                If newId Is Nothing Then
                    errMsg = $"{ClassNameAsWords()} was not saved."
                    Return False
                End If
                ' For an auto-increment insert, this is where the new key reaches the record.
                Id = newId
            End Using
            If TimeStampFieldName.Length > 0 AndAlso mDataTable.Columns.Contains(TimeStampFieldName) Then
                ' The database sets the time stamp, so it is read back to keep later concurrency
                ' checks in step. If no value is found, the column gets DBNull.
                Using cmd As DbCommand = KeyCommand($"SELECT [{TimeStampFieldName}] FROM {TableName} WHERE [{PrimaryKeyFieldName}] = @Id", Id)
                    mDataRow(TimeStampFieldName) = Data.ExecuteScalar(Of Object)(mSysArgs, mDbTransaction, cmd, DBNull.Value)
                End Using
            End If
            mbIsNew = False
            OldId = Id
            ' Accepting makes the saved values the originals, so HasChanges turns False.
            mDataRow.AcceptChanges()
            Return True
        End Function
        Protected Sub BroadCastEvents(ByVal action As IObjectEvents.zalbeRexAction, ByVal value As Object)
            ' Does nothing when no event handler is configured.
            If mSysArgs.ObjectEvents IsNot Nothing Then mSysArgs.ObjectEvents.ObjectChanged(ObjectType(), action, value)
        End Sub
#End Region

#Region "Delete"
        Public Overridable Function DeleteRecord(ByVal value As Object) As IMethodResult Implements IRGDataObject.DeleteRecord
            ' The default delete broadcasts events and stops on warnings.
            Return DeleteRecord(value, True, False)
        End Function
        ''' <summary>
        ''' Checks DeleteRecordOK and removes the children first; then stamps the deleted date, or removes the row
        ''' when the class has no deleted date or EnforceDelete is set.
        ''' </summary>
        Public Overridable Function DeleteRecord(ByVal value As Object, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult Implements IRGDataObject.DeleteRecord
            Dim result As IMethodResult = DeleteRecordOK(value, bIgnoreWarnings)
            ' A successful check that carries a warning is returned unchanged, so the caller can
            ' show the warning and call again with bIgnoreWarnings True.
            If Not result.IsSuccessful OrElse (Not bIgnoreWarnings AndAlso Not String.IsNullOrEmpty(result.WarningMessage)) Then Return result
            Try
                Dim errMsg As String = String.Empty
                ' Children go first, so a refused child delete leaves the parent row untouched.
                If Not DeleteChildren(value, bBroadCastEvents, bIgnoreWarnings, errMsg) Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.DeleteFailed, errMsg)
                End If
                Dim sql As String = $"DELETE FROM {TableName} WHERE [{PrimaryKeyFieldName}] = @Id"
                If DeletedDateFieldName.Length > 0 AndAlso Not EnforceDelete Then
                    ' GETDATE() stamps the database server's time, and the row stays in the table.
                    sql = $"UPDATE {TableName} SET [{DeletedDateFieldName}] = GETDATE() WHERE [{PrimaryKeyFieldName}] = @Id"
                End If
                Using cmd As DbCommand = KeyCommand(sql, value)
                    Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                End Using
                ' Broadcast only after the database write has succeeded.
                If bBroadCastEvents Then BroadCastEvents(IObjectEvents.zalbeRexAction.Removed, value)
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            Catch ex As Exception
                ' Children removed before an exception here are not restored by this method.
                Return New MethodResult("Error deleting " & ClassNameAsWords(), ex)
            End Try
        End Function
        Public Overridable Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult Implements IRGDataObject.DeleteRecordsByIds
            ' The flag stays set on the object after this call.
            EnforceDelete = allowEnforcedDelete
            ' Stops at the first failed id. Ids deleted before it stay deleted.
            For Each recordId As Object In ids
                Dim result As IMethodResult = DeleteRecord(recordId, broadCastEvents, ignoreWarnings)
                If Not result.IsSuccessful Then Return result
            Next
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Function
        Public Overridable Function DeleteRecordsByFilterArguments(ByVal args As IFilterArguments, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult Implements IRGDataObject.DeleteRecordsByFilterArguments
            Dim ids As New List(Of Object)
            ' All ids are read and the reader is closed before any delete runs. Each delete then
            ' goes through the full DeleteRecord checks.
            Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, args, $"SELECT [{PrimaryKeyFieldName}] FROM {TableName}", String.Empty)
                Using dr As DbDataReader = Data.ExecuteReader(mSysArgs, mDbTransaction, cmd)
                    While dr.Read()
                        ids.Add(dr(0))
                    End While
                End Using
            End Using
            For Each recordId As Object In ids
                Dim result As IMethodResult = DeleteRecord(recordId, bBroadCastEvents, bIgnoreWarnings)
                If Not result.IsSuccessful Then Return result
            Next
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Function
        Public Overridable Sub ReactivateDeletedRecord(ByVal value As Object) Implements IRGDataObject.ReactivateDeletedRecord
            ' Resetting the column to Constants.EmptyDateValue is what OpenRecordByDataReaderRow
            ' reads as not deleted.
            Using cmd As DbCommand = KeyCommand($"UPDATE {TableName} SET [{DeletedDateFieldName}] = @EmptyDate WHERE [{PrimaryKeyFieldName}] = @Id", value)
                AddParameter(cmd, "@EmptyDate", Constants.EmptyDateValue, GetType(Date))
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
            End Using
        End Sub
#End Region

#Region "Commands"
        ''' <summary>
        ''' A text command with the key value as parameter @Id.
        ''' </summary>
        Private Function KeyCommand(ByVal sql As String, ByVal keyValue As Object) As DbCommand
            Dim cmd As DbCommand = mSysArgs.Db.GetSqlStringCommand(sql)
            ' @Id is typed by the key column when the table has one, and as Object otherwise.
            AddParameter(cmd, "@Id", keyValue, If(mDataTable.Columns.Contains(PrimaryKeyFieldName), mDataTable.Columns(PrimaryKeyFieldName).DataType, GetType(Object)))
            Return cmd
        End Function
        Private Shared Sub AddParameter(ByVal cmd As DbCommand, ByVal name As String, ByVal value As Object, ByVal dataType As Type)
            Dim p As DbParameter = cmd.CreateParameter
            p.ParameterName = name
            ' Only byte arrays get an explicit DbType. Other types are left for the provider to
            ' infer from the value.
            If dataType Is GetType(Byte()) Then p.DbType = DbType.Binary
            ' Nothing is sent as DBNull, so a missing value is written as NULL.
            p.Value = If(value, DBNull.Value)
            cmd.Parameters.Add(p)
        End Sub
#End Region

#Region "Constructors"
        ''' <summary>
        ''' Leaves mSysArgs, the transaction and the table unset. Nothing that touches the database
        ''' or mDataTable works until they are set.
        ''' </summary>
        Public Sub New()
        End Sub
        Public Sub New(ByVal sysArgs As ISystemArguments)
            ' Builds the object with no transaction.
            Me.New(sysArgs, Nothing)
        End Sub
        ''' <summary>
        ''' dbTrans is only read and stored here.
        ''' </summary>
        Public Sub New(ByVal sysArgs As ISystemArguments, ByRef dbTrans As DbTransaction)
            mSysArgs = sysArgs
            NewCommon(dbTrans)
        End Sub
        ''' <summary>
        ''' Builds the record table and a blank new record.
        ''' </summary>
        Public Overridable Sub NewCommon(ByVal dbTrans As DbTransaction)
            mDbTransaction = dbTrans
            ' Runs the derived class's DataTableInit, so its columns exist before any open or
            ' save.
            DataTableInit()
            mbIsNew = True
        End Sub
#End Region
    End Class

End Namespace
