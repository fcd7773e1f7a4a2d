' Serves as the abstract base for business objects that each hold one record in a single-row
' DataTable (mDataTable with mDataRow), and loads, compares, saves, deletes, counts and audits
' that record. Construction goes through NewCommon, which stores the system arguments and
' transaction, builds the table through the derived mDataTableInit and then calls AddNew, so the
' opening and comparing methods find a row to work on. Each opening path fills mDataRow and then
' calls AcceptChanges, so the Original and Current row versions match; change detection later
' compares those two versions. Many operations branch on mSysArgs.ClientType: the Windows type
' runs SQL directly through mDb and mDbTransaction, while ApplicationLocal and ApplicationRemote
' forward the request to the DalvaVanProvider. Deletes honour the DeletedDate soft-delete mode
' unless EnforceDelete is set, and audit entries go through a lazily created Audit that shares
' this object's transaction.
Imports System.Data.Common
Imports System.Text
Imports System.Runtime.Serialization

Imports Torvovia
Imports Torvovia.Interfaces

Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Reflection
Imports System.Reflection.Emit
Imports System.Linq.Expressions

Partial Public MustInherit Class BaseBusinessClass
    Inherits BaseGenericClass
    Implements IExtensibleDataObject, IComparable, IDataObject, IDalvaVanSyncObject, IRadAuditableBusinessObject
    ''' <summary>
    ''' Created on first read of the Audit property and bound to the transaction current at that
    ''' moment; a later SetDbTransaction does not change it.
    ''' </summary>
    Private _Audit As Audit
    ''' <summary>
    ''' Joins the column names of a composite key inside PrimaryKeyFieldName; for example
    ''' "OrderId__LineNo" makes HasMultiplePrimaryKeys true and PrimaryKeyFieldNames return
    ''' {"OrderId", "LineNo"}.
    ''' </summary>
    Public Const MULTI_KEY_FIELD_SEPERATOR As String = "__"
    Public Const OPERATOR_EQUALS As String = BaseFilterArguments.OPERATOR_EQUALS
    Protected Shared ReadOnly Property ConcurrencyErrorMessage As String = "This record has been modified by another user."
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Set by SetSysArgs; its ClientType chooses between direct SQL and the provider, and it
    ''' supplies CoreApp, ObjectEvents and the DalvaVanProvider used throughout.
    ''' </summary>
    Protected mSysArgs As ISystemArguments
    ''' <summary>
    ''' SetSysArgs assigns this only for the Windows client type, which is the type the direct SQL
    ''' paths serve.
    ''' </summary>
    Protected mDb As Database
    ''' <summary>
    ''' Passed to every Data call, to late-loaded objects at their creation and to the Audit, so
    ''' their commands join the caller's transaction.
    ''' </summary>
    Protected mDbTransaction As DbTransaction
    ''' <summary>
    ''' When true, HasChanges reports true, GetListOfChangedFields returns every field and
    ''' IsTimeStampCurrent skips its database check; the opening paths clear it.
    ''' </summary>
    Protected mbIsNew As Boolean
    Protected mDataTable As DataTable
    ''' <summary>
    ''' The single row of mDataTable; CreateDataRow clears the table before adding a fresh row, so
    ''' this is the only row the table holds.
    ''' </summary>
    Protected mDataRow As DataRow
    ''' <summary>
    ''' VB Collection whose keys are business class field names and whose items are data-row column
    ''' names; its keys compare without regard to case, and adding the same key twice throws.
    ''' </summary>
    Private mClassDataRowMaps As New Collection

    'Cached Late Loading Business Objects
    Private mLateLoadingBusinessObjects As New Dictionary(Of String, IDataObject)

    ''' <summary>
    ''' Filled from the type name in NewCommon; ClassNameAsWords returns it translated once system
    ''' arguments are present.
    ''' </summary>
    Private _ClassNameAsWords As String

#Region "Process/Base Class Constants"
    Public MustOverride Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult Implements IDataObject.DeleteRecordOK
    Public MustOverride Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult Implements IRadAuditableBusinessObject.SaveCheckedListData
    Public MustOverride Function GetFieldNames() As String() Implements IDataObject.GetFieldNames
    Public MustOverride Sub AddNew() Implements IDataObject.AddNew
    Public MustOverride Property ID() As Object Implements IDataObject.ID
    Public MustOverride Property RecordData() As Dictionary(Of Object, Object) Implements IDataObject.RecordData

    Public MustOverride Sub Clone() Implements IDataObject.Clone

    ''' <summary>
    ''' Must build mDataTable with a column for each name from GetFieldNames; CreateDataRow,
    ''' GetBaseDataTable, NewCommon and NewData all depend on the table existing.
    ''' </summary>
    Protected MustOverride Sub mDataTableInit() Implements IDataObject.DataTableInit

    Public MustOverride Function FetchList(ByVal filterArgs As IFilterArguments) As Object Implements IDataObject.FetchList
    Public MustOverride Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String) As Object Implements IDataObject.FetchList
    Public MustOverride Function FetchListForComboControl() As DataTable Implements IDataObject.FetchListForComboControl
    Public MustOverride Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable Implements IDataObject.FetchListForComboControl
    Public MustOverride Function ListAsDataTable() As DataTable Implements IDataObject.ListAsDataTable
    Public MustOverride Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable Implements IDataTableHolderBusinessClass.ListAsDataTable
    Public MustOverride Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet Implements IDataObject.FetchDataSet

    Public MustOverride Function RecordExists(ByVal Value As Object) As Boolean Implements IDataObject.RecordExists

    Public MustOverride Function OpenRecord(ByVal value As Object) As IMethodResult Implements IDataObject.OpenRecord

    Public MustOverride Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult Implements IDataObject.DeleteRecordsByIds

    Public MustOverride Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean Implements IDataObject.PerformGenericOperation

    Public MustOverride Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errmsg As String) As Boolean Implements IDataObject.PerformGenericOperation

    Public MustOverride Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult Implements IDataObject.DeleteRecord

    Public MustOverride Function DeleteAllRecords() As IMethodResult Implements IDataObject.DeleteAllRecords

    Protected MustOverride Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

    Public MustOverride Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult Implements IDataObject.SaveRecord

    ''' <summary>
    ''' Derived classes build the insert and update commands; the parameterless overloads further
    ''' down pass mDb.
    ''' </summary>
    Protected MustOverride Function CreateInsertDbCommand(ByVal MyDb As Database) As DbCommand
    Protected MustOverride Function CreateUpdateDbCommand(ByVal MyDb As Database) As DbCommand

    Protected MustOverride Function SaveRecordDbCommandCreate(ByRef MyDb As Database, ByVal bIsInsert As Boolean) As DbCommand

    Protected MustOverride Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, ByVal MyDbCommand As DbCommand, ByVal bIsInsert As Boolean)

    Public MustOverride Function IsTimeStampCurrent() As Boolean Implements IDataObject.IsTimeStampCurrent

    Public MustOverride Sub InitDataRow(ByRef dataRow As DataRow) Implements IDataObject.InitDataRow

    Public MustOverride Function ValidateRecord() As List(Of IValidateRecordResult) Implements IRadAuditableBusinessObject.ValidateRecord

    ''' <summary>
    ''' May hold several column names joined by MULTI_KEY_FIELD_SEPERATOR; HasMultiplePrimaryKeys
    ''' and PrimaryKeyFieldNames read it that way.
    ''' </summary>
    Public MustOverride ReadOnly Property PrimaryKeyFieldName() As String Implements IDataObject.PrimaryKeyFieldName

    Public MustOverride ReadOnly Property TableName() As String Implements IDataObject.TableName

    Public MustOverride ReadOnly Property ValueMember() As String Implements IDataObject.ValueMember

    Public MustOverride ReadOnly Property DisplayMember() As String Implements IDataObject.DisplayMember

    Public MustOverride ReadOnly Property FindMember() As String Implements IDataObject.FindMember

    Public MustOverride ReadOnly Property UniqueDescription() As String Implements IDataObject.UniqueDescription

    Public MustOverride Function GetOpenRecordSelect() As String Implements IDataObject.GetOpenRecordSelect

    ''' <summary>
    ''' With the map empty again, GetDataRowMapFieldName returns every field name unchanged.
    ''' </summary>
    Public Sub DataRowMapReset() Implements IDataObject.DataRowMapReset
        mClassDataRowMaps.Clear()
    End Sub

    ''' <summary>
    ''' The business class name becomes the Collection key and the data-row name the stored item,
    ''' which is the direction GetDataRowMapFieldName looks up.
    ''' </summary>
    Public Sub DataRowMapAdd(ByVal ClassFieldName As String, ByVal DataRowFieldName As String) Implements IDataObject.DataRowMapAdd
        mClassDataRowMaps.Add(DataRowFieldName, ClassFieldName)
    End Sub

    ''' <summary>
    ''' Passes Nothing or an empty array straight back; otherwise the result keeps the input's
    ''' length and order, with each name translated through GetDataRowMapFieldName, so a name
    ''' missing from a non-empty map becomes "".
    ''' </summary>
    Public Overridable Function GetMappedFieldNames(ByVal dataFieldNames() As String) As String() Implements IDataObject.GetMappedFieldNames
        If dataFieldNames Is Nothing OrElse dataFieldNames.Length = 0 Then
            Return dataFieldNames
        End If
        Dim list As New List(Of String)
        For Each fieldName As String In dataFieldNames
            list.Add(GetDataRowMapFieldName(fieldName))
        Next
        Return list.ToArray
    End Function

    ''' <summary>
    ''' An empty map means names are used unchanged. With entries, a key not in the Collection makes
    ''' Item throw, and the catch turns that into ""; for a map {"CustomerId" to "CustId"},
    ''' "CustomerId" gives "CustId" and "Name" gives "".
    ''' </summary>
    Public Function GetDataRowMapFieldName(ByVal BusinessClassFieldName As String) As String Implements IDataObject.GetDataRowMapFieldName
        If DataRowMap.Count = 0 Then
            Return BusinessClassFieldName
        Else
            Try
                Return CType(DataRowMap.Item(BusinessClassFieldName), String)
            Catch
                Return ""
            End Try
        End If
    End Function

    Public ReadOnly Property DataRowMap() As Collection Implements IDataObject.DataRowMap
        Get
            Return mClassDataRowMaps
        End Get
    End Property

    ''' <summary>
    ''' Copies values from another row into mDataRow, reading the source under the mapped column
    ''' name and writing mDataRow under the class field name; the key column and columns the source
    ''' lacks are skipped.
    ''' </summary>
    Public Sub DataRowCopyValuesExceptPrimaryKey(dataRow As DataRow, dataRowPrimaryKeyFieldName As String, fieldNames As String()) Implements IDataObject.DataRowCopyValuesExceptPrimaryKey
        Dim dataRowFieldName As String
        For Each fieldname As String In fieldNames

            dataRowFieldName = GetDataRowMapFieldName(fieldname)
            If dataRowFieldName <> dataRowPrimaryKeyFieldName Then
                If dataRow.Table.Columns.Contains(dataRowFieldName) Then
                    ' Object.Equals on boxed values treats a boxed Integer 5 and a boxed Long 5 as
                    ' different, so a type difference counts as a change and the value is written;
                    ' two DBNull values compare equal and are left alone.
                    If Not Me.mDataRow.Item(fieldname).Equals(dataRow.Item(dataRowFieldName)) Then
                        Me.mDataRow.Item(fieldname) = dataRow.Item(dataRowFieldName)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds the table on first request when construction skipped it.
    ''' </summary>
    Public Overridable Function GetBaseDataTable() As DataTable Implements IDataObject.DataTable
        If Me.mDataTable Is Nothing Then
            Me.mDataTableInit()
        End If
        Return mDataTable
    End Function

    Public Overridable Function GetBaseDataRow() As DataRow Implements IDataObject.DataRow
        Return Me.mDataRow
    End Function

    ''' <summary>
    ''' Uses the type's full name as the cache key, so every call for the same T shares one cached
    ''' instance.
    ''' </summary>
    Protected Overridable Function LateLoadBusinessObject(Of T As IDataObject)(ByVal oID As Object) As T Implements IDataObject.LateLoadBusinessObject
        Return LateLoadBusinessObject(Of T)(oID, GetType(T).FullName)
    End Function

    ''' <summary>
    ''' The cached member object of the name, opened on the given key unless it already holds it.
    ''' </summary>
    Protected Overridable Function LateLoadBusinessObject(Of T As IDataObject)(ByVal oID As Object, ByVal cMemberName As String) As T
        ' GetLateLoadingMember creates the object on first use, and it starts as a blank record
        ' from AddNew.
        Dim lateObject As T = GetLateLoadingMember(Of T)(cMemberName)
        ' Reopens only when the cached ID differs from the requested key; Object.Equals handles
        ' Nothing on either side, and a key of another boxed type (Integer against Long) counts as
        ' different and triggers a reopen.
        If Not Object.Equals(lateObject.ID, oID) Then lateObject.OpenRecord(oID)
        Return lateObject
    End Function

    ''' <summary>
    ''' T needs a public constructor taking (ISystemArguments, DbTransaction), or
    ''' Activator.CreateInstance throws; the transaction is captured at creation, so a later
    ''' SetDbTransaction on this object does not reach cached members.
    ''' </summary>
    Private Function GetLateLoadingMember(Of T As IDataObject)(ByVal cMemberName As String) As T
        If mLateLoadingBusinessObjects.ContainsKey(cMemberName) = False Then

            Dim args() As Object = {mSysArgs, mDbTransaction}
            Dim LateLoadingObject As T
            LateLoadingObject = Activator.CreateInstance(GetType(T), args)
            LateLoadingObject.AddNew()
            mLateLoadingBusinessObjects.Add(cMemberName, LateLoadingObject)

        End If
        Return mLateLoadingBusinessObjects.Item(cMemberName)
    End Function

    ''' <summary>
    ''' The base class has no filter type to offer and returns Nothing; derived classes return their
    ''' own.
    ''' </summary>
    Public Overridable Function CreateInstanceOfFilterArguments() As IFilterArguments Implements IDataObject.CreateInstanceOfFilterArguments
        Return Nothing
    End Function

    Public Overridable Function GetTypeName() As String Implements IDataObject.GetTypeName
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' A new record counts as changed; otherwise the answer comes from comparing Current and
    ''' Original values field by field.
    ''' </summary>
    Public Overridable ReadOnly Property HasChanges() As Boolean Implements IDataObject.HasChanges
        Get
            If mbIsNew = True Then
                Return True
            Else
                Return GetListOfChangedFields.Count > 0
            End If
        End Get
    End Property
    ''' <summary>
    ''' For a new record every field name is returned. Otherwise each field outside
    ''' GetNonUpdateableColumns is compared between its Current and Original versions, so the row
    ''' must have been accepted (the opening paths call AcceptChanges) or reading the Original
    ''' version throws.
    ''' </summary>
    Public Overridable Function GetListOfChangedFields() As List(Of String) Implements IDataObject.GetListOfChangedFields
        If IsNew Then
            Return GetFieldNames.ToList
        Else
            Dim changedFields As New List(Of String)

            Dim nonUpdateableFields() As String = GetNonUpdateableColumns()

            For Each fieldName In GetFieldNames()
                ' Non-updateable names compare without regard to case, so "concurtimestamp"
                ' matches "ConcurTimeStamp".
                If Not nonUpdateableFields.Any(Function(f) f.ToLower = fieldName.ToLower) Then
                    If mDataRow.Item(fieldName, DataRowVersion.Current).Equals(mDataRow(fieldName, DataRowVersion.Original)) = False Then
                        changedFields.Add(fieldName)
                    End If
                End If
            Next
            Return changedFields

        End If
    End Function
    ''' <summary>
    ''' Names listed here are left out of change lists and update SQL; derived classes can extend
    ''' the array.
    ''' </summary>
    Public Overridable Function GetNonUpdateableColumns() As String() Implements IDataObject.GetNonUpdateableColumns
        Return {"ConcurTimeStamp"}
    End Function

    Protected Overridable Function SaveRecordUpdateSQLGet() As String

        Dim updateSQL As New StringBuilder

        Dim fieldNames As List(Of String) = GetListOfChangedFields()

        ' No changed fields gives an empty string.
        If fieldNames Is Nothing OrElse fieldNames.Count = 0 Then
            Return ""
        End If


        Dim nonUpdateableFields() As String = GetNonUpdateableColumns()

        For Each fieldName In fieldNames
            If Not nonUpdateableFields.Any(Function(f) f.ToLower = fieldName.ToLower) Then
                If Me.mDataRow.Item(fieldName, DataRowVersion.Current).Equals(mDataRow(fieldName, DataRowVersion.Original)) = False Then
                    If updateSQL.Length > 0 Then
                        updateSQL.Append(",")
                    End If
                    Dim curFieldName As String = fieldName
                    updateSQL.Append(curFieldName & " = @" & curFieldName & " ")
                End If
            End If
        Next
        Return updateSQL.ToString()
    End Function

    ''' <summary>
    ''' An empty id list returns Good without touching the database. When this object has no
    ''' transaction and useTransaction is set, the work runs inside a new transaction from
    ''' Util.WrapActionInTransaction; otherwise it runs on the current transaction, which may be
    ''' Nothing.
    ''' </summary>
    Public Function BulkUpdateFields(ByVal ids As List(Of Integer), useTransaction As Boolean, ByVal ParamArray fields() As BulkUpdateField) As IMethodResult

        If ids.Count = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Good)
        End If

        If DbTransaction Is Nothing AndAlso useTransaction Then
            Return Util.WrapActionInTransaction(SysArgs, Function(tx) BulkUpdateFields(SysArgs, tx, ids, Nothing, fields), False)
        Else
            Return BulkUpdateFields(SysArgs, DbTransaction, ids, Nothing, fields)
        End If
    End Function


    ''' <summary>
    ''' Same transaction choice as the id overload, but there is no early return, and the filter
    ''' decides which rows change.
    ''' </summary>
    Public Function BulkUpdateFields(ByVal fargs As IFilterArguments, useTransaction As Boolean, ByVal ParamArray fields() As BulkUpdateField) As IMethodResult

        If DbTransaction Is Nothing AndAlso useTransaction Then
            Return Util.WrapActionInTransaction(SysArgs, Function(tx) BulkUpdateFields(SysArgs, tx, Nothing, fargs, fields), False)
        Else
            Return BulkUpdateFields(SysArgs, DbTransaction, Nothing, fargs, fields)
        End If
    End Function


    Private Function BulkUpdateFields(ByVal sysArgs As ISystemArguments, ByVal tran As DbTransaction, ByVal ids As List(Of Integer), ByVal fargs As BaseFilterArguments, ByVal ParamArray fields() As BulkUpdateField) As IMethodResult


        Dim sql As String = $"
                UPDATE {Me.TableName}
                SET 
            "

        For Each Field In fields
            ' Every field except the first is preceded by a comma.
            If Field Is fields.First Then
            Else
                sql &= ","
            End If


            sql &= $"{Me.TableName}.{Field.FieldName} = @{Field.FieldName}"
        Next

        If fargs Is Nothing Then

            fargs = New FilterArguments


            ' Each group produced by InBatches(1000) gets its own IN filter on the primary key and
            ' its own command.
            For Each subList In ids.InBatches(1000)
                With fargs
                    ' The same FilterArguments is reused, so Clear drops the previous group's IN
                    ' parameter before this group's ids are added.
                    .Clear()
                    .AddParameter(TableName, PrimaryKeyFieldName, DbType.Int32, subList.ToList, "IN")
                End With

                Using cmd = Data.CreateCommand(sysArgs.Db, tran, fargs, sql)

                    For Each Field In fields
                        ' Each command is new, so the field values are bound again for every
                        ' group.
                        sysArgs.Db.AddInParameter(cmd, Field.FieldName, Field.DbType, Field.FieldValue)
                    Next

                    Data.ExecuteNonQuery(sysArgs.Db, tran, cmd)
                End Using
            Next

        Else
            Using cmd = Data.CreateCommand(sysArgs.Db, tran, fargs, sql)

                For Each Field In fields
                    sysArgs.Db.AddInParameter(cmd, Field.FieldName, Field.DbType, Field.FieldValue)
                Next

                Dim count As Integer = Data.ExecuteNonQuery(sysArgs.Db, tran, cmd)
                ' Only the filter path turns zero affected rows into a Bad result.
                If count = 0 Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Bad, "No records were updated during the bulk update")

                End If
            End Using
        End If
        Return New MethodResult(IMethodResult.MethodResultStatus.Good)
    End Function

    ''' <summary>
    ''' Checks the delete with warnings not ignored.
    ''' </summary>
    Public Overridable Function DeleteRecordOK(ByVal value As Object) As IMethodResult Implements IDataObject.DeleteRecordOK
        Return DeleteRecordOK(value, False)
    End Function

    ''' <summary>
    ''' Detached or Added rows start a blank record through AddNew with no database read; other rows
    ''' are reopened by their key through OpenRecord. In both cases the row's non-key values are
    ''' then copied over, so a Modified row with key 42 opens record 42 and then shows the row's
    ''' edits on top.
    ''' </summary>
    Public Overridable Function OpenDataRow(dataRow As DataRow) As IMethodResult Implements IDataObject.OpenDataRow

        If dataRow Is Nothing Then
            Return New MethodResult(New ArgumentNullException("dataRow", "dataRow is null."))
        End If

        Dim tryIDFieldName As String = ""
        Dim openMethodResult As IMethodResult = Nothing

        Try
            ' An empty map returns the key name itself; an unmapped key yields "", which then
            ' fails the column check for rows that need a key.
            tryIDFieldName = GetDataRowMapFieldName(PrimaryKeyFieldName)
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try

        Select Case dataRow.RowState
            Case DataRowState.Detached, DataRowState.Added
                AddNew()
            Case Else

                If Not dataRow.Table.Columns.Contains(tryIDFieldName) Then
                    Return New MethodResult(New ApplicationException("dataRow does not contain column named: " & tryIDFieldName))
                End If

                Dim tryIdValue As Object

                Try
                    tryIdValue = dataRow(tryIDFieldName)
                Catch ex As Exception
                    Return New MethodResult("Error Reading Key from DataRow Field " & tryIDFieldName & ": " & ex.Message, ex)
                End Try
                ' A null or DBNull key cannot be opened and is reported as an error.
                If tryIdValue Is Nothing OrElse IsDBNull(tryIdValue) Then
                    Return New MethodResult(New ApplicationException("DataRow Key Field '" & tryIDFieldName & "' is null, unable to open record."))
                End If

                openMethodResult = OpenRecord(tryIdValue)

                ' Any status other than Good, Missing included, is returned before values are
                ' copied.
                If openMethodResult.Result <> IMethodResult.MethodResultStatus.Good Then
                    Return openMethodResult
                End If

        End Select

        Try
            ' For a new record the copy overlays AddNew's defaults, and the key column is skipped
            ' so the key AddNew set stays in place.
            DataRowCopyValuesExceptPrimaryKey(dataRow, tryIDFieldName, GetFieldNames())
        Catch ex As Exception
            Return New MethodResult("Error reading values from DataRow: " & ex.Message, ex)
        End Try

        ' The AddNew path never called OpenRecord, so it returns Good here.
        If openMethodResult Is Nothing Then
            openMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Good)
        End If

        Return openMethodResult

    End Function

    ''' <summary>
    ''' Replaces the current row, copies the matching columns from the given row, records OldId,
    ''' marks the record as not new and accepts changes, so HasChanges is false until the next edit.
    ''' The soft-delete flag is true when DeletedDate differs from Constants.EmptyDateValue.
    ''' </summary>
    Public Overridable Sub OpenRecordByDataRow(ByVal dataRow As DataRow) Implements IDataObject.OpenRecordByDataRow

        ' CreateDataRow clears the table, so the previous record's row is discarded before the
        ' copy.
        mDataRow = CreateDataRow()
        SetPropertiesFromDataRow(dataRow)
        ' OldId records the key the record was opened with.
        OldId = ID
        mbIsNew = False
        mDataRow.AcceptChanges()
        If Me.UsesDeletedDate Then
            ' An empty field name skips the deleted check; the UsesDeletedDate setter keeps the
            ' name non-empty while the flag is on, but the property can be overridden.
            If DeletedDateFieldName = "" Then
            Else
                RecordIsDeleted = Not mDataRow.Item(DeletedDateFieldName).Equals(Constants.EmptyDateValue)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Copies columns that share a name with this object's fields, with no DataRowMap translation,
    ''' writing only values that differ; excluded names match without regard to case.
    ''' </summary>
    Public Sub SetPropertiesFromDataRow(dataRow As DataRow, ParamArray excludedFields() As String)
        Dim trace As String = String.Empty

        For Each fieldname In GetFieldNames()
            ' Columns missing from the source row, and excluded fields, keep their current values.
            If dataRow.Table.Columns.Contains(fieldname) AndAlso Not excludedFields.Contains(fieldname, StringComparer.OrdinalIgnoreCase) Then
                ' Byte arrays are compared by content, because Equals on arrays compares
                ' references and would mark identical timestamp bytes as changed. The type test
                ' looks at the current value, so a DBNull current value falls through to Equals,
                ' which reports a difference and copies.
                If (TypeOf (mDataRow.Item(fieldname)) Is Byte()) Then
                    If Not Util.ByteArrayIsEqual(mDataRow.Item(fieldname), CType(dataRow.Item(fieldname), Byte())) Then
                        mDataRow.Item(fieldname) = dataRow.Item(fieldname)

                    End If
                Else
                    If Not mDataRow.Item(fieldname).Equals(dataRow.Item(fieldname)) Then
                        mDataRow.Item(fieldname) = dataRow.Item(fieldname)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns Success whenever the copy completes; exceptions from SetPropertiesFromDataRow
    ''' propagate to the caller.
    ''' </summary>
    Public Function PopulatePropertiesFromDataRow(dataRow As DataRow, ParamArray excludedFields() As String) As IMethodResult
        SetPropertiesFromDataRow(dataRow, excludedFields)
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    Public Overridable Property OldId As Object Implements IDataObject.OldId

    ''' <summary>
    ''' Affects commands this object issues from now on; cached late-loaded members and an Audit
    ''' that already exists keep the transaction they were created with.
    ''' </summary>
    Public Overridable Sub SetDbTransaction(ByVal dbTrans As DbTransaction) Implements IDataObject.SetDbTransaction
        mDbTransaction = dbTrans
    End Sub
    ''' <summary>
    ''' Rebuilds the table before AddNew, so any previous row and its state are dropped.
    ''' </summary>
    Public Overridable Sub NewData() Implements IDataObject.NewData
        mDataTableInit()
        AddNew()
    End Sub
    ''' <summary>
    ''' A null filter starts a blank record and returns Good. Local and remote application clients
    ''' take a record dictionary from the provider and assign it through RecordData; Windows clients
    ''' run the GetOpenRecordSelect text with a WHERE clause built from the filter and open the
    ''' first returned row.
    ''' </summary>
    Public Overridable Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult Implements IDataObject.OpenRecordByFilterArguments
        If filterArgs Is Nothing Then
            AddNew()
            Return New MethodResult(IMethodResult.MethodResultStatus.Good)
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ApplicationLocal, ISystemArguments.ClientTypeIndex.ApplicationRemote
                Dim providerRecordData As System.Collections.Generic.Dictionary(Of Object, Object)
                providerRecordData = mSysArgs.DalvaVanProvider.GetRecordData(Me, filterArgs)
                ' A null dictionary from the provider is reported as Bad with the type name in the
                ' message.
                If providerRecordData Is Nothing Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Bad) With {.ErrorMessage = "Unable to get " & Me.GetType.Name & " record data for given filter parameters."}
                Else
                    RecordData = providerRecordData
                    mDataRow.AcceptChanges()
                    OldId = ID
                    ' A key of 0 marks the result as a new record; CInt needs a numeric key, so a
                    ' non-numeric key throws here.
                    mbIsNew = CInt(mDataRow(PrimaryKeyFieldName)) = 0
                    Return New MethodResult(IMethodResult.MethodResultStatus.Good)
                End If

            Case ISystemArguments.ClientTypeIndex.Windows

                Dim cmd As DbCommand = CreateOpenRecordDbCommand(filterArgs)
                Return OpenRecordByCommand(cmd)

            Case Else
                ' Client types other than the three handled return an error result and leave the
                ' record unchanged.
                Return New MethodResult(New ApplicationException("Client Type " & mSysArgs.ClientType.ToString & " not handled in OpenRecordByFilterArguments."))

        End Select
    End Function

#End Region
    ''' <summary>
    ''' Lists with no filter by passing Nothing.
    ''' </summary>
    Public Overridable Function FetchList() As Object Implements IDataObject.FetchList
        Return FetchList(Nothing)
    End Function
    ''' <summary>
    ''' The grid variants return exactly what FetchList returns for the same arguments.
    ''' </summary>
    Public Overridable Function FetchListForGrid(filterArgs As IFilterArguments) As Object Implements IDataObject.FetchListForGrid
        Return FetchList(filterArgs)
    End Function
    Public Overridable Function FetchListForGrid(filterArgs As IFilterArguments, orderBySQL As String) As Object Implements IDataObject.FetchListForGrid
        Return FetchList(filterArgs, orderBySQL)
    End Function
    ''' <summary>
    ''' Hook for a class whose list orders by an expression that must be rewritten (before to after); the
    ''' base class orders as asked and changes nothing.
    ''' </summary>
    Protected Overridable Sub SetupOrderBy(ByVal beforeExpression As String, ByVal afterExpression As String)
    End Sub

    ''' <summary>
    ''' True when the filtered count is above zero.
    ''' </summary>
    Public Overridable Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean Implements IDataObject.RecordExists
        Return Me.RecordCount(filterArgs) > 0
    End Function

    ''' <summary>
    ''' The reader must expose a column for each name from GetFieldNames, or the reader indexer
    ''' throws. The soft-delete check only runs when a field literally named "DeletedDate" is
    ''' present, matched with case, and RadExtensions.Nz supplies Constants.EmptyDateValue as the
    ''' default for the comparison.
    ''' </summary>
    Public Overridable Sub OpenRecordByDataReaderRow(ByVal drReader As DbDataReader) Implements IDataObject.OpenRecordByDataReaderRow
        mDataRow = Me.CreateDataRow()
        Dim fieldNames() As String = Me.GetFieldNames
        For Each fieldName In fieldNames
            mDataRow(fieldName) = drReader(fieldName)
        Next
        If UsesDeletedDate AndAlso fieldNames.Contains("DeletedDate") Then
            RecordIsDeleted = (RadExtensions.Nz(mDataRow, "DeletedDate", Constants.EmptyDateValue) < Constants.EmptyDateValue)
        End If
        OldId = ID
        mbIsNew = False
        mDataRow.AcceptChanges()
    End Sub
    ' Nov 3,2014 - the below routine calls OpenRecordByDataReaderRow which is OVERRIDABLE and does NOT set RecordIsDeleted.  
    ' So, to prevent inconsistent calling, OpenRecordByDataReaderRow was modified to new code above.
    Public Overridable Function OpenRecordByCommand(ByVal dbCommand As DbCommand) As IMethodResult Implements IDataObject.OpenRecordByCommand
        ' Runs the command, returns Missing when there are no rows and otherwise loads the first
        ' row through OpenRecordByDataReaderRow.
        Dim drReader As DbDataReader
        Try
            drReader = Data.ExecuteReader(mSysArgs, mDbTransaction, dbCommand)
        Catch ex As Exception
            ' Failure to execute is returned as a result, not thrown.
            Return New MethodResult("Error Opening Record By Command (Execute Reader)", ex)
        End Try

        Using drReader
            If drReader.HasRows = False Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Missing, "Record Not Found")
            End If

            ' Only the first row is read; further rows are ignored.
            drReader.Read()
            Try
                OpenRecordByDataReaderRow(drReader)
            Catch ex As Exception
                Return New MethodResult("Error Opening Record By Command (Load from Data Reader)", ex)
            End Try

            ' The reader is closed explicitly before the Using block disposes it.
            If drReader.IsClosed = False Then
                drReader.Close()
            End If
        End Using
        Return New MethodResult(IMethodResult.MethodResultStatus.Good)
    End Function

    ''' <summary>
    ''' Other client types hand the ids to the provider, whose ByRef error text is copied back into
    ''' ErrorMessage. Windows clients open their own connection and transaction, not mDbTransaction,
    ''' attach it to datObject, and for each id open the record and then delete it.
    ''' </summary>
    Public Overridable Function DeleteRecordsByIds(ByVal datObject As IDataObject, ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Dim deleteResult As IMethodResult = New MethodResult

        If mSysArgs.ClientType <> ISystemArguments.ClientTypeIndex.Windows Then
            deleteResult = New MethodResult
            If mSysArgs.DalvaVanProvider.DeleteRecordsByIds(Me, ignoreWarnings, ids, allowEnforcedDelete, deleteResult.ErrorMessage) Then
                deleteResult.Result = IMethodResult.MethodResultStatus.Good
            Else
                deleteResult.Result = IMethodResult.MethodResultStatus.Bad
            End If
            Return deleteResult
        End If

        Try
            Using db As DbConnection = mDb.CreateConnection
                db.Open()

                Using tx As DbTransaction = db.BeginTransaction()
                    datObject.SetDbTransaction(tx)
                    With datObject


                        For Each currentID In ids
                            deleteResult = datObject.OpenRecord(currentID)
                            Select Case deleteResult.Result
                                Case IMethodResult.MethodResultStatus.Missing
                                    ' An id with no record is treated as already deleted and is
                                    ' broadcast as such when broadcasting is on.
                                    If broadCastEvents Then
                                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, currentID)
                                    End If
                                Case IMethodResult.MethodResultStatus.Bad
                                    ' A failed open stops the loop; returning inside the Using
                                    ' disposes the uncommitted transaction, which rolls back
                                    ' deletes made earlier in the loop.
                                    deleteResult.ErrorMessage = "Unable to delete, Failed to OpenRecord: " & deleteResult.ErrorMessage
                                    Return deleteResult
                                Case IMethodResult.MethodResultStatus.Good
                                    If datObject.UsesDeletedDate Then
                                        ' Only soft-delete objects take allowEnforcedDelete;
                                        ' objects without DeletedDate keep whatever EnforceDelete
                                        ' they had.
                                        If allowEnforcedDelete Then
                                            datObject.EnforceDelete = True
                                        Else
                                            datObject.EnforceDelete = False
                                        End If
                                    End If

                                    ' Each delete follows the caller's broadcast and warning
                                    ' arguments.
                                    deleteResult = datObject.DeleteRecord(currentID, broadCastEvents, ignoreWarnings)

                                    ' A delete that is not Good stops the loop, and the
                                    ' transaction is disposed without Commit.
                                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Good Then
                                        Return deleteResult
                                    End If
                                Case Else
                                    ' Statuses not handled above, such as Error, also return
                                    ' without committing.
                                    Return deleteResult
                            End Select
                        Next

                    End With
                    ' Commit happens only after every id has been deleted or found missing.
                    tx.Commit()

                    datObject.SetDbTransaction(Nothing)
                End Using

            End Using
            Return New MethodResult(IMethodResult.MethodResultStatus.Good)

        Catch ex As Exception
            datObject.SetDbTransaction(Nothing)
            Return New MethodResult(ex)
        Finally
            ' The Finally block detaches the transaction on every exit path, including the early
            ' returns.
            datObject.SetDbTransaction(Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Deletes with broadcasting on and warnings not ignored.
    ''' </summary>
    Public Overridable Function DeleteRecord(ByVal Value As Object) As IMethodResult Implements IDataObject.DeleteRecord
        Return DeleteRecord(Value, True, False)
    End Function

    ''' <summary>
    ''' Runs a single statement built by CreateDeleteDbCommand, with no per-record checks, audit or
    ''' broadcast. The EnforceDelete passed in stays set on this object after the call returns.
    ''' </summary>
    Public Overridable Function BulkDeleteRecordsByFilterArguments(ByVal filterArgs As IFilterArguments, enforceDelete As Boolean) As IMethodResult
        Try
            Me.EnforceDelete = enforceDelete
            Using cmd As DbCommand = CreateDeleteDbCommand(filterArgs)
                ' The count of affected rows is not inspected, so a filter matching nothing still
                ' returns Good.
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As Exception

            Return New MethodResult(ex)

        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.Good)
    End Function

    ''' <summary>
    ''' Bulk delete with the EnforceDelete this object already has.
    ''' </summary>
    Public Function BulkDeleteRecordsByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return BulkDeleteRecordsByFilterArguments(filterArgs, Me.EnforceDelete)
    End Function

    ''' <summary>
    ''' Broadcasting is on in this overload.
    ''' </summary>
    Public Function DeleteRecordsByFilterArguments(ByVal filterArgs As IFilterArguments, Optional ByVal ignoreWarnings As Boolean = False) As IMethodResult
        Return DeleteRecordsByFilterArguments(filterArgs, True, ignoreWarnings)
    End Function

    ''' <summary>
    ''' Local and remote application clients forward the filter and the current EnforceDelete to the
    ''' provider. Otherwise the matching ids are loaded through the provider inside this object's
    ''' transaction and deleted one by one with broadcasting off, followed by a single summary
    ''' broadcast.
    ''' </summary>
    Public Overridable Function DeleteRecordsByFilterArguments(ByVal filterArgs As IFilterArguments, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult Implements IDataObject.DeleteRecordsByFilterArguments
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ApplicationLocal, ISystemArguments.ClientTypeIndex.ApplicationRemote
                Dim rByFArgsResult As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecordsByFilters(Me, ignoreWarnings, filterArgs, EnforceDelete, rByFArgsResult.ErrorMessage) = True Then
                    rByFArgsResult.Result = IMethodResult.MethodResultStatus.Good
                Else
                    rByFArgsResult.Result = IMethodResult.MethodResultStatus.Bad
                End If
                Return rByFArgsResult
        End Select

        Dim ids As New List(Of Object)

        Dim curId As Object = Nothing
        Try

            With mSysArgs.DalvaVanProvider
                .SetDbTransaction(Me, mDbTransaction)
                ' IDsLoad runs between SetDbTransaction and ClearDbTransaction so the id query
                ' sees rows visible in mDbTransaction.
                ids = .IDsLoad(Me, filterArgs)
                .ClearDbTransaction(Me, mDbTransaction)
            End With
        Catch ex As Exception
            Return New MethodResult("Error Loading IDs for deletion: " & ex.Message, ex)
        End Try
        If ids.Count = 0 Then
            ' Norhing to delete?
            Return New MethodResult(IMethodResult.MethodResultStatus.Good)
        End If

        Try


            ' A filter with no parameters means every record; per-record audits are switched off
            ' for that case, and one summary audit is written after the loop.
            If filterArgs.FilterParameters.Count = 0 Then
                _AuditSkip = True
            End If

            For Each curId In ids

                ' The first failure returns immediately; records deleted before it are not
                ' restored here, so undoing them is left to the caller's transaction.
                Dim deleteResult As IMethodResult = DeleteRecord(curId, False, ignoreWarnings)
                If deleteResult.Result <> IMethodResult.MethodResultStatus.Good Then
                    Return deleteResult
                End If

            Next

            If filterArgs.FilterParameters.Count = 0 Then
                ' Unfiltered
                _AuditSkip = False
                ' A soft delete records "Deactivated all records."; a hard delete records the same
                ' action with an empty message.
                If UsesDeletedDate AndAlso EnforceDelete = False Then
                    CreateAudit(Me.GetType.Name, IRadAudit.AuditAction.BulkDeactivate, "Deactivated all records.")
                Else
                    CreateAudit(Me.GetType.Name, IRadAudit.AuditAction.BulkDeactivate, "")
                End If
                ' The unfiltered case broadcasts AddedRecord with value 0, while the filtered case
                ' broadcasts Deleted with 0.
                If broadCastEvents Then
                    Broadcast(IObjectEvents.zalbeRexAction.AddedRecord, 0)
                End If
            Else
                ' Filtered
                If broadCastEvents Then
                    Broadcast(IObjectEvents.zalbeRexAction.Deleted, 0)
                End If
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Good)
        Catch ex As Exception
            Dim deleteMethodResult As New MethodResult(IMethodResult.MethodResultStatus.Bad)
            deleteMethodResult.Exception = ex
            deleteMethodResult.ErrorMessage = "Error Deleting Records by FilterArgs "
            ' curId still holds the id being deleted when the exception occurred, so the message
            ' names it; before the loop starts it is Nothing and no id is added.
            If Not curId Is Nothing Then
                deleteMethodResult.ErrorMessage &= "(Failed On Record ID " & curId.ToString & ")"
            End If
            Return deleteMethodResult
        Finally
            ' Clearing the flag here means a failure cannot leave auditing switched off for this
            ' object.
            _AuditSkip = False
        End Try
    End Function

    ''' <summary>
    ''' Saves with broadcasting on.
    ''' </summary>
    Public Overridable Function SaveRecord() As IMethodResult Implements IDataObject.SaveRecord
        Return SaveRecord(True)
    End Function

    Protected Overridable Function CreateInsertDbCommand() As DbCommand
        Return CreateInsertDbCommand(mDb)
    End Function
    Protected Overridable Function CreateUpdateDbCommand() As DbCommand
        Return CreateUpdateDbCommand(mDb)
    End Function
    Protected Overridable Function SaveRecordDbCommandCreate(ByVal bIsInsert As Boolean) As DbCommand
        Return SaveRecordDbCommandCreate(mDb, bIsInsert)
    End Function
    ''' <summary>
    ''' In soft-delete mode without EnforceDelete, rows are marked by setting DeletedDate to the
    ''' server's GetDate() on the inherited table when there is one, otherwise on TableName; a hard
    ''' delete removes rows from TableName. The WHERE clause comes from filterArgs through
    ''' Data.CreateCommand.
    ''' </summary>
    Protected Overridable Function CreateDeleteDbCommand(ByVal filterArgs As IFilterArguments) As DbCommand
        Dim deleteSQL As String = ""

        If UsesDeletedDate AndAlso EnforceDelete = False Then
            If IsInheritedBusinessObject Then
                deleteSQL = "UPDATE " & InheritedTableName & " SET DeletedDate = GetDate()"
            Else
                deleteSQL = "UPDATE " & TableName & " SET DeletedDate = GetDate()"
            End If
        Else
            deleteSQL = "DELETE FROM " & TableName
        End If

        Return Data.CreateCommand(mDb, mDbTransaction, filterArgs, deleteSQL, "")
    End Function
    ''' <summary>
    ''' Combines the derived class's open-record SELECT with a WHERE clause from filterArgs.
    ''' </summary>
    Protected Overridable Function CreateOpenRecordDbCommand(ByVal filterArgs As IFilterArguments) As DbCommand
        Return Data.CreateCommand(mDb, mDbTransaction, filterArgs, GetOpenRecordSelect(), "")
    End Function
    ''' <summary>
    ''' Inherited objects check the inherited table and others check TableName.
    ''' </summary>
    Public Overridable Function IsTimeStampCurrent(filterArgs As IFilterArguments) As Boolean Implements IDataObject.IsTimeStampCurrent

        If IsInheritedBusinessObject Then
            Return Me.IsTimeStampCurrent(InheritedTableName, filterArgs)
        Else
            Return Me.IsTimeStampCurrent(TableName, filterArgs)
        End If
    End Function

    ''' <summary>
    ''' A new record returns True without querying. Otherwise the result is True when at least one
    ''' row of tableName matches filterArgs, so the conditions checked are exactly those in the
    ''' filter.
    ''' </summary>
    Public Overridable Function IsTimeStampCurrent(tableName As String, filterArgs As IFilterArguments) As Boolean
        If mbIsNew Then
            'If we do not already have a concur time stamp, it is ok, after all this is a new action alltogether
            '- we reload after breifly exiting
            Return True
        End If

        Dim selectCount As String = "SELECT COUNT(*) AS RecordCount FROM " & tableName
        Using cmd = Data.CreateCommand(mSysArgs, mDbTransaction, filterArgs, selectCount, String.Empty)
            Return Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0) > 0
        End Using
    End Function

    ''' <summary>
    ''' Local and remote application clients get the provider's combo list, which ignores
    ''' commandText. Windows clients run commandText with the filter's parameters bound but without
    ''' a generated WHERE clause.
    ''' </summary>
    Public Overridable Function FetchListForComboControl(filterArgs As IFilterArguments, commandText As String) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ApplicationLocal, ISystemArguments.ClientTypeIndex.ApplicationRemote
                Return mSysArgs.DalvaVanProvider.FetchListForComboControl(Me, filterArgs)

        End Select

        Using cmd = Data.CreateCommandIgnoreCreatingWhere(mDb, mDbTransaction, filterArgs, commandText)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
    End Function
    ''' <summary>
    ''' Same client split, but Windows clients build the command from the separate where, order-by
    ''' and group-by pieces.
    ''' </summary>
    Public Overridable Function FetchListForComboControl(filterArgs As IFilterArguments, commandText As String, whereSQL As String, orderBySQL As String, groupByText As String) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ApplicationLocal, ISystemArguments.ClientTypeIndex.ApplicationRemote
                Return mSysArgs.DalvaVanProvider.FetchListForComboControl(Me, filterArgs)

        End Select

        Using cmd = Data.CreateCommand(mDb, mDbTransaction, filterArgs, commandText, whereSQL, orderBySQL, groupByText)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

    End Function
    ''' <summary>
    ''' Windows clients get a DataTable, while application clients get whatever the provider's
    ''' FetchList returns, which is why the return type is Object.
    ''' </summary>
    Public Overridable Function FetchList(filterArgs As IFilterArguments, commandText As String, whereSQL As String, orderBySQL As String, groupByText As String) As Object
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ApplicationLocal, ISystemArguments.ClientTypeIndex.ApplicationRemote
                Return mSysArgs.DalvaVanProvider.FetchList(Me, filterArgs)

        End Select

        Using cmd = Data.CreateCommand(mDb, mDbTransaction, filterArgs, commandText, whereSQL, orderBySQL, groupByText)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

    End Function

    ''' <summary>
    ''' With an empty property list only the primary key column is selected.
    ''' </summary>
    Public Function FetchListWithProperties(filterArgs As IFilterArguments) As Object Implements IDataObject.FetchListWithProperties

        Return FetchListWithProperties(filterArgs, New List(Of String))
    End Function


    ''' <summary>
    ''' Builds "SELECT key, p1, p2 FROM table" with the given names inserted as they are, then adds
    ''' a WHERE clause from filterArgs; for {"Name", "Code"} on a Customer table keyed by Id, the
    ''' text is "SELECT Id, Name, Code FROM Customer".
    ''' </summary>
    Public Function FetchListWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As Object Implements IDataObject.FetchListWithProperties

        Dim sql As String = $"SELECT {PrimaryKeyFieldName}"

        If Not propertyList Is Nothing Then
            For Each propertyName In propertyList
                sql &= $", {propertyName}"
            Next
        End If
        sql &= $" FROM {Me.TableName}"


        Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSQL, "", "")
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using


    End Function

    ''' <summary>
    ''' Loads the single matching row through OpenRecordByDataRow, so only the selected columns are
    ''' copied and the other fields keep the defaults of the fresh row. More than one row raises an
    ''' error, and zero rows makes First throw; both come back as failure results.
    ''' </summary>
    Public Function OpenRecordWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As IMethodResult Implements IDataObject.OpenRecordWithProperties
        Dim dtFound As DataTable

        Try
            dtFound = CType(FetchListWithProperties(filterArgs, propertyList), DataTable)
            If dtFound.Rows.Count > 1 Then Throw New Exception("Query returned more than 1 result")

            OpenRecordByDataRow(dtFound.AsEnumerable.First)
            Return New MethodResult(IMethodResult.MethodResultStatus.Good)
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
    End Function

    Public Overridable Function RecordCount() As Integer Implements IDataObject.RecordCount
        Return Me.RecordCount(Nothing)
    End Function

    ''' <summary>
    ''' Appends TableName to the COUNT prefix and lets Data.CreateCommand add the filter; an empty
    ''' scalar result falls back to 0.
    ''' </summary>
    Public Overridable Function RecordCount(ByVal filterArgs As IFilterArguments) As Integer Implements IDataObject.RecordCount
        Dim selectRecordCountSQL As String = SQL_RecordCount & TableName
        Using cmd = Data.CreateCommand(mSysArgs, mDbTransaction, filterArgs, selectRecordCountSQL, String.Empty)
            Return Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0)
        End Using


    End Function
    ''' <summary>
    ''' The trailing space in the prefix lets TableName be appended directly.
    ''' </summary>
    Protected Const SQL_RecordCount As String = "SELECT COUNT(*) As Tally FROM "

    ''' <summary>
    ''' The DbType of a field, read from the column type of this object's data table (tableName is
    ''' the table that data table holds).
    ''' </summary>
    Protected Function GetDataBaseType(ByVal tableName As String, ByVal fieldName As String) As DbType
        ' The column must exist in mDataTable; Util.GetDbType maps the column's CLR type to a
        ' DbType.
        Return Util.GetDbType(mDataTable.Columns(fieldName).DataType)
    End Function

    ''' <summary>
    ''' Forwards the database exception text to CoreApplication to produce the message.
    ''' </summary>
    Protected Shared Function CreateForeignKeyConstraintErrorMessage(ByVal szExceptionMessage As String) As String
        Return CoreApplication.CreateForeignKeyConstraintErrorMessage(szExceptionMessage)
    End Function

    ''' <summary>
    ''' Looks up ValueMember where FindMember equals value, or DisplayMember when FindMember is
    ''' empty, binding value as a string. ExecuteScalar(Of Integer) defaults to 0, so an unknown
    ''' code such as "ABC" gives CType(0, T), and T must accept an Integer conversion.
    ''' </summary>
    Protected Overridable Function GetIdByCode(Of T)(value As String) As T
        Dim selectIdSQL As String = "SELECT " & ValueMember & " FROM " & TableName
        Dim args As List(Of IFilterParameter) = New List(Of IFilterParameter)
        Dim result As Object = Nothing

        If Me.FindMember.Length > 0 Then
            args.Add(New FilterParameter(FindMember, System.Data.DbType.String, value))
        Else
            args.Add(New FilterParameter(DisplayMember, System.Data.DbType.String, value))
        End If

        Dim whereSql As String = Data.CreateWhereFromArrayList(args)
        Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, New FilterArguments(args), selectIdSQL, whereSql, String.Empty, String.Empty)
            result = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0)
        End Using
        Return CType(result, T)
    End Function

    ''' <summary>
    ''' Copies values the other way from DataRowCopyValuesExceptPrimaryKey: from a business class
    ''' row into an outside row under mapped names, key included. A name the map lacks maps to "",
    ''' which matches no column and is skipped.
    ''' </summary>
    Public Overridable Sub InitDataRow(ByRef dataRow As DataRow, ByVal businessClassNewRow As DataRow, ByVal fieldNames() As String)
        Dim dataRowFieldName As String
        For Each fieldname As String In fieldNames
            dataRowFieldName = GetDataRowMapFieldName(fieldname)
            If dataRow.Table.Columns.Contains(dataRowFieldName) Then
                dataRow(dataRowFieldName) = businessClassNewRow.Item(fieldname)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The new row starts in the Added state with each column's default value; mDataTable must
    ''' already exist.
    ''' </summary>
    Public Overridable Function CreateDataRow() As DataRow
        With Me.mDataTable
            .Rows.Clear()
            mDataRow = .NewRow
            .Rows.Add(mDataRow)
        End With
        Return mDataRow
    End Function

    ''' <summary>
    ''' Does nothing when no ObjectEvents is set; listeners receive the runtime type name as the
    ''' object's identity.
    ''' </summary>
    Public Overridable Sub Broadcast(ByVal eAction As IObjectEvents.zalbeRexAction, ByVal Values As Object) Implements IDataObject.Broadcast
        If Not mSysArgs.ObjectEvents Is Nothing Then
            mSysArgs.ObjectEvents.ObjectChanged(Me.GetType.Name, eAction, Values)
        End If
    End Sub
    ''' <summary>
    ''' ValueAlreadyExists uses this to find the table holding a field on inherited objects; the
    ''' base class puts every field in TableName.
    ''' </summary>
    Public Overridable Function GetTableNameFromFieldName(ByVal fieldnName As String) As String Implements IDataObject.GetTableNameFromFieldName
        Return TableName
    End Function

    ''' <summary>
    ''' The value is bound as a string.
    ''' </summary>
    Public Overridable Function ValueAlreadyExists(ByVal fieldName As String, value As Object, excludeKeyValue As Object) As Boolean Implements IDataObject.ValueAlreadyExists
        Return ValueAlreadyExists(fieldName, DbType.String, value, excludeKeyValue)
    End Function

    ''' <summary>
    ''' Inherited objects ask GetTableNameFromFieldName which table holds the field.
    ''' </summary>
    Public Overridable Function ValueAlreadyExists(ByVal fieldName As String, ByVal dataType As DbType, value As Object, excludeKeyValue As Object) As Boolean
        If IsInheritedBusinessObject Then
            Dim Our_TableName As String = GetTableNameFromFieldName(fieldName)
            Return ValueAlreadyExists(Our_TableName, fieldName, dataType, value, excludeKeyValue)
        Else
            Return ValueAlreadyExists(TableName, fieldName, dataType, value, excludeKeyValue)
        End If
    End Function

    Public Overridable Function ValueAlreadyExists(tableName As String, ByVal fieldName As String, ByVal dataType As DbType, value As Object, excludeKeyValue As Object) As Boolean
        Dim selectSQL As String = "SELECT COUNT(*) FROM " & tableName & " WHERE (" & fieldName & " = @Value)"
        If Not excludeKeyValue Is Nothing Then
            If HasMultiplePrimaryKeys() Then
                For Each keyFieldName In PrimaryKeyFieldNames
                    selectSQL &= " AND (" & keyFieldName & " <> @PK_" & keyFieldName & ")"
                Next
            Else
                selectSQL &= " AND (" & PrimaryKeyFieldName & " <> @ExcludeKey)"
            End If

        End If

        Dim oCmd As DbCommand = mDb.GetSqlStringCommand(selectSQL)

        mDb.AddInParameter(oCmd, "@Value", dataType, value)
        If Not excludeKeyValue Is Nothing Then
            If HasMultiplePrimaryKeys() Then
                ' For composite keys excludeKeyValue must be a string that FieldNameValueParser
                ' can split, and each key column gets its own @PK_ parameter read from it.
                Dim parser As New FieldNameValueParser(CType(excludeKeyValue, String))
                For Each keyFieldName In PrimaryKeyFieldNames
                    mDb.AddInParameter(oCmd, "@PK_" & keyFieldName, DbType.Object, parser(keyFieldName))
                Next
            Else
                mDb.AddInParameter(oCmd, "@ExcludeKey", DbType.Object, excludeKeyValue)
            End If
        End If
        Return Data.ExecuteScalar(Of Integer)(mDb, mDbTransaction, oCmd, 0) > 0
    End Function

    ''' <summary>
    ''' Runs the provider's reactivation inside this object's transaction; the SavedRecord broadcast
    ''' and child reactivation happen only when the provider reports success.
    ''' </summary>
    Public Overridable Sub ReActivateRecord(ByVal value As Object) Implements IDataObject.ReActivateRecord
        With mSysArgs.DalvaVanProvider
            .SetDbTransaction(Me, mDbTransaction)
            If .ReActivateRecord(Me, value) Then
                Broadcast(IObjectEvents.zalbeRexAction.SavedRecord, value)
                ReActivateChildRecords(value)
            End If
            .ClearDbTransaction(Me, mDbTransaction)
        End With
    End Sub

    ''' <summary>
    ''' Hook for derived classes; the base class has no children to reactivate.
    ''' </summary>
    Public Overridable Sub ReActivateChildRecords(value As Object) Implements IDataObject.ReActivateChildRecords

    End Sub

    Public Overridable Sub ReActivateChildRecords(value As Object, deletedDate As Date) Implements IDataObject.ReActivateChildRecords

    End Sub

    ''' <summary>
    ''' Valid means ValidateRecord returned no results.
    ''' </summary>
    Public Overridable Function RecordIsValid() As Boolean Implements IDataObject.RecordIsValid
        Return ValidateRecord.Count = 0
    End Function

    ''' <summary>
    ''' Shared by every instance; the parameterless and transaction-only constructors read it.
    ''' </summary>
    Private Shared mSysArgsCommon As ISystemArguments

    Public Shared Property SysArgsCommon() As ISystemArguments
        Get
            Return mSysArgsCommon
        End Get
        Set(value As ISystemArguments)
            mSysArgsCommon = value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the text untranslated, and the getter translates it through
    ''' CoreApp.Translator once system arguments are set.
    ''' </summary>
    Public Overridable Property ClassNameAsWords() As String Implements IDataObject.ClassNameAsWords
        Get
            If mSysArgs Is Nothing Then
                Return _ClassNameAsWords
            Else
                Return mSysArgs.CoreApp.Translator.GetTextTranslation(_ClassNameAsWords)
            End If
        End Get
        Set(value As String)
            _ClassNameAsWords = value
        End Set
    End Property
    Public Overridable Property ConcurTimeStamp() As Byte() Implements IDataObject.ConcurTimeStamp, IRadConcurTimeStamp.ConcurTimeStamp
    ''' <summary>
    ''' The concurrency column; its output parameter carries the same name.
    ''' </summary>
    Protected ReadOnly Property ConcurTimeStampFieldName As String = "ConcurTimeStamp"
    ''' <summary>
    ''' When true, deletes remove rows even for soft-delete objects; CreateDeleteDbCommand,
    ''' DeleteRecordAudit and DeleteRecordsByFilterArguments all read it.
    ''' </summary>
    Public Overridable Property EnforceDelete() As Boolean Implements IDataObject.EnforceDelete

    Private mUsesDeletedDate As Boolean

    ''' <summary>
    ''' The setter keeps DeletedDateFieldName in step, "DeletedDate" when on and "" when off.
    ''' </summary>
    Public Overridable Property UsesDeletedDate As Boolean Implements IDataObject.UsesDeletedDate
        Get
            Return mUsesDeletedDate
        End Get
        Set(value As Boolean)
            mUsesDeletedDate = value
            If value Then
                DeletedDateFieldName = "DeletedDate"
            Else
                DeletedDateFieldName = ""
            End If
        End Set
    End Property
    ''' <summary>
    ''' Starts as "DeletedDate" even though UsesDeletedDate starts False, until the setter runs.
    ''' </summary>
    Public Overridable Property DeletedDateFieldName() As String = "DeletedDate" Implements IDataObject.DeletedDateFieldName
    Protected ReadOnly Property UsesDeletedDateField As String
        Get
            Return DeletedDateFieldName
        End Get
    End Property

    ''' <summary>
    ''' Set by the opening paths from the record's DeletedDate.
    ''' </summary>
    Public Overridable Property RecordIsDeleted() As Boolean Implements IDataObject.RecordIsDeleted

    Public Overridable Property ReOpenRequired() As Boolean Implements IDataObject.ReOpenRequired

    Public Overridable Function HasMultiplePrimaryKeys() As Boolean Implements IDataObject.HasMultiplePrimaryKeys
        ' Any occurrence of the separator inside the key name counts as a composite key.
        Return (PrimaryKeyFieldName.Contains(MULTI_KEY_FIELD_SEPERATOR))
    End Function

    Public Overridable ReadOnly Property PrimaryKeyFieldNames() As String() Implements IDataObject.PrimaryKeyFieldNames
        Get
            If HasMultiplePrimaryKeys() = False Then
                Return New String() {PrimaryKeyFieldName}
            Else
                ' VB Split on the separator, so "A__B__C" gives three key names.
                Return Split(PrimaryKeyFieldName, MULTI_KEY_FIELD_SEPERATOR)
            End If
        End Get
    End Property

    Const SQL_GetTableNameAsInnerJoin_FORMAT_JOIN As String = " {0} INNER JOIN {1} ON "
    Const SQL_GetTableNameAsInnerJoin_FORMAT_ON As String = " {0}.{1} = {2}.{1} "
    ''' <summary>
    ''' Non-inherited objects return TableName. Inherited ones join the inherited table to TableName
    ''' on every key column; with tables Person and Employee and key Id, the result is " Person
    ''' INNER JOIN Employee ON  Person.Id = Employee.Id ", and composite keys are joined with AND.
    ''' </summary>
    Public Function GetTableNameAsInnerJoin() As String Implements IDataObject.GetTableNameAsInnerJoin
        If IsInheritedBusinessObject = False Then
            Return TableName
        End If

        Dim inner As String = String.Format(SQL_GetTableNameAsInnerJoin_FORMAT_JOIN, InheritedTableName, TableName)
        Dim ons As String = ""
        For Each keyFieldName In PrimaryKeyFieldNames
            If Len(ons) > 0 Then ons &= " AND "
            ons &= String.Format(SQL_GetTableNameAsInnerJoin_FORMAT_ON, InheritedTableName, keyFieldName, TableName)
        Next
        Return inner & ons
    End Function

    ''' <summary>
    ''' Returns Nothing when there is no row or no such column; a DBNull value comes back as DBNull.
    ''' </summary>
    Public Function GetDataRowValue(fieldName As String) As Object
        If mDataRow Is Nothing Then
            Return Nothing
        ElseIf mDataRow.Table.Columns.Contains(fieldName) Then
            Return mDataRow(fieldName)
        Else
            Return Nothing
        End If
    End Function

    Public Overridable ReadOnly Property InheritedTableName As String Implements IDataObject.InheritedTableName
        Get
            ' An empty name marks the object as not inherited, which IsInheritedBusinessObject
            ' tests.
            Return "" ' Do not raise error, just return default
        End Get

    End Property

    Public Overridable ReadOnly Property IsInheritedBusinessObject As Boolean Implements IDataObject.IsInheritedBusinessObject
        Get
            Return InheritedTableName <> ""
        End Get
    End Property

    Public Overridable ReadOnly Property ObjectHasBeenUpdated() As Boolean Implements IRadAuditableBusinessObject.ObjectHasBeenUpdated
        Get
            ' A Proposed version exists only while the row is inside an edit begun with BeginEdit,
            ' so this is True only during such an edit.
            Return mDataRow.HasVersion(DataRowVersion.Proposed)
        End Get
    End Property
    Public Overridable ReadOnly Property IsNew() As Boolean Implements IDataObject.IsNew, IRadAuditableBusinessObject.IsNew
        Get
            Return mbIsNew
        End Get
    End Property

    Public Overridable ReadOnly Property SysArgs() As ISystemArguments Implements IDataObject.SysArgs
        Get
            Return mSysArgs
        End Get
    End Property

    Public ReadOnly Property DbTransaction As DbTransaction Implements IDataObject.DbTransaction
        Get
            Return mDbTransaction
        End Get
    End Property

#Region "RadAuditableProperties"

    Public Overridable Function GetListOfAuditChanges(recordId As Object, eAuditAction As IRadAudit.AuditAction) As List(Of Audit)
        ' Looks up audits by runtime type name, action, key field name and record id.
        Return Audit.ListAsAuditsByObjectTypeActionTypeObjectId(GetTypeName(), eAuditAction, PrimaryKeyFieldName, recordId)
    End Function

    Protected Overridable Sub DeleteRecordAudit()
        If IsAuditing Then
            ' A soft delete without EnforceDelete is audited as Deactivate, anything else as
            ' Remove.
            If UsesDeletedDate And EnforceDelete = False Then
                CreateAudit(GetTypeName(), IRadAudit.AuditAction.Deactivate, mDataTable)
            Else
                CreateAudit(GetTypeName(), IRadAudit.AuditAction.Remove, mDataTable)

            End If
        End If
    End Sub

    Protected Overridable Sub SaveRecordAudit(eAction As IObjectEvents.zalbeRexAction)
        If IsAuditing Then
            CreateAudit(Me.GetType.Name, eAction, mDataTable)
        End If
    End Sub

    Protected Overridable Sub SaveRecordAudit(eObjectAction As IRadAudit.AuditAction)

        SaveRecordAudit(eObjectAction, "")

    End Sub

    Protected Overridable Sub SaveRecordAudit(eObjectAction As IRadAudit.AuditAction, message As String)
        If IsAuditing Then
            ' Add, Deactivate and Remove record the row's data; other actions record only the
            ' message.
            Select Case eObjectAction
                Case IRadAudit.AuditAction.Add, IRadAudit.AuditAction.Deactivate, IRadAudit.AuditAction.Remove
                    CreateAudit(Me.GetType.Name, eObjectAction, mDataTable)
                Case Else
                    CreateAudit(Me.GetType.Name, eObjectAction, message)
            End Select
        End If
    End Sub

    Protected ReadOnly Property Audit As Audit
        Get
            ' Created on first use with the transaction current then.
            If _Audit Is Nothing Then _Audit = New Audit(mSysArgs, mDbTransaction)

            Return _Audit
        End Get
    End Property

    ''' <summary>
    ''' Set only while DeleteRecordsByFilterArguments deletes every record, and reset in its Finally
    ''' block.
    ''' </summary>
    Private _AuditSkip As Boolean

    Protected Overridable ReadOnly Property IsAuditing As Boolean
        Get
            ' The skip flag overrides the application's auditing setting.
            If _AuditSkip = True Then
                Return False
            End If
            Return mSysArgs.CoreApp.IsAuditing
        End Get
    End Property

    Protected Overridable Sub CreateAudit(objectType As String, eObjectAction As IRadAudit.AuditAction, datTable As DataTable)
        ' Two gates apply: auditing must be on, and CoreApp must want an audit item for this
        ' object and action. The arguments carry mDataRow and the current transaction.
        If IsAuditing AndAlso mSysArgs.CoreApp.CreateAuditItemForAction(Me, eObjectAction) Then

            Dim args As New CreateAuditArguments(Me) With {
            .Action = eObjectAction, .DbTrans = mDbTransaction, .ObjectType = objectType, .Row = Me.mDataRow
            }

            Audit.CreateAudit(args)
        End If
    End Sub

    Protected Overridable Sub CreateAudit(objectType As String, eObjectAction As IRadAudit.AuditAction, message As String)
        If IsAuditing AndAlso mSysArgs.CoreApp.CreateAuditItemForAction(Me, eObjectAction) Then
            ' Writes a message-only audit inside the current transaction, under the same two
            ' gates.
            Audit.CreateAudit(mDbTransaction, objectType, eObjectAction, message)
        End If
    End Sub

    Public Property ValidationResultsAsXML As String Implements IRadAuditableBusinessObject.ValidationResultsAsXML

    ''' <summary>
    ''' Created once per instance and kept for its lifetime.
    ''' </summary>
    Public ReadOnly Property ReturnErrors As ArrayList = New ArrayList Implements IRadAuditableBusinessObject.ReturnErrors

    Public ReadOnly Property WarnMessages As ArrayList = New ArrayList Implements IRadAuditableBusinessObject.WarnMessages

#End Region

    Private ExtensionDataObjectValue As ExtensionDataObject

    ''' <summary>
    ''' Holds data contract members this type does not declare, so they survive a deserialize and
    ''' serialize round trip.
    ''' </summary>
    Public Property ExtensionData() As ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
        Get
            Return ExtensionDataObjectValue
        End Get
        Set(value As ExtensionDataObject)
            ExtensionDataObjectValue = value
        End Set
    End Property
    Public Overridable Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        ' Compares UniqueDescription values with Comparer.Default; obj must be an IDataObject, or
        ' CType throws InvalidCastException.
        Return Comparer.Default.Compare(Me.UniqueDescription, CType(obj, IDataObject).UniqueDescription)
    End Function

    Public Sub New()
        ' Without SysArgsCommon the object is left without system arguments, table or row.
        If SysArgsCommon IsNot Nothing Then
            NewCommon(SysArgsCommon, Nothing)
        Else
            ' Application ending
        End If
    End Sub

    ''' <summary>
    ''' Deserialisation (Facility's WCF constructor): set up as the parameterless constructor does.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' Delegates to the parameterless constructor, so the same SysArgsCommon rule applies.
        Me.New()
    End Sub

    Public Sub New(transaction As DbTransaction)
        ' Same as the parameterless constructor, with the transaction attached when SysArgsCommon
        ' is set.
        If SysArgsCommon IsNot Nothing Then
            NewCommon(SysArgsCommon, transaction)
        Else
            ' Application ending
        End If
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        NewCommon(sysArgs, Nothing)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, transaction As DbTransaction)
        NewCommon(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' The order matters: system arguments come first because Windows clients take mDb from them,
    ''' the table must exist before AddNew fills a row, and the words name is set first so
    ''' ClassNameAsWords is ready early.
    ''' </summary>
    Protected Overridable Sub NewCommon(ByVal sysArgs As ISystemArguments, transaction As DbTransaction)
        _ClassNameAsWords = Util.ToWords(Me.GetType.Name)
        SetSysArgs(sysArgs, transaction)
        mDataTableInit()
        Me.AddNew()
    End Sub

    Public Overridable Sub SetSysArgs(ByVal sysArgs As ISystemArguments, transaction As DbTransaction) Implements IDataObject.SetSysArgs
        If sysArgs Is Nothing Then
            Throw New ArgumentNullException("sysArgs")
        End If
        mSysArgs = sysArgs

        ' Only Proxy clients get a database here, and their arguments must implement
        ' IDalvaVanbase. The direct SQL paths need mDb.
        If sysArgs.ClientType = ISystemArguments.ClientTypeIndex.Windows Then
            ' DirectCast throws InvalidCastException when the Windows arguments do not implement
            ' IDalvaVanbase; other client types leave mDb as it was.
            mDb = DirectCast(mSysArgs, IDalvaVanbase).Db
        End If
        ' The transaction is replaced even when Nothing is passed.
        mDbTransaction = transaction
    End Sub
    Public Overridable ReadOnly Property GenericUIEnabled() As Boolean Implements IDataObject.GenericUIEnabled
        Get
            ' The base class reports the generic UI as disabled.
            Return False
        End Get
    End Property

#Region "IDalvaVanSyncObject - stuff to make it an IDalvaVanSyncObject"

    Public Property DataSyncCreatedDateTime As Date Implements IRadHasDataSync.DataSyncCreatedDateTime
    Public ReadOnly Property DataSyncTableName As String Implements IRadHasDataSync.DataSyncTableName
        Get
            Return TableName
        End Get
    End Property

    Public Overridable Function GetDataSyncTable() As DataTable Implements IRadHasDataSync.GetDataSyncTable
        ' Uses the standard helper on TableName; the Nothing filter from the base
        ' GetDataSyncFilterArguments is passed as is.
        Return DataSyncHelper.GetDataSyncTableStandardMethod(mSysArgs, mDbTransaction, Me.TableName, Me.GetDataSyncFilterArguments)
    End Function

    Public Overridable Function SyncDataTable(db As DbConnection, datSet As DataSet) As IMethodResult Implements IRadHasDataSync.SyncDataTable
        ' Syncs TableName from the data set with the method from DataSyncMethod, inside this
        ' object's transaction.
        Return DataSyncHelper.SyncDataTable(db, mDbTransaction, TableName, datSet, DataSyncMethod)
    End Function

    Public Overridable ReadOnly Property DataSyncMethod() As Constants.DataSyncMethod Implements IRadHasDataSync.DataSyncMethod
        Get
            ' Delete is the default sync method; derived classes can choose another.
            Return Constants.DataSyncMethod.Delete
        End Get
    End Property

    Public Overridable Function GetDataSyncFilterArguments() As IFilterArguments Implements IRadHasDataSync.GetDataSyncFilterArguments
        Return Nothing
    End Function

    Public Function GetHashValueForDataSync() As String Implements IRadHasDataSync.GetHashValueForDataSync
        ' Hashes the full sync table, so two sides with equal hashes hold the same data as far as
        ' the helper measures it.
        Dim dt As DataTable = GetDataSyncTable()
        Return DataSyncHelper.GetHashValueOfDataTable(dt)
    End Function

    Public Sub ClearData() Implements IDataObject.ClearData
        ' Truncates the whole table: no filter, no soft delete, no audit and no broadcast.
        Dim clearSQL As String = "TRUNCATE TABLE " & TableName
        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, clearSQL)
    End Sub

#End Region

    Public Delegate Function ObjectActivator(Of T)(ByVal args() As Object) As T


    ''' <summary>
    ''' Compiles an expression tree into a delegate that reads each element of an Object array,
    ''' converts it to the matching constructor parameter type and calls the constructor. For a
    ''' constructor (ISystemArguments, DbTransaction), args(0) is cast to ISystemArguments and
    ''' args(1) to DbTransaction; a shorter array throws IndexOutOfRangeException at call time and a
    ''' wrong element type throws InvalidCastException.
    ''' </summary>
    Public Shared Function GetActivator(Of T)(ByVal ctor As ConstructorInfo) As ObjectActivator(Of T)


        Dim type As Type = ctor.DeclaringType

        Dim paramsInfo As ParameterInfo() = ctor.GetParameters()

        Dim param As ParameterExpression =
            Expression.Parameter(GetType(Object()), "args")

        ' An upper bound of Length - 1 gives exactly one slot per parameter; a parameterless
        ' constructor gets an empty array.
        Dim argsExp As Expression() =
            New Expression(paramsInfo.Length - 1) {}

        Dim i As Integer
        For i = 0 To paramsInfo.Length - 1
            Dim index As Expression = Expression.Constant(i)
            Dim paramType As Type = paramsInfo(i).ParameterType

            Dim paramAccessorExp As Expression =
                Expression.ArrayIndex(param, index)

            Dim paramCastExp As Expression =
                Expression.Convert(paramAccessorExp, paramType)

            argsExp(i) = paramCastExp
        Next

        Dim newExp As NewExpression = Expression.[New](ctor, argsExp)

        ' The constructor's type must be assignable to T, or Expression.Lambda throws.
        Dim lambda As LambdaExpression = Expression.Lambda(GetType(ObjectActivator(Of T)), newExp, param)

        ' Compiling is the costly step; the returned delegate can be kept and called many times.
        Dim compiled As ObjectActivator(Of T) = DirectCast(lambda.Compile(), ObjectActivator(Of T))
        Return compiled
    End Function


    ''' <summary>
    ''' Hook run before an audit column is written; the base class does nothing.
    ''' </summary>
    Public Overridable Sub BeforeAuditColumnWrite(e As BeforeAuditColumnWriteArguments) Implements IRadAuditableBusinessObject.BeforeAuditColumnWrite

    End Sub


    ''' <summary>
    ''' Raises the request through ObjectEvents, whose listeners record failures in the arguments;
    ''' any failure gives an Error result with the joined messages, and with no ObjectEvents the
    ''' result is Good.
    ''' </summary>
    Public Overridable Function DeleteChildRequest(id As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult Implements IDataObject.DeleteChildRequest
        If Not mSysArgs.ObjectEvents Is Nothing Then
            Dim deleteChildArgs As New DeleteChildRequestArguments(Me.GetType.Name, id, broadCastEvents, ignoreWarnings)
            mSysArgs.ObjectEvents.DeleteChildRequest(Me, deleteChildArgs)
            If deleteChildArgs.FailedResults.Count > 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Error) With {.ErrorMessage = deleteChildArgs.FailedResultsToString}
            End If
        End If
        Return New MethodResult(IMethodResult.MethodResultStatus.Good)
    End Function

    ''' <summary>
    ''' Unlike OpenRecordByFilterArguments, this does not branch on ClientType or handle a null
    ''' filter; it goes straight to the direct SQL command.
    ''' </summary>
    Public Overridable Async Function OpenRecordByFilterArgumentsAsync(filterArgs As IFilterArguments) As Task(Of IMethodResult)
        Return Await OpenRecordByCommandAsync(CreateOpenRecordDbCommand(filterArgs))
    End Function

    ''' <summary>
    ''' Mirrors OpenRecordByCommand: Missing when there are no rows, and otherwise only the first
    ''' row is loaded, through the synchronous OpenRecordByDataReaderRow.
    ''' </summary>
    Public Overridable Async Function OpenRecordByCommandAsync(ByVal dbCommand As DbCommand) As Task(Of IMethodResult)
        Dim drReader As DbDataReader
        Try
            drReader = Await Data.ExecuteReaderAsync(mSysArgs, mDbTransaction, dbCommand)
        Catch ex As Exception
            Return New MethodResult("Error Opening Record By Command (Execute Reader)", ex)
        End Try

        Using drReader
            If drReader.HasRows = False Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Missing, "Record Not Found")
            End If

            Await drReader.ReadAsync()
            Try
                OpenRecordByDataReaderRow(drReader)
            Catch ex As Exception
                Return New MethodResult("Error Opening Record By Command (Load from Data Reader)", ex)
            End Try

            If drReader.IsClosed = False Then
                drReader.Close()
            End If
        End Using
        Return New MethodResult(IMethodResult.MethodResultStatus.Good)
    End Function

End Class
