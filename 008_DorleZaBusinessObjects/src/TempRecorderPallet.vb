Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.Reflection
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
<DataContract()> _
Public Class TempRecorderPallet
    Inherits BaseBusinessClass


#Region "Contants"
    ' Name of field used to find the Primary Key for a record from searching with a partial value
    Public Const DISPLAY_FIELDNAME As String = "PalletId"
#End Region

#Region "Declarations"
    Private _pallet As Pallet
    Private _despatch As Despatch
    Public SkipDbUniquesness As Boolean
    ' Name of class for displaying in text e.g. in messages
    ' eg.  "Customer cannot be " , cClassNameToText
    Public Const ClassNameToText As String = "Temp Recorder Pallet"
#End Region

#Region "Constants"
    ' Eg. "[dbo].[Customer]"
    Public Const TABLE_NAME As String = "[dbo].[TempRecorderPallet]"
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
#End Region

#Region "Methods"
    ''' <summary>
    ''' Appended to LIST_SQL in ListAsDataTable. In LIST_SQL, AlternatePalletNumber falls back to
    ''' PalletNumber when it is empty or NULL, since a NULL comparison is not true. The inner joins
    ''' omit rows whose pallet or despatch row is missing.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PalletId"
    ' SQL We'll use for listing - insert base parameters and conditions
    Private Const LIST_SQL As String = "SELECT TempRecorderPallet.TempRecorderPalletId, TempRecorderPallet.PalletId, Pallet.PalletNumber, CASE WHEN AlternatePalletNumber <> '' THEN AlternatePalletNumber ELSE PalletNumber END AS AlternatePalletNumber, TempRecorderPallet.DespatchId, Despatch.DespatchRef, TempRecorderPallet.DespatchTempRecorder, TempRecorderPallet.DespatchTempRecorderValue FROM TempRecorderPallet INNER JOIN Despatch ON TempRecorderPallet.DespatchId = Despatch.DespatchID INNER JOIN Pallet ON TempRecorderPallet.PalletId = Pallet.PalletId"

#End Region

#Region "Interface"
    ' Return an empty FilterArguents object
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        ' The returned instance already carries the default DeletedDate parameter from the
        ' FilterArguments constructor.
        Return New TempRecorderPallet.FilterArguments
    End Function

    ' Get the Field Name that corresponds to a Property
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        ' Only the listed properties can appear in filter expressions. Any other, such as Pallet
        ' or Despatch, throws NotSupportedException.
        Select Case m.Name
            Case "ID" : Return "TempRecorderPalletId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "DespatchId" : Return "DespatchId"
            Case "DespatchTempRecorder" : Return "DespatchTempRecorder"
            Case "DespatchTempRecorderValue" : Return "DespatchTempRecorderValue"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ' Defines if we have a user interface for editing this entity or if it's just loaded programtically
    ' (ie an entity not appearing on a menu )
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ' Used to list a record in the Edit Function
    Public Overrides Function toString() As String
        Return UniqueDescription
    End Function

    ' Provides a description for the current record for identifying in error messages.
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder is always empty at the check, so no separator is added. The description
            ' is just the pallet id, for example "42", or "-1" when unset.
            Dim sResult As New StringBuilder
            If sResult.Length > 0 Then sResult.Append(", ")
            sResult.Append(PalletId.ToString) ' Pallet
            Return sResult.ToString
        End Get
    End Property

    ' Return a string representatio of the value used to locate a record  e.g. To find CODE='ABC"
    ' applications should call:  .FindText = "'ABC'"
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ' Return the Field used as the Primary Key in the query associated with the defined Fetch list
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "TempRecorderPalletId"
        End Get
    End Property
    ' Return the Field used typically as the ID (Primary Key field) for list controls.
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "TempRecorderPalletId"
        End Get
    End Property

    ' Return the Field used for display in list controls.
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ' Return the table name (or alias, for tables with extended properies) that this object represents.
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ' Return Boolean indicating if any new or modified data not yet saved.
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated

        End Get
    End Property
    Public Overrides Property [ID]() As Object
        Get
            ' A missing id reads as 0. The RecordData setter treats 0 as a new record and
            ' OpenRecord rejects it.
            If IsDBNull(mDataRow.Item("TempRecorderPalletId")) Then
                Return 0
            Else
                Return mDataRow.Item("TempRecorderPalletId")
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow.Item("TempRecorderPalletId") = DBNull.Value
            Else
                mDataRow.Item("TempRecorderPalletId") = value
            End If

        End Set
    End Property
#End Region

#Region "Properties"

    ' Wrapper property 
    <DisplayName("Pallet")> _
    <RadPropertyKey(TABLE_NAME, "PalletId")> _
    <Required(ErrorMessage:="Pallet is required")> _
    <UIHint("DDLPallets")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property PalletId() As Integer
        Get
            ' The column defaults to -1, which the Pallet property treats as no pallet.
            Return mDataRow.Item(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item(DISPLAY_FIELDNAME) = value
        End Set
    End Property
    ' PalletId
    '   Property to hold a field value in a data row.  On Set it validates the
    Public ReadOnly Property Pallet() As Pallet
        Get
            ' The cached Pallet shares this object's system arguments and transaction, so it reads
            ' uncommitted changes made in the same transaction. It starts blank and is reloaded
            ' only when PalletId differs from its ID.
            If _pallet Is Nothing Then
                _pallet = New Pallet(mSysArgs, mDbTransaction)
                _pallet.AddNew()
            End If
            With _pallet
                If CInt(.ID) <> PalletId Then
                    ' -1 is the column default for an unset pallet, so the cache is reset to a
                    ' blank record rather than opened.
                    If PalletId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(PalletId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing so the next access retries the
                            ' load instead of returning a stale pallet.
                            _pallet = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _pallet
        End Get
    End Property

    ' Wrapper property 
    <DisplayName("Despatch")> _
    <RadPropertyKey(TABLE_NAME, "DespatchId")> _
    <Required(ErrorMessage:="Despatch is required")> _
    <UIHint("DDLDespatchs")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property DespatchId() As Integer
        Get
            Return mDataRow.Item("DespatchId")
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item("DespatchId") = value
        End Set
    End Property
    ' DespatchId
    '   Property to hold a field value in a data row.  On Set it validates the
    Public ReadOnly Property Despatch() As Despatch
        Get
            ' Same rules as Pallet: shared transaction, reload only when DespatchId changes, -1
            ' gives a blank record, and a failed load clears the cache and throws.
            If _despatch Is Nothing Then
                _despatch = New Despatch(mSysArgs, mDbTransaction)
                _despatch.AddNew()
            End If
            With _despatch
                If CInt(.ID) <> DespatchId Then
                    If DespatchId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(DespatchId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            _despatch = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _despatch
        End Get
    End Property

    ' Property to hold a field value in a data row.  On Set it validates the
    <DisplayName("Despatch Temp Recorder")> _
    <RadPropertyKey(TABLE_NAME, "DespatchTempRecorder")> _
    <Required(ErrorMessage:="Despatch Temp Recorder is required")> _
    Public Property DespatchTempRecorder() As Integer
        Get
            Return mDataRow.Item("DespatchTempRecorder")
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item("DespatchTempRecorder") = value
        End Set
    End Property

    ' Property to hold a field value in a data row.  On Set it validates the
    <DisplayName("Despatch Temp Recorder Value")> _
    <RadPropertyKey(TABLE_NAME, "DespatchTempRecorderValue")> _
    <Required(ErrorMessage:="Despatch Temp Recorder Value is required")> _
    <StringLength(50)> _
   Public Property DespatchTempRecorderValue() As String
        Get
            Return mDataRow.Item("DespatchTempRecorderValue")
        End Get
        Set(ByVal value As String)

            ' The value is trimmed before storing, so "  R1 " is saved as "R1". A whitespace-only
            ' value becomes empty and then fails ValidateRecord, and Trim turns Nothing into "".
            mDataRow.Item("DespatchTempRecorderValue") = Trim(value)
        End Set
    End Property

    ' Property to hold a field value in a data row.  On Set it validates the
    <DisplayName("Deleted Date")> _
    <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
    <DisplayFormat(dataFormatString:="{0:dd/MM/yy}")> _
   Public Property DeletedDate() As DateTime
        Get
            Return mDataRow.Item("DeletedDate")
        End Get
        Set(ByVal value As DateTime)
            ' DateTime.MinValue is normalised first so both it and EmptyDateValue mean "not
            ' deleted". RecordIsDeleted is derived from the normalised value.
            If value = DateTime.MinValue Then value = Constants.EmptyDateValue
            RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow.Item("DeletedDate") = value
        End Set
    End Property

    ' Property to hold a field value in a data row.  On Set it validates the
    <DisplayName("Created Date Time")> _
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
    <DisplayFormat(dataFormatString:="{0:dd/MM/yy}")> _
   Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' The column has no default, so a DBNull here reads as DateTime.MinValue.
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then Return DateTime.MinValue Else Return mDataRow.Item("CreatedDateTime")
        End Get
    End Property

    ' Return Concurreny Timestamp .  On Set it updates the current row value without setting 'DataHasChanged' property
    '   so to avoid triggerring an update when saving.
    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A record never saved has no timestamp and reports Nothing.
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then Return Nothing Else Return mDataRow.Item("ConcurTimeStamp")
        End Get
        Set(ByVal value As Byte())
            mDataRow.Item("ConcurTimeStamp") = value
        End Set
    End Property

#End Region

#Region "Methods"

    ' Set he object state to 'New'
    Public Overrides Sub AddNew()
        ' This resets all state for a fresh insert. OldId 0 makes the timestamp check look up id
        ' 0, and the new row takes the defaults from mDataTableInit.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow.Item("CreatedDateTime") = Date.Now

        mDataRow.Item("DeletedDate") = Constants.EmptyDateValue

    End Sub

    ' Set he object state to 'New' and change the 'ID' when copying an existing record to create a new record.
    Public Overrides Sub Clone() ' Implements IDataObject.Clone
        ' All field values are kept and only the identity is reset, so the next save inserts a
        ' copy. The old timestamp stays in the row, but the insert parameter is output-only, so it
        ' is not sent.
        mbIsNew = True
        OldId = 0
        mDataRow.Item("TempRecorderPalletId") = 0

    End Sub

    ' Does a row exist in the database
    '   Similar to 'OpenRecord' but doesn't load any data if it exists.
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ' Does a row exist in the database based on a single value.
    '   Uses the value for the record's primary key.

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull answers False without a query. A value that cannot convert to Integer throws from
        ' CType.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = CType(value, Integer)
        End With
        Return RecordExists(filterArgs)
    End Function
    ' Initialise the data Row.  ntended to be called from derived classes to initialise additional fields.
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance supplies a NewRow carrying this class's column defaults, which the
        ' base overload uses for the FieldNames columns.
        Dim dataTable As New TempRecorderPallet(mSysArgs, mDbTransaction)
        Dim rowNewCustomer As DataRow = dataTable.mDataTable.NewRow()
        InitDataRow(dataRow, rowNewCustomer, FieldNames.ToArray)

    End Sub

    ' Get the Id of a record from a lookup of the primary name field.
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ' Return the Requested fields in the order required for the select statement 
    '   - override the default which re-orders the ID to the start.
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
    ' Open the requested record.
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        ' Nothing also converts to 0 here, so both return a Warning without querying.
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = CType(value, Integer)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ' Load the first record found based on the given filters
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ' Save the data to the database.
    Public Overrides Function SaveRecord() As IMethodResult ' Implements IDataObject.SaveRecord
        Return MyBase.SaveRecord()
    End Function
    ' Save the data to the database, and also broadcast events if the flag is set to do so.
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim mr As IMethodResult = New MethodResult
        Dim eAction As IObjectEvents.zalbeRexAction
        ' The action is chosen before saving because mbIsNew is cleared after a successful insert.
        If mbIsNew Then
            eAction = IObjectEvents.zalbeRexAction.Added
        Else
            eAction = IObjectEvents.zalbeRexAction.Changed
        End If

        ' Silverlight and MVC clients never touch the database here. The data provider does the
        ' save and fills ErrorMessage, and any failure is reported as UserDefinedWarning.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Silverlight, ISystemArguments.ClientTypeIndex.MVC
                '   Call the Dataprovider to perform the work
                Dim myMethodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(CType(Me, IDataObject), myMethodResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(eAction, [ID])
                    myMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    myMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.UserDefinedWarning
                End If
                Return myMethodResult
            Case Else
                ' Field checks run first and the timestamp check is appended, so all problems come
                ' back together and nothing is written while any remain.
                ReOpenRequired = False
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ' Check if unique and set out errors collection
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                Else
                    ' Save only if has changes
                    If Not HasChanges Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    ' Commit the data
                    Try
                        Dim sqlCommand As Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                        ' Exit if we don't make any impact - eg. record may have been edited since we opened it.
                        If ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCommand) Then
                            ' ReturnId is only read for inserts. Updates already know their id
                            ' from OldId.
                            If mbIsNew Then mDataRow.Item("TempRecorderPalletId") = CType(mDb.GetParameterValue(sqlCommand, "ReturnId"), Integer)
                            ' The literal is non-empty, so the refreshed timestamp is always
                            ' copied back after a successful write.
                            If "ConcurTimeStamp".Length > 0 Then mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(sqlCommand, "ConcurTimeStamp")
                            SaveRecordAudit(eAction)
                            mDataRow.AcceptChanges()
                            If broadCastEvents Then Broadcast(eAction, [ID])
                            ' OldId feeds WhereId in CreateUpdateDbCommand and the Id filter in
                            ' IsTimeStampCurrent. It must be set before the next save, or that
                            ' save targets id 0.
                            OldId = [ID]
                            mbIsNew = False
                            mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                        Else
                            ' The caller has to reload the record before another save can succeed,
                            ' because the held timestamp no longer matches.
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                        End If

                    Catch ex As Exception
                        mr = New MethodResult("Error Saving Temp Recorder Pallet", ex)
                    End Try
                End If
                Return mr
        End Select
    End Function

    ' Save the data to the database.
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        ' Silverlight and MVC hand the whole operation to the data provider. Locally, checked
        ' values are added and unchecked values removed, stopping at the first failure. Saves that
        ' already succeeded are not undone unless the caller's transaction is rolled back.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Silverlight, ISystemArguments.ClientTypeIndex.MVC
                Dim myMethodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(CType(Me, IDataObject), parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, myMethodResult.ErrorMessage) Then
                    myMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    myMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.UserDefinedWarning
                End If
                Return myMethodResult
            Case Else
                Dim intParentId As Integer = CType(parentId, Integer) ' Parent pallet id applied to each link row
                Dim filterArgs As New FilterArguments

                With filterArgs
                    ' Add new child records
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim intId As Integer = CType(checkedValues(i), Integer)
                        .ClearFilterParameters()
                        .PalletId = intParentId
                        .DespatchId = intId

                        ' our link table can have multiple rows for the same child object (Despatch, grading rule etc...), so we'll add if not check for duplicates.
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            Me.PalletId = intParentId
                            Me.DespatchId = intId

                            Dim result As IMethodResult = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                        End If
                    Next
                    ' Delete child records
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim intId As Integer = CType(unCheckedValues(i), Integer)
                        .ClearFilterParameters()
                        .PalletId = intParentId
                        .DespatchId = intId
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is left True on this instance after the loop, which
                            ' changes later DeleteRecord and GetDeleteFilterArguments behaviour.
                            EnforceDelete = True
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function


    ' Defines if the primary table (or quick search field) has changes which can be saved.
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ' Return an SQLCommand that has been populated with parameter values for saving,
    '   passing the parameter property from the current TempRecorderPallet object with the 
    '   corresponding database field.
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        ' The statement is chosen by mbIsNew, while bIsInsert only sets the timestamp parameter
        ' direction. SaveRecord passes mbIsNew for both, so they agree.
        Dim myDbCommand As System.Data.Common.DbCommand
        ' Note the SaveType could be set to override and support an insert or update regardless of the if its an add or update.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        ' Add parameters
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sSQL As New StringBuilder
        ' Generate the INSERT query

        sSQL.Append("INSERT INTO [dbo].[TempRecorderPallet](")
        ' The column list and the VALUES list must stay in the same order. TempRecorderPalletId,
        ' CreatedDateTime and ConcurTimeStamp are left for the database to supply, so the local
        ' Date.Now set in AddNew is never written.
        sSQL.Append(DISPLAY_FIELDNAME)
        sSQL.Append(", DespatchId")
        sSQL.Append(", DespatchTempRecorder")
        sSQL.Append(", DespatchTempRecorderValue")
        sSQL.Append(", DeletedDate")
        sSQL.Append(") VALUES(")
        sSQL.Append(" @PalletId")
        sSQL.Append(", @DespatchId")
        sSQL.Append(", @DespatchTempRecorder")
        sSQL.Append(", @DespatchTempRecorderValue")

        sSQL.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity created in this batch, so identities generated by
        ' triggers on other tables are not picked up. The same SELECT returns the new row's
        ' timestamp for the next update.
        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TempRecorderPallet] WHERE TempRecorderPalletId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sSQL.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sSQL As New StringBuilder
        ' Generate the UPDATE query
        sSQL.Append("UPDATE [dbo].[TempRecorderPallet] SET ")
        ' The SET list is built by the base class. Its parameter names must match those added in
        ' SaveRecordDbCommandCreateAddParameters.
        sSQL.Append(SaveRecordUpdateSQLGet())
        ' The WHERE clause matches on both the id and the timestamp read when the record was
        ' opened. If another user has saved since, no row is updated, and SaveRecord then returns
        ' ConcurrencyError instead of overwriting their change.
        sSQL.Append(" WHERE TempRecorderPalletId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TempRecorderPallet] WHERE TempRecorderPalletId=@WhereId")

        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sSQL.ToString)
        ' WhereId comes from OldId, not from the row's current ID. Changing ID in the row does not
        ' retarget the update; OldId must be refreshed after every successful save.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' Parameter names must match the @ names in the INSERT and in the generated SET list.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, PalletId)
        myDb.AddInParameter(myDbCommand, "DespatchId", DbType.Int32, DespatchId)
        myDb.AddInParameter(myDbCommand, "DespatchTempRecorder", DbType.Int32, DespatchTempRecorder)
        myDb.AddInParameter(myDbCommand, "DespatchTempRecorderValue", DbType.String, DespatchTempRecorderValue)

        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' The command is cast to SqlCommand so a binary parameter can be added directly. Any other
        ' provider's command type would raise InvalidCastException here.
        Dim sqlPAram As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the timestamp is only read back. On update it also carries the current stamp
        ' into the WHERE match, so both directions are needed.
        If bIsInsert Then
            sqlPAram.Direction = ParameterDirection.Output
        Else
            sqlPAram.Direction = ParameterDirection.InputOutput
            sqlPAram.Value = Me.ConcurTimeStamp
        End If
        ' Receives SCOPE_IDENTITY on insert and echoes WhereId on update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ' Check if valid to save, and send back a list of errors.
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        ' Every failing field is collected rather than stopping at the first. The -1 defaults for
        ' PalletId and DespatchId count as not specified.
        Dim issues As New List(Of IValidateRecordResult)

        If PalletId <= 0 Then issues.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Pallet must be specified."))
        If DespatchId <= 0 Then issues.Add(New ValidateRecordResult("DespatchId", "Despatch must be specified."))
        If DespatchTempRecorder = 0 Then issues.Add(New ValidateRecordResult("DespatchTempRecorder", "Despatch Temp Recorder must be specified."))
        ' Empty is the column default, and the setter turns whitespace-only input into empty.
        If String.IsNullOrEmpty(DespatchTempRecorderValue) Then issues.Add(New ValidateRecordResult("DespatchTempRecorderValue", "Despatch Temp Recorder Value must be specified."))

        Return issues
    End Function

    ' Check if record is unique and
    ' If the record is not valid for saving, populate collection with errors, else return and empty collection.
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' A failed timestamp check is reported as a validation error against ConcurTimeStamp, so
        ' it is returned alongside any field errors.
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End Sub
    ' Check if Concur Timestamp matches the current database value
    '   This is used to check if another user has overwritten the record; thus a warning message is generated to alert the user
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The literal is non-empty, so the timestamp is always checked.
        If "ConcurTimeStamp".Length = 0 Then Return True
        ' Construct filter parameters based on the ID values
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' OldId is 0 for a record that has never been saved.
            .Id = OldId
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)

    End Function

    ' Delete the current row
    ' If broadCastEvents = true (default) then a deletion event is broadcast
    ' Returns MethodResult
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        '   Do not allow 0 as an option, to avoid deleting all records!
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to delete " & ClassNameAsWords & " & record where TempRecorderPalletId has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            ' Both the remote and the local path broadcast
            ' the value passed in.
            Case ISystemArguments.ClientTypeIndex.MVC, ISystemArguments.ClientTypeIndex.Silverlight
                ' Call the Dataprovider to perform the work
                Dim myMethodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(CType(Me, IDataObject), value, ignoreWarnings, EnforceDelete, myMethodResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    myMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    myMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.UserDefinedWarning
                End If
                Return myMethodResult
            Case Else
                Try
                    Dim mr1 As IMethodResult = OpenRecord(value)
                    ' A row already marked deleted before the server's current date is treated as
                    ' done. Success is returned without touching the database unless EnforceDelete
                    ' is set, so repeat deletes are harmless.
                    If mr1.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If mr1.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return mr1
                    End If
                    ' ignoreWarnings is passed as True, so warnings never block a delete at this
                    ' point.
                    mr1 = DeleteRecordOK(value, True)
                    If mr1.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return mr1
                    End If

                    mr1 = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If mr1.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return mr1
                    End If

                    Dim filterArgs As New FilterArguments()
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = CType(value, Integer)
                    End With
                    Using sqlCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCommand)
                    End Using
                    ' The state, audit and broadcast follow the delete command and only run if it
                    ' did not throw.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' SqlExceptions with this error code get a foreign key message built from the
                    ' server text. All other exceptions get a generic message.
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Temp Recorder Pallet' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select

    End Function

    ' Check if the record can be safely deleted..
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim mr As New MethodResult(IMethodResult.MethodResultStatus.Warning)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.MVC, ISystemArguments.ClientTypeIndex.Silverlight
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(CType(Me, IDataObject), value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
                    mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Warning
                End If
                Return mr
            ' No local checks exist. mr is newly created with empty messages, so both tests fall
            ' through and the result is Success. ignoreWarnings only makes it return earlier.
            Case Else
                Dim sTypeBeingDeleted As String = ClassNameAsWords
                If Len(mr.ErrorMessage) > 0 Then
                    Return mr
                End If

                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                If Len(mr.WarningMessage) > 0 Then Return mr

                mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Return mr
        End Select
    End Function

    ' Delete the requested records - takes into account if they are all allowed, and also links with other DB tables.
    '    If broadCastEvents = true (default) then a deletion event is broadcast
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        ' The worker instance is built without mDbTransaction, so these deletes do not join this
        ' object's transaction.
        Return DeleteRecordsByIds(New TempRecorderPallet(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ' Delete all records.
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        ' Only the default DeletedDate parameter added by the FilterArguments constructor
        ' restricts which rows are affected.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ' This will remove any child records when the main record is deleted.
    '    If broadCastEvents = true (default) then deletion events are broadcast
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Try

            ' No child records - so do nothing.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Temp Recorder Pallet", ex)
        End Try
    End Function

    ' Create a filter argument structure for deleting records efficiently.
    ' By default the filter argument includes any DeletedDate fields so only those not deleted are affected,
    '   but if the 'enforce delete' flag is set the filters are cleared so all records are deleted.
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        ' EnforceDelete stays set on the instance once assigned, for example by
        ' SaveCheckedListData. Later calls here then also clear the filters.
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    ' Delete RECORDS for the PalletId relationship with this object.
    Public Function DeleteRecordsByPalletId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PalletId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ' Delete RECORDS for the DespatchId relationship with this object.
    Public Function DeleteRecordsByDespatchId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.DespatchId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ' Re-Activate this record, by changing the Deleted Date to an earlier time.

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' The literal is non-empty, so this never exits.
        If "DeletedDate".Length = 0 Then Exit Sub

        ' A separate instance is used so this object's row and state are left as they are. It
        ' shares the transaction, and its save goes through full validation and the timestamp
        ' check.
        Dim record As New TempRecorderPallet(mSysArgs, mDbTransaction)
        Dim mr As IMethodResult = record.OpenRecord(value)
        If mr.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(mr.ErrorMessage)
        ' The cutoff is one minute before the stored deletion, so children deleted in the same
        ' operation fall on or after it. For example, deleted at 10:15 gives 10:14. This class
        ' reactivates no children.
        Dim originalDeletedDate As DateTime = record.DeletedDate.AddMinutes(-1)
        ' The DeletedDate setter also clears RecordIsDeleted.
        record.DeletedDate = Constants.EmptyDateValue ' Allow for the 'latest  value
        mr = record.SaveRecord()
        If mr.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(mr.ErrorMessage)
        '  reactivate any child recs which were deleted at the same time
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub
    ' Re-Activate child records which were deleted at the same time as this record. 
    '   The originalDeletedDate variable gives the date that this record was DeletedDate in the database - not the current object'
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
    End Sub
    'Generated Fetch function for tabbed child control on Form: Pallet
    Public Function TempRecorderPallets() As IQueryable(Of TempRecorderPallet)
        Return TempRecorderPallets(New FilterArguments)
    End Function

    'Generated Fetch function for tabbed child control on Form: Pallet
    Private Function TempRecorderPallets(ByVal filterArgs As IFilterArguments) As IQueryable(Of TempRecorderPallet)
        Dim result As New List(Of TempRecorderPallet)

        Dim sSQL As String = "SELECT  TempRecorderPalletId, PalletId, DespatchId, DespatchTempRecorder, DespatchTempRecorderValue, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TempRecorderPallet]"
        Dim sWhere As String = String.Empty
        Dim datTable As DataTable

        Using sqlCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
        End Using
        For Each dRow As DataRow In datTable.Rows
            Dim objectBeingRead As New TempRecorderPallet(mSysArgs, mDbTransaction)
            objectBeingRead.OpenRecordByDataRow(dRow)
            result.Add(objectBeingRead)
        Next
        Return result.ToArray.AsQueryable

    End Function
    ' Fetch the records as a datatable
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' Silverlight and MVC use the data provider. Locally only an empty OptionalStringArgument is
    ''' supported, and Nothing also matches "" in a VB Select Case; any other value throws
    ''' SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim sSqlSelect As String
        Dim sSqlOrderBy As String
        Dim sSqlGroupBy As String
        Dim sSqlWhere As String
        ' Choose which SQL statement to use, based on the 'identifier' flag
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Silverlight, ISystemArguments.ClientTypeIndex.MVC
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(CType(Me, IDataObject), filterArgs)
            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSqlSelect = LIST_SQL
                        sSqlOrderBy = LIST_SQL_ORDER_BY
                        sSqlGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                sSqlWhere = CreateWhereFromArrayList(filterArgs)
                Using sqlCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSqlSelect, sSqlWhere, sSqlOrderBy, sSqlGroupBy)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
                End Using
        End Select

    End Function

    ' Data Combo List.  Fetch the records as a datatable with just the fields for the combo box
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    ''' <summary>
    ''' Unlike the other list methods, there is no client-type branch here, so this always builds
    ''' SQL locally.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim sSql As String
        Dim sSqlOrderBy As String
        Dim sSqlGroupBy As String

        ' Choose which SQL statement to use, based on the 'filterArgs.OptionalStringArgument' flag
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSqlGroupBy = ""
                sSqlOrderBy = ""
                sSql = "SELECT  [dbo].[TempRecorderPallet].TempRecorderPalletId As [ID], [dbo].[Pallet].PalletNumber AS [Pallet] FROM [dbo].[TempRecorderPallet]  LEFT OUTER JOIN [dbo].[Pallet] ON [dbo].[TempRecorderPallet].PalletId = [dbo].[Pallet].PalletId"
                sSqlOrderBy = " ORDER BY dbo.Pallet.PalletNumber ASC"

                ' This is the query that runs. The LEFT OUTER JOIN keeps links whose pallet row is
                ' missing, with a null Pallet column.
                sSql = "SELECT  [dbo].[TempRecorderPallet].TempRecorderPalletId As [ID], [dbo].[Pallet].PalletId, [dbo].[Pallet].PalletNumber AS [Pallet], [dbo].[TempRecorderPallet].DespatchTempRecorder FROM [dbo].[TempRecorderPallet]  LEFT OUTER JOIN [dbo].[Pallet] ON [dbo].[TempRecorderPallet].PalletId = [dbo].[Pallet].PalletId"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSql, sWhere, sSqlOrderBy, sSqlGroupBy)
    End Function


    ' Override to check if a record is unique prior to adding it to the internal combo datatable
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim uniqueFields(-1) As String

        ' Call this procedure here with the correct set of fields to test for uniqueness
        uniqueFields = GetMappedFieldNames(uniqueFields)

        Return IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function

    ' Fetch the records as a list of objects or datatable depending on if mSysArgs.ClientType is Silverlight or not.
    ' No arguments will fetch all records in the order specified by the default orderBy SQL, else use the paramters to filter/sort as required.
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return Me.FetchList(filterArgs, orderBySql)
    End Function

    ' Fetch the records as a list of objects or datatable depending on if mSysArgs.ClientType is Silverlight or not.
    '     If no 'OrderBySQLfilterArgs.OptionalStringArgument' is set, then the order is by column 1.
    '   No arguments will fetch all records in the order specified by the default orderBy SQL, else use the paramters to filter/sort as required.
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing filter becomes a default one, so the default DeletedDate parameter still
        ' applies.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim sSql As String
        Dim sSqlGroupBy As String
        Dim sWhere As String
        ' Choose which SQL statement to use, based on the  filterArgs.OptionalStringArgument flag
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSqlGroupBy = ""
                ' The inner joins omit rows whose pallet or despatch is missing, unlike the combo
                ' query.
                sSql = "SELECT [dbo].[TempRecorderPallet].TempRecorderPalletId AS [ID], [dbo].[Pallet].PalletId, [dbo].[Pallet].PalletNumber AS [Pallet], [dbo].[Despatch].DespatchID, [dbo].[Despatch].DespatchRef AS [Despatch], [dbo].[TempRecorderPallet].DespatchTempRecorder AS [Despatch Temp Recorder], [dbo].[TempRecorderPallet].DespatchTempRecorderValue AS [Despatch Temp Recorder Value], [dbo].[TempRecorderPallet].DeletedDate AS [Deleted Date], [dbo].[TempRecorderPallet].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[TempRecorderPallet]  INNER JOIN dbo.[Pallet] ON [dbo].[TempRecorderPallet].[PalletId] = dbo.[Pallet].[PalletId] INNER JOIN dbo.[Despatch] ON [dbo].[TempRecorderPallet].[DespatchId] = dbo.[Despatch].[DespatchID]"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sWhere = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sSql, sWhere, orderBySql, sSqlGroupBy)
    End Function

    ' Get a dataset of temptable for generating the Temp DataTables for printing Multiple records in a single report 
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Silverlight, ISystemArguments.ClientTypeIndex.MVC
                Return mSysArgs.DalvaVanProvider.FetchDataSet(CType(Me, IDataObject), fetchName, filterArgs)
            Case Else
                ' No fetch names are handled locally, so every local call throws.
                Select Case fetchName

                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ' Process data passed to the object, and return data if requested.
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Silverlight, ISystemArguments.ClientTypeIndex.MVC
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), methodName, szData, errmsg)
            Case Else
                ' No method names are handled locally, so every local call returns False with
                ' errmsg set.
                Select Case methodName

                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
    ' Get a dataset of temptable for updating the data in the DB from the Temp DataTables on XML web services 
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Silverlight, ISystemArguments.ClientTypeIndex.MVC
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), fetchName, dsData, errMsg)
            Case Else
                ' No names are handled locally, so every local call returns False with errMsg set.
                Select Case fetchName
                    ' Note if the webservice is expected to receive return data, then the 'PerformOperation' Method
                    '   of the XXXX.bll class needs to populate an instance of that class with the returned data.

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select

        End Select
    End Function

#Region "Typed Fetchlist functions returning objects instead of datatables"
    ' Return a typed list of objects, optionally using a filter object.
    '   the fields falling outside the scope of the object are loaded separately.
    Public Function ListAsTempRecorderPallets() As List(Of TempRecorderPallet)
        Return ListAsTempRecorderPallets(Nothing)
    End Function
    ''' <summary>
    ''' Nothing is passed to CreateCommand as is, with no FilterArguments substituted.
    ''' </summary>
    Private Function ListAsTempRecorderPallets(ByVal filterArgs As IFilterArguments) As List(Of TempRecorderPallet)
        Dim result As New List(Of TempRecorderPallet)
        ' Use the base list as which only has the columns for the objects, and then join to find the other fields...
        Dim sSQL As String = "SELECT  TempRecorderPalletId, PalletId, DespatchId, DespatchTempRecorder, DespatchTempRecorderValue, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TempRecorderPallet]"
        Dim sWhere As String = String.Empty
        Dim datTable As DataTable

        Using sqlCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
        End Using
        For Each dRow As DataRow In datTable.Rows
            Dim objectBeingRead As New TempRecorderPallet(mSysArgs, mDbTransaction)
            objectBeingRead.OpenRecordByDataRow(dRow)
            result.Add(objectBeingRead)
        Next
        Return result
    End Function
    ''' <summary>
    ''' Rows deleted before deletedDate are excluded. These by-key helpers differ only in which key
    ''' they set and in the result shape.
    ''' </summary>
    Public Function TempRecorderPalletsByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of TempRecorderPallet)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId = value
        Return TempRecorderPallets(filterArgs)
    End Function
    Public Function ListAsDataTableByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsTempRecorderPalletsByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of TempRecorderPallet)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId = value
        Return ListAsTempRecorderPallets(filterArgs)
    End Function
    Public Function FetchListForComboControlByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId = value
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function TempRecorderPalletsByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of TempRecorderPallet)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId = value
        Return TempRecorderPallets(filterArgs)
    End Function
    Public Function ListAsDataTableByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsTempRecorderPalletsByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of TempRecorderPallet)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId = value
        Return ListAsTempRecorderPallets(filterArgs)
    End Function
    Public Function FetchListForComboControlByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId = value
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function TempRecorderPalletsByDeletedDate(ByVal value As Date) As IQueryable(Of TempRecorderPallet)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return TempRecorderPallets(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsTempRecorderPalletsByDeletedDate(ByVal value As Date) As List(Of TempRecorderPallet)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsTempRecorderPallets(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ' Count the records using the appropriate filters.
    Public Function RecordCountByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId = value
        Return RecordCount(filterArgs)
    End Function
    ' Count the records using the appropriate filters.
    Public Function RecordCountByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId = value
        Return RecordCount(filterArgs)
    End Function
    ' Count the records using the appropriate filters.
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#End Region

#Region "New and Clone"
    ' Constructor - Set the SysArgs and the DbTransaction properties.
    Public Sub New()
        MyBase.New()
    End Sub

    ' Constructor - sets the variables for this instance.
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

#End Region

#Region "Misc Methods"
    ''' <summary>'
    ''' Set the object state to 'New' 
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <param name="transaction"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' UsesDeletedDate marks the entity as soft-deletable for the base class.
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ' Return the SELECT clause for reading a record.
    Public Overrides Function GetOpenRecordSelect() As String
        ' We'll just fetch all the columns.
        Return "SELECT  TempRecorderPalletId, PalletId, DespatchId, DespatchTempRecorder, DespatchTempRecorderValue, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TempRecorderPallet]"
    End Function

    ' Return or Set all the property values using a dictionary list of field names and associated properties.
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)

        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' Flags are derived after the copy, in this order. OldId must come from the loaded id,
            ' an id of 0 means new, and a non-empty DeletedDate means deleted.
            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(value, mDataRow)
            ' Update the OldId, Deleted state and IsNew state  - these are usually held in attributes
            OldId = [ID]
            mbIsNew = CInt(mDataRow("TempRecorderPalletId")) = 0
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set

    End Property
    ''' <summary>
    ''' Defaults: id 0 means new, pallet and despatch -1 mean unset, and recorder 0 and value ""
    ''' fail ValidateRecord until set. EmptyDateValue means not deleted, and CreatedDateTime has no
    ''' default.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        With mDataTable
            .Columns.Add(New DataColumn("TempRecorderPalletId", GetType(System.Int32)) With {
                .DefaultValue = 0
            })
            .Columns.Add(New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32)) With {
                .DefaultValue = -1
            })

            .Columns.Add(New DataColumn("DespatchId", GetType(System.Int32)) With {
                .DefaultValue = -1
            })

            .Columns.Add(New DataColumn("DespatchTempRecorder", GetType(System.Int32)) With {
                .DefaultValue = 0
            })
            .Columns.Add(New DataColumn("DespatchTempRecorderValue", GetType(System.String)) With {
                .DefaultValue = ""
            })
            .Columns.Add(New DataColumn("DeletedDate", GetType(System.DateTime)) With {
                .DefaultValue = Constants.EmptyDateValue
            })
            .Columns.Add(New DataColumn("CreatedDateTime", GetType(System.DateTime)))
            .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(System.Byte())) With {
                .DefaultValue = Nothing
            })

        End With
    End Sub
#End Region

#Region "Field Name Constants"
    ''' <summary>
    ''' Id and TempRecorderPalletId name the same column. ToArray lists it once, in the same order
    ''' as the SELECT statements.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "TempRecorderPalletId"
        Public Const TempRecorderPalletId As String = "TempRecorderPalletId"
        Public Const PalletId As String = DISPLAY_FIELDNAME
        Public Const DespatchId As String = "DespatchId"
        Public Const DespatchTempRecorder As String = "DespatchTempRecorder"
        Public Const DespatchTempRecorderValue As String = "DespatchTempRecorderValue"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' This must match GetOpenRecordSelect and the SELECTs used by the list methods.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  TempRecorderPalletId, PalletId, DespatchId, DespatchTempRecorder, DespatchTempRecorderValue, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TempRecorderPallet]"

        ' Return an array of string values representing field names
        Public Shared Function ToArray() As String()
            Return New String() {TempRecorderPalletId, PalletId _
                , DespatchId _
                , DespatchTempRecorder _
                , DespatchTempRecorderValue _
                , DeletedDate _
                , CreatedDateTime _
                , ConcurTimeStamp _
               }

        End Function
    End Class

#End Region

#Region "Filter Arguments Class"
    ''' <summary>
    ''' Each property sets a filter on this table's column, using "=" unless another operator is
    ''' passed. Unset getters return 0, "", Date.MinValue or Nothing.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        ' Generate properties to set/get filters and set the column name and datatype from the base table.
        ' ID Property - Note need to generate an extra value to set in the collection to identify the row's primary key.
        ' - alternative primary keys should not have the default value set.
        ' Id Property - needed for Typed DataTables primary key.

        ' Example of a Filter on a single Column for a Primary Key:
        <System.Runtime.CompilerServices.IndexerName("Id")>
        Public Overloads Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ' Example of a Filter on a single Column for a Foreign Key:
        Public Overloads Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ' Example of a Filter on a single Column for a Foreign Key:
        Public Overloads Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DespatchId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "DespatchId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ' Example of a Filter on a single Column:
        Public Overloads Property DespatchTempRecorder(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DespatchTempRecorder", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "DespatchTempRecorder", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ' Example of a Filter on a single Column:
        Public Overloads Property DespatchTempRecorderValue(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchTempRecorderValue", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchTempRecorderValue", DbType.String, value, arithOperator)
            End Set
        End Property
        ' Deleted Date Filter Property
        Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ' Set the filter values representing this value to the range parameters 
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        ' CreatedDateTime Filter Property
        Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ' Set the filter values representing this value to the range parameters 
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        ' Concurrency Timestamp Filter Property
        Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ' If the entity has a "Deleted Date", then we'll set a filter to remove Logically Deleted records, but also allow for this to be changed.
        Public Sub New()
            MyBase.New()
            ' Every FilterArguments built in this class starts with this parameter, including
            ' those used by OpenRecord, RecordExists and IsTimeStampCurrent.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

#End Region

End Class
