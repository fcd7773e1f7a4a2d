' Maps rows of the [dbo].[DebitPack] table, each linking a pack, a pallet and a debit note line,
' to a business object that keeps all of its field values in one DataRow (mDataRow). The table's
' schema is built by mDataTableInit. Typed properties read and write that row, and the Pack,
' Pallet and DebitNoteLine properties open the related objects from the stored ids on demand.
' Saving validates the row and checks its timestamp, then runs an INSERT, or an UPDATE guarded by
' ConcurTimeStamp, and copies the new id and timestamp back into the row. Deletes, list fetches
' and counts build their conditions with the nested FilterArguments class. For WebBrowser and
' WebServer clients, saving, deleting and several fetches go to mSysArgs.DalvaVanProvider instead
' of the database.
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations


''' <summary>
''' Besides overriding the BaseBusinessClass hooks, the class meets the bulk-transaction contract
''' through LookupField, BroadcastClass, LookupFields, GetDataTableForBulkInsert and BulkUpdate.
''' </summary>
<DataContract()>
Public Class DebitPack
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass

    ''' <summary>
    ''' The same "PackId" text serves as the row column name, the DisplayMember, the FindMember, the
    ''' filter field and the insert parameter name, so changing it affects all of these at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PackId"

    Public Const ClassNameToText As String = "Debit Pack"
    Public Const TABLE_NAME As String = "[dbo].[DebitPack]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this message under the ConcurTimeStamp key when
    ''' IsTimeStampCurrent reports the stored timestamp as stale.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."


    ''' <summary>
    ''' Base class code that needs a filter gets the nested DebitPack.FilterArguments, so the
    ''' default DeletedDate parameter added by its constructor applies there too.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function


    ' Return the field name for the property.
    ' This can be used where SQL field name and Business Class Property name may differ
    Public Shared Overloads Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        ' Translates a property name into its column name for filter expressions. For example, a
        ' MemberInfo named "ID" maps to "DebitPackId", and "PackId" maps to itself.
        Select Case m.Name
            Case "ID" : Return "DebitPackId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "PalletId" : Return "PalletId"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case "DebitNoteLineId" : Return "DebitNoteLineId"
            ' Every name not listed here fails, including the navigation properties Pack, Pallet
            ' and DebitNoteLine, so a filter on them throws NotSupportedException with the
            ' property name in the message.
            Case Else : Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides Property OldId As Object
        Get
            Return MyBase.OldId
        End Get
        Set(value As Object)
            MyBase.OldId = value
        End Set
    End Property

    Public Property LookupField As String Implements IBulkTransactionClass.LookupField

    ''' <summary>
    ''' Returning False opts this class out of broadcasting during bulk transactions.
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

    Public Shadows Function GetPropertyValue(propertyName As String, defaultValue As Object) As Object
        Return MyBase.GetPropertyValue(propertyName, defaultValue)
    End Function

    ''' <summary>
    ''' Gives the bulk layer the columns it can use to look up existing rows: PackId paired with
    ''' DbType.String, and DebitNoteLineId paired with DbType.Int32.
    ''' </summary>
    Public Function LookupFields() As Dictionary(Of String, DbType) Implements IBulkTransactionClass.LookupFields
        Return New Dictionary(Of String, DbType) From {{DISPLAY_FIELDNAME, DbType.String}, {"DebitNoteLineId", DbType.Int32}}
    End Function

    Public Function GetDataTableForBulkInsert() As DataTable Implements IBulkTransactionClass.GetDataTableForBulkInsert
        ' Clones only the schema of a fresh row's table, with no data. Of the seven columns built
        ' in mDataTableInit, ConcurTimeStamp and CreatedDateTime are removed, which leaves five:
        ' DebitPackId, PackId, PalletId, DeletedDate and DebitNoteLineId.
        Dim Tab As DataTable = Me.CreateDataRow().Table.Clone
        Tab.Columns.Remove("ConcurTimeStamp")
        Tab.Columns.Remove("CreatedDateTime")
        Return Tab
    End Function

    ''' <summary>
    ''' Builds one UPDATE statement from a column-to-value map and applies it to every row matched
    ''' by args. Each value goes in as a numbered parameter rather than as SQL text. Any exception,
    ''' including the one for a disallowed key, comes back as a failed MethodResult instead of being
    ''' thrown.
    ''' </summary>
    Public Function BulkUpdate(updateParameters As Dictionary(Of String, Object), args As IFilterArguments) As IMethodResult Implements IBulkTransactionClass.BulkUpdate
        Try
            Dim updateSQL As String = String.Empty
            Dim fieldsToUpdate As New List(Of String)
            Dim updateValues As New List(Of Object)
            Dim allowedFields As String() = FieldNames.ToArray()
            For Each x As KeyValuePair(Of String, Object) In updateParameters
                ' Keys are checked against FieldNames.ToArray without regard to case, so
                ' "palletid" is accepted. A key that is not a column aborts the whole update
                ' before any SQL runs.
                If Not allowedFields.Contains(x.Key, StringComparer.OrdinalIgnoreCase) Then
                    Throw New ArgumentException("Field '" & x.Key & "' cannot be updated.")
                End If
                ' The parameter suffix is the value's position in the list. For example,
                ' {"PalletId": 12, "DeletedDate": Nothing} yields "[PalletId]=@BulkUpdateValue0"
                ' and "[DeletedDate]=@BulkUpdateValue1".
                fieldsToUpdate.Add(String.Format("[{0}]=@BulkUpdateValue{1}", x.Key, updateValues.Count))
                updateValues.Add(x.Value)
            Next
            updateSQL = String.Join(",", fieldsToUpdate)
            Dim sql As String = "UPDATE DebitPack  SET " & updateSQL
            ' The WHERE text comes from the filter conditions in args. A plain new FilterArguments
            ' therefore still carries its default DeletedDate condition.
            Dim WhereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(args)

            Dim OrderByClause As String = String.Empty
            Dim AdditionalTables As String = String.Empty

            ' The command is created inside the current mDbTransaction, so the update commits or
            ' rolls back with it.
            Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, args, sql, WhereClause, OrderByClause, AdditionalTables)
                For idx As Integer = 0 To updateValues.Count - 1
                    Dim p As DbParameter = cmd.CreateParameter()
                    p.ParameterName = "@BulkUpdateValue" & idx.ToString()
                    ' A Nothing value is sent as DBNull.Value, so mapping a key to Nothing writes
                    ' SQL NULL into that column.
                    p.Value = If(updateValues(idx), DBNull.Value)
                    cmd.Parameters.Add(p)
                Next
                Dim RowsAffected As Int32 = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)

            End Using

            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returning False keeps this class out of the generic UI screens that check this flag.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The text is just the PackId number. For example, PackId 42 gives "42", and ToString returns
    ''' the same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim rtnValue As New StringBuilder
            If rtnValue.Length > 0 Then rtnValue.Append(", ")
            rtnValue.Append(PackId.ToString)
            Return rtnValue.ToString
        End Get
    End Property


    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Both the primary key and the value member are the identity column DebitPackId, while display
    ''' and find use PackId.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "DebitPackId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "DebitPackId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ' This is the Table Name from the Database
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
#Region "Properties corresponding to fields in the underlying data record"

#Region " ID "
    ''' <summary>
    ''' A DBNull id reads as 0, which is the same value OpenRecord rejects and RecordData uses to
    ''' mark a record as new.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("DebitPackId")) Then
                Return 0
            Else
                Return mDataRow("DebitPackId")
            End If
        End Get

        Set(value As Object)
            ' Nothing and DBNull are both stored as DBNull.Value. Any other value is stored
            ' unchanged and is read back through the getter above.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("DebitPackId") = DBNull.Value
            Else
                mDataRow("DebitPackId") = value
            End If
        End Set
    End Property
#End Region


#Region " Pack "
    ''' <summary>
    ''' Gets/Sets the integer Pack property in the associated data record.
    ''' </summary>
    <DisplayName("Pack")>
    <RadPropertyKey("[dbo].[DebitPack]", "PackId")>
    <Required(ErrorMessage:="Pack is required")>
    <UIHint("DDLPacks")>
    <RadListFilter(True)>
    Public Property PackId As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get

        Set(value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the Pack object loaded by the Pack property. It is reused across reads and reloaded
    ''' only when its ID no longer equals PackId.
    ''' </summary>
    Private _pack As Pack

    ''' <summary>
    ''' On first read it creates a blank Pack in the same transaction. On each read it compares that
    ''' object's ID with PackId, then reopens it or blanks it when they differ, so the result
    ''' follows later changes to PackId.
    ''' </summary>
    Public ReadOnly Property Pack As Pack
        Get
            If _pack Is Nothing Then
                _pack = New Pack(mSysArgs, mDbTransaction)
                _pack.AddNew()
            End If

            With _pack
                If CInt(.ID) <> PackId Then
                    ' A PackId of -1 gives a blank new Pack instead of a database lookup.
                    If PackId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(PackId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before the throw, so the next read starts again
                            ' with a fresh object instead of reusing the one that failed to open.
                            _pack = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _pack
        End Get
    End Property
#End Region


#Region " PalletId "
    ''' <summary>
    ''' Gets/Sets the integer PalletId property in the associated data record.
    ''' </summary>
    <DisplayName("Pallet")>
    <RadPropertyKey("[dbo].[DebitPack]", "PalletId")>
    <Required(ErrorMessage:="Pallet is required")>
    <UIHint("DDLPallets")>
    <RadListFilter(True)>
    Public Property PalletId As Integer
        Get
            Return mDataRow("PalletId")
        End Get

        Set(value As Integer)
            mDataRow("PalletId") = value
        End Set
    End Property

    Private _pallet As Pallet

    ''' <summary>
    ''' Follows the same pattern as Pack, keyed on PalletId. Because the PalletId column defaults to
    ''' -1, reading Pallet on a freshly added record returns a blank Pallet and does not query the
    ''' database.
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
                        Dim mr As IMethodResult = .OpenRecord(PalletId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            _pallet = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _pallet
        End Get
    End Property
#End Region


#Region " DeletedDate "
    ''' <summary>
    ''' Gets/Sets the DateTime DeletedDate property in the associated data record.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[DebitPack]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get

        Set(value As DateTime)
            ' Date.MinValue is treated as "not deleted" and stored as Constants.EmptyDateValue, so
            ' either value leaves RecordIsDeleted False.
            If value = Date.MinValue Then
                value = Constants.EmptyDateValue
            End If
            ' Setting any other date marks the object as deleted. ReActivateRecord relies on this
            ' when it writes EmptyDateValue to undelete a record.
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property
#End Region


#Region " CreatedDateTime "
    ''' <summary>
    ''' Gets/Sets the DateTime CreatedDateTime property in the associated data record.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[DebitPack]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As DateTime
        Get
            ' CreatedDateTime has no column default, so a row that was never set reads back as
            ' Date.MinValue rather than throwing on DBNull.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Date.MinValue
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property
#End Region


#Region " ConcurTimeStamp "
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' A DBNull timestamp, as on a row that has not been saved, reads as Nothing.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get

        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property
#End Region


#Region " DebitNoteLineId "
    ''' <summary>
    ''' Gets/Sets the integer DebitNoteLineId property in the associated data record.
    ''' </summary>
    <DisplayName("Debit Note Line")>
    <RadPropertyKey("[dbo].[DebitPack]", "DebitNoteLineId")>
    <Required(ErrorMessage:="Debit Note Line is required")>
    <UIHint("DDLDebitNoteLines")>
    <RadListFilter(True)>
    Public Property DebitNoteLineId As Integer
        Get
            Return mDataRow("DebitNoteLineId")
        End Get

        Set(value As Integer)
            mDataRow("DebitNoteLineId") = value
        End Set
    End Property

    Private _debitNoteLine As DebitNoteLine

    ''' <summary>
    ''' Follows the same pattern as Pack, keyed on DebitNoteLineId. Its column defaults to 0, not
    ''' -1, so the -1 branch applies only when the caller sets that value explicitly.
    ''' </summary>
    Public ReadOnly Property DebitNoteLine As DebitNoteLine
        Get
            If _debitNoteLine Is Nothing Then
                _debitNoteLine = New DebitNoteLine(mSysArgs, mDbTransaction)
                _debitNoteLine.AddNew()
            End If

            With _debitNoteLine
                If CInt(.ID) <> DebitNoteLineId Then
                    If DebitNoteLineId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(DebitNoteLineId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            _debitNoteLine = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _debitNoteLine
        End Get
    End Property
#End Region

#End Region

    ''' <summary>
    ''' Starts a new record. mbIsNew makes the next save an INSERT, and OldId 0 means there is no
    ''' database row to match against.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        ' The new row takes the column defaults from mDataTableInit: PackId 0, PalletId -1,
        ' DebitNoteLineId 0, DeletedDate EmptyDateValue and ConcurTimeStamp Nothing.
        mDataRow = CreateDataRow()

        ' This local creation time is held in the row only. CreateInsertDbCommand does not list
        ' CreatedDateTime, so this value is not sent on insert.
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every loaded field value but resets the id and the new flag, so the next SaveRecord
    ''' inserts a copy instead of updating the original.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("DebitPackId") = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value returns False at once. Otherwise the value is converted with CInt, so a
    ''' non-numeric value throws here.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If
        Dim filterargs As New FilterArguments()
        With filterargs
            ' The filter is cleared before Id is set, so the Id condition applies on its own,
            ' without the constructor's default DeletedDate parameter.
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return Me.RecordExists(filterargs)
    End Function


    ''' <summary>
    ''' A fresh DebitPack supplies a template row carrying this table's column defaults. The base
    ''' overload then initialises the caller's row from it over the listed field names.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim row As DataRow = (New DebitPack(mSysArgs, mDbTransaction)).mDataTable.NewRow
        InitDataRow(dataRow, row, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function


    ''' <summary>
    ''' CInt(Nothing) is 0 in Visual Basic, so both a missing id and 0 fail here without a database
    ''' call. Any other id is opened through a filter on DebitPackId alone.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If (CInt(value)) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Else
            Dim filterargs As New FilterArguments()
            With filterargs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return Me.OpenRecordByFilterArguments(filterargs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' For web clients the provider does the save and reports any error through mr.ErrorMessage.
    ''' Otherwise it validates, checks the timestamp, skips the write when nothing changed, then
    ''' inserts or updates and refreshes the id, timestamp, audit record and broadcast.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim Result As New MethodResult
        Dim Action As IObjectEvents.zalbeRexAction
        If (mbIsNew) Then
            Action = IObjectEvents.zalbeRexAction.Create
        Else
            Action = IObjectEvents.zalbeRexAction.Change
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebBrowser, ISystemArguments.ClientTypeIndex.WebServer
                Dim mr As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(Action, Me.ID)
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.BusinessFailure
                End If
                Return mr
        End Select

        ' Cleared on every local save. It is set again only when the write matches no row, which
        ' tells the caller to reload before trying again.
        ReOpenRequired = False

        ' Field rules run first, then the stored-timestamp check appends to the same list, so a
        ' single result reports both kinds of error together.
        Dim lErrors As List(Of IValidateRecordResult) = Me.ValidateRecord()
        Me.ValidateRecordUsingDatabase(lErrors)

        If lErrors.Count > 0 Then
            Return New MethodResult(lErrors)
        ElseIf Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If


        Try
            ' mbIsNew both picks INSERT or UPDATE and sets the timestamp parameter direction, so
            ' the SQL and its parameters always agree.
            Using dbCmd As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
            Dim rowsaffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
            ' Zero rows means the UPDATE's WHERE matched nothing, because the row was deleted or
            ' its ConcurTimeStamp changed since it was loaded. DataRecordChanged is returned and
            ' the object is left unchanged.
            If rowsaffected = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.DataRecordChanged)
            End If
            If mbIsNew Then
                ' On insert, ReturnId comes from SCOPE_IDENTITY in the same batch, so the object
                ' learns its new DebitPackId without a second round trip.
                mDataRow("DebitPackId") = CInt(mDb.GetParameterValue(dbCmd, "ReturnId"))
            End If

            If "ConcurTimeStamp".Length > 0 Then
                ' Storing the server's new timestamp lets the next UPDATE's "ConcurTimeStamp =
                ' @ConcurTimeStamp" condition match this row again.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCmd, "ConcurTimeStamp")
            End If

            Me.SaveRecordAudit(Action)
            ' AcceptChanges marks the row Unchanged after the audit has been written, so later
            ' change checks start from the saved state.
            mDataRow.AcceptChanges()

            If broadCastEvents Then Me.Broadcast(Action, Me.ID)
            ' OldId must follow the saved id, because CreateUpdateDbCommand uses OldId as @WhereId
            ' on the next save.
            Me.OldId = Me.ID
            mbIsNew = False
            Result.Result = IMethodResult.MethodResultStatus.Success
            End Using
        Catch ex As Exception
            ' Any exception from the command, audit or broadcast replaces the result, so some
            ' steps may have run before the failure.
            Result = New MethodResult("Error Saving Debit Pack", ex)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' For web clients the provider handles the whole request. Locally, checked ids without a
    ''' matching row each trigger AddNew and a non-broadcasting SaveRecord, and unchecked ids that
    ''' exist are deleted with enforcement on. The first failed result is returned at once.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebBrowser, ISystemArguments.ClientTypeIndex.WebServer
                Dim mr As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mr.ErrorMessage) Then
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.BusinessFailure
                End If
                Return mr
        End Select


        ' The parent id is converted here, so it must be numeric. Id is then overwritten with each
        ' checked and unchecked value in the loops below.
        Dim Id As Integer = CInt(parentId)

        Dim filterArgs As New FilterArguments()
        With filterArgs
            For idx As Integer = 0 To checkedValues.Length - 1
                Id = CInt(checkedValues(idx))
                ' The same filter object is reused for each id, so clearing it first keeps the
                ' conditions from the previous id from building up.
                .ClearFilterParameters()
                .Id = Id
                If Not Me.RecordExists(filterArgs) Then
                    Me.AddNew()
                    Dim mr As IMethodResult = Me.SaveRecord(False)
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr
                End If
            Next

            For idx As Integer = 0 To unCheckedValues.Length - 1
                Id = CInt(unCheckedValues(idx))
                .ClearFilterParameters()
                .Id = Id
                If Me.RecordExists(filterArgs) Then
                    ' EnforceDelete is turned on and stays on for this instance after the call.
                    ' GetDeleteFilterArguments and DeleteRecord both read it.
                    Me.EnforceDelete = True
                    Dim mr As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr
                End If
            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function


#Region "Save Record."


    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property


    ' This Function handles whether to do an insert or an update
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function


    ''' <summary>
    ''' Inserts only PackId, PalletId, DeletedDate and DebitNoteLineId. The id and the timestamp
    ''' come from the server, and a second SELECT in the same batch returns both through output
    ''' parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim sb As StringBuilder = New StringBuilder
        ' This lists the Fields to be inserted
        sb.Append("INSERT INTO [dbo].[DebitPack](")
        sb.Append(DISPLAY_FIELDNAME)
        sb.Append(", PalletId")
        sb.Append(", DeletedDate")
        sb.Append(", DebitNoteLineId") : sb.Append(") VALUES(")
        ' This lists the Fields' values
        sb.Append(" @PackId")
        sb.Append(", @PalletId")
        sb.Append(", @DeletedDate")
        sb.Append(", @DebitNoteLineId") : sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DebitPack] WHERE DebitPackId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sb.ToString)

    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE needs both the old id and
    ''' the loaded timestamp to match, so a concurrent edit makes the UPDATE affect zero rows.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim sb As StringBuilder = New StringBuilder
        sb.Append("UPDATE [dbo].[DebitPack] SET ")
        ' This lists the Field SET values
        sb.Append(Me.SaveRecordUpdateSQLGet)
        sb.Append(" WHERE DebitPackId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp") : sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DebitPack] WHERE DebitPackId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString)

        ' @WhereId comes from OldId, not ID, so the UPDATE targets the row as it was loaded even
        ' if ID was changed in memory.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        ' Parameter names equal the column names, so they match the @PackId, @PalletId,
        ' @DeletedDate and @DebitNoteLineId placeholders in both the INSERT and UPDATE text.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, PackId)
        myDb.AddInParameter(myDbCommand, "PalletId", DbType.Int32, PalletId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "DebitNoteLineId", DbType.Int32, DebitNoteLineId)

        ' This field is used for old fashioned concurrency checks.
        Dim pTimeStamp As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' The cast above means the command must be a SqlCommand. On insert the timestamp is only
        ' read back. On update it also supplies the value for the WHERE comparison.
        If bIsInsert Then
            pTimeStamp.Direction = ParameterDirection.Output
        Else
            pTimeStamp.Direction = ParameterDirection.InputOutput
            pTimeStamp.Value = Me.ConcurTimeStamp
        End If

        ' ReturnId is an output on both paths. The UPDATE batch sets it to @WhereId, and
        ' SaveRecord reads it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#Region "Validate(Update) Record."

    ''' <summary>
    ''' Only zero ids are rejected. A freshly added record gets two errors, for PackId and
    ''' DebitNoteLineId, while its PalletId of -1 passes this check.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim lErrors As New List(Of IValidateRecordResult)

        ' PackId
        If PackId = 0 Then
            lErrors.Add(New ValidateRecordResult("PackId", "Pack must be specified."))
        End If

        ' PalletId
        If PalletId = 0 Then
            lErrors.Add(New ValidateRecordResult("PalletId", "Pallet must be specified."))
        End If

        ' DebitNoteLineId
        If DebitNoteLineId = 0 Then
            lErrors.Add(New ValidateRecordResult("DebitNoteLineId", "Debit Note Line must be specified."))
        End If

        Return lErrors
    End Function


    ''' <summary>
    ''' The stored-timestamp check is overridable, so a subclass can add more database-based rules
    ''' to the same error list.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
#Region " ConcurTimeStamp "
        If Me.IsTimeStampCurrent = False Then
            ' Legacy implementation
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

#End Region
    End Sub


#Region " Concurrency handling "
    ''' <summary>
    ''' The check looks up the row by OldId with the in-memory timestamp, and the base overload
    ''' decides from that filter whether the stored timestamp still matches.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        'Use legacy handler for Concurrency checking.
        If "ConcurTimeStamp".Length = 0 Then Return True

        'Legacy concurrency checking. 
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = OldId
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)

    End Function
#End Region

#End Region

#Region "Delete Record."

    ''' <summary>
    ''' For web clients the provider deletes and reports the outcome. Locally it opens the record,
    ''' may return early for an already past DeletedDate, runs DeleteRecordOK and DeleteChildren,
    ''' deletes the row, and then records the audit and broadcast.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) compares against a boxed Integer zero, so an Integer 0 is refused before any
        ' client-type dispatch.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where DebitPackId has not been specified.")

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebBrowser, ISystemArguments.ClientTypeIndex.WebServer
                Dim mr As New MethodResult()
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, mr.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.BusinessFailure
                End If

                Return mr
        End Select

        Try

            ' Opening the record loads DeletedDate and the other fields into this instance, so the
            ' later audit and broadcast describe the row being deleted.
            Dim mResult As IMethodResult = Me.OpenRecord(value)
            If mResult.Result <> IMethodResult.MethodResultStatus.Success Then Return mResult
            ' If the loaded DeletedDate is earlier than the server's date and EnforceDelete is
            ' off, the method reports Success without running the delete command.
            If Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And (Not Me.EnforceDelete) Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)


            ' True is passed as ignoreWarnings no matter what the caller gave, so only errors from
            ' DeleteRecordOK can stop the delete here.
            mResult = Me.DeleteRecordOK(value, True)
            If mResult.Result <> IMethodResult.MethodResultStatus.Success Then Return mResult

            ' This call is made before the delete command, so the hook has a place to remove
            ' dependent rows first. Here DeleteChildren always succeeds.
            mResult = Me.DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If mResult.Result <> IMethodResult.MethodResultStatus.Success Then Return mResult

            ' Delete our self
            Dim filterargs As New FilterArguments()
            With filterargs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            ' The base CreateDeleteDbCommand builds the statement from a filter holding only the
            ' Id condition.
            Using dbCmd As DbCommand = Me.CreateDeleteDbCommand(filterargs)
                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
            End Using

            ' RecordIsDeleted is set before DeleteRecordAudit runs, and the broadcast comes after
            ' the audit, as the comment below notes.
            Me.RecordIsDeleted = True
            Me.DeleteRecordAudit()

            ' Broadcast the event for Change Monitoring after the Audit Record has been deleted.
            If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            If TypeOf (ex) Is SqlException AndAlso (CType(ex, SqlException).Number = 547) Then
                ' Foreign Key Lookup Violation
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            Return New MethodResult("Error Deleting 'Debit Pack' Record: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' mResult starts as Failed with empty messages. For local clients no messages are ever filled
    ''' in, so this method returns Success with or without ignoreWarnings.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim mResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebBrowser, ISystemArguments.ClientTypeIndex.WebServer
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mResult.ErrorMessage, mResult.WarningMessage, ignoreWarnings) Then
                    mResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return mResult
        End Select


        Dim name As String = Me.ClassNameAsWords

        ' An error message blocks deletion even when warnings are ignored. A warning alone blocks
        ' only when ignoreWarnings is False.
        If Len(mResult.ErrorMessage) > 0 Then Return mResult
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        If Len(mResult.WarningMessage) > 0 Then Return mResult

        mResult.Result = IMethodResult.MethodResultStatus.Success
        Return mResult
    End Function

    Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' A separate DebitPack built from mSysArgs is given to the base routine, together with the
        ' ids and flags.
        Return MyBase.DeleteRecordsByIds(New DebitPack(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' A new FilterArguments carries only its default DeletedDate parameter, so the match is
    ''' decided by that default. Events are not broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments()
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' There are no child tables to handle, so this returns Success. The Try block keeps the same
    ''' error shape if code is added later.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Debit Pack", ex)
        End Try
    End Function


    ''' <summary>
    ''' With EnforceDelete on, the filter is cleared, dropping the constructor's default DeletedDate
    ''' parameter, so the By methods below match rows whatever their DeletedDate.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments()
        If Me.EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs
    End Function


#Region " DeleteRecordsByXXX "

    ''' <summary>
    ''' The by-column delete methods all share this shape: take the delete filter, set one column,
    ''' and pass the filter to DeleteRecordsByFilterArguments with the caller's flags.
    ''' </summary>
    Public Function DeleteRecordsByPackId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PackId = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPalletId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PalletId = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByDebitNoteLineId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.DebitNoteLineId = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


#End Region

#End Region

#Region "Re-activate record."


    ''' <summary>
    ''' Works on a separate instance so this object's row is left alone. The record is opened, its
    ''' DeletedDate is set to EmptyDateValue, which also clears RecordIsDeleted, and the record is
    ''' saved. Any failure throws InvalidOperationException.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub

        Dim packObj As New DebitPack(mSysArgs, mDbTransaction)
        Dim mResult As IMethodResult = packObj.OpenRecord(value)
        If mResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(mResult.ErrorMessage)
        End If
        ' The date handed to ReActivateChildRecords is one minute before the original deletion.
        ' For example, a DeletedDate of T passes T minus one minute, so children deleted at that
        ' moment still fall inside the range.
        Dim deletedDate As DateTime = packObj.DeletedDate.AddMinutes(-1)
        packObj.DeletedDate = Constants.EmptyDateValue
        mResult = packObj.SaveRecord()
        If mResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(mResult.ErrorMessage)
        End If

        ReActivateChildRecords(value, deletedDate)

    End Sub

    ''' <summary>
    ''' Nothing to do, because DebitPack has no child records to restore.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        ' Re-Activate any child records here
    End Sub

#End Region


#Region "Recordset Functions"

#Region "List Of DebitPacks Records"

    ''' <summary>
    ''' Starts from a new FilterArguments, so the default DeletedDate parameter applies.
    ''' ListAsDebitPacks() instead passes Nothing as the filter.
    ''' </summary>
    Public Function DebitPacks() As IQueryable(Of DebitPack)
        Dim filterargs As New FilterArguments()
        Return DebitPacks(filterargs)
    End Function

    ''' <summary>
    ''' Selects all seven columns and wraps each returned row in its own DebitPack through
    ''' OpenRecordByDataRow. Every object shares this instance's system arguments and transaction.
    ''' </summary>
    Private Function DebitPacks(filterArgs As IFilterArguments) As IQueryable(Of DebitPack)
        Dim rVal As New List(Of DebitPack)

        Dim sql As String = "SELECT  DebitPackId, PackId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, DebitNoteLineId FROM [dbo].[DebitPack]"

        Dim orderBy As String = String.Empty
        Dim dat As DataTable

        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            dat = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each rw As DataRow In dat.Rows
            Dim DebitPack As DebitPack = New DebitPack(mSysArgs, mDbTransaction)
            DebitPack.OpenRecordByDataRow(rw)
            rVal.Add(DebitPack)
        Next
        ' The result is an IQueryable over an in-memory array, so further query operators run in
        ' memory and not in SQL.
        Return rVal.ToArray.AsQueryable
    End Function

#End Region

#Region "Fetch List Functions"

    Public Overrides Function ListAsDataTable() As DataTable
        Dim filterArgs As New FilterArguments()
        Return Me.ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' The list shows two columns, the id and PackId under the alias [Pack], sorted by PackId.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT DebitPackId, PackId As [Pack] FROM [dbo].[DebitPack]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackId"


    ''' <summary>
    ''' For web clients the provider returns the table. Locally only an empty OptionalStringArgument
    ''' is accepted, and any other value throws NotImplementedException before any SQL is built.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim Select_Clause As String
        Dim Order_By_Clause As String
        Dim AdditionalTables As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebBrowser, ISystemArguments.ClientTypeIndex.WebServer
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Select Case filterArgs.OptionalStringArgument
            Case ""
                Select_Clause = LIST_SQL
                Order_By_Clause = LIST_SQL_ORDER_BY
                AdditionalTables = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' This is just a simple Select Statement
        Dim WhereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, Select_Clause, WhereClause, Order_By_Clause, AdditionalTables)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Dim filterArgs As New FilterArguments()
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Unlike ListAsDataTable, this always queries locally and has no web-client branch.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim sSQLOrderByWithNoParams As String
        Dim sSQLOrderByWithParams As String
        Dim Select_Clause As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The LEFT OUTER JOIN keeps DebitPack rows that have no matching Pack, with a null
                ' [Pack] value, while the combo shows PackNumber instead of the id.
                Select_Clause = "SELECT  [dbo].[DebitPack].DebitPackId As [ID], [dbo].[Pack].PackNumber AS [Pack] FROM [dbo].[DebitPack]  LEFT OUTER JOIN [dbo].[Pack] ON [dbo].[DebitPack].PackId = [dbo].[Pack].PackID"

                sSQLOrderByWithNoParams = ""
                sSQLOrderByWithParams = " ORDER BY dbo.Pack.PackNumber ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' This is just a simple Select Statement
        Dim sSQLWhereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' Both ORDER BY variants go to the base overload, which chooses between them. The
        ' with-params variant sorts by PackNumber, and the no-params variant adds no sorting.
        Return FetchListForComboControl(filterArgs, Select_Clause, sSQLWhereClause, sSQLOrderByWithParams, sSQLOrderByWithNoParams)
    End Function

    ''' <summary>
    ''' Starts from an empty field list mapped through GetMappedFieldNames. The uniqueness test over
    ''' datTable uses whatever fields that mapping returns.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim Fields As String() = New String() {}

        Fields = GetMappedFieldNames(Fields)

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, Fields)
    End Function


    ' Legacy method replaced by FetchListWithProperties, FetchListByFieldNames.
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return Me.FetchList(filterArgs, orderBySql)
    End Function

    ' Legacy method that fetches a list replaced by FetchListWithProperties, FetchListByFieldNames.
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        ' A missing filter becomes a new FilterArguments, so the default DeletedDate parameter
        ' still applies.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments()
        End If

        Dim sSQLBase As String
        Dim Select_Clause As String
        Dim additionalTables As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The INNER JOINs drop any DebitPack whose PackId has no Pack row or whose
                ' PalletId has no Pallet row. A PalletId of -1 is one such case unless a pallet
                ' with that id exists.
                Select_Clause = "SELECT [dbo].[DebitPack].DebitPackId AS [ID], dbo.Pack.PackID, dbo.Pack.PackNumber AS [Pack], dbo.Pallet.PalletId, dbo.Pallet.PalletNumber AS [Pallet], [dbo].[DebitPack].DeletedDate AS [Deleted Date], [dbo].[DebitPack].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[DebitPack].DebitNoteLineId AS [Debit Note Line] FROM [dbo].[DebitPack]  INNER JOIN dbo.Pack ON [dbo].[DebitPack].[PackId] = dbo.Pack.[PackID] INNER JOIN dbo.Pallet ON [dbo].[DebitPack].[PalletId] = dbo.Pallet.[PalletId]"

                additionalTables = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sSQLBase = Select_Clause
        ' This is just a simple Select Statement
        Dim sSQLWhereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchList(filterArgs, sSQLBase, sSQLWhereClause, orderBySql, additionalTables)

    End Function


#Region "fetch list variants"
    ' This is the look-up list for the tvb.
    ' This includes all records
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        ' Only web clients can fetch a data set. Any other client type throws with the fetch name
        ' and the runtime type name.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebBrowser, ISystemArguments.ClientTypeIndex.WebServer
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    ''' <summary>
    ''' For non-web clients this returns False and puts the method name and type in errmsg, without
    ''' throwing.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebBrowser, ISystemArguments.ClientTypeIndex.WebServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False

        End Select
    End Function

    ''' <summary>
    ''' Follows the same dispatch as the string overload: the provider runs the operation for web
    ''' clients, and any other client type gets False and a message.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebBrowser, ISystemArguments.ClientTypeIndex.WebServer
                ' Perform Operation Only
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function


#End Region
#End Region

#Region "ListAs[x]()"

#Region " List of Debit Packs"

    ' Return a list of Debit Packs
    Public Function ListAsDebitPacks() As List(Of DebitPack)
        ' Passes Nothing as the filter, unlike DebitPacks(), which passes a new FilterArguments
        ' with its default DeletedDate parameter.
        Return ListAsDebitPacks(Nothing)
    End Function

    ' Return a list of Debit Packs
    Private Function ListAsDebitPacks(filterArgs As IFilterArguments) As List(Of DebitPack)
        ' Runs the same query and wrapping as the private DebitPacks overload, but returns the
        ' List itself instead of an IQueryable.
        Dim rVal As New List(Of DebitPack)

        Dim sql As String = "SELECT  DebitPackId, PackId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, DebitNoteLineId FROM [dbo].[DebitPack]"

        Dim orderBy As String = String.Empty
        Dim dat As DataTable

        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            dat = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each rw As DataRow In dat.Rows
            Dim DebitPack As DebitPack = New DebitPack(mSysArgs, mDbTransaction)
            DebitPack.OpenRecordByDataRow(rw)
            rVal.Add(DebitPack)
        Next
        Return rVal
    End Function

#End Region


    ''' <summary>
    ''' The base result is cast to DataTable, so if FetchListWithProperties returns anything else
    ''' the cast throws. Each row becomes its own DebitPack.
    ''' </summary>
    Public Function ListAsDebitPacksWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of DebitPack)
        Dim rVal As New List(Of DebitPack)

        Dim dat As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        For Each rw As DataRow In dat.Rows
            Dim DebitPack As DebitPack = New DebitPack(mSysArgs, mDbTransaction)
            DebitPack.OpenRecordByDataRow(rw)
            rVal.Add(DebitPack)
        Next
        Return rVal
    End Function

#Region " List of Debit PacksByXXXX"

#Region " PackId "
    ' Get a collection of DebitPacks identified by PackId
    Public Function DebitPacksByPackId(value As Integer, deletedDate As DateTime) As IQueryable(Of DebitPack)
        Dim filterargs As New FilterArguments()
        ' The ">=" operator keeps rows whose DeletedDate is on or after the given date. The
        ' By-column methods all pair this condition with an equality on their column.
        filterargs.DeletedDate(">=") = deletedDate
        filterargs.PackId = value
        Return DebitPacks(filterargs)
    End Function

    ' Fetch a System.Data.DataTable for a collection of DebitPacks identified by PackId
    Public Function ListAsDataTableByPackId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterargs As New FilterArguments()
        filterargs.DeletedDate(">=") = deletedDate
        filterargs.PackId = value
        Return ListAsDataTable(filterargs)
    End Function

    ' Get a list of DebitPacks identified by PackId
    Public Function ListAsDebitPacksByPackId(value As Integer, deletedDate As DateTime) As List(Of DebitPack)
        Dim filterargs As New FilterArguments()
        filterargs.DeletedDate(">=") = deletedDate
        filterargs.PackId = value
        Return ListAsDebitPacks(filterargs)
    End Function


    ' Fetch a System.Data.DataTable for a collection of DebitPacks identified by PackId
    Public Function FetchListForComboControlByPackId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterargs As New FilterArguments()
        filterargs.DeletedDate(">=") = deletedDate
        filterargs.PackId = value
        Return FetchListForComboControl(filterargs)
    End Function

#End Region

#Region " PalletId "
    ' Get a collection of DebitPacks identified by PalletId
    Public Function DebitPacksByPalletId(value As Integer, deletedDate As DateTime) As IQueryable(Of DebitPack)
        Dim filterargs As New FilterArguments()
        filterargs.DeletedDate(">=") = deletedDate
        filterargs.PalletId = value
        Return DebitPacks(filterargs)
    End Function

    ' Fetch a System.Data.DataTable for a collection of DebitPacks identified by PalletId
    Public Function ListAsDataTableByPalletId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterargs As New FilterArguments()
        filterargs.DeletedDate(">=") = deletedDate
        filterargs.PalletId = value
        Return ListAsDataTable(filterargs)
    End Function

    ' Get a list of DebitPacks identified by PalletId
    Public Function ListAsDebitPacksByPalletId(value As Integer, deletedDate As DateTime) As List(Of DebitPack)
        Dim filterargs As New FilterArguments()
        filterargs.DeletedDate(">=") = deletedDate
        filterargs.PalletId = value
        Return ListAsDebitPacks(filterargs)
    End Function


    ' Fetch a System.Data.DataTable for a collection of DebitPacks identified by PalletId
    Public Function FetchListForComboControlByPalletId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterargs As New FilterArguments()
        filterargs.DeletedDate(">=") = deletedDate
        filterargs.PalletId = value
        Return FetchListForComboControl(filterargs)
    End Function

#End Region

#Region " DeletedDate "
    ' Get a collection of DebitPacks identified by DeletedDate
    Public Function DebitPacksByDeletedDate(value As DateTime) As IQueryable(Of DebitPack)
        ' Only the DeletedDate ">=" condition is set here, with no column equality.
        Dim filterargs As New FilterArguments()
        filterargs.DeletedDate(">=") = value
        Return DebitPacks(filterargs)
    End Function

    ' Fetch a System.Data.DataTable for a collection of DebitPacks identified by DeletedDate
    Public Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable
        Dim filterargs As New FilterArguments()
        filterargs.DeletedDate(">=") = value
        Return ListAsDataTable(filterargs)
    End Function

    ' Get a list of DebitPacks identified by DeletedDate
    Public Function ListAsDebitPacksByDeletedDate(value As DateTime) As List(Of DebitPack)
        Dim filterargs As New FilterArguments()
        filterargs.DeletedDate(">=") = value
        Return ListAsDebitPacks(filterargs)
    End Function


    ' Fetch a System.Data.DataTable for a collection of DebitPacks identified by DeletedDate
    Public Function FetchListForComboControlByDeletedDate(value As DateTime) As DataTable
        Dim filterargs As New FilterArguments()
        filterargs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterargs)
    End Function

#End Region

#Region " DebitNoteLineId "
    ' Get a collection of DebitPacks identified by DebitNoteLineId
    Public Function DebitPacksByDebitNoteLineId(value As Integer, deletedDate As DateTime) As IQueryable(Of DebitPack)
        Dim filterargs As New FilterArguments()
        filterargs.DeletedDate(">=") = deletedDate
        filterargs.DebitNoteLineId = value
        Return DebitPacks(filterargs)
    End Function

    ' Fetch a System.Data.DataTable for a collection of DebitPacks identified by DebitNoteLineId
    Public Function ListAsDataTableByDebitNoteLineId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterargs As New FilterArguments()
        filterargs.DeletedDate(">=") = deletedDate
        filterargs.DebitNoteLineId = value
        Return ListAsDataTable(filterargs)
    End Function

    ' Get a list of DebitPacks identified by DebitNoteLineId
    Public Function ListAsDebitPacksByDebitNoteLineId(value As Integer, deletedDate As DateTime) As List(Of DebitPack)
        Dim filterargs As New FilterArguments()
        filterargs.DeletedDate(">=") = deletedDate
        filterargs.DebitNoteLineId = value
        Return ListAsDebitPacks(filterargs)
    End Function


    ' Fetch a System.Data.DataTable for a collection of DebitPacks identified by DebitNoteLineId
    Public Function FetchListForComboControlByDebitNoteLineId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterargs As New FilterArguments()
        filterargs.DeletedDate(">=") = deletedDate
        filterargs.DebitNoteLineId = value
        Return FetchListForComboControl(filterargs)
    End Function

#End Region

#End Region

#End Region


#End Region

#Region "Record Count Methods"

#Region " PackId "

    ''' <summary>
    ''' Builds the same filter as DebitPacksByPackId, with PackId equal to value and DeletedDate at
    ''' or after deletedDate, but returns the base RecordCount instead of objects.
    ''' </summary>
    Public Function RecordCountByPackId(value As Integer, deletedDate As DateTime) As Integer
        Dim filterargs As New FilterArguments()
        filterargs.DeletedDate(">=") = deletedDate
        filterargs.PackId = value
        Return Me.RecordCount(filterargs)
    End Function

#End Region

#Region " PalletId "

    ''' <summary>
    ''' Works like RecordCountByPackId, but the equality condition is on PalletId.
    ''' </summary>
    Public Function RecordCountByPalletId(value As Integer, deletedDate As DateTime) As Integer
        Dim filterargs As New FilterArguments()
        filterargs.DeletedDate(">=") = deletedDate
        filterargs.PalletId = value
        Return Me.RecordCount(filterargs)
    End Function

#End Region

#Region " DeletedDate "

    ''' <summary>
    ''' Counts rows whose DeletedDate is on or after value, with no other condition set here.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As DateTime) As Integer
        Dim filterargs As New FilterArguments()
        filterargs.DeletedDate(">=") = value
        Return Me.RecordCount(filterargs)
    End Function

#End Region

#Region " DebitNoteLineId "

    ''' <summary>
    ''' Works like RecordCountByPackId, but the equality condition is on DebitNoteLineId.
    ''' </summary>
    Public Function RecordCountByDebitNoteLineId(value As Integer, deletedDate As DateTime) As Integer
        Dim filterargs As New FilterArguments()
        filterargs.DeletedDate(">=") = deletedDate
        filterargs.DebitNoteLineId = value
        Return Me.RecordCount(filterargs)
    End Function

#End Region

#End Region

#Region " Constructors"

    ''' <summary>
    ''' Every constructor forwards to the base class, which, as noted at mDataTableInit, builds the
    ''' DataTable. NewCommon then sets the shared defaults.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub


    ''' <summary>
    ''' ClassNameAsWords feeds the open-failure and delete messages, and UsesDeletedDate tells the
    ''' base class this table keeps a DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub


#End Region

#Region " Constants "

    ''' <summary>
    ''' Each property adds or reads one column condition, qualified by TABLE_NAME. The optional
    ''' arithOperator, "=" by default, lets callers write forms such as DeletedDate("&gt;=") =
    ''' value.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The getter reads back the stored condition value, or 0 when none is set. The setter
        ''' records the condition as Int32 on DebitPackId.
        ''' </summary>
        Public Overloads Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "DebitPackId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "DebitPackId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property PackId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property PalletId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PalletId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property DeletedDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to pair on DeletedDate through the base SetDateRange, instead of the
        ''' single-operator form of the property above.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Overloads Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' A timestamp filter uses DbType.Binary, and its getter returns Nothing when no condition
        ''' is set. IsTimeStampCurrent pairs it with Id.
        ''' </summary>
        Public Overloads Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "ConcurTimeStamp", CType(Nothing, Byte()))
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Overloads Property DebitNoteLineId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "DebitNoteLineId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "DebitNoteLineId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new filter starts with the default DeletedDate parameter. Methods that call
        ''' ClearFilterParameters before adding conditions discard it.
        ''' </summary>
        Public Sub New()
            ' Add Default Filters here
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class


    ''' <summary>
    ''' Holds the column name constants. Id and DebitPackId hold the same text, and ToArray lists
    ''' that column once.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "DebitPackId"
        Public Const DebitPackId = "DebitPackId"
        Public Const PackId = "PackId"
        Public Const PalletId = "PalletId"
        Public Const DeletedDate = "DeletedDate"
        Public Const CreatedDateTime = "CreatedDateTime"
        Public Const ConcurTimeStamp = "ConcurTimeStamp"
        Public Const DebitNoteLineId = "DebitNoteLineId"
        Public Const OpenRecordSelect = "SELECT  DebitPackId, PackId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, DebitNoteLineId FROM [dbo].[DebitPack]"

        ' This returns an array of FieldNames that are used in the Insert and Update commands.
        Public Shared Function ToArray() As String()
            ' The order matches the column order built in mDataTableInit. BulkUpdate,
            ' GetFieldNames and InitDataRow all use this array.
            Return New String() {DebitPackId, PackId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, DebitNoteLineId}
        End Function

    End Class
#End Region

    ''' <summary>
    ''' Returns the same SELECT text as FieldNames.OpenRecordSelect and the list queries, so all
    ''' seven columns load when a record is opened.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  DebitPackId, PackId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, DebitNoteLineId FROM [dbo].[DebitPack]"
    End Function


#Region " Legacy Code "


    ''' <summary>
    ''' The getter turns the row into a dictionary. The setter fills the row from a dictionary and
    ''' then recomputes OldId, mbIsNew and RecordIsDeleted from the loaded values.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' NewData creates a row first when none exists, so the copy below has a target.
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            Me.OldId = Me.ID
            ' A record is new exactly when the loaded DebitPackId is 0, and OldId is copied from
            ' ID just before, so the next save inserts or updates to match.
            mbIsNew = CType(mDataRow("DebitPackId"), Integer) = 0
            RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set

    End Property

    ' This Sub Constructs the DataTable Columns and Column Defaults
    ' It is called by the Base Class New Constructor.
    Protected Overrides Sub mDataTableInit()
        ' Each column default applies to rows made from this table, and AddNew relies on them for
        ' every field it does not set itself.
        mDataTable = New DataTable
        With mDataTable
            Dim col As DataColumn
            col = New DataColumn("DebitPackId", GetType(Int32)) : col.DefaultValue = 0 : .Columns.Add(col)
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(Int32)) : col.DefaultValue = 0 : .Columns.Add(col)
            ' PalletId defaults to -1 instead of 0. That default sends the Pallet property down
            ' its blank-record branch and lets ValidateRecord's zero check pass.
            col = New DataColumn("PalletId", GetType(Int32)) : col.DefaultValue = -1 : .Columns.Add(col)
            col = New DataColumn("DeletedDate", GetType(DateTime)) : col.DefaultValue = Constants.EmptyDateValue : .Columns.Add(col)
            ' No default is given here, so CreatedDateTime stays DBNull until AddNew or a loaded
            ' row sets it, and the property reads DBNull as Date.MinValue.
            col = New DataColumn("CreatedDateTime", GetType(DateTime)) : .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(Byte())) : col.DefaultValue = Nothing : .Columns.Add(col)
            col = New DataColumn("DebitNoteLineId", GetType(Int32)) : col.DefaultValue = 0 : .Columns.Add(col)

        End With
    End Sub

#End Region

End Class
