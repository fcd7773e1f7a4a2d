' Maps one row of the [dbo].[DespatchPallet] table, which pairs a despatch id with a pallet id,
' onto a business object with open, save, delete, list and bulk-update methods. Each record lives
' in the DataRow mDataRow, whose schema comes from mDataTableInit, and every property reads or
' writes a column of that row. Most public methods branch on mSysArgs.ClientType: Wcf and Client
' instances hand the call to mSysArgs.DalvaVanProvider, and any other client type runs SQL itself
' through mDb inside mDbTransaction. Saves use optimistic concurrency: OldId and the
' ConcurTimeStamp read at open or save must both still match the stored row, so an update only
' succeeds when the object was opened or saved before it. The nested FilterArguments class builds
' the WHERE filters for the lookups, lists and deletes, and FieldNames holds the column names in
' schema order.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Text
Imports System.Runtime.CompilerServices
Imports Torvovia.Interfaces

<DataContract()>
Public Class DespatchPallet
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass
    ''' <summary>
    ''' Column name of the despatch foreign key. It is also the display member, the field used in
    ''' UniqueDescription and the default ORDER BY column of the list queries.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "DespatchId"
    Public Const ClassNameToText As String = "Despatch Pallet"
    ''' <summary>
    ''' Bracketed, schema-qualified table name. It is used as the filter table key in
    ''' FilterArguments and in the generated UPDATE statement of BulkUpdate.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[DespatchPallet]"
    ''' <summary>
    ''' Cached related objects for the Despatch and Pallet properties. They are created on first
    ''' read and reloaded whenever the matching id column no longer equals their ID.
    ''' </summary>
    Private _despatch As Despatch
    Private _pallet As Pallet

    Public SkipDbUniquesness As Boolean

    'General Use
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Default list query used by ListAsDataTable. It returns only the key and the despatch id,
    ''' aliased as [Despatch], and has no join.
    ''' </summary>
    Const LIST_SQL As String = "SELECT DespatchPalletId, DespatchId As [Despatch] FROM [dbo].[DespatchPallet]"
    Const LIST_SQL_ORDER_BY As String = " ORDER BY DespatchId"

    ''' <summary>
    ''' Query used by ListFunction. It returns the three id columns, which are the values a
    ''' bulk-insert consumer needs to match existing rows.
    ''' </summary>
    Const LIST_SQL_BULK_INSERT As String = "SELECT DespatchPalletId, DespatchId, PalletId FROM [dbo].[DespatchPallet]"

    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Translates a property used in a filter expression into its column name. "ID" maps to the key
    ''' column DespatchPalletId, and the other supported names map to themselves. Any other member,
    ''' such as the Despatch or Pallet navigation property, throws NotSupportedException, so a new
    ''' filterable property needs a case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "DespatchPalletId"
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
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
    'START: Lookup Interface functions
    Public Overrides Property OldId As Object Implements Torvovia.Interfaces.IDataObject.OldId
        Get
            Return MyBase.OldId
        End Get
        Set(ByVal Value As Object)
            MyBase.OldId = Value
        End Set
    End Property
    ''' <summary>
    ''' Passes through to the base implementation so that the bulk-transaction interface can read
    ''' property values by name.
    ''' </summary>
    Public Overloads Function GetPropertyValue(propertyName As String, defaultValue As Object) As Object Implements IBulkTransactionClass.GetPropertyValue
        Return MyBase.GetPropertyValue(propertyName, defaultValue)
    End Function

    ''' <summary>
    ''' Set by bulk-transaction callers. Nothing in this class reads it.
    ''' </summary>
    Public Property LookupField As String Implements IBulkTransactionClass.LookupField

    ''' <summary>
    ''' Always True, telling bulk-transaction callers that changes to this class are broadcast.
    ''' </summary>
    Public ReadOnly Property BroadcastClass() As Boolean Implements IBulkTransactionClass.BroadcastClass
        Get
            Return True
        End Get
    End Property
    Public Overrides Property ClassNameAsWords() As String Implements Torvovia.Interfaces.IDataObject.ClassNameAsWords
        Get
            Return MyBase.ClassNameAsWords
        End Get
        Set(value As String)
            MyBase.ClassNameAsWords = value
        End Set
    End Property
    ''' <summary>
    ''' Columns and types that identify an existing row during a bulk transaction. A row is matched
    ''' on the despatch and pallet pair, not on the identity key.
    ''' </summary>
    Public Function LookupFields() As System.Collections.Generic.Dictionary(Of String, System.Data.DbType) Implements IBulkTransactionClass.LookupFields
        Return New Dictionary(Of String, DbType) _
        From
        {
            {DISPLAY_FIELDNAME, DbType.Int32}, _
            {"PalletId", DbType.Int32}
        }
    End Function
    ''' <summary>
    ''' Returns an empty table with the row schema, for callers to fill with rows before a bulk
    ''' insert. ConcurTimeStamp and CreatedDateTime are removed because the single-row INSERT in
    ''' CreateInsertDbCommand never supplies them: the timestamp is read back from the database
    ''' after each insert.
    ''' </summary>
    Public Function GetDataTableForBulkInsert() As DataTable Implements IBulkTransactionClass.GetDataTableForBulkInsert
        Dim dTable As DataTable
        dTable = CreateDataRow.Table.Clone
        dTable.Columns.Remove("ConcurTimeStamp")
        dTable.Columns.Remove("CreatedDateTime")
        Return dTable
    End Function
    ''' <summary>
    ''' Runs one UPDATE over every row matched by args. Each dictionary entry becomes "Key=Value"
    ''' text, joined by commas, so {"PalletId",5} gives "UPDATE [dbo].[DespatchPallet] SET
    ''' PalletId=5" plus the WHERE built from args. Values are inserted as text exactly as given, so
    ''' callers must pass SQL-ready literals and column names. Exceptions are not thrown: they come
    ''' back as a failed MethodResult.
    ''' </summary>
    Public Function BulkUpdate(ByVal updateParameters As Dictionary(Of String, Object), ByVal args As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult Implements IBulkTransactionClass.BulkUpdate

        Dim rslt As IMethodResult
        Try

            Dim updateSql As String = String.Empty
            Dim list As New List(Of String)
            updateParameters.ToList.ForEach(Sub(x) list.Add(String.Format("{0}={1}", x.Key, x.Value)))
            updateSql = String.Join(",", list.ToArray)

            Dim sql As String = "UPDATE " & TABLE_NAME & " SET " & updateSql
            ' Builds the WHERE clause from args. The args object is also passed to CreateCommand,
            ' which adds the command parameters.
            Dim where As String = Data.CreateWhereFromArrayList(args)
            Dim orderBy As String = String.Empty
            Dim columnsList As String = String.Empty
            Using cmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, args, sql, where, orderBy, columnsList)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
            End Using

            rslt = New MethodResult(IMethodResult.MethodResultStatus.Result)
        Catch ex As Exception
            rslt = New MethodResult(ex)
        End Try
        Return rslt
    End Function
    ''' <summary>
    ''' False keeps this class out of the generic editing UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
    ''' <summary>
    ''' Returns DespatchId as text, so DespatchId 42 gives "42". ToString returns the same value,
    ''' which means combo boxes and messages show the despatch id, not the row key.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String Implements Torvovia.Interfaces.IDataObject.UniqueDescription
        Get
            Dim sbDescription As New StringBuilder
            If sbDescription.Length > 0 Then
                sbDescription.Append(", ")
            End If
            sbDescription.Append(DespatchId.ToString)

            Return sbDescription.ToString
        End Get
    End Property
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return ""
        End Get
    End Property
    ''' <summary>
    ''' The key column serves both as the primary key name and as the value member for bound lists.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String Implements Torvovia.Interfaces.IDataObject.PrimaryKeyFieldName
        Get
            Return "DespatchPalletId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String Implements Torvovia.Interfaces.IDataObject.ValueMember
        Get
            Return "DespatchPalletId"
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember As String Implements Torvovia.Interfaces.IDataObject.DisplayMember
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property TableName() As String Implements Torvovia.Interfaces.IDataObject.TableName
        Get
            Return TABLE_NAME
        End Get
    End Property
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
    ''' <summary>
    ''' A DBNull key reads as 0, the value that OpenRecord and DeleteRecord reject and that the
    ''' RecordData setter treats as "new". Setting Nothing or DBNull stores DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow.Item("DespatchPalletId")) Then
                Return 0
            Else
                Return mDataRow.Item("DespatchPalletId")
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow.Item("DespatchPalletId") = DBNull.Value
            Else
                mDataRow.Item("DespatchPalletId") = Value
            End If
        End Set
    End Property

    ' START: Class Properties 
    <DisplayName("Despatch")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <Required(ErrorMessage:="Despatch is required")>
    <UIHint("DDLDespatchs")>
    <RadListFilter(True, 0)>
    Public Property DespatchId() As Int32
        Get
            ' Reads the despatch foreign key. CType throws if the column holds DBNull, but new
            ' rows get the default 0 from mDataTableInit.
            Return CType(mDataRow.Item(DISPLAY_FIELDNAME), Int32)
        End Get
        Set(ByVal Value As Int32)
            mDataRow.Item(DISPLAY_FIELDNAME) = Value
        End Set
    End Property
    ''' <summary>
    ''' Lazily loads the Despatch referenced by DespatchId and shares this object's transaction. The
    ''' cached object is reused while its ID equals DespatchId. When DespatchId changes, for example
    ''' from 5 to 8, the next read calls OpenRecord(8) on the same instance, and a DespatchId of -1
    ''' resets it to a blank new record. If the open fails, the cache is cleared before the
    ''' ApplicationException is thrown, so the next read retries from scratch.
    ''' </summary>
    Public ReadOnly Property Despatch() As Despatch
        Get
            If _despatch Is Nothing Then
                _despatch = New Despatch(mSysArgs, mDbTransaction)
                _despatch.AddNew()
            End If
            With _despatch
                If CType(.ID, Integer) <> Me.DespatchId Then
                    If Me.DespatchId = -1 Then
                        .AddNew()
                    Else
                        Dim rslt As IMethodResult = .OpenRecord(DespatchId)
                        If rslt.Result <> IMethodResult.MethodResultStatus.Result Then
                            _despatch = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & rslt.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _despatch
        End Get
    End Property
    ''' <summary>
    ''' Holds the pallet foreign key. Its column default is -1, unlike DespatchId's 0, so on a fresh
    ''' row the Pallet property takes its AddNew branch instead of opening a record.
    ''' </summary>
    <DisplayName("Pallet")>
    <RadPropertyKey(TABLE_NAME, "PalletId")>
    <Required(ErrorMessage:="Pallet is required")>
    <UIHint("DDLPallets")>
    <RadListFilter(True, 0)>
    Public Property PalletId() As Int32
        Get
            Return CType(mDataRow.Item("PalletId"), Int32)
        End Get
        Set(ByVal Value As Int32)
            mDataRow.Item("PalletId") = Value
        End Set
    End Property
    ''' <summary>
    ''' Follows the same lazy-load and re-sync rules as Despatch, keyed on PalletId. For example,
    ''' changing PalletId from 3 to 9 makes the next read open pallet 9, and a failed open clears
    ''' the cache and throws.
    ''' </summary>
    Public ReadOnly Property Pallet() As Pallet
        Get
            If _pallet Is Nothing Then
                _pallet = New Pallet(mSysArgs, mDbTransaction)
                _pallet.AddNew()
            End If
            With _pallet
                If CType(.ID, Integer) <> Me.PalletId Then
                    If Me.PalletId = -1 Then
                        .AddNew()
                    Else
                        Dim rslt As IMethodResult = .OpenRecord(PalletId)
                        If rslt.Result <> IMethodResult.MethodResultStatus.Result Then
                            _pallet = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & rslt.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _pallet
        End Get
    End Property
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            ' Soft-delete date. Constants.EmptyDateValue marks a live record, and any other value
            ' marks a deleted one.
            Return CType(mDataRow.Item("DeletedDate"), DateTime)
        End Get
        Set(ByVal Value As DateTime)
            ' An unset DateTime (Nothing) is normalised to EmptyDateValue before storing.
            ' RecordIsDeleted is kept in step with the column on every assignment, so assigning
            ' EmptyDateValue undeletes the object in memory.
            If Value = Nothing Then
                Value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = Value <> Constants.EmptyDateValue
            mDataRow.Item("DeletedDate") = Value
        End Set
    End Property
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' A DBNull creation date reads as DateTime.MinValue instead of throwing, which can
            ' happen on rows loaded without that column filled.
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                Return DateTime.MinValue
            Else
                Return CType(mDataRow.Item("CreatedDateTime"), DateTime)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Row-version bytes used for optimistic concurrency. DBNull reads as Nothing. The value is
    ''' sent as the input of each UPDATE and replaced by the database's new value after every
    ''' successful save.
    ''' </summary>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow.Item("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow.Item("ConcurTimeStamp") = Value
        End Set
    End Property
    ''' <summary>
    ''' Starts a fresh unsaved record in a new row. OldId is reset to 0, CreatedDateTime is stamped
    ''' with local time, and DeletedDate is set to the live marker. Both the Despatch and Pallet
    ''' properties and SaveCheckedListData call this, and it discards the previous row.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow.Item("CreatedDateTime") = DateTime.Now()
        mDataRow.Item("DeletedDate") = Constants.EmptyDateValue
    End Sub
    ''' <summary>
    ''' Turns the loaded row into a new record to insert: the key is zeroed and mbIsNew is set,
    ''' while DespatchId, PalletId, DeletedDate and CreatedDateTime are kept. The next SaveRecord
    ''' therefore inserts a copy rather than updating the source.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow.Item("DespatchPalletId") = 0
    End Sub
    Public Overrides Function RecordExists(filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean Implements Torvovia.Interfaces.IDataObject.RecordExists
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' DBNull returns False without querying. Any other value is converted to Integer and looked up
    ''' by key through the filter overload, so a non-numeric value throws.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim fltArgs As New DespatchPallet.FilterArguments
        With fltArgs
            .ClearFilterParameters()
            .Id = CType(value, Integer)
        End With
        Return RecordExists(fltArgs)
    End Function
    ''' <summary>
    ''' Uses a new row from a fresh DespatchPallet's table as the template. The base overload uses
    ''' it with the column list from FieldNames to initialise the caller's row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim newDataRow As System.Data.DataRow =
        New DespatchPallet(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, newDataRow, FieldNames.ToArray())
    End Sub
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String() Implements Torvovia.Interfaces.IDataObject.GetFieldNames
        Return FieldNames.ToArray()
    End Function
    ''' <summary>
    ''' Id 0 is refused with Abort before any query runs. CType turns Nothing into 0, so Nothing is
    ''' refused too. Other ids are opened through a key-only filter.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        If CType(value, Integer) = 0 Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Abort, "Unable to open record where Id has not been specified.")
        End If
        Dim fltArgs As New DespatchPallet.FilterArguments
        With fltArgs
            .ClearFilterParameters()
            .Id = CType(value, Integer)
        End With
        Return OpenRecordByFilterArguments(fltArgs)
    End Function
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult Implements Torvovia.Interfaces.IDataObject.OpenRecordByFilterArguments
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Overrides Function SaveRecord() As IMethodResult Implements Torvovia.Interfaces.IDataObject.SaveRecord
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' Saves the current row and returns a MethodResult, which is Result on success, the validation
    ''' errors, Conflict, or Failed/error. Wcf and Client instances delegate to the provider and
    ''' report Failed with its error message. The server path validates, checks the timestamp, skips
    ''' the database when nothing changed, runs the INSERT or UPDATE, and then updates the key,
    ''' timestamp, audit, broadcast and state.
    ''' </summary>
    Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult Implements Torvovia.Interfaces.IDataObject.SaveRecord
        Dim mResult As IMethodResult = New MethodResult()
        ' The event type is fixed before saving: Create for a new record and Modify otherwise. It
        ' is used for both the broadcast and the audit entry.
        Dim ev As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            ev = IObjectEvents.zalbeRexAction.Create
        Else
            ev = IObjectEvents.zalbeRexAction.Modify
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Client
                Dim mResult2 As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mResult2.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(ev, Me.ID)
                    End If
                    mResult2.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Result
                Else
                    mResult2.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
                End If
                Return mResult2

            Case Else
                'SERVER

                ReOpenRequired = False
                Dim errors As List(Of IValidateRecordResult)
                ' Field rules run first, then the concurrency check appends its error to the same
                ' list, so the caller gets every problem in one MethodResult and nothing is
                ' written.
                errors = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If
                ' An unchanged row returns success without touching the database, so nothing is
                ' audited or broadcast and the stored timestamp is not refreshed.
                If Not HasChanges Then
                    Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Result)
                End If
                Try
                    Dim myCmd As Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' The UPDATE matches on both key and timestamp, so zero affected rows means
                    ' another save changed the row since it was read. The call returns Conflict
                    ' and sets ReOpenRequired, telling the caller to reload before retrying.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCmd) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.Conflict)
                    End If
                    ' On insert, the new identity comes back through the ReturnId output parameter
                    ' and is written into the row before OldId is copied from ID further down.
                    If mbIsNew Then
                        mDataRow.Item("DespatchPalletId") = CType(mDb.GetParameterValue(myCmd, "ReturnId"), Integer)
                    End If
                    ' Stores the database's new row version so that the next UPDATE's WHERE clause
                    ' matches. Without it, the following save would report Conflict.
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(myCmd, "ConcurTimeStamp")
                    End If

                    ' Audit runs before AcceptChanges, while the row still holds its pending
                    ' changes. AcceptChanges then makes the saved values the row's baseline.
                    SaveRecordAudit(ev)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Me.Broadcast(ev, Me.ID)
                    End If
                    ' OldId becomes the saved key, because CreateUpdateDbCommand targets @WhereId
                    ' = OldId and IsTimeStampCurrent checks by OldId. Clearing mbIsNew afterwards
                    ' makes the next save an UPDATE.
                    OldId = ID
                    mbIsNew = False
                    mResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Result
                Catch ex As System.Exception
                    ' Database errors are wrapped in an error MethodResult instead of thrown. In
                    ' that case mbIsNew, OldId and the row's pending changes are left as they
                    ' were.
                    mResult = New MethodResult("Error Saving Despatch Pallet", ex)
                End Try
                Return mResult
        End Select
    End Function
    ''' <summary>
    ''' Syncs the pallets linked to one despatch from a checked-list editor. parentId is the
    ''' DespatchId, and each checked or unchecked value is a PalletId. For example, parent 10 with
    ''' checked {3,4} and unchecked {5} inserts (10,3) and (10,4) when missing and deletes (10,5)
    ''' when present. The first failing save or delete returns its result at once, and the remaining
    ''' values are not processed.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject,
                                           parentObjectTypeName As String,
                                           parentId As Object,
                                           checkedValues() As Object,
                                           unCheckedValues() As Object,
                                           optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Client
                Dim mResult2 As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me,
                                                        parentObjectTypeName,
                                                        parentId,
                                                        checkedValues,
                                                        unCheckedValues,
                                                        optionalArgument,
                                                        mResult2.ErrorMessage) Then
                    mResult2.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Result
                Else
                    mResult2.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
                End If
                Return mResult2

            Case Else
                'Server

                Dim parId As Integer = CInt(parentId)
                ' jObj and fltArgs point to the same filter object. It is cleared and refilled for
                ' each value, so RecordExists and DeleteRecordsByFilterArguments always see the
                ' pair currently being handled.
                Dim jObj As DespatchPallet.FilterArguments
                jObj = New DespatchPallet.FilterArguments
                Dim fltArgs As DespatchPallet.FilterArguments
                fltArgs = jObj
                For Each chkVal As Integer In checkedValues
                    fltArgs.ClearFilterParameters()
                    fltArgs.DespatchId = parId
                    fltArgs.PalletId = chkVal
                    ' Only missing pairs are inserted, so repeated or already-linked values do not
                    ' create duplicate rows. AddNew reuses this object's own row, so after the
                    ' loop the object holds the last inserted pair.
                    If Not RecordExists(jObj) Then
                        AddNew()
                        DespatchId = parId
                        PalletId = chkVal
                        ' The save is called without broadcasting. Each insert runs the full
                        ' server save, including validation, audit and identity retrieval.
                        Dim rslt As IMethodResult = SaveRecord(False)
                        If rslt.Result <> IMethodResult.MethodResultStatus.Result Then
                            Return rslt
                        End If
                    End If
                Next
                For Each chkVal As Integer In unCheckedValues
                    fltArgs.ClearFilterParameters()
                    fltArgs.DespatchId = parId
                    fltArgs.PalletId = chkVal
                    ' EnforceDelete is set before the delete and never reset, so it stays True on
                    ' this instance after the method returns.
                    If RecordExists(jObj) Then
                        EnforceDelete = True
                        Dim rslt As IMethodResult = DeleteRecordsByFilterArguments(jObj, False, True)
                        If rslt.Result <> IMethodResult.MethodResultStatus.Result Then
                            Return rslt
                        End If
                    End If
                Next
                fltArgs = Nothing
                Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Result)
        End Select
    End Function
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
    ''' <summary>
    ''' The command type follows mbIsNew, while bIsInsert only sets the timestamp parameter
    ''' direction. SaveRecord passes mbIsNew for both, which keeps the two in step.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As Common.DbCommand
        Dim myCmd As Common.DbCommand
        If mbIsNew Then
            myCmd = CreateInsertDbCommand(myDb)
        Else
            myCmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myCmd, bIsInsert)
        Return myCmd
    End Function
    ''' <summary>
    ''' Inserts the two foreign keys and DeletedDate only. The following SELECT uses
    ''' SCOPE_IDENTITY() to read the new key and the database-generated ConcurTimeStamp into the
    ''' output parameters in the same round trip.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As Common.DbCommand
        Dim sCmd As New StringBuilder
        sCmd.Append("INSERT INTO [dbo].[DespatchPallet](")
        sCmd.Append(DISPLAY_FIELDNAME)
        sCmd.Append(", PalletId")
        sCmd.Append(", DeletedDate")
        sCmd.Append(") VALUES(")
        sCmd.Append(" @DespatchId")
        sCmd.Append(", @PalletId")
        sCmd.Append(", @DeletedDate")
        sCmd.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchPallet] WHERE DespatchPalletId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sCmd.ToString)
    End Function
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As Common.DbCommand
        Dim sCmd As New StringBuilder
        sCmd.Append("UPDATE [dbo].[DespatchPallet] SET ")
        sCmd.Append(SaveRecordUpdateSQLGet())
        sCmd.Append(" WHERE DespatchPalletId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sCmd.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchPallet] WHERE DespatchPalletId=@WhereId")
        Dim myCmd As Common.DbCommand = myDb.GetSqlStringCommand(sCmd.ToString)
        myDb.AddInParameter(myCmd, "WhereId", DbType.Int32, OldId)
        Return myCmd
    End Function
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, _
                                                                   myDbCommand As Common.DbCommand, _
                                                                   ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, DespatchId)
        myDb.AddInParameter(myDbCommand, "PalletId", DbType.Int32, PalletId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        Dim pConcurTimeStamp As SqlParameter
        pConcurTimeStamp = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            pConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            pConcurTimeStamp.Direction = ParameterDirection.InputOutput
            pConcurTimeStamp.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
    ''' <summary>
    ''' Rejects only zero ids. Each failing field adds its own ValidateRecordResult, so both errors
    ''' can be returned together.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errors As New List(Of Torvovia.Interfaces.IValidateRecordResult)
        If DespatchId = 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Despatch must be specified."))
        If PalletId = 0 Then errors.Add(New ValidateRecordResult("PalletId", "Pallet must be specified."))
        Return errors
    End Function
    ''' <summary>
    ''' Adds the concurrency error when the stored row version no longer matches this object's, so a
    ''' stale save is refused during validation rather than by the UPDATE.
    ''' </summary>
    Protected Overridable Overloads Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub
    ''' <summary>
    ''' Builds a filter from OldId and the current ConcurTimeStamp and lets the base overload query
    ''' for a matching row.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim fltArgs As New DespatchPallet.FilterArguments
        With fltArgs
            .ClearFilterParameters()
            .Id = CType(OldId, Integer)
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(fltArgs)
    End Function
    ''' <summary>
    ''' A value of 0 aborts at once. On the server, the record is opened first: a row whose
    ''' DeletedDate is earlier than the server date counts as already deleted and returns success
    ''' without deleting, unless EnforceDelete is set. Otherwise the deletion runs through
    ''' DeleteRecordOK, DeleteChildren and the delete command, then marks the object deleted, audits
    ''' it and optionally broadcasts Remove.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult Implements Torvovia.Interfaces.IDataObject.DeleteRecord
        If value.Equals(0) Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Abort, "Unable to delete " & ClassNameAsWords & " & record where DespatchPalletId has not been specified.")

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Client
                Dim mResult As New Torvovia.Core.MethodResult()
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, mResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Remove, value)
                    End If
                    mResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Result
                Else
                    mResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
                End If
                Return mResult

            Case Else
                'SERVER
                Dim mResult As Torvovia.Interfaces.IMethodResult
                Try
                    mResult = OpenRecord(value)
                    ' A failed open is not caught by this condition, because its first part
                    ' requires Result. The check on the next step then returns the open's failure
                    ' unchanged.
                    If mResult.Result = IMethodResult.MethodResultStatus.Result AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Result)
                    End If
                    If mResult.Result <> IMethodResult.MethodResultStatus.Result Then
                        Return mResult
                    End If
                    mResult = DeleteRecordOK(value, True)
                    If mResult.Result <> IMethodResult.MethodResultStatus.Result Then
                        Return mResult
                    End If
                    mResult = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    If mResult.Result <> IMethodResult.MethodResultStatus.Result Then
                        Return mResult
                    End If
                    ' The delete command is built from a key-only filter, so only the opened
                    ' record is affected.
                    Dim fltArgs As New DespatchPallet.FilterArguments
                    With fltArgs
                        .ClearFilterParameters()
                        .Id = CType(value, Integer)
                    End With
                    Using myCmd As Common.DbCommand = CreateDeleteDbCommand(fltArgs)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCmd)
                    End Using
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Remove, value)
                    End If
                    mResult = New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Result)

                Catch ex As System.Exception
                    ' Error 547 is SQL Server's constraint-conflict error. Here it becomes a
                    ' foreign-key message from CoreApplication, so a row still referenced
                    ' elsewhere produces a readable error instead of the raw SQL text.
                    If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                        Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New Torvovia.Core.MethodResult("Error Deleting 'Despatch Pallet' Record: " & ex.Message, ex)
                    End If
                End Try
                Return mResult
        End Select
    End Function
    ''' <summary>
    ''' Decides whether a delete may go ahead. Client types ask the provider and get Abort or
    ''' Result. The server path checks in order: any error message returns the Abort result,
    ''' ignoreWarnings returns Result, any warning returns the Abort result, and otherwise Result is
    ''' returned.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim mResult As New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Abort)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Client
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mResult.ErrorMessage, mResult.WarningMessage, ignoreWarnings) Then
                    mResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Result
                Else
                    mResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Abort
                End If
                Return mResult

            Case Else
                Dim ClassName = ClassNameAsWords
                If Len(mResult.ErrorMessage) > 0 Then
                    Return mResult
                End If
                If ignoreWarnings Then
                    Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Result)
                End If
                If Len(mResult.WarningMessage) > 0 Then
                    Return mResult
                End If
                mResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Result
                Return mResult
        End Select
    End Function
    ''' <summary>
    ''' Passes a fresh instance built from mSysArgs alone, without this object's transaction, to the
    ''' base overload together with the ids and flags.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult Implements Torvovia.Interfaces.IDataObject.DeleteRecordsByIds
        Return DeleteRecordsByIds(New DespatchPallet(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' Uses a new filter that holds only the parameter its constructor adds, and deletes without
    ''' broadcasting and without ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult Implements Torvovia.Interfaces.IDataObject.DeleteAllRecords
        Dim fltArgs As New DespatchPallet.FilterArguments
        Return DeleteRecordsByFilterArguments(fltArgs, False, False)
    End Function
    ''' <summary>
    ''' The table has no dependent rows handled here, so this always returns Result. DeleteRecord
    ''' still calls it, between DeleteRecordOK and the delete command.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Result)
        Catch ex As System.Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Despatch Pallet", ex)
        End Try
    End Function
    ''' <summary>
    ''' Starts from a new filter that includes the constructor's default DeletedDate parameter. When
    ''' EnforceDelete is set, ClearFilterParameters is called before the caller adds its own column
    ''' filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As DespatchPallet.FilterArguments
        Dim args As New DespatchPallet.FilterArguments
        If EnforceDelete Then
            args.ClearFilterParameters()
        End If
        Return args
    End Function
    Public Function DeleteRecordsByDespatchId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim args As DespatchPallet.FilterArguments = GetDeleteFilterArguments()
        args.DespatchId = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByPalletId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim args As DespatchPallet.FilterArguments = GetDeleteFilterArguments()
        args.PalletId = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Undeletes one record through a separate instance in the same transaction. It opens the
    ''' record, clears DeletedDate, saves, and then passes the old deletion time minus one minute to
    ''' ReActivateChildRecords: a record deleted at 10:30 passes 10:29. A failed open or save throws
    ''' ApplicationException with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Return
        Dim datObj As New DespatchPallet(mSysArgs, mDbTransaction)
        Dim rslt As IMethodResult = datObj.OpenRecord(value)
        If rslt.Result <> IMethodResult.MethodResultStatus.Result Then Throw New ApplicationException(rslt.ErrorMessage)
        Dim originalDeletedDate As DateTime = datObj.DeletedDate.AddMinutes(-1)
        datObj.DeletedDate = Constants.EmptyDateValue
        rslt = datObj.SaveRecord()
        If rslt.Result <> IMethodResult.MethodResultStatus.Result Then Throw New ApplicationException(rslt.ErrorMessage)
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub
    ''' <summary>
    ''' Empty, because this class has no child records to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As DateTime)
    End Sub
    ''' <summary>
    ''' Returns the three id columns from LIST_SQL_BULK_INSERT, ordered by DespatchId and filtered
    ''' by filterArgs. Client types call the provider's ListAsDataTable. Any non-empty
    ''' OptionalStringArgument throws, because only the default query exists.
    ''' </summary>
    Public Function ListFunction(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Client
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sqlFrom, sqlOrderBy, sqlWhere, sql_TableAliasesMapping As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sqlFrom = LIST_SQL_BULK_INSERT
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sql_TableAliasesMapping = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                sqlWhere = Data.CreateWhereFromArrayList(filterArgs)
                Using myCmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlFrom, sqlWhere, sqlOrderBy, sql_TableAliasesMapping)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
                End Using
        End Select
    End Function

    ''' <summary>
    ''' Loads every row that matches a new filter and wraps each one in its own DespatchPallet that
    ''' shares this object's transaction. The result is an in-memory IQueryable over an array, so
    ''' any LINQ applied to it runs after all rows are loaded.
    ''' </summary>
    Public Function DespatchPallets() As IQueryable(Of DespatchPallet)
        Return DespatchPallets(New DespatchPallet.FilterArguments)
    End Function
    Private Function DespatchPallets(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of DespatchPallet)
        Dim cols As New List(Of DespatchPallet)
        ' Selects the same six columns as GetOpenRecordSelect, so OpenRecordByDataRow gets a
        ' complete row for each object.
        Dim from As String = "SELECT  DespatchPalletId, DespatchId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DespatchPallet]"
        Dim args As String = String.Empty
        Dim datTable As DataTable
        Using myCmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, from, args)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
        End Using
        Dim datObject As DespatchPallet
        For Each datRow As DataRow In datTable.Rows
            datObject = New DespatchPallet(mSysArgs, mDbTransaction)
            datObject.OpenRecordByDataRow(datRow)
            cols.Add(datObject)
        Next
        Return cols.ToArray.AsQueryable
    End Function
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New DespatchPallet.FilterArguments)
    End Function
    ''' <summary>
    ''' Runs LIST_SQL, which returns the key and DespatchId as [Despatch], ordered by DespatchId.
    ''' Client types delegate to the provider, and a non-empty OptionalStringArgument throws.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable Implements Torvovia.Interfaces.IDataObject.ListAsDataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Client
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sqlFrom, sqlOrderBy, sqlWhere, sql_TableAliasesMapping As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sqlFrom = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sql_TableAliasesMapping = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                sqlWhere = Data.CreateWhereFromArrayList(filterArgs)
                Using myCmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlFrom, sqlWhere, sqlOrderBy, sql_TableAliasesMapping)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
                End Using
        End Select
    End Function
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New DespatchPallet.FilterArguments)
    End Function
    ''' <summary>
    ''' Builds the combo list of key as [ID] and DespatchRef as [Despatch], sorted by DespatchRef.
    ''' The LEFT OUTER JOIN keeps rows whose DespatchId matches no Despatch, and those rows show a
    ''' null [Despatch]. Only the default OptionalStringArgument is supported.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable Implements Torvovia.Interfaces.IDataObject.FetchListForComboControl
        Dim fetchList, orderBy, limit, listSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                limit = ""
                orderBy = ""
                fetchList = "SELECT  [dbo].[DespatchPallet].DespatchPalletId As [ID], " & _
                    "[dbo].[Despatch].DespatchRef AS [Despatch] FROM [dbo].[DespatchPallet] " & _
                    " LEFT OUTER JOIN [dbo].[Despatch] ON [dbo].[DespatchPallet].DespatchId = [dbo].[Despatch].DespatchID"
                orderBy = " ORDER BY dbo.Despatch.DespatchRef ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        listSql = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, fetchList, listSql, orderBy, limit)

    End Function
    ''' <summary>
    ''' Tests uniqueness within the table over the fields that GetMappedFieldNames returns when
    ''' given an empty starting list.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim testFields() As String = {}
        testFields = GetMappedFieldNames(testFields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, testFields)
    End Function
    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBy As String = String.Empty
        Return FetchList(filterArgs, orderBy)
    End Function
    ''' <summary>
    ''' Builds the detailed list with despatch and pallet display text. Both joins are INNER, so
    ''' unlike the combo list, rows missing either parent are left out. A Nothing filter is replaced
    ''' by a new FilterArguments, and the caller's orderBySql goes to the base FetchList together
    ''' with the empty default ordering.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New DespatchPallet.FilterArguments
        Dim orderBy, listSql, sqlFields As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlFields = "SELECT " &
                        "[dbo].[DespatchPallet].DespatchPalletId AS [ID], " &
                        "[dbo].[Despatch].DespatchID, " &
                        "[dbo].[Despatch].DespatchRef AS [Despatch], " &
                        "[dbo].[Pallet].PalletId, " &
                        "[dbo].[Pallet].FullPalletNumber AS [Pallet], " &
                        "[dbo].[DespatchPallet].DeletedDate AS [Deleted Date], " &
                        "[dbo].[DespatchPallet].ConcurTimeStamp AS [Concur Time Stamp] " &
                        "FROM [dbo].[DespatchPallet] " &
                        " INNER JOIN dbo.[Despatch] ON [dbo].[DespatchPallet].[DespatchId] = dbo.[Despatch].[DespatchID]" &
                        " INNER JOIN dbo.[Pallet] ON [dbo].[DespatchPallet].[PalletId] = dbo.[Pallet].[PalletId]"
                orderBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        listSql = Data.CreateWhereFromArrayList(filterArgs)
        Return MyBase.FetchList(filterArgs, sqlFields, listSql, orderBySql, orderBy)
    End Function
    ''' <summary>
    ''' The server path has no named datasets, so every fetchName throws. Only Wcf and Client
    ''' instances can return data, through the provider.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Client
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function
    ''' <summary>
    ''' The server path supports no operations: it always returns False and sets errmsg to name the
    ''' method and type. Client types forward the call to the provider.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Client
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Client
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
    ''' <summary>
    ''' Passes Nothing as the filter, unlike DespatchPallets(), which passes a new FilterArguments
    ''' that carries its default DeletedDate parameter.
    ''' </summary>
    Public Function ListAsDespatchPallets() As List(Of DespatchPallet)
        Return ListAsDespatchPallets(Nothing)
    End Function
    ''' <summary>
    ''' Builds the same list as DespatchPallets, one object per row in this object's transaction,
    ''' but returns a plain List.
    ''' </summary>
    Private Function ListAsDespatchPallets(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of DespatchPallet)
        Dim cols As New List(Of DespatchPallet)
        Dim from As String = "SELECT  DespatchPalletId, DespatchId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DespatchPallet]"
        Dim args As String = String.Empty
        Dim datTable As DataTable
        Using myCmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, from, args)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
        End Using
        Dim datObject As DespatchPallet
        For Each datRow As DataRow In datTable.Rows
            datObject = New DespatchPallet(mSysArgs, mDbTransaction)
            datObject.OpenRecordByDataRow(datRow)
            cols.Add(datObject)
        Next
        Return cols
    End Function
    ''' <summary>
    ''' Combines a DeletedDate filter using "&gt;=" with an equality filter on DespatchId. For
    ''' example, value 7 with date d selects rows where DespatchId = 7 and DeletedDate &gt;= d. The
    ''' ByDespatchId, ByPalletId and ByDeletedDate methods below follow this pattern and differ only
    ''' in the list method they call.
    ''' </summary>
    Public Function DespatchPalletsByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of DespatchPallet)
        Dim fltArgs As New DespatchPallet.FilterArguments
        fltArgs.DeletedDate(">=") = deletedDate
        fltArgs.DespatchId = value
        Return DespatchPallets(fltArgs)
    End Function
    'New list functions
    Public Function ListAsDataTableByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim fltArgs As New DespatchPallet.FilterArguments
        fltArgs.DeletedDate(">=") = deletedDate
        fltArgs.DespatchId = value
        Return ListAsDataTable(fltArgs)
    End Function
    Public Function ListAsDespatchPalletsByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of DespatchPallet)
        Dim fltArgs As New DespatchPallet.FilterArguments
        fltArgs.DeletedDate(">=") = deletedDate
        fltArgs.DespatchId = value
        Return ListAsDespatchPallets(fltArgs)
    End Function
    Public Function FetchListForComboControlByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim fltArgs As New DespatchPallet.FilterArguments
        fltArgs.DeletedDate(">=") = deletedDate
        fltArgs.DespatchId = value
        Return FetchListForComboControl(fltArgs)
    End Function
    Public Function DespatchPalletsByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of DespatchPallet)
        Dim fltArgs As New DespatchPallet.FilterArguments
        fltArgs.DeletedDate(">=") = deletedDate
        fltArgs.PalletId = value
        Return DespatchPallets(fltArgs)
    End Function
    'New list functions
    Public Function ListAsDataTableByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim fltArgs As New DespatchPallet.FilterArguments
        fltArgs.DeletedDate(">=") = deletedDate
        fltArgs.PalletId = value
        Return ListAsDataTable(fltArgs)
    End Function
    Public Function ListAsDespatchPalletsByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of DespatchPallet)
        Dim fltArgs As New DespatchPallet.FilterArguments
        fltArgs.DeletedDate(">=") = deletedDate
        fltArgs.PalletId = value
        Return ListAsDespatchPallets(fltArgs)
    End Function
    ''' <summary>
    ''' Exposes the private list builder for callers that prepare their own filter.
    ''' </summary>
    Public Function ListAsDespatchPalletsByFilterArguments(filterArgs As DespatchPallet.FilterArguments) As List(Of DespatchPallet)
        Return ListAsDespatchPallets(filterArgs)
    End Function
    Public Function FetchListForComboControlByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim fltArgs As New DespatchPallet.FilterArguments
        fltArgs.DeletedDate(">=") = deletedDate
        fltArgs.PalletId = value
        Return FetchListForComboControl(fltArgs)
    End Function
    Public Function DespatchPalletsByDeletedDate(ByVal value As DateTime) As IQueryable(Of DespatchPallet)
        Dim fltArgs As New DespatchPallet.FilterArguments
        fltArgs.DeletedDate(">=") = value
        Return DespatchPallets(fltArgs)
    End Function
    'New list functions
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim fltArgs As New DespatchPallet.FilterArguments
        fltArgs.DeletedDate(">=") = value
        Return ListAsDataTable(fltArgs)
    End Function
    Public Function ListAsDespatchPalletsByDeletedDate(ByVal value As DateTime) As List(Of DespatchPallet)
        Dim fltArgs As New DespatchPallet.FilterArguments
        fltArgs.DeletedDate(">=") = value
        Return ListAsDespatchPallets(fltArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim fltArgs As New DespatchPallet.FilterArguments
        fltArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(fltArgs)
    End Function
    ''' <summary>
    ''' Counts rows through the base RecordCount, using the same DespatchId and DeletedDate "&gt;="
    ''' filter as the list methods.
    ''' </summary>
    Public Function RecordCountByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim fltArgs As New DespatchPallet.FilterArguments
        fltArgs.DeletedDate(">=") = deletedDate
        fltArgs.DespatchId = value
        Return RecordCount(fltArgs)
    End Function
    Public Function RecordCountByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim fltArgs As New DespatchPallet.FilterArguments
        fltArgs.DeletedDate(">=") = deletedDate
        fltArgs.PalletId = value
        Return RecordCount(fltArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim fltArgs As New DespatchPallet.FilterArguments
        fltArgs.DeletedDate(">=") = value
        Return RecordCount(fltArgs)
    End Function

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs after the base initialisation for every constructor. It sets the display class name and
    ''' turns on soft-delete handling through UsesDeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
    ''' <summary>
    ''' Open query for a single record. Its column list matches mDataTableInit and
    ''' FieldNames.ToArray, so a loaded row fills every column.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  DespatchPalletId, DespatchId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DespatchPallet]"
    End Function
    ''' <summary>
    ''' Gets or replaces the row contents as a dictionary, as used when data is passed between
    ''' client and provider. The setter creates a row when none exists, copies the values, then sets
    ''' OldId to the loaded key so the next save updates that row. A key of 0 marks the object new,
    ''' and a DeletedDate other than EmptyDateValue marks it deleted.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(Values As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(Values, mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow.Item("DespatchPalletId")) = 0
            RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property
    ''' <summary>
    ''' Defines the in-memory schema in the same column order as FieldNames.ToArray. The defaults
    ''' are a key of 0 (unsaved), DespatchId 0, PalletId -1, which the Pallet property treats as
    ''' "none", and DeletedDate set to the live marker. CreatedDateTime has no default because
    ''' AddNew sets it.
    ''' </summary>
    Protected Overloads Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        With mDataTable
            Dim col As DataColumn
            col = New DataColumn("DespatchPalletId", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("PalletId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("DeletedDate", GetType(DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)
            col = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
        End With
    End Sub
    ''' <summary>
    ''' Typed filter builder for this table. Each property stores a condition on one column, keyed
    ''' by TABLE_NAME, with an optional operator that defaults to equality. Getters return the
    ''' stored filter value or the fallback given to GetFilterValue.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' Filters on the key column. The getter returns 0 when no key filter is set.
        ''' </summary>
        Public Overloads Property Id(Optional ByVal arithOperator As String = OPERATOR_EQUALS) As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DespatchPalletId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.DespatchPalletId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property DespatchId(Optional ByVal arithOperator As String = OPERATOR_EQUALS) As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property PalletId(Optional ByVal arithOperator As String = OPERATOR_EQUALS) As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = OPERATOR_EQUALS) As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets both ends of a DeletedDate range in one call, through the base SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = OPERATOR_EQUALS) As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Filters on the row-version column. IsTimeStampCurrent uses it together with Id to check
        ''' that the stored version still matches.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = OPERATOR_EQUALS) As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Every new filter gets the base default DeletedDate parameter, so the lists, counts and
        ''' deletes built from a fresh filter include it.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class
    ''' <summary>
    ''' Column-name constants. Id and DespatchPalletId both name the key column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "DespatchPalletId"
        Public Const DespatchPalletId As String = "DespatchPalletId"
        Public Const DespatchId As String = DespatchPallet.DISPLAY_FIELDNAME
        Public Const PalletId As String = "PalletId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  DespatchPalletId, DespatchId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DespatchPallet]"
        ''' <summary>
        ''' Lists the six columns in schema order. GetFieldNames and InitDataRow rely on it, so its
        ''' order and contents must match mDataTableInit and the open query.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim arr() As String = {"DespatchPalletId", "DespatchId", DespatchPallet.FieldNames.PalletId, DespatchPallet.FieldNames.DeletedDate, DespatchPallet.FieldNames.CreatedDateTime, DespatchPallet.FieldNames.ConcurTimeStamp}
            Return arr
        End Function
    End Class

End Class
