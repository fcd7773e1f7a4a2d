' Maps rows of the [dbo].[CreditPack] table, each linking a PackId, a PalletId and a
' CreditNoteLineId, to a business object whose state lives in one DataRow (mDataRow) built from
' the schema in mDataTableInit. OpenRecord or OpenRecordByDataRow fill that row and the property
' setters edit it. SaveRecord then validates the row, runs a hand-built INSERT or a
' timestamp-guarded UPDATE, and copies the new id and ConcurTimeStamp back into it. For the
' Data_Logic and Bussiness_Logic_MTS client types, saves, deletes, lists and generic operations go
' to mSysArgs.DalvaVanProvider instead of running SQL here. Deletion, checked-list syncing, bulk
' update and the many By-key fetch and count helpers all select rows through the nested
' FilterArguments class, whose constructor adds a default DeletedDate parameter.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' CreditPack keeps the current record in mDataRow, tracks whether it is new with mbIsNew and keeps
''' the stored id it was loaded with in OldId. The three cached related objects below are loaded
''' lazily by the Pack, Pallet and CreditNoteLine properties and follow whatever ids the row
''' currently holds.
''' </summary>
<DataContract()>
Public Class CreditPack
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass

    ''' <summary>
    ''' DISPLAY_FIELDNAME also serves as the PackId column name in SQL text, parameter names,
    ''' validation keys, lookup fields and filter keys, so changing it renames all of those at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PackId"
    Public Const ClassNameToText As String = "Credit Pack"
    Public Const TABLE_NAME As String = "[dbo].[CreditPack]"

#Region " Data Object Relationships"

    ''' <summary>
    ''' Each cache is reused while its ID matches the corresponding foreign key and is reopened or
    ''' reset when that key changes; a failed open sets it back to Nothing.
    ''' </summary>
    Private _pack As Pack
    Private _pallet As Pallet
    Private _creditNoteLine As CreditNoteLine


#End Region

    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property name used in a filter expression into its column name. Only the listed
    ''' properties are accepted, so a navigation property such as Pack, or any newly added property,
    ''' throws NotSupportedException until a case is added here. Example: "ID" maps to
    ''' "CreditPackId" and every other accepted name maps to itself.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ID"
                Return "CreditPackId"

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
            Case "CreditNoteLineId"
                Return "CreditNoteLineId"

            Case Else
                Throw New NotSupportedException($"Using the property '{m.Name}' in filter expressions is not supported.")
        End Select
    End Function

    Public Property LookupField As String Implements IBulkTransactionClass.LookupField

    Public Overrides Property OldId As Object Implements IDataObject.OldId
        Get
            Return MyBase.OldId
        End Get
        Set(ByVal value As Object)
            MyBase.OldId = value
        End Set
    End Property

    Public ReadOnly Property BroadcastClass As Boolean Implements IBulkTransactionClass.BroadcastClass
        Get
            Return False
        End Get
    End Property


    Public Overrides Property ClassNameAsWords As String Implements IDataObject.ClassNameAsWords
        Get
            Return MyBase.ClassNameAsWords
        End Get
        Set(ByVal value As String)
            MyBase.ClassNameAsWords = value
        End Set
    End Property


    Public Overloads Function GetPropertyValue(ByVal propertyName As String, ByVal defaultValue As Object) As Object Implements IBulkTransactionClass.GetPropertyValue

        Return MyBase.GetPropertyValue(propertyName, defaultValue)
    End Function

    ''' <summary>
    ''' Returns PackId and CreditNoteLineId as the lookup key pair for bulk transactions; a new
    ''' dictionary is built on every call, so callers may change it freely.
    ''' </summary>
    Public Function LookupFields() As Dictionary(Of String, DbType) Implements IBulkTransactionClass.LookupFields
        Dim dic As New Dictionary(Of String, DbType)
        dic.Add(DISPLAY_FIELDNAME, DbType.String)
        dic.Add("CreditNoteLineId", DbType.Int32)

        Return dic
    End Function

    ''' <summary>
    ''' Produces an empty table with the columns of a fresh record row minus ConcurTimeStamp and
    ''' CreatedDateTime, which matches the column list CreateInsertDbCommand inserts.
    ''' ConcurTimeStamp is instead read back from the database after an insert.
    ''' </summary>
    Public Function GetDataTableForBulkInsert() As DataTable Implements IBulkTransactionClass.GetDataTableForBulkInsert
        Dim dt As DataTable
        dt = Me.CreateDataRow().Table.Clone
        dt.Columns.Remove("ConcurTimeStamp")
        dt.Columns.Remove("CreatedDateTime")

        Return dt
    End Function

    Public Function BulkUpdate(ByVal updateParameters As Dictionary(Of String, Object), ByVal args As IFilterArguments) As IMethodResult Implements IBulkTransactionClass.BulkUpdate
        Try
            Dim updates = String.Empty
            Dim listOfFields = New List(Of String)
            Dim columnNames As String() = FieldNames.ToArray
            Dim updateValues = New List(Of Object)
            For Each x In updateParameters
                Dim key As String = x.Key
                Dim columnName As String = columnNames.FirstOrDefault(Function(c) String.Equals(c, key, StringComparison.OrdinalIgnoreCase))
                If columnName Is Nothing Then
                    Throw New ArgumentException($"Updating the field '{key}' is not supported.")
                End If
                ' The index comes from updateValues.Count before the value is added, so the name
                ' built here and the index used in the parameter loop below refer to the same
                ' value.
                listOfFields.Add($"[{columnName}]=@BulkUpdateValue{updateValues.Count}")
                updateValues.Add(x.Value)
            Next
            updates = String.Join(",", listOfFields)
            Dim strSql = $"UPDATE CreditPack  SET {updates}"
            Dim strWhere = Torvovia.Core.Data.CreateWhereFromArrayList(args)
            Dim strOrderBySql As String = String.Empty
            Dim strGroupBySql As String = String.Empty
            ' CreateCommand gets both args and the WHERE text built from them, plus
            ' mDbTransaction, so the update runs on the transaction this object was created with.
            Using sqlCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, args, strSql, strWhere, strOrderBySql, strGroupBySql)
                For i As Integer = 0 To updateValues.Count - 1
                    Dim param As DbParameter = sqlCmd.CreateParameter()
                    param.ParameterName = $"@BulkUpdateValue{i}"
                    param.Value = If(updateValues(i), DBNull.Value)
                    sqlCmd.Parameters.Add(param)
                Next
                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCmd)
            End Using

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean Implements IDataObject.GenericUIEnabled
        Get
            Return False
        End Get
    End Property

    Public Overloads Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' Builds the description from PackId alone, and ToString returns the same text, so two credit
    ''' packs for the same pack display identically.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String Implements IDataObject.UniqueDescription
        Get
            Dim sbUnique As New System.Text.StringBuilder
            If sbUnique.Length > 0 Then
                sbUnique.Append(", ")
            End If
            sbUnique.Append(Me.PackId.ToString)
            Return sbUnique.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String Implements IDataObject.FindMember
        Get
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "CreditPackId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String Implements IDataObject.ValueMember
        Get
            Return "CreditPackId"
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember() As String Implements IDataObject.DisplayMember
        Get
            Return CreditPack.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String Implements IDataObject.TableName
        Get
            Return CreditPack.TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A DBNull id reads as 0, and 0 is what marks a record as new in RecordData and is rejected by
    ''' OpenRecord and DeleteRecord. Setting Nothing or DBNull stores DBNull.
    ''' </summary>
    Public Overrides Property ID As Object Implements IDataObject.ID
        Get
            If IsDBNull(mDataRow.Item("CreditPackId")) Then
                Return 0
            End If
            Return mDataRow.Item("CreditPackId")
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow.Item("CreditPackId") = DBNull.Value
            Else
                mDataRow.Item("CreditPackId") = value
            End If
        End Set
    End Property

    <DisplayName("Pack")>
    <RadPropertyKey(TABLE_NAME, "PackId")>
    <Required(ErrorMessage:="Pack is required")>
    <UIHint("DDLPacks")>
    <RadListFilter(True, 0)>
    Public Property PackId() As Integer
        Get
            ' The column defaults to 0, so a fresh row reads 0 here and fails ValidateRecord until
            ' a pack is assigned.
            Return CInt(mDataRow.Item(CreditPack.DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As Integer)
            mDataRow.Item(CreditPack.DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the Pack for the current PackId and opens it only when the cached object's ID
    ''' differs. Example: with PackId 42 and the cache already holding 42, no query runs; change
    ''' PackId to 43 and the next read calls OpenRecord(43). A PackId of -1 resets the cache with
    ''' AddNew instead of querying. If OpenRecord fails, the cache is dropped and an
    ''' ApplicationException carries the open error.
    ''' </summary>
    Public ReadOnly Property Pack() As Pack
        Get
            If _pack Is Nothing Then
                _pack = New Pack(mSysArgs, mDbTransaction)
                _pack.AddNew()
            End If
            With _pack
                If CInt(.ID) <> Me.PackId Then
                    If Me.PackId = -1 Then
                        .AddNew()
                    Else
                        Dim objectResult As IMethodResult = .OpenRecord(Me.PackId)
                        If objectResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _pack = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objectResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _pack
        End Get
    End Property

    <DisplayName("Pallet")>
    <RadPropertyKey(TABLE_NAME, "PalletId")>
    <Required(ErrorMessage:="Pallet is required")>
    <UIHint("DDLPallets")>
    <RadListFilter(True, 0)>
    Public Property PalletId() As Integer
        Get
            Return CInt(mDataRow.Item("PalletId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow.Item("PalletId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern as Pack. The PalletId column defaults to -1, so a new credit pack's Pallet
    ''' is an unsaved AddNew pallet rather than a database lookup.
    ''' </summary>
    Public ReadOnly Property Pallet() As Pallet
        Get
            If _pallet Is Nothing Then
                _pallet = New Pallet(mSysArgs, mDbTransaction)
                _pallet.AddNew()
            End If
            With _pallet
                If CInt(.ID) <> Me.PalletId Then
                    If Me.PalletId = -1 Then
                        .AddNew()
                    Else
                        Dim objectResult As IMethodResult = .OpenRecord(Me.PalletId)
                        If objectResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _pallet = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objectResult.ErrorMessage)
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
            Return CDate(mDataRow.Item("DeletedDate"))
        End Get
        Set(ByVal Value As DateTime)
            ' Date.MinValue is normalised to Constants.EmptyDateValue, and RecordIsDeleted follows
            ' the stored value: setting Date.MinValue or EmptyDateValue marks the record live, and
            ' any other date marks it deleted.
            If Value = Date.MinValue Then
                Value = Constants.EmptyDateValue
            End If
            MyBase.RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow.Item("DeletedDate") = Value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' CreatedDateTime is read-only here. AddNew stamps it with the local Date.Now, but the
            ' INSERT does not send this column, so a record read back holds whatever the database
            ' stored. A DBNull value reads as Date.MinValue.
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                Return Date.MinValue
            End If
            Return CDate(mDataRow.Item("CreatedDateTime"))
        End Get
    End Property

    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull reads as Nothing. On update this value is sent as the InputOutput
            ' @ConcurTimeStamp parameter, so it must be the one last read or saved for the UPDATE
            ' to match a row.
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
                Return Nothing
            End If
            Return CType(mDataRow.Item("ConcurTimeStamp"), Byte())
        End Get
        Set(ByVal Value As Byte())
            mDataRow.Item("ConcurTimeStamp") = Value
        End Set
    End Property

    <DisplayName("Credit Note Line")>
    <RadPropertyKey(TABLE_NAME, "CreditNoteLineId")>
    <Required(ErrorMessage:="Credit Note Line is required")>
    <UIHint("DDLCreditNoteLines")>
    <RadListFilter(True, 0)>
    Public Property CreditNoteLineId() As Integer
        Get
            Return CInt(mDataRow.Item("CreditNoteLineId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow.Item("CreditNoteLineId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern as Pack. CreditNoteLineId defaults to -1, so a new record's CreditNoteLine
    ''' starts as an unsaved AddNew object.
    ''' </summary>
    Public ReadOnly Property CreditNoteLine() As CreditNoteLine
        Get
            If _creditNoteLine Is Nothing Then
                _creditNoteLine = New CreditNoteLine(mSysArgs, mDbTransaction)
                _creditNoteLine.AddNew()
            End If
            With _creditNoteLine
                If CInt(.ID) <> Me.CreditNoteLineId Then
                    If Me.CreditNoteLineId = -1 Then
                        .AddNew()
                    Else
                        Dim objectResult As IMethodResult = .OpenRecord(Me.CreditNoteLineId)
                        If objectResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _creditNoteLine = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objectResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _creditNoteLine
        End Get
    End Property


#Region "Public Methods"


    ''' <summary>
    ''' Replaces mDataRow with a fresh row, discarding any previous record and pending edits on this
    ''' object. OldId 0 and mbIsNew make the next SaveRecord an INSERT, and the empty-date
    ''' DeletedDate makes the record start live.
    ''' </summary>
    Public Overrides Sub AddNew()
        ' Create a new row in the table
        mbIsNew = True
        MyBase.OldId = 0
        MyBase.RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow.Item("CreatedDateTime") = Date.Now
        mDataRow.Item("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field of the current row but zeroes the id and marks the object new, so the next
    ''' SaveRecord inserts a copy. The copied ConcurTimeStamp is not sent on insert because that
    ''' parameter is output-only there.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        MyBase.OldId = 0
        mDataRow("CreditPackId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Checks by primary key. DBNull returns False without a query, while a value that CInt cannot
    ''' convert throws InvalidCastException.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If
        Dim args As New FilterArguments
        With args
            ' The parameters are cleared before Id is set because the FilterArguments constructor
            ' adds a default DeletedDate parameter.
            .ClearFilterParameters()
            .Id = CInt(value)

        End With
        Return Me.RecordExists(args)

    End Function

    ''' <summary>
    ''' A throwaway CreditPack supplies a new row from its own mDataTable, carrying the column
    ''' defaults from mDataTableInit. The base overload applies those defaults to dataRow for each
    ''' column in FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim blankCreditPack As New CreditPack(mSysArgs, mDbTransaction)
        Dim blankDataRow As DataRow = blankCreditPack.mDataTable.NewRow
        InitDataRow(dataRow, blankDataRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Both 0 and Nothing are rejected here without a query, because CInt(Nothing) is 0; any other
    ''' value opens by primary key through OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.NotSuccessful, "Unable to open record where Id has not been specified.")
        End If
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id = CInt(value)

        End With
        Return Me.OpenRecordByFilterArguments(args)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' Saves the current row. Outside the provider client types the steps run in this order:
    ''' validate the fields, check the timestamp against the database, skip the write when nothing
    ''' changed, run the INSERT or UPDATE, copy back the id and timestamp, audit, accept changes,
    ''' broadcast, then set OldId and clear mbIsNew. The zalbeRexAction chosen from mbIsNew is used
    ''' for both the audit and the broadcast.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim objectResult As IMethodResult = New MethodResult
        Dim UpdateSource As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            UpdateSource = IObjectEvents.zalbeRexAction.NewRecord
        Else
            UpdateSource = IObjectEvents.zalbeRexAction.UpdateRecord
        End If

        ' For the business-logic (MTS) and data-logic client types, the whole save goes to
        ' DalvaVanProvider. The validation, SQL, audit and state changes below run only for other
        ' client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Bussiness_Logic_MTS, ISystemArguments.ClientTypeIndex.Data_Logic
                Dim responseMTS As New MethodResult()

                Dim localObj As IDataObject = Me
                ' On the provider path this method does not update mbIsNew or OldId and does not
                ' call AcceptChanges; only the broadcast and the result status are handled here.
                If mSysArgs.DalvaVanProvider.SaveRecordData(localObj, responseMTS.ErrorMessage) Then
                    'Performs Broadcast
                    If broadCastEvents Then Broadcast(UpdateSource, Me.ID)
                    responseMTS.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    responseMTS.Result = IMethodResult.MethodResultStatus.InternalError
                End If
                Return responseMTS

            Case Else
                ' ReOpenRequired is reset at the start and set only when the write hits a
                ' conflict, so after any other outcome it reads False.
                Me.ReOpenRequired = False

                Dim errors As List(Of IValidateRecordResult)
                errors = Me.ValidateRecord()
                ' Timestamp errors are added to the field errors, so a stale record with a missing
                ' Pack returns both messages in one MethodResult.
                Me.ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' An unchanged record returns Successful without SQL, audit or broadcast, and
                ' mbIsNew and OldId stay as they were.
                If Not Me.HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If
                Try
                    Dim sqlSaveCommand As DbCommand

                    sqlSaveCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' A zero count means the UPDATE matched no row because the id or
                    ' ConcurTimeStamp no longer matches the database. The caller then gets
                    ' Conflict and ReOpenRequired tells it to reload the record before trying
                    ' again.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sqlSaveCommand) = 0 Then
                        ' Update unsuccessful - return an error
                        Me.ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.Conflict)

                    Else
                        ' ID may be identity field -  hence it may have changed on insert
                        If mbIsNew Then mDataRow.Item("CreditPackId") = CInt(mDb.GetParameterValue(sqlSaveCommand, "ReturnId"))
                        ' Update the Time Stamp. If an update occured.
                        If "ConcurTimeStamp".Length > 0 Then mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(sqlSaveCommand, "ConcurTimeStamp")

                    End If

                    ' The audit runs before AcceptChanges, while mDataRow still holds its pending
                    ' changes. The id and timestamp copied back just above are already in the row
                    ' by then, and the timestamp is copied after every successful write because
                    ' the tested literal is non-empty.
                    Me.SaveRecordAudit(UpdateSource)
                    mDataRow.AcceptChanges()

                    'Performs Broadcast
                    If broadCastEvents Then Broadcast(UpdateSource, Me.ID)
                    ' OldId follows the saved id so that the next UPDATE's @WhereId and
                    ' IsTimeStampCurrent target this row; on an insert, that id came from the
                    ' ReturnId output parameter.
                    MyBase.OldId = ID
                    mbIsNew = False
                    objectResult.Result = IMethodResult.MethodResultStatus.Successful

                Catch E As Exception
                    ' Exceptions raised during the write, audit or broadcast are returned inside
                    ' the MethodResult rather than thrown.
                    objectResult = New MethodResult("Error Saving Credit Pack", E)
                End Try
                Return objectResult

        End Select
    End Function

    ''' <summary>
    ''' Synchronises the credit packs of one credit note line with a checked list: parentId is the
    ''' CreditNoteLineId and each checked or unchecked value is a PackId. Example: parentId 3,
    ''' checked {5, 6} and unchecked {7} insert rows (5, 3) and (6, 3) if they are missing and
    ''' delete (7, 3) if it exists. The first failing save or delete is returned, and the remaining
    ''' values are not processed.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject,
                                                  ByVal parentObjectTypeName As String,
                                                  ByVal parentId As Object,
                                                  ByVal checkedValues() As Object,
                                                  ByVal unCheckedValues() As Object,
                                                  ByVal optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Data_Logic, ISystemArguments.ClientTypeIndex.Bussiness_Logic_MTS
                Dim response As New MethodResult()

                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, response.ErrorMessage) Then
                    response.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    response.Result = IMethodResult.MethodResultStatus.InternalError
                End If
                Return response

            Case Else
                Dim pid As Integer = CInt(parentId)
                Dim args As New FilterArguments
                With args
                    Dim val As Integer
                    For i As Integer = 0 To checkedValues.Length - 1
                        val = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        .PackId = val
                        .CreditNoteLineId = pid
                        If Not Me.RecordExists(args) Then
                            ' AddNew reuses this object's own row, so after the loop Me holds the
                            ' last inserted pair. PalletId keeps its -1 default, which passes
                            ' ValidateRecord's zero check, and each save passes False, so no
                            ' broadcast fires per row.
                            Me.AddNew()
                            Me.PackId = val
                            Me.CreditNoteLineId = pid
                            Dim result As IMethodResult = Me.SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return result
                            End If
                        End If

                    Next

                    For i As Integer = 0 To unCheckedValues.Length - 1
                        val = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .PackId = val
                        .CreditNoteLineId = pid
                        If Me.RecordExists(args) Then
                            ' EnforceDelete is set on this object and is not reset afterwards, so
                            ' later delete calls on the same instance also run with it on.
                            EnforceDelete = True
                            Dim result As IMethodResult = Me.DeleteRecordsByFilterArguments(args, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return result
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        End Select
    End Function

    Public Overloads Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property


    ''' <summary>
    ''' The SQL shape is chosen by mbIsNew while the parameter directions follow bIsInsert;
    ''' SaveRecord passes mbIsNew for both, so they agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim sqlSaveCommand As DbCommand
        If mbIsNew Then
            sqlSaveCommand = CreateInsertDbCommand(myDb)
        Else
            sqlSaveCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, sqlSaveCommand, bIsInsert)
        Return sqlSaveCommand
    End Function

    Protected Overloads Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

        Dim strSql As New System.Text.StringBuilder

        strSql.Append("INSERT INTO [dbo].[CreditPack](")
        strSql.Append(CreditPack.DISPLAY_FIELDNAME)
        strSql.Append(", PalletId")
        strSql.Append(", DeletedDate")
        strSql.Append(", CreditNoteLineId")
        strSql.Append(") VALUES(")
        strSql.Append(" @PackId")
        strSql.Append(", @PalletId")
        strSql.Append(", @DeletedDate")
        strSql.Append(", @CreditNoteLineId")
        strSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CreditPack] WHERE CreditPackId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(strSql.ToString)
    End Function

    Protected Overloads Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        Dim strSql As New System.Text.StringBuilder

        strSql.Append("UPDATE [dbo].[CreditPack] SET ")
        strSql.Append(Me.SaveRecordUpdateSQLGet)
        strSql.Append(" WHERE CreditPackId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        strSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CreditPack] WHERE CreditPackId=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(strSql.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return myDbCommand
    End Function

    Protected Overloads Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, CreditPack.DISPLAY_FIELDNAME, DbType.Int32, Me.PackId)
        myDb.AddInParameter(myDbCommand, "PalletId", DbType.Int32, Me.PalletId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "CreditNoteLineId", DbType.Int32, Me.CreditNoteLineId)
        Dim tsParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            tsParam.Direction = ParameterDirection.Output
        Else
            tsParam.Direction = ParameterDirection.InputOutput
            tsParam.Value = Me.ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Only zero counts as missing. With the defaults from mDataTableInit, a record after AddNew
    ''' with no fields set gets a single error, for Pack, because PalletId and CreditNoteLineId
    ''' start at -1.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim errors As New System.Collections.Generic.List(Of IValidateRecordResult)
        If Me.PackId = 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Pack must be specified."))
        End If
        If Me.PalletId = 0 Then
            errors.Add(New ValidateRecordResult("PalletId", "Pallet must be specified."))
        End If
        If Me.CreditNoteLineId = 0 Then
            errors.Add(New ValidateRecordResult("CreditNoteLineId", "Credit Note Line must be specified."))
        End If
        Return errors
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Perform any validation that us based upon existing data
        ' not within the record itself.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Compares the database timestamp for OldId with the one held in the row, through the base
    ''' overload that takes filter arguments. SaveRecord reaches this through
    ''' ValidateRecordUsingDatabase before it writes.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' Returns true if the ConcurTimeStamp in the database
        ' matches the ConcurTimeStamp in the record.
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id = CInt(Me.OldId)
            .ConcurTimeStamp = Me.ConcurTimeStamp
            Return IsTimeStampCurrent(args)
        End With
    End Function



#End Region

#Region "Public Delete Record Methods"

    ''' <summary>
    ''' Deletes one credit pack by id. Outside the provider client types the steps are: open the
    ''' record, DeleteRecordOK, DeleteChildren, run the delete command, set RecordIsDeleted, audit
    ''' and broadcast; a failing step returns its result and skips the rest. Only a boxed Integer
    ''' zero is caught by the first check, and other zero types are rejected by OpenRecord.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object,
                                           ByVal broadCastEvents As Boolean,
                                           ByVal ignoreWarnings As Boolean) As IMethodResult

        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.NotSuccessful, "Unable to delete " & Me.ClassNameAsWords & " & record where CreditPackId has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Data_Logic, ISystemArguments.ClientTypeIndex.Bussiness_Logic_MTS
                Dim response As New MethodResult()

                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, response.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                    response.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    response.Result = IMethodResult.MethodResultStatus.InternalError
                End If
                Return response

            Case Else
                Try
                    Dim objectResult As IMethodResult
                    objectResult = OpenRecord(value)

                    ' A record whose DeletedDate is earlier than the server date returns
                    ' Successful at once, with no delete command, audit or broadcast, unless
                    ' EnforceDelete is set.
                    If objectResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If

                    If objectResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return objectResult
                    End If

                    objectResult = DeleteRecordOK(value, True)
                    If objectResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return objectResult
                    End If

                    objectResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If objectResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return objectResult
                    End If

                    Dim args As New FilterArguments
                    With args
                        .ClearFilterParameters()
                        .Id = CInt(value)

                        Using sqlCmd As DbCommand = CreateDeleteDbCommand(args)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCmd)
                        End Using
                    End With
                    MyBase.RecordIsDeleted = True
                    Me.DeleteRecordAudit()

                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Catch E As Exception
                    ' A SqlException with this Number gets its message rebuilt by
                    ' CreateForeignKeyConstraintErrorMessage. Every other failure gets the generic
                    ' text with the raw message.
                    If TypeOf E Is SqlClient.SqlException Then
                        If CType(E, SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(E.Message), E)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Credit Pack' Record: " & E.Message, E)
                End Try

        End Select
    End Function

    ''' <summary>
    ''' Outside the provider client types no checks run. With ignoreWarnings the call returns
    ''' Successful at once; otherwise a message already on objectResult decides the result, and with
    ''' no message it becomes Successful.
    ''' </summary>
    Public Overloads Overrides Function DeleteRecordOK(ByVal value As Object,
                                                       ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim objectResult As New MethodResult(IMethodResult.MethodResultStatus.NotSuccessful)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Data_Logic, ISystemArguments.ClientTypeIndex.Bussiness_Logic_MTS
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, objectResult.ErrorMessage, objectResult.WarningMessage, ignoreWarnings) Then
                    objectResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    objectResult.Result = IMethodResult.MethodResultStatus.NotSuccessful
                End If
                Return objectResult

            Case Else
                Dim clsName As String = ClassNameAsWords
                If Len(objectResult.ErrorMessage) > 0 Then Return objectResult
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                If Len(objectResult.WarningMessage) > 0 Then Return objectResult
                objectResult.Result = IMethodResult.MethodResultStatus.Successful
                Return objectResult
        End Select
    End Function

    ''' <summary>
    ''' Hands the ids to the base overload with a new CreditPack built from mSysArgs alone, without
    ''' this object's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object,
                                                 ByVal broadCastEvents As Boolean,
                                                 ByVal ignoreWarnings As Boolean,
                                                 ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New CreditPack(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The arguments hold only the default DeletedDate parameter added by the FilterArguments
    ''' constructor, and no events are broadcast.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim args As New FilterArguments
        Return DeleteRecordsByFilterArguments(args, False, False)
    End Function

#End Region

#Region " Private Delete Methods"

    ''' <summary>
    ''' CreditPack has no child rows to remove, so this reports success unconditionally.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Credit Pack", ex)
        End Try
    End Function

#End Region

#Region "Use in Template"

    ''' <summary>
    ''' When EnforceDelete is set, the arguments are cleared right after construction, which drops
    ''' the constructor's default DeletedDate parameter so that the caller's key filter alone
    ''' selects rows; otherwise that default stays.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim args As New FilterArguments()
        If EnforceDelete Then args.ClearFilterParameters()
        Return args
    End Function

    Public Function DeleteRecordsByPackId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.PackId = value
        Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPalletId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.PalletId = value
        Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByCreditNoteLineId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.CreditNoteLineId = value
        Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Reopens the record in a separate instance, clears DeletedDate (which also clears
    ''' RecordIsDeleted) and saves it, throwing ApplicationException if the open or the save fails.
    ''' The date passed on is one minute before the old deleted date, so a DeletedDate of 10:30
    ''' gives 10:29; ReActivateChildRecords does nothing for this class.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        Dim objCreditPack As New CreditPack(mSysArgs, mDbTransaction)
        Dim openMethodResult As IMethodResult = objCreditPack.OpenRecord(value)
        If openMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(openMethodResult.ErrorMessage)
        End If
        Dim originalDeletedDate As Date = objCreditPack.DeletedDate.AddMinutes(-1)
        objCreditPack.DeletedDate = Constants.EmptyDateValue
        Dim saveMethodResult As IMethodResult = objCreditPack.SaveRecord()
        If saveMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(saveMethodResult.ErrorMessage)
        End If
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

#End Region

#Region "Fetch"

    ''' <summary>
    ''' Fetches through the private overload with fresh arguments, so the default DeletedDate
    ''' parameter applies.
    ''' </summary>
    Public Function CreditPacks() As IQueryable(Of CreditPack)
        ' Return a list of CreditPacks
        Dim args As New FilterArguments
        CreditPacks = Me.CreditPacks(args)
    End Function

    ''' <summary>
    ''' Each row becomes its own CreditPack through OpenRecordByDataRow on this object's
    ''' transaction. The result is an in-memory array wrapped as IQueryable, so further LINQ runs
    ''' over the loaded objects, not in SQL.
    ''' </summary>
    Private Function CreditPacks(ByVal filterArgs As IFilterArguments) As IQueryable(Of CreditPack)
        ' Return a list of CreditPacks
        Dim CreditPacksList As New List(Of CreditPack)
        Dim creditPackDataTable As DataTable
        Dim fetchSql As String = "SELECT  CreditPackId, PackId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, CreditNoteLineId FROM [dbo].[CreditPack]"
        Dim orderBySql As String = String.Empty

        Using sqlComm As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, fetchSql, orderBySql)
            creditPackDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlComm)
        End Using
        Dim creditPackItem As CreditPack
        For Each creditPackRow As DataRow In creditPackDataTable.Rows
            creditPackItem = New CreditPack(mSysArgs, mDbTransaction)
            creditPackItem.OpenRecordByDataRow(creditPackRow)
            CreditPacksList.Add(creditPackItem)
        Next
        Return CreditPacksList.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Dim filterArgs As IFilterArguments = New FilterArguments
        Return Me.ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' The provider client types get the table from DalvaVanProvider. Other client types run
    ''' LIST_SQL with the WHERE built from filterArgs, which returns CreditPackId and PackId (as
    ''' [Pack]) ordered by PackId.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim dt As DataTable
        Dim strFetchSql, strOrderBySql, strGroupBySql As String
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Data_Logic, ISystemArguments.ClientTypeIndex.Bussiness_Logic_MTS
                dt = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' Nothing compares equal to "", so a missing OptionalStringArgument selects the default
                ' list; any other value throws.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        strFetchSql = LIST_SQL
                        strOrderBySql = LIST_SQL_ORDER_BY
                        strGroupBySql = ""
                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")

                End Select
                Dim strOtherClauses As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using sqlCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, strFetchSql, strOtherClauses, strOrderBySql, strGroupBySql)
                    dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCmd)
                End Using
        End Select

        Return dt

    End Function

    Private Const LIST_SQL As String = "SELECT CreditPackId, PackId As [Pack] FROM [dbo].[CreditPack]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackId"

    Public Overloads Overrides Function FetchListForComboControl() As DataTable
        Dim filterArgs As IFilterArguments = New FilterArguments
        Return Me.FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Returns only CreditPackId as [ID] for combo controls, unordered and filtered by the WHERE
    ''' built from filterArgs; any non-empty OptionalStringArgument throws.
    ''' </summary>
    Public Overloads Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim strFetchSql, strOrderBySql, strGroupBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strGroupBySql = ""
                strOrderBySql = ""
                strFetchSql = "SELECT  [dbo].[CreditPack].CreditPackId As [ID] FROM [dbo].[CreditPack]"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select
        Dim strOtherClauses As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchListForComboControl(filterArgs, strFetchSql, strOtherClauses, strOrderBySql, strGroupBySql)
    End Function

    ''' <summary>
    ''' keyFields starts empty, and GetMappedFieldNames supplies the fields that
    ''' IsRecordUniqueInDataTable compares.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim keyFields() As String = {}
        keyFields = Me.GetMappedFieldNames(keyFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, keyFields)
    End Function

#Region "FetchList"

    Public Overloads Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filterArgs is replaced with fresh arguments, so the default DeletedDate parameter
    ''' still applies. The inner joins to Pack and Pallet drop any credit pack whose PackId or
    ''' PalletId has no matching row, and the display columns come from those tables; both the
    ''' caller's orderBySql and the empty local one are passed on.
    ''' </summary>
    Public Overloads Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim strFetchSql, strOrderBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strFetchSql = "SELECT [dbo].[CreditPack].CreditPackId AS [ID], [dbo].[Pack].PackID, [dbo].[Pack].PackNumber AS [Pack], [dbo].[Pallet].PalletId, [dbo].[Pallet].FullPalletNumber AS [Pallet], [dbo].[CreditPack].DeletedDate AS [Deleted Date], [dbo].[CreditPack].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[CreditPack].CreditNoteLineId AS [Credit Note Line] FROM [dbo].[CreditPack]  INNER JOIN dbo.[Pack] ON [dbo].[CreditPack].[PackId] = dbo.[Pack].[PackID] INNER JOIN dbo.[Pallet] ON [dbo].[CreditPack].[PalletId] = dbo.[Pallet].[PalletId]"
                strOrderBySql = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        Dim strOtherClauses As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, strFetchSql, strOtherClauses, orderBySql, strOrderBySql)

    End Function

#End Region

#Region "FetchDataSet"

    ''' <summary>
    ''' Outside the provider client types no fetch names are supported, so every call throws a
    ''' SystemException naming the fetch and the class.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Data_Logic, ISystemArguments.ClientTypeIndex.Bussiness_Logic_MTS
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Outside the provider client types no method names are supported: errmsg is filled in and
    ''' False is returned, and nothing is thrown.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Data_Logic, ISystemArguments.ClientTypeIndex.Bussiness_Logic_MTS
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Same as the string overload: the provider client types forward the DataSet, and the others
    ''' set errMsg and return False for every name.
    ''' </summary>
    Public Overloads Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Data_Logic, ISystemArguments.ClientTypeIndex.Bussiness_Logic_MTS
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

#End Region

    ''' <summary>
    ''' Passes Nothing as the filter arguments, so unlike CreditPacks() no FilterArguments object,
    ''' and no default DeletedDate parameter, is created here.
    ''' </summary>
    Public Function ListAsCreditPacks() As List(Of CreditPack)
        ' Return a list of CreditPacks
        Return ListAsCreditPacks(Nothing)
    End Function

    ''' <summary>
    ''' Runs the same query and per-row loading as the private CreditPacks, but returns a List and
    ''' passes on whatever filterArgs it gets, including Nothing.
    ''' </summary>
    Private Function ListAsCreditPacks(ByVal filterArgs As IFilterArguments) As List(Of CreditPack)
        ' Return a list of CreditPacks
        ' Does not use a mapping layer!
        Dim listOfCreditPacks As New List(Of CreditPack)
        Dim dt As DataTable
        Dim strFetchSql, strOrderBySql As String
        strFetchSql = "SELECT  CreditPackId, PackId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, CreditNoteLineId FROM [dbo].[CreditPack]"
        strOrderBySql = String.Empty
        Using sqlComm As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, strFetchSql, strOrderBySql)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlComm)
        End Using
        Dim obj As CreditPack
        For Each row As DataRow In dt.Rows
            obj = New CreditPack(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            listOfCreditPacks.Add(obj)
        Next
        Return listOfCreditPacks
    End Function


    ''' <summary>
    ''' The By-key helpers below all follow one pattern: a DeletedDate filter with the "&gt;="
    ''' operator plus an equality on the key, passed to CreditPacks, ListAsDataTable,
    ''' ListAsCreditPacks, FetchListForComboControl or RecordCount. Example:
    ''' ListAsDataTableByPalletId(12, cutoff) lists rows with PalletId = 12 and DeletedDate at or
    ''' after cutoff.
    ''' </summary>
    Public Function CreditPacksByPackId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of CreditPack)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackId = value
        CreditPacksByPackId = Me.CreditPacks(args)
    End Function

    Public Function ListAsDataTableByPackId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackId = value
        ListAsDataTableByPackId = Me.ListAsDataTable(args)
    End Function

    Public Function ListAsCreditPacksByPackId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of CreditPack)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackId = value
        ListAsCreditPacksByPackId = Me.ListAsCreditPacks(args)
    End Function

    Public Function FetchListForComboControlByPackId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackId = value
        FetchListForComboControlByPackId = Me.FetchListForComboControl(args)
    End Function


    Public Function CreditPacksByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of CreditPack)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PalletId = value
        CreditPacksByPalletId = Me.CreditPacks(args)
    End Function

    Public Function ListAsDataTableByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PalletId = value
        ListAsDataTableByPalletId = Me.ListAsDataTable(args)
    End Function

    Public Function ListAsCreditPacksByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of CreditPack)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PalletId = value
        ListAsCreditPacksByPalletId = Me.ListAsCreditPacks(args)
    End Function

    Public Function FetchListForComboControlByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PalletId = value
        FetchListForComboControlByPalletId = Me.FetchListForComboControl(args)
    End Function


    ''' <summary>
    ''' The ByDeletedDate helpers filter on the date alone and use value as the "&gt;=" lower bound.
    ''' </summary>
    Public Function CreditPacksByDeletedDate(ByVal value As Date) As IQueryable(Of CreditPack)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        CreditPacksByDeletedDate = Me.CreditPacks(args)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        ListAsDataTableByDeletedDate = Me.ListAsDataTable(args)
    End Function

    Public Function ListAsCreditPacksByDeletedDate(ByVal value As Date) As List(Of CreditPack)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        ListAsCreditPacksByDeletedDate = Me.ListAsCreditPacks(args)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        FetchListForComboControlByDeletedDate = Me.FetchListForComboControl(args)
    End Function

    Public Function CreditPacksByCreditNoteLineId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of CreditPack)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.CreditNoteLineId = value
        CreditPacksByCreditNoteLineId = Me.CreditPacks(args)
    End Function

    Public Function ListAsDataTableByCreditNoteLineId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.CreditNoteLineId = value
        ListAsDataTableByCreditNoteLineId = Me.ListAsDataTable(args)
    End Function

    Public Function ListAsCreditPacksByCreditNoteLineId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of CreditPack)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.CreditNoteLineId = value
        ListAsCreditPacksByCreditNoteLineId = Me.ListAsCreditPacks(args)
    End Function

    Public Function FetchListForComboControlByCreditNoteLineId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.CreditNoteLineId = value
        FetchListForComboControlByCreditNoteLineId = Me.FetchListForComboControl(args)
    End Function

#End Region

#Region "Record Count"

    ''' <summary>
    ''' Counts through the base RecordCount with the same filter the ByPackId fetch helpers build,
    ''' so a count and its list agree for the same arguments.
    ''' </summary>
    Public Function RecordCountByPackId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackId = value
        RecordCountByPackId = Me.RecordCount(args)
    End Function

    Public Function RecordCountByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PalletId = value
        RecordCountByPalletId = Me.RecordCount(args)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        RecordCountByDeletedDate = Me.RecordCount(args)
    End Function

    Public Function RecordCountByCreditNoteLineId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.CreditNoteLineId = value
        RecordCountByCreditNoteLineId = Me.RecordCount(args)
    End Function

#End Region

#Region "Constructors"

    ''' <summary>
    ''' The constructors differ only in what they pass to the base: system arguments, a transaction,
    ''' both or neither. Lazy related objects and fetched items reuse the mSysArgs and
    ''' mDbTransaction held on this instance.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' After the base setup, sets the words used in messages such as DeleteRecord's and in the lazy
    ''' properties' exceptions, and turns on UsesDeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Uses the same column list and order as FieldNames.OpenRecordSelect and the fetch queries;
    ''' keep all of them in step with mDataTableInit when columns change.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  CreditPackId, PackId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, CreditNoteLineId FROM [dbo].[CreditPack]"
    End Function

    ''' <summary>
    ''' The setter rebuilds the object state from a dictionary. It creates a row if none exists,
    ''' copies the values in, takes OldId from the id, treats id 0 as a new record and derives
    ''' RecordIsDeleted from DeletedDate, so that a following SaveRecord inserts or updates as
    ''' appropriate.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                Me.NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            MyBase.OldId = ID
            mbIsNew = CInt(mDataRow("CreditPackId")) = 0
            MyBase.RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region " Table Initialisation "

    ''' <summary>
    ''' Other members depend on these column defaults: id 0 means new, and PackId 0 fails
    ''' validation. PalletId and CreditNoteLineId at -1 make the lazy properties call AddNew instead
    ''' of opening a record. CreatedDateTime has no default, so it stays DBNull until AddNew sets
    ''' it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        ' Create the DataTable 
        mDataTable = New System.Data.DataTable
        With mDataTable
            Dim col As DataColumn


            col = New System.Data.DataColumn("CreditPackId", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New System.Data.DataColumn(CreditPack.DISPLAY_FIELDNAME, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New System.Data.DataColumn("PalletId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New System.Data.DataColumn("DeletedDate", GetType(DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)
            col = New System.Data.DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(col)
            col = New System.Data.DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
            col = New System.Data.DataColumn("CreditNoteLineId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)


        End With
    End Sub

#End Region

#Region "Filter Arguments"

    ''' <summary>
    ''' Each property writes one filter on a CreditPack column through SetFilter with an optional
    ''' operator such as "&gt;=". Its getter returns a fallback (0, Date.MinValue or Nothing) when
    ''' no filter is set on that column. Example: args.PalletId("&gt;=") = 5 filters on PalletId
    ''' &gt;= 5.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "CreditPackId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "CreditPackId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, CreditPack.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CreditPack.TABLE_NAME, CreditPack.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(CreditPack.TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on DeletedDate through the base SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(CreditPack.TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property CreditNoteLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "CreditNoteLineId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "CreditNoteLineId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new instance starts with a default DeletedDate parameter, which is why callers
        ''' that filter by id or by an enforced delete clear the parameters first.
        ''' </summary>
        Public Sub New()
            Me.AddDefaultDeletedDateParameter(CreditPack.TABLE_NAME, "DeletedDate")
        End Sub

    End Class

#End Region

#Region "Field Names"

    ''' <summary>
    ''' Holds the column-name constants for the table. ToArray lists the columns in the same order
    ''' as mDataTableInit and the SELECT lists; BulkUpdate checks keys against it, and InitDataRow
    ''' and GetFieldNames both use it.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "CreditPackId"
        Public Const CreditPackId As String = "CreditPackId"
        Public Const PackId As String = "PackId"
        Public Const PalletId As String = "PalletId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const CreditNoteLineId As String = "CreditNoteLineId"
        Public Const OpenRecordSelect As String = "SELECT  CreditPackId, PackId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, CreditNoteLineId FROM [dbo].[CreditPack]"
        Public Shared Function ToArray() As String()
            Return New String() {"CreditPackId", "PackId", PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, CreditNoteLineId}
        End Function
    End Class

#End Region

End Class
