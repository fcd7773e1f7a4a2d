' Maps rows of the DebitPallet table, each linking one debit note to one pallet, onto an object
' whose values live in a single DataRow, mDataRow, shaped by mDataTableInit and named by the
' FieldNames constants. Loading, saving, deleting, listing and generic operations first check
' mSysArgs.ClientType: remote WCF clients and the server pass the call to DalvaVanProvider, and
' any other client builds SQL here and runs it through the base-class helpers inside
' mDbTransaction. Saves use ConcurTimeStamp for optimistic concurrency and OldId as the key of the
' row being updated, so both must survive from OpenRecord to SaveRecord. The nested
' FilterArguments class turns typed properties into WHERE conditions for every list, count and
' delete method.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports DorleZa.DapperObjects
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces
Imports Z.BulkOperations

''' <summary>
''' Every property reads or writes mDataRow, so AddNew, OpenRecord, OpenRecordByDataRow or the
''' RecordData setter must have created the row before any property is used.
''' </summary>
<DataContract()>
Public Class DebitPallet
    Inherits BaseBusinessClass
    Implements DorleZa.Interfaces.IBulkTransactionClass


''' <summary>
''' Properties
''' </summary>
''' <remarks></remarks>
    Public Const DISPLAY_FIELDNAME As String = "DebitNoteId"
    Public Const ClassNameToText As String = "Debit Pallet"
''' <summary>
''' Table key given to every SetFilter and GetFilterValue call in FilterArguments and named in
''' BulkUpdate's column error, so filter conditions and messages agree on this exact spelling.
''' </summary>
Public Const TABLE_NAME As String = "[dbo].[DebitPallet]"

    ''' <summary>
    ''' Related objects built on first use by the DebitNote and Pallet properties, sharing this
    ''' object's mSysArgs and transaction, and reopened whenever the stored id no longer matches.
    ''' </summary>
    Private _debitNote As DebitNote
    Private _pallet As Pallet
    Public SkipDbUniquesness As Boolean


    ''' <summary>
    ''' Constants
    ''' </summary>
    ''' <remarks></remarks>
    Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Used only by the local path of ListAsDataTable; CreateCommand places the WHERE clause built
    ''' from the filter between this text and LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT DebitPalletId, DebitNoteId As [Debit Note] FROM [dbo].[DebitPallet]"
Const LIST_SQL_ORDER_BY As String = " ORDER BY DebitNoteId"


    ''' <summary>
    ''' Base Class Property Overrides
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    ' Hands base-class code this class's nested FilterArguments, whose constructor already adds
    ' the default deleted-date parameter.
    Return New FilterArguments

    End Function

    ''' <summary>
    ''' Translates a property name used in a filter expression to its column; ID becomes
    ''' DebitPalletId and the other six names map to themselves. Any other member, for example the
    ''' DebitNote or Pallet object properties, throws NotSupportedException, so a new filterable
    ''' property needs a case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "DebitPalletId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "PalletId"
                Return "PalletId"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "IsPartialReturn"
                Return "IsPartialReturn"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Both accessors throw NotImplementedException; lookup keys for bulk work are supplied through
    ''' LookupFields instead.
    ''' </summary>
    Public Property LookupField As String Implements IBulkTransactionClass.LookupField
    Get
            Throw New NotImplementedException()
        End Get
        Set(ByVal value As String)
            Throw New NotImplementedException()
        End Set
    End Property

    Public Overrides Property OldId() As Object Implements IDataObject.OldId
        Get
            Return MyBase.OldId
        End Get
        Set(ByVal value As Object)
            MyBase.OldId = value
        End Set
    End Property

    ''' <summary>
    ''' Returns False for every instance.
    ''' </summary>
    Public ReadOnly Property BroadcastClass As Boolean Implements IBulkTransactionClass.BroadcastClass
    Get
        Return False
    End Get
    End Property

    Public Overrides Property ClassNameAsWords As String
    Get
            Return MyBase.ClassNameAsWords
        End Get
        Set(value As String)
            MyBase.ClassNameAsWords = value
        End Set
    End Property


    Public Overloads Function GetPropertyValue(ByVal propertyName As String, ByVal defaultValue As Object) As Object Implements IBulkTransactionClass.GetPropertyValue
        Return MyBase.GetPropertyValue(propertyName, defaultValue)
    End Function

#Region "BulkOperations"
    ''' <summary>
    ''' Names PalletId and DebitNoteId, in that order, as the lookup keys of a bulk transaction,
    ''' each paired with the DbType given here.
    ''' </summary>
    Public Function LookupFields() As Dictionary(Of String, DbType) Implements IBulkTransactionClass.LookupFields
        Dim fields As New Dictionary(Of String, DbType)
        fields.Add("PalletId", DbType.String)
        fields.Add("DebitNoteId", DbType.Int32)
        Return fields
    End Function
    ' Can pass a datatable to use the bulk copy methods
    Public Function GetDataTableForBulkInsert() As DataTable Implements IBulkTransactionClass.GetDataTableForBulkInsert
        ' DataTable.Clone copies only the schema, so the result is an empty table with the same
        ' columns as a new row, minus the two columns the INSERT statement also leaves out.
        Dim datTable As DataTable = CreateDataRow.Table.Clone
        datTable.Columns.Remove("ConcurTimeStamp")
        datTable.Columns.Remove("CreatedDateTime")
        Return datTable
    End Function


    ''' <summary>
    ''' Builds one parameterised UPDATE for every row matching args, setting each requested column
    ''' to its given value. Column names are checked against FieldNames and values travel only as
    ''' parameters, never as SQL text. Any exception, including an unknown column, comes back as a
    ''' failed MethodResult instead of propagating.
    ''' </summary>
    Public Function BulkUpdate(updateParameters As Dictionary(Of String, Object), args As IFilterArguments) As IMethodResult Implements IBulkTransactionClass.BulkUpdate

        Try

            Dim updateList As String = String.Empty
            Dim updateRows As New List(Of String)
            Dim updateValues As New List(Of KeyValuePair(Of String, Object))
            For Each x In updateParameters
                ' Strips spaces and surrounding brackets so "[IsPartialReturn]" and "
                ' IsPartialReturn " both become IsPartialReturn; a Nothing key becomes an empty
                ' string and then fails the column check below.
                Dim requestedName As String = If(x.Key, String.Empty).Trim().TrimStart("["c).TrimEnd("]"c)
                ' Case-insensitive match against the seven FieldNames columns, so "deleteddate"
                ' resolves to the stored spelling DeletedDate, which is what goes into the SQL.
                Dim columnName As String = FieldNames.ToArray().FirstOrDefault(Function(f) String.Equals(f, requestedName, StringComparison.OrdinalIgnoreCase))
                If columnName Is Nothing Then
                    Throw New ArgumentException("Column '" & x.Key & "' is not a column of " & TABLE_NAME & ".")
                End If
                ' Parameter names are numbered by position: the first pair becomes
                ' @BulkUpdateValue0, the second @BulkUpdateValue1, and so on, so duplicates in the
                ' dictionary cannot collide.
                Dim parameterName As String = "@BulkUpdateValue" & updateValues.Count.ToString()
                updateRows.Add($"[{columnName}]={parameterName}")
                updateValues.Add(New KeyValuePair(Of String, Object)(parameterName, x.Value))
            Next
            updateList = String.Join(",", updateRows)
            ' With {IsPartialReturn: True, DeletedDate: d} this gives "UPDATE DebitPallet  SET
            ' [IsPartialReturn]=@BulkUpdateValue0,[DeletedDate]=@BulkUpdateValue1"; an empty
            ' dictionary leaves the SET list empty.
            Dim sql = "UPDATE DebitPallet " & " SET " & updateList
            Dim whereClause = CreateWhereFromArrayList(args)

            Dim groupBy As String = String.Empty
            Dim having As String = String.Empty
            Using command As Common.DbCommand = CreateCommand(mDb, mDbTransaction, args, sql, whereClause, groupBy, having)
                For Each updateValue In updateValues
                    Dim parameter As DbParameter = command.CreateParameter()
                    parameter.ParameterName = updateValue.Key
                    ' A Nothing value is sent as DBNull, so it writes NULL into the column.
                    parameter.Value = If(updateValue.Value, DBNull.Value)
                    command.Parameters.Add(parameter)
                Next
                ExecuteNonQuery(mSysArgs, mDbTransaction, command)
            End Using
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
    End Function
#End Region

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The StringBuilder is new, so its length is zero and the comma branch is skipped; the result
    ''' is just the DebitNoteId as text, for example 42 gives "42", and ToString returns the same.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
    Get
            With New StringBuilder
                If .Length > 0 Then
                    .Append(", ")
            End If
            .Append(DebitNoteId.ToString)
            Return .ToString
        End With
    End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' The primary key column also serves as ValueMember, while DisplayMember shows DebitNoteId.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "DebitPalletId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
     Get
            Return "DebitPalletId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overloads Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
    ''' <summary>
    ''' Id Property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' 
    Public Overrides Property ID() As Object
        Get

            ' A row whose key is still DBNull reports 0, the value OpenRecord and DeleteRecord
            ' treat as "no id".
            If IsDBNull(mDataRow("DebitPalletId")) Then
                Return 0
            Else
                Return mDataRow("DebitPalletId")
            End If

        End Get
        Set(ByVal Value As Object)

            ' Both Nothing and DBNull are stored as DBNull; any other value is stored unchanged.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("DebitPalletId") = DBNull.Value
            Else
                mDataRow("DebitPalletId") = Value
            End If

        End Set
    End Property

    <DisplayName("Debit Note"), RadPropertyKey("[dbo].[DebitPallet]", "DebitNoteId"), Required(ErrorMessage:="Debit Note is required"), UIHint("DDLDebitNotes"), RadListFilter(True, 0)>
    Public Property DebitNoteId() As Integer
    Get
            ' Reads DISPLAY_FIELDNAME, which holds the DebitNoteId column name.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
    Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Keeps one DebitNote instance and reloads it only when its ID differs from DebitNoteId. For
    ''' example, cached ID 5 and DebitNoteId 12 causes OpenRecord(12); DebitNoteId -1 gives a blank
    ''' new record. If the open fails the cache is cleared before throwing, so the next read retries
    ''' rather than returning a stale record.
    ''' </summary>
    Public ReadOnly Property DebitNote As DebitNote
    Get
            If _debitNote Is Nothing Then
                _debitNote = New DebitNote(mSysArgs, mDbTransaction)
                _debitNote.AddNew()
            End If
            With _debitNote
                If CInt(.ID) <> DebitNoteId Then

                    If DebitNoteId = -1 Then
                        .AddNew()
                    Else
                        Dim mResult As IMethodResult = .OpenRecord(DebitNoteId)
                        If Not mResult.Result = IMethodResult.MethodResultStatus.Success Then
                            _debitNote = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _debitNote
        End Get
    End Property

    <DisplayName("Pallet"), RadPropertyKey("[dbo].[DebitPallet]", "PalletId"), Required(ErrorMessage:="Pallet is required"), UIHint("DDLPallets"), RadListFilter(True, 0)>
    Public Property PalletId() As Integer
     Get
            Return mDataRow("PalletId")
        End Get
    Set(ByVal value As Integer)
            mDataRow("PalletId") = value
        End Set
    End Property

    ''' <summary>
    ''' Works like DebitNote but keyed on PalletId. A fresh row carries PalletId -1 from
    ''' mDataTableInit, so reading Pallet on an unsaved link yields a blank new Pallet rather than a
    ''' database lookup.
    ''' </summary>
    Public ReadOnly Property Pallet As Pallet
    Get
            If _pallet Is Nothing Then
                _pallet = New Pallet(mSysArgs, mDbTransaction)
                _pallet.AddNew()
            End If

            With _pallet
                If CInt(.ID) <> PalletId Then

                    If PalletId = -1 Then
                        .AddNew()
                    Else
                        Dim mResult As IMethodResult = .OpenRecord(PalletId)
                        If Not mResult.Result = IMethodResult.MethodResultStatus.Success Then
                            _pallet = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _pallet
        End Get
    End Property

    <DisplayName("Deleted Date"), RadPropertyKey("[dbo].[DebitPallet]", "DeletedDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
    Get
            Return mDataRow("DeletedDate")
        End Get
    Set(ByVal value As Date)
            ' A Date left at Nothing (Date.MinValue) is replaced with EmptyDateValue, so the
            ' column never stores MinValue. RecordIsDeleted is then derived from the value:
            ' EmptyDateValue means not deleted, and any other date means deleted.
            If value = Nothing Then
                value = EmptyDateValue
            End If
            RecordIsDeleted = (value <> EmptyDateValue)

            mDataRow("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time"), RadPropertyKey("[dbo].[DebitPallet]", "CreatedDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
    Get
            ' DBNull is returned as Nothing, which for Date is Date.MinValue. The value comes only
            ' from AddNew or a loaded row, because the INSERT and UPDATE statements never write
            ' this column.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull becomes Nothing. The setter stores the array that SaveRecord's UPDATE then
            ' compares in its WHERE clause.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property


    <DisplayName("Is Partial Return"), RadPropertyKey("[dbo].[DebitPallet]", "IsPartialReturn"), UIHint("CheckBox")>
    Public Property IsPartialReturn() As Boolean
    Get
            Return mDataRow("IsPartialReturn")
        End Get
    Set(ByVal value As Boolean)
            mDataRow("IsPartialReturn") = value
        End Set
    End Property

    ''' <summary>
    ''' Base Method Overrides
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Public Overrides Sub AddNew()
        ' Starts a new record: the flags are reset, then a fresh row is created from the table
        ' defaults. CreatedDateTime is set only in memory, because the INSERT does not send it, so
        ' after a save the local value stays as set here until the record is reloaded.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = EmptyDateValue

    End Sub


    Public Overrides Sub Clone()
        ' Keeps every field value but clears the key and marks the object new, so the next
        ' SaveRecord inserts a copy. On insert the timestamp parameter is output-only, so the
        ' copied ConcurTimeStamp is not sent.
        mbIsNew = True
        OldId = 0
        mDataRow("DebitPalletId") = 0

    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        RecordExists = MyBase.RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' A DBNull value returns False without querying; any other value is used as an Id filter,
    ''' after the filter parameters are cleared, and passed to the filter overload.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim args As New FilterArguments()
            With args
                .ClearFilterParameters()
                .Id = value
            End With
            Return RecordExists(args)
        End If

    End Function
  ''' <summary>
  ''' Create a new data row with default values
  ''' </summary>
  ''' <param name="dataRow"></param>
  ''' <remarks></remarks>
  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

    ' Builds a throwaway instance only to get a row carrying this table's column defaults, then
    ' lets the base InitDataRow combine it with dataRow over the FieldNames columns.
    Dim x As DataRow = (New DebitPallet(mSysArgs, mDbTransaction)).mDataTable.NewRow
    InitDataRow(dataRow, x, FieldNames.ToArray)
  End Sub


  Public Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)

  End Function
  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray
  End Function


  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    ' CInt(Nothing) is 0 in Visual Basic, so both Nothing and 0 return a RecordDeleteError status
    ' without a query; a value that cannot convert to Integer throws InvalidCastException to the
    ' caller.
    If CInt(value) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.RecordDeleteError, "Unable to open record where Id has not been specified.")
    Else

      Dim args As New FilterArguments()
      With args
        .ClearFilterParameters()
        .Id = value
      End With
      Return OpenRecordByFilterArguments(args)
    End If

  End Function

  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)

  End Function

  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function
  ''' <summary>
  ''' Local clients validate, check the timestamp, then run an INSERT or UPDATE that returns the new
  ''' key and timestamp through output parameters. Remote and server clients pass the whole object
  ''' to DalvaVanProvider and skip the local checks. Events are broadcast only when broadCastEvents
  ''' is True.
  ''' </summary>
  Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
    Dim returnResult As IMethodResult
    Dim mResult As New MethodResult
    ' The event type is fixed before saving because mbIsNew is cleared once the save succeeds.
    Dim eventType As IObjectEvents.zalbeRexAction = If(mbIsNew, IObjectEvents.zalbeRexAction.add, IObjectEvents.zalbeRexAction.update)
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RemoteWcfClient, ISystemArguments.ClientTypeIndex.Server
        Dim myResult = New MethodResult
        ' The provider writes any failure text into myResult.ErrorMessage through its ByRef
        ' argument.
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, myResult.ErrorMessage) Then
          If broadCastEvents Then Broadcast(eventType, ID)
          myResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          myResult.Result = IMethodResult.MethodResultStatus.SaveRecordError
        End If
        returnResult = myResult
      Case Else
        ' Cleared first so that only the zero-rows case below leaves ReOpenRequired set after this
        ' call.
        ReOpenRequired = False
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ' Adds ConcurrencyErrorMessage to the same list when the stored timestamp no longer
        ' matches, so field errors and a stale record are reported together.
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
          Return New MethodResult(errors)

        End If

        ' A row without changes returns Success without touching the database, so no audit entry
        ' is written and no event is broadcast.
        If Not HasChanges Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End If

        Try
          Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
          Dim rowsAffected As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
          ' The UPDATE matches on both id and ConcurTimeStamp, so zero rows means another save
          ' changed the timestamp in between; the caller must reopen before trying again.
          If rowsAffected = 0 Then
            ReOpenRequired = True
            Return New MethodResult(IMethodResult.MethodResultStatus.RecordConcurrencyError)

          End If

          ' The new key is read from the ReturnId output; this must happen before Broadcast and
          ' OldId, which both read ID.
          If mbIsNew Then mDataRow("DebitPalletId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
          ' The literal is non-empty, so the server timestamp is always copied back; the next
          ' UPDATE then compares against the current value.
          If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")

          SaveRecordAudit(eventType)
          mDataRow.AcceptChanges()
          If broadCastEvents Then Broadcast(eventType, ID) 'Broadcast the Id that has been allocated.
          OldId = ID                        'Persist the Id in case the record is saved again
          mbIsNew = False
          mResult.Result = IMethodResult.MethodResultStatus.Success
        Catch e As Exception
          ' On an exception mbIsNew and OldId are left as they were, so a retry repeats the same
          ' insert or update.
          mResult = New MethodResult("Error Saving Debit Pallet", e)
        End Try

        returnResult = mResult

    End Select
    Return returnResult

  End Function



'Common SaveCheckedListData method for all other saveCheckedListData methods to call.
Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, _
          ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult


    ' Makes the database links for one parent match a set of checkboxes: each checked id gets a
    ' link created if missing, and each unchecked id has its existing link deleted. The local path
    ' stops at the first failure and returns that result; links handled before it are not undone
    ' here.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RemoteWcfClient, ISystemArguments.ClientTypeIndex.Server
        Dim myResult = New MethodResult
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, myResult.ErrorMessage) Then
          myResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          myResult.Result = IMethodResult.MethodResultStatus.SaveRecordError
        End If
        Return myResult


      Case Else
        ' Relies on an implicit conversion of the Object parent id to Integer.
        Dim pId As Integer = parentId
        ' Accepts either the short or the full type name of Pallet, ignoring case. Example: parent
        ' "Pallet", parentId 7, checked {3, 5} looks for (DebitNoteId 3, PalletId 7) and (5, 7);
        ' any other parent name treats parentId as the DebitNoteId and the checked ids as pallets.
        Dim parentIsPallet As Boolean = String.Equals(parentObjectTypeName, GetType(Pallet).Name, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(parentObjectTypeName, GetType(Pallet).FullName, StringComparison.OrdinalIgnoreCase)
        Dim args As New FilterArguments()
        With args
          For intCount As Integer = 0 To checkedValues.Length - 1

            Dim checkedId As Integer = checkedValues(intCount)
            ' Filters are cleared on every pass so conditions from the previous id do not carry
            ' over.
            .ClearFilterParameters()
            .DebitNoteId = If(parentIsPallet, checkedId, pId)
            .PalletId = If(parentIsPallet, pId, checkedId)

            If Not RecordExists(args) Then
              ' AddNew replaces this instance's current row, so whatever record the object held
              ' before this call is gone afterwards.
              AddNew()
              DebitNoteId = If(parentIsPallet, checkedId, pId)
              PalletId = If(parentIsPallet, pId, checkedId)
              ' Saved without broadcasting, so checkbox saves raise no add events.
              Dim mResult = SaveRecord(False)
              If mResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return mResult
              End If
            End If
          Next

          For intCount As Integer = 0 To unCheckedValues.Length - 1
            Dim unCheckedId As Integer = unCheckedValues(intCount)

            .ClearFilterParameters()
            .DebitNoteId = If(parentIsPallet, unCheckedId, pId)
            .PalletId = If(parentIsPallet, pId, unCheckedId)
            If RecordExists(args) Then
              ' EnforceDelete is left True on this instance after the loop, which also affects
              ' later DeleteRecord calls on it.
              EnforceDelete = True
              ' Passes no broadcast and ignoreWarnings True, so warnings from the delete check do
              ' not stop the unchecking.
              Dim mResult = DeleteRecordsByFilterArguments(args, False, True)
              If mResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return mResult
              End If
            End If
          Next

        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Select

  End Function

  '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
  '' SaveRecord() Custom Sql statement setup
  '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
  ''' <summary>
  ''' Check if the record has changes that need to be saved
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  ''' 
  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property

  ''' <summary>
  ''' The statement is chosen by mbIsNew, but parameter directions follow bIsInsert; SaveRecord
  ''' passes mbIsNew as bIsInsert, which keeps the two in step.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
    If mbIsNew Then
      SaveRecordDbCommandCreate = CreateInsertDbCommand(myDb)
    Else
      SaveRecordDbCommandCreate = CreateUpdateDbCommand(myDb)
    End If
    SaveRecordDbCommandCreateAddParameters(myDb, SaveRecordDbCommandCreate, bIsInsert)
  End Function

  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
    Dim SQLStatement As New StringBuilder
    SQLStatement.Append("INSERT INTO [dbo].[DebitPallet](")
    SQLStatement.Append(DISPLAY_FIELDNAME)
    SQLStatement.Append(", PalletId")
    SQLStatement.Append(", DeletedDate")
    SQLStatement.Append(", IsPartialReturn")
    SQLStatement.Append(") VALUES(")
    SQLStatement.Append(" @DebitNoteId")
    SQLStatement.Append(", @PalletId")
    SQLStatement.Append(", @DeletedDate")
    SQLStatement.Append(", @IsPartialReturn")
    ' SCOPE_IDENTITY returns the key generated in this batch, so the same round trip reads back
    ' the new id and its timestamp into the output parameters.
    SQLStatement.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DebitPallet] WHERE DebitPalletId= SCOPE_IDENTITY()")
    Return myDb.GetSqlStringCommand(SQLStatement.ToString)

  End Function

  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
    Dim SQLStatement As New StringBuilder
    SQLStatement.Append("UPDATE [dbo].[DebitPallet] SET ")
    SQLStatement.Append(SaveRecordUpdateSQLGet())
    ' The timestamp in the WHERE clause makes the update match nothing once another writer has
    ' changed the row, which SaveRecord reports as a concurrency error.
    SQLStatement.Append(" WHERE DebitPalletId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    SQLStatement.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DebitPallet] WHERE DebitPalletId=@WhereId")
    CreateUpdateDbCommand = myDb.GetSqlStringCommand(SQLStatement.ToString)
    ' The target row comes from OldId, not ID, so it is the key the record was loaded or saved
    ' with.
    myDb.AddInParameter(CreateUpdateDbCommand, "WhereId", DbType.Int32, OldId)
  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
    ' Parameter names must match the @ placeholders in both statements; DISPLAY_FIELDNAME provides
    ' the name DebitNoteId.
    myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, DebitNoteId)
    myDb.AddInParameter(myDbCommand, "PalletId", DbType.Int32, PalletId)
    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
    myDb.AddInParameter(myDbCommand, "IsPartialReturn", DbType.Boolean, IsPartialReturn)

    ' The cast succeeds only for a SqlClient command and throws InvalidCastException for any other
    ' provider's command.
    Dim TSP As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    ' An insert has no timestamp yet, so the parameter only receives one; an update sends the
    ' current value for the WHERE check and receives the new one back.
    If bIsInsert Then
      TSP.Direction = ParameterDirection.Output
    Else
      TSP.Direction = ParameterDirection.InputOutput
      TSP.Value = ConcurTimeStamp
    End If
    ' Output filled by both statements and read by SaveRecord for a new row's key.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub

  ''' <summary>
  ''' Only a value of 0 counts as missing. The -1 that mDataTableInit gives a new row's PalletId is
  ''' not caught by this check.
  ''' </summary>
  Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
    Dim errorList As New List(Of IValidateRecordResult)

      If DebitNoteId = 0 Then
          errorList.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Debit Note must be specified."))
      End If

    If PalletId = 0 Then
      errorList.Add(New ValidateRecordResult("PalletId", "Pallet must be specified."))
    End If

      Return errorList

  End Function

  ''' <summary>
  ''' Overridable hook that SaveRecord calls after ValidateRecord, adding to the same error list.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    If Not IsTimeStampCurrent() Then
      errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End If
  End Sub

  ''' <summary>
  ''' Checks that a row with key OldId still carries the ConcurTimeStamp this object holds, by
  ''' handing both as filter values to the base overload.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    If "ConcurTimeStamp".Length = 0 Then Return True
    Dim args As New FilterArguments()
    With args
      .ClearFilterParameters()
      .Id = OldId
      .ConcurTimeStamp = ConcurTimeStamp
    End With
    Return IsTimeStampCurrent(args)

  End Function


  ''' <summary>
  ''' Local clients open the record first, run the delete check and child deletion, then delete by
  ''' key, audit and optionally broadcast; remote and server clients pass the call to the provider
  ''' along with EnforceDelete. SQL exceptions are turned into failed results rather than thrown.
  ''' </summary>
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult


    ' Equals(0) matches a boxed Integer zero, which returns an error result before any database
    ' access.
    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.RecordDeleteError, "Unable to delete " & ClassNameAsWords & " & record where DebitPalletId has not been specified.")
    End If

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RemoteWcfClient, ISystemArguments.ClientTypeIndex.Server
        Dim myResult As New MethodResult
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, myResult.ErrorMessage) Then
          If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.delete, value)
          myResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          myResult.Result = IMethodResult.MethodResultStatus.SaveRecordError
        End If
        Return myResult

      Case Else 'local
        Try
          Dim methodResult As IMethodResult = OpenRecord(value)
          ' A record whose DeletedDate is earlier than the server date is treated as already
          ' deleted: Success is returned with nothing removed, unless EnforceDelete is set.
          If methodResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
          End If

          If Not methodResult.Result = IMethodResult.MethodResultStatus.Success Then
            Return methodResult

          End If

          ' The check is run with ignoreWarnings True, whatever the caller passed.
          methodResult = DeleteRecordOK(value, True)
          If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Return methodResult

          End If

          ' DeleteChildren in this class always returns Success, so this step never stops the
          ' delete.
          methodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Return methodResult

          End If

          Dim args As New FilterArguments()
          With args
            .ClearFilterParameters()
              .Id = value
          End With

          Using myDbCommand As DbCommand = CreateDeleteDbCommand(args)
            ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
          End Using

          ' RecordIsDeleted is set before the audit entry and the broadcast are made.
          RecordIsDeleted = True
          DeleteRecordAudit()

          If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.delete, value)

          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch e As Exception
          ' SQL error number 547 gets the foreign-key message from CoreApplication; every other
          ' failure gets a generic message with the exception text.
          If TypeOf e Is SqlException Then
            If (CType(e, SqlException).Number = 547) Then
              Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(e.Message), e)
                End If
          End If
          Return New MethodResult("Error Deleting 'Debit Pallet' Record: " & e.Message, e)
        End Try
    End Select
  End Function

  ''' <summary>
  ''' Returns a RecordDeleteError result by default. The local branch decides only from the error
  ''' and warning messages this freshly built result already holds and from ignoreWarnings: an error
  ''' message blocks the delete, ignoreWarnings True allows it, and a warning message blocks it
  ''' otherwise.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

    Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.RecordDeleteError)


    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RemoteWcfClient, ISystemArguments.ClientTypeIndex.Server
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
          methodResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          methodResult.Result = IMethodResult.MethodResultStatus.RecordDeleteError
        End If
        Return methodResult

      Case Else

        Dim deleteObjectName As String = ClassNameAsWords
        If Len(methodResult.ErrorMessage) > 0 Then
          Return methodResult

        ElseIf ignoreWarnings Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        ElseIf Len(methodResult.WarningMessage) > 0 Then
          Return methodResult

        Else
          methodResult.Result = IMethodResult.MethodResultStatus.Success
          Return methodResult

        End If

    End Select
  End Function

    ''' <summary>
    ''' Gives the base implementation a new instance built with mSysArgs only, so it does not carry
    ''' this object's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New DebitPallet(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

  ''' <summary>
  ''' The default FilterArguments still carries the deleted-date parameter its constructor adds, and
  ''' the call passes no broadcast and no ignoring of warnings.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim args As New FilterArguments()

    Return DeleteRecordsByFilterArguments(args, False, False)

  End Function

  ''' <summary>
  ''' Has no child tables to remove and returns Success.
  ''' </summary>
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Try
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    Catch e As Exception
      Return New MethodResult("Error deleting child records for Debit Pallet", e)
    End Try
  End Function

  ''' <summary>
  ''' With EnforceDelete set, the filter parameters set up by the constructor are cleared before the
  ''' caller adds its key; otherwise they stay in place.
  ''' </summary>
  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim args As New FilterArguments()
    If EnforceDelete Then
      args.ClearFilterParameters()
    End If
    Return args
  End Function

  ''' <summary>
  ''' Deletes every link for one debit note through the shared filter, so EnforceDelete decides
  ''' which filter parameters remain alongside the DebitNoteId condition.
  ''' </summary>
  Public Function DeleteRecordsByDebitNoteId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim args As FilterArguments = GetDeleteFilterArguments()
    args.DebitNoteId = value
    Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Function DeleteRecordsByPalletId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim args As FilterArguments = GetDeleteFilterArguments()
    args.PalletId = value
    Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
  End Function


  ''' <summary>
  ''' Works on a separate instance so this object's own row is untouched: it opens the record,
  ''' clears DeletedDate to EmptyDateValue, saves, and then reactivates children. Any failed open or
  ''' save throws InvalidOperationException carrying the result's message.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    If "DeletedDate".Length = 0 Then Exit Sub
    Dim OBJ As New DebitPallet(mSysArgs, mDbTransaction)
    Dim methodresult As IMethodResult = OBJ.OpenRecord(value)

    If Not methodresult.Result = IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(methodresult.ErrorMessage)

    ' One minute is taken off the old deletion time before it is passed on as originalDeletedDate
    ' for the child reactivation.
    Dim originalDeletedDate As Date = OBJ.DeletedDate.AddMinutes(-1)
    OBJ.DeletedDate = EmptyDateValue

    methodresult = OBJ.SaveRecord()
    If Not methodresult.Result = IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(methodresult.ErrorMessage)

    ReActivateChildRecords(value, originalDeletedDate)


  End Sub

  ''' <summary>
  ''' This class has no children to reactivate, so the body is empty.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

  End Sub

'Generic DebitPallets method to get an IQueryable of DebitPallet
Public Function DebitPallets() As IQueryable(Of DebitPallet)
    Dim args As New FilterArguments()

    Return DebitPallets(args)

  End Function

'Generic DebitPallets method to get an IQueryable of DebitPallet
Private Function DebitPallets(ByVal filterArgs As IFilterArguments) As IQueryable(Of DebitPallet)

    ' Runs the full column select with the given filters and opens each result row into its own
    ' DebitPallet that shares this object's transaction.
    Dim objList As New List(Of DebitPallet)

    Dim sqlStr As String = "SELECT  DebitPalletId, DebitNoteId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, IsPartialReturn FROM [dbo].[DebitPallet]"
    Dim orderBySql As String = String.Empty
    Dim dTab As DataTable
        Using command As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlStr, orderBySql)
            dTab = ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using

        Dim newObj As DebitPallet
    For Each dRow As DataRow In dTab.Rows
      newObj = New DebitPallet(mSysArgs, mDbTransaction)
      newObj.OpenRecordByDataRow(dRow)
      objList.Add(newObj)
    Next

    ' The list is already filled, so LINQ over the returned IQueryable runs in memory and does not
    ' go back to the database.
    Return objList.ToArray.AsQueryable()

  End Function

#Region "List As DataTable"


  Public Overrides Function ListAsDataTable() As DataTable
    Dim args As New FilterArguments()
    Return ListAsDataTable(args)
  End Function

  ''' <summary>
  ''' Remote and server clients get the provider's table; locally only the default query is
  ''' supported and any other OptionalStringArgument throws NotImplementedException.
  ''' </summary>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    Dim dTab As DataTable
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RemoteWcfClient, ISystemArguments.ClientTypeIndex.Server
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

      Case Else

        Dim sqlstr, orderBySql, groupBy As String
            ' In Visual Basic string comparison Nothing equals "", so a filter whose
            ' OptionalStringArgument is Nothing also takes the default query.
            Select Case filterArgs.OptionalStringArgument
                Case ""
                    sqlstr = LIST_SQL
                    orderBySql = LIST_SQL_ORDER_BY
                    groupBy = ""
                Case Else
                    Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
            End Select


        Dim whereClause = CreateWhereFromArrayList(filterArgs)
            Using command As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlstr, whereClause, orderBySql, groupBy)
                dTab = ExecuteDataTable(mSysArgs, mDbTransaction, command)
            End Using

    End Select
    Return dTab

  End Function

  Public Overrides Function FetchListForComboControl() As DataTable
    Dim args As New FilterArguments()
    Return FetchListForComboControl(args)
  End Function

  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
    Dim orderBySql As String
    Dim sqlstr As String
    Dim groupBySql As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        groupBySql = ""

        orderBySql = ""
        ' The LEFT OUTER JOIN keeps links whose debit note is missing, showing an empty display
        ' text for them, and ORDER BY DebitRef sorts the list by that display text.
        sqlstr = "SELECT  [dbo].[DebitPallet].DebitPalletId As [ID], [dbo].[DebitNote].DebitRef AS [Debit Note] FROM [dbo].[DebitPallet]  LEFT OUTER JOIN [dbo].[DebitNote] ON [dbo].[DebitPallet].DebitNoteId = [dbo].[DebitNote].DebitNoteID"
        orderBySql = " ORDER BY dbo.DebitNote.DebitRef ASC"

      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select

    Dim whereClause = CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, sqlstr, whereClause, orderBySql, groupBySql)

  End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim arrKeyFields() As String = {}

        ' No key fields are declared for this table, so uniqueness is decided by whatever
        ' GetMappedFieldNames returns for an empty list.
        arrKeyFields = GetMappedFieldNames(arrKeyFields)

        FetchListTestUnique = IsRecordUniqueInDataTable(datTable, row, arrKeyFields)

    End Function

  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim orderBySql = String.Empty
    Return FetchList(filterArgs, orderBySql)
  End Function
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
    ' A Nothing filter becomes a default FilterArguments, which carries the deleted-date parameter
    ' its constructor adds.
    If filterArgs Is Nothing Then
      filterArgs = New FilterArguments
    End If
    Dim whereClause As String
    Dim sqlstr, groupBySql As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        ' The INNER JOINs drop any link whose debit note or pallet row is missing, and the column
        ' aliases give the display headings.
        sqlstr = "SELECT [dbo].[DebitPallet].DebitPalletId AS [ID], dbo.DebitNote.DebitNoteID, dbo.DebitNote.DebitRef AS [Debit Note], dbo.Pallet.PalletId, dbo.Pallet.PalletNumber AS [Pallet], [dbo].[DebitPallet].DeletedDate AS [Deleted Date], [dbo].[DebitPallet].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[DebitPallet].IsPartialReturn AS [Is Partial Return] FROM [dbo].[DebitPallet]  INNER JOIN dbo.DebitNote ON [dbo].[DebitPallet].[DebitNoteId] = dbo.DebitNote.[DebitNoteID] INNER JOIN dbo.Pallet ON [dbo].[DebitPallet].[PalletId] = dbo.Pallet.[PalletId]"
        groupBySql = ""

      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select

    whereClause = CreateWhereFromArrayList(filterArgs)

    Return FetchList(filterArgs, sqlstr, whereClause, orderBySql, groupBySql)
  End Function

  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RemoteWcfClient, ISystemArguments.ClientTypeIndex.Server

        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
      Case Else
        ' No fetch names are defined locally, so every name throws NotImplementedException.
        Select Case fetchName
          Case Else
            Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)

        End Select
    End Select
  End Function

  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RemoteWcfClient, ISystemArguments.ClientTypeIndex.Server
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

      Case Else
        ' No method names are handled locally; every call sets errmsg and returns False.
        Select Case methodName
          Case Else
            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
            Return False
        End Select

    End Select
  End Function


  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RemoteWcfClient, ISystemArguments.ClientTypeIndex.Server
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

      Case Else
        ' No fetch names are handled locally; every call sets errMsg and returns False.
        Select Case fetchName
          Case Else
            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
            Return False
        End Select
    End Select

  End Function

#End Region

#Region "List As DebitPallet"

  ''' <summary>
  ''' Return a generic list of DebitPallet using the private old style method that uses and open a datarow, because IQueryable ListDebitPallets doesn't work with IN the the filterArgs
  ''' </summary>
  ''' <returns>Generic List of DebitPallet</returns>
  ''' <remarks></remarks>
  Public Function ListAsDebitPallets() As List(Of DebitPallet)
    ' Passes Nothing as the filter, so what the query returns depends on how CreateCommand treats
    ' a missing filter.
    Dim args As FilterArguments = Nothing

    Return ListAsDebitPallets(args)

  End Function

  ''' <summary>
  ''' Return a generic list of DebitPallet using a open a datarow
  ''' </summary>
  ''' <param name="filterArgs"></param>
  ''' <returns></returns>
  ''' <remarks>CType works with complex property</remarks>
  Private Function ListAsDebitPallets(ByVal filterArgs As IFilterArguments) As List(Of DebitPallet)

    Dim objList As New List(Of DebitPallet)

    Dim sqlStr As String = "SELECT  DebitPalletId, DebitNoteId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, IsPartialReturn FROM [dbo].[DebitPallet]"
    Dim orderBySql As String = String.Empty
    Dim dTab As DataTable
        Using command As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlStr, orderBySql)
            dTab = ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using
        Dim newObj As DebitPallet
    For Each dRow As DataRow In dTab.Rows
      newObj = New DebitPallet(mSysArgs, mDbTransaction)
      newObj.OpenRecordByDataRow(dRow)
      objList.Add(newObj)
    Next

    Return objList

  End Function

  ''' <summary>
  ''' Does the fetchList to create DebitPallet but then limits the properties that are populated to increase performance and isntead of row.item you get named properties so it is strongly typed to that property
  ''' </summary>
  ''' <param name="filterArgs"></param>
  ''' <param name="propertyList"></param>
  ''' <returns></returns>
    ''' <remarks>
    ''' 
    ''' Query = (From debitPallets as DebitPallet in ListAsDebitPalletsWithProperties(filterArgs, propertyList) 
    ''' select New With {.ID = debitPallet.PropertyValue("ID"), .DebitPalletId = debitPallet.PropertyValue("DebitPalletId")}).OrderBy(function(n) n.DebitPalletId)
    ''' </remarks>
    Public Function ListAsDebitPalletsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of DebitPallet)
        Dim objList As New List(Of DebitPallet)
        ' Rows come from the base FetchListWithProperties, and each is opened into its own
        ' DebitPallet that shares this object's transaction.
        Dim dTab As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)
        Dim newObj As DebitPallet

        For Each dRow As DataRow In dTab.Rows
            newObj = New DebitPallet(mSysArgs, mDbTransaction)
            newObj.OpenRecordByDataRow(dRow)
            objList.Add(newObj)
        Next

        Return objList
    End Function
#End Region

#Region "Fetch DebitPallet"
  ''' <summary>
  ''' Return an IQueryable list of DebitPallet objects by searching with DebitNoteId
  ''' </summary>
  ''' <param name="value"></param>
  ''' <param name="deletedDate"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function DebitPalletsByDebitNoteId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of DebitPallet)
    Dim args As New FilterArguments()
    With args
      ' Each By helper in this region uses the same pattern: DeletedDate(">=") adds a condition
      ' keeping only rows whose DeletedDate is on or after the given date, then the key condition
      ' is added and the filter goes to the matching list method.
      .DeletedDate(">=") = deletedDate
      .DebitNoteId = value
    End With
    Return DebitPallets(args)
  End Function
  ''' <summary>
  ''' Return a DataTable of DebitPallet by searching with DebitNoteId
  ''' </summary>
  ''' <param name="value"></param>
  ''' <param name="deletedDate"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function ListAsDataTableByDebitNoteId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    Dim args As New FilterArguments()
    With args
      .DeletedDate(">=") = deletedDate
      .DebitNoteId = value
    End With
    Return ListAsDataTable(args)
  End Function
  ''' <summary>
  ''' Return a generic List of DebitPallet Objects by searching with DebitNoteId
  ''' </summary>
  ''' <param name="value"></param>
  ''' <param name="deletedDate"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  ''' 
  Public Function ListAsDebitPalletsByDebitNoteId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of DebitPallet)
    Dim args As New FilterArguments()
    With args
      .DeletedDate(">=") = deletedDate
      .DebitNoteId = value
    End With
    Return ListAsDebitPallets(args)
  End Function

  Public Function FetchListForComboControlByDebitNoteId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    Dim args As New FilterArguments()
    With args
      .DeletedDate(">=") = deletedDate
      .DebitNoteId = value
    End With
    Return FetchListForComboControl(args)
  End Function
  ''' <summary>
  ''' Return an IQueryable list of DebitPallet objects by searching with PalletId
  ''' </summary>
  ''' <param name="value"></param>
  ''' <param name="deletedDate"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function DebitPalletsByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of DebitPallet)
    Dim args As New FilterArguments()
    With args
      .DeletedDate(">=") = deletedDate
      .PalletId = value
    End With
    Return DebitPallets(args)
  End Function
  ''' <summary>
  ''' Return a DataTable of DebitPallet by searching with PalletId
  ''' </summary>
  ''' <param name="value"></param>
  ''' <param name="deletedDate"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function ListAsDataTableByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    Dim args As New FilterArguments()
    With args
      .DeletedDate(">=") = deletedDate
      .PalletId = value
    End With
    Return ListAsDataTable(args)
  End Function
  ''' <summary>
  ''' Return a generic List of DebitPallet Objects by searching with PalletId
  ''' </summary>
  ''' <param name="value"></param>
  ''' <param name="deletedDate"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  ''' 
  Public Function ListAsDebitPalletsByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of DebitPallet)
    Dim args As New FilterArguments()
    With args
      .DeletedDate(">=") = deletedDate
      .PalletId = value
    End With
    Return ListAsDebitPallets(args)
  End Function

  Public Function FetchListForComboControlByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    Dim args As New FilterArguments()
    With args
      .DeletedDate(">=") = deletedDate
      .PalletId = value
    End With
    Return FetchListForComboControl(args)
  End Function
  ''' <summary>
  ''' Return an IQueryable list of DebitPallet objects by searching with DeletedDate
  ''' </summary>
  ''' <param name="value"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function DebitPalletsByDeletedDate(ByVal value As Date) As IQueryable(Of DebitPallet)
    Dim args As New FilterArguments()
    With args
      .DeletedDate(">=") = value
    End With
    Return DebitPallets(args)
  End Function
  ''' <summary>
  ''' Return a DataTable of DebitPallet by searching with DeletedDate
  ''' </summary>
  ''' <param name="value"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
    Dim args As New FilterArguments()
    With args
      .DeletedDate(">=") = value
    End With
    Return ListAsDataTable(args)
  End Function
  ''' <summary>
  ''' Return a generic List of DebitPallet Objects by searching with DeletedDate
  ''' </summary>
  ''' <param name="value"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  ''' 
  Public Function ListAsDebitPalletsByDeletedDate(ByVal value As Date) As List(Of DebitPallet)
    Dim args As New FilterArguments()
    With args
      .DeletedDate(">=") = value
    End With
    Return ListAsDebitPallets(args)
  End Function

  Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
    Dim args As New FilterArguments()
    With args
      .DeletedDate(">=") = value
    End With
    Return FetchListForComboControl(args)
  End Function
#End Region

#Region "Sub Query Count Properties"

  ''' <summary>
  ''' Return the number of records for the selected DebitNoteId property.
  ''' </summary>
  ''' <param name="value"></param>
  ''' <param name="deletedDate"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function RecordCountByDebitNoteId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
    ' Counts through the base RecordCount using the same deleted-date and key conditions as the
    ' list helpers above.
    Dim args As New FilterArguments()
    With args
      .DeletedDate(">=") = deletedDate
      .DebitNoteId = value
    End With

    Return RecordCount(args)
  End Function

  ''' <summary>
  ''' Return the number of records for the selected PalletId property.
  ''' </summary>
  ''' <param name="value"></param>
  ''' <param name="deletedDate"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function RecordCountByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
    Dim args As New FilterArguments()
    With args
      .DeletedDate(">=") = deletedDate
      .PalletId = value
    End With

    Return RecordCount(args)
  End Function

  ''' <summary>
  ''' Return the number of records for the selected DeletedDate property.
  ''' </summary>
  ''' <param name="value"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
    Dim args As New FilterArguments()
    With args
      .DeletedDate(">=") = value
    End With

    Return RecordCount(args)
  End Function

#End Region


#Region "New "
  ''' <summary>
  ''' New Object
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub New()
    MyBase.New()

  End Sub

  Public Sub New(sysArgs As ISystemArguments)
    MyBase.New(sysArgs)
  End Sub


  ''' <summary>
  ''' New Object using a supplied database transaction
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub New(ByVal transaction As DbTransaction)
    MyBase.New(transaction)
  End Sub

  Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub
  ''' <summary>
  ''' Shared new common properties called by all new() methods
  ''' </summary>
  ''' <remarks></remarks>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    ' ClassNameAsWords feeds the error and delete messages, and UsesDeletedDate marks this table
    ' as carrying a DeletedDate column.
    MyBase.NewCommon(sysArgs, transaction)
    ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True
  End Sub

  Public Overrides Function GetOpenRecordSelect() As String
    ' Same text as FieldNames.OpenRecordSelect and the private list queries, so all of them load
    ' the same seven columns in the same order.
    Return "SELECT  DebitPalletId, DebitNoteId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, IsPartialReturn FROM [dbo].[DebitPallet]"
  End Function


  ''' <summary>
  ''' Store property values into a datatable for serialisation to the client
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  ''' 
  Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get
      ' Serialises the current row into a dictionary for transfer to the client.
      Return DataRowToRecordData(mDataRow)
    End Get
    Set(value As Dictionary(Of Object, Object))
      ' A missing row is created first so the incoming values have somewhere to go. After copying,
      ' OldId takes the received key, a key of 0 marks the record new, and RecordIsDeleted follows
      ' DeletedDate, mirroring what OpenRecord and AddNew set up.
      If mDataRow Is Nothing Then
        NewData()
      End If

      RecordDataToDataRow(value, mDataRow)

      OldId = ID
      mbIsNew = (CInt(mDataRow("DebitPalletId")) = 0)
      RecordIsDeleted = (DeletedDate <> EmptyDateValue)

    End Set

  End Property

  Protected Overrides Sub mDataTableInit()
    ' Defines the in-memory row shape; the column names and order match FieldNames.ToArray and the
    ' SELECT statements, and the defaults are what AddNew starts from.
    mDataTable = New DataTable()
    With mDataTable

      Dim col As DataColumn


            col = New DataColumn("DebitPalletId", GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
        col.DefaultValue = 0
      .Columns.Add(col)

            col = New DataColumn("PalletId", GetType(System.Int32))
            ' -1 is the value the Pallet property treats as "no saved pallet" and answers with a
            ' blank new Pallet.
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(System.DateTime))
      col.DefaultValue = EmptyDateValue
      .Columns.Add(col)

            col = New DataColumn("CreatedDateTime", GetType(System.DateTime))
      .Columns.Add(col)

            col = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

            col = New DataColumn("IsPartialReturn", GetType(System.Boolean))
      col.DefaultValue = False
      .Columns.Add(col)

    End With
  End Sub

    Public Function DebitPalletPackCount(palletId As Integer, debitNoteId As Integer) As Integer
        ' Counts the rows the summary view lists for this pallet and debit note pair, querying
        ' with mSysArgs and a Nothing transaction rather than this object's transaction.
        Dim args As New vw_DebitNotePackPalletSummary.FilterArguments
        args.PalletId = palletId
        args.DebitNoteId = debitNoteId
        Return New vw_DebitNotePackPalletSummary(mSysArgs, Nothing).ListAsDataTable(args).Rows.Count
    End Function

#End Region

#Region "FilterArguments"
  ''' <summary>
  ''' Argument class for typed parameters passed to Non-Save methods
  ''' </summary>
  ''' <remarks></remarks>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    ''' <summary>
    ''' Repeatable property for all ids.
    ''' Usage: New FilterArguments with {.Id = value}
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
  Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
    Get
      ' Reads and writes the DebitPalletId condition; arithOperator defaults to "=" and a missing
      ' condition reads back as 0.
      Return GetFilterValue(Of Integer)(TABLE_NAME, "DebitPalletId", 0)
    End Get
    Set(ByVal value As Integer)
      SetFilter(TABLE_NAME, "DebitPalletId", DbType.Int32, Value, arithOperator)
    End Set
  End Property

#Region "Properties"
    <RadListFilter(DebitNote.TABLE_NAME, "DebitNoteId")>
    Public Overloads Property DebitNoteId(Optional ByVal arithOperator As String = "=") As Integer
    Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
        End Get
        Set(ByVal value As Integer)
            SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
        End Set
    End Property
    ''' <summary>
    ''' Writes the same PalletId column key as the PalletId property, but with a list of ids, and
    ''' reads back an empty list when no list has been set.
    ''' </summary>
    Public Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Get
            Return GetFilterValue(Of List(Of Integer))(TABLE_NAME, "PalletId", New List(Of Integer))
        End Get
        Set(ByVal value As List(Of Integer))
            SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
        End Set
    End Property
    <RadListFilter(Pallet.TABLE_NAME, "PalletId")>
    Public Overloads Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
    Get
      Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", 0)
    End Get
    Set(ByVal value As Integer)
      SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
    End Set
  End Property
  Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
    Get
      Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
    End Get
    Set(ByVal value As Date)
      SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Special date property that sets a date range between fromDate and toDate.
    ''' </summary>
    ''' <param name="fromDate"></param>
    ''' <param name="toDate"></param>
    ''' <remarks></remarks>
    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      ' Sets a fromDate to toDate range on DeletedDate through the base SetDateRange.
      SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub

  Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
    Get
      Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
    End Get
    Set(ByVal value As Date)
      SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Special date property that sets a date range between fromDate and toDate.
    ''' </summary>
    ''' <param name="fromDate"></param>
    ''' <param name="toDate"></param>
    ''' <remarks></remarks>
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub

  Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
    Get
      Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
    End Get
    Set(ByVal value As Byte())
      SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property

  Public Overloads Property IsPartialReturn(Optional ByVal arithOperator As String = "=") As Boolean
    Get
      ' A missing condition reads back as Nothing, which for Boolean is False.
      Return GetFilterValue(Of Boolean)(TABLE_NAME, "IsPartialReturn", Nothing)
    End Get
    Set(ByVal value As Boolean)
      SetFilter(TABLE_NAME, "IsPartialReturn", DbType.Boolean, value, arithOperator)
      End Set
    End Property
#End Region

    ''' <summary>
    ''' New with the default Deleted Date filter
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
    ' Every new filter starts with the default DeletedDate parameter; ClearFilterParameters is
    ' what callers use to start from no conditions.
    AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
  End Sub
  End Class
#End Region

#Region "FieldNames"
  ''' <summary>
  ''' Helper class to access cplumn names
  ''' </summary>
  ''' <remarks></remarks>
  Public Class FieldNames
    Public Const Id As String = "DebitPalletId"

    Public Const DebitPalletId As String = "DebitPalletId"
    Public Const DebitNoteId As String = "DebitNoteId"
    Public Const PalletId As String = "PalletId"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    Public Const IsPartialReturn As String = "IsPartialReturn"

    Public Const OpenRecordSelect As String = "SELECT  DebitPalletId, DebitNoteId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, IsPartialReturn FROM [dbo].[DebitPallet]"

    ''' <summary>
    ''' The order matches the DataTable columns and SELECT lists; BulkUpdate, GetFieldNames and
    ''' InitDataRow all take their column list from here.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return New String() {DebitPalletId, DebitNoteId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, IsPartialReturn}
    End Function

  End Class
#End Region

End Class
