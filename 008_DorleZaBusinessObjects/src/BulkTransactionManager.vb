' Writes batches of business objects to the database as inserts, updates or deletes. Process picks
' the path for the mode. Inserts go through BulkInsertSQLCopy, which validates each object, copies
' its row into one DataTable and bulk-writes it, then copies generated keys back onto the objects
' by their lookup fields. Updates and deletes go through BulkInsert, which joins each object's SQL
' into one command and runs it whenever more than 2000 parameters build up. BulkUpdate applies one
' set of values to objects 2000 at a time. Each entry point replaces the shared _busObjHelper
' using only the first object's class name, and later steps in the same call read that helper.
Imports DorleZa.Interfaces
Imports System.Data.Common
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class BulkTransactionManager

    Private ReadOnly _sysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' May be Nothing; then WriteBulkRecords opens and disposes its own connection, and
    ''' ExecuteNonQuery receives Nothing.
    ''' </summary>
    Private ReadOnly _trans As DbTransaction
    ''' <summary>
    ''' Rebuilt at the start of every entry point from the first object's class, and read by every
    ''' later step of the same call, including the broadcast in Process.
    ''' </summary>
    Private _busObjHelper As BusinessObjectHelper
    ''' <summary>
    ''' The three Type fields are filled on first read by their properties and cached after that.
    ''' </summary>
    Private _dbType As Type
    Private _dbCommandType As Type
    Private _boolType As Type

    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic


    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal trans As DbTransaction)
        _sysArgs = sysArgs
        _trans = trans
    End Sub

    ''' <summary>
    ''' Used as the parameter signature when BulkInsert finds the Create*DbCommand builders by
    ''' reflection; those builders take a Database argument.
    ''' </summary>
    Public ReadOnly Property DbType As Type
        Get
            If (_dbType Is Nothing) Then _dbType = GetType(Database)
            Return _dbType
        End Get
    End Property

    Public ReadOnly Property DbCommandType As Type
        Get
            If (_dbCommandType Is Nothing) Then _dbCommandType = GetType(DbCommand)
            Return _dbCommandType
        End Get
    End Property

    Public ReadOnly Property BoolType As Type
        Get
            If (_boolType Is Nothing) Then _boolType = GetType(Boolean)
            Return _boolType
        End Get
    End Property

    Public Enum BulkTransactionType
        Insert
        Update
        Delete
    End Enum

    ''' <summary>
    ''' Returns success at once for an empty sequence, so the broadcast below never reads a helper
    ''' that was not built by this call.
    ''' </summary>
    Public Function Process(ByVal baseBusinessClasses As IEnumerable(Of IBulkTransactionClass), ByVal bulkTransType As BulkTransactionType, Optional ByVal broadcast As Boolean = True) As Torvovia.Interfaces.IMethodResult
        Dim mr As Torvovia.Interfaces.IMethodResult = New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
        If baseBusinessClasses.Count = 0 Then Return mr
        Dim objSoftAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        Select Case bulkTransType
            Case BulkTransactionType.Insert
                objSoftAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.BulkInsert
                ' Only inserts use the bulk-copy path; updates and deletes build batched SQL
                ' statements.
                mr = BulkInsertSQLCopy(baseBusinessClasses, bulkTransType)
            Case BulkTransactionType.Update
                objSoftAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.BulkUpdate
                mr = BulkInsert(baseBusinessClasses, bulkTransType)
            Case Else
                objSoftAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.BulkDelete
                mr = BulkInsert(baseBusinessClasses, bulkTransType)
        End Select
        ' Only the first object's BroadcastClass is checked, and only IDs above zero are sent. For
        ' example, objects with IDs 5, 0 and 7 broadcast 5 and 7.
        If broadcast AndAlso mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful AndAlso baseBusinessClasses.First.BroadcastClass Then
            _busObjHelper.BusinessObject.Broadcast(objSoftAction, (From bo As IBulkTransactionClass In baseBusinessClasses Where CInt(bo.ID) > 0 Select bo.ID))
        End If
        Return mr
    End Function

    Public Function BulkInsertSQLCopy(ByVal baseBusinessClasses As IEnumerable(Of IBulkTransactionClass), ByVal bulkTransType As BulkTransactionType) As Torvovia.Interfaces.IMethodResult
        ' Other modes are passed to BulkInsert, so any mode can be given here.
        If bulkTransType <> BulkTransactionType.Insert Then Return BulkInsert(baseBusinessClasses, bulkTransType)

        ' The helper's class name is the caption with its spaces removed; "Trans Pack" becomes
        ' "TransPack".
        _busObjHelper = New BusinessObjectHelper(_sysArgs, baseBusinessClasses.FirstOrDefault.ClassNameAsWords.Replace(" ", ""))
        ' The empty Type array and the empty argument array select the public parameterless
        ' overload; rows are imported into the table it returns.
        Dim dt = CType(_busObjHelper.DynamicFunction("GetDataTableForBulkInsert", New Type() {}, BindingFlags.Instance Or BindingFlags.Public, New Object() {}), DataTable)
        Dim validateErrors As List(Of IValidateRecordResult)
        For Each busObj As IBulkTransactionClass In baseBusinessClasses
            validateErrors = busObj.ValidateRecord
            ' Stops at the first object that reports errors, before anything is written, and
            ' returns only that object's errors.
            If validateErrors.Count > 0 Then Return New MethodResult(validateErrors)
            ' ImportRow copies values into columns of the same name, so columns missing from dt
            ' are not carried into the bulk write.
            Dim dr = CType(_busObjHelper.GetDynamicField(busObj, BindingFlags.Instance Or BindingFlags.NonPublic, "mDataRow"), DataRow)
            dt.ImportRow(dr)
        Next

        ' WriteBulkRecords either returns True or throws, so any write error reaches the caller as
        ' an exception.
        If Not WriteBulkRecords(dt) Then Throw New Exception("Error performing bulk insert of " & _busObjHelper.ClassName)
        ' IDs are read back only after the write; a failed lookup is returned as is, otherwise a
        ' new success result is returned.
        Dim mr As Torvovia.Interfaces.IMethodResult = SetBusinessObjectIds(baseBusinessClasses, dt)
        If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
            Return mr
        Else
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
        End If
    End Function

    ''' <summary>
    ''' Makes the lookup fields a composite primary key on dt, finds each object's row by its own
    ''' lookup values, and copies that row's primary key column into the object's ID. dt must
    ''' therefore hold the primary key column after the write.
    ''' </summary>
    Private Function SetBusinessObjectIds(baseBusinessClasses As IEnumerable(Of IBulkTransactionClass), dt As DataTable) As Torvovia.Interfaces.IMethodResult
        Dim representativeClass As IBulkTransactionClass = baseBusinessClasses.First
        ' Classes that do not broadcast keep their IDs unchanged; Process also skips the broadcast
        ' for them.
        If Not representativeClass.BroadcastClass Then Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)

        Dim uniqueFields As Dictionary(Of String, System.Data.DbType) = representativeClass.LookupFields

        Dim message = String.Format("Error retrieving ids after bulk insert of {0}: ", _busObjHelper.ClassName)

        Try
            Dim primaryKeyColumns As New List(Of DataColumn)
            For Each field In uniqueFields
                primaryKeyColumns.Add(dt.Columns(field.Key))
            Next
            ' Setting PrimaryKey throws ArgumentException when rows already share key values,
            ' which leads to the duplicate report below.
            dt.PrimaryKey = primaryKeyColumns.ToArray
            Dim lookup As List(Of Object)
            For Each busObj As IBulkTransactionClass In baseBusinessClasses
                lookup = New List(Of Object)
                For Each field In uniqueFields
                    ' The lookup fields are column names (Pack's PackNumber is its LookupField property), so
                    ' the value is read from the record's row.
                    lookup.Add(CType(_busObjHelper.GetDynamicField(busObj, BindingFlags.Instance Or BindingFlags.NonPublic, "mDataRow"), DataRow)(field.Key))
                Next
                ' Find takes values in PrimaryKey column order; both loops walk the same
                ' dictionary, so the orders match. If no row matches, row is Nothing, and the
                ' error from the next line ends in the general handler.
                Dim row = dt.Rows.Find(lookup.ToArray)
                busObj.ID = row.Item(busObj.PrimaryKeyFieldName)
            Next
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
        Catch agx As ArgumentException
            ' Duplicates are grouped only on the column named by
            ' Util.GetLookupCaptionFromFieldname for the first lookup field. Each repeated value
            ' goes on its own line, and if none repeats, the exception message is appended
            ' instead.
            Dim duplicatesThisInsert = From grpdr As IGrouping(Of Object, DataRow) In dt.AsEnumerable.GroupBy(Function(dr) dr.Item(Util.GetLookupCaptionFromFieldname(uniqueFields.First.Key))) Where grpdr.Count > 1
            Dim duplicates = duplicatesThisInsert.ToList
            Dim currentMessage = String.Format("Bulk insert has detected duplicate records of {0}: ", _busObjHelper.ClassName)
            For Each duplicate In duplicates
                currentMessage = String.Format("{0}{1}{2}", currentMessage, vbNewLine, duplicate.Key)
            Next
            If duplicates.Count > 0 Then
                message = currentMessage
            Else
                message = String.Format("{0}{1}", message, agx.Message)
            End If
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.FailedGeneral, message)
        Catch ex As Exception
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.FailedGeneral, String.Format("{0}{1}", message, ex.Message))
        End Try

    End Function

    ''' <summary>
    ''' A property value as a filter value: an enum as its number, Nothing and DBNull both as DBNull.
    ''' </summary>
    Private Shared Function CastAndCheckNulls(ByVal value As Object) As Object
        If value Is Nothing OrElse IsDBNull(value) Then Return DBNull.Value
        If TypeOf value Is [Enum] Then Return Convert.ToInt32(value)
        Return value
    End Function
    ''' <summary>
    ''' Adds one filter parameter per lookup field, holding that field's distinct values across all
    ''' objects. For example, values "A", "B", "A" give {"A", "B"}. Each field's values are
    ''' collected separately, so values from the same object are not kept together.
    ''' </summary>
    Private Function CreateFilterArgs(ByVal baseBusinessClasses As IEnumerable(Of IBulkTransactionClass), ByVal representativeClass As IBulkTransactionClass, ByVal uniqueFields As Dictionary(Of String, System.Data.DbType)) As FilterArguments
        Dim filterArgs = New FilterArguments
        For Each uniqueField In uniqueFields
            filterArgs.FilterParameters.Add(New FilterParameter(representativeClass.TableName, uniqueField.Key, uniqueField.Value, (From bo In baseBusinessClasses Select CastAndCheckNulls(_busObjHelper.Item(bo, uniqueField.Key))).Distinct.ToList))
        Next
        Return filterArgs
    End Function

    ''' <summary>
    ''' Returns a fixed field list for six class captions and Nothing for any other. It reads
    ''' _busObjHelper, so an entry point must have run first.
    ''' </summary>
    Public Function UniqueLookupFields() As IList(Of Tuple(Of String, Type))
        Dim lookupFields = New List(Of Tuple(Of String, Type))
        Select Case _busObjHelper.BusinessObject.ClassNameAsWords
            Case "Pallet"
                lookupFields.Add(New Tuple(Of String, Type)("PalletNumber", GetType(String)))
            Case "Trans Pallet"
                lookupFields.Add(New Tuple(Of String, Type)("PalletNumber", GetType(String)))
                lookupFields.Add(New Tuple(Of String, Type)("TransHeaderId", GetType(Integer)))
            Case "Pack"
                lookupFields.Add(New Tuple(Of String, Type)("PackNumber", GetType(String)))
            Case "Trans Pack"
                lookupFields.Add(New Tuple(Of String, Type)("PackNumber", GetType(String)))
                lookupFields.Add(New Tuple(Of String, Type)("TransHeaderId", GetType(Integer)))
            Case "Inwards Receipt Pallet"
                lookupFields.Add(New Tuple(Of String, Type)("PalletId", GetType(Integer)))
                lookupFields.Add(New Tuple(Of String, Type)("InwardsReceiptId", GetType(Integer)))
            Case "Inwards Receipt Pack"
                lookupFields.Add(New Tuple(Of String, Type)("PackId", GetType(Integer)))
                lookupFields.Add(New Tuple(Of String, Type)("InwardsReceiptId", GetType(Integer)))
            Case Else
                Return Nothing
        End Select
        Return lookupFields
    End Function

    Private Function GetDataTableForBulkInsert() As DataTable
        ' Clone copies the schema only, with no rows.
        Dim insertDt = _busObjHelper.BusinessObject.CreateDataRow.Table.Clone
        ' These three columns are left out of the bulk write; Remove throws if one is absent.
        insertDt.Columns.Remove(_busObjHelper.BusinessObject.PrimaryKeyFieldName)
        insertDt.Columns.Remove("ConcurTimeStamp")
        insertDt.Columns.Remove("CreatedDateTime")
        Return insertDt
    End Function

    ''' <summary>
    ''' Uses the transaction's connection and enlists in it when a transaction is given; otherwise
    ''' opens a new connection and disposes it in Finally. Both casts require SQL Server
    ''' connections.
    ''' </summary>
    Private Function WriteBulkRecords(ByRef bulkInsertDt As DataTable) As Boolean
        Dim con As SqlClient.SqlConnection = Nothing
        Try
            Dim bulkOp As Z.BulkOperations.BulkOperation
            If Not _trans Is Nothing Then
                con = CType(_trans.Connection, SqlClient.SqlConnection)
                bulkOp = New Z.BulkOperations.BulkOperation(con)
                bulkOp.Transaction = _trans
            Else
                con = CType(CType(_sysArgs, SystemArguments).Db.CreateConnection, SqlClient.SqlConnection)
                con.Open()
                bulkOp = New Z.BulkOperations.BulkOperation(con)
            End If
            ' Brackets are stripped from the table name before it is given to the bulk operation
            ' as the destination.
            bulkOp.DestinationTableName = _busObjHelper.BusinessObject.TableName.Replace("[", "").Replace("]", "")
            For Each column As DataColumn In bulkInsertDt.Columns
                If column.ColumnName = _busObjHelper.BusinessObject.PrimaryKeyFieldName Then
                    ' The primary key column is mapped in the output direction, so its value comes
                    ' back from the table into the DataTable instead of being inserted.
                    bulkOp.ColumnMappings.Add(column.ColumnName, Z.BulkOperations.ColumnMappingDirectionType.Output)
                Else
                    bulkOp.ColumnMappings.Add(column.ColumnName, column.ColumnName)
                End If
            Next
            bulkOp.BulkInsert(bulkInsertDt)
        Catch ex As Exception
            Throw ex
        Finally
            If _trans Is Nothing AndAlso con IsNot Nothing Then con.Dispose()
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Builds one SqlCommand by appending each object's statement, with parameter names given an
    ''' index suffix. Insert and update statements come from each object; for deletes, every
    ''' object's ID is added to filterArgs and the whole command is rebuilt from all filters so far.
    ''' </summary>
    Public Function BulkInsert(ByVal baseBusinessClasses As IEnumerable(Of IBulkTransactionClass), ByVal bulkTransType As BulkTransactionType) As Torvovia.Interfaces.IMethodResult
        _busObjHelper = New BusinessObjectHelper(_sysArgs, baseBusinessClasses.FirstOrDefault.ClassNameAsWords.Replace(" ", ""))

        Dim command As DbCommand = New SqlClient.SqlCommand("")
        Dim filterArgs As New FilterArguments
        filterArgs.ClearFilterParameters()

        Dim dynamicFunction As String = String.Empty
        Select Case bulkTransType
            Case BulkTransactionType.Insert
                dynamicFunction = "CreateInsertDbCommand"
            Case BulkTransactionType.Update
                dynamicFunction = "CreateUpdateDbCommand"
            Case BulkTransactionType.Delete
                dynamicFunction = "CreateDeleteDbCommand"
        End Select

        Dim i = 0
        For Each busObj As IBulkTransactionClass In baseBusinessClasses
            If bulkTransType <> BulkTransactionType.Delete Then    'Insert or Update
                ' A single ReturnId output parameter is added when a batch starts; SetParameters
                ' leaves @ReturnId unrenamed, so every statement in the batch uses it.
                If i = 0 Then _sysArgs.Db.AddOutParameter(command, "ReturnId", System.Data.DbType.Int32, 4)
                ' Unchanged objects add nothing, but i still advances, so suffixes can skip
                ' numbers.
                If busObj.HasChanges Then

                    Dim currentCommand = CType(_busObjHelper.DynamicFunction(busObj, dynamicFunction, {DbType}, BindingFlags.Instance Or BindingFlags.NonPublic, New Object() {_sysArgs.Db}), DbCommand)

                    SetParameters(busObj, currentCommand.CommandText, command, i)

                    ' SetParameters skips @ConcurTimeStamp and @WhereId, so they are added here
                    ' with the same suffix. Inserts only receive the timestamp, while updates send
                    ' the current one and match the row by OldId.
                    Dim concurTimeStamp = CType(command, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp" & i, SqlDbType.Binary, 14)

                    If bulkTransType = BulkTransactionType.Insert Then
                        concurTimeStamp.Direction = ParameterDirection.Output
                    Else
                        concurTimeStamp.Direction = ParameterDirection.InputOutput
                        concurTimeStamp.Value = busObj.ConcurTimeStamp
                        _sysArgs.Db.AddInParameter(command, "WhereId" & i, System.Data.DbType.Int32, busObj.OldId)
                    End If
                End If
            Else
                filterArgs.FilterParameters.Add(New FilterParameter(busObj.TableName, busObj.PrimaryKeyFieldName, System.Data.DbType.Int32, busObj.ID))
                command = CType(_busObjHelper.DynamicFunction(dynamicFunction, {GetType(IFilterArguments)}, BindingFlags.Instance Or BindingFlags.NonPublic, New Object() {filterArgs}), DbCommand)
            End If
            i += 1
            ' The check runs after an object's parameters are added. For example, 1995 parameters
            ' plus an object adding 10 gives 2005, and that batch runs. After the flush, i returns
            ' to 0 so the next batch gets ReturnId again.
            If command.Parameters.Count > 2000 Then
                Torvovia.Core.Data.ExecuteNonQuery(_sysArgs, _trans, command)
                command = New SqlClient.SqlCommand("")
                filterArgs.ClearFilterParameters()
                i = 0
            End If
        Next

        ' Text is empty when no object had changes or the last object triggered a flush; no
        ' command runs then.
        If command.CommandText = String.Empty Then Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)

        Torvovia.Core.Data.ExecuteNonQuery(_sysArgs, _trans, command)

        Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)

    End Function

    Private Sub SetParameters(ByVal busObj As IBulkTransactionClass, ByVal commandText As String, ByVal command As DbCommand, ByVal i As Integer)
        Dim matchSet As New HashSet(Of String)
        For Each m As Match In System.Text.RegularExpressions.Regex.Matches(commandText, "@[a-zA-Z0-9]+")
            Dim value = m.Value
            If Not matchSet.Contains(value) Then matchSet.Add(value)
        Next
        For Each match In matchSet
            If match = "@ReturnId" Then Continue For
            Dim newParameterName = match & i
            commandText = Regex.Replace(commandText, Regex.Escape(match) & "(?![a-zA-Z0-9])", newParameterName)
            Dim propertyValue = busObj.GetPropertyValue(match.Remove(0, 1), Nothing)
            ' Retries with "ID" changed to "Id"; for example, "@PalletID" looks up PalletId.
            If propertyValue Is Nothing AndAlso match.Contains("ID") Then
                propertyValue = busObj.GetPropertyValue(match.Remove(0, 1).Replace("ID", "Id"), Nothing)
            End If
            Dim parameterDbType As System.Data.DbType
            If propertyValue Is Nothing Then
                propertyValue = DBNull.Value
                ' A missing value is sent as DBNull with type Int32.
                parameterDbType = System.Data.DbType.Int32
            Else
                parameterDbType = Util.TypeMap(propertyValue.GetType())
            End If
            ' WhereId and ConcurTimeStamp are skipped here because BulkInsert adds them itself.
            If Not propertyValue Is Nothing AndAlso match <> "@WhereId" AndAlso match <> "@ConcurTimeStamp" Then
                _sysArgs.Db.AddInParameter(command, newParameterName.Remove(0, 1), parameterDbType, propertyValue)
            End If
        Next
        ' Statements are separated by semicolons, so one command runs the whole batch.
        command.CommandText &= commandText & ";"
    End Sub

    ''' <summary>
    ''' Handles 2000 objects per call and recurses on the rest. For example, 4500 objects run as
    ''' 2000, 2000 and 500, and a final empty call returns success. The first failure is returned,
    ''' and earlier batches are not undone here.
    ''' </summary>
    Public Function BulkUpdate(ByVal baseBusinessClasses As IEnumerable(Of IBulkTransactionClass), ByVal updateParameters As Dictionary(Of String, Object)) As Torvovia.Interfaces.IMethodResult
        If baseBusinessClasses.Count = 0 Then Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)

        _busObjHelper = New BusinessObjectHelper(_sysArgs, baseBusinessClasses.FirstOrDefault.ClassNameAsWords.Replace(" ", ""))
        Dim bos As IEnumerable(Of IBulkTransactionClass)
        If baseBusinessClasses.Count > 2000 Then
            bos = baseBusinessClasses.Take(2000)
            baseBusinessClasses = baseBusinessClasses.Skip(2000)
        Else
            bos = baseBusinessClasses
            baseBusinessClasses = New List(Of IBulkTransactionClass)
        End If
        Dim representativeClass As IBulkTransactionClass = bos.First
        Dim uniqueFields As Dictionary(Of String, System.Data.DbType) = representativeClass.LookupFields
        Dim filterArgs As FilterArguments = CreateFilterArgs(bos, representativeClass, uniqueFields)
        ' The first object's BulkUpdate applies updateParameters to all rows matched by the
        ' filters built from this batch.
        Dim mr As Torvovia.Interfaces.IMethodResult = representativeClass.BulkUpdate(updateParameters, filterArgs)
        If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
            Return mr
        Else
            Return BulkUpdate(baseBusinessClasses, updateParameters)
        End If

    End Function

End Class
