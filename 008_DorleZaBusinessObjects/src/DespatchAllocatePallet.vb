' Keeps one row of the DespatchAllocatePallet table, which links a despatch to a pallet, in the
' inherited mDataRow. mbIsNew and OldId decide whether a save inserts or updates, and which row an
' update targets. App-server and Cassini client types hand saving, deleting, listing and generic
' operations to mSysArgs.DalvaVanProvider; other clients run SQL through mDb, inside
' mDbTransaction. A local save validates, checks the concurrency stamp, runs an insert or a
' stamp-guarded update, reads back the identity and the new stamp, audits, accepts the row and
' broadcasts. The nested FilterArguments and FieldNames classes supply the filters and column
' names the queries share.
Option Explicit On
Option Infer Off 
Imports Torvovia.Core
Imports System.Data
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports Torvovia.Core.Data.XData
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.Text

''' <summary>
''' One instance serves both as a single editable record and as the gateway for listing, counting
''' and deleting rows of the table. The list methods create a fresh instance for each row through
''' OpenRecordByDataRow, passing on this instance's system arguments and transaction.
''' </summary>
<DataContractAttribute()> _
    Public Class DespatchAllocatePallet
    Inherits BaseBusinessClass


    ''' <summary>
    ''' Used as the display member and also as the column for the FilterArguments DespatchId and
    ''' DespatchIds filters, so both resolve to the DespatchID column.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = FieldNames.DespatchId
    Public Const ClassNameToText As String = "Despatch Allocate Pallet"
    ''' <summary>
    ''' Bracketed table name against which each filter in FilterArguments is registered, including
    ''' the default deleted-date parameter.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[DespatchAllocatePallet]"


    ' ----- PLEASE REGENERATE FILE IF ALTERED -----
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this as a validation error on the ConcurTimeStamp field
    ''' when IsTimeStampCurrent reports False.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#Region " MEMBER VARIABLES "
    ' ********************************************************
    ' MEMBER VARIABLES
    ' ********************************************************
   
    Private _despatch As Despatch
    ''' <summary>
    ''' _despatch and _pallet cache the related objects behind the Despatch and Pallet properties.
    ''' Each one is reopened only when its Id no longer matches the foreign key held in mDataRow.
    ''' </summary>
    Private _pallet As Pallet
    
#End Region

#Region " FETCH "
    ' ********************************************************
    ' FETCH
    ' ********************************************************
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY DespatchID"
    ''' <summary>
    ''' DespatchID is aliased as [Despatch] here, so callers of ListAsDataTable read the despatch
    ''' key under that name rather than under FieldNames.DespatchId.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT DespatchAllocatePalletId, DespatchID As [Despatch], PalletId FROM [dbo].[DespatchAllocatePallet]"

#End Region

#Region " DOCUMENT OPERATIONS DEPENDENT ON BUSINESS CONTEXT "
    ' ********************************************************
    ' DOCUMENT OPERATIONS DEPENDENT ON BUSINESS CONTEXT
    ' ********************************************************
    
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' Returns the nested type, so base-class code that builds filters gets this table's typed
        ' properties and the default deleted-date parameter that the nested constructor adds.
        Return New DespatchAllocatePallet.FilterArguments
    End Function

#End Region

#Region " PROPERTIES "
    ' ********************************************************
    ' PROPERTIES
    ' ********************************************************

    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Maps a property's member name to the column used in filter expressions; for example, a
        ' member named "ID" resolves to DespatchAllocatePalletId. Any other name, including
        ' Despatch or Pallet, throws NotSupportedException.
        Select Case m.Name
            Case "ID"

                Return FieldNames.DespatchAllocatePalletId
            Case "DespatchId"
                Return FieldNames.DespatchId
            Case "PalletId"
                Return FieldNames.PalletId
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overloads Overrides Function ToString() As String
        ' Returns UniqueDescription, which is only the DespatchId as text, so a link with
        ' DespatchId 12 prints as "12" whatever its pallet.
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim myString As New Text.StringBuilder
            If myString.Length > 0 Then myString.Append(", ")
            myString.Append(DespatchId.ToString)
            Return myString.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property


    ''' <summary>
    ''' The primary key and the value member both name the identity column, while the display member
    ''' is the despatch column.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.DespatchAllocatePalletId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.DespatchAllocatePalletId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property


    Public Overrides ReadOnly Property TableName() As String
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
    ''' return DespatchAllocatePallet.DespatchAllocatePalletId
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, which is the same value mDataTableInit gives new rows and
            ' which OpenRecord and RecordData treat as no stored record.
            If IsDBNull(mDataRow(FieldNames.DespatchAllocatePalletId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.DespatchAllocatePalletId)
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.DespatchAllocatePalletId) = DBNull.Value
            Else
                mDataRow(FieldNames.DespatchAllocatePalletId) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' get/set value in Despatches.DespatchID
    ''' </summary>
    <System.ComponentModel.DisplayName("Despatch"), _
    RadPropertyKey("[dbo].[DespatchAllocatePallet]", "DespatchID"), _
Required(ErrorMessage:="Despatch is required"), _
    UIHint("DDLDespatchs"), RadListFilterAttribute(True, 0)> _
    Public Property DespatchId() As Integer
        Get
            ' Reads the foreign key straight from the row; a fresh row holds the column default of
            ' -1 until a value is assigned.
            Return CType(mDataRow(FieldNames.DespatchId), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.DespatchId) = Value
        End Set
    End Property
    ''' <summary>
    ''' get Despatch instance for DespatchId
    ''' </summary>
    Public ReadOnly Property Despatch() As Despatch
        Get
            ' Creates the cached Despatch lazily, using the same system arguments and transaction,
            ' so its reads run inside this object's transaction.
            If _despatch Is Nothing Then
                _despatch = New Despatch(mSysArgs, mDbTransaction)
                _despatch.AddNew()
            End If
            With _despatch
                ' Reloads only when the cached Id differs from DespatchId. A value of -1 (the
                ' unset default) gives a blank new Despatch; any other value is opened by Id. For
                ' example, DespatchId 12 with a cached Id of 12 returns the cache without a query,
                ' and changing DespatchId to 15 makes the next read open record 15.
                If CType(.ID, Integer) <> Me.DespatchId Then
                    If Me.DespatchId = -1 Then
                        .AddNew()
                    Else
                        Dim myResult As IMethodResult
                        myResult = .OpenRecord(Me.DespatchId)
                        If myResult.Result <> IMethodResult.MethodResultStatus.OK Then
                            ' On a failed open the cache is dropped before the exception is
                            ' thrown, so the next read starts from a new instance rather than
                            ' comparing against the one that failed.
                            _despatch = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return Me._despatch
        End Get
    End Property
    ''' <summary>
    ''' get/set value in Pallets.PalletId
    ''' </summary>
    <System.ComponentModel.DisplayName("Pallet"), _
    RadPropertyKey("[dbo].[DespatchAllocatePallet]", "PalletId"), _
Required(ErrorMessage:="Pallet is required"), _
    UIHint("DDLPallets"), RadListFilterAttribute(True, 0)> _
    Public Property PalletId() As Integer
        Get
            ' The same -1 default as DespatchId applies to a fresh row.
            Return CType(mDataRow(FieldNames.PalletId), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.PalletId) = Value
        End Set
    End Property
    ''' <summary>
    ''' get Pallet instance for PalletId
    ''' </summary>
    Public ReadOnly Property Pallet() As Pallet
        Get
            If _pallet Is Nothing Then
                _pallet = New Pallet(mSysArgs, mDbTransaction)
                _pallet.AddNew()
            End If
            With _pallet
                ' Follows the same reload rule as Despatch: -1 yields a blank Pallet, any other Id
                ' opens that record, and a failed open clears _pallet before the exception is
                ' thrown.
                If CType(.ID, Integer) <> Me.PalletId Then
                    If Me.PalletId = -1 Then
                        .AddNew()
                    Else
                        Dim myResult As IMethodResult
                        myResult = .OpenRecord(Me.PalletId)
                        If myResult.Result <> IMethodResult.MethodResultStatus.OK Then
                            _pallet = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return Me._pallet
        End Get
    End Property
    ''' <summary>
    ''' get/set value in DespatchAllocatePallet.DeletedDate
    ''' </summary>
    <System.ComponentModel.DisplayName("Deleted Date"), _
    RadPropertyKey("[dbo].[DespatchAllocatePallet]", "DeletedDate"), _
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As DateTime
        Get
            Return CType(mDataRow(FieldNames.DeletedDate), DateTime)
        End Get
        Set(ByVal Value As DateTime)
            ' DateTime.MinValue is treated as no deletion date and is stored as EmptyDateValue.
            ' RecordIsDeleted then follows the stored value: assigning any other date marks the
            ' record deleted, and assigning EmptyDateValue or MinValue marks it live.
            If Value = DateTime.MinValue Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
            Me.RecordIsDeleted = Value <> Torvovia.Interfaces.Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property
    ''' <summary>
    ''' get value in DespatchAllocatePallet.CreatedDateTime
    ''' </summary>
    <System.ComponentModel.DisplayName("Created Date Time"), _
    RadPropertyKey("[dbo].[DespatchAllocatePallet]", "CreatedDateTime"), _
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' A missing creation time reads as Nothing, which for DateTime is DateTime.MinValue
            ' rather than an error.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.CreatedDateTime), DateTime)
            End If
        End Get
    End Property
    ''' <summary>
    ''' get/set value in DespatchAllocatePallet.ConcurTimeStamp
    ''' </summary>
    <System.ComponentModel.DisplayName("Concur Time Stamp"), _
    RadPropertyKey("[dbo].[DespatchAllocatePallet]", "ConcurTimeStamp"), _
    UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A DBNull stamp comes back as Nothing. SaveRecordDbCommandCreateAddParameters sends
            ' this value as the stamp an update expects to find.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

#End Region

#Region " RECORDEXISTS () "

    Public Overrides Sub AddNew()
        ' Marks the instance as new and clears OldId, so the next SaveRecord inserts. The new row
        ' from CreateDataRow then gets the local clock as CreatedDateTime and an empty
        ' DeletedDate.
        mbIsNew = True
        OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        ' Keeps the other field values of the current row but zeroes the key and marks the
        ' instance as new, so the next save inserts a copy with a fresh identity. An insert only
        ' reads the stamp back and never sends it.
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.DespatchAllocatePalletId) = 0
    End Sub
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull Id is reported as not existing, without a query. Other values are converted to
        ' Integer and looked up by Id through the filter-argument overload.
        If IsDBNull(value) Then
            Return False
        End If
        Dim myfilterArguments As New DespatchAllocatePallet.FilterArguments
        With myfilterArguments
            .ClearFilterParameters()
            .Id = CType(value, Integer)
        End With
        Return RecordExists(myfilterArguments)
    End Function
 

#End Region

#Region " INITDATAROW () "
    ' ********************************************************
    ' INITDATAROW ()
    ' ********************************************************
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance supplies a new row from its own data table. That row carries this
        ' table's column defaults and becomes the source passed to the base InitDataRow, limited
        ' to the names in FieldNames.ToArray.
        Dim defaultsourcetable As DataRow = New DespatchAllocatePallet(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, defaultsourcetable, FieldNames.ToArray)
    End Sub

#End Region

#Region " GET RECORD ID FROM CODE "
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
#End Region

#Region " GET FIELD NAMES ARRAY"
    Public Overrides Function GetFieldNames() As String()
        ' Returns the same names, in the same order, as the columns built in mDataTableInit.
        Return FieldNames.ToArray
    End Function

#End Region

#Region " OPEN RECORD (Id) "
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' An Id of 0 is refused before any query, because 0 is the key of an unsaved row. For
        ' example, OpenRecord(0) returns Failed with a message, while OpenRecord(7) filters on Id
        ' 7.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed _
            , "Unable to open record where Id has not been specified.")
        End If
        Dim myfilterArguments As New DespatchAllocatePallet.FilterArguments
        With myfilterArguments
            .ClearFilterParameters()
            .Id = CType(value, Integer)
            Return OpenRecordByFilterArguments(CType(myfilterArguments, IFilterArguments))
        End With
    End Function
    ''' <summary>
    ''' Populates the DespatchAllocatePallet Object with the data from the first row returned by the filter based on the subclasses filter parameters
    ''' </summary>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
#End Region

#Region " SAVE RECORD "
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ' ********************************************************
    ' SAVERECORD
    ' ********************************************************
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' The result starts as a plain MethodResult and is set to OK only after every local step
        ' succeeds. Create or Update is chosen from mbIsNew, and that action is what both the
        ' audit and the broadcast receive.
        Dim mymethodResult As IMethodResult = New MethodResult
        Dim myAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            myAction = IObjectEvents.zalbeRexAction.Create
        Else
            myAction = IObjectEvents.zalbeRexAction.Update
        End If

        Select Case mSysArgs.ClientType
            ' App-server and Cassini clients hand the whole save to DalvaVanProvider. None of the
            ' local validation, concurrency or audit steps below run in that path.
            Case ISystemArguments.ClientTypeIndex.APPSERVER, ISystemArguments.ClientTypeIndex.CASSINI
                Dim myRemoteResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, myRemoteResult.ErrorMessage) Then
                    ' Events are broadcast only after the provider reports success, using this
                    ' instance's ID as it stands after the remote call.
                    If broadCastEvents Then Me.Broadcast(myAction, ID)
                    myRemoteResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    myRemoteResult.Result = IMethodResult.MethodResultStatus.RemoteFailed
                End If
                Return myRemoteResult

            Case Else
                ' Cleared on every local attempt and set only when the database command changes no
                ' row, so callers can tell a record that needs reopening apart from other
                ' failures.
                ReOpenRequired = False
                ' Errors from ValidateRecord and from the database timestamp check are gathered
                ' into one list before anything is written. Any entry stops the save, and the list
                ' is returned as the result.
                Dim validationErrors As List(Of IValidateRecordResult) = Me.ValidateRecord
                Me.ValidateRecordUsingDatabase(validationErrors)
                If validationErrors.Count > 0 Then
                    Return New MethodResult(validationErrors)
                End If
                ' A record with no changes returns OK after validation but without a database
                ' round trip, so no audit or broadcast happens.
                If Not Me.HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                End If
                Try
                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' A zero result from the command is treated as a concurrency failure. For an
                    ' update, the WHERE clause also matches ConcurTimeStamp, so a row that another
                    ' user has saved since it was read is left unchanged. For example, a row read
                    ' with stamp A and since resaved with stamp B matches nothing.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyFail)
                    End If
                    ' refetch any identity values.
                    If mbIsNew Then
                        ' The insert's trailing SELECT fills ReturnId with SCOPE_IDENTITY, the key
                        ' generated by this insert, which replaces the 0 held in the row.
                        mDataRow(FieldNames.DespatchAllocatePalletId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        ' FieldNames.ConcurTimeStamp is a non-empty constant, so the new stamp
                        ' from the output parameter is always copied back, ready for the next
                        ' update's WHERE clause.
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If
                    ' The audit runs before AcceptChanges, while the DataRow still keeps its prior
                    ' values alongside the current ones; after AcceptChanges the row state is
                    ' Unchanged.
                    SaveRecordAudit(myAction)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Me.Broadcast(myAction, ID)
                    ' OldId takes the saved key so that the next update's WhereId targets this
                    ' row, and mbIsNew becomes False so that the next save is an update rather
                    ' than a second insert.
                    OldId = ID
                    mbIsNew = False
                    mymethodResult.Result = IMethodResult.MethodResultStatus.OK

                Catch ex As Exception
                    ' mbIsNew and OldId are updated only as the last steps of the Try block, so
                    ' after a caught exception they still describe the state before this save, and
                    ' a retry repeats the same insert or update.
                    mymethodResult = New MethodResult("Error Saving Despatch Allocate Pallet", ex)
                End Try
                Return mymethodResult
        End Select
    End Function

    ' ********************************************************
    ' SAVE CHECKED LIST
    ' ********************************************************
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.APPSERVER, ISystemArguments.ClientTypeIndex.CASSINI
                Dim myRemoteResult As New MethodResult
                ' The remote path passes the whole checked and unchecked lists in one provider
                ' call; no per-item work runs on this side.
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, myRemoteResult.ErrorMessage) Then
                    myRemoteResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    myRemoteResult.Result = IMethodResult.MethodResultStatus.RemoteFailed
                End If
                Return myRemoteResult

            Case Else
                ' parentId is the despatch key. Each checked or unchecked value is a pallet Id,
                ' converted with CInt.
                Dim myParentId As Integer = CInt(parentId)

                Dim myTempArgs As New FilterArguments
                With myTempArgs
                    ' Each checked pallet that has no link to the despatch gets a new row, saved
                    ' without broadcasting. Existing links are left alone, so repeating a call
                    ' adds no duplicates. The first failed save is returned at once, and inserts
                    ' made earlier in the loop are not undone here. For example, despatch 7 with
                    ' checked pallets {3, 5}, where only (7, 3) exists, inserts just (7, 5).
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim value As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        .DespatchId = myParentId
                        .PalletId = value
                        If Not RecordExists(CType(myTempArgs, IFilterArguments)) Then
                            ' AddNew reuses this instance's row for each insert, so afterwards the
                            ' instance holds the last pallet link saved.
                            AddNew()
                            Me.DespatchId = myParentId
                            Me.PalletId = value
                            Dim myResult As IMethodResult = SaveRecord(False)
                            If myResult.Result <> IMethodResult.MethodResultStatus.OK Then Return myResult
                        End If
                    Next
                    ' Each unchecked pallet that is still linked to the despatch goes to
                    ' DeleteRecordsByFilterArguments with EnforceDelete set. EnforceDelete is not
                    ' reset afterwards, so later deletes on this instance also run with it set.
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim value As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .DespatchId = myParentId
                        .PalletId = value
                        If RecordExists(CType(myTempArgs, IFilterArguments)) Then
                            ' force delete
                            EnforceDelete = True
                            Dim myResult As IMethodResult = DeleteRecordsByFilterArguments(CType(myTempArgs, IFilterArguments), False, True)
                            If myResult.Result <> IMethodResult.MethodResultStatus.OK Then Return myResult
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' get/Add parameters for all fields
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        ' mbIsNew chooses between the insert and update commands, while bIsInsert only sets how
        ' the timestamp parameter is declared. SaveRecord passes mbIsNew, so on that path the two
        ' agree.
        Dim cmd As DbCommand
        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function

    ''' <summary>
    ''' Create a command object for inserting new record
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim myDbCommand As DbCommand
        Dim mySql As New StringBuilder
        ' Only DespatchID, PalletId and DeletedDate are sent; the key, CreatedDateTime and
        ' ConcurTimeStamp are not in the column list.
        mySql.Append("INSERT INTO [dbo].[DespatchAllocatePallet](")

        mySql.Append(FieldNames.DespatchId)
        mySql.Append(", " & FieldNames.PalletId)
        mySql.Append(", " & FieldNames.DeletedDate)

        mySql.Append(") VALUES(")

        mySql.Append(" @" & FieldNames.DespatchId)
        mySql.Append(", @" & FieldNames.PalletId)
        mySql.Append(", @" & FieldNames.DeletedDate)

        ' The same batch reads SCOPE_IDENTITY back into @ReturnId and the row's new
        ' ConcurTimeStamp into @ConcurTimeStamp. Both are output parameters added by
        ' SaveRecordDbCommandCreateAddParameters.
        mySql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchAllocatePallet] WHERE DespatchAllocatePalletId= SCOPE_IDENTITY()")
        myDbCommand = myDb.GetSqlStringCommand(mySql.ToString)

        Return myDbCommand
    End Function

    ''' <summary>
    ''' Create a command object for updating existing record
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim myDbCommand As DbCommand
        Dim mySql As New StringBuilder
        mySql.Append("UPDATE [dbo].[DespatchAllocatePallet] SET ")
        ' The SET list comes from the base SaveRecordUpdateSQLGet.
        mySql.Append(SaveRecordUpdateSQLGet)
        ' The update matches only when both the key and the stamp read earlier are unchanged. The
        ' trailing SELECT then returns the stamp the update produced, through the same
        ' @ConcurTimeStamp parameter.
        mySql.Append(" WHERE DespatchAllocatePalletId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        mySql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchAllocatePallet] WHERE DespatchAllocatePalletId=@WhereId")
        ' Create the DbCommand object and return it

        myDbCommand = myDb.GetSqlStringCommand(mySql.ToString)

        ' WhereId takes OldId, the key under which the row was loaded or last saved, not the key
        ' currently held in the row.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, _
            OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.DespatchId, DbType.Int32, DespatchId)
        myDb.AddInParameter(myDbCommand, FieldNames.PalletId, DbType.Int32, PalletId)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        ' The stamp parameter is added through SqlCommand directly, so the command from mDb has to
        ' be a SqlClient command or the cast throws. On insert the parameter only receives the new
        ' stamp; on update it carries the current stamp into the WHERE clause and receives the new
        ' one back.
        Dim myTimeStampParameter As System.Data.SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            myTimeStampParameter.Direction = ParameterDirection.Output
        Else
            myTimeStampParameter.Direction = ParameterDirection.InputOutput
            myTimeStampParameter.Value = ConcurTimeStamp
        End If
        ' SaveRecord reads ReturnId after an insert; on update the batch sets it to @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#Region " VALIDATE RECORD "
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Both foreign keys must be non-zero. With both at 0 the list holds two entries, one for
        ' each field.
        Dim red As New List(Of IValidateRecordResult)
        If Me.DespatchId = 0 Then red.Add(New ValidateRecordResult(FieldNames.DespatchId, _
                "Despatch must be specified."))
        If Me.PalletId = 0 Then red.Add(New ValidateRecordResult(FieldNames.PalletId, _
                "Pallet must be specified."))

        Return red
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Adds one concurrency error when the stored stamp no longer matches, so a stale record is
        ' rejected during validation before the guarded update is tried.
        If Me.IsTimeStampCurrent = False Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub
#End Region

#Region " IS TIMESTAMP CURRENT "
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' This constant is non-empty, so the check always goes on to build a filter from OldId and
        ' the stamp held in the row, which it passes to the base overload.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim myfilterArguments As New FilterArguments
        With myfilterArguments
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = Me.ConcurTimeStamp
            Return IsTimeStampCurrent(CType(myfilterArguments, IFilterArguments))
        End With
    End Function
#End Region

#Region " DELETE RECORD "
    Public Overrides Function DeleteRecord(ByVal value As Object _
        , ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' An Id of Integer zero is refused before any remote or database call.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where DespatchAllocatePalletId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.APPSERVER, ISystemArguments.ClientTypeIndex.CASSINI
                Dim myRemoteResult As New MethodResult
                ' The remote path passes this instance's EnforceDelete flag to the provider, along
                ' with ignoreWarnings.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, MyBase.EnforceDelete, myRemoteResult.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    myRemoteResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    myRemoteResult.Result = IMethodResult.MethodResultStatus.RemoteFailed
                End If
                Return myRemoteResult

            Case Else

                Dim mymethodResult As IMethodResult
                Try
                    '''' see if a record can be safely removed.
                    mymethodResult = OpenRecord(value)
                    ' If the record opens and its DeletedDate is already before the server date,
                    ' it counts as deleted, and OK is returned without touching it unless
                    ' EnforceDelete is set. For example, a link deleted yesterday returns OK here,
                    ' while an enforced delete goes on to the delete command.
                    If mymethodResult.Result = IMethodResult.MethodResultStatus.OK AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                    End If
                    If mymethodResult.Result <> IMethodResult.MethodResultStatus.OK Then Return mymethodResult
                    ' DeleteRecordOK is always called with ignoreWarnings set to True here, so
                    ' only errors, not warnings, can stop the delete. The caller's ignoreWarnings
                    ' goes only to DeleteChildren.
                    mymethodResult = Me.DeleteRecordOK(value, True)
                    If mymethodResult.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return mymethodResult
                    End If
                    ' DeleteChildren returns OK in this class, so this step does not stop the
                    ' delete.
                    mymethodResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If mymethodResult.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return mymethodResult
                    End If

                    ' The delete command is built from a filter on the Id alone; its SQL comes
                    ' from the base CreateDeleteDbCommand.
                    Dim myfilterArgs As New FilterArguments
                    With myfilterArgs
                        .ClearFilterParameters()
                        .Id = CInt(value)
                    End With
                    Using myDbCommand As DbCommand = Me.CreateDeleteDbCommand(CType(myfilterArgs, IFilterArguments))
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using

                    ' The flag, the audit and the broadcast follow the command, so none of them
                    ' run if the command throws.
                    MyBase.RecordIsDeleted = True
                    MyBase.DeleteRecordAudit()
                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)

                Catch ex As Exception
                    ' A SqlException with this Number is reworded through
                    ' CreateForeignKeyConstraintErrorMessage. Any other failure gets the generic
                    ' message.
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
                End Try
        End Select

    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as Failed and becomes OK only at the end or through ignoreWarnings.
        Dim myDeleteOk As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            ' App-server and Cassini clients get the provider's verdict, including any error and
            ' warning text it fills in.
            Case ISystemArguments.ClientTypeIndex.APPSERVER, ISystemArguments.ClientTypeIndex.CASSINI
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myDeleteOk.ErrorMessage, myDeleteOk.WarningMessage, ignoreWarnings) Then
                    myDeleteOk.Result = IMethodResult.MethodResultStatus.OK
                Else
                    myDeleteOk.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return myDeleteOk
        End Select

        Dim myTableName As String = Me.ClassNameAsWords

        ' The local path adds no checks of its own, so the outcome depends only on text already in
        ' myDeleteOk. An error wins over ignoreWarnings, and a warning stops the delete only when
        ' ignoreWarnings is False.
        If Len(myDeleteOk.ErrorMessage) > 0 Then
            Return myDeleteOk
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        ElseIf Len(myDeleteOk.WarningMessage) > 0 Then
            Return myDeleteOk
        End If

        myDeleteOk.Result = IMethodResult.MethodResultStatus.OK
        Return myDeleteOk

    End Function

    ''' <summary>
    ''' delete one or more records by their Id
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object _
     , ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Hands a new instance, built with system arguments only and without this instance's
        ' transaction, to the base overload that deletes the listed Ids.
        Return DeleteRecordsByIds(CType(New DespatchAllocatePallet(mSysArgs), IDataObject), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' delete records in the filterArgs parent
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' No key filter is set, so the base delete covers the rows that the constructor's default
        ' deleted-date parameter lets through. Events are not broadcast and warnings are not
        ' ignored.
        Dim myfilterArguments As New FilterArguments
        Return DeleteRecordsByFilterArguments(CType(myfilterArguments, IFilterArguments), False, False)
    End Function
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim mymethodResult As IMethodResult
        Try
            ' There are no child tables for this record, so the result is OK.
            mymethodResult = New MethodResult(IMethodResult.MethodResultStatus.OK)

        Catch ex As Exception
            mymethodResult = New MethodResult("Error deleting child records for Despatch Allocate Pallet", ex)
        End Try
        Return mymethodResult
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim myfilterArguments As New FilterArguments
        ' The parameters are cleared only when EnforceDelete is set, so a delete without it keeps
        ' the constructor's default deleted-date parameter alongside the key filter.
        If Me.EnforceDelete Then myfilterArguments.ClearFilterParameters()
        Return myfilterArguments
    End Function


    Public Function DeleteRecordsByDespatchId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim myfilterArguments As FilterArguments = GetDeleteFilterArguments()
        ' Targets every link row of the given despatch through the base filter delete. For
        ' example, despatch 7 with pallets 3 and 5 linked targets both links;
        ' DeleteRecordsByPalletId does the same by pallet.
        myfilterArguments.DespatchId = value
        Return DeleteRecordsByFilterArguments(CType(myfilterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByPalletId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim myfilterArguments As FilterArguments = GetDeleteFilterArguments()
        myfilterArguments.PalletId = value
        Return DeleteRecordsByFilterArguments(CType(myfilterArguments, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)
    End Function
#End Region

#Region " REACTIVATE RECORD "
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' FieldNames.DeletedDate is a non-empty constant, so reactivation always proceeds.
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub ' no reactive functionality
        ' Works on a separate instance, so this instance's row and state are untouched. A failed
        ' open or save is thrown as an ApplicationException carrying the result's message.
        Dim myObj As New DespatchAllocatePallet(mSysArgs, mDbTransaction)
        Dim myResult As IMethodResult = myObj.OpenRecord(value)
        If myResult.Result <> IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException(myResult.ErrorMessage)
        ' The deletion time minus one minute is handed to ReActivateChildRecords; for example, a
        ' link deleted at 10:30 passes 10:29. ReActivateChildRecords does nothing in this class.
        Dim originalDeletedDate As DateTime = myObj.DeletedDate.AddMinutes(-1)
        ' Assigning EmptyDateValue also clears RecordIsDeleted, through the DeletedDate setter,
        ' before the save.
        myObj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        myResult = myObj.SaveRecord()
        If myResult.Result <> IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException(myResult.ErrorMessage)
        Me.ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

#End Region

#Region " LIST AS SPECIFIC TYPE "
    ''' <summary>
    ''' return Generic.List(Of DespatchAllocatePallet) for all rows
    ''' </summary>
    Public Function DespatchAllocatePallets() As IQueryable(Of DespatchAllocatePallet)
        Return DespatchAllocatePallets(New FilterArguments)
    End Function
    ''' <summary>
    ''' return Generic.List(Of DespatchAllocatePallet) for rows filtered by filterArgs
    ''' </summary>
    Private Function DespatchAllocatePallets(ByVal filterArgs As IFilterArguments) As IQueryable(Of DespatchAllocatePallet)
        'Jul3008 Verified that this routine does not need migrating to app server. List not used.
        Dim datTable As DataTable
        Dim categories As New List(Of DespatchAllocatePallet)
        Dim CurrentRecord As DespatchAllocatePallet
        Dim mySql As String = "SELECT " & _
            " DespatchAllocatePalletId, DespatchID, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp" & _
            " FROM [dbo].[DespatchAllocatePallet]"
        Dim myWhereSql As String = String.Empty
        ' The filter arguments go to CreateCommand with an empty WHERE text. Each returned row is
        ' then loaded into its own instance, which shares this instance's system arguments and
        ' transaction.
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySql, myWhereSql, "", "")
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each currentRow As DataRow In datTable.Rows
            CurrentRecord = New DespatchAllocatePallet(mSysArgs, mDbTransaction)
            CurrentRecord.OpenRecordByDataRow(currentRow)
            categories.Add(CurrentRecord)
        Next
        ' The list is built in full before AsQueryable, so later LINQ operators run in memory over
        ' these records, not as SQL.
        Return categories.ToArray.AsQueryable
    End Function

#End Region

#Region " LIST AS DATATABLE "
    ''' <summary>
    ''' returns List As DataTable for all Rows
    ''' </summary>
    ''' <remarks>Jul3008 Verified that this routine does not need migrating to app server.</remarks>
    Public Overrides Function ListAsDataTable() As DataTable
        ' A new FilterArguments brings the constructor's default deleted-date parameter.
        Return ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' returns List As DataTable for rows filtered by filterArgs
    ''' </summary>
    ''' <remarks>Jul3008 Verified that this routine does not need migrating to app server.</remarks>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments _
        ) As DataTable
        Dim mySql As String
        Dim mySqlOrderBy As String
        Dim myOptionalJoins As String
        Select Case mSysArgs.ClientType
            ' App-server and Cassini clients get the list from DalvaVanProvider, not from the SQL
            ' below.
            Case ISystemArguments.ClientTypeIndex.APPSERVER, ISystemArguments.ClientTypeIndex.CASSINI
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else 'CLIENT
                'nop
        End Select
        ' Only an empty OptionalStringArgument is handled; any other value throws SystemException
        ' before a query runs.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                mySql = LIST_SQL
                mySqlOrderBy = LIST_SQL_ORDER_BY
                myOptionalJoins = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text is built from the filters set on filterArgs, and CreateCommand combines
        ' it with LIST_SQL and its DespatchID ordering.
        Dim myWhereSql As String = Data.CreateWhereFromArrayList(filterArgs)
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySql, myWhereSql, mySqlOrderBy, myOptionalJoins)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
    End Function

#End Region

#Region " FETCH DATATABLE FOR COMBO CONTROL "
    ''' <summary>
    ''' returns a DataTable of all Rows with Primary Key and Descriptive Field Only.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' returns a DataTable of filtered Rows with Primary Key and Descriptive Field Only.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim mySql As String, myWhereSql As String, mySqlOrderBy As String, myOptionalJoins As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                myOptionalJoins = ""
                mySqlOrderBy = ""
                ' The LEFT OUTER JOIN keeps link rows whose despatch is missing, with a null
                ' [Despatch] text. Only the key and the despatch reference are returned, ordered
                ' by DespatchRef.
                mySql = "SELECT " & _
                        " [dbo].[DespatchAllocatePallet].DespatchAllocatePalletId As [ID]" & _
                        ", [dbo].[Despatch].DespatchRef AS [Despatch]" & _
                        " FROM [dbo].[DespatchAllocatePallet] " & _
                        " LEFT OUTER JOIN [dbo].[Despatch] ON [dbo].[DespatchAllocatePallet].DespatchID = [dbo].[Despatch].DespatchID"
                mySqlOrderBy = " ORDER BY dbo.Despatch.DespatchRef ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        myWhereSql = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, mySql, myWhereSql, mySqlOrderBy, myOptionalJoins)
    End Function

#End Region

#Region " LISTTESTUNIQUE "
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim mapFieldNames As String() = {}
        ' GetMappedFieldNames is given an empty array, and its result names the columns that
        ' IsRecordUniqueInDataTable compares between the row and the table.
        mapFieldNames = GetMappedFieldNames(mapFieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, mapFieldNames)
    End Function
#End Region

#Region " LIST "
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function ' FetchList

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A filter of Nothing is replaced by a new FilterArguments, which also brings the default
        ' deleted-date parameter.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments()
        End If
        Dim mySql As String, myWhereSql As String, myOptionalJoins As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The INNER JOINs drop link rows whose despatch or pallet no longer exists. The
                ' result carries both keys plus DespatchRef and PalletNumber, under the display
                ' names [Despatch] and [Pallet].
                mySql = "SELECT " & _
                        "[dbo].[DespatchAllocatePallet].DespatchAllocatePalletId AS [ID]" & _
                        ", [dbo].[Despatch].DespatchID" & _
                        ", [dbo].[Despatch].DespatchRef AS [Despatch]" & _
                        ", [dbo].[Pallet].PalletId" & _
                        ", [dbo].[Pallet].PalletNumber AS [Pallet]" & _
                        ", [dbo].[DespatchAllocatePallet].DeletedDate AS [Deleted Date]" & _
                        ", [dbo].[DespatchAllocatePallet].ConcurTimeStamp AS [Concur Time Stamp]" & _
                        " FROM [dbo].[DespatchAllocatePallet] " & _
                        " INNER JOIN dbo.[Despatch]" & _
                        " ON [dbo].[DespatchAllocatePallet].[DespatchID] = dbo.[Despatch].[DespatchID]" & _
" INNER JOIN dbo.[Pallet]" & _
                        " ON [dbo].[DespatchAllocatePallet].[PalletId] = dbo.[Pallet].[PalletId]"
                myOptionalJoins = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        myWhereSql = Data.CreateWhereFromArrayList(filterArgs)
        ' orderBySql comes from the caller unchanged. The one-argument overload passes an empty
        ' string, so this path adds no ordering of its own.
        Return FetchList(filterArgs, mySql, myWhereSql, orderBySql, myOptionalJoins)
    End Function ' FetchList
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.APPSERVER, ISystemArguments.ClientTypeIndex.CASSINI
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else 'CLIENT
                'nop
        End Select
        ' No fetch names are defined locally, so for client types other than app server and
        ' Cassini this always throws a SystemException naming the fetch and the class.
        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
        End Select
    End Function
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.APPSERVER, ISystemArguments.ClientTypeIndex.CASSINI
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else 'CLIENT
                'nop
        End Select
        ' No method names are handled locally, so a local call returns False with errmsg naming
        ' the method and the class.
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Uses the same split as the string overload: remote clients pass the DataSet to the provider,
    ''' and local calls return False with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.APPSERVER, ISystemArguments.ClientTypeIndex.CASSINI
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else 'CLIENT
                'nop
        End Select
        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                Return False
        End Select
    End Function
#End Region

#Region " LIST AS CHILDREN "
    Public Function ListAsDespatchAllocatePallets() As List(Of DespatchAllocatePallet)
        ' Passes Nothing as the filter, unlike DespatchAllocatePallets(), which passes a new
        ' FilterArguments with its default deleted-date parameter.
        Return ListAsDespatchAllocatePallets(CType(Nothing, IFilterArguments))
    End Function
    Private Function ListAsDespatchAllocatePallets(ByVal filterArgs As IFilterArguments) As List(Of DespatchAllocatePallet)
        Dim datTable As DataTable
        Dim categories As New List(Of DespatchAllocatePallet)
        Dim CurrentRecord As DespatchAllocatePallet
        Dim mySql As String = "SELECT " & _
            " DespatchAllocatePalletId, DespatchID, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp" & _
            " FROM [dbo].[DespatchAllocatePallet]"
        Dim myWhereSql As String = String.Empty
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySql, myWhereSql, "", "")
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each currentRow As DataRow In datTable.Rows
            CurrentRecord = New DespatchAllocatePallet(mSysArgs, mDbTransaction)
            CurrentRecord.OpenRecordByDataRow(currentRow)
            categories.Add(CurrentRecord)
        Next
        Return categories
    End Function
#End Region

#Region " SPECIFIC LIST GENERATOR FUNCTIONS "
    ''' <summary>
    ''' return Generic.List(Of DespatchAllocatePallet) for rows with the selected DespatchId
    ''' </summary>
    Public Function DespatchAllocatePalletsByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of DespatchAllocatePallet)
        Dim myfilterArguments As New FilterArguments
        With myfilterArguments
            ' The ">=" operator on DeletedDate keeps rows whose deletion date is on or after the
            ' given date, combined with the despatch key. For example, passing the server date
            ' with despatch 7 targets the links of despatch 7 whose DeletedDate is not earlier
            ' than that date.
            .DeletedDate(">=") = deletedDate
            .DespatchId = value
            Return DespatchAllocatePallets(myfilterArguments)
        End With
    End Function
    ''' <summary>
    ''' Reuses the same DeletedDate and DespatchId pair with ListAsDataTable, so app-server and
    ''' Cassini clients get this list from the provider.
    ''' </summary>
    Public Function ListAsDataTableByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim myfilterArguments As New FilterArguments
        With myfilterArguments
            .DeletedDate(">=") = deletedDate
            .DespatchId = value
            Return ListAsDataTable(myfilterArguments)
        End With
    End Function
    Public Function ListAsDespatchAllocatePalletsByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of DespatchAllocatePallet)
        Dim myfilterArguments As New FilterArguments
        With myfilterArguments
            .DeletedDate(">=") = deletedDate
            .DespatchId = value
            Return ListAsDespatchAllocatePallets(myfilterArguments)
        End With
    End Function
    ''' <summary>
    ''' Returns only the key and DespatchRef for the matching links, through the combo overload.
    ''' </summary>
    Public Function FetchListForComboControlByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim myfilterArguments As New FilterArguments
        With myfilterArguments
            .DeletedDate(">=") = deletedDate
            .DespatchId = value
            Return FetchListForComboControl(myfilterArguments)
        End With
    End Function
    ''' <summary>
    ''' return Generic.List(Of DespatchAllocatePallet) for rows with the selected PalletId
    ''' </summary>
    Public Function DespatchAllocatePalletsByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of DespatchAllocatePallet)
        ' The pallet variants mirror the despatch ones, with PalletId in place of DespatchId.
        Dim myfilterArguments As New FilterArguments
        With myfilterArguments
            .DeletedDate(">=") = deletedDate
            .PalletId = value
            Return DespatchAllocatePallets(myfilterArguments)
        End With
    End Function
    Public Function ListAsDataTableByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim myfilterArguments As New FilterArguments
        With myfilterArguments
            .DeletedDate(">=") = deletedDate
            .PalletId = value
            Return ListAsDataTable(myfilterArguments)
        End With
    End Function
    Public Function ListAsDespatchAllocatePalletsByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of DespatchAllocatePallet)
        Dim myfilterArguments As New FilterArguments
        With myfilterArguments
            .DeletedDate(">=") = deletedDate
            .PalletId = value
            Return ListAsDespatchAllocatePallets(myfilterArguments)
        End With
    End Function
    Public Function FetchListForComboControlByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim myfilterArguments As New FilterArguments
        With myfilterArguments
            .DeletedDate(">=") = deletedDate
            .PalletId = value
            Return FetchListForComboControl(myfilterArguments)
        End With
    End Function
    ''' <summary>
    ''' return Generic.List(Of DespatchAllocatePallet) for rows with the selected DeletedDate
    ''' </summary>
    Public Function DespatchAllocatePalletsByDeletedDate(ByVal value As DateTime) As IQueryable(Of DespatchAllocatePallet)
        ' Only the DeletedDate ">=" filter is set, so links are matched regardless of despatch or
        ' pallet.
        Dim myfilterArguments As New FilterArguments
        With myfilterArguments
            .DeletedDate(">=") = value
            Return DespatchAllocatePallets(myfilterArguments)
        End With
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim myfilterArguments As New FilterArguments
        With myfilterArguments
            .DeletedDate(">=") = value
            Return ListAsDataTable(myfilterArguments)
        End With
    End Function
    Public Function ListAsDespatchAllocatePalletsByDeletedDate(ByVal value As DateTime) As List(Of DespatchAllocatePallet)
        Dim myfilterArguments As New FilterArguments
        With myfilterArguments
            .DeletedDate(">=") = value
            Return ListAsDespatchAllocatePallets(myfilterArguments)
        End With
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim myfilterArguments As New FilterArguments
        With myfilterArguments
            .DeletedDate(">=") = value
            Return FetchListForComboControl(myfilterArguments)
        End With
    End Function
#End Region

#Region " RECORDCOUNT "
    ''' <summary>
    ''' Counts through the base RecordCount, using the same two filters as the list methods.
    ''' </summary>
    Public Function RecordCountByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim myfilterArguments As New FilterArguments
        With myfilterArguments
            .DeletedDate(">=") = deletedDate
            .DespatchId = value
            Return RecordCount(myfilterArguments)
        End With
    End Function
    Public Function RecordCountByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim myfilterArguments As New FilterArguments
        With myfilterArguments
            .DeletedDate(">=") = deletedDate
            .PalletId = value
            Return RecordCount(myfilterArguments)
        End With
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim myfilterArguments As New FilterArguments
        With myfilterArguments
            .DeletedDate(">=") = value
            Return RecordCount(myfilterArguments)
        End With
    End Function


#End Region

#Region " INNER CLASS FOR PARAMETERS "
    ''' <summary>
    ''' Each typed property registers a column of TABLE_NAME with a DbType and a comparison
    ''' operator, which defaults to "=".
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

#Region "Foreign Key Filters"
        ''' <summary>
        ''' Takes a list of despatch keys on the DespatchID column; PalletIsAllocatedToDespatch uses
        ''' it to match any despatch in one order.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(DespatchAllocatePallet.TABLE_NAME, DespatchAllocatePallet.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(DespatchAllocatePallet.TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property
#End Region

        ''' <summary>
        ''' The optional operator selects the comparison; for example, Id("&gt;") = 10 sets a filter
        ''' on keys with "&gt;" as the operator.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(DespatchAllocatePallet.TABLE_NAME, FieldNames.DespatchAllocatePalletId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(DespatchAllocatePallet.TABLE_NAME, FieldNames.DespatchAllocatePalletId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(DespatchAllocatePallet.TABLE_NAME, DespatchAllocatePallet.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(DespatchAllocatePallet.TABLE_NAME, DespatchAllocatePallet.DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(DespatchAllocatePallet.TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(DespatchAllocatePallet.TABLE_NAME, FieldNames.PalletId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' This is the same column as the default parameter added in the constructor. The list
        ''' methods set it with "&gt;=", and PalletIsAllocatedToDespatch sets it with "&gt;".
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(DespatchAllocatePallet.TABLE_NAME, FieldNames.DeletedDate, DateTime.MinValue)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(DespatchAllocatePallet.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(DespatchAllocatePallet.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(DespatchAllocatePallet.TABLE_NAME, FieldNames.CreatedDateTime, DateTime.MinValue)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(DespatchAllocatePallet.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(DespatchAllocatePallet.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' A binary filter; IsTimeStampCurrent sets it together with the key.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(DespatchAllocatePallet.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(DespatchAllocatePallet.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property

        Public Sub New()
            MyBase.New()
            ' Every new instance carries a default parameter on DeletedDate;
            ' GetDeleteFilterArguments clears parameters only for enforced deletes.
            MyBase.AddDefaultDeletedDateParameter(DespatchAllocatePallet.TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class
#End Region

#Region " FIELD NAMES "
    ''' <summary>
    ''' Column names shared by the data table, the SQL commands, the filters and the property
    ''' accessors. Id and DespatchAllocatePalletId name the same column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "DespatchAllocatePalletId"
        Public Const DespatchAllocatePalletId As String = "DespatchAllocatePalletId"

        Public Const DespatchId As String = "DespatchID"
        Public Const PalletId As String = "PalletId"


        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"

        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' The base SELECT returned by GetOpenRecordSelect, listing the same six columns as
        ''' ToArray.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " & _
        " DespatchAllocatePalletId, DespatchID, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp" & _
        " FROM [dbo].[DespatchAllocatePallet]"


        Public Shared Function ToArray() As String()
            ' The order matches the columns added in mDataTableInit; InitDataRow and GetFieldNames
            ' both use this list.
            Return New String() {DespatchAllocatePalletId, DespatchId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class
#End Region

#Region " RECORDDATA "
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As Dictionary(Of Object, Object))
            ' Creates a row first when none exists, then copies the dictionary into it. OldId and
            ' mbIsNew are derived from the incoming key: a dictionary with key 15 becomes an
            ' existing record whose next save updates row 15, while key 0 becomes a new record
            ' that inserts. RecordIsDeleted follows DeletedDate, as in its setter.
            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(Value, mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow(FieldNames.DespatchAllocatePalletId)) = 0
            Me.RecordIsDeleted = Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
        End Set
    End Property

#End Region

#Region " DATATABLE INIT "

    Protected Overrides Sub mDataTableInit()
        ' Column defaults: key 0 marks an unsaved row, and both foreign keys at -1 make the
        ' Despatch and Pallet properties return blank objects. DeletedDate starts as
        ' EmptyDateValue, and CreatedDateTime has no default until AddNew sets it.
        mDataTable = New DataTable
        With mDataTable
            Dim newcolumn As DataColumn
            newcolumn = New DataColumn(FieldNames.DespatchAllocatePalletId, GetType(Integer))
            newcolumn.DefaultValue = 0
            .Columns.Add(newcolumn)
            newcolumn = New DataColumn(FieldNames.DespatchId, GetType(Integer))
            newcolumn.DefaultValue = -1
            .Columns.Add(newcolumn)
            newcolumn = New DataColumn(FieldNames.PalletId, GetType(Integer))
            newcolumn.DefaultValue = -1
            .Columns.Add(newcolumn)
            newcolumn = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            newcolumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(newcolumn)
            newcolumn = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(newcolumn)
            newcolumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            newcolumn.DefaultValue = Nothing
            .Columns.Add(newcolumn)
        End With
    End Sub
#End Region

    ''' <summary>
    ''' return true if a pallet is already assigned to this despatch
    ''' </summary>
    Public Shared Function PalletIsAllocatedToDespatch(ByVal sysArgs As ISystemArguments, ByVal despatchId As Integer, ByVal palletId As Integer, ByVal tran As DbTransaction, ByVal enableDespatchingFromSameOrder As Boolean) As Boolean
        Dim myfilterArguments As New FilterArguments
        With myfilterArguments
            ' Uses the local clock, not the server date, so only links whose DeletedDate is later
            ' than this machine's current time match.
            .DeletedDate(">") = Now
            ' With the order flag on, the pallet counts as allocated if it is linked to any
            ' despatch that GetOrderDespatchIds returns for this despatch; otherwise only this
            ' despatch is checked. For example, if despatch 5 shares an order with despatch 6 and
            ' pallet 20 is linked only to 6, the result is True with the flag on and False with it
            ' off.
            If enableDespatchingFromSameOrder Then
                .DespatchIds = New Despatch(sysArgs, tran).GetOrderDespatchIds(despatchId)
            Else
                .DespatchId = despatchId
            End If
            .PalletId = palletId
            ' ListAsDataTable runs on a new instance in the given transaction, so for app-server
            ' and Cassini clients the check goes through the provider. A table of Nothing or one
            ' with no rows means the pallet is not allocated.
            Dim data As DataTable = New DespatchAllocatePallet(sysArgs, tran).ListAsDataTable(myfilterArguments)
            If data Is Nothing OrElse data.Rows.Count < 1 Then
                Return False
            Else
                Return True
            End If
        End With
    End Function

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
    ''' Sets the class name used in the open and delete error messages, and turns on DeletedDate
    ''' handling in the base class.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True

    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        ' Supplies FieldNames.OpenRecordSelect as the base SELECT for opening records.
        Return FieldNames.OpenRecordSelect
    End Function


End Class
