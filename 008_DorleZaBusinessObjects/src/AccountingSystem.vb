' Maps one row of the AccountingSystem table onto a DataRow (mDataRow) held by the base class, and
' every property reads or writes a column of that row. Saving, deleting and most listing branch on
' the client type: Generator and WebService clients pass the work to DalvaVanProvider, while other
' clients build SQL commands here and run them through Data and mDb. A local save runs
' ValidateRecord, then the database checks for a duplicate code and a stale timestamp, then an
' insert or update whose output parameters write the new Id and ConcurTimeStamp back into the row.
' OldId and mbIsNew carry state between calls: AddNew, Clone, RecordData and a successful save set
' them, and the update command and timestamp check read them. The nested FilterArguments builds
' the WHERE conditions that the query methods pass to the base class, and FieldNames supplies the
' column names that everything shares.
Option Explicit On
Option Strict On

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports ClientTypeIndex = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Text

''' <summary>
''' Every property reads or writes mDataRow, so the row must exist before any property is used.
''' AddNew, an open, or the RecordData setter (which calls NewData when the row is Nothing) creates
''' it.
''' </summary>
<DataContract>
Public Class AccountingSystem
    Inherits BaseBusinessClass

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Base-class code that needs a filter for this entity gets the nested FilterArguments, whose
    ''' constructor already adds the default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New AccountingSystem.FilterArguments
    End Function

#Region "Properties"

    ''' <summary>
    ''' Turns a property's MemberInfo into the column name used in filter expressions. ID maps to
    ''' AccountingSystemId, and the other five map to columns of the same name. Any other member,
    ''' such as UniqueDescription, throws NotSupportedException, so a new column property must be
    ''' added here before a filter expression can use it.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "AccountingSystemId"
            Case "AccountingSystemCode"
                Return "AccountingSystemCode"
            Case "AccountingSystemDescription"
                Return "AccountingSystemDescription"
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

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            'To enable the generic datal entry and listing screens set this property to True
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Shows the record by its code alone. For example, code "ABC" displays as "ABC".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The result is only the trimmed code held in the row. For a new row it is "", from the column
    ''' default.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim s As New StringBuilder
            If s.Length > 0 Then s.Append(", ")
            s.Append(Me.AccountingSystemCode)
            Return s.ToString
        End Get
    End Property

    ''' <summary>
    ''' The code column is the member used for find lookups, which matches
    ''' OpenRecordByAccountingSystemCode and RecordExistsForAccountingSystemCode. Both search by
    ''' code.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "AccountingSystemCode"
        End Get
    End Property

    ''' <summary>
    ''' The identity column is both the primary key here and the ValueMember below, so bound lists
    ''' carry the Id as their value.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "AccountingSystemId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "AccountingSystemId"
        End Get
    End Property

    ''' <summary>
    ''' Lists display the description column. DISPLAY_FIELDNAME holds the same string as
    ''' FieldNames.AccountingSystemDescription.
    ''' </summary>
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
    ''' A DBNull key reads as 0, and 0 is the value OpenRecord and DeleteRecord reject as "not
    ''' specified". The setter stores DBNull for Nothing or DBNull, so clearing the Id also reads
    ''' back as 0. The column default from mDataTableInit is already 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.Id)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.Id)
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.Id) = System.DBNull.Value
            Else
                mDataRow(FieldNames.Id) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' StringLength and Required are data annotations for UI and model validation. ValidateRecord
    ''' does its own empty check and does not enforce the 10-character limit.
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, FieldNames.AccountingSystemCode)>
    <System.ComponentModel.DataAnnotations.StringLength(10)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Code is required")>
    Public Property AccountingSystemCode() As String
        Get
            Return CStr(mDataRow(FieldNames.AccountingSystemCode))
        End Get
        Set(ByVal value As String)
            ' The value is trimmed before it is stored, so "  ABC " is saved and compared for
            ' duplicates as "ABC". An input of only spaces becomes "", and ValidateRecord then
            ' rejects it.
            mDataRow(FieldNames.AccountingSystemCode) = Trim(value)
        End Set
    End Property

    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, FieldNames.AccountingSystemDescription)>
    <System.ComponentModel.DataAnnotations.StringLength(50)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")>
    Public Property AccountingSystemDescription() As String
        Get
            ' Reads and writes through DISPLAY_FIELDNAME rather than FieldNames, which is the same
            ' column name. The setter trims the value the same way the code setter does.
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            ' CDate needs a non-null value. New rows get Constants.EmptyDateValue from the column
            ' default, and AddNew sets it explicitly.
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal value As DateTime)
            ' The literal #12:00:00 AM# equals DateTime's default value, so assigning Nothing or a
            ' default DateTime stores EmptyDateValue instead. RecordIsDeleted follows the stored
            ' value: setting Now marks the record deleted, and setting Nothing clears that flag.
            If value = #12:00:00 AM# Then value = Constants.EmptyDateValue
            Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' This column has no default in mDataTableInit, so it is DBNull until AddNew stamps it
            ' or a load fills it. In that case the getter returns DateTime's default. The insert
            ' command never sends this column.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return #12:00:00 AM#
            Else
                Return CDate(mDataRow(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull becomes Nothing, which is the value a new record carries until an insert's
            ' output parameter fills it.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

#End Region

#Region "Class"

    ''' <summary>
    ''' Replaces the current row with a fresh one, so values set before this call are lost. OldId 0
    ''' and mbIsNew True make the next SaveRecord insert. CreatedDateTime uses the local clock, and
    ''' DeletedDate starts empty so the new record is not deleted.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = System.DateTime.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every column of the current row but zeroes the Id and OldId and marks the row new, so
    ''' the next SaveRecord inserts a copy. The old ConcurTimeStamp stays in the row, but on insert
    ''' that parameter is output only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.Id) = 0
    End Sub

#End Region

#Region "RecordExists"

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without a query. Any other value goes through CInt, so a non-numeric
    ''' value such as "abc" throws InvalidCastException before the lookup runs.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As AccountingSystem.FilterArguments
        filterArgs = New AccountingSystem.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region

#Region "InitDataRow"

    ''' <summary>
    ''' Builds a throwaway AccountingSystem on the same sysArgs and transaction only to get a row
    ''' with this table's schema and column defaults. The base overload then receives both rows plus
    ''' the six column names.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim newDataRow As DataRow
        newDataRow = (New AccountingSystem(mSysArgs, mDbTransaction)).mDataTable.NewRow
        InitDataRow(dataRow, newDataRow, FieldNames.ToArray)
    End Sub

#End Region

#Region "OpenRecord"

    ''' <summary>
    ''' Resolves a code to its Integer Id through the base generic lookup.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns the same six names as InitDataRow, in the column order of mDataTableInit.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' An Id of 0 is refused with BusinessRuleFailure before any database access. Otherwise the row
    ''' is opened through a single Id-equals filter.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ENM_BusinessRuleFailure, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Exact match on the code. The setter trims stored codes, so callers should pass a trimmed
    ''' code.
    ''' </summary>
    Public Function OpenRecordByAccountingSystemCode(accountingSystemCode As String) As IMethodResult
        Dim filterArgs As AccountingSystem.FilterArguments
        filterArgs = New AccountingSystem.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .AccountingSystemCode("=") = accountingSystemCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

#End Region

#Region "RecordExists"

    ''' <summary>
    ''' Uses the same exact code filter as OpenRecordByAccountingSystemCode but only tests for
    ''' existence, leaving the current row unchanged.
    ''' </summary>
    Public Function RecordExistsForAccountingSystemCode(accountingSystemCode As String) As Boolean
        Dim filterArgs As AccountingSystem.FilterArguments
        filterArgs = New AccountingSystem.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .AccountingSystemCode("=") = accountingSystemCode
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region

#Region "Save"

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The event kind comes from mbIsNew before either branch runs, so remote and local saves
    ''' broadcast insert or update the same way.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim saveResult As IMethodResult
        Dim objEvent As IObjectEvents.zalbeRexAction
        saveResult = New MethodResult
        If mbIsNew Then
            objEvent = IObjectEvents.zalbeRexAction.rdo_Insert
        Else
            objEvent = IObjectEvents.zalbeRexAction.rdo_Update
        End If

        ' Generator and WebService clients hand the whole save to DalvaVanProvider. None of the
        ' local validation, concurrency check, audit or Id handling below runs for them.
        ' Events are broadcast only when the provider reports success.
        Select Case mSysArgs.ClientType
            Case ClientTypeIndex.Generator, ClientTypeIndex.WebService
                Dim ret As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, ret.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(objEvent, Me.ID)
                    ret.Result = IMethodResult.MethodResultStatus.ENM_Success
                    Return ret
                Else
                    ret.Result = IMethodResult.MethodResultStatus.ENM_Failure
                    Return ret
                End If
            Case Else
                'REACTIVATION OF A DELETED ROW MUST BE DONE IN CODE....
                ReOpenRequired = False

                'Validate is used to prevent duplicates - can happen if user enters a duplicate record 
                'in a different browser instance.
                'This check MUST be done at the time we save otherwise could pass for "uniqueness"
                Dim ValidateErrors As List(Of IValidateRecordResult)
                ValidateErrors = ValidateRecord()
                ValidateRecordUsingDatabase(ValidateErrors)
                If ValidateErrors.Count > 0 Then
                    Return New MethodResult(ValidateErrors)
                Else
                    ' The no-change shortcut is reached only after validation passes. An unchanged
                    ' record that fails the duplicate or timestamp check still returns those
                    ' errors instead of success.
                    If Not HasChanges Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.ENM_Success)
                    End If
                End If

                Try
                    Dim mDbCommand As System.Data.Common.DbCommand
                    ' Builds the insert or update with all parameters attached, including the
                    ' ConcurTimeStamp and ReturnId outputs read after execution.
                    mDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' For an update, the WHERE clause also requires the timestamp read earlier, so
                    ' a row another user saved in between makes the count 0. For example, a row
                    ' read with stamp A that has since become stamp B is not updated.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, mDbCommand) = 0 Then
                        'Concurrency error - record in table is different to that which was read
                        Me.ReOpenRequired = True  'Force ReOpenRecord on next save attempt
                        Return New MethodResult(IMethodResult.MethodResultStatus.ENM_ConcurrencyError)
                    End If

                    ' Only an insert takes the new key from ReturnId. An update already has its Id
                    ' and keeps it.
                    If mbIsNew Then mDataRow(FieldNames.Id) = CInt(mDb.GetParameterValue(mDbCommand, "ReturnId"))
                    ' FieldNames.ConcurTimeStamp is a non-empty constant, so the new timestamp is
                    ' always copied into the row. The next update then matches on it.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(mDbCommand, "ConcurTimeStamp")
                    End If

                    ' The audit runs while the row still holds its original version. AcceptChanges
                    ' replaces that version with the current values and sets the RowState to
                    ' Unchanged.
                    Me.SaveRecordAudit(objEvent)       'Audit before the changes are saved
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Broadcast(objEvent, Me.ID)
                    ' OldId now holds the saved Id, so the next update's WhereId and the timestamp
                    ' check target this row. After an insert, that is the new identity value.
                    OldId = Me.ID
                    mbIsNew = False
                    saveResult.Result = IMethodResult.MethodResultStatus.ENM_Success
                Catch excpt As Exception
                    ' On an exception, mbIsNew, OldId and the row's change state keep their
                    ' pre-save values, so the same object can be saved again.
                    saveResult = New MethodResult("Error Saving Accounting System", excpt)
                End Try
        End Select
        Return saveResult
    End Function

    ''' <summary>
    ''' Remote clients hand the lists to DalvaVanProvider. Locally, the first save or delete that
    ''' fails stops processing and its result is returned, while earlier items stay done. AddNew
    ''' replaces this instance's current row, and EnforceDelete stays True on this instance
    ''' after any delete here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ClientTypeIndex.Generator, ClientTypeIndex.WebService
                Dim ret As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, ret.ErrorMessage) Then
                    ret.Result = IMethodResult.MethodResultStatus.ENM_Success
                    Return ret
                Else
                    ret.Result = IMethodResult.MethodResultStatus.ENM_Failure
                    Return ret
                End If
            Case Else
                ' CInt runs on parentId even though the loops below do not use it, so a
                ' non-numeric parentId throws before any item is processed.
                Dim parentIdx As Integer = CInt(parentId)
                Dim filterArgs As AccountingSystem.FilterArguments
                filterArgs = New AccountingSystem.FilterArguments
                With filterArgs
                    'NEW
                    For idx As Integer = 0 To checkedValues.Length - 1
                        Dim ValueId As Integer = CInt(checkedValues(idx))
                        .ClearFilterParameters()
                        If Not RecordExists(filterArgs) Then
                            Me.AddNew()

                            Dim ret As IMethodResult = Me.SaveRecord(False) 'Don't broadcast Save event
                            If ret.Result <> IMethodResult.MethodResultStatus.ENM_Success Then
                                Return ret
                            End If
                        End If
                    Next
                    'DELETE
                    For idx As Integer = 0 To unCheckedValues.Length - 1
                        Dim ValueId As Integer = CInt(unCheckedValues(idx))
                        .ClearFilterParameters()
                        .Id("=") = ValueId
                        If RecordExists(filterArgs) Then
                            'enforce deletion if child records are dependent on this table
                            Me.EnforceDelete = True
                            ' The delete runs with broadcasting off, so no per-item delete event
                            ' is raised from this path.
                            Dim ret As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If ret.Result <> IMethodResult.MethodResultStatus.ENM_Success Then
                                Return ret
                            End If
                        End If
                    Next
                End With
                ' Empty checked and unchecked arrays skip both loops and return success without
                ' touching the database.
                Return New MethodResult(IMethodResult.MethodResultStatus.ENM_Success)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The branch reads mbIsNew, while bIsInsert is passed on and only sets the direction of the
    ''' timestamp parameter. Both describe the same save.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim mDbCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            mDbCommand = CreateInsertDbCommand(myDb)
        Else
            mDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, mDbCommand, bIsInsert)
        Return mDbCommand
    End Function

    ''' <summary>
    ''' Only code, description and DeletedDate are inserted, and the Id and CreatedDateTime are not
    ''' sent. SCOPE_IDENTITY returns the identity produced in this statement's scope. The trailing
    ''' SELECT uses it to return both the new Id and the row's new timestamp through output
    ''' parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim SQLcode As New StringBuilder
        With SQLcode
            .Append("INSERT INTO [dbo].[AccountingSystem](")
            .Append("AccountingSystemCode")
            .Append(", AccountingSystemDescription")
            .Append(", DeletedDate")
            .Append(") VALUES(")
            .Append(" @AccountingSystemCode")
            .Append(", @AccountingSystemDescription")
            .Append(", @DeletedDate")
            .Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[AccountingSystem] WHERE AccountingSystemId= SCOPE_IDENTITY()")
        End With
        Return myDb.GetSqlStringCommand(SQLcode.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. WhereId is bound to OldId, the Id
    ''' the row was opened or saved under, not the current ID value. The trailing SELECT returns the
    ''' unchanged Id and the new timestamp into the same output parameters the insert uses.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim SQLcode As New StringBuilder
        SQLcode.Append("UPDATE [dbo].[AccountingSystem] SET ")
        SQLcode.Append(SaveRecordUpdateSQLGet())
        SQLcode.Append(" WHERE AccountingSystemId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        SQLcode.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[AccountingSystem] WHERE AccountingSystemId=@WhereId")
        Dim oDbCmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(SQLcode.ToString)
        myDb.AddInParameter(oDbCmd, "WhereId", DbType.Int32, Me.OldId)
        Return oDbCmd
    End Function

    'Applies to Direct Connect or MTS
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        ' Parameter names match the @ placeholders in both SQL texts, so a renamed column must
        ' change in both places.
        With myDb
            .AddInParameter(myDbCommand, "AccountingSystemCode", DbType.String, AccountingSystemCode)
            .AddInParameter(myDbCommand, "AccountingSystemDescription", DbType.String, AccountingSystemDescription)
            .AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
            ' The command is cast to SqlCommand to add a fixed-size binary parameter, so this only
            ' works with SqlClient commands. Any other DbCommand type throws InvalidCastException
            ' here.
            Dim p As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            ' An insert has no stamp yet, so the parameter is output only. An update sends the
            ' current stamp for its WHERE clause and receives the new one in the same parameter.
            If bIsInsert Then
                p.Direction = ParameterDirection.Output
            Else
                p.Direction = ParameterDirection.InputOutput
                p.Value = Me.ConcurTimeStamp
            End If
            .AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
        End With
    End Sub

#End Region

#Region "Validation"

    ''' <summary>
    ''' Only checks that the two required values are not empty. Because the setters trim, a code of
    ''' "   " is stored as "" and fails here.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As List(Of IValidateRecordResult)
        errors = New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(AccountingSystemCode) Then
            errors.Add(New ValidateRecordResult("AccountingSystemCode", "Code must be specified."))
        End If

        If String.IsNullOrEmpty(AccountingSystemDescription) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return errors
    End Function

    ''' <summary>
    ''' Runs after ValidateRecord on the same list. SaveRecord refuses the save when any error from
    ''' either check is present.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        'USER INPUT CHECKS - TYPICALLY DUPLICATE CHECKING
        Dim filterArgs As AccountingSystem.FilterArguments
        filterArgs = New AccountingSystem.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Any other row with the same code is a duplicate. For a new record ID is 0, so Id <>
            ' 0 lets every existing row with that code conflict. For record 5, only rows other
            ' than 5 count.
            .AccountingSystemCode("=") = AccountingSystemCode
            .Id("<>") = CInt(ID)
        End With
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult("AccountingSystemCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        'CONCURRENCY - FAILS IF RECORD HAS BEEN UPDATED BY ANOTHER USER 
        If Not Me.IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Compares the stored row found by OldId with the timestamp held in this row. The base
    ''' overload decides from that filter whether they still match.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' FieldNames.ConcurTimeStamp is never empty here, so this early return does not fire and
        ' the database is always queried.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True  'No ConcurTimeStamp to check so always succeeds
        Dim filterArgs As AccountingSystem.FilterArguments
        filterArgs = New AccountingSystem.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

#End Region

#Region "Delete"

    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) matches only a boxed Integer 0. A Long 0 passes this check but reaches
        ' OpenRecord, where CType gives 0 and returns the same kind of BusinessRuleFailure.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.ENM_BusinessRuleFailure, "Unable to delete " + ClassNameAsWords + " record where AccountingSystemId has not been specified.")
        Select Case mSysArgs.ClientType
            Case ClientTypeIndex.Generator, ClientTypeIndex.WebService
                Dim ret As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, ret.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.rdo_Delete, value)
                    ret.Result = IMethodResult.MethodResultStatus.ENM_Success
                    Return ret
                Else
                    ret.Result = IMethodResult.MethodResultStatus.ENM_Failure
                    Return ret
                End If
            Case Else
                Try
                    ' Opening the record loads it into this instance, replacing whatever row it
                    ' held, so the audit and RecordIsDeleted below refer to the deleted record.
                    Dim result As IMethodResult = OpenRecord(value)
                    ' The record counts as already deleted when its DeletedDate is before the
                    ' server's current time, and EnforceDelete bypasses that. This test runs
                    ' only after the open succeeded. And, not AndAlso, means GetServerDate
                    ' is then always called.
                    If result.Result = IMethodResult.MethodResultStatus.ENM_Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.ENM_Success) 'Already Deleted
                    End If
                    ' A failed open, such as an Id with no row, returns that result unchanged and
                    ' nothing is deleted.
                    If result.Result <> IMethodResult.MethodResultStatus.ENM_Success Then
                        Return result
                    End If

                    ' Delete checks run with warnings ignored, so only an error message stops the
                    ' delete at this step.
                    result = Me.DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.ENM_Success Then
                        Return result
                    End If

                    ' Children are handled before the row's own delete, so a failure there leaves
                    ' the row in place.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.ENM_Success Then
                        Return result
                    End If

                    'Actual DELETE SQL is in this method
                    Dim filterArgs As AccountingSystem.FilterArguments
                    filterArgs = New AccountingSystem.FilterArguments

                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                        ' The affected-row count is not checked, and the command text comes from
                        ' the base CreateDeleteDbCommand.
                        Using oDbCmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, oDbCmd)
                        End Using
                    End With
                    RecordIsDeleted = True

                    DeleteRecordAudit()

                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.rdo_Delete, value)

                    Return New MethodResult(IMethodResult.MethodResultStatus.ENM_Success)
                Catch excpt As Exception
                    If TypeOf excpt Is System.Data.SqlClient.SqlException Then
                        ' SQL Server error number 547 is a constraint conflict. It gets the
                        ' message built by CoreApplication, and every other exception gets the
                        ' generic delete message.
                        If DirectCast(excpt, System.Data.SqlClient.SqlException).Number = 547 Then 'Foreign Key Constraint
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(excpt.Message), excpt)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Accounting System' Record: " + excpt.Message, excpt)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' The result starts as BusinessRuleFailure. Remote clients let the provider fill its error and
    ''' warning messages.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.ENM_BusinessRuleFailure)
        Select Case mSysArgs.ClientType
            Case ClientTypeIndex.Generator, ClientTypeIndex.WebService
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.ENM_Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.ENM_BusinessRuleFailure
                End If
                Return result
            Case Else
                Dim mss As String = ClassNameAsWords
                ' Precedence is an error, then ignoreWarnings, then a warning. Any error message
                ' blocks even when warnings are ignored, and a warning blocks only when
                ' ignoreWarnings is False.
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.ENM_Success)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                Else
                    result.Result = IMethodResult.MethodResultStatus.ENM_Success
                    Return result
                End If
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The worker instance passed to the base overload is built from mSysArgs only, without
        ' this instance's transaction.
        Return Me.DeleteRecordsByIds(New AccountingSystem(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The filter is not cleared, so it still carries the default DeletedDate parameter its
    ''' constructor adds.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As AccountingSystem.FilterArguments
        filterArgs = New AccountingSystem.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child tables are handled, so DeleteRecord always gets success from this step for any
    ''' value.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.ENM_Success)
        Catch excpt As Exception
            Return New MethodResult("Error deleting child records for Accounting System", excpt)
        End Try
    End Function

    ''' <summary>
    ''' Builds a delete filter that keeps the constructor's default parameters, unless EnforceDelete
    ''' is set, in which case they are cleared.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As AccountingSystem.FilterArguments
        Dim filterArgs As AccountingSystem.FilterArguments
        filterArgs = New AccountingSystem.FilterArguments
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

#End Region

#Region "UnDelete"

    ''' <summary>
    ''' Works on a separate instance in the same transaction, so this instance's row is left as it
    ''' was. A failed open or save throws InvalidOperationException carrying that result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If String.IsNullOrEmpty(FieldNames.DeletedDate) Then
            Return 'Nothing to undelete 
        End If
        Dim ro As New AccountingSystem(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = ro.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.ENM_Success Then Throw New InvalidOperationException(result.ErrorMessage)
        ' The value handed to ReActivateChildRecords is one minute before the stored deletion
        ' time, so a record deleted at 10:30 passes 10:29.
        Dim originalDeletedDate As DateTime = ro.DeletedDate.AddMinutes(-1)
        ' Setting the empty date also clears ro.RecordIsDeleted through the DeletedDate setter.
        ' The save still runs full validation, so a code another row now uses blocks reactivation.
        ro.DeletedDate = Constants.EmptyDateValue
        result = ro.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.ENM_Success Then Throw New InvalidOperationException(result.ErrorMessage)
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' This table has no child records to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)
    End Sub

#End Region

#Region "Query Methods"

    ''' <summary>
    ''' Uses a fresh FilterArguments, so the constructor's default DeletedDate parameter applies.
    ''' </summary>
    Public Function AccountingSystems() As System.Linq.IQueryable(Of AccountingSystem)
        Return Me.AccountingSystems(New FilterArguments)
    End Function

    ''' <summary>
    ''' Selects all six columns with no ORDER BY, so rows come back in whatever order the database
    ''' returns. Each row is loaded into its own instance on the shared sysArgs and transaction.
    ''' Because the list is copied to an array before AsQueryable, later LINQ operators run in
    ''' memory, not in SQL.
    ''' </summary>
    Private Function AccountingSystems(filterArgs As IFilterArguments) As System.Linq.IQueryable(Of AccountingSystem)
        Dim recs As New List(Of AccountingSystem)
        Dim retDat As DataTable
        Dim obj As AccountingSystem
        Dim sql As String = "SELECT  " +
                FieldNames.Id + ", " +
                FieldNames.AccountingSystemCode + ", " +
                FieldNames.AccountingSystemDescription + ", " +
                FieldNames.DeletedDate + ", " +
                FieldNames.CreatedDateTime + ", " +
                FieldNames.ConcurTimeStamp +
                " FROM " + TABLE_NAME
        Dim orderBy As String = String.Empty
        Using oDbCmd As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            retDat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, oDbCmd)
        End Using
        For Each row As DataRow In retDat.Rows
            obj = New AccountingSystem(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            recs.Add(obj)
        Next
        Return (recs.ToArray.AsQueryable)
    End Function


#Region "Old Fetch and ListAsDataTable Functions"
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Remote clients get the provider's table. Locally, only an empty OptionalStringArgument is
    ''' supported, and VB string comparison treats Nothing as equal to "". Any other value throws
    ''' NotImplementedException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ClientTypeIndex.Generator, ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sql As String
                Dim orderBy As String
                Dim groupBy As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sql = LIST_SQL
                        orderBy = LIST_SQL_ORDER_BY
                        groupBy = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE text comes from the filter's conditions, and the command receives it
                ' separately from LIST_SQL's aliased columns and the description ordering.
                Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)
                Dim retDat As DataTable
                Using oDbCmd As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhere, orderBy, groupBy)
                    retDat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, oDbCmd)
                End Using
                Return retDat
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New AccountingSystem.FilterArguments)
    End Function

    ''' <summary>
    ''' Builds the combo query with columns aliased [ID], [Code] and [Description] and an ORDER BY
    ''' on code, then description. Only an empty or Nothing OptionalStringArgument is accepted.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As System.Data.DataTable
        Dim selectSql As String
        Dim orderSql As String
        Dim groupSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupSql = ""
                orderSql = ""
                selectSql = "SELECT  " +
                    TABLE_NAME + "." + FieldNames.Id + " As [ID], " +
                    TABLE_NAME + "." + FieldNames.AccountingSystemCode + " AS [Code], " +
                    TABLE_NAME + "." + FieldNames.AccountingSystemDescription + " AS [Description] " +
                    "FROM " + TABLE_NAME
                orderSql = " ORDER BY " +
                    TABLE_NAME + "." + FieldNames.AccountingSystemCode + " ASC" +
                    ", " + TABLE_NAME + "." + FieldNames.AccountingSystemDescription + " ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderSql, groupSql)
    End Function

    ''' <summary>
    ''' Uniqueness is tested on the code alone, so two rows may share a description. The result
    ''' comes from Data.IsRecordUniqueInDataTable over the given table.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim FieldName() As String = {FieldNames.AccountingSystemCode}
        'Map the fields using the ToMember method of the FilterArguments if necessary
        FieldName = GetMappedFieldNames(FieldName)

        Return Data.IsRecordUniqueInDataTable(datTable, row, FieldName)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderbySql As String = String.Empty
        Return FetchList(filterArgs, orderbySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a new FilterArguments, which brings its default DeletedDate
    ''' parameter. The columns come back under spaced aliases such as [Deleted Date], and callers
    ''' reading the result must use those names.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New AccountingSystem.FilterArguments
        End If
        Dim selectSql As String
        Dim groupbySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = "SELECT " +
                    "[dbo].[AccountingSystem].AccountingSystemId AS [ID], " +
                    "[dbo].[AccountingSystem].AccountingSystemCode AS [Code], " +
                    "[dbo].[AccountingSystem].AccountingSystemDescription AS [Description], " +
                    "[dbo].[AccountingSystem].DeletedDate AS [Deleted Date], " +
                    "[dbo].[AccountingSystem].ConcurTimeStamp AS [Concur Time Stamp] " +
                    "FROM [dbo].[AccountingSystem] "
                groupbySql = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupbySql)
    End Function

#End Region

#End Region

#Region "Fetch Methods"

    ''' <summary>
    ''' Only remote clients can fetch named data sets. Locally, every fetchName throws
    ''' NotImplementedException naming the fetch and this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ClientTypeIndex.Generator, ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    ''' <summary>
    ''' Locally no method name is supported, so this returns False with errmsg set. Callers must
    ''' check the return value before relying on any result.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ClientTypeIndex.Generator, ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Same routing as the string overload, but the data travels as a DataSet. Locally the return
    ''' is always False with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ClientTypeIndex.Generator, ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

#End Region

#Region "ListAsObject Method"

    Public Function ListAsAccountingSystems() As List(Of AccountingSystem)
        ' Passes Nothing as the filter, so the constructor's default DeletedDate parameter is not
        ' added on this path, unlike AccountingSystems().
        Return Me.ListAsAccountingSystems(Nothing)
    End Function

    ''' <summary>
    ''' Runs the same six-column query as AccountingSystems, but returns the loaded instances as a
    ''' List instead of an in-memory queryable.
    ''' </summary>
    Private Function ListAsAccountingSystems(filterArgs As IFilterArguments) As List(Of AccountingSystem)
        Dim recs As New List(Of AccountingSystem)
        Dim retDat As DataTable
        Dim obj As AccountingSystem
        Dim sql As String = "SELECT  " +
                FieldNames.Id + ", " +
                FieldNames.AccountingSystemCode + ", " +
                FieldNames.AccountingSystemDescription + ", " +
                FieldNames.DeletedDate + ", " +
                FieldNames.CreatedDateTime + ", " +
                FieldNames.ConcurTimeStamp +
                " FROM " + TABLE_NAME
        Dim orderBy As String = String.Empty
        Using oDbCmd As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            retDat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, oDbCmd)
        End Using
        For Each row As DataRow In retDat.Rows
            obj = New AccountingSystem(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            recs.Add(obj)
        Next
        Return recs
    End Function

    ''' <summary>
    ''' The base fetch returns Object, which is cast to DataTable, so a non-table result throws
    ''' InvalidCastException. Each returned row is loaded into a new instance.
    ''' </summary>
    Public Function ListAsAccountingSystemsWithProperties(ByVal filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of AccountingSystem)
        Dim recs As New List(Of AccountingSystem)
        Dim retDat As DataTable
        Dim obj As AccountingSystem
        retDat = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        For Each row As DataRow In retDat.Rows
            obj = New AccountingSystem(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            recs.Add(obj)
        Next
        Return recs
    End Function

#End Region

#Region "Backwards Compatibility Methods"

#Region "DeletedDate Backwards Compatibility Methods"

    ''' <summary>
    ''' Adds DeletedDate &gt;= value on top of the constructor's default parameter. For example,
    ''' value X returns rows whose DeletedDate is X or later.
    ''' </summary>
    Public Function AccountingSystemsByDeletedDate(value As DateTime) As System.Linq.IQueryable(Of AccountingSystem)
        Dim filterArgs As AccountingSystem.FilterArguments = New AccountingSystem.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return AccountingSystems(filterArgs)
    End Function

    ''' <summary>
    ''' Uses the same DeletedDate &gt;= value filter, but results come from ListAsDataTable, so
    ''' remote clients get them from the provider.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable
        Dim filterArgs As AccountingSystem.FilterArguments = New AccountingSystem.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Unlike ListAsAccountingSystems(), this overload gets a real FilterArguments, so the default
    ''' DeletedDate parameter is included.
    ''' </summary>
    Public Function ListAsAccountingSystemsByDeletedDate(value As DateTime) As List(Of AccountingSystem)
        Dim filterArgs As AccountingSystem.FilterArguments = New AccountingSystem.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsAccountingSystems(filterArgs)
    End Function

    ''' <summary>
    ''' Passes the DeletedDate &gt;= value filter to the combo query, which keeps the
    ''' code-then-description ordering.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(value As DateTime) As DataTable
        Dim filterArgs As AccountingSystem.FilterArguments = New AccountingSystem.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Counts rows whose DeletedDate is on or after value, with the default parameter still
    ''' applied.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As DateTime) As Integer
        Dim filterArgs As AccountingSystem.FilterArguments
        filterArgs = New AccountingSystem.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#End Region

#Region "SubClasses"

    ''' <summary>
    ''' Each property sets one condition keyed by table and column, with a DbType and an operator
    ''' that defaults to "=". For example, .Id("&lt;&gt;") = 5 adds Id &lt;&gt; 5. Getters read the
    ''' current value back, or 0, "" or Nothing when none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property AccountingSystemCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AccountingSystemCode, "")
            End Get
            Set(ByVal value As String)
                ' Code and description use AnsiString, while Id uses Int32. A new column's filter
                ' should use the DbType that matches its SQL type.
                SetFilter(TABLE_NAME, FieldNames.AccountingSystemCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property AccountingSystemDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to pair on DeletedDate through the base SetDateRange instead of a single
        ''' operator.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to pair on CreatedDateTime through the base SetDateRange.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new FilterArguments starts with the default DeletedDate parameter for this table.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(AccountingSystem.TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

    ''' <summary>
    ''' Id and AccountingSystemId hold the same column name. ToArray lists the six columns in table
    ''' order, and InitDataRow and GetFieldNames use that list.
    ''' </summary>
    Public Class FieldNames

        Public Shared Function ToArray() As String()
            Return New String() {AccountingSystemId,
                AccountingSystemCode,
                AccountingSystemDescription,
                DeletedDate,
                CreatedDateTime,
                ConcurTimeStamp}
        End Function

        Public Const Id As String = "AccountingSystemId"
        Public Const AccountingSystemId As String = "AccountingSystemId"
        Public Const AccountingSystemCode As String = "AccountingSystemCode"
        Public Const AccountingSystemDescription As String = "AccountingSystemDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' GetOpenRecordSelect returns this six-column select, with the same columns as
        ''' mDataTableInit.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  AccountingSystemId, AccountingSystemCode, AccountingSystemDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[AccountingSystem]"

    End Class

    Public Enum AccountingSystemIndex As Integer
        Undefined = 0
        Geni = 1
        Exchequer = 2
        Greentree = 3
        Xero = 4
        MyoBAdvance = 5
        Myob = 6
        Xeropp = 7
        MyoBAccountRight = 8
        Xerobna = 12
        MSGP = 13
        Custom = 14
        BusinessCentral = 15
    End Enum

#End Region

#Region "Constants"

#Region "SQL"

    ''' <summary>
    ''' Lists the Id unaliased and the code and description under spaced display aliases.
    ''' LIST_SQL_ORDER_BY orders by description.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT AccountingSystemId, AccountingSystemCode As [Accounting System Code], AccountingSystemDescription As [Accounting System Description] FROM [dbo].[AccountingSystem]"

    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY AccountingSystemDescription"

#End Region

    Public Const DISPLAY_FIELDNAME As String = "AccountingSystemDescription"
    Public Const ClassNameToText As String = "Accounting System"
    ''' <summary>
    ''' The schema-qualified, bracketed table name is used as a column prefix in the combo SQL, for
    ''' example [dbo].[AccountingSystem].AccountingSystemCode.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[AccountingSystem]"
#End Region

#Region "PAY ATTENTION IN THE CONSTRUCTOR TO PARTS THAT NEED TO BE CHANGED TO ENSURE THE RECORD IS SAVED CORRECTLY"

#Region "Constructors"

    Public Sub New()
    End Sub

    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' ClassNameAsWords feeds DeleteRecord's messages, such as "Unable to delete Accounting System
    ''' record ...".
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText


        'Enable delete 
        UsesDeletedDate = True
    End Sub

#End Region

#Region "GetOpenRecordSelect"
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function
#End Region

    ''' <summary>
    ''' The getter converts the row to a dictionary through Data.DataRowToRecordData.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' After the values are copied in, OldId, mbIsNew and RecordIsDeleted are derived from
            ' them. A dictionary with Id 7 sets OldId 7 and mbIsNew False, so the next save
            ' updates WHERE AccountingSystemId = 7. Id 0 makes the next save an insert.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow.Item(FieldNames.Id)) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

#Region "mDataTable"
    ''' <summary>
    ''' Defaults give new rows Id 0, empty strings and the empty DeletedDate, so the CStr and CDate
    ''' getters do not meet DBNull. CreatedDateTime has no default, which is why its getter tests
    ''' for DBNull.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        With mDataTable
            Dim col As DataColumn
            col = New DataColumn(FieldNames.AccountingSystemId, GetType(Integer))
            col.DefaultValue = 0 : .Columns.Add(col)
            col = New DataColumn(FieldNames.AccountingSystemCode, GetType(String))
            col.DefaultValue = "" : .Columns.Add(col)
            col = New DataColumn(FieldNames.AccountingSystemDescription, GetType(String))
            col.DefaultValue = "" : .Columns.Add(col)
            col = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            col.DefaultValue = Constants.EmptyDateValue : .Columns.Add(col)
            col = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(col)
            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            col.DefaultValue = Nothing : .Columns.Add(col)
        End With
    End Sub
#End Region
#End Region

End Class
