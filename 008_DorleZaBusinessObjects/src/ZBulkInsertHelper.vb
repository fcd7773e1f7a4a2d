' Bulk-inserts one parent table of business-object rows with Z.BulkOperations, then inserts linked
' child rows through a BulkInsertHelper. Init must run first, since it builds the empty parent
' DataTable and the child helper that the other members use. Each parent row gets a local
' auto-increment row id. Child rows store that id in their link column until the parents are
' written. The id is then replaced with the parent's real field value.
Imports Z.BulkOperations
Imports Torvovia.Interfaces
Imports Torvovia.Core.RadExtensions
Imports Torvovia.Core
Imports Microsoft.Practices.EnterpriseLibrary.Data

Public Class ZBulkInsertHelper

  ''' <summary>
  ''' Name of the auto-increment column that serves as a temporary parent row id; ExcludeColumns
  ''' keeps it out of the mappings sent to the database.
  ''' </summary>
  Public Const ROW_ID_FIELDNAME As String = "ROW_ID_FIELDNAME"

  Public Class Options
    Public Property EnableObjectEvents As Boolean = False
    Public Property ExcludeColumns As New List(Of String)
  End Class

  ''' <summary>
  ''' ChildFieldName first holds the parent's row id and is later overwritten with the parent row's
  ''' ParentFieldName value.
  ''' </summary>
  Public Class ChildTable
    Public Property BusinessObject As BaseBusinessClass
    Public Property ParentFieldName As String
    Public Property ChildFieldName As String
  End Class

  Private Property _options As New Options
  Private Property _sysArgs As ISystemArguments
  Private Property _dbTrans As Common.DbTransaction
  Private Property _childrenInsertHelper As BulkInsertHelper
  Private Property _children As New List(Of ChildTable)
  Private Property _object As BaseBusinessClass
  Private Property _dataTable As DataTable

  Private ReadOnly Property Db As Database
    Get
      Return _sysArgs.Db
    End Get
  End Property

  Sub New(sysArgs As ISystemArguments, dbTrans As Common.DbTransaction, Optional options As Options = Nothing)
    _sysArgs = sysArgs
    _dbTrans = dbTrans
    If options IsNot Nothing Then
      _options = options
    End If
  End Sub

  ''' <summary>
  ''' Must be called before AddChildTable, AddRow, AddChildRow and PerformBulkInsert, which all read
  ''' the fields set here.
  ''' </summary>
  Function Init(bo As BaseBusinessClass) As Object
    _dataTable = GetDataTableForBulkInsert(bo)
    _object = bo
    _childrenInsertHelper = New BulkInsertHelper(_sysArgs, _dbTrans, New BulkInsertHelper.Options With {.EnableObjectEvents = _options.EnableObjectEvents})
    Return _dataTable
  End Function

  Public Sub AddChildTable(bo As BaseBusinessClass, parentFieldName As String, childFieldName As String)
    _childrenInsertHelper.Add(bo)
    _children.Add(New ChildTable With {.BusinessObject = bo, .ParentFieldName = parentFieldName, .ChildFieldName = childFieldName})
  End Sub

  Function InitNewRow() As DataRow
    Return Me._dataTable.NewRow
  End Function

  Function AddRow(row As DataRow) As Integer
    Me._dataTable.Rows.Add(row)

    ' NewRow already assigned the auto-increment row id, so the caller gets the id to pass to
    ' AddChildRow.
    Return row.NzInt(ROW_ID_FIELDNAME)
  End Function

  Public Function AddRow(bo As BaseBusinessClass) As Integer

    Dim row = Me.InitNewRow

    For Each item In Util.ZipColumnsAndValues(bo.GetBaseDataRow)
      ' Columns the bulk table lacks, such as the removed ConcurTimeStamp and CreatedDateTime, are
      ' skipped.
      If row.Table.Columns.Contains(item.Item1.ColumnName) Then
        row(item.Item1.ColumnName) = item.Item2
      End If
    Next

    Return Me.AddRow(row)

  End Function

  Public Function AddChildRow(rowId As Integer, bo As BaseBusinessClass) As IMethodResult

    Dim row = _childrenInsertHelper.InitNewRow(bo)

    For Each item In Util.ZipColumnsAndValues(bo.GetBaseDataRow)
      If row.Table.Columns.Contains(item.Item1.ColumnName) Then
        row(item.Item1.ColumnName) = item.Item2
      End If
    Next

    ' Only the first registered child with the same table name receives rowId; if none matches,
    ' the link column keeps the copied value.
    For Each ct In Me._children
      If ct.BusinessObject.TableName = bo.TableName Then
        row(ct.ChildFieldName) = rowId
        Exit For
      End If
    Next

    Return Me.AddChildRow(bo, row)

  End Function

  Private Function AddChildRow(bo As BaseBusinessClass, row As Global.System.Data.DataRow) As IMethodResult
    Return Me._childrenInsertHelper.AddRow(bo, row, False)
  End Function

  Private Function GetDataTableForBulkInsert(bo As BaseBusinessClass) As DataTable

    ' Clone copies the schema without rows; Remove throws if either named column is missing.
    Dim dt = bo.CreateDataRow.Table.Clone
    dt.Columns.Add(New DataColumn(ROW_ID_FIELDNAME, GetType(Integer)) With {.AutoIncrement = True})
    dt.Columns.Remove("ConcurTimeStamp")
    dt.Columns.Remove("CreatedDateTime")

    Me._options.ExcludeColumns.Add(ROW_ID_FIELDNAME)

    dt.TableName = bo.TableName

    Return dt

  End Function

  Public Function PerformBulkInsert() As IMethodResult

    Try
      ' Parents go first because the join below reads values, such as the primary key, that this
      ' insert writes back.
      WriteBulkRecordsUsingZBulk(Me._object, Me._dataTable)

      ' -------------------------------------------
      ' Process children tables
      ' -------------------------------------------
      For Each child In Me._children

        Dim childData = Me._childrenInsertHelper(child.BusinessObject)
        Dim joinData = (From childRecords In childData.AsEnumerable
                        Join parent In Me._dataTable.AsEnumerable
                           On childRecords.Field(Of Object)(child.ChildFieldName) Equals parent(ROW_ID_FIELDNAME)
                        Select (childData:=childRecords, parentData:=parent)).ToList

        ' Example: the parent with row id 3 gets 1042 in ParentFieldName after the insert, so
        ' every child row holding 3 in ChildFieldName becomes 1042.
        For Each row In joinData
          row.childData(child.ChildFieldName) = row.parentData(child.ParentFieldName)
        Next

        Me._childrenInsertHelper(child.BusinessObject) = childData

      Next

      Dim result = Me._childrenInsertHelper.PerformBulkInsert()
      ' A None result from the child helper is treated as nothing to insert and processing
      ' continues.
      If Not result.IsSuccessful AndAlso Not result.IsNone Then
        Return result
      End If

      If Me._options.EnableObjectEvents Then
        Me._sysArgs.ObjectEvents.ObjectChanged(Me._object.GetType.Name, IObjectEvents.zalbeRexAction.autoSave, Nothing)
      End If

      ' Success, not None: a transaction wrapper (Util.WrapActionInTransaction) rolls back on any other result.
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    Catch ex As Exception
      ' Any exception from either insert becomes an Exception result carrying its message.
      Return New MethodResult(IMethodResult.MethodResultStatus.Exception, "Error performing bulk insert of summary records: " & ex.Message)
    End Try

  End Function

  Private Sub WriteBulkRecordsUsingZBulk(bo As BaseBusinessClass, bulkData As DataTable)

    ' http://www.z-tools.com/

    Dim bulkHelper As BulkOperation
    Dim dbConnSql As System.Data.SqlClient.SqlConnection

    ' With a transaction, its connection is reused and must be a SqlConnection. Without one, a
    ' connection is opened here and disposed in Finally.
    If _dbTrans IsNot Nothing Then
      dbConnSql = _dbTrans.Connection
      bulkHelper = New BulkOperation(dbConnSql)
      bulkHelper.Transaction = _dbTrans
    Else
      dbConnSql = Me.Db.CreateConnection
      dbConnSql.Open()
      bulkHelper = New BulkOperation(dbConnSql)
    End If

    bulkHelper.DestinationTableName = bo.TableName.Replace("[", "").Replace("]", "")

    For Each col As DataColumn In bulkData.Columns
      If col.ColumnName = bo.PrimaryKeyFieldName Then
        ' The primary key is mapped as output so database-generated keys come back into bulkData
        ' for the child linking step.
        bulkHelper.ColumnMappings.Add(col.ColumnName, ColumnMappingDirectionType.Output)
      Else
        If Me._options.ExcludeColumns.Contains(col.ColumnName) = False Then
          bulkHelper.ColumnMappings.Add(col.ColumnName, col.ColumnName)
        End If
      End If
    Next

    Try
      bulkHelper.BulkInsert(bulkData)
    Finally
      If _dbTrans Is Nothing Then
        dbConnSql.Dispose()
      End If
    End Try

  End Sub

End Class
